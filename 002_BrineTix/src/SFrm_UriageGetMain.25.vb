' Menu handlers of the main sales-slip form open settings dialogs, copy the edited results back
' into shared state, and save them to files. Each dialog receives clones of the current data, so
' Cancel leaves the originals as they were, while OK replaces or copies back the edited values and
' then calls a write routine. The read-structure handler passes the new read settings through
' SetReadDataLayoutInfo. That routine spreads the first detail row's settings over the later
' detail rows, rebinds the form's linked controls to the new item list and stores the calculation
' print info in the customer group table. The layout and printer handlers share the slip exclusive
' number in IntCls_DenpyouExclusiveNo with a kind-selection dialog that updates it through an
' event. Most handlers swallow exceptions, and some show the message to the operator.
Imports BrineTix.CYRIBEX_DenpyoDataInfo
Imports CYRIBEXSystemTable

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


    Public Property DenpyouExclusiveNo As Integer

    '----------------------------------------------------------------------------------
    '機能      :選択肢情報リストダイアログを表示する
    '
    '返り値    :無し
    '
    '機能説明  :選択肢情報リストダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_SettingFileList_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TSMI_SettingFileList.Click

        ' A failed write of the list is shown to the operator; any other exception here is
        ' swallowed and the method returns with no message.
        Try
            ' Using disposes the dialog on every way out, including exceptions that reach the
            ' outer Try.
            Using MyDialogSettingFileList As New Dialog_SettingFileList
                With MyDialogSettingFileList
                    Dim BackupItemList As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo = Nothing
                    ' A backup is taken only when a list with an item array exists; with no list
                    ' the dialog opens without SettingFileList being set, and Cancel has nothing
                    ' to restore.
                    If Mdl_SystemMain.ClsPub_DenpyouSettingFileList IsNot Nothing AndAlso Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList IsNot Nothing Then
                        BackupItemList = New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo
                        ' Sizes the backup array to the shared list's length, e.g. 4 entries give
                        ' indices 0 to 3, so the restore loop on Cancel can walk both arrays with
                        ' one index.
                        ReDim BackupItemList.Cls_ItemList(Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList.Length - 1)
                        For intLoop As Integer = 0 To BackupItemList.Cls_ItemList.Length - 1
                            BackupItemList.Cls_ItemList(intLoop) = New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo
                            BackupItemList.Cls_ItemList(intLoop) = DirectCast(Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList(intLoop).Clone(), NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo)
                        Next
                        ' The start item number is saved with the items because
                        ' Set_SettingFileList uses it to pick the combo selection.
                        BackupItemList.IntCls_StartItemNo = Mdl_SystemMain.ClsPub_DenpyouSettingFileList.IntCls_StartItemNo
                        ' The dialog edits its own clone, not the shared list, so its edits reach
                        ' Mdl_SystemMain only through the OK branch below.
                        .SettingFileList = DirectCast(Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Clone(), NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo)

                    End If
                    If .ShowDialog(Me) = _
                    Windows.Forms.DialogResult.OK Then

                        Dim MyDataInfo As New CYRIBEX_DenpyoDataInfo
                        Try
                            ' The dialog can hand back no list at all; then the shared list is
                            ' cleared and the combo later shows only the default entry.
                            If .SettingFileList Is Nothing Then
                                '一覧が空の場合は既定値設定
                                Mdl_SystemMain.ClsPub_DenpyouSettingFileList = Nothing
                            Else
                                ' Cloned again so the shared list does not hold the same object as
                                ' the dialog's property.
                                Mdl_SystemMain.ClsPub_DenpyouSettingFileList = _
                                    DirectCast(.SettingFileList.Clone, NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo)
                            End If
                            ' The file is written before the combo is refreshed. If the write
                            ' throws, the shared list has already changed, so the combo is
                            ' rebuilt in Catch.
                            MyDataInfo.WriteInfo_DenpyouSettingFileList(Mdl_SystemMain.StrPub_DenpyouReadDataSettingPath, _
                                                                        Mdl_SystemMain.ClsPub_DenpyouSettingFileList)

                            Set_SettingFileList()
                        Catch ex As Exception
                            Set_SettingFileList()
                            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                        Finally
                            MyDataInfo = Nothing
                        End Try
                    Else

                        ' On Cancel each entry and the start number are overwritten from the
                        ' backup, so anything that changed them while the dialog was open is
                        ' undone; the backup's length sets the loop count.
                        If BackupItemList IsNot Nothing Then
                            For intLoop As Integer = 0 To BackupItemList.Cls_ItemList.Length - 1
                                Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList(intLoop) = DirectCast(BackupItemList.Cls_ItemList(intLoop).Clone(), NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo)
                            Next
                            Mdl_SystemMain.ClsPub_DenpyouSettingFileList.IntCls_StartItemNo = BackupItemList.IntCls_StartItemNo
                        End If

                    End If

                End With
            End Using

        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :選択肢情報一覧をコンボボックスに設定するサブルーチン
    '
    '返り値    :無し
    '
    '機能説明  :選択肢情報一覧情報をコンボボックスに設定します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub Set_SettingFileList()

        Dim IntLocalLoopCount As Integer
        Dim IntLocalSelectNo As Integer

        Try
            ' Combo index 0 is the fixed default entry, so list item n appears at combo index n +
            ' 1; the previous index is kept as the fallback selection.
            With Cmb_SettingFile

                '一旦選択肢番号を避け
                IntLocalSelectNo = .SelectedIndex
                '一時的に項目更新を止める
                .BeginUpdate()

                ' Errors while filling are swallowed, but Finally still calls EndUpdate so the
                ' combo is not left with updates suspended.
                Try
                    .Items.Clear()
                    .Items.Add("システムの既定値")
                    '設定されている項目の名称を設定
                    If Mdl_SystemMain.ClsPub_DenpyouSettingFileList IsNot Nothing AndAlso Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList IsNot Nothing Then
                        For IntLocalLoopCount = 0 To Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList.Length - 1
                            .Items.Add(Mdl_SystemMain.ClsPub_DenpyouSettingFileList.Cls_ItemList(IntLocalLoopCount).Str_Name)
                        Next

                        ' A start number of -1 keeps the previous selection; any other value n
                        ' selects combo index n + 1, e.g. start number 1 selects index 2, the
                        ' second list item.
                        If Mdl_SystemMain.ClsPub_DenpyouSettingFileList.IntCls_StartItemNo <> -1 Then
                            '選択肢選択番号が最後にアクセスした伝票を指すなら
                            IntLocalSelectNo = Mdl_SystemMain.ClsPub_DenpyouSettingFileList.IntCls_StartItemNo + 1
                        End If
                    End If
                    ' Clamps a stale index: if index 5 was selected and the list now has 2 items
                    ' (3 combo entries), index 0, the default entry, is chosen.
                    If IntLocalSelectNo > (.Items.Count - 1) Then
                        IntLocalSelectNo = 0
                    End If
                    ' -1 comes from a combo that had no selection, such as on the first fill, and
                    ' also falls back to the default entry.
                    If IntLocalSelectNo = -1 Then
                        IntLocalSelectNo = 0
                    End If

                    .SelectedIndex = IntLocalSelectNo
                Catch ex As Exception

                Finally
                    .EndUpdate()
                End Try
            End With

        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :伝票構造情報を読み取る設定をダイアログを表示する
    '
    '返り値    :無し
    '
    '機能説明  :伝票構造情報を読み取る設定をダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_ReadDataStructure_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TSMI_ReadDataStructure.Click

        ' Set from the dialog's RetryMe after OK and cleared on Cancel; while it is True the
        ' dialog is shown again with fresh clones of the settings just saved.
        Dim BlnRetryMe As Boolean = False

        Do
            Dim MyDataInfo As CYRIBEX_DenpyoDataInfo
            Try
                With Cls_NowDenpyouKind
                    MyDataInfo = New CYRIBEX_DenpyoDataInfo
                    ' The current kind is written into the read info before it is cloned, so the
                    ' dialog receives it.
                    .Cls_Read_FileInfo.IntCls_DenpyouStyle = .Int_Kind
                    Using MyDialogReadDataStyle As New Dialog_SettingReadDataStyle
                        With MyDialogReadDataStyle

                            .HeaderKind = Cls_NowDenpyouKind.Get_DenpyouHeaderKind()
                            ' The dialog gets clones of the current and the initial read info, so
                            ' Cancel leaves both originals untouched.
                            .ReadDataInfo = DirectCast(Cls_NowDenpyouKind.Cls_Read_FileInfo.Clone, CYRIBEX_Denpyo_ReadData_Info)
                            .ReadDataInitInfo = DirectCast(Cls_NowDenpyouKind.Cls_Read_InitFileInfo.Clone, CYRIBEX_Denpyo_ReadData_Info)
                            .RetryMe = BlnRetryMe
                            If .ShowDialog(Me) = _
                            Windows.Forms.DialogResult.OK Then
                                '一旦伝票情報連動項目の設定は保留(後刈り込み処理を通さなければならないため)

                                Cls_NowDenpyouKind.Cls_Read_FileInfo = .ReadDataInfo
                                ' The dialog's object is taken as is and passed through
                                ' SetReadDataLayoutInfo before writing, so the saved file already
                                ' holds the copied detail-row settings.
                                SetReadDataLayoutInfo(Cls_NowDenpyouKind)
                                ' The style is set again because the assignment above replaced the
                                ' object whose style was set before the dialog opened.
                                Cls_NowDenpyouKind.Cls_Read_FileInfo.IntCls_DenpyouStyle = Cls_NowDenpyouKind.Int_Kind
                                MyDataInfo.WriteInfo_DenpyouReadData(Cls_NowDenpyouKind.Str_DenpyoReadStructureInformationFolder, _
                                                      Cls_NowDenpyouKind.Cls_Read_FileInfo, False)
                                ' The dialog's RetryMe decides whether the Do loop shows it once
                                ' more.
                                BlnRetryMe = .RetryMe

                            Else
                                BlnRetryMe = False
                            End If

                        End With
                    End Using
                End With

            Catch ex As Exception
                ' After an exception BlnRetryMe keeps its value from the previous pass, so the
                ' loop ends if no earlier pass asked for a retry and repeats otherwise.
                NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
            Finally
                MyDataInfo = Nothing
            End Try
        Loop Until BlnRetryMe = False

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :レイアウト構造情報を変更する
    '
    '返り値    :無し
    '
    '機能説明  :レイアウト構造情報を変更します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub SetReadDataLayoutInfo(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

        Dim IntLocalLoopCount_A As Integer
        Dim IntLocalLoopCount_B As Integer
        Dim IntLocalLoopCount_C As Integer
        Dim IntLocalLoopCount_D As Integer
        Dim IntLocalLoopCount_E As Integer
        Dim IntLocalRowCount As Integer
        Dim ClsLocal_BaseItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
        Dim ClsLocal_SetItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item

        Try

            '伝票項目のコントロールとの連動設定をする
            Call SetDenpyouKind(ClsVal_DKind, ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_DenpyouStyle)
            ' Called before the row loop below, which reads the detail start and end indexes from
            ' the same CSV info.
            Call Mdl_SystemMain.Init_SetAutoCalcInfo_MeisaiIndex(ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info, ClsVal_DKind.Int_Kind)

            With ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info

                ' Number of items in one detail row; e.g. start 10 and end 14 give 5, so row 2 of
                ' item 12 is item 17 and row 3 is item 22.
                IntLocalRowCount = .IntCls_Meisai_1EndIndex - .IntCls_Meisai_1StartIndex + 1

                ' Row 1 is the template: each of its items is copied to the same position in every
                ' later row, up to IntCls_MaxMeisaiGyouCount rows.
                For IntLocalLoopCount_C = .IntCls_Meisai_1StartIndex To .IntCls_Meisai_1EndIndex

                    '行数をずらしながら、初期化と同内容の設定を加える
                    ClsLocal_BaseItem = .Cls_DataChangeInfo.Cls_ItemList(IntLocalLoopCount_C)
                    ' D counts rows after the first; with a maximum of 3 rows D is 1 and 2, and
                    ' with a maximum of 1 nothing is copied.
                    For IntLocalLoopCount_D = 1 To .IntCls_MaxMeisaiGyouCount - 1

                        ClsLocal_SetItem = .Cls_DataChangeInfo.Cls_ItemList(IntLocalLoopCount_C + (IntLocalRowCount * IntLocalLoopCount_D))
                        With ClsLocal_SetItem
                            .Bln_AutoCalc = ClsLocal_BaseItem.Bln_AutoCalc
                            ' Strings go through CloneStringValue and the add-style array through
                            ' Clone, so later rows do not share these references with row 1.
                            .Str_FixValue = CloneStringValue(ClsLocal_BaseItem.Str_FixValue)

                            .GetNoStyle = ClsLocal_BaseItem.GetNoStyle
                            .GetNo = ClsLocal_BaseItem.GetNo
                            .ZeroStyle = ClsLocal_BaseItem.ZeroStyle
                            .GetDataStyle = ClsLocal_BaseItem.GetDataStyle
                            If ClsLocal_BaseItem.Cls_AddStyle Is Nothing Then
                                .Cls_AddStyle = Nothing
                            Else
                                .Cls_AddStyle = DirectCast(ClsLocal_BaseItem.Cls_AddStyle.Clone, CYRIBEX_DenpyoDataInfo.ItemInfo_ADDSTYLE())
                            End If

                            If ClsLocal_BaseItem.Cls_Conditions Is Nothing Then
                                ClsLocal_SetItem.Cls_Conditions = Nothing
                            Else
                                ClsLocal_SetItem.Cls_Conditions = Nothing

                                ' The condition array is rebuilt at the base item's length, so
                                ' whatever conditions the target row had before are discarded.
                                ReDim ClsLocal_SetItem.Cls_Conditions(ClsLocal_BaseItem.Cls_Conditions.Length - 1)

                                For IntLocalLoopCount_E = 0 To .Cls_Conditions.Length - 1

                                    ' Each condition is a new object with copied values rather
                                    ' than a reference to the row 1 condition, so the shift below
                                    ' does not alter row 1.
                                    ClsLocal_SetItem.Cls_Conditions(IntLocalLoopCount_E) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions
                                    With ClsLocal_SetItem.Cls_Conditions(IntLocalLoopCount_E)
                                        .Str_Value = CloneStringValue(ClsLocal_BaseItem.Cls_Conditions(IntLocalLoopCount_E).Str_Value)
                                        .Int_FormulaNo = ClsLocal_BaseItem.Cls_Conditions(IntLocalLoopCount_E).Int_FormulaNo
                                        .Int_Change_No = ClsLocal_BaseItem.Cls_Conditions(IntLocalLoopCount_E).Int_Change_No
                                        .Str_ChangeValue = CloneStringValue(ClsLocal_BaseItem.Cls_Conditions(IntLocalLoopCount_E).Str_ChangeValue)
                                    End With

                                    Dim ClsLocal_DDI_Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                    ' The referenced item is looked up with the number copied from
                                    ' row 1, before any shift, so the header style tested is that
                                    ' of the row 1 item.
                                    ClsLocal_DDI_Item = _
                                        ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(ClsLocal_SetItem.Cls_Conditions(IntLocalLoopCount_E).Int_Change_No)

                                    '参照しようとしているのがメイン項目なら設定値をずらす
                                    Select Case ClsLocal_DDI_Item.HeaderStyle
                                        ' Only references to detail items move with the row: with
                                        ' 5 items per row, a row 1 reference to item 11 becomes 16
                                        ' in row 2 and 21 in row 3, while references to header
                                        ' items stay as they are.
                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai

                                            '行数を考慮し設定
                                            ClsLocal_SetItem.Cls_Conditions(IntLocalLoopCount_E).Int_Change_No = _
                                                ClsLocal_SetItem.Cls_Conditions(IntLocalLoopCount_E).Int_Change_No + (IntLocalRowCount * IntLocalLoopCount_D)

                                    End Select

                                Next
                            End If
                        End With

                    Next

                Next

            End With

            IntLocalLoopCount_B = 0
            If ClsVal_DKind.Cls_TextBox IsNot Nothing Then
                ' Linked text boxes hold item references into the old item list; each is pointed
                ' at the item with the same index in the list that just replaced it.
                For IntLocalLoopCount_B = 0 To ClsVal_DKind.Cls_TextBox.Length - 1
                    If Not (ClsVal_DKind.Cls_TextBox(IntLocalLoopCount_B).SetObject Is Nothing) Then
                        '連携表示設定を行う

                        With DirectCast(ClsVal_DKind.Cls_TextBox(IntLocalLoopCount_B).SetObject, _
                                        SFrm_UriageGetMain.NSD_PG_Text_DenpyoInfo)
                            '見出し参照設定を行う
                            .Cls_Item = ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(.Int_ItemIndex)
                        End With
                    End If
                Next
            End If

            If ClsVal_DKind.Cls_CheckBox IsNot Nothing Then
                ' Check boxes are rebound the same way, and their SetObject is also cast to
                ' NSD_PG_Text_DenpyoInfo.
                For IntLocalLoopCount_B = 0 To ClsVal_DKind.Cls_CheckBox.Length - 1
                    If Not (ClsVal_DKind.Cls_CheckBox(IntLocalLoopCount_B).SetObject Is Nothing) Then
                        '連携表示設定を行う

                        With DirectCast(ClsVal_DKind.Cls_CheckBox(IntLocalLoopCount_B).SetObject, _
                                        SFrm_UriageGetMain.NSD_PG_Text_DenpyoInfo)
                            '見出し参照設定を行う
                            .Cls_Item = ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(.Int_ItemIndex)
                        End With
                    End If
                Next
            End If

            'グループの名称を再設定する
            Call SetDisp_GroupName(ClsVal_DKind)
            'その後レイアウト構造情報を記録する
            IntLocalLoopCount_A = 0

            ' Maps the slip kind to its slot in the customer group table, 1 to 9; any other kind
            ' leaves slot 0.
            Select Case ClsVal_DKind.Int_Kind
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                    IntLocalLoopCount_A = 1
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                    IntLocalLoopCount_A = 2
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    IntLocalLoopCount_A = 3
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    IntLocalLoopCount_A = 4
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                    IntLocalLoopCount_A = 5
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                    IntLocalLoopCount_A = 6
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                    IntLocalLoopCount_A = 7
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                    IntLocalLoopCount_A = 8
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                    IntLocalLoopCount_A = 9
            End Select

            ' A clone is stored so the group table does not share the object with the read info;
            ' when the read info has none, Nothing is stored in the slot.
            Dim CalcPrintInfo As CYRIBEXCalcPrintInfo = Nothing
            If ClsVal_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo.Cls_CalcPrintInfo IsNot Nothing Then
                CalcPrintInfo = ClsVal_DKind.Cls_Read_FileInfo.Cls_GroupItemInfo.Cls_CalcPrintInfo.Clone()
            End If
            ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(IntLocalLoopCount_A).Cls_CalcPrintInfo = Nothing

            ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(IntLocalLoopCount_A).Cls_CalcPrintInfo = CalcPrintInfo

        Catch ex As Exception

        Finally

        End Try



    End Sub
    '----------------------------------------------------------------------------------
    '機能      :伝票種類によって連動項目を設定する
    '
    '返り値    :無し
    '
    '機能説明  :伝票種類連動項目を設定します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub SetDenpyouKind(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_SetNo As Integer)

        Try

            ' Nothing happens when the kind has no sub-kind text box.
            If ClsRef_DKind.Cls_TextBoxDenpyouSubKind IsNot Nothing Then
                '連携表示設定を行う
                ClsRef_DKind.Cls_TextBoxDenpyouSubKind.SetTextBox.Text = IntVal_SetNo
                ' Runs the routine used when focus leaves the box, so a number written by code
                ' gets the same handling as one the operator leaves in it.
                Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBoxDenpyouSubKind)

            End If

        Catch ex As Exception

        Finally

        End Try



    End Sub
    '----------------------------------------------------------------------------------
    '機能      :帳票のレイアウトを設定するダイアログを表示する。
    '
    '返り値    :無し
    '
    '機能説明  :帳票のレイアウトを設定するダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_PrintLayout_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TSMI_PrintLayout.Click

        Dim MyDataInfo As CYRIBEX_DenpyoDataInfo = Nothing

        Try

            MyDataInfo = New CYRIBEX_DenpyoDataInfo

            'キャッシュ領域を更新し、伝票種類情報を更新する

            With Cls_NowDenpyouKind

                ' Tested after SetDenpyouExclusiveNo; when it is True, a kind-selection dialog is
                ' shown instead of the layout dialog.
                Dim BlnChangeDenpyouExclusiveNo As Boolean = False

                '伝票排他番号設定
                SetDenpyouExclusiveNo(BlnChangeDenpyouExclusiveNo)

                ' Stores the class-level exclusive number in the current kind before it indexes
                ' the print and run info below.
                .Int_DenpyouExclusiveNo = IntCls_DenpyouExclusiveNo

                ' The printing module's slip kind is set from the current kind before either
                ' branch runs.
                Mdl_SystemMain.ClsPub_DenpyouPrint.DenpyouKind = CInt(MyDataInfo.GetNO_DenpyouKindToUriageDenpyouHeaderKind(.Int_Kind))

                If BlnChangeDenpyouExclusiveNo = True Then
                    ' Set while the selection dialog is open and cleared in Finally, which also
                    ' runs after the Exit Sub below.
                    BlnCls_NotSetDenpyouExclusiveNo = True

                    Using MyDialogSelectDKind As New Dialog_SelectDenpyouKind
                        With MyDialogSelectDKind
                            .DKind = Cls_NowDenpyouKind
                            .FormStyle = Dialog_SelectDenpyouKind.CYRIBEX_PG_SelectPrnFormStyle.Style_PrnCoord
                            .SourceForm = Me
                            .PatternNo = Cmb_PrintPattern.SelectedIndex
                            '伝票排他番号が変更された時のイベントを設定する
                            AddHandler MyDialogSelectDKind.Event_ChangeDenpyouExclusiveNo, New Dialog_SelectDenpyouKind.ChangeDenpyouExclusiveNoEventHandler(AddressOf ChangeDenpyouExclusiveNo)
                            ' Errors from the dialog are ignored so that the handler is still
                            ' removed afterwards.
                            Try
                                .ShowDialog(Me)
                            Catch ex As Exception

                            End Try
                            RemoveHandler MyDialogSelectDKind.Event_ChangeDenpyouExclusiveNo, New Dialog_SelectDenpyouKind.ChangeDenpyouExclusiveNoEventHandler(AddressOf ChangeDenpyouExclusiveNo)
                            ' The handler has tracked changes while the dialog was open; the
                            ' dialog's final number is taken here, and the layout dialog is not
                            ' opened on this path.
                            IntCls_DenpyouExclusiveNo = .DenpyouExclusiveNo
                        End With
                    End Using
                    Exit Sub
                End If

                Using MyDialogPrnCoord As New Dialog_PrnCoord
                    With MyDialogPrnCoord
                        ' Print info is picked by the exclusive number, so that number must be
                        ' within Cls_PrintInfo and the run info list; the dialog receives clones
                        ' of its layout list, initial layout and printer settings.
                        Dim LocalPrintInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo = Cls_NowDenpyouKind.Cls_PrintInfo(IntCls_DenpyouExclusiveNo)

                        .DenpyouKind = Cls_NowDenpyouKind.Int_Kind

                        .DenpyouExclusiveNo = IntCls_DenpyouExclusiveNo
                        .PatternNo = Cmb_PrintPattern.SelectedIndex
                        .DenpyouName = Cls_NowDenpyouKind.Cls_RunInfo.Cls_RunInfo(IntCls_DenpyouExclusiveNo).Str_DenpyouPaperName
                        .RunInfo = Cls_NowDenpyouKind.Cls_RunInfo
                        .PrintLayOutInfoList = DirectCast(LocalPrintInfo.Cls_PPI_List.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo())
                        .InitPrintLayOutInfo = DirectCast(LocalPrintInfo.Cls_PPI_InitData.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo)
                        .PrintSettingInfoList = DirectCast(LocalPrintInfo.Cls_Printer_SettingInfoList.Clone, CYRIBEXPrinterInfo.SettingInfo())
                        .Event_P_PrintPreviewShow = LocalPrintInfo.Int_Instance_Event_PrintPreviewShow
                        .InformationFolder = LocalPrintInfo.Str_PrinterInformationFolder
                        ' Only OK copies the edited lists back; both the layout and the printer
                        ' settings are then written to the printer information folder.
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                            LocalPrintInfo.Cls_PPI_List = DirectCast(.PrintLayOutInfoList.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo())
                            LocalPrintInfo.Cls_Printer_SettingInfoList = DirectCast(.PrintSettingInfoList.Clone, CYRIBEXPrinterInfo.SettingInfo())

                            '印刷用の情報は変わった分書き込み最適化処理を行っても更新する
                            Dim MyPrinterInfo As New CYRIBEXPrinterInfo
                            MyPrinterInfo.WriteInfo_PrinterLayOut(LocalPrintInfo.Str_PrinterInformationFolder, -1, LocalPrintInfo.Cls_PPI_List)
                            MyPrinterInfo.WriteInfo_PrinterSetting(LocalPrintInfo.Str_PrinterInformationFolder, -1, LocalPrintInfo.Cls_Printer_SettingInfoList)
                            MyPrinterInfo = Nothing

                        End If

                    End With
                End Using
            End With

        Catch ex As Exception
            ' A failure on either path, including in the writes, is shown to the operator.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        Finally
            MyDataInfo = Nothing
            BlnCls_NotSetDenpyouExclusiveNo = False
        End Try


    End Sub
    '----------------------------------------------------------------------------------
    '機能      :プリンタの設定を行うダイアログを表示する。
    '
    '返り値    :無し
    '
    '機能説明  :プリンタの設定を行うダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_SerPrinter_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TSMI_SerPrinter.Click

        Try
            ' All the work is delegated, and any exception that escapes it is ignored.
            TSMI_SerPrinter_Click_Sub(Cls_NowDenpyouKind)
        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :プリンタの設定を行うダイアログを表示する。
    '
    '返り値    :無し
    '
    '機能説明  :プリンタの設定を行うダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_SerPrinter_Click_Sub(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)


        Dim MyDataInfo As CYRIBEX_DenpyoDataInfo = Nothing

        Try


            ' Kind and exclusive number come from Cls_NowDenpyouKind, while print and run info
            ' come from ClsRef_DKind; the shown caller passes Cls_NowDenpyouKind, so both are the
            ' same kind there.
            With Cls_NowDenpyouKind

                Dim BlnChangeDenpyouExclusiveNo As Boolean = False

                '伝票排他番号設定
                SetDenpyouExclusiveNo(BlnChangeDenpyouExclusiveNo)

                .Int_DenpyouExclusiveNo = IntCls_DenpyouExclusiveNo

                MyDataInfo = New CYRIBEX_DenpyoDataInfo

                Mdl_SystemMain.ClsPub_DenpyouPrint.DenpyouKind = CInt(MyDataInfo.GetNO_DenpyouKindToUriageDenpyouHeaderKind(.Int_Kind))

                ' Same branching as the layout handler: a set flag shows the kind-selection dialog
                ' in printer style and leaves without opening the printer dialog.
                If BlnChangeDenpyouExclusiveNo = True Then

                    Using MyDialogSelectDKind As New Dialog_SelectDenpyouKind
                        ' Set inside the Using here and reset in Finally, which runs after Exit
                        ' Sub as well.
                        BlnCls_NotSetDenpyouExclusiveNo = True
                        With MyDialogSelectDKind
                            .DKind = Cls_NowDenpyouKind

                            .FormStyle = Dialog_SelectDenpyouKind.CYRIBEX_PG_SelectPrnFormStyle.Style_SetPrinter
                            .PatternNo = Cmb_PrintPattern.SelectedIndex
                            .SourceForm = Me
                            '伝票排他番号が変更された時のイベントを設定する
                            AddHandler MyDialogSelectDKind.Event_ChangeDenpyouExclusiveNo, New Dialog_SelectDenpyouKind.ChangeDenpyouExclusiveNoEventHandler(AddressOf ChangeDenpyouExclusiveNo)
                            Try
                                .ShowDialog(Me)
                            Catch ex As Exception

                            End Try
                            RemoveHandler MyDialogSelectDKind.Event_ChangeDenpyouExclusiveNo, New Dialog_SelectDenpyouKind.ChangeDenpyouExclusiveNoEventHandler(AddressOf ChangeDenpyouExclusiveNo)
                            IntCls_DenpyouExclusiveNo = .DenpyouExclusiveNo
                        End With
                    End Using
                    Exit Sub
                End If

                Using MyDialogSetPrinter As New Dialog_SetPrinter
                    With MyDialogSetPrinter
                        Dim LocalPrintInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo = ClsRef_DKind.Cls_PrintInfo(IntCls_DenpyouExclusiveNo)

                        .DenpyouKind = Cls_NowDenpyouKind.Int_Kind

                        .DenpyouExclusiveNo = IntCls_DenpyouExclusiveNo
                        .PatternNo = Cmb_PrintPattern.SelectedIndex
                        .DenpyouName = ClsRef_DKind.Cls_RunInfo.Cls_RunInfo(IntCls_DenpyouExclusiveNo).Str_DenpyouPaperName
                        .RunInfo = ClsRef_DKind.Cls_RunInfo
                        .PrintSettingInfoList = DirectCast(LocalPrintInfo.Cls_Printer_SettingInfoList.Clone, CYRIBEXPrinterInfo.SettingInfo())
                        .PrintLayoutInfoList = DirectCast(LocalPrintInfo.Cls_PPI_List.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo())
                        .InitPrintLayOutInfo = DirectCast(LocalPrintInfo.Cls_PPI_InitData.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo)

                        .Event_P_PrintPreviewShow = LocalPrintInfo.Int_Instance_Event_PrintPreviewShow
                        ' On OK the edited layout and settings are copied back and written as in
                        ' the layout handler; unlike there, the dialog is not given the
                        ' information folder.
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                            LocalPrintInfo.Cls_PPI_List = DirectCast(.PrintLayoutInfoList.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo())
                            LocalPrintInfo.Cls_Printer_SettingInfoList = DirectCast(.PrintSettingInfoList.Clone, CYRIBEXPrinterInfo.SettingInfo())

                            Dim MyPrinterInfo As New CYRIBEXPrinterInfo
                            MyPrinterInfo.WriteInfo_PrinterLayOut(LocalPrintInfo.Str_PrinterInformationFolder, -1, LocalPrintInfo.Cls_PPI_List)
                            MyPrinterInfo.WriteInfo_PrinterSetting(LocalPrintInfo.Str_PrinterInformationFolder, -1, LocalPrintInfo.Cls_Printer_SettingInfoList)
                            MyPrinterInfo = Nothing

                        End If

                    End With
                End Using

            End With

        Catch ex As Exception
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        Finally
            MyDataInfo = Nothing
            BlnCls_NotSetDenpyouExclusiveNo = False
        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :伝票排他番号を更新する
    '
    '返り値    :無し
    '
    '機能説明  :伝票排他番号を更新します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub ChangeDenpyouExclusiveNo(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' Keeps the class-level number in step each time the selection dialog raises its
            ' change event; a sender of any other type fails the cast and the change is ignored.
            IntCls_DenpyouExclusiveNo = DirectCast(sender, Dialog_SelectDenpyouKind).DenpyouExclusiveNo
        Catch ex As Exception

        End Try

    End Sub


    '----------------------------------------------------------------------------------
    '機能      :オプション設定ダイアログを表示する。
    '
    '返り値    :無し
    '
    '機能説明  :オプション設定ダイアログを表示します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub TSMI_Option_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles TSMI_Option.Click

        ' Nothing is read back from the option dialog here, and exceptions are ignored.
        Try
            Using MyDialogOption As New Dialog_Option
                With MyDialogOption
                    .ShowDialog(Me)
                End With
            End Using
        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :管理プログラムを開くサブルーチン
    '機能説明  :管理プログラムが存在すれば起動します。
    '戻り値    :なし
    '備考      :無し
    '----------------------------------------------------------------------------------
    Private Sub KanriPG_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The program is started only when the path names an existing file; otherwise, or on
            ' any error, the click does nothing.
            Dim StrLocal_PathName As String = GetKanriPgPathName()

            Using MyCYRIBEXFile As New CYRIBEXFile
                If MyCYRIBEXFile.IsFile(StrLocal_PathName) = True Then
                    Process.Start(StrLocal_PathName)
                End If
            End Using

        Catch ex As Exception

        End Try


    End Sub
    '----------------------------------------------------------------------------------
    '機能      :ヘルプを開くサブルーチン
    '機能説明  :メニュー[ヘルプを開く]にてヘルプを表示します。
    '戻り値    :なし
    '備考      :無し
    '----------------------------------------------------------------------------------
    Private Sub HELP_ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles HELP_ContentsToolStripMenuItem.Click

        Try
            ' Process.Start with an address opens it through the shell's default handler; any
            ' failure is silently ignored.
            Process.Start(Mdl_CYRIBEXSystemCommon.StrCls_Help_Url)
        Catch ex As Exception

        End Try


    End Sub
    '----------------------------------------------------------------------------------
    '機能      :移行のコツを開くサブルーチン
    '機能説明  :メニュー[ヘルプを開く]にて移行を表示します。
    '戻り値    :なし
    '備考      :無し
    '----------------------------------------------------------------------------------
    Private Sub TSMI_Used_Move_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' As with help, the address opens through the shell and failures are ignored.
            Process.Start(Mdl_CYRIBEXSystemCommon.StrCls_Used_Move_Url)
        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :NSDのホームページを開くサブルーチン
    '機能説明  :メニュー[NSDのホームページ]にてホームページを表示します。
    '戻り値    :なし
    '備考      :無し
    '----------------------------------------------------------------------------------
    Private Sub HPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles HPToolStripMenuItem.Click

        Try
            ' The web address opens through the shell's default handler; errors are swallowed.
            Process.Start(Mdl_CYRIBEXSystemCommonInformation.StrPub_CYRIBEX_WebAddress)
        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能       :バーションを表示するサブルーチン
    ' 
    '機能説明   :バージョン表示プロパティを表示する
    '戻り値     :なし
    '備考       :無し
    '----------------------------------------------------------------------------------
    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles ToolStripMenuItem2.Click

        Try

            ' The about form is shown modally and disposed when it closes.
            Using MyVer_Dialog As New SFrm_About
                MyVer_Dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception

        End Try

    End Sub
    '----------------------------------------------------------------------------------
    '機能      :書込ボタンを呼び出せるかどうかを設定する
    '
    '返り値    :無し
    '
    '機能説明  :書込ボタンを呼び出せるかどうかを設定します。
    '
    '備考      :
    '----------------------------------------------------------------------------------
    Private Sub SetEnabled_WriteButton(ByVal BlnVal_Enabled As Boolean)

        Dim BlnLocalEnabled As Boolean

        Try

            ' The checks below can only turn the requested state off, never on.
            BlnLocalEnabled = BlnVal_Enabled
            '初期化中なら押せるようにしない

            If BlnCls_EditLock = True Then
                BlnLocalEnabled = False
            End If

            With ClsPub_PG_RUN_INFO

                ' Priority 0 or 1 disables writing; 2 or more, and any value below 0, leave the
                ' state as it is, e.g. a request for True with priority 1 gives False.
                Select Case .Int32_Priority01
                    Case 0, 1
                        BlnLocalEnabled = False
                    Case Is >= 2
                End Select

            End With

            ' The function-key table mirrors the menu item so the key and the menu agree; it is
            ' skipped when the table does not exist.
            If Cls_KeyInfo IsNot Nothing Then
                Cls_KeyInfo(Cls_FKey.Int_Key_Write) = BlnLocalEnabled
            End If
            TSMI_Write.Enabled = BlnLocalEnabled

        Catch ex As Exception

        End Try

    End Sub

End Class
