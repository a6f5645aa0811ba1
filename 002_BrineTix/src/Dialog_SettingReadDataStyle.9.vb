' Lets the user build the column layout of this dialog's input-file settings. The checked radio
' buttons and the active tab pick a read-data type, and that type picks both a grid and one of the
' held item arrays. Adding or inserting columns opens an item-selection dialog on copies of the
' master and already-chosen items. It stores the returned array in the per-type field, then
' appends one grid column per new item, with the item object in the column Tag and sample values
' in every row. The property dialog edits the item taken from a column Tag, and
' Clear_OtherDataCheck then removes the data-check flag from the other items in the same grid.
' Row-grid selection changes drive the row move buttons, and every handler here catches and
' discards exceptions.
Option Strict On
Option Explicit On

''' <summary>ファイル入力設定(帳票印刷)</summary>
Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "定数部"
#End Region

#Region "変数部"
#End Region

#Region "読込りデータ処理関連"

    ''' <summary>NSD_DDI_DCI_Item_Conditionsのコピーを作成する内部関数</summary>
    ''' <param name="ClsVal_SourceList">コピー元項目情報</param>
    ''' <param name="ClsRef_DestinationList">コピー先項目情報</param>
    Private Sub CloneConditionsList(ByVal ClsVal_SourceList() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions, _
                                    ByRef ClsRef_DestinationList() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions)
        ' Builds a whole new array of cloned elements and assigns ClsRef_DestinationList only at
        ' the end, so if any Clone or cast throws, the caller's destination keeps its previous
        ' value. A null source gives a null destination. An empty source gives a zero-length
        ' array, because IntLen_Max is -1 and Dim ClsLoc_Work(-1) declares an empty array.
        Try

            If ClsVal_SourceList Is Nothing Then
                ClsRef_DestinationList = Nothing
                Exit Sub
            End If
            Dim IntLen_Max As Integer = ClsVal_SourceList.Length - 1
            Dim ClsLoc_Work(IntLen_Max) As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions

            For IntLen_I As Integer = 0 To IntLen_Max
                ClsLoc_Work(IntLen_I) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions
                ' Each slot ends up holding the result of the source element's own Clone, cast
                ' back to the conditions type. A null source element throws here, and the
                ' destination is then left unassigned.
                ClsLoc_Work(IntLen_I) = CType(ClsVal_SourceList(IntLen_I).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions)
            Next

            ClsRef_DestinationList = ClsLoc_Work
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>レコード設定(レコード)ダブルクリック:項目属性</summary>
    Private Sub DGV_Recode_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Recode_1.CellDoubleClick, DGV_Recode_2_Header.CellDoubleClick, DGV_Recode_2_Meisai.CellDoubleClick, _
         DGV_Recode_2_Footer.CellDoubleClick
        ' Double-clicking any of the four record grids goes through the property button only while
        ' that button is enabled, so the double-click is ignored whenever the button itself would
        ' be.
        Try
            If Btn_Row_Property.Enabled Then
                Btn_Row_Property.PerformClick()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>レコード設定(レコード):項目属性</summary>
    Private Sub DGV_Recode_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        DGV_Recode_1.SelectionChanged, DGV_Recode_2_Header.SelectionChanged, DGV_Recode_2_Meisai.SelectionChanged, DGV_Recode_2_Footer.SelectionChanged
        Try
            ' One handler serves all four record grids. The sender is cast to the grid that raised
            ' the event, and the button state is recomputed from that grid's own selection.
            DGV_Recode_SelectionChanged_Sub(DirectCast(sender, DataGridView))
        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub DGV_Recode_SelectionChanged_Sub(ByVal ClsVal_DGV As DataGridView)
        Try
            Dim bolLoc_RowUp As Boolean
            Dim bolLoc_RowDown As Boolean

            Try
                bolLoc_RowUp = False
                bolLoc_RowDown = False

                With ClsVal_DGV
                    ' Both move buttons start enabled when a selection collection exists, and are
                    ' switched off if any selected row is the first row (Up) or the last row
                    ' (Down). Example: with rows 0 to 4 and rows 0 and 2 selected, Up ends
                    ' disabled and Down stays enabled. An empty selection leaves both enabled,
                    ' since the loop body never runs.
                    If .SelectedRows Is Nothing Then
                    Else
                        bolLoc_RowUp = True
                        bolLoc_RowDown = True
                        For IntLoc_I As Integer = 0 To .SelectedRows.Count - 1
                            If .SelectedRows(IntLoc_I).Equals(.Rows(0)) Then bolLoc_RowUp = False           '上側だったら移動UPさせない
                            If .SelectedRows(IntLoc_I).Equals(.Rows(.Rows.Count - 1)) Then bolLoc_RowDown = False  '下側だったら移動downさせない
                        Next
                    End If
                End With
                Btn_Row_Up.Enabled = bolLoc_RowUp
                Btn_Row_Down.Enabled = bolLoc_RowDown
                ' Row_Button_Enabled is called after the two move buttons are set, on every
                ' selection change in any record grid.
                Row_Button_Enabled()
            Catch ex As Exception
            End Try

        Finally
        End Try
    End Sub

    ''' <summary>ツールバー:項目データ詳細</summary>
    Private Sub Btn_FDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_FDetail_Recode.Click, Btn_FDetail.Click
        Try

            Using ClsLoc_Dialog_SettingReadDataDetails As New Dialog_SettingReadDataDetails
                With ClsLoc_Dialog_SettingReadDataDetails
                    ' The details dialog works on a clone of ReadDataInfo, and only an OK result
                    ' copies its edited object back (cloned again), so cancelling leaves
                    ' ReadDataInfo untouched.
                    .ReadDataInfo = CType(ReadDataInfo.Clone, NSD_Denpyo_ReadData_Info)

                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                        ReadDataInfo = CType(.ReadDataInfo.Clone, NSD_Denpyo_ReadData_Info)

                        ' The same encoding caption goes to both the CSV-side and the record-side
                        ' label, so the two stay in step whichever file style is shown.
                        Dim StrLoc_EncodingName As String = "ファイルの文字コード： " & ReadDataInfo.Cls_Encode.EncodingName
                        Lbl_Csv_Encode.Text = StrLoc_EncodingName
                        Lbl_Recode_Encode.Text = StrLoc_EncodingName
                    End If
                End With
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>ファイルの選択の段階を切り替える</summary>
    Private Sub Change_StdChange(ByVal BlnVal_ButtonOk As Boolean)
        Try
            ' True enables the change button and locks the standard-file combo box. False does the
            ' reverse, clears the CSV file path and reruns DGV_CSV_SelectionChanged_Sub.
            Btn_StdChange.Enabled = BlnVal_ButtonOk
            Cmb_StdFile.Enabled = Not Btn_StdChange.Enabled
            If BlnVal_ButtonOk = False Then
                Txt_CsvFile.Text = Nothing
                DGV_CSV_SelectionChanged_Sub()
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "データグリッドビュー処理"

    ''' <summary>データグリッド(入力):項目追加</summary>
    Private Sub Btn_AddCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AddCol.Click
        Try
            ' -1 tells Btn_AddCol_Click_Sub to append the new columns after the existing ones,
            ' instead of moving them to a display position.
            Btn_AddCol_Click_Sub(-1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>データグリッド(入力)現在のセルより前に:項目挿入</summary>
    Private Sub Btn_InsertCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_InsertCol.Click
        Try
            Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim DGVLoc_CSV As DataGridView = GetSelectDGV(InEnmLoc_ReadDataType)
            With DGVLoc_CSV
                ' Insertion needs exactly one selected column. Its zero-based DisplayIndex becomes
                ' the position of the first new column; any other selection count shows a message
                ' instead.
                If Not .SelectedColumns Is Nothing AndAlso .SelectedColumns.Count = 1 Then
                    Btn_AddCol_Click_Sub(.SelectedColumns(0).DisplayIndex)
                Else
                    NSDMsgBox("挿入する列を指定してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>データグリッド(入力):項目追加関数</summary>
    ''' <param name="IntVal_InsetDisplayIndex">挿入するインデックス(指定がない場合は-1)</param>
    Private Sub Btn_AddCol_Click_Sub(ByVal IntVal_InsetDisplayIndex As Integer)
        Try

            ' Opens the item-selection dialog for the grid of the current read-data type. On OK it
            ' appends a column for every item beyond those already held. The dialog gets a cloned
            ' master item list and a cloned copy of the items already held for that type, so it
            ' never receives the held arrays themselves.
            Using ClsLoc_Dialog_SelectItem As New Dialog_SelectItem
                Dim IntLoc_SelectDenpyouDateItemCount As Integer

                With ClsLoc_Dialog_SelectItem
                    'ダイアログ初期設定
                    .FileStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                    .DummyName = "ダミー"
                    .DataCheckName = "データ確認"
                    .CheckDispStyle = True
                    .HeaderStyleColor = True

                    Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
                    Dim DGVLoc_CSV As DataGridView = GetSelectDGV(InEnmLoc_ReadDataType)

                    '納品書情報設定
                    .DenpyouDataItemInfo = GetDenpyouDataItemInfo(CYRIBEX_GetDenpyouData_Style.Style_Clone, InEnmLoc_ReadDataType)
                    'すでにGRIDに追加してある項目の取得
                    Select Case InEnmLoc_ReadDataType
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                            If Not Cls_DenpyouData_SelectedItemInfo Is Nothing Then
                                .SelectDenpyouDataItemInfo = CType(Cls_DenpyouData_SelectedItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                            If Not Cls_DenpyouData_SelectedHeaderFooterItemInfo Is Nothing Then
                                .SelectDenpyouDataItemInfo = CType(Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                            If Not Cls_DenpyouData_SelectedHeaderItemInfo Is Nothing Then
                                .SelectDenpyouDataItemInfo = CType(Cls_DenpyouData_SelectedHeaderItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                            If Not Cls_DenpyouData_SelectedMeisaiItemInfo Is Nothing Then
                                .SelectDenpyouDataItemInfo = CType(Cls_DenpyouData_SelectedMeisaiItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                        Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                            If Not Cls_DenpyouData_SelectedFooterItemInfo Is Nothing Then
                                .SelectDenpyouDataItemInfo = CType(Cls_DenpyouData_SelectedFooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                            End If
                    End Select

                    'すでにGRIDに追加してある項目の数
                    IntLoc_SelectDenpyouDateItemCount = 0
                    ' The number of items held before the dialog marks where new items start in
                    ' the returned array. The loop below relies on the grid already having exactly
                    ' that many columns, so that new column n-1 lines up with DDI_Info(n-1).
                    If Not .SelectDenpyouDataItemInfo Is Nothing Then
                        IntLoc_SelectDenpyouDateItemCount = .SelectDenpyouDataItemInfo.Length
                    End If
                    Dim IntLoc_SetColNO As Integer
                    ' SettingColNo is one-based. Example: appending (-1) to a grid with 3 columns
                    ' gives 3 + 1 = 4, and inserting before DisplayIndex 1 gives 1 + 1 = 2.
                    IntLoc_SetColNO = IntVal_InsetDisplayIndex
                    If IntVal_InsetDisplayIndex = -1 Then
                        IntLoc_SetColNO = DGVLoc_CSV.ColumnCount
                    End If
                    IntLoc_SetColNO = IntLoc_SetColNO + 1

                    .SetColNo = True
                    .SettingColNo = IntLoc_SetColNO


                    'ダイアログ-データタイプ選択表示
                    If .ShowDialog(Me) = DialogResult.OK Then
                        Dim DDI_Info() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                        DDI_Info = CType(.SelectDenpyouDataItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())

                        '■値を保持する変数に保存する
                        Select Case InEnmLoc_ReadDataType
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                                DenpyouData_SelectedItemInfo_Disposed()
                                Cls_DenpyouData_SelectedItemInfo = DDI_Info
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                                DenpyouData_SelectedHeaderFooterItemInfo_Disposed()
                                Cls_DenpyouData_SelectedHeaderFooterItemInfo = DDI_Info
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                                DenpyouData_SelectedHeaderItemInfo_Disposed()
                                Cls_DenpyouData_SelectedHeaderItemInfo = DDI_Info
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                                DenpyouData_SelectedMeisaiItemInfo_Disposed()
                                Cls_DenpyouData_SelectedMeisaiItemInfo = DDI_Info
                            Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                                DenpyouData_SelectedFooterItemInfo_Disposed()
                                Cls_DenpyouData_SelectedFooterItemInfo = DDI_Info
                        End Select

                        '■グリッドに列を追加する
                        With DGVLoc_CSV
                            ' DataGridView refuses FullColumnSelect while any column has SortMode
                            ' Automatic, the default for new columns. Selection therefore drops to
                            ' CellSelect while columns are added, and each column gets NotSortable
                            ' before FullColumnSelect is restored below.
                            .SelectionMode = DataGridViewSelectionMode.CellSelect
                            Dim IntLoc_DisplayIndex As Integer = IntVal_InsetDisplayIndex
                            For IntLoc_I As Integer = IntLoc_SelectDenpyouDateItemCount To DDI_Info.Length - 1
                                .ColumnCount += 1
                                Dim IntLoc_ColNo As Integer = .ColumnCount
                                .Columns(IntLoc_ColNo - 1).HeaderText = DDI_Info(IntLoc_ColNo - 1).Name
                                ' Dummy columns get a running suffix from Int64Cls_DummyCount so
                                ' that several dummies keep distinct column names. With the
                                ' counter at 0, two dummies are named ダミー0 and ダミー1, while both
                                ' headers still show ダミー. Other columns use their item name as the
                                ' column name.
                                If DDI_Info(IntLoc_ColNo - 1).Name = "ダミー" Then
                                    .Columns(IntLoc_ColNo - 1).Name = .Columns(IntLoc_ColNo - 1).HeaderText & Int64Cls_DummyCount.ToString()
                                    Int64Cls_DummyCount += 1
                                Else
                                    .Columns(IntLoc_ColNo - 1).Name = .Columns(IntLoc_ColNo - 1).HeaderText
                                End If

                                '項目の種類を設定
                                Select Case DDI_Info(IntLoc_ColNo - 1).Name
                                    Case "ダミー"
                                        DDI_Info(IntLoc_ColNo - 1).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                                    Case "データ確認"
                                        DDI_Info(IntLoc_ColNo - 1).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                                    Case Else
                                        DDI_Info(IntLoc_ColNo - 1).ItemDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_Data
                                End Select

                                ' The item object itself is stored in the column Tag.
                                ' Btn_Property_Click and Clear_OtherDataCheck later read the item
                                ' back from there.
                                .Columns(IntLoc_ColNo - 1).Tag = DDI_Info(IntLoc_ColNo - 1)
                                .Columns(IntLoc_ColNo - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                                ' Clearing runs for each new column, so if a new item carries the
                                ' data-check flag, the flag is removed from the items of every
                                ' other column in this grid.
                                Clear_OtherDataCheck(NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV, DGVLoc_CSV, DDI_Info(IntLoc_ColNo - 1))

                                ' The first column added to an empty grid also creates the fixed
                                ' number of rows given by CstInt_MaxRowCount; later columns reuse
                                ' those rows.
                                If .RowCount = 0 Then
                                    .RowCount = CstInt_MaxRowCount
                                End If

                                'サンプルデータを設定
                                For IntLoc_RowNo As Integer = 0 To .RowCount - 1
                                    ' Sample values use a one-based row number, so grid row 0
                                    ' shows the sample for row 1.
                                    .Rows(IntLoc_RowNo).Cells(IntLoc_ColNo - 1).Value = GetSampleDataValue(DDI_Info(IntLoc_ColNo - 1), IntLoc_RowNo + 1, 0, 0)
                                Next

                                ' With an insert position, successive new columns take successive
                                ' display slots. Example: inserting two items at 1 places them at
                                ' display positions 1 and 2.
                                If IntLoc_DisplayIndex <> -1 Then
                                    SetDisplayIndex(.Columns(IntLoc_ColNo - 1), IntLoc_DisplayIndex)
                                    IntLoc_DisplayIndex += 1
                                End If
                            Next
                            .SelectionMode = DataGridViewSelectionMode.FullColumnSelect
                            Button_Enabled()
                            ' Change_StdChange(True) enables the change button and disables the
                            ' standard-file combo box. DGV_CSV_SetLastRowColNo then runs once,
                            ' after the whole batch of columns has been added.
                            Change_StdChange(True)
                        End With
                        DGV_CSV_SetLastRowColNo()

                    End If
                End With

            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps the radio buttons and the active tab to a read-data type. The tab index comes from
    ''' TabControl2 when RB_FileStyle1 is checked, otherwise from TabControl3. The
    ''' header-and-detail-equal layout ignores the tab. The item-specified layout maps tab 0 to
    ''' header-footer and tab 1 to detail. The three-table layout maps tabs 0, 1 and 2 to header,
    ''' detail and footer. An unmatched tab, or an exception, returns the default
    ''' Type_HeaderMeisaiEqual.
    ''' </summary>
    Private Function GetSelectReadDataType() As NSD_DenpyoDataInfo.NSDReadData_Type

        Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = _
                                                NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
        Try
            'タブメニューのインデックス番号を読み込み
            Dim IntLoc_TabIndex As Integer = 0
            Select Case RB_FileStyle1.Checked

                Case True
                    IntLoc_TabIndex = Me.TabControl2.SelectedIndex
                Case False
                    IntLoc_TabIndex = Me.TabControl3.SelectedIndex
            End Select
            '(単純に見出し、明細でファイルに書かれている場合)
            If RB_HeaderMeisaiStyle1.Checked = True Then
                InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                ' Exit Try leaves through the empty Finally and reaches the single Return at the
                ' end of the function.
                Exit Try

                '指定した項目を書き込む指定である場合
            ElseIf RB_HeaderMeisaiStyle2.Checked = True Then
                Select Case IntLoc_TabIndex
                    Case 0      '見出し、フッターの表
                        InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                    Case 1      '明細の表
                        InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                    Case Else

                End Select
                Exit Try

                '見出し、明細、フッターの表の設定
            Else
                Select Case IntLoc_TabIndex
                    Case 0
                        InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                    Case 1
                        InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                    Case 2
                        InEnmLoc_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                    Case Else

                End Select
                Exit Try

            End If
        Catch ex As Exception
        Finally
        End Try
        Return InEnmLoc_ReadDataType
    End Function

    ''' <summary>
    ''' Passing None (the default) resolves the type from the current controls; passing a type skips
    ''' that step. RB_FileStyle1 chooses the CSV grid set, otherwise the record grid set is used.
    ''' Type_Header and Type_HeaderFooter map to the same header grid, and an unmatched type returns
    ''' Nothing.
    ''' </summary>
    Private Function GetSelectDGV(Optional ByVal IntVal_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.None) As DataGridView
        Dim DGVLoc_CSV As DataGridView = Nothing
        Try
            Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type

            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None Then
                InEnmLoc_ReadDataType = GetSelectReadDataType()
            Else
                InEnmLoc_ReadDataType = IntVal_ReadDataType
            End If

            Select Case InEnmLoc_ReadDataType
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                    Select Case RB_FileStyle1.Checked
                        Case True
                            DGVLoc_CSV = DGV_CSV_1
                        Case False
                            DGVLoc_CSV = DGV_Recode_1
                    End Select
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                    Select Case RB_FileStyle1.Checked
                        Case True
                            DGVLoc_CSV = DGV_CSV_2_Header
                        Case False
                            DGVLoc_CSV = DGV_Recode_2_Header
                    End Select
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                    Select Case RB_FileStyle1.Checked
                        Case True
                            DGVLoc_CSV = DGV_CSV_2_Header
                        Case False
                            DGVLoc_CSV = DGV_Recode_2_Header
                    End Select
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                    Select Case RB_FileStyle1.Checked
                        Case True
                            DGVLoc_CSV = DGV_CSV_2_Meisai
                        Case False
                            DGVLoc_CSV = DGV_Recode_2_Meisai
                    End Select
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                    Select Case RB_FileStyle1.Checked
                        Case True
                            DGVLoc_CSV = DGV_CSV_2_Footer
                        Case False
                            DGVLoc_CSV = DGV_Recode_2_Footer
                    End Select
                Case Else

            End Select
        Catch ex As Exception
        End Try
        Return DGVLoc_CSV
    End Function

#End Region

#End Region

#Region "〇納品書インフォ-読込"

    ''' <summary>
    ''' Returns the master item array for the read-data type, resolved from the controls when None
    ''' is passed. Style_Direct hands back the field itself, so changes to that array reach the
    ''' form's data. Style_Clone returns an Array.Clone copy: a new array whose elements are the
    ''' same item objects. If the chosen field is Nothing, the Clone call throws, the exception is
    ''' caught and Nothing is returned. An unmatched type or style also returns Nothing.
    ''' </summary>
    Private Function GetDenpyouDataItemInfo(ByVal IntVal_GetStyle As CYRIBEX_GetDenpyouData_Style, _
                                            Optional ByVal IntVal_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.None) As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Dim ClsLoc_DenpyoDataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

        Try
            Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type

            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None Then
                InEnmLoc_ReadDataType = GetSelectReadDataType()
            Else
                InEnmLoc_ReadDataType = IntVal_ReadDataType
            End If

            Select Case InEnmLoc_ReadDataType
                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                    Select Case IntVal_GetStyle
                        Case CYRIBEX_GetDenpyouData_Style.Style_Direct
                            ClsLoc_DenpyoDataItemInfo = Cls_DenpyouData_ItemInfo
                        Case CYRIBEX_GetDenpyouData_Style.Style_Clone
                            ClsLoc_DenpyoDataItemInfo = CType(Cls_DenpyouData_ItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                    End Select

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                    Select Case IntVal_GetStyle
                        Case CYRIBEX_GetDenpyouData_Style.Style_Direct
                            ClsLoc_DenpyoDataItemInfo = Cls_DenpyouData_HeaderFooterItemInfo
                        Case CYRIBEX_GetDenpyouData_Style.Style_Clone
                            ClsLoc_DenpyoDataItemInfo = CType(Cls_DenpyouData_HeaderFooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                    End Select

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                    Select Case IntVal_GetStyle
                        Case CYRIBEX_GetDenpyouData_Style.Style_Direct
                            ClsLoc_DenpyoDataItemInfo = Cls_DenpyouData_HeaderItemInfo
                        Case CYRIBEX_GetDenpyouData_Style.Style_Clone
                            ClsLoc_DenpyoDataItemInfo = CType(Cls_DenpyouData_HeaderItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                    End Select

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                    Select Case IntVal_GetStyle
                        Case CYRIBEX_GetDenpyouData_Style.Style_Direct
                            ClsLoc_DenpyoDataItemInfo = Cls_DenpyouData_MeisaiItemInfo
                        Case CYRIBEX_GetDenpyouData_Style.Style_Clone
                            ClsLoc_DenpyoDataItemInfo = CType(Cls_DenpyouData_MeisaiItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                    End Select

                Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                    Select Case IntVal_GetStyle
                        Case CYRIBEX_GetDenpyouData_Style.Style_Direct
                            ClsLoc_DenpyoDataItemInfo = Cls_DenpyouData_FooterItemInfo
                        Case CYRIBEX_GetDenpyouData_Style.Style_Clone
                            ClsLoc_DenpyoDataItemInfo = CType(Cls_DenpyouData_FooterItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                    End Select
                Case Else

            End Select
        Catch ex As Exception
        End Try
        Return ClsLoc_DenpyoDataItemInfo
    End Function


    ''' <summary>納品書項目:選択された項目の属性を設定する。</summary>
    Private Sub Btn_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Property.Click
        ' Opens the property dialog for the first selected column of the current grid. All five
        ' master item arrays are passed as the fields themselves, not as clones, alongside the
        ' item read from the column Tag.
        Try

            Dim InEnmLoc_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = GetSelectReadDataType()
            Dim DGVLoc_CSV As DataGridView = GetSelectDGV(InEnmLoc_ReadDataType)
            With DGVLoc_CSV
                If Not .SelectedColumns Is Nothing AndAlso .SelectedColumns.Count > 0 Then

                    Using ClsLoc_Dialog_ItemProperty As New Dialog_ItemProperty
                        '属性設定ダイアログに約束値を入れる
                        With ClsLoc_Dialog_ItemProperty
                            .FileStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                            .OtherItem = True                       '他の項目にデータ確認が設定されている可能性があることを示すフラグをたてる
                            .ReadDataType = InEnmLoc_ReadDataType


                            '各データタイプ毎に設定
                            .DenpyouDataItemInfo = Cls_DenpyouData_ItemInfo
                            .DenpyouData_HeaderFooterItemInfo = Cls_DenpyouData_HeaderFooterItemInfo
                            .DenpyouData_HeaderItemInfo = Cls_DenpyouData_HeaderItemInfo
                            .DenpyouData_MeisaiItemInfo = Cls_DenpyouData_MeisaiItemInfo
                            .DenpyouData_FooterItemInfo = Cls_DenpyouData_FooterItemInfo

                            'データダイアログに設定値を設定
                            .DataItemInfo = CType(DGVLoc_CSV.SelectedColumns(0).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

                            ' The column's current display position is stored on the item before
                            ' the dialog opens. This can differ from the column's Index once
                            ' columns have been inserted.
                            .DataItemInfo.IntCls_DataStateNo = DGVLoc_CSV.SelectedColumns(0).DisplayIndex

                            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                                'データ確認からデータへ、データからデータ確認に変更された場合
                                'サンプルを書き換える必要あり
                                Dim DataStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE = .DataItemInfo.IntCls_ItemDataStyle
                                ' Samples are rewritten only when the resulting style is
                                ' data-check, and cells whose background is Silver are left as
                                ' they are. The column is addressed by Index, not DisplayIndex,
                                ' because Cells is indexed by column Index.
                                If DataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck Then
                                    Dim IntLoc_ColNo As Integer = DGVLoc_CSV.SelectedColumns(0).Index
                                    For IntLoc_RowNo As Integer = 0 To DGVLoc_CSV.RowCount - 1
                                        If DGVLoc_CSV.Rows(IntLoc_RowNo).Cells(IntLoc_ColNo).Style.BackColor <> Color.Silver Then
                                            DGVLoc_CSV.Rows(IntLoc_RowNo).Cells(IntLoc_ColNo).Value = GetSampleDataValue(.DataItemInfo, IntLoc_RowNo + 1, 0, 0)
                                        End If
                                    Next
                                End If


                                ' Runs only after an OK result. If the edited item now carries the
                                ' data-check flag, the flag is cleared from the items of the other
                                ' columns.
                                Clear_OtherDataCheck(NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV, DGVLoc_CSV, .DataItemInfo)

                            End If

                        End With


                    End Using
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the data-check flag only on items equal to the given one; if the given item has no
    ''' flag, nothing changes. CSV grids hold their items in column Tags, record grids in row Tags.
    ''' The given item is recognised with Object.Equals, so a Tag that is the same object, or
    ''' compares equal, keeps its flag. A Tag that is Nothing or not an item throws, and the inner
    ''' Catch ends the loop early.
    ''' </summary>
    Private Sub Clear_OtherDataCheck(ByVal IntVal_FileSystem As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE, _
                                     ByRef OneDGV As DataGridView, _
                                     ByVal ClsVa_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
        Try
            Try
                ' Exit Try jumps past the Select to the outer Finally, so an item without the
                ' data-check flag leaves every other item's flag as it was.
                If ClsVa_ItemInfo.DataCheck = False Then Exit Try
                Select Case IntVal_FileSystem
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                        With OneDGV
                            Dim IntLoc_I As Integer
                            Dim Read_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                            For IntLoc_I = 0 To .Columns.Count - 1
                                Read_ItemInfo = CType(.Columns(IntLoc_I).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                If Not Object.Equals(Read_ItemInfo, ClsVa_ItemInfo) Then
                                    If Read_ItemInfo.DataCheck = True Then
                                        Read_ItemInfo.DataCheck = False
                                    End If
                                End If
                            Next
                        End With
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                        With OneDGV
                            Dim IntLoc_I As Integer
                            Dim Read_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                            For IntLoc_I = 0 To .Rows.Count - 1
                                Read_ItemInfo = CType(.Rows(IntLoc_I).Tag, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                If Not Object.Equals(Read_ItemInfo, ClsVa_ItemInfo) Then
                                    If Read_ItemInfo.DataCheck = True Then
                                        Read_ItemInfo.DataCheck = False
                                    End If
                                End If
                            Next
                        End With

                    Case Else

                End Select
            Catch ex As Exception
            End Try
        Finally
        End Try

    End Sub

#End Region

End Class
