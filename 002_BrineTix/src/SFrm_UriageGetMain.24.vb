' Handles the toolbar and menu commands of the sales entry form. Data layout files are loaded or
' saved through file dialogs, and the result is stored on the current slip kind in
' Cls_NowDenpyouKind and saved with Mdl_SystemMain.Write_DenpyouKindInfo. A load must succeed
' before the path is kept and the screen is reset through Btn_New_Click_Sub. The unread-slip count
' drives the write button and the next-data key in Cls_KeyInfo, and print, write and read commands
' check Cls_KeyInfo before running. Font and screen size choices reload the program ini into
' ClsPub_PgInfo, change one value and write it back, then either re-apply fonts to every slip kind
' or offer a restart.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '入力された伝票情報

    ''' <summary>
    ''' 納品書発行ボタンを無効にする(ボタン押下可否制御を行わない)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetWriteButtonEnabledFalse()

        ' An exception anywhere below is caught and ignored, so the buttons handled before the
        ' failure stay disabled and the rest keep their state.
        Try

            Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind
            ' The customer write button is disabled for every slip kind, before any kind-specific
            ' handling.
            Btn_Write_Customer.Enabled = False

            ' Only the D_Kashi kind disables the popup buttons of its header fields; other kinds
            ' skip straight to the goods ID loop.
            Select Case Cls_DKindInfo.Int_Kind
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi

                    If Cls_DKindInfo.Cls_TextBoxList IsNot Nothing Then

                        Dim IntLoopCnt As Integer
                        Dim TxtBox As NSDTextBox
                        Dim TxtInfo As NSD_PG_Text_DenpyoInfo

                        For IntLoopCnt = 0 To Cls_DKindInfo.Cls_TextBoxList.Count - 1
                            TxtBox = CType(Cls_DKindInfo.Cls_TextBoxList(IntLoopCnt), NSDTextBox)
                            With TxtBox
                                ' Text boxes whose SetObject is Nothing carry no field info and
                                ' are skipped.
                                If .SetObject IsNot Nothing Then
                                    TxtInfo = CType(.SetObject, NSD_PG_Text_DenpyoInfo)
                                    Select Case TxtInfo.Cls_FieldInfo.Int_HeaderMeisaiStyle
                                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header

                                            Select Case TxtInfo.Cls_FieldInfo.Int_FieldNo
                                                ' The range is inclusive: a header-style field
                                                ' numbered 12 has its button disabled, while a field
                                                ' 12 with a detail style does not reach this test.
                                                Case 11 To 14
                                                    ' SetOtherFormObject holds the run info whose
                                                    ' Cls_Button opens another form; a missing object or
                                                    ' button is skipped, not treated as an error.
                                                    If TxtBox.SetOtherFormObject IsNot Nothing Then
                                                        With CType(TxtBox.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                                                            If .Cls_Button IsNot Nothing Then
                                                                .Cls_Button.Enabled = False
                                                            End If
                                                        End With
                                                    End If
                                            End Select

                                    End Select
                                End If
                            End With
                        Next

                    End If

            End Select

            ' This runs for every slip kind. A goods ID box needs both an other-form object and a
            ' non-Nothing GeneralStyleNo before its button is disabled.
            If Cls_DKindInfo.Cls_GoodsIDTextBoxList IsNot Nothing Then
                Dim IntLoopCnt As Integer
                Dim TxtBox As NSDTextBox

                For IntLoopCnt = 0 To Cls_DKindInfo.Cls_GoodsIDTextBoxList.Count - 1
                    TxtBox = CType(Cls_DKindInfo.Cls_GoodsIDTextBoxList(IntLoopCnt), NSDTextBox)
                    With TxtBox
                        If .SetOtherFormObject IsNot Nothing Then

                            If .GeneralStyleNo IsNot Nothing Then

                                With CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                                    If .Cls_Button IsNot Nothing Then
                                        .Cls_Button.Enabled = False
                                    End If
                                End With

                            End If
                        End If
                    End With
                Next

            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 読み込んでいない伝票の件数を取得
    ''' </summary>
    ''' <param name="ClsVal_Dkind">伝票情報</param>
    ''' <remarks></remarks>
    Private Sub SetNotGetDataCount(ByVal ClsVal_Dkind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

            ' Starts at zero, so when Cls_ReadData is Nothing the label shows 0 and the write
            ' button is disabled.
            Dim IntLocalNotGetCnt As Integer = 0

            If ClsVal_Dkind.Cls_ReadData IsNot Nothing Then
                Dim TmpReadList As ArrayList = ClsVal_Dkind.Cls_ReadData
                Dim IntLoopCnt As Integer
                Dim ClsReadInfo As NSD_PG_OneReadDenpyouInfo

                For IntLoopCnt = 0 To TmpReadList.Count - 1
                    ClsReadInfo = CType(TmpReadList(IntLoopCnt), NSD_PG_OneReadDenpyouInfo)

                    ' Only entries not yet fetched are counted: with 5 read entries of which 2
                    ' have Bln_GetData True, the count is 3.
                    If ClsReadInfo.Bln_GetData = False Then
                        IntLocalNotGetCnt += 1
                    End If
                Next

            End If

            Lbl_NextNotGetData_Value.Text = IntLocalNotGetCnt.ToString

            ' The write button is enabled only while at least one read slip is still unfetched.
            SetEnabled_WriteButton(Not IntLocalNotGetCnt = 0)


            ' With Int32_Priority01 at 0 or 1 the next-data key is always off; at 2 or more it
            ' follows the unread count. A negative value matches no case and leaves the key as it
            ' was.
            With Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO
                Select Case .Int32_Priority01

                    Case 0, 1
                        Cls_KeyInfo.Item(Cls_FKey.Int_Key_NextData) = False

                    Case Is >= 2
                        Cls_KeyInfo.Item(Cls_FKey.Int_Key_NextData) = Not IntLocalNotGetCnt = 0

                End Select
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a layout file, and only keeps the chosen path and resets the screen after
    ''' Read_DataLayoutFile accepts it.
    ''' </summary>
    Private Sub TSMI_Read_DataLayoutFile_Click(sender As System.Object, e As System.EventArgs)
        Try
            Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind

            'OpenFileDialogクラスのインスタンスを作成
            Using ofd As New OpenFileDialog()

                ' The extension is used both in the filter label and in the pattern, so a filter
                ' entry reads "(*.NDLF)|*.NDLF".
                Dim StrLayout_EX As String = "NDLF"

                '[ファイルの種類]に表示されるフィルタを指定する
                'すべてのファイルが表示されるようにする
                ofd.Filter = "データレイアウトファイル (*." & StrLayout_EX & ")|*." & StrLayout_EX & "|すべてのファイル (*.*)|*.*"
                '複数のファイルを選択しない
                ofd.Multiselect = False
                ofd.ReadOnlyChecked = True
                'タイトルを設定する
                ofd.Title = "データレイアウトファイルを選択してください。"
                ' Pre-fills the dialog with the layout file last used for this slip kind.
                ofd.FileName = Cls_DKindInfo.Str_DenpyoReadDataLayoutFileName

                'ダイアログを表示する
                If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    '読み込み処理

                    If Read_DataLayoutFile(ofd.FileName, True) Then
                        ' Storing the path and saving the kind info happen only on a successful
                        ' read, so a rejected file leaves the stored path unchanged.
                        Cls_NowDenpyouKind.Str_DenpyoReadDataLayoutFileName = ofd.FileName
                        Mdl_SystemMain.Write_DenpyouKindInfo(Cls_NowDenpyouKind)

                        Btn_New_Click_Sub(False, True, True)
                    End If
                End If
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the file's slip style matches the current kind or some combo box
    ''' item. In that case the layout is installed on Cls_NowDenpyouKind and the controls are
    ''' rearranged; otherwise it returns False, with an optional error message.
    ''' </summary>
    Private Function Read_DataLayoutFile(ByVal StrVal_FileName As String _
                                         , ByVal BlnVal_ErrMsg As Boolean _
                                         ) As Boolean

        ' False is the default result, so an exception at any step returns False.
        Read_DataLayoutFile = False


        Dim ClsLocal_ReadInfo As NSD_DenpyoDataInfo = Nothing

        Try

            Dim ClsLocal_DataLayoutInfo As NSD_Denpyo_ReadData_Info = Nothing

            ClsLocal_ReadInfo = New NSD_DenpyoDataInfo

            ' ClsLocal_DataLayoutInfo starts as Nothing and is read right after this call; if the
            ' call leaves it Nothing, the next access throws and the function returns False.
            ClsLocal_ReadInfo.ReadInfo_DenpyouReadData(StrVal_FileName, ClsLocal_DataLayoutInfo, False, True)

            Dim BlnLocal_ChkOK As Boolean = False

            With Cls_NowDenpyouKind

                'ComboBoxの選択を変更
                If .Int_Kind <> ClsLocal_DataLayoutInfo.IntCls_DenpyouStyle Then

                    With Me.Cmb_DenpyouKind
                        Dim IntLoopCnt As Integer
                        Dim ClsLocal_Denpyo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo

                        ' A linear search where the first matching item wins; no match leaves
                        ' BlnLocal_ChkOK False and leads to the error path.
                        For IntLoopCnt = 0 To .Items.Count - 1
                            ClsLocal_Denpyo = CType(.Items(IntLoopCnt), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

                            If ClsLocal_Denpyo.Int_Kind = ClsLocal_DataLayoutInfo.IntCls_DenpyouStyle Then
                                Me.Cmb_DenpyouKind.SelectedIndex = IntLoopCnt
                                BlnLocal_ChkOK = True
                                Exit For
                            End If

                        Next
                    End With
                Else
                    ' Same kind as the current one: no combo box change is needed.
                    BlnLocal_ChkOK = True
                End If

            End With

            If BlnLocal_ChkOK = True Then
                With Cls_NowDenpyouKind
                    'データレイアウトファイルの設定を変更
                    .Cls_Read_FileInfo = Nothing
                    ' The kind keeps a clone of the read layout, not the object just read.
                    .Cls_Read_FileInfo = DirectCast(ClsLocal_DataLayoutInfo.Clone, NSD_Denpyo_ReadData_Info)

                    ' Outside command-line runs, the layout is also written to the kind's
                    ' structure folder; in a command-line run nothing is written here.
                    If Not (Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = True) Then
                        ClsLocal_ReadInfo.WriteInfo_DenpyouReadData(.Str_DenpyoReadStructureInformationFolder, .Cls_Read_FileInfo, False)
                    ElseIf Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = True Then

                    End If

                    'コントロールオーナーの移動処理
                    SetReadDataLayoutInfo(Cls_NowDenpyouKind)


                    ' True is set only after the layout is stored and SetReadDataLayoutInfo has
                    ' rearranged the controls.
                    Read_DataLayoutFile = True
                End With

            Else
                ' Messages only when asked. An empty slip name gives the "cannot read, convert old
                ' files" text; a name such as X gives "[X] layout not supported". Both get the
                ' failure line appended.
                If BlnVal_ErrMsg = True Then
                    Dim StrLocal_Msg As String = ClsLocal_DataLayoutInfo.StrCls_DenpyouName
                    If String.IsNullOrEmpty(StrLocal_Msg) = True Then
                        StrLocal_Msg = "データレイアウトファイルが正しく読み込めません。"
                        StrLocal_Msg &= vbCrLf & "旧バージョンで作成したデータファイルの場合は、管理台帳登録のデータコンバートでコンバートしてください。"
                    Else
                        StrLocal_Msg = "[" & StrLocal_Msg & "]用のデータレイアウトファイルはサポートされていません。"
                    End If
                    StrLocal_Msg &= vbCrLf & "データレイアウトファイルの読み込みに失敗しました。"
                    Call Mdl_Msg.NSDMsgBox(StrLocal_Msg _
                                    , MessageBoxButtons.OK _
                                    , Nothing _
                                    , MessageBoxIcon.Error _
                                    , MessageBoxDefaultButton.Button1 _
                                    , Me)
                End If

            End If

        Catch ex As Exception

        Finally
            ' Drops the local reader in every outcome, including exceptions.
            If ClsLocal_ReadInfo IsNot Nothing Then
                ClsLocal_ReadInfo = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Shows the customer group of the current layout's CSV settings. Group 0 means no group; any
    ''' other number is looked up in MyCustomerGroupInfo. If that lookup fails, the exception is
    ''' caught and the label keeps its previous text.
    ''' </summary>
    Private Sub SetDisp_GroupName(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try

            Dim IntLocal_GroupNo As Integer
            Dim StrLocal_Name As String = Nothing

            IntLocal_GroupNo = ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerGroupNo

            Select Case IntLocal_GroupNo
                Case 0
                    StrLocal_Name = "グループ指定なし"

                Case Else
                    StrLocal_Name = Mdl_Common.ClsPub_Table.MyCustomerGroupInfo.Cls_Item(IntLocal_GroupNo).Str_Name

            End Select

            Lbl_GroupName.Text = StrLocal_Name

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the current kind's layout to a chosen file and remembers that path as the kind's
    ''' layout file.
    ''' </summary>
    Private Sub TSMI_Write_DataLayoutFile_Click(sender As System.Object, e As System.EventArgs)
        Try
            Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind

            'SaveFileDialogクラスのインスタンスを作成
            Using sfd As New SaveFileDialog()

                Dim StrLayout_EX As String = "NDLF"

                '[ファイルの種類]に表示されるフィルタを指定する
                sfd.Filter = "データレイアウトファイル (*." & StrLayout_EX & ")|*." & StrLayout_EX
                'タイトルを設定する
                sfd.Title = Cls_DKindInfo.Str_Name & "用データレイアウトファイルの保存"
                'デフォルトのファイル名を設定する
                If String.IsNullOrEmpty(Cls_DKindInfo.Str_DenpyoReadDataLayoutFileName) = True Then
                    sfd.FileName = Cls_DKindInfo.Str_Name
                Else
                    sfd.FileName = Cls_DKindInfo.Str_DenpyoReadDataLayoutFileName
                End If

                'ダイアログを表示する
                If sfd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    Dim ClsLocal_ReadInfo As New NSD_DenpyoDataInfo
                    ' Stamps the current kind into the layout before saving, so a later
                    ' Read_DataLayoutFile can match the file to a combo box item.
                    Cls_DKindInfo.Cls_Read_FileInfo.IntCls_DenpyouStyle = Cls_DKindInfo.Int_Kind
                    ClsLocal_ReadInfo.WriteInfo_DenpyouReadData(sfd.FileName, Cls_DKindInfo.Cls_Read_FileInfo, True)

                    ClsLocal_ReadInfo = Nothing

                    ' The path is stored and the kind info saved only after the write call
                    ' returns, so a failed write leaves the old path in place.
                    Cls_DKindInfo.Str_DenpyoReadDataLayoutFileName = sfd.FileName
                    Mdl_SystemMain.Write_DenpyouKindInfo(Cls_DKindInfo)
                End If
            End Using

        Catch ex As Exception
            ' Unlike the other handlers here, a failure is reported to the user with the exception
            ' text.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

    Private Sub TSMI_CommandLineBat_Click(sender As Object, e As EventArgs)

        Try

            ' Edits the two command-line batch settings in memory; OK copies both values back, and
            ' Cancel leaves them unchanged. Nothing is written to the ini here.
            Using Dlg As New Dialog_CommandLineBat

                With Dlg
                    .DataLayoutFileName = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Str_CommandLineBat_DataLayoutFileName
                    .DataFile = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Str_CommandLineBat_DataFile
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Str_CommandLineBat_DataLayoutFileName = .DataLayoutFileName
                        ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Str_CommandLineBat_DataFile = .DataFile
                    End If

                End With

            End Using

        Catch ex As Exception

        End Try


    End Sub

    Private Sub TSMI_MoveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind

            Using DlgBox As New Dialog_ReadDataMove

                Dim StrLocal_Befor As String = Nothing
                Dim StrLocal_FileName() As String = Nothing
                Dim IntLocal_ArrayPo As Integer = 0
                Dim IntLoopCnt As Integer

                ' Collects the existing read files, dropping only consecutive repeats. With all
                ' files present, [a, a, b, a] gives [a, b, a]; a missing file is skipped without
                ' updating StrLocal_Befor, so [a, missing, a] gives [a].
                For IntLoopCnt = 0 To Cls_DKindInfo.Cls_ReadDataFileName.Count - 1

                    If Mdl_FileFolder.IsFile(Cls_DKindInfo.Cls_ReadDataFileName.Item(IntLoopCnt)) = True Then
                        'ファイル存在OK

                        If Cls_DKindInfo.Cls_ReadDataFileName.Item(IntLoopCnt) <> StrLocal_Befor Then
                            ' The next slot is the current length, so each ReDim Preserve grows
                            ' the array by one; the first added file goes to index 0.
                            If StrLocal_FileName IsNot Nothing Then
                                IntLocal_ArrayPo = StrLocal_FileName.Length
                            End If

                            ReDim Preserve StrLocal_FileName(IntLocal_ArrayPo)
                            StrLocal_FileName(IntLocal_ArrayPo) = Cls_DKindInfo.Cls_ReadDataFileName.Item(IntLoopCnt)
                            StrLocal_Befor = StrLocal_FileName(IntLocal_ArrayPo)
                        End If


                    End If

                Next

                ' When no listed file exists, the user is told and the move dialog is not shown.
                If StrLocal_FileName Is Nothing Then
                    'リストが存在しない場合、エラーにする
                    Call Mdl_Msg.NSDMsgBox("移動するファイルが存在しません。" _
                            , MessageBoxButtons.OK _
                            , Nothing _
                            , MessageBoxIcon.Information _
                            , MessageBoxDefaultButton.Button1 _
                            , Me)

                    Exit Sub
                Else
                    'リストが存在したので、画面を開く
                    With DlgBox
                        .FileList = StrLocal_FileName
                        .MoveFolder = Cls_NowSettingInfo.Str_MoveFolderName
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            ' The move-file menu is disabled only when the dialog returns OK with
                            ' its FileList cleared; otherwise the menu stays as it was.
                            If .FileList Is Nothing Then
                                TSMI_MoveFile.Enabled = False
                            End If
                        End If
                    End With
                End If

            End Using


        Catch ex As Exception

        End Try
    End Sub


#Region "F1～F10キー対応"
#Region "Toolbar画面系ボタン"
    Private Sub TSMI_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_New.Click
        Try
            ' Resets the screen; the meaning of the three flags lies in Btn_New_Click_Sub.
            Btn_New_Click_Sub(True, True, True)

        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "Toolbar実行ボタン"
    Private Sub TSMI_ReadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The result of DataRead is not used here.
            DataRead(Nothing)

        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub TSMI_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Print.Click
        Try

            ' Prints only while the print key is enabled. Afterwards the move-file menu is enabled
            ' if any read file names exist; the dialog instance is created and disposed without
            ' being shown.
            If Cls_KeyInfo.Item(Cls_FKey.Int_Key_Print) = True Then
                Btn_Print_Click_Sub()

                Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind
                Using DlgBox As New Dialog_ReadDataMove

                    If Cls_DKindInfo.Cls_ReadDataFileName IsNot Nothing AndAlso Cls_DKindInfo.Cls_ReadDataFileName.Count > 0 Then
                        TSMI_MoveFile.Enabled = True
                    End If

                End Using

            End If

        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Printing runs only when the read succeeds, but the move-file menu check below runs whatever
    ''' the read returned.
    ''' </summary>
    Private Sub TSMI_ReadDataAndPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim BlnLocal_Read As Boolean
            BlnLocal_Read = DataRead(Nothing)
            If BlnLocal_Read = True Then
                Btn_Print_Click_Sub()
            End If

            Dim Cls_DKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind
            Using DlgBox As New Dialog_ReadDataMove

                If Cls_DKindInfo.Cls_ReadDataFileName IsNot Nothing AndAlso Cls_DKindInfo.Cls_ReadDataFileName.Count > 0 Then
                    TSMI_MoveFile.Enabled = True
                End If

            End Using

        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub TSMI_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Write.Click
        Try
            ' Writing is gated by the write key in Cls_KeyInfo.
            If Cls_KeyInfo.Item(Cls_FKey.Int_Key_Write) = True Then
                WriteData()

            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Toolbar終了ボタン"
    Private Sub TSMI_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_End.Click
        Try

            Dim BlnLocal_DropDownChk As Boolean = False
            ' If any registered combo box has its list dropped down, closing is skipped for this
            ' press.
            If Cls_CmbBoxList IsNot Nothing Then

                Dim IntLoopCnt As Integer
                Dim ClsLocal_Cmb As NSDClass.NSD_Combobox_Info

                For IntLoopCnt = 0 To Cls_CmbBoxList.Count - 1
                    ClsLocal_Cmb = CType(Cls_CmbBoxList(IntLoopCnt), NSDClass.NSD_Combobox_Info)

                    If ClsLocal_Cmb.Cls_Cmb.DroppedDown = True Then
                        BlnLocal_DropDownChk = True
                        Exit For
                    End If
                Next
            End If

            If BlnLocal_DropDownChk = True Then
                Exit Sub
            End If


            PgEnd()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the form; any close-time handling lives in the form's closing events.
    ''' </summary>
    Private Sub PgEnd()

        Try
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "メニュー"
    Private Sub TSMI_Visible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Visible.Click
        Try
            ' The menu check marks are refreshed each time this menu is clicked.
            SetChecked_TSMI_Visible_Info()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns the stored screen size and input text size into one-hot check marks and labels the
    ''' input size items with their point sizes.
    ''' </summary>
    Private Sub SetChecked_TSMI_Visible_Info()
        Try
            Dim BlnLocalChk() As Boolean
            Dim EnmLocal_SizeValue As NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE
            Dim EnmLocal_InputTextSize As NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE
            Dim IntLoopCnt As Integer

            EnmLocal_SizeValue = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize

            ' Four flags for screen sizes 0 to 3, of which only indices 0 to 2 have menu items; a
            ' stored value of 3 or outside 0 to 3 leaves all three unchecked.
            ReDim BlnLocalChk(4 - 1)

            For IntLoopCnt = 0 To BlnLocalChk.Length - 1
                If CType(EnmLocal_SizeValue, Integer) = IntLoopCnt Then
                    BlnLocalChk(IntLoopCnt) = True
                Else
                    BlnLocalChk(IntLoopCnt) = False
                End If
            Next

            TSMI_Size_Normal.Checked = BlnLocalChk(0)
            TSMI_Size_Middle.Checked = BlnLocalChk(1)
            TSMI_Size_Large.Checked = BlnLocalChk(2)

            EnmLocal_InputTextSize = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize

            ' Six flags for input text sizes 0 to 5, one per menu item; e.g. a stored value of 2
            ' checks only TSMI_InputTxtSize_03.
            ReDim BlnLocalChk(6 - 1)

            For IntLoopCnt = 0 To BlnLocalChk.Length - 1
                If CType(EnmLocal_InputTextSize, Integer) = IntLoopCnt Then
                    BlnLocalChk(IntLoopCnt) = True
                Else
                    BlnLocalChk(IntLoopCnt) = False
                End If
            Next

            ' The first item is the standard size. The rest show the point size GetTextFontSize
            ' returns for each size under the current screen size.
            TSMI_InputTxtSize_01.Text = "標準"
            TSMI_InputTxtSize_02.Text = GetTextFontSize(EnmLocal_SizeValue, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_01).ToString & "Point"
            TSMI_InputTxtSize_03.Text = GetTextFontSize(EnmLocal_SizeValue, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_02).ToString & "Point"
            TSMI_InputTxtSize_04.Text = GetTextFontSize(EnmLocal_SizeValue, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_03).ToString & "Point"
            TSMI_InputTxtSize_05.Text = GetTextFontSize(EnmLocal_SizeValue, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_04).ToString & "Point"
            TSMI_InputTxtSize_06.Text = GetTextFontSize(EnmLocal_SizeValue, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_05).ToString & "Point"

            TSMI_InputTxtSize_01.Checked = BlnLocalChk(0)
            TSMI_InputTxtSize_02.Checked = BlnLocalChk(1)
            TSMI_InputTxtSize_03.Checked = BlnLocalChk(2)
            TSMI_InputTxtSize_04.Checked = BlnLocalChk(3)
            TSMI_InputTxtSize_05.Checked = BlnLocalChk(4)
            TSMI_InputTxtSize_06.Checked = BlnLocalChk(5)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TSMI_InputTxtSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_InputTxtSize_01.Click _
                                                                                         , TSMI_InputTxtSize_02.Click _
                                                                                         , TSMI_InputTxtSize_03.Click _
                                                                                         , TSMI_InputTxtSize_04.Click _
                                                                                         , TSMI_InputTxtSize_05.Click _
                                                                                         , TSMI_InputTxtSize_06.Click
        Try

            ' Reloads ClsPub_PgInfo from the ini files before changing one field, so the write
            ' below carries the values currently on disk for every other setting.
            Mdl_SystemMain.ReadProgramIni(StrPub_ProgramIniFileName _
                                          , StrPub_SystemIniFileName _
                                          , ClsPub_PgInfo)

            ' The clicked item's Tag must hold an NSD_TEXT_INPUT_TEXT_SIZE value; if the cast
            ' fails, the exception is caught and nothing is saved or re-applied.
            ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize _
                = CType(CType(sender, ToolStripMenuItem).Tag, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE)

            Mdl_SystemMain.WriteProgramIni(ClsPub_PgInfo _
                                           , StrPub_ProgramIniFileName _
                                           , StrPub_SystemIniFileName _
                                           , True)
            ' Applies the new size to the open form only after the setting is saved.
            Call ChangeDispFontSize()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ChangeDispFontSize()
        Try

            Dim SngLocal_Font As Single
            ' GetTextFontSize is called with -1 for both arguments, and the single result is used
            ' for every text box below.
            SngLocal_Font = GetTextFontSize(-1, -1)

            Dim IntLoopCnt As Integer
            Dim IntInsideCnt As Integer
            Dim ClsLocal_Denpyo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo

            With Cmb_DenpyouKind
                ' Every slip kind in the combo box is updated, not only the current one, so
                ' switching kinds later shows the new size too.
                For IntLoopCnt = 0 To .Items.Count - 1
                    ClsLocal_Denpyo = CType(.Items(IntLoopCnt), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

                    With ClsLocal_Denpyo
                        For IntInsideCnt = 0 To .Cls_TextBox.Length - 1
                            If .Cls_TextBox(IntInsideCnt) IsNot Nothing Then
                                With .Cls_TextBox(IntInsideCnt)

                                    If .SetTextBox IsNot Nothing Then
                                        ' Keeps each box's font family and changes only the size.
                                        .SetInputFont = New _
                                        Drawing.Font(.SetTextBox.Font.FontFamily _
                                                     , SngLocal_Font)

                                    End If
                                    ' The size setting is stored on each text info even when it
                                    ' has no text box, so the size is recorded even where no font
                                    ' was applied.
                                    .InputTextSize = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize

                                End With

                            End If
                        Next
                    End With

                Next
            End With

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "設定"
    Private Sub TSMI_DispColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_DispColor.Click

        Try

            Using Dlg As New Dialog_Color

                With Dlg
                    ' The dialog result is not checked; any effect of the colour dialog is left to
                    ' the dialog itself.
                    .ShowDialog(Me)
                End With

            End Using

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TSMI_Size_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Size_Normal.Click _
                                                                                        , TSMI_Size_Middle.Click _
                                                                                        , TSMI_Size_Large.Click

        Try

            With Me

                ' Two confirmations follow. The first saves the new screen size to the ini; if the
                ' user declines the second, the saved size takes effect on the next start.
                If NSDMsgBox("画面サイズを変更する場合は、プログラムの再起動が必要になります。" & vbNewLine & "画面サイズを変更します。よろしいですか？", _
                             MessageBoxButtons.YesNo, _
                             Nothing, _
                             MessageBoxIcon.Question, _
                             MessageBoxDefaultButton.Button1, _
                             Me) = Windows.Forms.DialogResult.Yes Then

                    'サイズ変更
                    Mdl_SystemMain.ReadProgramIni(StrPub_ProgramIniFileName _
                                                  , StrPub_SystemIniFileName _
                                                  , ClsPub_PgInfo)

                    ' The clicked item's Tag must hold an NSD_CONTROL_STATE_STYLE value; a failed
                    ' cast is caught before anything is written.
                    ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize = CType(CType(sender, ToolStripMenuItem).Tag, NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE)

                    Mdl_SystemMain.WriteProgramIni(ClsPub_PgInfo _
                                                   , StrPub_ProgramIniFileName _
                                                   , StrPub_SystemIniFileName _
                                                   , True)

                    If NSDMsgBox("プログラムを再起動します。" & vbNewLine & "よろしいですか？", _
                                 MessageBoxButtons.YesNo, _
                                 Nothing, _
                                 MessageBoxIcon.Question, _
                                 MessageBoxDefaultButton.Button1, _
                                 Me) = Windows.Forms.DialogResult.Yes Then

                        ' The flag is set before Application.Restart, which closes this form and
                        ' starts a new instance, so code run during closing can tell a restart
                        ' from a normal exit.
                        BlnCls_Restart = True
                        Application.Restart()
                    End If

                End If

            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region
#End Region

End Class
