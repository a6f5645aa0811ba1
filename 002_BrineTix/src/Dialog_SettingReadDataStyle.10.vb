' Edits the column layout of the dialog's read-layout grids: deleting selected or all columns,
' moving selected columns left or right, writing a sample CSV to the desktop, resetting the
' layout, loading a CSV by drag and drop, and hiding title rows. Most handlers first resolve the
' active read type with GetSelectReadDataType and its grid with GetSelectDGV, then edit columns
' whose Tag holds an NSD_DDI_DCI_Item. The per-type item arrays (Cls_DenpyouData_Selected…Info)
' follow the grid's columns, so deletes clear them with DenpyouData_SelectedItemAll_Disposed and
' rebuild them from the kept columns' tags. Afterwards Button_Enabled and DGV_CSV_SetLastRowColNo
' refresh the dependent state. Exceptions are caught silently everywhere except in sample export,
' which shows the message.
Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "クラス変数宣言"
#End Region

#Region "DGV 列関連"
    ''' <summary>
    ''' スプレッド 削除ボタンClick
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_DelCol_Click(sender As Object, e As EventArgs) Handles Btn_DelCol.Click
        Try
            ' The read type chooses both the grid edited here and which stored item array is
            ' rebuilt further down, so the two stay paired.
            Dim DelType As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim dgv As DataGridView = GetSelectDGV(DelType)
            With dgv
                ' Nothing happens unless at least one column is selected.
                If Not .SelectedColumns Is Nothing AndAlso .SelectedColumns.Count > 0 Then
                    Dim msg As String = Nothing
                    If .SelectedColumns.Count = 1 Then
                        msg = "「" & .SelectedColumns(0).HeaderText & "」列を削除します。"
                    Else
                        msg = "選択している" & .SelectedColumns.Count.ToString & "列を削除します。"
                    End If
                    ' Only a Yes answer continues; Yes is also the default button.
                    If NSDMsgBox(msg & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                        ' When every column is selected, the grid is emptied and this type's
                        ' stored item info is cleared, the same result as the delete-all button.
                        If .SelectedColumns.Count = .ColumnCount Then
                            '全選択時は全列削除
                            For Lp As Integer = 0 To (.ColumnCount - 1)
                                ' Tags are dropped before Clear so the removed columns no longer
                                ' hold the item objects.
                                .Columns(Lp).Tag = Nothing
                            Next
                            .Columns.Clear()
                            .Tag = Nothing
                            With Me
                                '取得データをクリアする
                                Call DenpyouData_SelectedItemAll_Disposed(DelType)
                            End With
                        Else
                            '選択していない列を残して削除(移動方法に困る)
                            Dim InitDelectItem() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                            ' _i counts kept columns and _j counts columns to delete; both arrays
                            ' grow by ReDim Preserve one slot at a time.
                            Dim _i As Integer = 0
                            Dim DelColName() As String = Nothing
                            Dim _j As Integer = 0
                            ' One pass in collection order, not display order. For four columns A
                            ' to D with B and D selected: DelColName = {B, D} and InitDelectItem =
                            ' {A's tag, C's tag}.
                            For Lp As Integer = 0 To (.ColumnCount - 1)
                                If .Columns(Lp).Selected Then
                                    ReDim Preserve DelColName(_j)
                                    ' Names are only collected here and removed later, because
                                    ' removing inside this index loop would shift the remaining
                                    ' columns.
                                    DelColName(_j) = CType(.Columns(Lp).Name.Clone, String)
                                    _j += 1
                                    .Columns(Lp).Tag = Nothing
                                    Continue For
                                Else
                                    ReDim Preserve InitDelectItem(_i)
                                    ' The new object is replaced on the next line, so each slot
                                    ' ends up holding the same item object the kept column's Tag
                                    ' refers to.
                                    InitDelectItem(_i) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                    InitDelectItem(_i) = CType(.Columns(Lp).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                    _i += 1
                                End If
                            Next
                            With Me
                                '取得データをクリアする
                                Call DenpyouData_SelectedItemAll_Disposed(DelType)
                                ' The stored info for this type was just cleared, so the kept
                                ' columns' items become the whole new array. Clone copies the
                                ' array but shares the items. InitDelectItem is never Nothing here
                                ' because the all-selected case was handled above.
                                Select Case DelType
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                                        Cls_DenpyouData_SelectedItemInfo = CType(InitDelectItem.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                                        Cls_DenpyouData_SelectedHeaderFooterItemInfo = CType(InitDelectItem.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                                        Cls_DenpyouData_SelectedHeaderItemInfo = CType(InitDelectItem.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                                        Cls_DenpyouData_SelectedMeisaiItemInfo = CType(InitDelectItem.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                                        Cls_DenpyouData_SelectedFooterItemInfo = CType(InitDelectItem.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End Select
                            End With
                            '移動してないので空いている列は最後尾から削除する
                            For Lp As Integer = 0 To (DelColName.Length - 1)
                                ' Columns are removed by name only after the stored items have
                                ' been rebuilt from the columns that remain.
                                .Columns.Remove(DelColName(Lp))
                            Next
                        End If
                        ' Button states are refreshed before DGV_CSV_SetLastRowColNo recomputes
                        ' from the new column set.
                        Call Button_Enabled()

                        Call DGV_CSV_SetLastRowColNo()
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 全列 削除ボタンClick
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_DelAllCol_Click(sender As Object, e As EventArgs) Handles Btn_DelAllCol.Click
        Try
            Dim DelType As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim dgv As DataGridView = GetSelectDGV(DelType)
            With dgv
                ' Works like the all-selected branch of Btn_DelCol, but no selection is needed and
                ' DGV_CSV_SetLastRowColNo is not called.
                If NSDMsgBox("全列を削除します。" & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                    '全選択時は全列削除
                    For Lp As Integer = 0 To (.ColumnCount - 1)
                        .Columns(Lp).Tag = Nothing
                    Next
                    .Columns.Clear()
                    .Tag = Nothing
                    With Me
                        '取得データをクリアする
                        Call DenpyouData_SelectedItemAll_Disposed(DelType)
                        Call Button_Enabled()
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' サンプルCSV出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_OutSample_Click(sender As Object, e As EventArgs) Handles Btn_OutSample.Click
        Try
            ' Only an explicit No stops; closing the box any other way continues.
            If NSDMsgBox("サンプルファイルを作成します。" & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = DialogResult.No Then

                Exit Sub
            End If

            Dim NumberVal As Integer = 0
            Dim NumberExt As String = "CSV"

            ' Base path is the desktop plus DenpyouName without an extension; the loop below adds
            ' the suffix and ".CSV".
            Dim FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            FilePath = FilePath & IO.Path.DirectorySeparatorChar & DenpyouName
            Dim fNm As IO.FileInfo = Nothing
            ' Finds the output name. First it tries Name.CSV, and if that exists and overwrite is
            ' accepted, the file is deleted and reused. If overwrite is declined, it tries
            ' Name(1).CSV, Name(2).CSV and so on until a free name is found. Example: Name.CSV and
            ' Name(1).CSV exist and the user answers No, so the result is Name(2).CSV.
            Do
                fNm = Nothing
                If NumberVal = 0 Then
                    fNm = New IO.FileInfo(FilePath & "." & NumberExt)
                    If fNm.Exists Then
                        If NSDMsgBox("「" & fNm.FullName & "」 " & "が存在します。" & vbNewLine & "上書きします。" & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                            Try
                                ' A failed delete is ignored and the existing path is still used.
                                fNm.Delete()
                            Catch ex As Exception

                            End Try
                            ' FilePath now holds the full name including extension, which is used
                            ' both for writing and for opening the file afterwards.
                            FilePath = fNm.FullName
                            Exit Do
                        End If
                    Else
                        FilePath = fNm.FullName
                        Exit Do
                    End If
                Else
                    fNm = New IO.FileInfo(FilePath & "(" & NumberVal.ToString & ")." & NumberExt)
                    If fNm.Exists = False Then
                        FilePath = fNm.FullName
                        Exit Do
                    End If
                End If
                NumberVal += 1
                fNm = Nothing
            Loop
            ' Numbers are quoted, including those with leading zeros, and the text encoding is a
            ' clone of the one in the read settings.
            Using cCsv As New NSDCsv

                cCsv.NumericAddQuote = True
                cCsv.BeforeZeroNumericAddQuote = True
                cCsv.Encode = CType(Cls_Denpyo_ReadData_Info.Cls_Encode.Clone, Text.Encoding)
                cCsv.Path = FilePath
                cCsv.CsvFileOpen("")
                'エディター選択中の取込単位(ヘッダー/ヘッダーフッター合同,ヘッダー,明細,フッター)毎に内容は異なる
                Dim Cls_EGInfo As CYRIBEX_PG_EditGridInfo = Nothing
                ' GetEditGridInfo fills Cls_EGInfo with the grids for the current read unit; the
                ' length of Int_SetIndex is the number of grids used below.
                Call GetEditGridInfo(Cls_EGInfo)

                Dim Int_GridCount As Integer = Cls_EGInfo.Int_SetIndex.Length


                ' The widest grid sets the width of every title and data line, so lines from
                ' narrower grids end with empty cells.
                Dim Int_MaxColumnCount As Integer = 0
                For Lp As Integer = 0 To (Cls_EGInfo.Int_SetIndex.Length - 1)
                    If Int_MaxColumnCount < Cls_EGInfo.Cls_DGV(Lp).Columns.Count Then
                        Int_MaxColumnCount = Cls_EGInfo.Cls_DGV(Lp).Columns.Count
                    End If
                Next
                Dim DisplayIndex As Integer = 0
                Dim Int_DummyNo As Integer = 0

                ' One title row per grid, with each header placed at its column's DisplayIndex so
                ' the file follows the on-screen order.
                Dim Sample(,) As String = Nothing              'タイトル初期化
                Sample = New String(Int_GridCount - 1, Int_MaxColumnCount - 1) {}
                For Lp As Integer = 0 To (Cls_EGInfo.Int_SetIndex.Length - 1)
                    Int_DummyNo = 0
                    For lp2 As Integer = 0 To (Cls_EGInfo.Cls_DGV(Lp).Columns.Count - 1)
                        DisplayIndex = Cls_EGInfo.Cls_DGV(Lp).Columns(lp2).DisplayIndex
                        ' Columns titled "ダミー" get a running number per grid, so the second one in
                        ' a grid becomes ダミー2 and the titles stay distinct.
                        If Cls_EGInfo.Cls_DGV(Lp).Columns(lp2).HeaderText = "ダミー" Then
                            Int_DummyNo += 1
                            Sample(Lp, DisplayIndex) = Cls_EGInfo.Cls_DGV(Lp).Columns(lp2).HeaderText & Int_DummyNo.ToString
                        Else
                            Sample(Lp, DisplayIndex) = Cls_EGInfo.Cls_DGV(Lp).Columns(lp2).HeaderText
                        End If
                    Next
                Next

                ' The whole title matrix is handed to the CSV writer and written as the file's
                ' title lines before any data.
                cCsv.Titles(Nothing) = Sample
                Call cCsv.WriteTitels()


                '1行分作成処理
                Dim strBuffer() As String = Nothing       'データ初期化
                ReDim strBuffer(Int_MaxColumnCount - 1)
                Dim OutDay As Date = Now
                Using mDate As New NSDDate()
                    Dim ItemCnt As Integer = Cls_EGInfo.Int_SetIndex.Length
                    ' With one grid, its rows are written in order; with two or three grids, the
                    ' header, detail and footer lines are interleaved.
                    Select Case ItemCnt
                        Case 1
                            'ヘッダー/明細/フッター単位の場合
                            With Cls_EGInfo.Cls_DGV(0)
                                For Lp As Integer = 0 To (.RowCount - 1)
                                    ' Stops once CstInt_MaxRowCount rows have been written, so a
                                    ' long grid yields at most that many lines.
                                    If Lp = CstInt_MaxRowCount Then ' 一定数以上書き込むのは無駄
                                        Exit For
                                    End If
                                    Call Get_OneLineSampleData(Cls_EGInfo.Cls_DGV(0), Lp, strBuffer)
                                    Call cCsv.WriteData(Nothing, strBuffer, Nothing, 0)
                                Next
                            End With
                        ' Writes five blocks. Block n has grid 0 row n, then grid 1 rows 0 to n,
                        ' then, with three grids, grid 2 row n. Example: block 2 is grid 0 row 2,
                        ' grid 1 rows 0, 1 and 2, then grid 2 row 2. A missing row is skipped
                        ' inside Get_OneLineSampleData, so the line is still written with whatever
                        ' the buffer already holds.
                        Case Else
                            '一定数以上書き込むのは無駄
                            For Lp2 As Integer = 0 To 4
                                '1行分作成処理
                                strBuffer = New String(Int_MaxColumnCount - 1) {}

                                Dim lp3 As Integer = 0
                                Call Get_OneLineSampleData(Cls_EGInfo.Cls_DGV(lp3), Lp2, strBuffer)
                                Call cCsv.WriteData(Nothing, strBuffer, Nothing, 0)

                                '1行分作成処理
                                strBuffer = New String(Int_MaxColumnCount - 1) {}

                                lp3 = 1
                                ' The buffer is not renewed between these detail lines, so each
                                ' line overwrites only the cells of this grid's columns.
                                For lp2_2 As Integer = 0 To Lp2
                                    Call Get_OneLineSampleData(Cls_EGInfo.Cls_DGV(lp3), lp2_2, strBuffer)
                                    Call cCsv.WriteData(Nothing, strBuffer, Nothing, 0)
                                Next
                                If Cls_EGInfo.Int_SetIndex.Length = 3 Then
                                    '1行分作成処理
                                    strBuffer = New String(Int_MaxColumnCount - 1) {}

                                    lp3 = 2
                                    Call Get_OneLineSampleData(Cls_EGInfo.Cls_DGV(lp3), Lp2, strBuffer)
                                    Call cCsv.WriteData(Nothing, strBuffer, Nothing, 0)
                                End If
                            Next
                    End Select

                End Using

                cCsv.CsvFileClose()

                ' Opens the finished file with the application the shell associates with it.
                Process.Start(FilePath)
            End Using

        Catch ex As Exception
            ' Any failure during naming, writing or opening is reported with the exception
            ' message.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub
    ''' <summary>
    ''' サンプルデータ取得
    ''' </summary>
    ''' <param name="ClsVal_DGV">対象DGV</param>
    ''' <param name="IntVal_GetLineNo">取得対象行</param>
    ''' <param name="StrRef_Data">取得データ格納参照渡し</param>
    ''' <remarks></remarks>
    Private Sub Get_OneLineSampleData(ByVal ClsVal_DGV As DataGridView, ByVal IntVal_GetLineNo As Integer, ByRef StrRef_Data() As String)
        ' Today's date is the base for every generated placeholder date on this row.
        Dim OutDay As Date = Now
        ' Any exception, such as a row index past RowCount, is swallowed, leaving the buffer as
        ' far as it was filled.
        Try

            Using mDate As New NSDDate()
            Dim DateFormat As Boolean
            Dim GetCounter As Integer = 0

            Dim GetLineNo As Integer
            With ClsVal_DGV
                ' Each cell's value is written at its column's DisplayIndex, so the caller's
                ' buffer must be at least as long as the grid's column count.
                With .Rows(IntVal_GetLineNo)
                    For Lp As Integer = 0 To (ClsVal_DGV.Columns.Count - 1)
                        GetLineNo = ClsVal_DGV.Columns(Lp).DisplayIndex
                        DateFormat = False
                        If Not String.IsNullOrEmpty(CType(.Cells(Lp).Value, String)) Then
                            ' A cell with the literal "9999/99/99" is a date placeholder. The k-th
                            ' placeholder in the row gets today + (k − 1) + row number days.
                            ' Example: the second placeholder on row 2 gets today + 3 days.
                            If .Cells(Lp).Value = "9999/99/99" Then
                                DateFormat = True
                                GetCounter += 1
                            End If
                        End If
                        If DateFormat Then
                            ' The generated date is formatted as yyyy/MM/dd by NSDDate.DateFormat.
                            StrRef_Data(GetLineNo) = mDate.DateFormat(DateAdd(DateInterval.Day, GetCounter - 1 + IntVal_GetLineNo, OutDay), "yyyy/MM/dd")
                        Else
                            ' Other cells are copied as they are, relying on implicit conversion
                            ' of the cell value to String.
                            StrRef_Data(GetLineNo) = .Cells(Lp).Value
                        End If
                    Next
                End With
            End With
            End Using

        Catch ex As Exception

        Finally
            OutDay = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' 列←移動ボタンClick
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_MoveLeftCol_Click(sender As Object, e As EventArgs) Handles Btn_MoveLeftCol.Click
        Try
            Dim [GetType] As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim dgv As DataGridView = GetSelectDGV([GetType])
            With dgv
                If Not .SelectedColumns Is Nothing AndAlso .SelectedColumns.Count > 0 Then
                    ' Selected columns are wrapped with their DisplayIndex as the sort key and
                    ' shell-sorted ascending, so they can be moved in display order.
                    Dim array As New ArrayList()
                    For Each column As DataGridViewColumn In .SelectedColumns
                        Dim c As New NSDSort.Item_Int32Sort(column.DisplayIndex, column)
                        array.Add(c)
                    Next

                    Using NSDSortInfo As New NSDSort.NSDArrayListDataSort
                        NSDSortInfo.List = array
                        NSDSortInfo.ShellSort_ItemInt32Sort()
                    End Using
                    Dim MoveEnable As Boolean = True
                    ' If the leftmost selected column is already at position 0, nothing moves and
                    ' only the left button is disabled.
                    If CType(CType(array(0), NSDSort.Item_Int32Sort).Data, DataGridViewColumn).DisplayIndex = 0 Then
                        Btn_MoveLeftCol.Enabled = False
                        Exit Sub
                    End If

                    ' Moving from left to right keeps the selection's spacing. Example: columns at
                    ' 2 and 3 move to 1 and 2, with 2 vacating its slot before 3 takes it.
                    For Lp As Integer = 0 To (array.Count - 1)
                        Dim c As NSDSort.Item_Int32Sort = CType(array(Lp), NSDSort.Item_Int32Sort)
                        With CType(c.Data, DataGridViewColumn)
                            ' SetDisplayIndex is given the column and its target position, one to
                            ' the left.
                            SetDisplayIndex(c.Data, .DisplayIndex - 1)
                            ' Once a moved column reaches position 0, another left move is
                            ' blocked.
                            If .DisplayIndex = 0 Then
                                MoveEnable = False
                            End If
                        End With
                    Next

                    Btn_MoveLeftCol.Enabled = MoveEnable
                    ' After a left move there is always room on the right, so the right button is
                    ' enabled again.
                    Btn_MoveRightCol.Enabled = True
                    Call DGV_CSV_SetLastRowColNo()
                    array.Clear()
                    array = Nothing
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 列→移動ボタンClick
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_MoveRightCol_Click(sender As Object, e As EventArgs) Handles Btn_MoveRightCol.Click
        Try
            Dim [GetType] As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim dgv As DataGridView = GetSelectDGV([GetType])
            With dgv
                If Not .SelectedColumns Is Nothing AndAlso .SelectedColumns.Count > 0 Then
                    Dim array As New ArrayList()
                    For Each column As DataGridViewColumn In .SelectedColumns
                        Dim c As New NSDSort.Item_Int32Sort(column.DisplayIndex, column)
                        array.Add(c)
                    Next

                    Using NSDSortInfo As New NSDSort.NSDArrayListDataSort
                        NSDSortInfo.List = array
                        NSDSortInfo.ShellSort_ItemInt32Sort()
                    End Using
                    Dim MoveEnable As Boolean = True
                    ' Mirror of the left move: a selection already touching the last position is
                    ' refused and only the right button is disabled.
                    If CType(CType(array(array.Count - 1), NSDSort.Item_Int32Sort).Data, DataGridViewColumn).DisplayIndex = (dgv.Columns.Count - 1) Then
                        Btn_MoveRightCol.Enabled = False
                        Exit Sub
                    End If

                    ' Processed from the rightmost column first, so each column moves into a slot
                    ' just vacated. Example: in a 7-column grid, columns 4 and 5 become 5 and 6.
                    For Lp As Integer = (array.Count - 1) To 0 Step -1
                        Dim c As NSDSort.Item_Int32Sort = CType(array(Lp), NSDSort.Item_Int32Sort)
                        With CType(c.Data, DataGridViewColumn)
                            SetDisplayIndex(c.Data, .DisplayIndex + 1)
                            If .DisplayIndex = (dgv.Columns.Count - 1) Then
                                MoveEnable = False
                            End If
                        End With
                    Next


                    ' After a right move there is always room on the left, so the left button is
                    ' enabled again.
                    Btn_MoveLeftCol.Enabled = True
                    Btn_MoveRightCol.Enabled = MoveEnable
                    Call DGV_CSV_SetLastRowColNo()
                    array.Clear()
                    array = Nothing
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ボタン有効/無効設定
    ''' </summary>
    Private Sub Button_Enabled()
        Try
            Dim [GetType] As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim dgv As DataGridView = GetSelectDGV([GetType])
            With dgv
                ' An empty grid disables delete, property, sample and delete-all. The insert
                ' button is only ever disabled here and is re-enabled elsewhere.
                Btn_DelCol.Enabled = Not (.ColumnCount = 0)
                Btn_Property.Enabled = Not (.ColumnCount = 0)
                Btn_OutSample.Enabled = Not (.ColumnCount = 0)
                Btn_DelAllCol.Enabled = Not (.ColumnCount = 0)
                If .ColumnCount = 0 Then
                    Btn_InsertCol.Enabled = False
                End If
            End With
        Catch ex As Exception

        Finally
        End Try


    End Sub

#End Region

#Region "GridView操作メソッド"
    ''' <summary>
    ''' 設定基準初期化ボタンClick
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_StdChange_Click(sender As Object, e As EventArgs) Handles Btn_StdChange.Click
        Try
            ' Warns that resetting the layout discards the read positions being edited; only Yes
            ' proceeds.
            If NSDMsgBox("設定基準を初期化すると、編集中の読み込み位置は初期化されます。" & vbNewLine & _
                         "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                Call Btn_StdChange_Click_Sub()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 設定基準初期化
    ''' </summary>
    Private Sub Btn_StdChange_Click_Sub()
        Try
            '①スプレッドをクリア
            For Lp As Integer = 0 To 3
                ' All four grids are cleared whatever read type is selected, unlike the per-type
                ' deletes above.
                Dim ActiveDGV As DataGridView = Nothing
                Select Case Lp
                    Case 0
                        ActiveDGV = DGV_CSV_1
                    Case 1
                        ActiveDGV = DGV_CSV_2_Header
                    Case 2
                        ActiveDGV = DGV_CSV_2_Meisai
                    Case 3
                        ActiveDGV = DGV_CSV_2_Footer
                End Select
                With ActiveDGV
                    For Each cols As DataGridViewColumn In .Columns
                        cols.Tag = Nothing
                    Next
                    .Columns.Clear()
                    .Tag = Nothing
                End With
            Next

            '共通
            With Me
                '取得データをクリアする
                Call DenpyouData_SelectedItemAll_Disposed()

                '列追加削除ボタン関連の再設定
                Call DGV_CSV_ChangeColumsCount()

                ' After the stored info is cleared and the column buttons are reset,
                ' Change_StdChange(False) is called to finish the reset.
                Call Change_StdChange(False)
            End With

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "DragDrop"

    Private Sub Txt_CsvFile_DragDrop(sender As Object, e As DragEventArgs) Handles Txt_CsvFile.DragDrop
        Try
            Dim FilePath As String = Nothing
            ' The text box and the CSV read are updated only when DragDropFileName returns a file
            ' name.
            If DragDropFileName(e, FilePath) Then
                CType(sender, TextBox).Text = FilePath
                Read_CSVFile()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Txt_CsvFile_DragEnter(sender As Object, e As DragEventArgs) Handles Txt_CsvFile.DragEnter
        Try

            ' DragEnterFileName is given the file mode and the "CSV" extension to decide whether
            ' the drop is accepted.
            Call DragEnterFileName(FileOrFolder.File, e, "CSV")
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "開始行数変更 イベント"

    Private Sub NUD_TitleRowCount_ValueChanged(sender As Object, e As EventArgs) Handles NUD_TitleRowCount.ValueChanged
        Try
            Call NUD_TitleRowCount_ValueChanged_Sub()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub NUD_TitleRowCount_ValueChanged_Sub()
        Try
            ' Row hiding applies only when index 1 is selected; index 0 exits, and any other index
            ' does nothing.
            Select Case Cmb_StdFile.SelectedIndex
                Case 0
                    '横位置(設定基準)
                    Exit Sub
                Case 1
                    '縦位置(設定基準)
                    Dim dgv As DataGridView = GetSelectDGV()
                    ' A grid with a single row has nothing below row 0 to hide.
                    If dgv.RowCount > 1 Then
                        Dim maxValue As Integer = Convert.ToInt32(NUD_TitleRowCount.Maximum)
                        Dim Visible As Boolean
                        ' A value of 0 hides the column headers and shows every row. Any other
                        ' value shows the headers and hides rows 1 to Value. Row 0 is never
                        ' changed. Example: value 2 on 6 rows hides rows 1 and 2 and shows rows 3
                        ' to 5.
                        If NUD_TitleRowCount.Value = 0 Then
                            Visible = False
                        Else
                            Visible = True
                        End If
                        dgv.ColumnHeadersVisible = Visible
                        ' The loop limit is clamped to the last row index so Rows(Lp) stays in
                        ' range.
                        If maxValue > dgv.RowCount - 1 Then
                            maxValue = dgv.RowCount - 1
                        End If

                        For Lp As Integer = 1 To maxValue
                            If Lp <= NUD_TitleRowCount.Value Then
                                dgv.Rows(Lp).Visible = Not Visible
                            Else
                                dgv.Rows(Lp).Visible = True
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub
    Private Sub NUD_SelectTitle_ValueChanged(sender As Object, e As EventArgs) Handles NUD_SelectTitle.ValueChanged
        Try
            Call NUD_SelectTitle_ValueChanged_Sub()
        Catch ex As Exception
            ' Exit Sub here only leaves the handler; the exception is not reported.
            Exit Sub
        Finally

        End Try

    End Sub

    Private Sub NUD_SelectTitle_ValueChanged_Sub()
        Try
            Dim dgv As DataGridView = GetSelectDGV()
            If dgv.RowCount > 1 Then
                Dim maxValue As Integer = Convert.ToInt32(NUD_SelectTitle.Maximum)
                Dim Visible As Boolean
                If NUD_SelectTitle.Value = 0 Then
                    Visible = False
                Else
                    Visible = True
                End If
                dgv.ColumnHeadersVisible = Visible
                If Visible Then
                    ' The chosen row's cell texts become the column headers, with the row index
                    ' clamped to the last row. Example: value 9 on 5 rows uses row 4.
                    Dim SetTitle As Integer = Convert.ToInt32(NUD_SelectTitle.Value)
                    If SetTitle >= dgv.RowCount - 1 Then
                        SetTitle = dgv.RowCount - 1
                    End If
                    For Lp As Integer = 0 To dgv.Columns.Count - 1
                        dgv.Columns(Lp).HeaderText = CType(dgv.Rows(SetTitle).Cells(Lp).Value, String)
                    Next
                End If
                ' The loop limit is clamped to the last row index so Rows(Lp) stays in range.
                If maxValue >= dgv.RowCount - 1 Then
                    maxValue = dgv.RowCount - 1
                End If
                ' Rows 1 to the chosen value are hidden while headers are shown; with value 0
                ' every row is shown and the headers are hidden.
                For Lp As Integer = 1 To maxValue
                    If Lp <= NUD_SelectTitle.Value Then
                        dgv.Rows(Lp).Visible = Not Visible
                    Else
                        dgv.Rows(Lp).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception

        Finally
        End Try
    End Sub

#End Region
End Class
