' Builds, lays out and tears down the per-slip-type detail rows of this sales form, saves and
' restores its window position and size in an XML file, and handles the print enable state and the
' slip-type combo keys. SetControl(True) fills the alternating row colours and the drop-down
' button image, then walks the DenpyouUsedHeader flags and calls the builder for each enabled
' index, passing that index on so the builder can read its row count. SetControl(False) disposes
' Cls_NowDenpyouKind and calls every builder with False so each one frees its own rows.
' ReadMyInfoData and WriteMyInfoData share the Form_Top, Form_Left, Form_Height and Form_Width
' fields: the read leaves them matching the form's actual bounds, and the write saves exactly
' those fields.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '================================================================================
    '   クラス変数宣言
    '--------------------------------------------------------------------------------

    '百貨店関連

    '================================================================================
    '   印刷ボタンの使用可・不可処理
    '--------------------------------------------------------------------------------
    Private Sub SetEnabled_PrintButton()
        Try
            ' Printing is allowed only when NUD_ReadData is 1 or more, and the function-key slot
            ' and the menu item are set from the same value so they never disagree; a value of 0
            ' disables both.
            Dim BlnLocalVal_SetVal As Boolean = NUD_ReadData.Value >= 1   ' 印刷必要
            Cls_KeyInfo.Key_Enabled(Cls_FKey.Int_Key_Print) = BlnLocalVal_SetVal
            TSMI_Print.Enabled = BlnLocalVal_SetVal
        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '   フォームサイズ・位置の情報をファイルから読込む
    '   引数　：
    '   戻り値：成功時 True
    '--------------------------------------------------------------------------------
    Private Function ReadMyInfoData() As Boolean
        ' Stays False if anything throws outside the inner Try, since the outer Catch swallows it;
        ' it becomes True once the body finishes, whether or not a saved file was found or
        ' applied.
        ReadMyInfoData = False

        Try
            Const METHOD_NAME As String = "ReadMyInfoData"
            Dim RtnVal As Boolean = False
            ' The file name is built from the form's Name, and WriteMyInfoData builds it the same
            ' way, so both methods use the same per-form settings file.
            Dim strFilename As String = GetMyClassInfoFileName(Me.Name, "")

            ' ファイル存在チェック
            If System.IO.File.Exists(strFilename) AndAlso _
               BlnPub_ResetStarting = False Then
                ' The saved layout is applied only when the file exists and BlnPub_ResetStarting
                ' is False; otherwise the form keeps its current bounds and the lines after this
                ' block just record them.
                Dim Retry As Boolean = False
                Dim RetryCount As Integer = 0
                ' Each pass reopens and deserializes the file; an exception in the inner Try
                ' counts one failure. With a retry count of 3, the first two failures sleep and
                ' try again and the third ends the loop, so there are at most 3 attempts.
                Do
                    Retry = False
                    Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(myInfoData.Info))
                    Using fs As New System.IO.FileStream(strFilename, IO.FileMode.Open, IO.FileAccess.Read)
                        Dim myInfo As myInfoData.Info = CType(xs.Deserialize(fs), myInfoData.Info)
                        Try
                            ' The start values are sentinels that the first screen always
                            ' replaces. After the loop they hold the union of all monitor bounds;
                            ' for example, monitors at (0,0)-(1920,1080) and (-1280,0)-(0,1024)
                            ' give a left of -1280 and a top of 0.
                            Dim ScreenAreaLeft As Integer = 9999999
                            Dim ScreenAreaTop As Integer = 9999999
                            Dim ScreenAreaRight As Integer = -99999
                            Dim ScreenAreaBottom As Integer = -99999
                            For Each scr As Screen In Screen.AllScreens
                                If ScreenAreaLeft > scr.Bounds.Left Then
                                    ScreenAreaLeft = scr.Bounds.Left
                                End If
                                If ScreenAreaTop > scr.Bounds.Top Then
                                    ScreenAreaTop = scr.Bounds.Top
                                End If
                                If ScreenAreaRight < scr.Bounds.Right Then
                                    ScreenAreaRight = scr.Bounds.Right
                                End If
                                If ScreenAreaBottom < scr.Bounds.Bottom Then
                                    ScreenAreaBottom = scr.Bounds.Bottom
                                End If
                            Next scr

                            ' A saved rectangle that is all zeros counts as "nothing stored", so
                            ' the form keeps its default placement.
                            Dim IsDefault As Boolean = True
                            If myInfo.State.Top <> 0 Then IsDefault = False
                            If myInfo.State.Left <> 0 Then IsDefault = False
                            If myInfo.State.Height <> 0 Then IsDefault = False
                            If myInfo.State.Width <> 0 Then IsDefault = False
                            ' The saved left and top are checked against the monitors' left and
                            ' top edges. A saved left of -2000 against a union left of -1280 falls
                            ' back to the default, so the form does not open beyond the left or
                            ' top of every screen.
                            If IsDefault = False Then
                                If ScreenAreaLeft > myInfo.State.Left Then IsDefault = True
                                If ScreenAreaTop > myInfo.State.Top Then IsDefault = True
                            End If
                            If IsDefault = False Then
                                ' The Form_ fields take the saved values here so the next
                                ' WriteMyInfoData writes them back unchanged, even if the user
                                ' never moves the form.
                                Form_Top = myInfo.State.Top
                                Form_Left = myInfo.State.Left
                                Form_Height = myInfo.State.Height
                                Form_Width = myInfo.State.Width
                                Me.Top = myInfo.State.Top
                                Me.Left = myInfo.State.Left
                                ' Size is restored only for sizable border styles; the fixed
                                ' styles and None keep their designer size. A saved height or
                                ' width of 0 or less is also skipped.
                                If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.FixedSingle AndAlso _
                                   Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.Fixed3D AndAlso _
                                   Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.FixedDialog AndAlso _
                                   Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.FixedToolWindow AndAlso _
                                   Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.None Then
                                    If myInfo.State.Height > 0 Then Me.Height = myInfo.State.Height
                                    If myInfo.State.Width > 0 Then Me.Width = myInfo.State.Width
                                End If
                            End If
                            ' Form_Before_ records the bounds as they stand after the restore
                            ' step, whether or not saved values were applied.
                            Form_Before_Top = Me.Top
                            Form_Before_Left = Me.Left
                            Form_Before_Height = Me.Height
                            Form_Before_Width = Me.Width
                            ' Maximized is applied last, after Top, Left and the size. The bounds
                            ' set above then become the normal bounds behind the maximized window.
                            If myInfo.State.b = CInt(FormWindowState.Maximized) Then
                                Me.WindowState = FormWindowState.Maximized
                            End If

                        Catch ex As Exception
                            ' The attempt is counted here; once RetryCount reaches
                            ' IntPub_FileReadWriteRetryCount, Retry stays False and the loop ends,
                            ' leaving the form's current bounds in place.
                            RetryCount += 1
                            If RetryCount < IntPub_FileReadWriteRetryCount Then
                                Retry = True
                                System.Threading.Thread.Sleep(IntPub_FileReadWriteRetryTime)
                            End If
                        Finally
                            ' The stream is closed here and again by the Using block, and the
                            ' deserialized object is released before a possible next pass.
                            fs.Close()
                            myInfo.State = Nothing
                            myInfo = Nothing
                        End Try
                    End Using
                    xs = Nothing
                Loop While Retry = True
            End If

            ' Whatever happened above, the Form_ fields end up equal to the form's real bounds, so
            ' a default start still gives WriteMyInfoData usable values.
            Form_Top = Me.Top
            Form_Left = Me.Left
            Form_Height = Me.Height
            Form_Width = Me.Width

            ReadMyInfoData = True

        Catch ex As Exception
        End Try
    End Function

    '================================================================================
    '   フォームサイズ・位置の情報をファイルへ書込む
    '   引数　：
    '   戻り値：なし
    '--------------------------------------------------------------------------------
    Private Sub WriteMyInfoData()
        Try
            ' Same file name rule as ReadMyInfoData, so a saved layout is found by the next read
            ' of the same form.
            Dim strFilename As String = GetMyClassInfoFileName(Me.Name, "")
            Dim myInfo As New myInfoData.Info()
            myInfo.State = New myInfoData.WindowState()
            ' The window state is stored as its integer value, which ReadMyInfoData compares with
            ' Maximized. The bounds come from the Form_ fields rather than the live Me bounds.
            myInfo.State.b = CInt(Me.WindowState)
            myInfo.State.Top = Form_Top
            myInfo.State.Left = Form_Left
            myInfo.State.Height = Form_Height
            myInfo.State.Width = Form_Width

            Dim Retry As Boolean = False
            Dim RetryCount As Integer = 0
            ' Every failure, including opening the stream, is retried after
            ' IntPub_FileReadWriteRetryTime, up to IntPub_FileReadWriteRetryCount attempts; a
            ' final failure is dropped silently.
            Do
                Retry = False
                Try
                    Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(myInfoData.Info))
                    ' FileMode.Create overwrites any existing file, so each save replaces the
                    ' whole previous content.
                    Using fs As New System.IO.FileStream(strFilename, IO.FileMode.Create)
                        xs.Serialize(fs, myInfo)
                        fs.Close()
                    End Using
                    xs = Nothing
                Catch ex As Exception
                    RetryCount += 1
                    If RetryCount < IntPub_FileReadWriteRetryCount Then
                        Retry = True
                        System.Threading.Thread.Sleep(IntPub_FileReadWriteRetryTime)
                    End If
                Finally
                End Try
            Loop While Retry = True

            myInfo.State = Nothing
            myInfo = Nothing
        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '   TabControlのタグへ値を設定する
    '   引数　：CtrlRef_Tab : TabControl
    '   戻り値：なし
    '--------------------------------------------------------------------------------
    Private Sub SetTabInitInfo(ByRef CtrlRef_Tab As TabControl)
        Try
            Dim CtrlTag As NSD_PG_TagItemSize

            ' A TabControl without a Tag gets a fresh NSD_PG_TagItemSize. A Tag of another type
            ' makes the CType below throw, and the Catch then leaves the tag unchanged.
            If CtrlRef_Tab.Tag Is Nothing Then
                CtrlRef_Tab.Tag = New NSD_PG_TagItemSize
            End If
            CtrlTag = CType(CtrlRef_Tab.Tag, NSD_PG_TagItemSize)

            With CtrlTag
                ' Both arrays are resized to one entry per tab page, and Preserve keeps the
                ' existing entries. With 3 pages the upper bound is 2; with 0 pages it is -1,
                ' which gives empty arrays.
                ReDim Preserve .Bounds(CtrlRef_Tab.TabPages.Count - 1)
                ReDim Preserve .SetBound(CtrlRef_Tab.TabPages.Count - 1)
            End With
        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '   伝票検索コンボのキーダウンイベント
    '   引数　：sender - イベント発生コントロール
    '           e      - イベント発生引数
    '--------------------------------------------------------------------------------
    Private Sub Cmb_SearchAndDenpyouKindKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_DenpyouKind.KeyDown
        Try
            ' Only two keys act here; every other key passes through to the combo's normal
            ' handling.
            Select Case e.KeyCode
                ' The help key is read from the system key settings at run time. If it were set to
                ' Enter, this first case would win and Enter would open the list instead of moving
                ' focus.
                Case Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList  'ヘルプ(コンボを開く)キー

                    DirectCast(sender, ComboBox).DroppedDown = True

                Case Keys.Enter  '一行確定キー or エンターキー

                    '伝票種類コンボの場合、自社伝票番号へ移動する。
                    If sender Is Cmb_DenpyouKind Then
                        ' Focus moves to the own slip number box only when that box is visible and
                        ' enabled, so Enter never targets a hidden or locked field.
                        With Txt_JisyaDenpyouNo
                            If .Visible = True AndAlso _
                               .Enabled = True Then
                                .Focus()
                            End If
                        End With
                    End If

            End Select
        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '　　入力コントロール関連
    '================================================================================
    '--------------------------------------------------------------------------------
    '   データ入力コントロールの生成
    '   引数　：BlnVal_Set : 生成は true 解放は false
    '   戻り値：なし
    '--------------------------------------------------------------------------------
    Private Sub SetControl(ByVal BlnVal_Set As Boolean)
        ' BlnLocalVal_Visible is always True, so the ElseIf branch is simply the BlnVal_Set = True
        ' case.
        Try
            Dim BlnLocalVal_Visible As Boolean = True
            'データ入力パネルの生成・解放判定

            If BlnVal_Set = False Then
                'データ入力パネル解放

                If Cls_NowDenpyouKind IsNot Nothing Then
                    ' The current slip-kind object is disposed and cleared before the row controls
                    ' are freed.
                    Cls_NowDenpyouKind.Dispose()
                    Cls_NowDenpyouKind = Nothing
                End If

                'コントロールクラスの破棄

                SetControl_Hyakaten01(False, 0)
                ' Teardown calls every builder with False, whichever types were created. The
                ' builders shown here do nothing when their array is already Nothing.
                SetControl_Hyakaten02(False, 0)
                SetControl_Kagu(False, 0)
                SetControl_Kashi(False, 0)
                SetControl_Gyousai(False, 0)
                SetControl_TypeC(False, 0)
                SetControl_TypeE(False, 0)
                SetControl_Sports(False, 0)
                SetControl_Turnaround(False, 0)

            ElseIf BlnVal_Set = BlnLocalVal_Visible Then
                'ドロップダウンコンボボタン画像の生成
                Init_SetDropDownComboButtonImage()

                '明細行の背景色の設定
                ReDim Cls_CtrlBackColor(1)
                ' Builders index this array with 0 and 1 to alternate row colours, so it must be
                ' filled before any builder runs with True; SetControl fills it just above the
                ' build loop.
                Cls_CtrlBackColor(0) = Color.Silver
                Cls_CtrlBackColor(1) = Color.FromArgb(225, 225, 225)

                'コントロールクラスの生成
                Dim IntLocalFor As Integer
                ' The position of each True flag picks the builder: 1 is Hyakaten01 and so on up
                ' to 9 for Turnaround, while 0 and indexes above 9 have no case. For example,
                ' flags {False, True, False, True} build Hyakaten01 with index 1 and Kagu with
                ' index 3.
                For IntLocalFor = 0 To Mdl_Common.ClsPub_Table.MyCompanyInfo.DenpyouUsedHeader.Length - 1
                    If Mdl_Common.ClsPub_Table.MyCompanyInfo.DenpyouUsedHeader(IntLocalFor) = True Then
                        Select Case IntLocalFor
                            Case 1
                                SetControl_Hyakaten01(True, IntLocalFor)
                            Case 2
                                SetControl_Hyakaten02(True, IntLocalFor)
                            Case 3
                                SetControl_Kagu(True, IntLocalFor)
                            Case 4
                                SetControl_Kashi(True, IntLocalFor)
                            Case 5
                                SetControl_Gyousai(True, IntLocalFor)
                            Case 6
                                SetControl_TypeC(True, IntLocalFor)
                            Case 7
                                SetControl_TypeE(True, IntLocalFor)
                            Case 8
                                SetControl_Sports(True, IntLocalFor)
                            Case 9
                                SetControl_Turnaround(True, IntLocalFor)
                        End Select
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '   百貨店区分のデータ入力コントロールの生成
    '   引数　	BlnVal_Set : 生成は true 解放は false
    '           IntVal_Index : 確定体系テーブルのインデックス
    '   戻り値：なし
    '--------------------------------------------------------------------------------
    Private Sub SetControl_Hyakaten01(ByVal BlnVal_Set As Boolean, ByVal IntVal_Index As Integer)
        Try
            Dim BlnLocalVal_Visible As Boolean = True
            'データ入力パネルの生成・解放判定

            If BlnVal_Set = False Then
                'データ入力パネル解放

                'コントロールクラスの破棄
                If Cls_InputMeisai_Hyakaten01 IsNot Nothing Then
                    ' Each row still present has its button images freed, is removed and disposed,
                    ' and its slot is cleared. The array is then set to Nothing so a later call
                    ' with True builds again.
                    For IntLocalFor As Integer = 0 To Cls_InputMeisai_Hyakaten01.Length - 1
                        If Cls_InputMeisai_Hyakaten01(IntLocalFor) Is Nothing = False Then
                            'ボタンの解放
                            Dispose_ButtonBackgroundImage(Cls_InputMeisai_Hyakaten01(IntLocalFor).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index))
                            Dispose_ButtonBackgroundImage(Cls_InputMeisai_Hyakaten01(IntLocalFor).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index))
                            'コントロールの破棄
                            Me.Controls.Remove(Cls_InputMeisai_Hyakaten01(IntLocalFor))
                            Cls_InputMeisai_Hyakaten01(IntLocalFor).Dispose()
                            Cls_InputMeisai_Hyakaten01(IntLocalFor) = Nothing
                        End If
                    Next
                    Cls_InputMeisai_Hyakaten01 = Nothing
                End If
            ElseIf BlnVal_Set = BlnLocalVal_Visible Then
                'データ入力パネルの生成

                Dim IntLocalTopPos As Integer = 0 '生成時のコントロール配置位置
                Dim IntLocalBackColorIndex As Integer = 0

                ' Rows are built only when the array is Nothing; a second call with True, without
                ' a False call in between, leaves the existing rows as they are.
                If Cls_InputMeisai_Hyakaten01 Is Nothing Then
                    'コントロールクラスの生成
                    ReDim Cls_InputMeisai_Hyakaten01(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                    Dim IntLocalFor1 As Integer
                    For IntLocalFor1 = 0 To Cls_InputMeisai_Hyakaten01.Length - 1
                        Cls_InputMeisai_Hyakaten01(IntLocalFor1) = New NSDD_Ctrl.NSDD_Meisai_Hyakaten01

                        With Cls_InputMeisai_Hyakaten01(IntLocalFor1)
                            .FocusChangeBorderLine = True
                            .FocusChaneGyoNoColor = True
                            .GyoNoForColor = Color.Black
                            .GyoNo = IntLocalFor1 + 1
                            .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                            If Cls_DropDownComboButtonImage IsNot Nothing Then
                                ' Each row gets its own Clone of the shared drop-down image, so
                                ' disposing a row's image on teardown leaves the shared source and
                                ' the other rows intact.
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index).BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, System.Drawing.Image)
                            End If

                            ' The image list is attached only when it exists and holds at least
                            ' one image, so ImageIndex 0 always points to a real image.
                            If Mdl_Common.ClsPub_PgImage IsNot Nothing Then
                                If Mdl_Common.ClsPub_PgImage.IMGList IsNot Nothing Then
                                    If Mdl_Common.ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                        With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index)
                                            .ImageList = Mdl_Common.ClsPub_PgImage.IMGList
                                            .ImageIndex = 0
                                        End With
                                    End If
                                End If
                            End If
                        End With

                        'コントロールの生成
                        Me.Controls.Add(Cls_InputMeisai_Hyakaten01(IntLocalFor1))

                        ' Setting Parent moves the row from the form into P_Meisai_Hyakaten01, so
                        ' it is positioned inside that panel.
                        With Cls_InputMeisai_Hyakaten01(IntLocalFor1)
                            .Parent = Me.P_Meisai_Hyakaten01
                            .Left = 0
                            ' Rows are stacked from the top of the panel. With a row height of 24
                            ' plus the 1 added below, the rows sit at Top 0, 25, 50 and so on.
                            .Top = IntLocalTopPos

                            'データグリッド内の配列をパネルの幅に合わせています。
                            If (.Parent.Width() - SystemInformation.VerticalScrollBarWidth - 1) > .Width Then
                                ' The row is widened to the panel width less the vertical scroll
                                ' bar width and 1 pixel, so a scroll bar does not cover it; it is
                                ' never narrowed. A panel 800 wide with a 17-pixel bar gives 782.
                                .Width = .Parent.Width() - SystemInformation.VerticalScrollBarWidth - 1
                            End If

                            '変更ボタンにヘルプを設定します。
                            '変更ボタン内に検索と解除用のコントロールが含まれています。
                            Dim GoodsSelectButton_SoukoCD As Button = _
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index)

                            Dim ChangeGoodsButton_CD As Button = _
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.Ctl_Index)

                            ' The drop-down button and the image-list button of the row are passed
                            ' together to SetControl_ChangeGoodsHelpButton.
                            SetControl_ChangeGoodsHelpButton(GoodsSelectButton_SoukoCD, ChangeGoodsButton_CD)

                            ' Colours alternate from the row index: rows 1, 3, 5 are Silver and
                            ' rows 2, 4 are (225,225,225). If Cls_CtrlBackColor were Nothing, the
                            ' exception would stop the loop and the silent Catch would leave only
                            ' the rows added so far.
                            .BackColor = Cls_CtrlBackColor(IntLocalBackColorIndex)
                            Select Case IntLocalBackColorIndex
                                Case 0
                                    IntLocalBackColorIndex = 1
                                Case 1
                                    IntLocalBackColorIndex = 0
                            End Select

                            '作成されない画面があったため。
                            .Height += 1
                            'コントロールの配置位置の変更
                            IntLocalTopPos = IntLocalTopPos + .Height
                        End With
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    '================================================================================
    '   百貨店区分のデータ入力コントロールの生成
    '   引数　	BlnVal_Set : 生成は true 解放は false
    '           IntVal_Index : 確定体系テーブルのインデックス
    '   戻り値：なし
    '--------------------------------------------------------------------------------
    Private Sub SetControl_Hyakaten02(ByVal BlnVal_Set As Boolean, ByVal IntVal_Index As Integer)
        Try
            Dim BlnLocalVal_Visible As Boolean = True
            'データ入力パネルの生成・解放判定

            If BlnVal_Set = False Then
                'データ入力パネル解放

                'コントロールクラスの破棄
                If Cls_InputMeisai_Hyakaten02 IsNot Nothing Then
                    ' Same teardown as SetControl_Hyakaten01, applied to the Hyakaten02 rows and
                    ' their button indexes.
                    For IntLocalFor As Integer = 0 To Cls_InputMeisai_Hyakaten02.Length - 1
                        If Cls_InputMeisai_Hyakaten02(IntLocalFor) Is Nothing = False Then
                            'ボタンの解放
                            Dispose_ButtonBackgroundImage(Cls_InputMeisai_Hyakaten02(IntLocalFor).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index))
                            Dispose_ButtonBackgroundImage(Cls_InputMeisai_Hyakaten02(IntLocalFor).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index))
                            'コントロールの破棄
                            Me.Controls.Remove(Cls_InputMeisai_Hyakaten02(IntLocalFor))
                            Cls_InputMeisai_Hyakaten02(IntLocalFor).Dispose()
                            Cls_InputMeisai_Hyakaten02(IntLocalFor) = Nothing
                        End If
                    Next
                    ' Clearing the array lets the next call with True rebuild the rows from
                    ' scratch.
                    Cls_InputMeisai_Hyakaten02 = Nothing
                End If
            ElseIf BlnVal_Set = BlnLocalVal_Visible Then
                'データ入力パネルの生成

                Dim IntLocalTopPos As Integer = 0 '生成時のコントロール配置位置
                Dim IntLocalBackColorIndex As Integer = 0

                ' The same build-once guard applies: existing Hyakaten02 rows are kept until a
                ' call with False frees them.
                If Cls_InputMeisai_Hyakaten02 Is Nothing Then
                    'コントロールクラスの生成
                    ReDim Cls_InputMeisai_Hyakaten02(IntCls_MaxMeisaiGyouCount(IntVal_Index) - 1)
                    Dim IntLocalFor1 As Integer
                    For IntLocalFor1 = 0 To Cls_InputMeisai_Hyakaten02.Length - 1
                        ' Each slot gets an NSDD_Meisai_Hyakaten02 row, whose buttons are looked
                        ' up with that type's own NSDCtrlIndex.
                        Cls_InputMeisai_Hyakaten02(IntLocalFor1) = New NSDD_Ctrl.NSDD_Meisai_Hyakaten02

                        With Cls_InputMeisai_Hyakaten02(IntLocalFor1)
                            .FocusChangeBorderLine = True
                            .FocusChaneGyoNoColor = True
                            .GyoNoForColor = Color.Black
                            .GyoNo = IntLocalFor1 + 1
                            .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor

                            If Cls_DropDownComboButtonImage IsNot Nothing Then
                                ' A separate clone per row, for the same ownership reason as the
                                ' Hyakaten01 rows.
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index).BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, System.Drawing.Image)
                            End If

                            If Mdl_Common.ClsPub_PgImage IsNot Nothing Then
                                If Mdl_Common.ClsPub_PgImage.IMGList IsNot Nothing Then
                                    If Mdl_Common.ClsPub_PgImage.IMGList.Images.Count > 0 Then
                                        With .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index)
                                            .ImageList = Mdl_Common.ClsPub_PgImage.IMGList
                                            .ImageIndex = 0
                                        End With
                                    End If
                                End If
                            End If
                        End With

                        'コントロールの生成
                        Me.Controls.Add(Cls_InputMeisai_Hyakaten02(IntLocalFor1))

                        With Cls_InputMeisai_Hyakaten02(IntLocalFor1)
                            ' These rows go into P_Meisai_Hyakaten02. Each panel stacks its own
                            ' rows from Top 0, so the two types do not overlap.
                            .Parent = Me.P_Meisai_Hyakaten02

                            .Left = 0
                            .Top = IntLocalTopPos

                            'データグリッド内の配列をパネルの幅に合わせています。
                            If (.Parent.Width() - SystemInformation.VerticalScrollBarWidth - 1) > .Width Then
                                ' The same width rule as for Hyakaten01, measured against this
                                ' panel's width.
                                .Width = .Parent.Width() - SystemInformation.VerticalScrollBarWidth - 1
                            End If


                            '変更ボタンにヘルプを設定します。
                            '変更ボタン内に検索と解除用のコントロールが含まれています。
                            Dim GoodsSelectButton_SoukoCD As Button = _
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton01, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index)

                            Dim ChangeGoodsButton_CD As Button = _
                                .Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Ctl_StockButton02, NSDD_Ctrl.NSDD_Meisai_Hyakaten02.NSDCtrlIndex.Ctl_Index)

                            ' The same help wiring is applied to this row type's drop-down and
                            ' image-list buttons.
                            SetControl_ChangeGoodsHelpButton(GoodsSelectButton_SoukoCD, ChangeGoodsButton_CD)

                            ' IntLocalBackColorIndex is local to this call, so the colour pattern
                            ' starts again at Silver for the first row of this panel.
                            .BackColor = Cls_CtrlBackColor(IntLocalBackColorIndex)
                            Select Case IntLocalBackColorIndex
                                Case 0
                                    IntLocalBackColorIndex = 1
                                Case 1
                                    IntLocalBackColorIndex = 0
                            End Select
                            '作成されない画面があったため。
                            .Height += 1
                            'コントロールの配置位置の変更
                            IntLocalTopPos = IntLocalTopPos + .Height
                        End With
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
End Class
