' Builds and tears down the four stacked lists of detail-row user controls on this form: Kagu,
' Kashi, Gyousai and TypeC, each shown in its own P_Meisai_ panel and held in its own
' Cls_InputMeisai_ array. Every method follows the same path. With False it hands each row's
' drop-down and cancel buttons to Dispose_ButtonBackgroundImage, removes and disposes each row,
' and sets the array to Nothing. With True it acts only on an unbuilt array: it creates
' IntCls_MaxMeisaiGyouCount(index) rows, stacks them top to bottom with alternating colours, and
' wires each row's buttons through SetControl_ChangeGoodsHelpButton. A rebuild therefore needs a
' False call first, and any exception is caught and discarded.
Imports NSDD_Ctrl
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '** 最大明細行数

    '** メニュー部画面制御クラスの明細定義
    '** getした荷

    '** GETした仮

    '** getした行

    '** 見積書タイプＣ


    '************************************************************************************************
    '* 機能       荷明細コントロールのセット
    '* 機能説明   明細行制御クラスの配列分、コントロールをセットする
    '*            更新モード時
    '*              →Sub_TabKeyEventAdd_UpDate で対象コントロールにイベントを設定する
    '* 戻り値     なし
    '* 引数       (I)BlnVal_Set       true:明細行のセット FALSE:クリア
    '*            (I)IntVal_Index     メニューインデックス
    '* 備考       
    '************************************************************************************************
    Private Sub SetControl_Kagu( _
        ByVal BlnVal_Set As Boolean, _
        ByVal IntVal_Index As Integer)
        ' IntLoopCnt indexes the row being built. IntTop is the running Y position in
        ' P_Meisai_Kagu where the next row goes. IntBackColorCnt flips between 0 and 1 to choose
        ' that row's colour from Cls_CtrlBackColor.
        Dim IntLoopCnt As Integer
        Dim IntTop As Integer
        Dim IntBackColorCnt As Integer
        '* マウスイベントを設定する為に荷のボタンを宣言
        Dim BtnChgHelp_Kagu As Button
        ' These two variables hold only the current row's drop-down and cancel buttons, long
        ' enough to pass them to SetControl_ChangeGoodsHelpButton. Each loop pass overwrites them.
        Dim BtnCtrl_Kagu As Button

        '** 明細行がセットされている場合、明細行オブジェクトを削除（アンロード）する
        Try
            ' False clears the list. When Cls_InputMeisai_Kagu is already Nothing the branch does
            ' nothing, so clearing twice has no further effect.
            If BlnVal_Set = False Then
                If Cls_InputMeisai_Kagu IsNot Nothing Then

                    '* データ区分ヘルプ変更ボタンの画像を削除する
                    For IntLoopCnt_Del As Integer = 0 To Cls_InputMeisai_Kagu.Length - 1

                        ' A slot can still be Nothing if an earlier build stopped on an exception
                        ' part-way, because the catch leaves the partly filled array assigned.
                        ' Skipping such slots keeps this loop from failing on them.
                        If Cls_InputMeisai_Kagu(IntLoopCnt_Del) IsNot Nothing Then

                            '* ボタンの背景を削除する
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Kagu(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Kagu(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))

                            ' The buttons are handed to Dispose_ButtonBackgroundImage first, while
                            ' the row still exists. Only then is the row taken out, disposed, and
                            ' its slot cleared.
                            Me.Controls.Remove(Cls_InputMeisai_Kagu(IntLoopCnt_Del))
                            Cls_InputMeisai_Kagu(IntLoopCnt_Del).Dispose()
                            Cls_InputMeisai_Kagu(IntLoopCnt_Del) = Nothing

                        End If

                    Next
                    ' Setting the array itself to Nothing is what allows the build branch to run
                    ' again, because that branch runs only for a Nothing array.
                    Cls_InputMeisai_Kagu = Nothing

                End If
            Else

                ' The build runs only when the list is unbuilt. A second True call therefore
                ' leaves the existing rows as they are, and no duplicates are added to the panel.
                If BlnVal_Set = True Then
                    If Cls_InputMeisai_Kagu Is Nothing Then

                        '* 初期設定(コントロールの数を設定)
                        IntTop = 0

                        '* コントロールのサイズを設定する。
                        '* コントロールの数を行数分用意する。
                        ReDim Cls_InputMeisai_Kagu(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                        '* コントロールの背景色初期値設定する。
                        IntBackColorCnt = 0

                        ' The ReDim upper bound is count minus one, so the array holds exactly
                        ' IntCls_MaxMeisaiGyouCount(IntVal_Index) slots. A count of 10 gives slots
                        ' 0 to 9 and ten passes. A count of 0 gives an empty, non-Nothing array:
                        ' no rows appear, yet the list counts as built.
                        For IntLoopCnt = 0 To Cls_InputMeisai_Kagu.Length - 1

                            '* 各テキストボックスの初期設定を行う。
                            '* コントロールをロードする。
                            Cls_InputMeisai_Kagu(IntLoopCnt) = New NSDD_Meisai_Kagu
                            ' Appearance is set on the new row before it joins the form:
                            ' focus-driven border and row-number colour, black row-number text,
                            ' and the border colour from the client colour settings. GyoNo is
                            ' 1-based, so slot 0 shows row 1.
                            With Cls_InputMeisai_Kagu(IntLoopCnt)
                                '* 行群枠色変更有
                                .FocusChangeBorderLine = True
                                '* 行番号文字色変更有
                                .FocusChaneGyoNoColor = True

                                '* 行番号文字色（フォーカスを受け取ったとき）
                                .GyoNoForColor = Color.Black
                                '* 行番号
                                .GyoNo = IntLoopCnt + 1

                                '* 行群枠色
                                .BorderColor = _
                                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                '* データ変更区分の多機能ボタンに背景の画像をセット
                                If Cls_DropDownComboButtonImage IsNot Nothing Then
                                    ' Clone gives each row its own copy of the shared drop-down
                                    ' image. This lets the clear branch release each row's image
                                    ' without touching Cls_DropDownComboButtonImage or the other
                                    ' rows.
                                    .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn).BackgroundImage = Cls_DropDownComboButtonImage.Clone()
                                End If

                                '* データ変更区分（キャンセルボタン）の画像をセット
                                If ClsPub_PgImage IsNot Nothing Then
                                    If ClsPub_PgImage.IMGList IsNot Nothing Then
                                        If ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                                ' The cancel button shares the program-wide image
                                                ' list itself, not a copy. ImageIndex 0 is set only
                                                ' after the checks confirm the list holds at least
                                                ' one image.
                                                .ImageList = ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If
                                    End If
                                End If

                            End With
                            ' The row is first added to the form and then moved into P_Meisai_Kagu
                            ' by the Parent assignment below. In Windows Forms, setting Parent
                            ' takes the control out of its previous parent's collection.
                            Me.Controls.Add(Cls_InputMeisai_Kagu(IntLoopCnt))

                            With Cls_InputMeisai_Kagu(IntLoopCnt)

                                '* 荷Du_gyousaiを担いだ明細荷明細ユーザコントロールの座標設定を行い、画面にセットする
                                .Parent = P_Meisai_Kagu
                                ' Position and width are set after Parent, so .Parent.Width below
                                ' reads the panel's width and not the form's.
                                .Left = 0
                                ' IntTop starts at 0. After each row it grows by that row's
                                ' height, already raised by one pixel, so rows stack without
                                ' overlapping. With a designed height of 40, each row becomes 41
                                ' and the tops run 0, 41, 82.
                                .Top = IntTop

                                '* 明細荷横サイズが枠を超える場合、深さ分大きくする
                                If (.Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)) > .Width Then
                                    .Width = .Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)
                                End If

                                '* データ区分ヘルプ変更ボタンによるコントロールイベントの設定
                                BtnChgHelp_Kagu = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                BtnCtrl_Kagu = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kagu.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                ' Each row's two buttons are wired once, here. The clear branch
                                ' has no matching unwiring step; it disposes the whole row
                                ' instead.
                                Call Me.SetControl_ChangeGoodsHelpButton(BtnChgHelp_Kagu, BtnCtrl_Kagu)

                                '* 背景色を変更する
                                .BackColor = Cls_CtrlBackColor(IntBackColorCnt)
                                '* 背景色を変更する
                                Select Case IntBackColorCnt
                                    ' The counter alternates, so rows 1, 3 and 5 take
                                    ' Cls_CtrlBackColor(0) and rows 2 and 4 take
                                    ' Cls_CtrlBackColor(1). Cls_CtrlBackColor therefore needs at
                                    ' least two entries.
                                    Case 0
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 1

                                    Case 1
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 0

                                End Select
                                '*↑明細荷背景色1行毎に変更
                                '* 画面に明細行を１行ずつ足していくので、追加１行分の高さを足す
                                .Height = .Height + 1

                                '* 指定されるコントロールの開始位置を１ずつずらす
                                IntTop = IntTop + .Height

                            End With
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    '************************************************************************************************
    '* 機能       仮明細コントロールのセット
    '* 機能説明   明細行制御クラスの配列分、コントロールをセットする
    '*            更新モード時
    '*              →Sub_TabKeyEventAdd_UpDate で対象コントロールにイベントを設定する
    '* 戻り値     なし
    '* 引数       (I)BlnVal_Set       true:明細行のセット FALSE:クリア
    '*            (I)IntVal_Index     メニューインデックス
    '* 備考       
    '************************************************************************************************
    Private Sub SetControl_Kashi( _
        ByVal BlnVal_Set As Boolean, _
        ByVal IntVal_Index As Integer)
        ' These are the same working variables as in SetControl_Kagu, here for the Kashi list and
        ' P_Meisai_Kashi. IntTop again accumulates row heights from 0.
        Dim IntLoopCnt As Integer
        Dim IntTop As Integer
        Dim IntBackColorCnt As Integer
        '* マウスイベントを設定する為に荷のボタンを宣言
        Dim BtnChgHelp_Kashi As Button
        Dim BtnCtrl_Kashi As Button

        '** 明細行がセットされている場合、明細行オブジェクトを削除（アンロード）する
        Try
            ' False releases only the Kashi rows. The other three lists are unaffected, and an
            ' already empty list is left as it is.
            If BlnVal_Set = False Then
                If Cls_InputMeisai_Kashi IsNot Nothing Then

                    '* データ区分ヘルプ変更ボタンの画像を削除する
                    For IntLoopCnt_Del As Integer = 0 To Cls_InputMeisai_Kashi.Length - 1

                        ' This skips slots left Nothing by a build that was stopped part-way by an
                        ' exception.
                        If Cls_InputMeisai_Kashi(IntLoopCnt_Del) IsNot Nothing Then

                            '* ボタンの背景を削除する
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Kashi(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Kashi(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))

                            ' The row is removed and disposed only after both of its buttons have
                            ' gone through Dispose_ButtonBackgroundImage. Its slot is then
                            ' cleared.
                            Me.Controls.Remove(Cls_InputMeisai_Kashi(IntLoopCnt_Del))
                            Cls_InputMeisai_Kashi(IntLoopCnt_Del).Dispose()
                            Cls_InputMeisai_Kashi(IntLoopCnt_Del) = Nothing
                        End If

                    Next

                    ' Cls_InputMeisai_Kashi becomes Nothing, which is the only state in which a
                    ' True call will rebuild it.
                    Cls_InputMeisai_Kashi = Nothing
                End If
            Else

                If BlnVal_Set = True Then
                    ' Existing Kashi rows are kept. A True call on a built list changes nothing,
                    ' even if IntVal_Index now selects a different row count.
                    If Cls_InputMeisai_Kashi Is Nothing Then

                        '* 初期設定(コントロールの数を設定)
                        IntTop = 0

                        '* コントロールのサイズを設定する。
                        '* コントロールの数を行数分用意する。
                        ReDim Cls_InputMeisai_Kashi(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                        '* コントロールの背景色初期値設定する。
                        IntBackColorCnt = 0

                        ' There is one pass per slot of the ReDim above. For example,
                        ' IntCls_MaxMeisaiGyouCount(IntVal_Index) = 5 gives slots 0 to 4, which
                        ' show as rows 1 to 5.
                        For IntLoopCnt = 0 To Cls_InputMeisai_Kashi.Length - 1

                            '* 各テキストボックスの初期設定を行う。
                            '* コントロールをロードする。
                            Cls_InputMeisai_Kashi(IntLoopCnt) = New NSDD_Meisai_Kashi
                            With Cls_InputMeisai_Kashi(IntLoopCnt)
                                '* 行群枠色変更有
                                .FocusChangeBorderLine = True
                                '* 行番号文字色変更有
                                .FocusChaneGyoNoColor = True

                                '* 行番号文字色（フォーカスを受け取ったとき）
                                .GyoNoForColor = Color.Black
                                '* 行番号
                                .GyoNo = IntLoopCnt + 1

                                '* 行群枠色
                                .BorderColor = _
                                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                '* データ変更区分の多機能ボタンに背景の画像をセット
                                If Cls_DropDownComboButtonImage IsNot Nothing Then
                                    ' The row receives its own clone of the drop-down image, so
                                    ' disposing it later leaves the shared template intact.
                                    .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn).BackgroundImage = Cls_DropDownComboButtonImage.Clone()
                                End If

                                '* データ変更区分（キャンセルボタン）の画像をセット
                                If ClsPub_PgImage IsNot Nothing Then
                                    If ClsPub_PgImage.IMGList IsNot Nothing Then
                                        If ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                                ' All Kashi rows share one ImageList with the other
                                                ' lists. Image 0 is shown only when that list is
                                                ' non-empty.
                                                .ImageList = ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If
                                    End If
                                End If


                            End With
                            ' The row joins the form first and is then moved into P_Meisai_Kashi
                            ' by setting Parent.
                            Me.Controls.Add(Cls_InputMeisai_Kashi(IntLoopCnt))

                            With Cls_InputMeisai_Kashi(IntLoopCnt)
                                '* 仮Du_gyousaiを担いだ明細仮明細ユーザコントロールの座標設定を行い、画面にセットする
                                .Parent = P_Meisai_Kashi
                                .Left = 0
                                ' Rows stack downward from 0. Each later Top is the previous Top
                                ' plus that row's height after its one-pixel increase.
                                .Top = IntTop

                                '* 明細仮横サイズが枠を超える場合、深さ分大きくする
                                If (.Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)) > .Width Then
                                    ' The width is raised to the panel width minus the scroll bar
                                    ' width plus one. It is left alone if the row is already that
                                    ' wide or wider.
                                    .Width = .Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)
                                End If

                                '* データ区分ヘルプ変更ボタンによるコントロールイベントの設定
                                BtnChgHelp_Kashi = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                BtnCtrl_Kashi = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Kashi.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                ' Each Kashi row's drop-down and cancel buttons are wired through
                                ' the same shared routine as the other lists.
                                Call Me.SetControl_ChangeGoodsHelpButton(BtnChgHelp_Kashi, BtnCtrl_Kashi)

                                '* 背景色を変更する
                                .BackColor = Cls_CtrlBackColor(IntBackColorCnt)
                                '* 背景色を変更する
                                Select Case IntBackColorCnt
                                    ' Odd-numbered rows take colour entry 0 and even-numbered rows
                                    ' take entry 1.
                                    Case 0
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 1

                                    Case 1
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 0

                                End Select
                                '* 画面に明細行を１行ずつ足していくので、追加１行分の高さを足す
                                .Height = .Height + 1


                                '* 指定されるコントロールの開始位置を１ずつずらす
                                IntTop = IntTop + .Height

                            End With
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    '************************************************************************************************
    '* 機能       明細コントロールのセット
    '* 機能説明   明細行制御クラスの配列分、コントロールをセットする
    '*            更新モード時
    '*              →Sub_TabKeyEventAdd_UpDate で対象コントロールにイベントを設定する
    '* 戻り値     なし
    '* 引数       (I)BlnVal_Set       true:明細行のセット FALSE:クリア
    '*            (I)IntVal_Index     メニューインデックス
    '* 備考       
    '************************************************************************************************
    Private Sub SetControl_Gyousai( _
        ByVal BlnVal_Set As Boolean, _
        ByVal IntVal_Index As Integer)
        ' These are the working variables for the Gyousai list in P_Meisai_Gyousai. They are used
        ' in the same way as in the other three methods.
        Dim IntLoopCnt As Integer
        Dim IntTop As Integer
        Dim IntBackColorCnt As Integer
        '* マウスイベントを設定する為に荷のボタンを宣言
        Dim BtnChgHelp_Gyousai As Button
        Dim BtnCtrl_Gyousai As Button

        '** 明細行がセットされている場合、明細行オブジェクトを削除（アンロード）する
        Try
            ' Clearing and building are exclusive branches. A False call never builds, and a True
            ' call never clears an existing Gyousai list.
            If BlnVal_Set = False Then
                If Cls_InputMeisai_Gyousai IsNot Nothing Then

                    '* データ区分ヘルプ変更ボタンの画像を削除する
                    For IntLoopCnt_Del As Integer = 0 To Cls_InputMeisai_Gyousai.Length - 1

                        ' Empty slots from an interrupted build are skipped instead of
                        ' dereferenced.
                        If Cls_InputMeisai_Gyousai(IntLoopCnt_Del) IsNot Nothing Then

                            '* ボタンの背景を削除する
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Gyousai(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_Gyousai(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))

                            ' The button images are handed off first, then the row is removed and
                            ' disposed, and finally its slot is cleared.
                            Me.Controls.Remove(Cls_InputMeisai_Gyousai(IntLoopCnt_Del))
                            Cls_InputMeisai_Gyousai(IntLoopCnt_Del).Dispose()
                            Cls_InputMeisai_Gyousai(IntLoopCnt_Del) = Nothing

                        End If
                    Next
                    ' Resetting the array to Nothing is what allows the next True call to rebuild
                    ' the Gyousai rows.
                    Cls_InputMeisai_Gyousai = Nothing

                End If
            Else

                If BlnVal_Set = True Then
                    ' The guard makes repeated True calls do nothing while the Gyousai rows exist.
                    If Cls_InputMeisai_Gyousai Is Nothing Then

                        '* 初期設定(コントロールの数を設定)
                        IntTop = 0

                        '* コントロールのサイズを設定する。
                        '* コントロールの数を行数分用意する。
                        ReDim Cls_InputMeisai_Gyousai(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                        '* コントロールの背景色初期値設定する。
                        IntBackColorCnt = 0

                        ' The row count comes from IntCls_MaxMeisaiGyouCount at IntVal_Index. If
                        ' that count is below 0, the ReDim throws; the catch swallows it and the
                        ' array stays Nothing.
                        For IntLoopCnt = 0 To Cls_InputMeisai_Gyousai.Length - 1

                            '* 各テキストボックスの初期設定を行う。
                            '* コントロールをロードする。
                            Cls_InputMeisai_Gyousai(IntLoopCnt) = New NSDD_Meisai_Gyousai
                            With Cls_InputMeisai_Gyousai(IntLoopCnt)
                                '* 行群枠色変更有
                                .FocusChangeBorderLine = True
                                '* 行番号文字色変更有
                                .FocusChaneGyoNoColor = True

                                '* 行番号文字色（フォーカスを受け取ったとき）
                                .GyoNoForColor = Color.Black
                                '* 行番号
                                .GyoNo = IntLoopCnt + 1

                                '* 行群枠色
                                .BorderColor = _
                                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                '* データ変更区分の多機能ボタンに背景の画像をセット
                                If Cls_DropDownComboButtonImage IsNot Nothing Then
                                    ' A per-row clone of the drop-down image is made, and it is
                                    ' released again in the clear branch above.
                                    .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn).BackgroundImage = Cls_DropDownComboButtonImage.Clone()
                                End If

                                '* データ変更区分（キャンセルボタン）の画像をセット
                                If ClsPub_PgImage IsNot Nothing Then
                                    If ClsPub_PgImage.IMGList IsNot Nothing Then
                                        If ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                                ' The cancel button uses the shared image list.
                                                ' Image 0 is selected only when at least one image
                                                ' exists.
                                                .ImageList = ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If
                                    End If
                                End If

                            End With
                            ' The row is added to the form and then reparented into
                            ' P_Meisai_Gyousai by the next statement.
                            Me.Controls.Add(Cls_InputMeisai_Gyousai(IntLoopCnt))

                            With Cls_InputMeisai_Gyousai(IntLoopCnt)
                                '* 行Du_gyousaiを担いだ明細行明細ユーザコントロールの座標設定を行い、画面にセットする
                                .Parent = P_Meisai_Gyousai
                                .Left = 0
                                ' Left is fixed at 0 and Top follows IntTop, so the rows form a
                                ' single column inside the panel.
                                .Top = IntTop

                                '* 明細行横サイズが枠を超える場合、深さ分大きくする
                                If (.Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)) > .Width Then
                                    ' The width reaches at least the panel width minus the scroll
                                    ' bar and one pixel, so the row never runs under the scroll
                                    ' bar space.
                                    .Width = .Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)
                                End If

                                '* データ区分ヘルプ変更ボタンによるコントロールイベントの設定
                                BtnChgHelp_Gyousai = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                BtnCtrl_Gyousai = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_Gyousai.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                ' The Gyousai buttons are passed to the shared routine. It
                                ' receives exactly the drop-down and cancel buttons that the clear
                                ' branch later releases.
                                Call Me.SetControl_ChangeGoodsHelpButton(BtnChgHelp_Gyousai, BtnCtrl_Gyousai)


                                '* 背景色を変更する
                                .BackColor = Cls_CtrlBackColor(IntBackColorCnt)
                                '* 背景色を変更する
                                Select Case IntBackColorCnt
                                    ' The colour index toggles after use, so consecutive Gyousai
                                    ' rows differ in background.
                                    Case 0
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 1

                                    Case 1
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 0

                                End Select
                                '*↑明細行背景色1行毎に変更

                                '* 画面に明細行を１行ずつ足していくので、追加１行分の高さを足す
                                .Height = .Height + 1

                                '* 指定されるコントロールの開始位置を１ずつずらす
                                IntTop = IntTop + .Height

                            End With
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub



    '************************************************************************************************
    '* 機能       明細コントロールのセット
    '* 機能説明   明細行制御クラスの配列分、コントロールをセットする
    '*            更新モード時
    '*              →Sub_TabKeyEventAdd_UpDate で対象コントロールにイベントを設定する
    '* 戻り値     なし
    '* 引数       (I)BlnVal_Set       true:明細行のセット FALSE:クリア
    '*            (I)IntVal_Index     メニューインデックス
    '* 備考       
    '************************************************************************************************
    Private Sub SetControl_TypeC( _
        ByVal BlnVal_Set As Boolean, _
        ByVal IntVal_Index As Integer)
        ' These are the working variables for the TypeC list in P_Meisai_TypeC. The steps match
        ' the other three methods one for one.
        Dim IntLoopCnt As Integer
        Dim IntTop As Integer
        Dim IntBackColorCnt As Integer
        '* マウスイベントを設定する為に明細のボタンを宣言
        Dim BtnChgHelp_TypeC As Button
        Dim BtnCtrl_TypeC As Button

        '** 明細行がセットされている場合、明細行オブジェクトを削除（アンロード）する
        Try
            ' False tears down only the TypeC rows. It does nothing if they were never built.
            If BlnVal_Set = False Then
                If Cls_InputMeisai_TypeC IsNot Nothing Then

                    '* データ区分ヘルプ変更ボタンの画像を削除する
                    For IntLoopCnt_Del As Integer = 0 To Cls_InputMeisai_TypeC.Length - 1

                        ' Slots can be Nothing only when a build was interrupted, so they are
                        ' skipped.
                        If Cls_InputMeisai_TypeC(IntLoopCnt_Del) IsNot Nothing Then

                            '* ボタンの背景を削除する
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_TypeC(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))
                            Call Me.Dispose_ButtonBackgroundImage(Cls_InputMeisai_TypeC(IntLoopCnt_Del).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn))

                            ' Each row is removed and disposed after its button images have been
                            ' handed to Dispose_ButtonBackgroundImage.
                            Me.Controls.Remove(Cls_InputMeisai_TypeC(IntLoopCnt_Del))
                            Cls_InputMeisai_TypeC(IntLoopCnt_Del).Dispose()
                            Cls_InputMeisai_TypeC(IntLoopCnt_Del) = Nothing
                        End If

                    Next
                    ' Nothing marks the TypeC list as unbuilt, so a later True call recreates all
                    ' of its rows.
                    Cls_InputMeisai_TypeC = Nothing

                End If
            Else

                If BlnVal_Set = True Then
                    ' The TypeC rows are built once. Later True calls leave them alone until a
                    ' False call has cleared them.
                    If Cls_InputMeisai_TypeC Is Nothing Then

                        '* 初期設定(コントロールの数を設定)
                        IntTop = 0

                        '* コントロールのサイズを設定する。
                        '* コントロールの数を行数分用意する。
                        ReDim Cls_InputMeisai_TypeC(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                        '* コントロールの背景色初期値設定する。
                        IntBackColorCnt = 0

                        ' There is one pass per slot. Slot i becomes row i + 1, and its Top is the
                        ' sum of the heights of the rows above it.
                        For IntLoopCnt = 0 To Cls_InputMeisai_TypeC.Length - 1

                            '* 各テキストボックスの初期設定を行う。
                            '* コントロールをロードする。
                            Cls_InputMeisai_TypeC(IntLoopCnt) = New NSDD_Meisai_TypeC
                            With Cls_InputMeisai_TypeC(IntLoopCnt)
                                '* 行群枠色変更有
                                .FocusChangeBorderLine = True
                                '* 行番号文字色変更有
                                .FocusChaneGyoNoColor = True

                                '* 行番号文字色（フォーカスを受け取ったとき）
                                .GyoNoForColor = Color.Black
                                '* 行番号
                                .GyoNo = IntLoopCnt + 1

                                '* 行群枠色
                                .BorderColor = _
                                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                '* データ変更区分の多機能ボタンに背景の画像をセット
                                If Cls_DropDownComboButtonImage IsNot Nothing Then
                                    ' The TypeC row receives its own copy of the drop-down image,
                                    ' which keeps its release independent of the other rows.
                                    .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn).BackgroundImage = Cls_DropDownComboButtonImage.Clone()
                                End If

                                '* データ変更区分（キャンセルボタン）の画像をセット
                                If ClsPub_PgImage IsNot Nothing Then
                                    If ClsPub_PgImage.IMGList IsNot Nothing Then
                                        If ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                                .ImageList = ClsPub_PgImage.IMGList
                                                ' The shared image list is assigned only when it
                                                ' holds images, so ImageIndex 0 always points at an
                                                ' existing image.
                                                .ImageIndex = 0
                                            End With
                                        End If
                                    End If
                                End If

                            End With
                            ' The row is added to the form and then moved into P_Meisai_TypeC.
                            ' Parent must be set before .Parent.Width is read below.
                            Me.Controls.Add(Cls_InputMeisai_TypeC(IntLoopCnt))

                            With Cls_InputMeisai_TypeC(IntLoopCnt)
                                '* 行Du_gyousaiを担いだ明細行明細ユーザコントロールの座標設定を行い、画面にセットする
                                .Parent = P_Meisai_TypeC
                                .Left = 0
                                .Top = IntTop

                                '* 明細行横サイズが枠を超える場合、深さ分大きくする
                                If (.Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)) > .Width Then
                                    ' The TypeC row widens to fill the panel less the scroll bar
                                    ' allowance. A row already wider than that keeps its own
                                    ' width.
                                    .Width = .Parent.Width - (SystemInformation.VerticalScrollBarWidth + 1)
                                End If

                                '* データ区分ヘルプ変更ボタンによるコントロールイベントの設定
                                BtnChgHelp_TypeC = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_DropDown, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                BtnCtrl_TypeC = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.NSDButtonKind_CanelDataKind, NSDD_Meisai_TypeC.NSDCtrlIndex.NSDCtrlIndex_Search_Btn)
                                ' The TypeC buttons are wired through
                                ' SetControl_ChangeGoodsHelpButton, and this happens once per row
                                ' when the list is built.
                                Call Me.SetControl_ChangeGoodsHelpButton(BtnChgHelp_TypeC, BtnCtrl_TypeC)


                                '* 背景色を変更する
                                .BackColor = Cls_CtrlBackColor(IntBackColorCnt)
                                '* 背景色を変更する
                                Select Case IntBackColorCnt
                                    ' Starting from 0, the first TypeC row gets
                                    ' Cls_CtrlBackColor(0), and the colour then alternates row by
                                    ' row.
                                    Case 0
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 1

                                    Case 1
                                        '* 背景色をカウントする
                                        IntBackColorCnt = 0

                                End Select
                                '* 画面に明細行を１行ずつ足していくので、追加１行分の高さを足す
                                .Height = .Height + 1

                                '* 指定されるコントロールの開始位置を１ずつずらす
                                IntTop = IntTop + .Height

                            End With
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
