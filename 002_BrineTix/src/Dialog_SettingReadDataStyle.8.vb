' Builds CSV preview grids for this dialog: the first line of the chosen CSV file becomes the
' column headers, and each later line becomes a read-only row, up to a row cap. Row 0 of each
' column holds a combo box for mapping that column to a data item. Each grid's Tag holds an index
' array that the combo handlers use so that each item sits in at most one column, and the combo
' list is owner-drawn and colored by header, meisai or footer style. Other handlers switch the
' input-mode panels and enable the column buttons from the grid selection. Helpers shared by the
' four CSV grids enable the layout-read button and append a silver column-number row. A second
' grid writes fixed values back, and edits per-row conditions through a sub-dialog.
Imports BrineTix.CYRIBEX_Denpyou_CSV_Info
Imports BrineTix.CYRIBEX_DenpyoDataInfo

Partial Public Class Dialog_SettingReadDataStyle
    Inherits Form

#Region " CSVファイル "

    ''' <summary>
    ''' 既存のCSVファイルのデータを読み込み
    ''' </summary>
    Private Sub Read_CSVFile()

        ' Any exception is swallowed here. A failure part-way through leaves the grids partly
        ' built, and the two trailing refresh calls are skipped.
        Try
            ' The Using block disposes the reader on every exit, including the GoTo jumps to
            ' labels outside it.
            Using DisposableObj_CYRIBEXCsv As New CYRIBEXCsv

                '文字セット
                DisposableObj_CYRIBEXCsv.Encode = CType(Cls_Denpyo_ReadData_Info.Cls_Encode.Clone, System.Text.Encoding)

                '区切り文字
                Dim StrVal_Delimiters As String
                StrVal_Delimiters = GetSelectDelimiters(NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA)

                ' Only the reads in the data loop use this flag. The header read below is judged
                ' by whether the array comes back Nothing.
                Dim BlnRet As Boolean
                '読み込み初期処理
                DisposableObj_CYRIBEXCsv.DataRead_Init(Txt_CsvFile.Text, StrVal_Delimiters)

                Dim IntVal_ReadLIne As Integer = 0

                Dim StrArry() As String = Nothing
                '１行読み込み
                DisposableObj_CYRIBEXCsv.DataRead_OnwLine(StrArry)
                ' When the file has no first line, the message is shown and control jumps past all
                ' grid building. The button state and number row are still refreshed at GotoEnd.
                If StrArry Is Nothing Then
                    NSDMsgBox("データが読み込めません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                    GoTo GotoEnd
                End If
                '全項目可変の場合はStd＝手動、固定項目のレイアウトにする
                Change_StdChange(True)

                Dim IntVal_ColumnsCount As Integer = 0
                Dim StrVal_CsvColumnName As String = Nothing
                Dim StrVal_NowCsvColumnName As String = Nothing
                Dim ClsItem As CYRIBEX_PG_EditGridInfo = Nothing

                Dim Int_IndexNO As Integer() = Nothing
                Dim Int_IndexNO_Empty1 As Integer() = Nothing
                Dim Int_IndexNO_Empty2 As Integer() = Nothing

                Dim Int_IndexNO_L3 As Integer() = Nothing
                Dim Int_IndexNO_Empty1_L3 As Integer() = Nothing

                ' Fills ClsItem with the grids to build (Cls_DGV) and, per grid, the item list for
                ' its combo boxes (Cls_DItemList). Both are indexed in step with Int_SetIndex.
                GetEditGridInfo(ClsItem)

                'タイトルバー
                For IntVal_LoopCnt1 As Integer = 0 To ClsItem.Int_SetIndex.Length - 1

                    ' Each grid gets the same header line and the same data lines. Only the combo
                    ' item list differs per grid.
                    With ClsItem.Cls_DGV(IntVal_LoopCnt1)
                        Try
                            .SelectionMode = DataGridViewSelectionMode.CellSelect
                            ' One column per header field. Row 0 holds the mapping combos, and row
                            ' 1 repeats the header text.
                            .ColumnCount = StrArry.Length
                            .RowCount = 2

                            Dim NSDPG As CYRIBEX_PG_GridInfo = New CYRIBEX_PG_GridInfo
                            'インデックス作成
                            ReDim NSDPG.Int_SelectedIndex(ClsItem.Cls_DItemList(IntVal_LoopCnt1).Length + 1)
                            ' -1 marks a combo entry that no column has chosen yet.
                            For IntVal_LoopCnt2 As Integer = 0 To NSDPG.Int_SelectedIndex.Length - 1
                                NSDPG.Int_SelectedIndex(IntVal_LoopCnt2) = -1
                            Next

                            ' Template cell, cloned into every column below. Its first entry is a
                            ' blank item, so combo index 0 means "no mapping".
                            Dim dcb As New DataGridViewComboBoxCell
                            Dim 空白NSD_DenpyoDataInfo As New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                            dcb.Items.Add(空白NSD_DenpyoDataInfo)

                            If Cls_DataCheckItem Is Nothing = False Then
                                Cls_DataCheckItem = Nothing
                            End If

                            ' A new data-check item is made for each grid. The shared field
                            ' therefore ends up holding the instance built for the last grid.
                            Cls_DataCheckItem = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                            Cls_DataCheckItem.Name = "データ確認"
                            Cls_DataCheckItem.ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                            dcb.Items.Add(Cls_DataCheckItem)

                            For IntVal_LoopCnt2 As Integer = 0 To ClsItem.Cls_DItemList(IntVal_LoopCnt1).Length - 1

                                Dim DispStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DISP_STYLE
                                DispStyle = CType(ClsItem.Cls_DItemList(IntVal_LoopCnt1)(IntVal_LoopCnt2), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item).DispStyle

                                ' Fully hidden items are left out of the combo list. This shifts
                                ' the combo positions of later items, so slot positions track
                                ' combo positions and not item-list positions.
                                Select Case DispStyle
                                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect
                                        Continue For
                                End Select


                                dcb.Items.Add(ClsItem.Cls_DItemList(IntVal_LoopCnt1)(IntVal_LoopCnt2))

                            Next

                            For IntVal_LoopCnt2 As Integer = 0 To StrArry.Length - 1
                                .Columns(IntVal_LoopCnt2).HeaderText = StrArry(IntVal_LoopCnt2)

                                If String.IsNullOrEmpty(StrVal_CsvColumnName) = False Then
                                    StrVal_CsvColumnName &= ","
                                End If
                                StrVal_CsvColumnName &= .Columns(IntVal_LoopCnt2).HeaderText

                                .Rows.Item(1).Cells(IntVal_LoopCnt2).Value = StrArry(IntVal_LoopCnt2)
                                .Columns(IntVal_LoopCnt2).SortMode = DataGridViewColumnSortMode.NotSortable

                                Dim c As New DataGridViewComboBoxCell
                                ' Each column gets its own clone, so choosing a value in one
                                ' column does not change the others.
                                c = CType(dcb.Clone, DataGridViewComboBoxCell)
                                c.DisplayMember = "Name"
                                '列にコピー
                                .Rows(0).Cells(IntVal_LoopCnt2) = c

                            Next

                            .RowHeadersVisible = True
                            ' Freezing row 0 keeps the mapping combos in view while the data rows
                            ' scroll.
                            .Rows(0).Frozen = True
                            .ReadOnly = False
                            .Tag = Nothing
                            ' SelectionChanged reads this grid-info object back from Tag to track
                            ' which column holds each combo entry.
                            .Tag = NSDPG

                            IntVal_ColumnsCount = .ColumnCount

                        Catch ex As Exception

                        Finally
                            .SelectionMode = DataGridViewSelectionMode.FullColumnSelect
                        End Try
                    End With
                Next

                Dim IntVal_items As Integer
                Dim StrArry_Line() As String
                ' Each remaining line of the file is read until the reader returns False.
                While True

                    'タイトルデータの場合はﾌﾟﾚﾋﾞｭｰオブジェクトにセットしない

                    StrArry_Line = Nothing
                    '１行読み込み
                    BlnRet = DisposableObj_CYRIBEXCsv.DataRead_OnwLine(StrArry_Line)
                    If BlnRet = False Then
                        Exit While
                    End If
                    IntVal_items = StrArry_Line.Length
                    ' Fields beyond the header width are dropped. Shorter lines leave their
                    ' trailing cells empty.
                    If IntVal_items > StrArry.Length Then
                        IntVal_items = StrArry.Length
                    End If

                    For IntVal_LoopCnt1 As Integer = 0 To ClsItem.Int_SetIndex.Length - 1

                        With ClsItem.Cls_DGV(IntVal_LoopCnt1)

                            ' Reaching the cap in any grid jumps out of both loops, so no more of
                            ' the file is read for any grid.
                            If .RowCount = CstInt_MaxRowCount Then
                                GoTo GotoNext
                            End If
                            .RowCount += 1


                            For IntVal_LoopCnt2 As Integer = 0 To IntVal_items - 1
                                ' The new row is the last one, which is why RowCount - 1 is used
                                ' as the index.
                                With ClsItem.Cls_DGV(IntVal_LoopCnt1).Rows.Item(.RowCount - 1).Cells(IntVal_LoopCnt2)
                                    .Value = StrArry_Line(IntVal_LoopCnt2)
                                End With

                            Next

                            '操作(変更)不可
                            .Rows.Item(.RowCount - 1).ReadOnly = True

                        End With

                    Next

                End While

GotoNext:

                ' Runs only after grids were built. The jump from the empty-file case lands below
                ' this call.
                NUD_TitleRowCount_ValueChanged_Sub()

            End Using

GotoEnd:

            ' These run even when the file was empty, so the layout-read button and the number row
            ' match the current grids.
            DGV_CSV_ChangeColumsCount()
            DGV_CSV_SetLastRowColNo()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " 【共通】 "

    ''' <summary>
    ''' 標準入力ファイル切り替え
    ''' </summary>
    Private Sub Cmb_StdFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_StdFile.SelectedIndexChanged
        Try
            ' Exceptions from the switch are swallowed so that a failed switch does not end the
            ' dialog.
            Cmb_StdFile_SelectedIndexChanged_Sub()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 標準入力ファイル切り替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Cmb_StdFile_SelectedIndexChanged_Sub()

        Try

            Dim BlnVal_Mode As Boolean

            ' The loop variable is typed as the style enum, so panel positions line up with the
            ' enum values and with the combo index.
            For IntVal_LoopCnt1 As NSD_D_CSV_FILE_STD_STYLE = 0 To Cls_P_Std.Length - 1

                ' Only the panel at the selected index is enabled and shown. Every other panel is
                ' hidden and disabled.
                If Cmb_StdFile.SelectedIndex = IntVal_LoopCnt1 Then
                    BlnVal_Mode = True
                Else
                    BlnVal_Mode = False
                End If

                Cls_P_Std(IntVal_LoopCnt1).Enabled = BlnVal_Mode
                Cls_P_Std(IntVal_LoopCnt1).Visible = BlnVal_Mode

                Select Case IntVal_LoopCnt1

                    Case Is = NSD_D_CSV_FILE_STD_STYLE.Style_Existing_CsvFile

                        ' The CSV-file info object is created only once. A value that already
                        ' exists is kept across later switches.
                        If Cls_Denpyo_ReadData_Info.Cls_Csv_Info Is Nothing = False Then
                            Continue For
                        End If

                        Cls_Denpyo_ReadData_Info.Cls_Csv_Info = New NSD_CSV_FileInfo

                    Case Is = NSD_D_CSV_FILE_STD_STYLE.Style_Setting_Columns

                        ' This branch runs whenever the loop reaches this style, whether or not it
                        ' is the one selected. So every switch clears the manual-layout grid's
                        ' columns and resets its rows and Tag.
                        Dim commandDataGridView1 As DataGridView = GetSelectDGV(NSD_DenpyoDataInfo.NSDReadData_Type.None)
                        With commandDataGridView1
                            .SelectionMode = DataGridViewSelectionMode.CellSelect
                            '標準が手動のみ
                            .RowCount = CstInt_MaxRowCount
                            .RowHeadersVisible = False
                            .Rows(0).Frozen = True
                            .ReadOnly = True
                            .Columns.Clear()
                            ' Clearing Tag makes the next DGV_CSV_SetLastRowColNo take the grid's
                            ' current row count as its last row, not CstInt_MaxRowCount.
                            .Tag = Nothing
                        End With

                        DGV_CSV_ChangeColumsCount()

                End Select

            Next


            ' Refreshes the column buttons for the newly shown mode.
            DGV_CSV_SelectionChanged_Sub()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " データグリッドビュー "

    ''' <summary>
    ''' Entering a combo cell opens its drop-down by sending F4. When BlnCls_SkipDropDownList is
    ''' set, the next combo entry is let through without opening, and the flag is cleared. Entering
    ''' any other cell also clears the flag.
    ''' </summary>
    Private Sub DGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CSV_1.CellEnter, DGV_CSV_2_Header.CellEnter, DGV_CSV_2_Meisai.CellEnter, DGV_CSV_2_Footer.CellEnter, DGV_Recode_1.CellEnter, DGV_2.CellEnter, DGV_Recode_2_Header.CellEnter, DGV_Recode_2_Meisai.CellEnter, DGV_Recode_2_Footer.CellEnter

        Try

            Dim commanddgv As DataGridView = sender

            If e.RowIndex <> -1 Then
                If e.ColumnIndex <> -1 Then
                    If TypeOf commanddgv.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewComboBoxCell Then
                        If BlnCls_SkipDropDownList Then
                            BlnCls_SkipDropDownList = False
                        Else
                            SendKeys.Send("{F4}")
                        End If
                    Else
                        BlnCls_SkipDropDownList = False
                    End If
                End If
            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Handlers are hooked only for the combos in row 0, the mapping row. The column index is
    ''' stored in the editing control's Tag so that the change handler knows which column the choice
    ''' belongs to.
    ''' </summary>
    Private Sub DGV_CSV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV_CSV_1.EditingControlShowing, DGV_CSV_2_Header.EditingControlShowing, DGV_CSV_2_Meisai.EditingControlShowing, DGV_CSV_2_Footer.EditingControlShowing
        Try

            If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then

                Dim DGV As DataGridView = sender
                If DGV.CurrentCell.RowIndex = 0 Then

                    Cls_DataGridViewComboBox = e.Control
                    Cls_DataGridViewComboBox.Tag = DGV.CurrentCell.ColumnIndex

                    AddHandler Cls_DataGridViewComboBox.SelectedIndexChanged, AddressOf DataGridViewComboBox_SelectedIndexChanged

                    ' //--- イベントハンドラを追加 ---//
                    Cls_DataGridViewComboBox.DrawMode = DrawMode.OwnerDrawFixed                                                             ' 描画方法を所有者描画に変更
                    AddHandler Cls_DataGridViewComboBox.DrawItem, AddressOf DataGridViewComboBox_DrawItem                                   ' DrawItem イベントにイベントハンドラを追加

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' DataGridView reuses its editing control across edits, so both handlers are removed here.
    ''' Left attached, they would be added again on every edit and run several times per change.
    ''' </summary>
    Private Sub DGV_CSV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CSV_1.CellEndEdit, DGV_CSV_2_Header.CellEndEdit, DGV_CSV_2_Meisai.CellEndEdit, DGV_CSV_2_Footer.CellEndEdit
        Try
            If Cls_DataGridViewComboBox Is Nothing = False Then

                ' //--- イベントハンドラを削除 ---//
                RemoveHandler Cls_DataGridViewComboBox.SelectedIndexChanged, AddressOf DataGridViewComboBox_SelectedIndexChanged        ' SelectedIndexChanged イベントからイベントハンドラを削除
                RemoveHandler Cls_DataGridViewComboBox.DrawItem, AddressOf DataGridViewComboBox_DrawItem

                Cls_DataGridViewComboBox.Tag = Nothing

                Cls_DataGridViewComboBox = Nothing

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the slot array consistent. A slot holds the column that chose that combo entry.
    ''' </summary>
    Private Sub DataGridViewComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' The grid is taken from GetSelectDGV, not from the sender, and its Tag must hold the
            ' grid-info set by Read_CSVFile.
            Dim DGV As DataGridView = GetSelectDGV(NSD_DenpyoDataInfo.NSDReadData_Type.None)
            Dim ClsNSDPG As CYRIBEX_PG_GridInfo
            ClsNSDPG = DGV.Tag

            Dim CommandComboBoxEditingControl As DataGridViewComboBoxEditingControl = sender
            If CommandComboBoxEditingControl.SelectedIndex <> -1 Then

                ' Example: column 2 switches from entry 4 to entry 3, which column 5 holds. Slot 4
                ' is reset to -1. Column 5's combo cell is cleared. Slot 3 becomes 2.
                Dim IntVal_NowIndex As Integer = ClsNSDPG.Int_SelectedIndex(CommandComboBoxEditingControl.SelectedIndex)
                ' The entry this column held before no longer belongs to it.
                For IntVal_LoopCnt1 As Integer = 0 To ClsNSDPG.Int_SelectedIndex.Length - 1
                    If ClsNSDPG.Int_SelectedIndex(IntVal_LoopCnt1) = CType(CommandComboBoxEditingControl.Tag, Integer) Then
                        ClsNSDPG.Int_SelectedIndex(IntVal_LoopCnt1) = -1
                    End If
                Next
                ' If another column already held this entry, that column's combo value is cleared,
                ' so an entry is shown in at most one column.
                If ClsNSDPG.Int_SelectedIndex(CommandComboBoxEditingControl.SelectedIndex) <> -1 Then
                    DGV.Rows(0).Cells(ClsNSDPG.Int_SelectedIndex(CommandComboBoxEditingControl.SelectedIndex)).Value = vbNullString
                End If

                '空白以外
                If CommandComboBoxEditingControl.SelectedIndex <> 0 Then
                    ClsNSDPG.Int_SelectedIndex(CommandComboBoxEditingControl.SelectedIndex) = CType(CommandComboBoxEditingControl.Tag, Integer)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DataGridViewComboBox_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Try

            ' Draws one combo entry. The selected entry uses system highlight colors. Other
            ' entries are filled with the color for their header, meisai or footer style.
            Dim commandDataGridViewComboBoxEditingControl As DataGridViewComboBoxEditingControl = sender
            '背景描画
            e.DrawBackground()

            ' Every combo item is expected to be a data item here, since its Name is the text
            ' drawn.
            Dim strCYRIBEXDenpyoDataInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = commandDataGridViewComboBoxEditingControl.Items(e.Index)                             ' リストボックスに表示する項目の取得
            Dim itemColor As Color

            If (e.State And DrawItemState.Selected) <> 0 Then
                e.Graphics.FillRectangle(SystemBrushes.Highlight, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))        ' 描画を行う
                e.Graphics.DrawString(strCYRIBEXDenpyoDataInfo.Name, e.Font, SystemBrushes.HighlightText, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))       ' 文字列を描画する
            Else
                ' Items with none of the three styles keep itemColor at its default value, so the
                ' fill leaves the drawn background as it is.
                Select Case strCYRIBEXDenpyoDataInfo.HeaderStyle

                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                        itemColor = ClsPub_BackColor_Header

                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                        itemColor = ClsPub_BackColor_Meisai

                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                        itemColor = ClsPub_BackColor_Footer

                End Select

                Using BorderBrush As System.Drawing.SolidBrush = New SolidBrush(itemColor)
                    e.Graphics.FillRectangle(BorderBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End Using

                Using BorderBrush As System.Drawing.SolidBrush = New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(strCYRIBEXDenpyoDataInfo.Name, e.Font, BorderBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))       ' 文字列を描画する
                End Using

            End If

            ' //--- フォーカスを示す四角形を描画 ---//
            e.DrawFocusRectangle()       ' 該当アイテムにフォーカス時に描かれる点線の描画

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " グリッドプレビュー"

    ''' <summary>
    ''' Every selection change in the four CSV grids re-evaluates the column buttons.
    ''' </summary>
    Private Sub DGV_CSV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_CSV_1.SelectionChanged, DGV_CSV_2_Header.SelectionChanged, DGV_CSV_2_Meisai.SelectionChanged, DGV_CSV_2_Footer.SelectionChanged
        Try
            DGV_CSV_SelectionChanged_Sub()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' グリッドプレビュー部分選択した時のファンクション移動制限
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DGV_CSV_SelectionChanged_Sub()

        ' Only the manual column-setting mode continues. In the existing-CSV mode, or with no
        ' selection, the buttons are left untouched.
        Select Case Cmb_StdFile.SelectedIndex

            Case Is = NSD_D_CSV_FILE_STD_STYLE.Style_Setting_Columns

            Case Is = NSD_D_CSV_FILE_STD_STYLE.Style_Existing_CsvFile
                'CSVファイル
                Exit Sub

            Case Else
                Exit Sub
        End Select


        Try

            Dim commandDataGridView As DataGridView

            Dim Bln_MoveLeft As Boolean
            Dim Bln_MoveRight As Boolean
            Dim commandDataGridViewColumn As DataGridViewColumn

            commandDataGridView = GetSelectDGV(NSD_DenpyoDataInfo.NSDReadData_Type.None)
            With commandDataGridView
                ' With no column selected, all the per-column buttons are disabled.
                If .SelectedColumns Is Nothing OrElse .SelectedColumns.Count = 0 Then
                    '列選択を解除した場合
                    Btn_InsertCol.Enabled = False
                    Btn_DelCol.Enabled = False
                    Btn_Property.Enabled = False
                    Btn_MoveLeftCol.Enabled = False
                    Btn_MoveRightCol.Enabled = False
                Else
                    Bln_MoveLeft = True
                    Bln_MoveRight = True
                    ' Move-left is disabled if any selected column is in the first display
                    ' position, and move-right if any is in the last. Both checks use
                    ' DisplayIndex, so columns the user has reordered are judged by where they
                    ' appear.
                    For Each commandDataGridViewColumn In .SelectedColumns
                        If commandDataGridViewColumn.DisplayIndex = 0 Then
                            '先頭の列の場合
                            Bln_MoveLeft = False
                        End If
                        If commandDataGridViewColumn.DisplayIndex = .Columns.Count - 1 Then
                            '末尾の列の場合
                            Bln_MoveRight = False
                        End If

                    Next

                    Btn_MoveLeftCol.Enabled = Bln_MoveLeft
                    Btn_MoveRightCol.Enabled = Bln_MoveRight

                    Btn_DelCol.Enabled = True

                    If .SelectedColumns.Count = 1 Then

                        ' The column's Tag must hold a data item. Dummy columns have no editable
                        ' properties.
                        Dim ClsItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = .SelectedColumns.Item(0).Tag
                        Select Case ClsItem.ItemDataStyle
                            Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                                Btn_Property.Enabled = False
                            Case Else
                                Btn_Property.Enabled = True
                        End Select

                    Else
                        Btn_Property.Enabled = False
                    End If

                    ' Inserting is allowed only relative to a single selected column.
                    Btn_InsertCol.Enabled = (.SelectedColumns.Count = 1)
                End If

                ' Delete-all and sample output depend only on the grid having columns, whatever
                ' the selection.
                Btn_DelAllCol.Enabled = Not (.ColumnCount = 0)
                Btn_OutSample.Enabled = Not (.ColumnCount = 0)

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' データサンプル文字列取得(日付変換等）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSampleDataValue(ByVal ClsItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item, ByVal IntVal_Loop1 As Integer, ByVal IntVal_Loop2 As Integer, ByVal IntVal_Loop3 As Integer) As String

        ' Returns Nothing for dummy items. Data-check items use DataCheckData, and all other items
        ' use SampleData. Placeholders are then replaced using IntVal_Loop1 as the sample row
        ' number.
        Dim StrVal_SampleData As String = Nothing

        Try

            Select Case ClsItem.ItemDataStyle

                Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                    StrVal_SampleData = Nothing

                Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                    StrVal_SampleData = ClsItem.DataCheckData

                Case Else
                    StrVal_SampleData = ClsItem.SampleData

            End Select

            If String.IsNullOrEmpty(StrVal_SampleData) = False Then
                Dim IntVal_Number As Integer = 0
                ' Counts down from 20 so that longer tokens are replaced first. Otherwise,
                ' replacing "\CHK0-1" would also match the start of "\CHK0-12" and leave a stray
                ' "2".
                For IntLoopCnt1 As Integer = 20 To 1 Step -1

                    ' \CHK0-n cycles from 0 to n. Example: with n = 3, row 5 gives (5-1) Mod 4 =
                    ' 0, and row 4 gives 3.
                    IntVal_Number = ((IntVal_Loop1 - 1) Mod (IntLoopCnt1 + 1))
                    StrVal_SampleData = StrVal_SampleData.Replace("\CHK0-" & IntLoopCnt1.ToString, IntVal_Number.ToString)

                    ' \CHK1-n cycles from 1 to n, with a remainder of 0 turned into 1. Example:
                    ' with n = 3, rows 1 to 4 give 1, 2, 3, and 0 becomes 1.
                    IntVal_Number = IntVal_Loop1 Mod (IntLoopCnt1 + 1)
                    If IntVal_Number = 0 Then
                        IntVal_Number = 1
                    End If
                    StrVal_SampleData = StrVal_SampleData.Replace("\CHK1-" & IntLoopCnt1.ToString, IntVal_Number.ToString)

                Next

                'NO
                StrVal_SampleData = StrVal_SampleData.Replace("\NO", IntVal_Loop1.ToString)

            End If

        Catch ex As Exception

        End Try


        ' A null sample string is returned as it came, with no replacement applied.
        Return StrVal_SampleData

    End Function

    ''' <summary>
    ''' あらゆる場合を考えて、全ての読み込み場所の中から最大の列数を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DGV_CSV_ChangeColumsCount()

        Try

            ' Stops at the first of the four CSV grids that has any columns. The layout-read
            ' button is enabled exactly when one does.
            Dim BlnVal_List As Boolean = False
            Dim IntVal_Loop1 As Integer
            For IntVal_Loop1 = 0 To 3

                Dim commandDataGridView As DataGridView = Nothing
                Select Case IntVal_Loop1
                    Case 0
                        commandDataGridView = DGV_CSV_1
                    Case 1
                        commandDataGridView = DGV_CSV_2_Header
                    Case 2
                        commandDataGridView = DGV_CSV_2_Meisai
                    Case 3
                        commandDataGridView = DGV_CSV_2_Footer
                End Select


                ' A grid with columns means the header list has been built.
                If BlnVal_List = False Then
                    '取得でリストが作成される
                    BlnVal_List = commandDataGridView.Columns.Count > 0
                End If

                If BlnVal_List = True Then
                    Exit For
                End If

            Next

            '項目読込ボタン
            Btn_GetDataLayoutInfo.Enabled = BlnVal_List

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a cell acts as the Properties button, but only when the selection handler
    ''' has enabled it.
    ''' </summary>
    Private Sub DGV_CSV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CSV_1.CellDoubleClick, DGV_CSV_2_Header.CellDoubleClick, DGV_CSV_2_Meisai.CellDoubleClick, DGV_CSV_2_Footer.CellDoubleClick

        Try

            If Btn_Property.Enabled Then
                Btn_Property.PerformClick()
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Appends a silver row after the last row of each CSV grid that has columns, showing each
    ''' column's position as a number or letters, depending on the system setting.
    ''' </summary>
    Private Sub DGV_CSV_SetLastRowColNo()

        Try

            Dim IntVal_Loop1 As Integer
            For IntVal_Loop1 = 0 To 3

                Dim commandDataGridView As DataGridView = Nothing
                Select Case IntVal_Loop1
                    Case 0
                        commandDataGridView = DGV_CSV_1
                    Case 1
                        commandDataGridView = DGV_CSV_2_Header
                    Case 2
                        commandDataGridView = DGV_CSV_2_Meisai
                    Case 3
                        commandDataGridView = DGV_CSV_2_Footer
                End Select

                With commandDataGridView

                    ' Grids with no columns are skipped. They get no number row.
                    If .Columns.Count = 0 Then
                        Continue For
                    End If

                    ' Tag Nothing means the grid has not been marked yet. Example: a grid with 5
                    ' rows and no Tag gets row 5 appended and numbered, and is marked "SetMaxRow".
                    ' Later calls use CstInt_MaxRowCount as the row before the number row. Grids
                    ' built by Read_CSVFile carry a grid-info Tag, so they take this later path.
                    Dim IntVal_LastRow As Integer = CstInt_MaxRowCount
                    If .Tag Is Nothing Then
                        IntVal_LastRow = .RowCount
                        .Tag = "SetMaxRow"
                    End If

                    ' The number row is appended only when the grid holds exactly the expected row
                    ' count. A grid with fewer rows is left without one.
                    If .RowCount = IntVal_LastRow Then
                        .RowCount += 1
                    End If

                    ' With the number row in place, the labels are rewritten on each call, so they
                    ' follow column reordering.
                    If .RowCount = IntVal_LastRow + 1 Then

                        With .Rows(IntVal_LastRow)

                            For IntVal_Loop11 As Integer = 0 To .Cells.Count - 1
                                .Cells(IntVal_Loop11).Style.BackColor = Color.Silver
                                .Cells(IntVal_Loop11).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                                ' DisplayIndex is used, so the labels follow the visible order,
                                ' not the order the columns were added.
                                Dim IntVal_Seq As Integer = commandDataGridView.Columns(IntVal_Loop11).DisplayIndex

                                Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                                        .Cells(IntVal_Loop11).Value = IntVal_Seq + 1

                                    Case Is = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet
                                        Using DisposableObj_32 As New CYRIBEXExcel
                                            ' Letter-style labels come from the CYRIBEXExcel
                                            ' helper, one new instance per cell, disposed at once.
                                            .Cells(IntVal_Loop11).Value = DisposableObj_32.AlphabetNumber(IntVal_Seq + 1, 1)
                                        End Using

                                End Select
                            Next

                        End With

                    End If

                End With
            Next

        Catch ex As Exception

        End Try

    End Sub


