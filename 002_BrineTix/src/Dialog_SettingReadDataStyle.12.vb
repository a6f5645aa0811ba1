' Implements the row, tab, combo-box, lookup-list and check-box handlers of the read-data style
' dialog. Row handlers first find the active grid through GetSelectReadDataType and GetSelectDGV.
' Each grid row carries its NSD_DDI_DCI_Item in Tag. Deleting rows must keep the grid and the
' matching Cls_DenpyouData_Selected*ItemInfo array in step. After rows change, Row_Button_Enabled
' recomputes which row buttons can be used. The group dialog and the help lists are created, wired
' and released by SetOtherFormInfo and SetHelpList, and their result events write selections back
' into the form's input objects.
Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "データ行ボタン"

    ''' <summary>
    ''' Asks for confirmation before deleting the selected rows of the active grid. With one row
    ''' selected, the prompt names that row's item; with several, it gives their count. If every row
    ''' is selected, the grid and the type's item list are simply emptied. Otherwise the unselected
    ''' rows' items are rebuilt into a new array that replaces the list for the current data type,
    ''' and only then are the selected rows removed.
    ''' </summary>
    Private Sub Btn_Row_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Row_Delete.Click
        Try
            'アイテムの削除
            Dim ReadDataType_Sel As NSD_DenpyoDataInfo.NSDReadData_Type
            Dim SelectDataGridView As DataGridView
            Dim StrVal_Mes As String = Nothing
            Dim NSDDDCIItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item

            Try

                ReadDataType_Sel = GetSelectReadDataType() '現在選択中のデータ種別を取得
                SelectDataGridView = GetSelectDGV(ReadDataType_Sel) '現在のDataGridViewを取得
                With SelectDataGridView
                    If .SelectedRows IsNot Nothing AndAlso .SelectedRows.Count > 0 Then
                        '選択データの表示
                        If .SelectedRows.Count = 1 Then
                            ' The row's Tag holds its item object, and the item's Name is shown in
                            ' the prompt.
                            NSDDDCIItemInfo = CType(.SelectedRows(0).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                            StrVal_Mes = "「" & NSDDDCIItemInfo.Name & "」行を削除します。"
                        Else
                            StrVal_Mes = "選択している" & .SelectedRows.Count.ToString & "行を削除します。"
                        End If
                        If NSDMsgBox(StrVal_Mes & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then
                            ' When the selection covers the whole grid, no array is rebuilt. Tags
                            ' are cleared, all rows are removed and
                            ' DenpyouData_SelectedItemAll_Disposed releases the list for this data
                            ' type.
                            If .SelectedRows.Count = .Rows.Count Then
                                For i As Integer = 0 To .Rows.Count - 1
                                    .Rows(i).Tag = Nothing
                                Next

                                .Rows.Clear()

                                DenpyouData_SelectedItemAll_Disposed(ReadDataType_Sel)

                            Else
                                Dim WriteDenpyouCtrlInfo_New() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                                Dim Cnt_AddArry As Integer = 0
                                Dim DGVRowAry() As DataGridViewRow = Nothing
                                Dim DGVRowInt As Integer = 0

                                ' A single pass splits the rows by selection. Selected rows go to
                                ' DGVRowAry for later removal, and the items of unselected rows
                                ' are appended to WriteDenpyouCtrlInfo_New in grid order. Example:
                                ' with 4 rows and rows 1 and 3 selected, DGVRowAry = {row1, row3}
                                ' and the new array = {item0, item2}. Rows are not removed inside
                                ' this loop, so the indices stay valid during the scan.
                                For i As Integer = 0 To .Rows.Count - 1
                                    If .Rows(i).Selected = True Then
                                        ReDim Preserve DGVRowAry(DGVRowInt)
                                        DGVRowAry(DGVRowInt) = .Rows(i)
                                        DGVRowInt += 1


                                        '削除
                                        .Rows(i).Tag = Nothing
                                    Else
                                        ReDim Preserve WriteDenpyouCtrlInfo_New(Cnt_AddArry)
                                        WriteDenpyouCtrlInfo_New(Cnt_AddArry) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                        ' The element ends up referring to the same item object as
                                        ' the row's Tag.
                                        WriteDenpyouCtrlInfo_New(Cnt_AddArry) = CType(.Rows(i).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                        Cnt_AddArry += 1

                                    End If
                                Next
                                ' The old list is released before it is replaced. Because not
                                ' every row was selected, at least one item was collected, so
                                ' WriteDenpyouCtrlInfo_New is not Nothing here.
                                DenpyouData_SelectedItemAll_Disposed(ReadDataType_Sel)

                                ' Only the field that matches the current data type receives the
                                ' shallow copy made by Array.Clone. The fields for the other four
                                ' types are left unchanged.
                                Select Case ReadDataType_Sel
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                                        Cls_DenpyouData_SelectedItemInfo = CType(WriteDenpyouCtrlInfo_New.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                                        Cls_DenpyouData_SelectedHeaderFooterItemInfo = CType(WriteDenpyouCtrlInfo_New.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                                        Cls_DenpyouData_SelectedHeaderItemInfo = CType(WriteDenpyouCtrlInfo_New.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                                        Cls_DenpyouData_SelectedMeisaiItemInfo = CType(WriteDenpyouCtrlInfo_New.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                                        Cls_DenpyouData_SelectedFooterItemInfo = CType(WriteDenpyouCtrlInfo_New.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                                End Select


                                ' Grid rows are removed only after the item list has been rebuilt.
                                ' Each removed row has its Tag cleared and is disposed.
                                For j As Integer = 0 To DGVRowAry.Length - 1
                                    .Rows.Remove(DGVRowAry(j))
                                    DGVRowAry(j).Tag = Nothing
                                    DGVRowAry(j).Dispose()
                                    DGVRowAry(j) = Nothing
                                Next

                                DGVRowAry = Nothing

                            End If
                            ' The selection and row count have changed, so the button states are
                            ' recomputed.
                            Row_Button_Enabled()
                        End If
                    End If
                End With

            Catch ex As Exception

            End Try

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then wipes the active grid. Row tags are cleared, the columns and
    ''' the grid's own Tag are cleared, and the item list for the current data type is released.
    ''' </summary>
    Private Sub Btn_Row_AllDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Row_AllDelete.Click
        Try

            Dim ReadDataType_Sel As NSD_DenpyoDataInfo.NSDReadData_Type
            Dim SelectDataGridView As DataGridView

            Try

                ReadDataType_Sel = GetSelectReadDataType() '現在選択中のデータ種別を取得
                SelectDataGridView = GetSelectDGV(ReadDataType_Sel) '現在のDataGridViewを取得
                With SelectDataGridView
                    If NSDMsgBox("全行を削除します。" & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then


                        For i As Integer = 0 To .Rows.Count - 1
                            .Rows(i).Tag = Nothing
                        Next


                        .Columns.Clear()
                        .Tag = Nothing
                        DenpyouData_SelectedItemAll_Disposed(ReadDataType_Sel)


                        Row_Button_Enabled()
                    End If
                End With
            Catch ex As Exception

            End Try

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Delete and Property are enabled only while at least one row is selected. All-delete is
    ''' enabled whenever the active grid has any rows, selected or not.
    ''' </summary>
    Private Sub Row_Button_Enabled()
        Try

            Dim ReadDataType_Sel As NSD_DenpyoDataInfo.NSDReadData_Type
            Dim SelectDataGridView As DataGridView
            Dim blnVal_enabled As Boolean
            Try
                ReadDataType_Sel = GetSelectReadDataType() '現在選択中のデータ種別を取得
                SelectDataGridView = GetSelectDGV(ReadDataType_Sel) '現在のDataGridViewを取得

                blnVal_enabled = False
                With SelectDataGridView
                    If .SelectedRows IsNot Nothing AndAlso .SelectedRows.Count > 0 Then
                        blnVal_enabled = True
                    End If
                    Btn_Row_Delete.Enabled = blnVal_enabled
                    Btn_Row_Property.Enabled = blnVal_enabled
                    Btn_Row_AllDelete.Enabled = Not (.Rows.Count = 0)
                End With
            Catch ex As Exception

            End Try

        Finally

        End Try
    End Sub


    '行の入れ替え
    Private Sub Btn_Row_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Row_Up.Click
        Try
            ' 0 selects the move-up path in Btn_Row_UpDown.
            Call Btn_Row_UpDown(0)
        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub Btn_Row_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Row_Down.Click
        Try
            ' 1 selects the move-down path in Btn_Row_UpDown.
            Call Btn_Row_UpDown(1)
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Moves every selected row of the active grid one position up (0) or down (1). Each move swaps
    ''' a row with its neighbour, and the same rows are reselected afterwards.
    ''' </summary>
    Private Sub Btn_Row_UpDown(ByVal IntVal_UpDown As Integer)
        Dim NSDArrayListInfo As System.Collections.ArrayList = Nothing
        Try
            '上に移動:0 下に移動:1
            Dim DGVRowAry() As DataGridViewRow = Nothing
            Dim DGVChangeRowAry() As DataGridViewRow = Nothing
            Dim SelectDataGridView As DataGridView = GetSelectDGV(-1)

            If SelectDataGridView.SelectedRows Is Nothing Then Exit Sub

            NSDArrayListInfo = New System.Collections.ArrayList()
            Dim Int_TopRowInt As Integer = 0
            Select Case IntVal_UpDown
                Case 0 ':上に移動
                Case 1 ':下に移動
                    ' The boundary row is the first row when moving up and the last row when
                    ' moving down. With 5 rows, moving down gives 4.
                    Int_TopRowInt = SelectDataGridView.Rows.Count - 1

            End Select

            ReDim DGVRowAry((SelectDataGridView.SelectedRows.Count - 1))
            ReDim DGVChangeRowAry((SelectDataGridView.SelectedRows.Count - 1))

            For i As Integer = 0 To SelectDataGridView.SelectedRows.Count - 1
                ' If any selected row is already at the boundary, the method exits before anything
                ' is moved, so the whole block stays in place.
                If SelectDataGridView.SelectedRows(i).Equals(SelectDataGridView.Rows(Int_TopRowInt)) Then Exit Sub
                DGVRowAry(i) = SelectDataGridView.SelectedRows(i) ' 選択している行を取得
                ' Each selected row is paired with its current index. The following loop relies on
                ' this list being ordered by row index after the sort.
                NSDArrayListInfo.Add(New NSDSort.Item_Int32Sort(DGVRowAry(i).Index, DGVRowAry(i)))
            Next

            Using NSDSortInfo As New NSDSort.NSDArrayListDataSort
                With NSDSortInfo
                    .List = NSDArrayListInfo
                    .ShellSort_ItemInt32Sort()

                End With
            End Using

            Dim Int_StartCnt As Integer = 0
            Dim Int_LastCnt As Integer = 0
            Dim Int_AddIntVal As Integer = 1
            ' Moving up processes the topmost row first, and moving down processes the bottommost
            ' row first, so adjacent selected rows keep their order. Example moving up with rows 2
            ' and 3 selected: row 2 swaps with row 1, giving 0,2,1,3, and then row 3 swaps with
            ' row 1, giving 0,2,3,1.
            Select Case IntVal_UpDown
                Case 0 ':上に移動
                    Int_StartCnt = 0
                    Int_LastCnt = NSDArrayListInfo.Count - 1
                Case 1 ':下に移動
                    Int_StartCnt = NSDArrayListInfo.Count - 1
                    Int_LastCnt = 0
                    Int_AddIntVal = -1
            End Select

            For i As Integer = Int_StartCnt To Int_LastCnt Step Int_AddIntVal
                Dim SortItemInfo As NSDSort.Item_Int32Sort
                Dim DGV_BaseInfo As DataGridViewRow
                Dim DGV_ChangeInfo As DataGridViewRow = Nothing
                SortItemInfo = CType(NSDArrayListInfo(i), NSDSort.Item_Int32Sort)
                DGV_BaseInfo = CType(SortItemInfo.Data, DataGridViewRow)
                Dim Int_InsertPos As Integer = 0

                Select Case IntVal_UpDown
                    Case 0 '上にあげる
                        ' Moving up, the neighbour is the row above and the insert position is the
                        ' neighbour's index. Moving down, the neighbour is the row below and the
                        ' insert position is the moving row's own index.
                        DGV_ChangeInfo = SelectDataGridView.Rows.Item(DGV_BaseInfo.Index - 1)
                        Int_InsertPos = DGV_BaseInfo.Index - 1
                    Case 1 '下におろす
                        DGV_ChangeInfo = SelectDataGridView.Rows.Item(DGV_BaseInfo.Index + 1)
                        Int_InsertPos = DGV_BaseInfo.Index


                End Select

                ' Both rows are removed and then inserted at the same position, and the second
                ' insert lands in front of the first. Up example: base at 3 and neighbour at 2
                ' become base at 2 and neighbour at 3. Down example: base at 3 and neighbour at 4
                ' become neighbour at 3 and base at 4.
                SelectDataGridView.Rows.Remove(DGV_BaseInfo)
                SelectDataGridView.Rows.Remove(DGV_ChangeInfo)

                Select Case IntVal_UpDown
                    Case 0 '上に移動
                        SelectDataGridView.Rows.InsertRange(Int_InsertPos, New DataGridViewRow() {DGV_ChangeInfo})
                        SelectDataGridView.Rows.InsertRange(Int_InsertPos, New DataGridViewRow() {DGV_BaseInfo})

                    Case 1 '下に移動
                        SelectDataGridView.Rows.InsertRange(Int_InsertPos, New DataGridViewRow() {DGV_BaseInfo})
                        SelectDataGridView.Rows.InsertRange(Int_InsertPos, New DataGridViewRow() {DGV_ChangeInfo})

                End Select

            Next
            ' Removing and reinserting rows disturbs the selection, so the moved rows are
            ' reselected from DGVRowAry and a repeated click moves the same block again.
            SelectDataGridView.ClearSelection()

            For i As Integer = 0 To DGVRowAry.Length - 1
                DGVRowAry(i).Selected = True
            Next

        Catch ex As Exception

        Finally
            If NSDArrayListInfo IsNot Nothing Then
                NSDArrayListInfo.Clear()
                NSDArrayListInfo = Nothing
            End If
        End Try
    End Sub


#End Region

#Region "タブコントロール"

    ''' <summary>
    ''' BlnCls_SkipDropDownList is set here and not reset in this handler. When Cmb_StdFile is at
    ''' index 1, the title-row count and title selection are refreshed. At index 0, the row and
    ''' other buttons are refreshed. The dummy CSV display is then applied for every index.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        Try
            'TabControl2の選択 

            'テーブルの指定
            '伝票タイトル変更対応
            BlnCls_SkipDropDownList = True
            Select Case Cmb_StdFile.SelectedIndex
                Case 1 ':ヘッダフッダ
                    Set_DispTitleCount() 'タイトル行の指定
                    NUD_TitleRowCount_ValueChanged_Sub()
                    NUD_SelectTitle_ValueChanged_Sub()

                Case 0 ':ヘッダ明細
                    Row_Button_Enabled()
                    Button_Enabled()

                Case Else
            End Select
            'ヘッダ・メイサイ・フッダでのCSVダミー表示の有無設定 
            Chk_DummyDisp_CheckedChanged_Sub()
        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub TabControl3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl3.SelectedIndexChanged
        Try

            ' Passes the grid of the newly shown tab to the selection-change handling, so that
            ' handling follows the visible grid.
            DGV_Recode_SelectionChanged_Sub(GetSelectDGV(-1))

        Catch ex As Exception

        Finally

        End Try
    End Sub

#End Region

#Region "伝票種・種別"

    ''' <summary>
    ''' Rebuilds Cmb_DenpyouKind from the names that GetDenpyouExclusiveName returns for the header
    ''' kind stored in the selected item's Data. Each entry wraps a name with its position in that
    ''' list. The entry whose position equals Int_DenpyouStyle is selected. Example: names {A,B,C}
    ''' with Int_DenpyouStyle 2 select C, while a style of 5 matches nothing and leaves index 0
    ''' selected.
    ''' </summary>
    Private Sub Cmb_Denpyou_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Denpyou.SelectedIndexChanged
        Dim ClsLocal_DenpyoDataInfo As NSD_DenpyoDataInfo = Nothing
        Try
            Dim cb As ComboBox = CType(sender, ComboBox)
            If cb.SelectedIndex <> -1 Then
                Cmb_DenpyouKind.Items.Clear()
                ClsLocal_DenpyoDataInfo = New NSD_DenpyoDataInfo

                Dim NSDCommonInfo As NSDClass.NSD_CommonItemDataInfo
                Dim idx As Integer
                NSDCommonInfo = CType(cb.SelectedItem, NSDClass.NSD_CommonItemDataInfo)

                '種別変更時に選択された伝票種のアイテムを伝票種(Cmb_DenpyouKind.ComboBox.ObjectCollection))に追加する
                Dim i As Integer
                Dim j As Integer = 0
                Dim Val_DenpyouName As System.Collections.ArrayList = Nothing
                Try
                    Val_DenpyouName = ClsLocal_DenpyoDataInfo.GetDenpyouExclusiveName(CType(NSDCommonInfo.Data, NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND), False)
                    For idx = 0 To Val_DenpyouName.Count - 1
                        ' Items.Add returns the new entry's combo index, which is what j records
                        ' for the match.
                        i = Cmb_DenpyouKind.Items.Add(New NSDClass.NSD_CommonItemDataInfo(CType(Val_DenpyouName(idx), String), idx))
                        If idx = Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DenpyouStyle Then
                            j = i
                        End If
                    Next idx
                    If j = -1 Then j = 0
                    Cmb_DenpyouKind.SelectedIndex = j

                Catch ex As Exception

                Finally
                    ' The name list is cleared whether or not filling the combo succeeded.
                    If Val_DenpyouName IsNot Nothing Then
                        Val_DenpyouName.Clear()
                        Val_DenpyouName = Nothing
                    End If
                End Try
            End If
        Catch ex As Exception
        Finally
            ClsLocal_DenpyoDataInfo = Nothing
        End Try

    End Sub

