' Event handlers for a form that configures how 伝票 data is read, either as a CSV file or as a
' record-unit file, with header, detail (明細) and footer layouts. The file-format radio buttons
' call the header/detail sub, and that sub swaps which panels and footer tabs are shown. Each read
' type keeps its chosen item list in a form field and shows it as grid rows whose Tag holds the
' item; the add and property buttons edit these lists through getprint dialogs and then add or
' update rows. A data-layout file can prefill the edit grids' combo cells and the title-row
' counts, and the reset button restores the current tab's settings after confirmation.
Imports NSD_GetDenpyou
Imports getprint
Imports NSD_NSDDCtrl

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "変数定義"
    '伝票読込定義情報
    '初期化用
    'CSVファイル変更情報
    'データレイアウトファイル
    'セットした項目：全体（ヘッダー+明細）、ヘッダー+フッター、ヘッダー、明細、フッター
    '表示行数：ヘッダー+明細、ヘッダー、明細、フッター
    '行数を表示するフラグ
    '前のデータの読込種類
    '設定基準用
#End Region

    ''' <summary>
    ''' Loads a data-layout file chosen by the user and copies its saved item names and title-row
    ''' counts into this form. Nothing is changed if the dialog is cancelled or the file's 伝票 style
    ''' differs from the one being edited.
    ''' </summary>
    Private Sub Btn_GetDataLayoutInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_GetDataLayoutInfo.Click
        Try
            Using OpDia As New OpenFileDialog
                Const DataLayout_Default_Extension As String = "NDLF"  '新規作成時の拡張子
                With OpDia
                    .Filter = _
                        "データレイアウトファイル (*." & DataLayout_Default_Extension & ")|" _
                        & "*." & DataLayout_Default_Extension & "|" _
                        & "すべてのファイル (*.*)|*.*"
                    .Multiselect = False
                    .ReadOnlyChecked = True
                    .Title = "データレイアウトファイルを選択してください。"
                    ' Starts the dialog at the layout file name the form already holds.
                    .FileName = StrCls_DenpyoReadDataLayoutFileName
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Dim TmpCls_Denpyo_ReadData_Info As NSD_Denpyo_ReadData_Info = Nothing '伝票読込定義情報
                        Dim TmpCls_DenpyoDataInfo As New NSD_DenpyoDataInfo
                        ' Reads the layout file's definition into TmpCls_Denpyo_ReadData_Info. Any
                        ' read error goes to the outer Catch and its failure message.
                        TmpCls_DenpyoDataInfo.ReadInfo_DenpyouReadData(.FileName, TmpCls_Denpyo_ReadData_Info, False, True)
                        TmpCls_DenpyoDataInfo = Nothing
                        ' VB evaluates the two "=" from left to right, so this is (styleA =
                        ' styleB) = False, which is true exactly when the styles differ.
                        If TmpCls_Denpyo_ReadData_Info.IntCls_DenpyouStyle = Cls_Denpyo_ReadData_Info.IntCls_DenpyouStyle = False Then
                            NSDMsgBox("データレイアウトファイルの伝票種類が設定中の伝票種類と異なります。" & vbNewLine _
                                & "データレイアウトファイル情報の取込に失敗しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                            Exit Sub
                        End If
                        Dim EditGridInfo As CYRIBEX_PG_EditGridInfo = Nothing '表示項目
                        ' A file with no CSV section imports nothing and leaves the grids and
                        ' counts as they are.
                        If TmpCls_Denpyo_ReadData_Info.Cls_Csv_Info Is Nothing = False Then
                            ' Int_SetIndex(i) and Cls_DGV(i) are paired by position: entry i says
                            ' which saved list (0 to 4) fills grid i.
                            GetEditGridInfo(EditGridInfo)
                            With TmpCls_Denpyo_ReadData_Info.Cls_Csv_Info
                                Dim Cls_DenpyoData_SelectedItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item '対象のデータ
                                For i As Integer = 0 To EditGridInfo.Int_SetIndex.Length - 1
                                    ' Reset on each pass, so an index outside 0 to 4 selects no
                                    ' list and the grid is skipped.
                                    Cls_DenpyoData_SelectedItemInfo = Nothing
                                    Select Case EditGridInfo.Int_SetIndex(i)
                                        Case 0 '全体
                                            Cls_DenpyoData_SelectedItemInfo = .Cls_DenpyouData_SelectedItemInfo
                                        Case 1 'ヘッダー+フッター
                                            Cls_DenpyoData_SelectedItemInfo = .Cls_DenpyouData_SelectedHeaderFooterItemInfo
                                        Case 2 'ヘッダー
                                            Cls_DenpyoData_SelectedItemInfo = .Cls_DenpyouData_SelectedHeaderItemInfo
                                        Case 3 '明細
                                            Cls_DenpyoData_SelectedItemInfo = .Cls_DenpyouData_SelectedMeisaiItemInfo
                                        Case 4 'フッター
                                            Cls_DenpyoData_SelectedItemInfo = .Cls_DenpyouData_SelectedFooterItemInfo
                                    End Select
                                    If Cls_DenpyoData_SelectedItemInfo Is Nothing = False Then
                                        Dim Itemindex As Integer = 0
                                        Dim CmbItems As ArrayList = Nothing '項目名称
                                        Try
                                            CmbItems = New ArrayList
                                            ' The combo cell in row 0, column 0 supplies the valid
                                            ' names for the whole grid. Only saved names it offers
                                            ' are written, so an item unknown to this grid leaves
                                            ' its cell unchanged.
                                            Dim CmbCell As DataGridViewComboBoxCell = CType(EditGridInfo.Cls_DGV(i).Rows(0).Cells(0), DataGridViewComboBoxCell)
                                            For j As Integer = 0 To CmbCell.Items.Count - 1
                                                Dim Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = CmbCell.Items(j)
                                                ' Entries with no name, such as blank choices, are
                                                ' left out of the lookup list.
                                                If String.IsNullOrEmpty(Item.Name) = False Then
                                                    CmbItems.Add(Item.Name)
                                                End If
                                                Item = Nothing
                                            Next
                                            For j As Integer = 0 To Cls_DenpyoData_SelectedItemInfo.Length - 1
                                                ' The value goes to column j's own cell, whatever
                                                ' its DisplayIndex, so a saved item
                                                ' lands where column j is shown. A saved list longer
                                                ' than the grid's columns throws here; the inner
                                                ' Catch ends filling for this grid, and Finally
                                                ' still clears the name list.
                                                Itemindex = EditGridInfo.Cls_DGV(i).Columns(j).Index
                                                Dim cls_DDI_Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Cls_DenpyoData_SelectedItemInfo(j)
                                                If -1 <> CmbItems.IndexOf(cls_DDI_Item.Name) Then
                                                    EditGridInfo.Cls_DGV(i).Rows(0).Cells(Itemindex).Value = cls_DDI_Item.Name
                                                End If
                                                cls_DDI_Item = Nothing
                                            Next
                                            CmbCell = Nothing
                                        Catch ex As Exception
                                        Finally
                                            If CmbItems Is Nothing = False Then
                                                CmbItems.Clear()
                                                CmbItems = Nothing
                                            End If
                                        End Try
                                    End If
                                Next
                                ' These fields are copied only after every grid has been
                                ' processed, so a failure inside one grid's inner Try still lets
                                ' the counts load.
                                IntCls_DispTitleRow_HeaderMeisaiEqual = .Int_DispTitleRow_HeaderMeisaiEqual '表示行数：ヘッダー+明細
                                IntCls_DispTitleRow_HeaderMeisai = .Int_DispTitleRow_HeaderMeisai '表示行数：ヘッダー
                                IntCls_DispTitleRow_Header = .Int_DispTitleRow_Header  '表示行数：明細：ヘッダー
                                IntCls_DispTitleRow_Meisai = .Int_DispTitleRow_Meisai   '表示行数：明細
                                IntCls_DispTitleRow_Footer = .Int_DispTitleRow_Footer   '表示行数：フッター
                                ' The flag is set and the previous read type is cleared to None
                                ' before Set_DispTitleCount runs, so that call sees the newly
                                ' loaded counts.
                                BlnCls_DispTitleRowFlag = True  '行数を表示するフラグ
                                IntCls_BeforeReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None
                                Set_DispTitleCount()
                            End With
                        End If
                    Else
                        ' Cancelling the file dialog leaves every setting untouched.
                        Exit Sub
                    End If
                End With
            End Using
        Catch ex As Exception
            ' Grid cells filled before the exception keep their new values; only the remaining
            ' steps are skipped.
            NSDMsgBox("データレイアウトファイル情報の取込に失敗しました。" & vbNewLine & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the settings on the page of TabControl1 that is shown, after a Yes/No confirmation.
    ''' Tabs other than 0 to 2 do nothing, and any exception is ignored.
    ''' </summary>
    Private Sub Btn_ReturnStd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ReturnStd.Click
        Try
            Dim Errmsgstr As String 'エラーメッセージ
            Select Case TabControl1.SelectedIndex
                Case 0
                    Errmsgstr = "全体を標準に戻します。" & vbNewLine & _
                        "よろしいですか？"
                    If NSDMsgBox(Errmsgstr, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then
                        Cmb_CustomerPriorityNo.SelectedIndex = 0    '顧客優先No
                        Chk_Meisai.Checked = False                  '明細
                        Txt_Meisai01.Text = Nothing                 '明細外線
                        Txt_Meisai02.Text = Nothing                 '明細内線
                        ' Runs the detail checkbox's follow-up sub directly, so controls that
                        ' depend on Chk_Meisai match the cleared values even if setting Checked to
                        ' False raised no change event.
                        Chk_Meisai_CheckedChanged_Sub()
                        Txt_GroupBox.SetTextBox.Text = "0" '先頭から削除する行数
                        ' Calls the lost-focus logic by hand so "0" is processed as if the user
                        ' had typed it and left the box.
                        TextBox_LostFocus_Sub(Txt_GroupBox)
                        Cmb_GetCustomer.SelectedIndex = 0   '顧客取得方法
                        Cmb_GetGoods.SelectedIndex = 0      'アイテム取得方法
                        Cmb_GetDataMarkCheck.SelectedIndex = 0 '分類チェック
                    End If
                Case 1
                    Errmsgstr = "読込位置設定を標準に戻します。" & vbNewLine & _
                        "よろしいですか？"
                    If NSDMsgBox(Errmsgstr, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then
                        ' The grid and item list to clear are those of the read type currently
                        ' selected, not of every type.
                        Dim CheckRead_Type As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
                        Dim SelectDGV As DataGridView = GetSelectDGV(CheckRead_Type)
                        Dim tmpGridColumn As DataGridViewColumn
                        With SelectDGV
                            ' Column Tags are cleared before the columns themselves, and the
                            ' grid's own Tag is cleared after, so no item object stays linked to
                            ' the emptied grid.
                            For Each tmpGridColumn In .Columns
                                tmpGridColumn.Tag = Nothing
                            Next
                            .Columns.Clear()
                            .Tag = Nothing
                        End With
                        ' Releases the stored item list for this read type, leaving the field and
                        ' the now-empty grid consistent for the calls below.
                        DenpyouData_SelectedItemAll_Disposed(CheckRead_Type)
                        DGV_CSV_ChangeColumsCount()
                        Change_StdChange(False)
                        NUD_TitleRowCount.Value = 0
                    End If
                Case 2
                    Errmsgstr = "読込データ変更設定を標準に戻します。" & vbNewLine & _
                        "よろしいですか？"
                    If NSDMsgBox(Errmsgstr, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then
                        ' Walks the current change list by its own length and takes slot i from
                        ' the initial definition. If the initial list is shorter, the out-of-range
                        ' error is swallowed and slots already reset stay reset.
                        For i As Integer = 0 To Cls_DDI_ChangeInfo.Cls_ItemList.Length - 1
                            CloneConditionsList(Cls_Denpyo_ReadData_InitInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(i).Cls_Conditions, Cls_DDI_ChangeInfo.Cls_ItemList(i).Cls_Conditions)
                            ' The slot then gets a fresh clone of the initial item, so later edits
                            ' cannot alter Cls_Denpyo_ReadData_InitInfo.
                            Cls_DDI_ChangeInfo.Cls_ItemList(i) = DirectCast(Cls_Denpyo_ReadData_InitInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(i).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                        Next
                        ' Redisplays the restored change settings from the reset list.
                        Set_ReadChangeData(Cls_DDI_ChangeInfo)
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws each tab header of TabControl1 itself: the header is filled with the tab page's
    ''' BackColor, and the title is drawn in black, centred both ways within e.Bounds. WinForms
    ''' raises this event only when the control's DrawMode is owner-draw.
    ''' </summary>
    Private Sub TabControl_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Try
            Dim tc As System.Windows.Forms.TabControl = _
                CType(sender, System.Windows.Forms.TabControl)
            '現在のタブのテキストを取得する
            Dim tTitle As String = tc.TabPages(e.Index).Text
            ' Using blocks dispose both brushes and the StringFormat even if drawing throws.
            Using FontBrush As New SolidBrush(Color.Black)
                Using BackBrush As New SolidBrush(tc.TabPages(e.Index).BackColor)
                    Using SF As New StringFormat
                        '中央揃えにする
                        SF.Alignment = StringAlignment.Center
                        SF.LineAlignment = StringAlignment.Center
                        'タブのサイズを取得する
                        Dim rect As RectangleF = e.Bounds
                        '背景を塗りつぶす
                        e.Graphics.FillRectangle(BackBrush, e.Bounds)
                        'タブのテキストを描画する
                        e.Graphics.DrawString(tTitle, e.Font, FontBrush, rect, SF)
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the three header/detail radio buttons. CheckedChanged fires both on the button
    ''' losing the check and on the one gaining it.
    ''' </summary>
    Private Sub RB_HeaderMeisaiStyle_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        RB_HeaderMeisaiStyle2.CheckedChanged, _
        RB_HeaderMeisaiStyle1.CheckedChanged, _
        RB_HeaderMeisaiStyle3.CheckedChanged

        Try
            Dim TmpRadioButton As RadioButton = CType(sender, RadioButton)
            ' Only the newly checked button runs the sub, so one user change causes one refresh.
            If TmpRadioButton.Checked = True Then
                RB_HeaderMeisaiStyle_CheckedChanged_Sub()
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ヘッダーと明細の設定が変わった時にコールされるサブ
    ''' </summary>
    Private Sub RB_HeaderMeisaiStyle_CheckedChanged_Sub()
        ' Applies the chosen header/detail style to whichever file-format page is active. Style 1
        ' shows the combined header+detail panel; style 2 removes the footer tab; style 3 adds the
        ' stored footer tab back.
        Try
            Dim DispHeaderMeisai As Boolean = False
            ' RB_FileStyle1 checked means the CSV layout (TabControl2, P_CSV panels); otherwise
            ' the record layout (TabControl3, P_Recode panels) is updated.
            Select Case RB_FileStyle1.Checked
                Case True
                    ' The title-row counts are refreshed only for CSV, and before the panels
                    ' switch.
                    Set_DispTitleCount()
                    If RB_HeaderMeisaiStyle1.Checked Then
                        DispHeaderMeisai = True
                    ElseIf RB_HeaderMeisaiStyle2.Checked Then
                        ' The tab-count checks keep removal and re-adding idempotent: the footer
                        ' is the third tab, and Cls_FooterTabPage2 holds it while it is off the
                        ' control.
                        If TabControl2.TabCount = 3 Then
                            TabControl2.TabPages.RemoveAt(2)
                        End If
                    Else
                        If TabControl2.TabCount = 2 Then
                            TabControl2.TabPages.Add(Cls_FooterTabPage2)
                        End If
                    End If
                    With P_CSV_HeaderMeisai1
                        .Enabled = DispHeaderMeisai
                        .Visible = DispHeaderMeisai
                    End With
                    With P_CSV_HeaderMeisai2
                        .Enabled = Not DispHeaderMeisai
                        .Visible = Not DispHeaderMeisai
                    End With
                    Select Case Cmb_StdFile.SelectedIndex
                        Case 1
                            ' A disabled Cmb_StdFile at index 1 triggers a notice and a call to
                            ' Btn_StdChange_Click_Sub.
                            If Cmb_StdFile.Enabled = False Then
                                ' The CSV path is saved before Btn_StdChange_Click_Sub and written
                                ' back before Read_CSVFile. This way the reread uses the file
                                ' shown before the change, and only if it still exists and the
                                ' user answers Yes.
                                Dim CsvFileName As String = Txt_CsvFile.Text
                                NSDMsgBox("設定基準を変更します。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                                Btn_StdChange_Click_Sub()
                                Using NSD_F As New NSDFile
                                    If NSD_F.IsFile(CsvFileName) AndAlso _
                                        NSDMsgBox("CSVファイルを読み込みます。" & vbNewLine & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then
                                        Txt_CsvFile.Text = CsvFileName
                                        Read_CSVFile()
                                    End If
                                End Using
                            End If
                    End Select
                    ' Only the CSV branch refreshes the dummy-display setting.
                    Chk_DummyDisp_CheckedChanged_Sub()
                Case False
                    If RB_HeaderMeisaiStyle1.Checked Then
                        DispHeaderMeisai = True
                    ElseIf RB_HeaderMeisaiStyle2.Checked Then
                        If TabControl3.TabCount = 3 Then
                            TabControl3.TabPages.RemoveAt(2)
                        End If
                    Else
                        If TabControl3.TabCount = 2 Then
                            TabControl3.TabPages.Add(Cls_FooterTabPage3)
                        End If
                    End If
                    ' Same panel swap as the CSV branch, applied to the record-unit panels.
                    With P_Recode_HeaderMeisai1
                        .Enabled = DispHeaderMeisai
                        .Visible = DispHeaderMeisai
                    End With
                    With P_Recode_HeaderMeisai2
                        .Enabled = Not DispHeaderMeisai
                        .Visible = Not DispHeaderMeisai
                    End With
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both file-format buttons share this handler and there is no Checked filter, so it runs for
    ''' the button losing the check as well. The sub reads RB_FileStyle1 directly rather than
    ''' sender.
    ''' </summary>
    Private Sub RB_FileStyle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_FileStyle2.CheckedChanged, RB_FileStyle1.CheckedChanged
        Try
            RB_FileStyle_CheckedChanged_Sub()
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ファイル型式が変わった時にコールされるサブ
    ''' </summary>
    Private Sub RB_FileStyle_CheckedChanged_Sub()
        ' Switches the form between the CSV page and the record-unit page. Text labels, the
        ' delimiter controls and the classification-check (分類チェック) combo follow the chosen format;
        ' then the dependent refresh subs run.
        Try
            Dim DispCSV As Boolean = False
            Dim ShowEnabled As Boolean = False
            Dim LblText As String = "ファイル型式："
            ' Both format labels take the encoding name from ReadDataInfo; only the label of the
            ' page being shown is updated.
            Dim EncodeLblText As String = "ファイルの文字コード： " & ReadDataInfo.Cls_Encode.EncodingName
            Select Case RB_FileStyle1.Checked
                Case True
                    DispCSV = True
                    LblText &= "CSV型式のファイル"
                    Using NSD_CIT As New NSDClass.NSD_CommonItemData
                        ' In CSV mode the classification check is forced to Style_NotCheck and
                        ' then locked, so a value chosen in record mode does not carry over.
                        NSD_CIT.SelectDataValue(Cmb_GetDataMarkCheck, NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_NotCheck)
                    End Using
                    With Cmb_GetDataMarkCheck
                        .Enabled = False
                    End With
                    Lbl_Csv_Encode.Text = EncodeLblText
                    ShowEnabled = True
                Case False
                    LblText &= "レコード単位型式のファイル"
                    With Cmb_GetDataMarkCheck
                        ' The record format re-enables the combo but keeps its current value.
                        .Enabled = True
                    End With
                    Lbl_Recode_Encode.Text = EncodeLblText
                    ShowEnabled = False
            End Select
            ' Delimiters apply only to CSV, so their label and combo are enabled only there.
            Lbl_Delimiters.Enabled = ShowEnabled
            Cmb_Delimiters.Enabled = ShowEnabled
            Lbl_GetDataMark_FileType.Text = LblText
            With GB_GetDataMark_CSV
                ' The CSV classification-mark group stays disabled and hidden in both modes. The
                ' record group stays visible but is enabled only for the record format.
                .Enabled = False
                .Visible = .Enabled
            End With
            With GB_GetDataMark_Recode
                .Enabled = Not (RB_FileStyle1.Checked)
                .Visible = True
            End With
            With P_CSV
                .Enabled = DispCSV
                .Visible = .Enabled
            End With
            With P_Recode
                .Enabled = Not (DispCSV)
                .Visible = Not (DispCSV)
            End With
            ' Runs after the panels swap, so footer tabs and header/detail panels are set on the
            ' page now visible.
            RB_HeaderMeisaiStyle_CheckedChanged_Sub()
            ' Called last, after the combo's value and enabled state were set above.
            Cmb_GetDataMarkCheck_SelectedIndexChanged_Sub()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item-selection dialog for the current read type and appends the newly chosen items
    ''' as grid rows. The field for that read type is replaced by the dialog's list.
    ''' </summary>
    Private Sub Btn_Row_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Row_Add.Click
        Try
            Using Dia As New getprint.Dialog_SelectItem
                With Dia
                    .FileStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                    .DummyOk = False
                    .DataCheckName = "データ確認"
                    .CheckDispStyle = True
                    .HeaderStyleColor = True
                    Dim CheckRead_Type As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
                    Dim SelectDGV As DataGridView = GetSelectDGV(CheckRead_Type)
                    ' The dialog gets a Style_Clone copy of the available items, while the
                    ' Property button passes Style_Direct.
                    .DenpyouDataItemInfo = GetDenpyouDataItemInfo(CYRIBEX_GetDenpyouData_Style.Style_Clone, CheckRead_Type)
                    Select Case CheckRead_Type
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                            ' Array.Clone copies only the array; the item objects are shared with
                            ' the form's field. An empty field leaves the dialog's selection
                            ' unset.
                            If Cls_DenpyouData_SelectedItemInfo Is Nothing = False Then
                                .SelectDenpyouDataItemInfo = DirectCast(Cls_DenpyouData_SelectedItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter   '"ヘッダー+フッター"
                            If Cls_DenpyouData_SelectedHeaderFooterItemInfo Is Nothing = False Then
                                .SelectDenpyouDataItemInfo = DirectCast(Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header       '"ヘッダー"
                            If Cls_DenpyouData_SelectedHeaderItemInfo Is Nothing = False Then
                                .SelectDenpyouDataItemInfo = DirectCast(Cls_DenpyouData_SelectedHeaderItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai       '"明細"
                            If Cls_DenpyouData_SelectedMeisaiItemInfo Is Nothing = False Then
                                .SelectDenpyouDataItemInfo = DirectCast(Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter       '"フッター"
                            If Cls_DenpyouData_SelectedFooterItemInfo Is Nothing = False Then
                                .SelectDenpyouDataItemInfo = DirectCast(Cls_DenpyouData_SelectedFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If

                    End Select
                    ' FirstIndex records how many items the grid already shows. For example, 3
                    ' existing items and 5 returned means only items 3 and 4 become new rows.
                    Dim FirstIndex As Integer = 0
                    If .SelectDenpyouDataItemInfo Is Nothing = False Then
                        FirstIndex = .SelectDenpyouDataItemInfo.Length
                    End If
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' The returned list is copied before the old field is released by the
                        ' matching _Disposed sub and then replaced.
                        Dim SelectedDataItem() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = _
                                    DirectCast(.SelectDenpyouDataItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                        Select Case CheckRead_Type
                            ' Type_HeaderMeisaiEqual uses the whole-item list field,
                            ' Cls_DenpyouData_SelectedItemInfo.
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual  '"ヘッダー+明細"
                                DenpyouData_SelectedItemInfo_Disposed()
                                Cls_DenpyouData_SelectedItemInfo = SelectedDataItem
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter   '"ヘッダー+フッター"
                                DenpyouData_SelectedHeaderFooterItemInfo_Disposed()
                                Cls_DenpyouData_SelectedHeaderFooterItemInfo = SelectedDataItem
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header       '"ヘッダー"
                                DenpyouData_SelectedHeaderItemInfo_Disposed()
                                Cls_DenpyouData_SelectedHeaderItemInfo = SelectedDataItem
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai       '"明細"
                                DenpyouData_SelectedMeisaiItemInfo_Disposed()
                                Cls_DenpyouData_SelectedMeisaiItemInfo = SelectedDataItem
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter       '"フッター"
                                DenpyouData_SelectedFooterItemInfo_Disposed()
                                Cls_DenpyouData_SelectedFooterItemInfo = SelectedDataItem
                        End Select
                        With SelectDGV
                            ' A grid with no columns, for example after the reset button cleared
                            ' it, is rebuilt before rows are added.
                            If .ColumnCount = 0 Then
                                InitGrid_Recode(SelectDGV)
                            End If
                            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            Dim Rindex As Integer = -1
                            For i As Integer = FirstIndex To SelectedDataItem.Length - 1
                                Dim DGrow As New System.Windows.Forms.DataGridViewRow
                                SetOneRow(DGrow, SelectedDataItem(i))
                                ' The row's Tag holds its item; Btn_Row_Property_Click reads it
                                ' back from the Tag.
                                DGrow.Tag = SelectedDataItem(i)
                                Rindex = .Rows.Add(DGrow)
                            Next
                            ' Button states are refreshed after rows are added. The last added row
                            ' is then selected alone; if none was added, Rindex stays -1 and the
                            ' selection is unchanged.
                            Row_Button_Enabled()
                            If Rindex <> -1 Then
                                .ClearSelection()
                                .Rows(Rindex).Selected = True
                            End If
                        End With
                    End If
                End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the property dialog for the first selected row of the current read type's grid. On OK
    ''' it clears other items' data-check settings against the edited item and then redraws that
    ''' row; with no selected row it does nothing.
    ''' </summary>
    Private Sub Btn_Row_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Row_Property.Click
        Try
            Dim CheckRead_Type As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim SelectDGV As DataGridView = GetSelectDGV(CheckRead_Type)
            With SelectDGV
                If .SelectedRows Is Nothing = False AndAlso .SelectedRows.Count > 0 Then
                    Using Dia As New getprint.Dialog_ItemProperty
                        With Dia
                            .FileStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                            .DenpyouDataItemInfo = GetDenpyouDataItemInfo(CYRIBEX_GetDenpyouData_Style.Style_Direct, CheckRead_Type)
                            ' The row's Tag item is handed over directly, not cloned, so the
                            ' dialog works on the same object the grid row holds.
                            .DataItemInfo = DirectCast(SelectDGV.SelectedRows(0).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                ' Clear_OtherDataCheck runs before ChangeOneRow, so the other rows
                                ' are adjusted before the edited row is redrawn.
                                Clear_OtherDataCheck(NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode, SelectDGV, .DataItemInfo)
                                ChangeOneRow(SelectDGV.SelectedRows(0), .DataItemInfo)
                            End If
                        End With
                    End Using
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
