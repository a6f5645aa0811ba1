' Moves the field layout of the dialog's read-data style between stored item arrays and the
' on-screen grids and combo boxes, in a direction chosen by a Boolean flag. For delimited files,
' SetCtrl_CSV_Grid shows one column per field with sample values. Going back, it rebuilds item
' arrays either from column Tags in display order or from the names in the first row. For
' fixed-length records, SetCtrl_Recode fills the record size and line-end combos, resets the
' record grids through InitGrid_Recode, then hands off to SetCtrl_Recode_Grid, which lists one row
' per field through SetOneRow and later reads the row Tags back. Rebuilt arrays end up in the
' Cls_DenpyouData_Selected… fields, and each field's matching Disposed call runs before it is
' replaced; RB_FileStyle1 selects the delimited grids and RB_FileStyle2 the record grids.
Option Explicit On

Imports CYRIBEX_DenpyoDataInfo
Imports CYRIBEXClass

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>CSVグリッドコントロール状態設定</summary>
    ''' <param name="BlnVal_Set">True:設定する False:情報から設定</param>
    ''' <remarks></remarks>
    Private Sub SetCtrl_CSV_Grid(ByVal BlnVal_Set As Boolean)


        Try

            ' GetEditGridInfo fills Cls_EGInfo with arrays addressed by grid position:
            ' Int_SetIndex, Cls_DGV, Cls_DItemList and Cls_ItemList all share the same loop
            ' counter below.
            Dim Cls_EGInfo As CYRIBEX_PG_EditGridInfo = Nothing
            GetEditGridInfo(Cls_EGInfo)

            ' False reads the grids back into item arrays and the selected-item fields; True fills
            ' the grids from Cls_DenpyouDataList.
            If BlnVal_Set = False Then
                '情報からコントロール

                '固定形式ならこのまま

                If RB_FileStyle2.Checked Then
                    ' With the fixed-length style the column grids are not read; the record grids
                    ' are handled by SetCtrl_Recode_Grid.
                    Exit Sub
                End If

                ' One pass per edit grid; each pass replaces Cls_ItemList at the same position.
                For intLoopCnt_EG = 0 To Cls_EGInfo.Int_SetIndex.Length - 1

                    ' Cmb_StdFile index 1 takes the field order from the names in row 0 of the
                    ' grid; index 0 takes it from the items stored in the column Tags; any other
                    ' index leaves Cls_ItemList unchanged.
                    Select Case Cmb_StdFile.SelectedIndex
                        Case 1
                            ' Finds the rightmost column whose row-0 cell holds a value; empty
                            ' columns to its left are kept and become dummy fields. For example,
                            ' values only in columns 0 and 3 of a five-column grid give
                            ' intLoopCnt_RowCol = 3 and a four-element array.
                            Dim intLoopCnt_RowCol As Integer = -1
                            With Cls_EGInfo.Cls_DGV(intLoopCnt_EG)
                                For intLoopCnt_CellCol = 0 To .Columns.Count - 1
                                    If .Rows(0).Cells(intLoopCnt_CellCol).Value IsNot Nothing Then
                                        intLoopCnt_RowCol = intLoopCnt_CellCol
                                    End If
                                Next

                                ' A grid with no names in row 0 keeps its previous Cls_ItemList
                                ' entry.
                                If intLoopCnt_RowCol = -1 Then
                                    Continue For
                                End If

                                Dim New_ItemInfoArray(intLoopCnt_RowCol) As NSD_DDI_DCI_Item
                                Dim Bln_ItemFound As Boolean = False

                                For intLoopCnt_CellCol = 0 To intLoopCnt_RowCol
                                    Bln_ItemFound = False

                                    Dim strVal_ColName As String = .Rows(0).Cells(intLoopCnt_CellCol).Value

                                    ' An empty name leaves Bln_ItemFound False, so the slot is
                                    ' filled with a dummy item below.
                                    If String.IsNullOrEmpty(strVal_ColName) Then
                                    ElseIf strVal_ColName = "データ確認" Then
                                        ' The data-check column reuses Cls_DataCheckItem and marks
                                        ' it with the DataCheck flag instead of looking it up by
                                        ' name.
                                        New_ItemInfoArray(intLoopCnt_CellCol) = Cls_DataCheckItem
                                        New_ItemInfoArray(intLoopCnt_CellCol).DataCheck = True
                                        Bln_ItemFound = True
                                    Else
                                        ' Linear search by Name through the grid's available
                                        ' items; with duplicate names the first match wins.
                                        For intLoopCnt_Item As Integer = 0 To Cls_EGInfo.Cls_DItemList(intLoopCnt_EG).Length - 1
                                            If Cls_EGInfo.Cls_DItemList(intLoopCnt_EG)(intLoopCnt_Item).Name = .Rows(0).Cells(intLoopCnt_CellCol).Value Then
                                                New_ItemInfoArray(intLoopCnt_CellCol) = Cls_EGInfo.Cls_DItemList(intLoopCnt_EG)(intLoopCnt_Item)
                                                Bln_ItemFound = True
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' Blank or unmatched names become a "ダミー" item with
                                    ' Style_Dummy, so no slot from 0 to intLoopCnt_RowCol is left
                                    ' Nothing.
                                    If Bln_ItemFound = False Then
                                        New_ItemInfoArray(intLoopCnt_CellCol) = New NSD_DDI_DCI_Item
                                        With New_ItemInfoArray(intLoopCnt_CellCol)
                                            .Name = "ダミー"
                                            .ItemDataStyle = NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                                        End With
                                    End If
                                Next

                                '選択されていた項目名が有ったりnothingだったりした時の設定先
                                Cls_EGInfo.Cls_ItemList(intLoopCnt_EG) = New_ItemInfoArray

                            End With
                        Case 0
                            With Cls_EGInfo.Cls_DGV(intLoopCnt_EG)

                                ' A grid with no columns keeps its previous Cls_ItemList entry.
                                If .Columns.Count = 0 Then
                                    Continue For
                                End If

                                Dim New_ItemInfoArray() As NSD_DDI_DCI_Item = Nothing
                                Dim intLoopCnt_NewArrayItem As Integer = 0

                                With .Columns

                                    ReDim New_ItemInfoArray(.Count - 1)

                                    ' Each column's Tag is stored at its DisplayIndex, so the
                                    ' array follows the on-screen order rather than creation
                                    ' order. For example, columns A, B, C shown as B, A, C give
                                    ' the array {B, A, C}.
                                    For intLoopCnt_CellCol = 0 To .Count - 1
                                        intLoopCnt_NewArrayItem = .Item(intLoopCnt_CellCol).DisplayIndex

                                        New_ItemInfoArray(intLoopCnt_NewArrayItem) = New NSD_DDI_DCI_Item
                                        ' The Tag holds the item placed on the column when the
                                        ' grid was filled in the True branch.
                                        New_ItemInfoArray(intLoopCnt_NewArrayItem) = CType(.Item(intLoopCnt_CellCol).Tag, NSD_DDI_DCI_Item)
                                    Next
                                End With

                                '選択されていた項目名が有ったりnothingだったりした時の設定先
                                Cls_EGInfo.Cls_ItemList(intLoopCnt_EG) = New_ItemInfoArray

                            End With
                    End Select
                Next

                ' The header/detail radio buttons decide how grid positions map to fields: detail
                ' only uses position 0; header-footer plus detail uses 0 and 1; header, detail and
                ' footer use 0, 1 and 2. If Cls_ItemList is shorter than that, the exception is
                ' caught and assignments already made stay in place.
                If RB_HeaderMeisaiStyle1.Checked Then
                    '明細のみの時

                    Call DenpyouData_SelectedItemInfo_Disposed()
                    Cls_DenpyouData_SelectedItemInfo = Cls_EGInfo.Cls_ItemList(0)

                ElseIf RB_HeaderMeisaiStyle2.Checked Then
                    'ヘッダー・フッターと明細の時

                    Call DenpyouData_SelectedHeaderFooterItemInfo_Disposed()
                    Cls_DenpyouData_SelectedHeaderFooterItemInfo = Cls_EGInfo.Cls_ItemList(0)

                    Call DenpyouData_SelectedMeisaiItemInfo_Disposed()
                    Cls_DenpyouData_SelectedMeisaiItemInfo = Cls_EGInfo.Cls_ItemList(1)

                Else
                    'ヘッダー・明細・フッターの時
                    Call DenpyouData_SelectedHeaderItemInfo_Disposed()
                    Cls_DenpyouData_SelectedHeaderItemInfo = Cls_EGInfo.Cls_ItemList(0)

                    Call DenpyouData_SelectedMeisaiItemInfo_Disposed()
                    Cls_DenpyouData_SelectedMeisaiItemInfo = Cls_EGInfo.Cls_ItemList(1)

                    Call DenpyouData_SelectedFooterItemInfo_Disposed()
                    Cls_DenpyouData_SelectedFooterItemInfo = Cls_EGInfo.Cls_ItemList(2)
                End If

                For int_Count As Integer = 0 To 4
                    Dim DDI_DCI_Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                    Select Case int_Count
                        Case 0
                            DDI_DCI_Items = Cls_DenpyouData_ItemInfo
                        Case 1
                            DDI_DCI_Items = Cls_DenpyouData_HeaderFooterItemInfo
                        Case 2
                            DDI_DCI_Items = Cls_DenpyouData_HeaderItemInfo
                        Case 3
                            DDI_DCI_Items = Cls_DenpyouData_MeisaiItemInfo
                        Case 4
                            DDI_DCI_Items = Cls_DenpyouData_FooterItemInfo
                    End Select
                Next

            ElseIf BlnVal_Set = True Then
                'コントロールから設定

                If RB_FileStyle1.Checked = False Then
                    Exit Sub
                End If

                '全てのCSV情報から
                Dim blnf_First As Boolean = False
                ' Grid i shows the item array that Int_SetIndex(i) selects from
                ' Cls_DenpyouDataList.
                For i As Integer = 0 To Cls_EGInfo.Int_SetIndex.Length - 1
                    Dim DDI_DCI_Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Cls_DenpyouDataList.Item(Cls_EGInfo.Int_SetIndex(i))

                    ' A grid whose array is Nothing is left exactly as it was.
                    If DDI_DCI_Items Is Nothing = True Then
                    Else

                        ' Only the first grid that receives data resets Cmb_StdFile to index 0 and
                        ' runs its change handler. After filling, the Tag-based read-back (index 0
                        ' above) is therefore the active mode.
                        If blnf_First = False Then
                            Cmb_StdFile.SelectedIndex = 0
                            Call Cmb_StdFile_SelectedIndexChanged_Sub()
                            blnf_First = True
                        End If

                        With Cls_EGInfo.Cls_DGV(i)
                            ' SelectionMode goes to CellSelect while columns change, because
                            ' DataGridView refuses FullColumnSelect while any column uses
                            ' automatic sorting. Columns are made NotSortable further down and
                            ' FullColumnSelect is restored after the column loop.
                            .SelectionMode = DataGridViewSelectionMode.CellSelect

                            ' ColumnCount adds or removes columns so there is exactly one column
                            ' per field.
                            .ColumnCount = DDI_DCI_Items.Length

                            ' Existing rows are kept; only an empty grid gets CstInt_MaxRowCount
                            ' rows.
                            If .RowCount = 0 Then
                                .RowCount = CstInt_MaxRowCount
                            End If

                            ' The counter restarts for each grid, so dummy columns are named ダミー0,
                            ' ダミー1, … while their HeaderText stays ダミー, keeping column Names
                            ' distinct within the grid.
                            Int64Cls_DummyCount = 0

                            For int_ColLoopCnt As Integer = 0 To DDI_DCI_Items.Length - 1

                                .Columns(int_ColLoopCnt).HeaderText = DDI_DCI_Items(int_ColLoopCnt).Name
                                Select Case DDI_DCI_Items(int_ColLoopCnt).Name
                                    Case "ダミー"
                                        .Columns(int_ColLoopCnt).Name = .Columns(int_ColLoopCnt).HeaderText & Int64Cls_DummyCount.ToString
                                        DDI_DCI_Items(int_ColLoopCnt).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                                        Int64Cls_DummyCount += 1

                                    ' The data-check column's Name is not reassigned here; only
                                    ' its data style is set.
                                    Case "データ確認"
                                        '抽出時にデータ確認した内容か空白の時、データ確認ステータス。その時の情報構造はデータ情報

                                        DDI_DCI_Items(int_ColLoopCnt).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                                    Case Else
                                        .Columns(int_ColLoopCnt).Name = .Columns(int_ColLoopCnt).HeaderText
                                        DDI_DCI_Items(int_ColLoopCnt).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Data
                                End Select
                                ' The Tag carries the item so the False branch with Cmb_StdFile
                                ' index 0 can rebuild the array from the columns.
                                .Columns(int_ColLoopCnt).Tag = DDI_DCI_Items(int_ColLoopCnt)

                                .Columns(int_ColLoopCnt).SortMode = DataGridViewColumnSortMode.NotSortable

                                Dim str_sample As String = Nothing
                                For int_RowLoopCnt As Integer = 0 To .RowCount - 1
                                    ' Each row shows a sample value for the field, with the row
                                    ' number passed 1-based; for example, the top row passes 1.
                                    .Rows(int_RowLoopCnt).Cells(int_ColLoopCnt).Value = GetSampleDataValue(DDI_DCI_Items(int_ColLoopCnt), int_RowLoopCnt + 1, 0, 0)
                                Next

                            Next

                            .SelectionMode = DataGridViewSelectionMode.FullColumnSelect

                            ' Change_StdChange(True) runs once after each grid that received data.
                            Call Change_StdChange(True)
                        End With
                    End If
                Next

                ' When no grid received data, the Cmb_StdFile handler still runs once with the
                ' current selection.
                If blnf_First = False Then
                    Call Cmb_StdFile_SelectedIndexChanged_Sub()
                End If

                ' Runs after all grids are filled.
                Call DGV_CSV_SetLastRowColNo()

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>レコード情報コントロール状態設定</summary>
    ''' <param name="BlnVal_Set">True:設定する False:情報から設定</param>
    ''' <remarks></remarks>
    Private Sub SetCtrl_Recode(ByVal BlnVal_Set As Boolean)


        Try

            Dim int_Count As Integer = 0

            If BlnVal_Set = False Then
                '情報からコントロール

                '固定形式ならこのまま
                If RB_FileStyle1.Checked Then
                    ' With the delimited style nothing is read here, and the grid step at the end
                    ' is skipped too.
                    Exit Sub
                End If

                'ファイルからまとめて読込の時は以下不要

                Dim Cls_CYRIBEX_CII As NSDClass.NSD_CommonItemDataInfo

                ' Each combo item is an NSD_CommonItemDataInfo whose Data holds the enum value. A
                ' combo with no selection yields Nothing here, and the next line throws; the catch
                ' then skips the remaining settings and the grid step.
                Cls_CYRIBEX_CII = CType(Cmb_Recode_Size.SelectedItem, NSDClass.NSD_CommonItemDataInfo)
                Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_RecodeSize = Cls_CYRIBEX_CII.Data

                ' The NumericUpDown value becomes the number of title rows to skip.
                Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_TitleRowCount = NUD_Recode_SkipCount.Value

                Cls_CYRIBEX_CII = CType(Cmb_Recode_CRLF.SelectedItem, NSDClass.NSD_CommonItemDataInfo)
                Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CrlfCode = Cls_CYRIBEX_CII.Data

            ElseIf BlnVal_Set = True Then
                'コントロールから設定

                Dim int_RecodeSize As Integer
                Dim int_SelectIndex As Integer
                ' Lists the six record-size choices in a fixed order. Items.Add returns each
                ' entry's index, and the entry whose enum equals the stored Int_RecodeSize is
                ' selected; if none matches, index 0 ("128バイト") is selected.
                With Cmb_Recode_Size
                    .Items.Clear()

                    int_Count = 0
                    int_SelectIndex = 0
                    Do
                        Dim str_Name As String = Nothing
                        Dim Val_RecodeSize As NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE

                        Select Case int_Count
                            Case 0
                                str_Name = "128バイト"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_128

                            Case 1
                                str_Name = "256バイト"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_256

                            Case 2
                                str_Name = "64バイト"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64

                            Case 3
                                str_Name = "ヘッダーのみ256バイト、他128バイト"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header256_Other128

                            Case 4
                                str_Name = "ヘッダーのみ128バイト、他64バイト"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64

                            Case 5
                                str_Name = "改行(CrLf)区切り"
                                Val_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF

                            Case Else

                                ' The counter reaching 6 ends the list.
                                Exit Do
                        End Select

                        int_RecodeSize = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(str_Name, Val_RecodeSize))

                        If Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_RecodeSize = Val_RecodeSize Then
                            int_SelectIndex = int_RecodeSize
                        End If

                        int_Count += 1
                    Loop

                    .SelectedIndex = int_SelectIndex
                End With

                ' NumericUpDown throws if the stored count lies outside its Minimum and Maximum.
                ' The catch would then skip the line-end combo, the grid reset and the grid step.
                NUD_Recode_SkipCount.Value = Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_TitleRowCount

                Dim int_CrlfSize As Integer
                ' Same pattern for the three line-end choices, selected by matching the stored
                ' Int_CrlfCode and falling back to index 0.
                With Cmb_Recode_CRLF
                    .Items.Clear()

                    int_Count = 0
                    int_SelectIndex = 0
                    Do
                        Dim str_Name As String = Nothing
                        Dim Val_Crlf As NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE

                        Select Case int_Count
                            Case 0
                                str_Name = "改行コードなし"
                                Val_Crlf = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Nothing

                            Case 1
                                str_Name = "CrLfコードあり"
                                Val_Crlf = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Crlf

                            Case 2
                                str_Name = "CrまたはLfコードあり"
                                Val_Crlf = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_CrORLf

                            Case Else

                                Exit Do
                        End Select

                        int_CrlfSize = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(str_Name, Val_Crlf))

                        If Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CrlfCode = Val_Crlf Then
                            int_SelectIndex = int_CrlfSize
                        End If

                        int_Count += 1
                    Loop

                    .SelectedIndex = int_SelectIndex
                End With

                'グリッドの初期化
                For intLoopCnt_EG = 0 To 4
                    Dim ClsItem_DGV As DataGridView = Nothing
                    Select Case intLoopCnt_EG
                        Case 0
                            ClsItem_DGV = DGV_Recode_1
                        Case 2
                            ClsItem_DGV = DGV_Recode_2_Header
                        Case 3
                            ClsItem_DGV = DGV_Recode_2_Meisai
                        Case 4
                            ClsItem_DGV = DGV_Recode_2_Footer
                        Case Else
                            Continue For
                    End Select

                    Call InitGrid_Recode(ClsItem_DGV)
                Next

            End If

            ' Runs in both directions, but only after the combos are filled and the grids have
            ' their five columns, so the True path can add five-cell rows.
            Call SetCtrl_Recode_Grid(BlnVal_Set)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>指定グリッド初期化</summary>
    ''' <param name="ClsRef_DGV">指定グリッド</param>
    ''' <remarks></remarks>
    Private Sub InitGrid_Recode(ByRef ClsRef_DGV As DataGridView)

        Try

            ' Leaves the grid with exactly five text columns in a fixed order (name, start,
            ' digits, decimals, extra). SetOneRow and ChangeOneRow address the cells by these
            ' positions.
            With ClsRef_DGV
                .Columns.Clear()

                For int_Count As Integer = 0 To 4
                    ' These columns take a text cell template. Rows get their cells from
                    ' SetOneRow before they are added.
                    Dim New_DGVC As New DataGridViewColumn(New DataGridViewTextBoxCell)
                        With New_DGVC
                            ' The name column is 200 wide; the other four are 100.
                            Select Case int_Count
                                Case 0
                                    .Width = 200
                                Case 1
                                    .Width = 100
                                Case 2
                                    .Width = 100
                                Case 3
                                    .Width = 100
                                Case 4
                                    .Width = 100
                                Case Else
                            End Select
                            ' Sorting is off so the row order stays the field order that
                            ' SetCtrl_Recode_Grid reads back from the row Tags.
                            .SortMode = DataGridViewColumnSortMode.NotSortable

                            ' Text columns are left-aligned and the three numeric columns
                            ' right-aligned; the header cells below use the same alignment.
                            Select Case int_Count
                                Case 0
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                Case 1, 2, 3
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                Case 4
                                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                Case Else
                            End Select
                        End With
                        .Columns.Add(New_DGVC)
                Next

                .ColumnHeadersVisible = True

                With .Columns(0)
                    .HeaderText = "名前"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .HeaderText = "開始位置"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(2)
                    .HeaderText = "桁数"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(3)
                    .HeaderText = "少数桁数"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(4)
                    .HeaderText = "追加データ"
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' Row headers are hidden, so each row shows only the five field columns.
                .RowHeadersVisible = False

                ' Any rows left from a previous layout are removed.
                .RowCount = 0
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>レコード情報TAB グリッドコントロール状態設定</summary>
    ''' <param name="BlnVal_Set">True:設定する False:情報から設定</param>
    ''' <remarks></remarks>
    Private Sub SetCtrl_Recode_Grid(ByVal BlnVal_Set As Boolean)


        Try

            Dim Cls_EGInfo As CYRIBEX_PG_EditGridInfo = Nothing
            GetEditGridInfo(Cls_EGInfo)

            If BlnVal_Set = False Then
                '情報からコントロール

                '固定形式ならこのまま
                If RB_FileStyle1.Checked Then
                    ' With the delimited style the record grids are not read.
                    Exit Sub
                End If

                'データ取得はこれのほうが速い
                For intLoopCnt_EG = 0 To Cls_EGInfo.Int_SetIndex.Length - 1
                    Dim DDI_DCI_Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

                    ' Starts from the current list array, so a grid with no rows keeps that array,
                    ' which may be Nothing.
                    If Cls_DenpyouDataList.Item(Cls_EGInfo.Int_SetIndex(intLoopCnt_EG)) Is Nothing = False Then
                        DDI_DCI_Items = Cls_DenpyouDataList.Item(Cls_EGInfo.Int_SetIndex(intLoopCnt_EG))
                    End If

                    With Cls_EGInfo.Cls_DGV(intLoopCnt_EG)
                        If .Rows.Count > 0 Then
                            ' When the grid has rows, a new array replaces it: one element per
                            ' row, taken in row order from the row Tags set in the True branch.
                            ReDim DDI_DCI_Items(.Rows.Count - 1)

                            For i = 0 To DDI_DCI_Items.Length - 1
                                DDI_DCI_Items(i) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                DDI_DCI_Items(i) = .Rows(i).Tag
                            Next
                        End If

                        ' The array is recorded at the grid's position before being handed to its
                        ' target field below.
                        Cls_EGInfo.Cls_ItemList(intLoopCnt_EG) = DDI_DCI_Items
                    End With

                    '↓他と展開先は同じだけど､配列を削除していまうので最後で設定
                    Select Case Cls_EGInfo.Int_SetIndex(intLoopCnt_EG)
                        ' Int_SetIndex values 0 to 4 pick the target field. Value 0 is detail
                        ' only.
                        Case 0
                            Call DenpyouData_SelectedItemInfo_Disposed()
                            Cls_DenpyouData_SelectedItemInfo = Cls_EGInfo.Cls_ItemList(intLoopCnt_EG)
                        ' Unlike SetCtrl_CSV_Grid, the target is chosen by the Int_SetIndex value,
                        ' not by grid position: 1 is combined header-footer, 2 header, 3 detail
                        ' and 4 footer. Any other value assigns nothing.
                        Case 1
                            Call DenpyouData_SelectedHeaderFooterItemInfo_Disposed()
                            Cls_DenpyouData_SelectedHeaderFooterItemInfo = Cls_EGInfo.Cls_ItemList(intLoopCnt_EG)
                        Case 2
                            Call DenpyouData_SelectedHeaderItemInfo_Disposed()
                            Cls_DenpyouData_SelectedHeaderItemInfo = Cls_EGInfo.Cls_ItemList(intLoopCnt_EG)
                        Case 3
                            Call DenpyouData_SelectedMeisaiItemInfo_Disposed()
                            Cls_DenpyouData_SelectedMeisaiItemInfo = Cls_EGInfo.Cls_ItemList(intLoopCnt_EG)
                        Case 4
                            Call DenpyouData_SelectedFooterItemInfo_Disposed()
                            Cls_DenpyouData_SelectedFooterItemInfo = Cls_EGInfo.Cls_ItemList(intLoopCnt_EG)
                        Case Else
                    End Select
                Next

            ElseIf BlnVal_Set = True Then
                'コントロールから設定

                'ファイルからまとめて読込の時は以下不要
                If RB_FileStyle2.Checked Then
                    Dim blnf_First As Boolean = False
                    ' Only with the fixed-length style; with the delimited style the record grids
                    ' stay empty after InitGrid_Recode.
                    For i As Integer = 0 To Cls_EGInfo.Int_SetIndex.Length - 1
                        Dim DDI_DCI_Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Cls_DenpyouDataList.Item(Cls_EGInfo.Int_SetIndex(i))

                        ' An array that is Nothing leaves that grid unchanged.
                        If DDI_DCI_Items Is Nothing = True Then
                        Else

                            With Cls_EGInfo.Cls_DGV(i)
                                ' Whole rows are selected because each row stands for one field.
                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                                ' Clears old rows before the refill, so rows are never appended
                                ' twice.
                                .RowCount = 0
                                For int_RowLoopCnt As Integer = 0 To DDI_DCI_Items.Length - 1
                                    Dim DGVR_NewRow As New DataGridViewRow

                                    Call SetOneRow(DGVR_NewRow, DDI_DCI_Items(int_RowLoopCnt))
                                    ' The row Tag keeps the item so the False branch can rebuild
                                    ' the array from the rows.
                                    DGVR_NewRow.Tag = DDI_DCI_Items(int_RowLoopCnt)

                                    .Rows.Add(DGVR_NewRow)
                                Next
                            End With
                        End If
                    Next
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>列情報からグリッドに設定</summary>
    ''' <param name="Ref_Row">DataGridViewRow</param>
    ''' <param name="ClsVal_ItemInfo">列情報</param>
    ''' <remarks></remarks>
    Private Sub SetOneRow(ByRef Ref_Row As DataGridViewRow, _
                              ByVal ClsVal_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

        Try

            ' Creates one text cell per column in InitGrid_Recode's order and sets the alignment
            ' on each cell's own Style.
            For int_ColCount As Integer = 0 To 4
                Ref_Row.Cells.Add(New DataGridViewTextBoxCell)

                ' Right alignment is the default for the numeric columns; the name and extra
                ' columns override it.
                Dim Align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleRight
                With Ref_Row.Cells(int_ColCount)
                    Select Case int_ColCount
                        Case 0
                            .Value = ClsVal_ItemInfo.Name
                            ' The name cell is grey and read-only; the numeric cells stay
                            ' editable.
                            .Style.BackColor = Color.Silver
                            Align = DataGridViewContentAlignment.MiddleLeft
                            .ReadOnly = True

                        Case 1
                            ' The start position is shown 1-based, so a stored DataStateNo of 0
                            ' displays as 1.
                            .Value = ClsVal_ItemInfo.DataStateNo + 1
                        Case 2
                            .Value = ClsVal_ItemInfo.DataKetaSuu
                        Case 3
                            .Value = ClsVal_ItemInfo.DecimalSuu
                        Case 4
                            ' The extra-data column only shows whether an added style exists: "○"
                            ' when present, empty otherwise.
                            If ClsVal_ItemInfo.Cls_AddStyle Is Nothing Then
                                .Value = ""
                            Else
                                .Value = "○"
                            End If
                            Align = DataGridViewContentAlignment.MiddleLeft
                        Case Else
                    End Select

                    .Style.Alignment = Align

                End With
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>列情報le情報を変更</summary>
    ''' <param name="Ref_Row">DataGridViewRow</param>
    ''' <param name="ClsVal_ItemInfo">列情報</param>
    ''' <remarks></remarks>
    Private Sub ChangeOneRow(ByRef Ref_Row As DataGridViewRow, _
                              ByVal ClsVal_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

        ' Same layout and values as SetOneRow, but written into existing cells, so the row must
        ' already hold five cells. Keep both methods matching when a column's content changes.
        Try
            For int_ColCount As Integer = 0 To 4
                Dim Align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleRight
                With Ref_Row.Cells(int_ColCount)

                    Select Case int_ColCount
                        Case 0
                            .Value = ClsVal_ItemInfo.Name
                            .Style.BackColor = Color.Silver
                            Align = DataGridViewContentAlignment.MiddleLeft
                            .ReadOnly = True

                        Case 1
                            ' The start position is again shown 1-based, as in SetOneRow.
                            .Value = ClsVal_ItemInfo.DataStateNo + 1
                        Case 2
                            .Value = ClsVal_ItemInfo.DataKetaSuu
                        Case 3
                            .Value = ClsVal_ItemInfo.DecimalSuu
                        Case 4
                            ' The marker shows whether Cls_AddStyle is set, as in SetOneRow.
                            If ClsVal_ItemInfo.Cls_AddStyle Is Nothing Then
                                .Value = ""
                            Else
                                .Value = "○"
                            End If
                            Align = DataGridViewContentAlignment.MiddleLeft
                        Case Else
                    End Select

                    .Style.Alignment = Align

                End With
            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