#End Region

#Region " 入力データ登録情報グリッドビュー "
    ''' <summary>
    ''' Writes the edited fixed value to the list item at the same row index. Grid rows are expected
    ''' to line up one-to-one with Cls_ItemList.
    ''' </summary>
    Private Sub DGV_2_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_2.CellEndEdit
        Try
            Select Case e.ColumnIndex
                Case CYRIBEXColumnsNo_2.Columns_FixValue
                    Cls_DDI_ChangeInfo.Cls_ItemList(e.RowIndex).Str_FixValue = CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A click in the conditions column opens the conditions dialog for that row's item.
    ''' </summary>
    Private Sub DGV_2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_2.CellContentClick

        Try
            Select Case e.ColumnIndex
                Case CYRIBEXColumnsNo_2.Columns_Conditions
                    Using DisposableObj_DialogSettingReadDataConditionsList As New Dialog_SettingReadDataConditionsList

                        With DisposableObj_DialogSettingReadDataConditionsList
                            .ItemName = DGV_2.Rows(e.RowIndex).HeaderCell.Value
                            ' Array Clone gives the dialog its own array of the same item objects.
                            .DenpyouDataItemInfo = CType(Cls_DenpyouData_ItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            CloneConditionsList(Cls_DDI_ChangeInfo.Cls_ItemList(e.RowIndex).Cls_Conditions, .ItemConditionList)

                            ' The row's conditions are written back only when the dialog returns
                            ' OK. Cancel leaves them as they were.
                            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                CloneConditionsList(.ItemConditionList, Cls_DDI_ChangeInfo.Cls_ItemList(e.RowIndex).Cls_Conditions)
                                ' The cell style shows whether the row has a conditions list. It
                                ' uses the default style when there is none and the changed-font
                                ' style when there is.
                                If .ItemConditionList Is Nothing Then
                                    DGV_2.Rows(e.RowIndex).Cells(CYRIBEXColumnsNo_2.Columns_Conditions).Style = Cls_DefaultCellStyle
                                Else
                                    DGV_2.Rows(e.RowIndex).Cells(CYRIBEXColumnsNo_2.Columns_Conditions).Style = Cls_ChangeFontStyle
                                End If
                            End If

                        End With


                    End Using
            End Select

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