#End Region

#Region "他フォーム"

    ''' <summary>
    ''' Passing False detaches the result handler and disposes the group dialog. Passing True
    ''' creates the dialog and attaches the handler only when none exists, so repeated True calls do
    ''' not subscribe twice.
    ''' </summary>
    Private Sub SetOtherFormInfo(ByVal BlnVal_Set As Boolean)
        Try
            If BlnVal_Set = False Then
                If Cls_CustomerGroupList IsNot Nothing Then
                    RemoveHandler Cls_CustomerGroupList.CustomerGroupListResult, AddressOf Event_CustomerGroupListResult

                    Cls_CustomerGroupList.Dispose()
                    Cls_CustomerGroupList = Nothing
                End If
            ElseIf BlnVal_Set = True Then
                If Cls_CustomerGroupList Is Nothing Then
                    Cls_CustomerGroupList = New Dialog_GroupInfo
                    AddHandler Cls_CustomerGroupList.CustomerGroupListResult, AddressOf Event_CustomerGroupListResult
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Copies the group number chosen in the group dialog into that dialog's code box. Number 0
    ''' shows the fixed "グループ指定なし" label, and any other number shows the selected group name.
    ''' BlnCls_NotClose is set before these updates.
    ''' </summary>
    Private Sub Event_CustomerGroupListResult(ByVal sender As Object, ByVal e As Integer)
        Try
            BlnCls_NotClose = True
            With CType(sender, Dialog_GroupInfo)
                .GroupNoCodeTextBox.SetTextBox.Text = .SelectGroupNo
                If .SelectGroupNo = 0 Then
                    .GroupNameLabel.Text = "グループ指定なし"
                Else
                    .GroupNameLabel.Text = .SelectGroupName
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passing False detaches, disposes and clears every help list, then drops the array. Passing
    ''' True sizes the array for indices 0 to 38. It creates one SFrm_HelpList for each table number
    ''' from Tbl_ServerKanri up to 38, indexed by that number, and leaves the Tbl_ServerKanri and
    ''' Tbl_ClientKanri slots as Nothing.
    ''' </summary>
    Private Sub SetHelpList(ByVal BlnVal_Set As Boolean)
        Try
            If BlnVal_Set = False Then
                If Cls_HelpList IsNot Nothing Then
                    For i As Integer = 0 To Cls_HelpList.Length - 1
                        If Cls_HelpList(i) IsNot Nothing Then
                            RemoveHandler Cls_HelpList(i).Event_HelpListResult, AddressOf HelpListResultEvent

                            Cls_HelpList(i).Dispose()
                            Cls_HelpList(i) = Nothing
                        End If
                    Next

                    Cls_HelpList = Nothing
                End If
            ElseIf BlnVal_Set = True Then
                ReDim Cls_HelpList(38)
                For l_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_ServerKanri To CType(38, NSDSystemTable.TableNo)
                    Select Case l_TableNo
                        Case NSDSystemTable.TableNo.Tbl_ServerKanri, NSDSystemTable.TableNo.Tbl_ClientKanri
                            '現状使われていないため削除
                        Case Else
                            Cls_HelpList(l_TableNo) = New SFrm_HelpList
                            With Cls_HelpList(l_TableNo)
                                ' The title is the table name with "台帳" removed and "一覧" appended.
                                .Title = ClsPub_DataFile.UseTableName(l_TableNo).ToString.Replace("台帳", "") & "一覧"
                                .FileInfo = ClsPub_DataFile.GetFileInfo(ClsPub_DataFile.UseTableName(l_TableNo).Name)
                                .SearchInfoNo = 0
                                .MultiSelect = False
                                .UseKind = False
                                .FontSizeRate = SngCls_FontRate
                                AddHandler .Event_HelpListResult, AddressOf HelpListResultEvent
                            End With

                    End Select
                Next
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On OK, the main table number is taken from the calling text box's TableInfo and is
    ''' overridden by LinkSourceTableNo unless that is Tbl_Unknown. The record number comes from the
    ''' first search key, and a StyleNo of -1 is treated as 0. These values, with the caller's index
    ''' and parent control info, are passed to SetData_AnyCtrl.
    ''' </summary>
    Private Sub HelpListResultEvent(ByVal sender As Object, ByVal e As SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE)
        Try
            Select Case e
                Case SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_OK
                    'OKボタン
                    Dim local_tableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_ServerKanri
                    Dim IntVal_StyleNo As Integer = 0

                    Dim lngValue As Long = 0
                    Dim IntVal_Index As Integer = 0

                    With CType(sender, SFrm_HelpList)
                        local_tableNo = .TableNo
                        Cls_InpuCommon.MainTableNo = CType(CType(.Caller, NSDTextBox).TableInfo, NSD_PG_CtrlInfo.NSD_PG_TableInfo).TableNo
                        If .LinkSourceTableNo <> NSDSystemTable.TableNo.Tbl_Unknown Then
                            Cls_InpuCommon.MainTableNo = CType(.LinkSourceTableNo, NSDSystemTable.TableNo)
                        End If
                        lngValue = .SearchKeyList(0).Int64_RecodeNo

                        IntVal_Index = CType(.Caller, NSDTextBox).IndexNo
                        IntVal_StyleNo = CType(.Caller, NSDTextBox).StyleNo
                        If IntVal_StyleNo = -1 Then IntVal_StyleNo = 0

                        Cls_InpuCommon.OneCtrlInfo = CType(CType(.Caller, NSDTextBox).ParentInfo, NSD_DenpyoDataInfo.NSD_OneTableCtrlInfo)
                    End With

                    Cls_InpuCommon.SetData_AnyCtrl(lngValue, local_tableNo, IntVal_StyleNo, IntVal_Index, -1)

                Case SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_Cancel
                    'キャンセル、Windowを閉じるボタン
            End Select
            ' Caller is cleared for both OK and Cancel, so the list keeps no reference to the text
            ' box between uses.
            CType(sender, SFrm_HelpList).Caller = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the table number from the button's Tag. Only Tbl_CustomerGroup does anything: it opens
    ''' a modal group dialog with NotGroupUsed set to False. The other listed table numbers fall
    ''' through with no action.
    ''' </summary>
    Private Sub FromShow_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tableNo As NSDSystemTable.TableNo
            With CType(sender, Button)
                If .Tag IsNot Nothing Then
                    tableNo = CType(.Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Int_TableNo
                    Select Case tableNo
                        Case NSDSystemTable.TableNo.Tbl_ServerKanri
                        Case NSDSystemTable.TableNo.Tbl_ClientKanri
                        Case NSDSystemTable.TableNo.Tbl_OtodokeInfo
                        Case NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        Case NSDSystemTable.TableNo.Tbl_KaguEigyousyo
                        Case NSDSystemTable.TableNo.Tbl_CustomerGroup
                            Using Dialog_CustomerGroupInfo As New Dialog_GroupInfo
                                With Dialog_CustomerGroupInfo
                                    .NotGroupUsed = False
                                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                    End If
                                End With
                            End Using
                    End Select
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "テキストボックス"

    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Forwards to TextBox_LostFocus_Sub so the same check can be run outside the focus
            ' event.
            TextBox_LostFocus_Sub(sender)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs only for text boxes whose SetCheckObject is Nothing. Customer-group links are validated
    ''' against the group table. Every other box goes through SearchLinkData, with the main table
    ''' and parent control info set on Cls_InpuCommon first.
    ''' </summary>
    Private Sub TextBox_LostFocus_Sub(ByVal sender As Object)
        Try
            Dim NSDTextBox_Info As NSDTextBox = DirectCast(sender, NSDTextBox)
            Try
                If NSDTextBox_Info.SetCheckObject Is Nothing Then
                    Dim TextBox_Info As TextBox = CType(sender, NSDTextBox).SetTextBox

                    Dim blnVal_Link_Ok As Boolean = False
                    If NSDTextBox_Info.SetLinkInfoObject IsNot Nothing Then
                        Select Case CType(NSDTextBox_Info.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).IntCls_LinkTableNo
                            Case NSDSystemTable.TableNo.Tbl_CustomerGroup
                                If Cls_CustomerGroupList IsNot Nothing Then
                                    Dim GroupNo As Integer = 0

                                    If IsNumeric(TextBox_Info.Text) = True Then
                                        GroupNo = CInt(TextBox_Info.Text)
                                    End If

                                    Select Case GroupNo
                                        ' Non-numeric text leaves GroupNo at 0, and numbers
                                        ' outside the group table are also reset to 0. Example:
                                        ' with 5 entries in Cls_Item, the valid range is 0 to 4,
                                        ' so "7" becomes 0.
                                        Case Is < 0, Is > ClsPub_Table.MyCustomerGroupInfo.Cls_Item.Length - 1
                                            GroupNo = 0
                                    End Select

                                    '有効な値であれば戻す
                                    Cls_CustomerGroupList.GroupNoCodeTextBox.SetTextBox.Text = GroupNo
                                    Cls_CustomerGroupList.GroupNameLabel.Text = ClsPub_Table.MyCustomerGroupInfo.Cls_Item(GroupNo).Str_Name

                                End If
                                ' The flag is set even when no group dialog exists, so
                                ' customer-group links never reach the generic link search.
                                blnVal_Link_Ok = True
                        End Select
                    End If

                    If blnVal_Link_Ok = False Then
                        If NSDTextBox_Info.TableInfo IsNot Nothing Then
                            Cls_InpuCommon.MainTableNo = CType(NSDTextBox_Info.TableInfo, NSD_PG_CtrlInfo.NSD_PG_TableInfo).TableNo
                        End If
                        Cls_InpuCommon.OneCtrlInfo = CType(CType(sender, NSDTextBox).ParentInfo, NSD_DenpyoDataInfo.NSD_OneTableCtrlInfo)
                        ' -1 is passed as the second argument, the same value SetData_AnyCtrl
                        ' receives as its last argument in the help-list handler.
                        Cls_InpuCommon.SearchLinkData(CType(sender, NSDTextBox), -1)

                    End If
                End If
            Catch ex As Exception

            Finally
            End Try
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "ヘッダPC1 & 明細"

    Private Sub Chk_Meisai_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_Meisai.CheckedChanged
        Try
            Chk_Meisai_CheckedChanged_Sub()

        Catch ex As Exception

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' The two detail text boxes are enabled only while Chk_Meisai is checked.
    ''' </summary>
    Private Sub Chk_Meisai_CheckedChanged_Sub()
        Try
            Dim BlnVal_Enabled As Boolean
            BlnVal_Enabled = Chk_Meisai.Checked
            Txt_Meisai01.Enabled = BlnVal_Enabled
            Txt_Meisai02.Enabled = BlnVal_Enabled


        Catch ex As Exception

        Finally

        End Try
    End Sub

#End Region

#Region " データマーク"
    Private Sub Cmb_GetDataMarkCheck_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_GetDataMarkCheck.SelectedIndexChanged
        Try
            Cmb_GetDataMarkCheck_SelectedIndexChanged_Sub()
        Catch ex As Exception

        Finally

        End Try
    End Sub
    Private Sub Cmb_GetDataMarkCheck_SelectedIndexChanged_Sub()
        Try
            Dim BlnVal_Enabled As Boolean
            ' The data-mark controls are enabled for every combo choice except the first.
            BlnVal_Enabled = Not (Cmb_GetDataMarkCheck.SelectedIndex = 0)

            '作った後に全画面が作りこまれるのが確認されたため、CSV部分は一旦削除
            Select Case RB_FileStyle1.Checked

                Case False
                    GB_GetDataMark_Recode.Enabled = BlnVal_Enabled
                Case True
                    GB_GetDataMark_CSV.Enabled = False
            End Select
        Catch ex As Exception

        Finally

        End Try
    End Sub
#End Region

#Region "CSVダミーデータ追加"

    Private Sub Chk_DummyDisp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_DummyDisp.CheckedChanged
        Try
            ' The same routine also runs from TabControl2's handler, so switching tabs and
            ' toggling the box apply the dummy display in the same way.
            Chk_DummyDisp_CheckedChanged_Sub()

        Catch ex As Exception

        Finally

        End Try
    End Sub

#End Region

End Class
