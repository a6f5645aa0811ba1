' Builds and tears down the rows of three detail grids on the sales form, each grid backed by its
' own array of row controls and its own panel. Each SetControl_ method takes a flag: True fills a
' still-empty array with as many rows as IntCls_MaxMeisaiGyouCount gives for the index and stacks
' them in the panel, and False disposes every row and resets the array to Nothing. While a grid is
' built, SetControl_ChangeGoodsHelpButton moves each row's write button onto its help button's
' spot. During teardown, Dispose_ButtonBackgroundImage frees the buttons' images first. Whether
' the array is Nothing is the only state telling if a grid is built, so a rebuild needs a False
' call before the next True call.
Option Explicit On


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "フィールド変数等"

    '******************************************************************************
    '機能：フィールド変数
    '引数：なし
    '戻値：なし
    '******************************************************************************

    '抽出条件パネルのドロップダウンコンボボタンイメージ

    '1画面に表示できる、ｸﾞﾘｯﾄﾞ１のコントロールの上限行数

    '内訳グリッドに表示するコントロールのインスタンスを保持

    'ぼかし用Back色設定

#End Region

#Region "内訳グリッド関連"

    '******************************************************************************
    '機能：内訳グリッドにコントロール表示
    '引数：引数1（INT）インデックス
    '戻値：なし
    '備考：
    '******************************************************************************
    Private Sub SetControl_TypeE(ByVal BlnVal_Set As Boolean, _
                             ByVal IntVal_Index As Integer)

        ' Builds (True) or removes (False) the rows of the TypeE detail grid. A True call while
        ' the array already exists and a False call while it is Nothing both do nothing, so
        ' repeated calls with the same flag are harmless.
        With Mdl_Common.ClsPub_PgInfo.Cls_ControlInfo
            Dim IntCtrl_CtrlBackColor As Integer   'ぼかし用（背景色）
            ' Running Y position inside the panel where the next row is placed.
            Dim Top As Integer
            Dim i As Integer
            'イベントハンドラインスタンス用
            Dim Btn_InputHelp As System.Windows.Forms.Button
            Dim Btn_InputWrite As System.Windows.Forms.Button

            ' Any exception ends the method silently. Rows already created stay in the array,
            ' which is then non-null, so a later True call will not rebuild until a False call
            ' clears it.
            Try

                ' The flag alone picks teardown or build; IntVal_Index is only read on the build
                ' path.
                Select Case BlnVal_Set
                    Case False
                        'コントロールがセットされていれば
                        If (Cls_InputMeisai_TypeE IsNot Nothing) Then
                            For i = 0 To Cls_InputMeisai_TypeE.Length - 1
                                ' A slot can still be Nothing if an earlier build stopped part
                                ' way, so each one is checked before its images and control are
                                ' freed.
                                If (Cls_InputMeisai_TypeE(i) IsNot Nothing) Then
                                    'ｸﾞﾘｯﾄﾞ上に表示している場合はコントロールの削除
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_TypeE(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2))
                                    ' Both buttons' images are freed while the row is still alive
                                    ' and its buttons are reachable through Ctrl_Button, before
                                    ' the row itself is disposed.
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_TypeE(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2))

                                    Me.Controls.Remove(Cls_InputMeisai_TypeE(i))
                                    ' Disposing the control also detaches it from whichever parent
                                    ' it ended up in.
                                    Cls_InputMeisai_TypeE(i).Dispose()
                                    Cls_InputMeisai_TypeE(i) = Nothing
                                End If
                            Next
                            ' Setting the array back to Nothing is what lets the next True call
                            ' rebuild the grid.
                            Cls_InputMeisai_TypeE = Nothing
                        End If

                    Case True
                        'セットされていない場合
                        If (Cls_InputMeisai_TypeE Is Nothing) Then

                            Top = 0

                            ' ReDim with upper bound count minus one gives exactly count rows,
                            ' e.g. a count of 10 gives indices 0 to 9; a count of 0 gives an empty
                            ' but non-null array, so no rows are drawn and later True calls skip
                            ' the build.
                            ReDim Cls_InputMeisai_TypeE(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)

                            ' Colour alternation restarts at index 0 on every build, so the first
                            ' row always gets the first colour.
                            IntCtrl_CtrlBackColor = 0

                            With ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo

                                'コントロールのインスタンス
                                For i = 0 To Cls_InputMeisai_TypeE.Length - 1

                                    ' Each slot gets a new row control of the TypeE kind; the
                                    ' other two build methods differ only in this row type, the
                                    ' array and the target panel.
                                    Cls_InputMeisai_TypeE(i) = New NSDD_Ctrl.NSDD_Meisai_TypeE

                                    With Cls_InputMeisai_TypeE(i)
                                        'フォーカスの枠線を表示
                                        .FocusChangeBorderLine = True
                                        .FocusChaneGyoNoColor = True
                                        .GyoNoForColor = Color.Black
                                        ' Row numbers shown to the user are 1-based, so slot 0
                                        ' displays 1.
                                        .GyoNo = (i + 1)

                                        ' The border takes the title foreground colour from the
                                        ' client colour settings.
                                        .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                        'ヘルプボタンのイメージセット
                                        If (Cls_DropDownComboButtonImage IsNot Nothing) Then
                                            ' Each row gets its own clone of the shared dropdown
                                            ' image, so disposing one row's copy on teardown
                                            ' leaves the shared image and the other rows
                                            ' untouched.
                                            .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2).BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, Image)
                                        End If
                                        ' The write button gets an icon only when the shared image
                                        ' list exists and holds at least one image, and it always
                                        ' uses the first one.
                                        If (Mdl_Common.ClsPub_PgImage IsNot Nothing) AndAlso _
                                           (Mdl_Common.ClsPub_PgImage.IMGList IsNot Nothing) AndAlso _
                                            (Mdl_Common.ClsPub_PgImage.IMGList.Images.Count > 0) Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)
                                                ' The image list is assigned by reference rather
                                                ' than copied, and teardown frees only
                                                ' BackgroundImage, so the shared list is not
                                                ' disposed with the rows.
                                                .ImageList = Mdl_Common.ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If

                                    End With

                                    ' The row is first added to the form and then reparented to
                                    ' the panel below; setting Parent moves it into the panel's
                                    ' own control collection.
                                    Me.Controls.Add(Cls_InputMeisai_TypeE(i))
                                    With Cls_InputMeisai_TypeE(i)
                                        .Parent = Me.P_Meisai_TypeE
                                        .Left = 0
                                        .Top = Top

                                        ' Widens the row to the panel width minus one vertical
                                        ' scrollbar and one pixel, but never narrows it; e.g. a
                                        ' 600 pixel panel with a 17 pixel scrollbar gives 582,
                                        ' applied only when the row is narrower than that.
                                        If (.Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1) > .Width) Then
                                            .Width = .Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1)
                                        End If

                                        'ボタンのイベントを持つ
                                        Btn_InputHelp = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2)
                                        Btn_InputWrite = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)

                                        ' The buttons are fetched from the placed row so the write
                                        ' button can take over the help button's position before
                                        ' the row is coloured.
                                        Call SetControl_ChangeGoodsHelpButton(Btn_InputHelp, Btn_InputWrite)
                                        'ぼかしつけ
                                        .BackColor = Cls_CtrlBackColor(IntCtrl_CtrlBackColor)

                                        ' Flips between 0 and 1 after each row, so rows 1, 3, 5
                                        ' use the first colour of Cls_CtrlBackColor and rows 2, 4,
                                        ' 6 the second.
                                        Select Case IntCtrl_CtrlBackColor
                                            Case 0
                                                IntCtrl_CtrlBackColor = 1
                                            Case 1
                                                IntCtrl_CtrlBackColor = 0
                                        End Select

                                        ' Each row grows by one pixel and the next one starts
                                        ' right below it; with 20 pixel rows the tops run 0, 21,
                                        ' 42 and so on.
                                        .Height = .Height + 1
                                        Top = Top + .Height
                                    End With
                                Next
                            End With

                        End If
                End Select

            Catch ex As Exception

            End Try

        End With

    End Sub

    '******************************************************************************
    '機能：内訳グリッドにコントロール表示
    '引数：引数1（INT）インデックス
    '戻値：なし
    '備考：
    '******************************************************************************
    Private Sub SetControl_Sports(ByVal BlnVal_Set As Boolean, _
                             ByVal IntVal_Index As Integer)

        ' Same build and teardown as the TypeE grid, applied to the Cls_InputMeisai_Sports array,
        ' NSDD_Meisai_Sport rows and the P_Meisai_Sport panel.
        With Mdl_Common.ClsPub_PgInfo.Cls_ControlInfo
            Dim IntCtrl_CtrlBackColor As Integer   'ぼかし用（背景色）
            Dim Top As Integer
            Dim i As Integer
            'イベントハンドラインスタンス用
            Dim Btn_InputHelp As System.Windows.Forms.Button
            Dim Btn_InputWrite As System.Windows.Forms.Button

            ' As in the TypeE grid, any exception is swallowed and may leave a partly built,
            ' non-null array.
            Try

                Select Case BlnVal_Set
                    Case False
                        'コントロールがセットされていれば
                        If (Cls_InputMeisai_Sports IsNot Nothing) Then
                            For i = 0 To Cls_InputMeisai_Sports.Length - 1
                                If (Cls_InputMeisai_Sports(i) IsNot Nothing) Then
                                    'ｸﾞﾘｯﾄﾞ上に表示している場合はコントロールの削除
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_Sports(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2))
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_Sports(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2))

                                    Me.Controls.Remove(Cls_InputMeisai_Sports(i))
                                    Cls_InputMeisai_Sports(i).Dispose()
                                    Cls_InputMeisai_Sports(i) = Nothing
                                End If
                            Next
                            ' Nothing again marks the Sports grid as unbuilt, so the next True
                            ' call rebuilds it.
                            Cls_InputMeisai_Sports = Nothing
                        End If

                    Case True
                        'セットされていない場合
                        If (Cls_InputMeisai_Sports Is Nothing) Then

                            Top = 0

                            ' The row count comes from the same IntCls_MaxMeisaiGyouCount table,
                            ' looked up by the caller's index.
                            ReDim Cls_InputMeisai_Sports(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)

                            IntCtrl_CtrlBackColor = 0

                            With ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo

                                'コントロールのインスタンス
                                For i = 0 To Cls_InputMeisai_Sports.Length - 1

                                    Cls_InputMeisai_Sports(i) = New NSDD_Ctrl.NSDD_Meisai_Sport

                                    With Cls_InputMeisai_Sports(i)
                                        'フォーカスの枠線を表示
                                        .FocusChangeBorderLine = True
                                        .FocusChaneGyoNoColor = True
                                        .GyoNoForColor = Color.Black
                                        .GyoNo = (i + 1)

                                        .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                        'ヘルプボタンのイメージセット
                                        If (Cls_DropDownComboButtonImage IsNot Nothing) Then
                                            ' The image is cloned per row here as well, so per-row
                                            ' disposal during teardown never reaches the shared
                                            ' image.
                                            .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2).BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, Image)
                                        End If
                                        If (Mdl_Common.ClsPub_PgImage IsNot Nothing) AndAlso _
                                           (Mdl_Common.ClsPub_PgImage.IMGList IsNot Nothing) AndAlso _
                                            (Mdl_Common.ClsPub_PgImage.IMGList.Images.Count > 0) Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)
                                                .ImageList = Mdl_Common.ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If

                                    End With

                                    Me.Controls.Add(Cls_InputMeisai_Sports(i))
                                    With Cls_InputMeisai_Sports(i)
                                        ' Rows of this grid are placed in the Sports panel;
                                        ' widths, positions and colours follow the same rules as
                                        ' the TypeE grid.
                                        .Parent = Me.P_Meisai_Sport
                                        .Left = 0
                                        .Top = Top

                                        If (.Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1) > .Width) Then
                                            .Width = .Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1)
                                        End If

                                        'ボタンのイベントを持つ
                                        Btn_InputHelp = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2)
                                        Btn_InputWrite = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)

                                        ' The write button is moved onto the help button's spot
                                        ' and the help button hidden, as for the other grids.
                                        Call SetControl_ChangeGoodsHelpButton(Btn_InputHelp, Btn_InputWrite)
                                        'ぼかしつけ
                                        .BackColor = Cls_CtrlBackColor(IntCtrl_CtrlBackColor)

                                        Select Case IntCtrl_CtrlBackColor
                                            Case 0
                                                IntCtrl_CtrlBackColor = 1
                                            Case 1
                                                IntCtrl_CtrlBackColor = 0
                                        End Select

                                        ' Same one-pixel growth per row, so the panel's total
                                        ' content height is the sum of the grown row heights.
                                        .Height = .Height + 1
                                        Top = Top + .Height
                                    End With
                                Next
                            End With

                        End If
                End Select

            Catch ex As Exception

            End Try

        End With

    End Sub

    '******************************************************************************
    '機能：内訳グリッドにコントロール表示
    '引数：引数1（INT）インデックス
    '戻値：なし
    '備考：
    '******************************************************************************
    Private Sub SetControl_Turnaround(ByVal BlnVal_Set As Boolean, _
                             ByVal IntVal_Index As Integer)

        ' Same build and teardown as the TypeE grid, applied to the Cls_InputMeisai_Turnaround
        ' array, NSDD_Meisai_Turnaround rows and the P_Meisai_Turnaround panel.
        With Mdl_Common.ClsPub_PgInfo.Cls_ControlInfo
            Dim IntCtrl_CtrlBackColor As Integer   'ぼかし用（背景色）
            Dim Top As Integer
            Dim i As Integer
            'イベントハンドラインスタンス用
            Dim Btn_InputHelp As System.Windows.Forms.Button
            Dim Btn_InputWrite As System.Windows.Forms.Button

            Try

                Select Case BlnVal_Set
                    Case False
                        'コントロールがセットされていれば
                        If (Cls_InputMeisai_Turnaround IsNot Nothing) Then
                            For i = 0 To Cls_InputMeisai_Turnaround.Length - 1
                                If (Cls_InputMeisai_Turnaround(i) IsNot Nothing) Then
                                    'ｸﾞﾘｯﾄﾞ上に表示している場合はコントロールの削除
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_Turnaround(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2))
                                    Dispose_ButtonBackgroundImage(Cls_InputMeisai_Turnaround(i).Ctrl_Button( _
                                                                  NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2))

                                    Me.Controls.Remove(Cls_InputMeisai_Turnaround(i))
                                    Cls_InputMeisai_Turnaround(i).Dispose()
                                    Cls_InputMeisai_Turnaround(i) = Nothing

                                End If
                            Next
                            ' Nothing marks the Turnaround grid as unbuilt, allowing a fresh build
                            ' on the next True call.
                            Cls_InputMeisai_Turnaround = Nothing
                        End If

                    Case True
                        'セットされていない場合
                        If (Cls_InputMeisai_Turnaround Is Nothing) Then

                            Top = 0

                            ' Row count for this grid also comes from IntCls_MaxMeisaiGyouCount at
                            ' the given index; a count of 0 leaves an empty, non-null array.
                            ReDim Cls_InputMeisai_Turnaround(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)

                            IntCtrl_CtrlBackColor = 0

                            With ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo

                                'コントロールのインスタンス
                                For i = 0 To Cls_InputMeisai_Turnaround.Length - 1

                                    Cls_InputMeisai_Turnaround(i) = New NSDD_Ctrl.NSDD_Meisai_Turnaround

                                    With Cls_InputMeisai_Turnaround(i)
                                        'フォーカスの枠線を表示
                                        .FocusChangeBorderLine = True
                                        .FocusChaneGyoNoColor = True
                                        .GyoNoForColor = Color.Black
                                        .GyoNo = (i + 1)

                                        .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                                        'ヘルプボタンのイメージセット
                                        If (Cls_DropDownComboButtonImage IsNot Nothing) Then
                                            ' A separate clone per row keeps teardown of this grid
                                            ' from disposing the shared dropdown image.
                                            .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2).BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, Image)
                                        End If
                                        If (Mdl_Common.ClsPub_PgImage IsNot Nothing) AndAlso _
                                           (Mdl_Common.ClsPub_PgImage.IMGList IsNot Nothing) AndAlso _
                                            (Mdl_Common.ClsPub_PgImage.IMGList.Images.Count > 0) Then
                                            With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)
                                                .ImageList = Mdl_Common.ClsPub_PgImage.IMGList
                                                .ImageIndex = 0
                                            End With
                                        End If

                                    End With

                                    Me.Controls.Add(Cls_InputMeisai_Turnaround(i))
                                    With Cls_InputMeisai_Turnaround(i)
                                        ' Rows of this grid go into the Turnaround panel, stacked
                                        ' from the top at 0.
                                        .Parent = Me.P_Meisai_Turnaround
                                        .Left = 0
                                        .Top = Top

                                        If (.Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1) > .Width) Then
                                            .Width = .Parent.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth + 1)
                                        End If

                                        'ボタンのイベントを持つ
                                        Btn_InputHelp = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2)
                                        Btn_InputWrite = .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2)

                                        Call SetControl_ChangeGoodsHelpButton(Btn_InputHelp, Btn_InputWrite)
                                        'ぼかしつけ
                                        .BackColor = Cls_CtrlBackColor(IntCtrl_CtrlBackColor)

                                        ' Alternation again starts at the first colour for the
                                        ' first row of this grid.
                                        Select Case IntCtrl_CtrlBackColor
                                            Case 0
                                                IntCtrl_CtrlBackColor = 1
                                            Case 1
                                                IntCtrl_CtrlBackColor = 0
                                        End Select

                                        ' Heights and tops accumulate exactly as in the other two
                                        ' grids.
                                        .Height = .Height + 1
                                        Top = Top + .Height
                                    End With
                                Next
                            End With

                        End If
                End Select

            Catch ex As Exception

            End Try

        End With

    End Sub

    '******************************************************************************
    '機能：内訳グリッドに表示されているコントロールの、商品検索ボタンと更新ボタンの入れ替え
    '引数：第１引数（Button型ByRef）商品検索ボタン
    '      第２引数（Button型ByRef）更新ボタン
    '戻値：なし
    '備考：
    '******************************************************************************
    Private Sub SetControl_ChangeGoodsHelpButton(ByRef ClsRef_HelpButton As System.Windows.Forms.Button, _
                                                 ByRef ClsRef_WriteButton As System.Windows.Forms.Button)

        ' Puts the write button at the help button's top-left corner and hides and disables the
        ' help button, so only the write button shows in that slot. Any exception is swallowed,
        ' leaving the buttons as they were at that point.
        Try
            'ヘルプボタンと更新ボタンの入れ替え
            With ClsRef_HelpButton

                ' Only the position is copied; the write button keeps its own size.
                ClsRef_WriteButton.Top = .Top
                ClsRef_WriteButton.Left = .Left

                ' Once hidden and disabled, the help button takes no clicks or focus, though it
                ' stays in the row and its image is still freed on teardown.
                .Visible = False
                .Enabled = False
            End With

        Catch ex As Exception

        Finally

        End Try

    End Sub

    '******************************************************************************
    '機能：ButtonのBackgroundImageをIMGListImageからセットしている場合は、MemoryLeakとみなされるため解放する
    '引数：第１引数（Button型ByRef）Button
    '戻値：なし
    '備考：
    '******************************************************************************
    Private Sub Dispose_ButtonBackgroundImage(ByRef ClsRef_Button As System.Windows.Forms.Button)

        ' Frees a button's background image and clears the reference. A button without an image is
        ' left as is, and any exception, including one from a Nothing button, is swallowed.
        Try

            If (ClsRef_Button.BackgroundImage IsNot Nothing) Then

                ClsRef_Button.BackgroundImage.Dispose()
                ' Clearing the property after Dispose keeps the button from painting with an image
                ' that has already been freed.
                ClsRef_Button.BackgroundImage = Nothing

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
