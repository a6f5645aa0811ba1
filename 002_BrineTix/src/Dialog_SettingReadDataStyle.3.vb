' Moves a voucher file-reading configuration between Cls_Denpyo_ReadData_Info and the dialog's
' controls, in a direction chosen by a Boolean: True fills the controls from the data, and False
' writes the controls back into it. SetCtrl drives both directions and then passes the same flag
' to SetCtrl_CSV, SetCtrl_Recode and SetCtrl_All, so the whole form loads or saves in one pass.
' Per-item conversion settings are cloned into Cls_DDI_ChangeInfo and shown as rows of DGV_2 by
' Set_ReadChangeData. Get_ReadChangeData reads them back through each row's Tag. Title-row numbers
' for each read data type are kept in IntCls_DispTitleRow_* fields and swapped in and out of
' NUD_SelectTitle by Set_DispTitleCount. Every method swallows its exceptions, so a failure keeps
' whatever was already applied.
Imports NSDC_Customer.NSD_Customer

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds DGV_2 with four columns and one row per entry of Cls_DenpyouData_ItemInfo. Labels
    ''' and visibility come from that array, and editable values come from
    ''' ClsVal_DDI_ChangeInfo.Cls_ItemList at the same index. Both arrays must therefore line up
    ''' index for index, and the item list must be at least as long.
    ''' </summary>
    Private Sub Set_ReadChangeData(ByVal ClsVal_DDI_ChangeInfo As NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo)
        Try
            With DGV_2
                ' Columns and rows are cleared first, so a second call replaces the grid instead
                ' of appending another set of columns.
                .Columns.Clear()
                .Rows.Clear()
                'ヘッダースタイルの列
                Using ColHeaderStyle As New DataGridViewTextBoxColumn
                    ColHeaderStyle.HeaderText = "ヘッダースタイル"
                    ColHeaderStyle.ReadOnly = False
                    ColHeaderStyle.Width = 100
                    .Columns.Add(ColHeaderStyle)
                End Using
                '固定値
                Using ColFixValue As New DataGridViewTextBoxColumn
                    ColFixValue.HeaderText = "固定値"
                    ColFixValue.ReadOnly = False
                    ColFixValue.Width = 100
                    .Columns.Add(ColFixValue)
                End Using
                ' The しない/する list for the auto-calculation combo cells is built once and reused on
                ' later rebuilds. Its Value column is Boolean, so a cell value maps straight to
                ' Bln_AutoCalc.
                If Cls_AutoCalc_ItemData Is Nothing Then
                    Cls_AutoCalc_ItemData = New System.Data.DataTable
                    Cls_AutoCalc_ItemData.Columns.Add("Display", GetType(String))
                    Cls_AutoCalc_ItemData.Columns.Add("Value", GetType(Boolean))
                    Cls_AutoCalc_ItemData.Rows.Add(New Object() {"しない", False})
                    Cls_AutoCalc_ItemData.Rows.Add(New Object() {"する", True})
                End If
                '自動計算
                Using ColAutoCalc As New DataGridViewComboBoxColumn
                    ColAutoCalc.HeaderText = "自動計算"
                    .Columns.Add(ColAutoCalc)
                End Using

                '条件設定
                Using ColConditions As New DataGridViewButtonColumn
                    ColConditions.HeaderText = "条件設定"
                    ColConditions.Width = 80
                    .Columns.Add(ColConditions)
                End Using
                Dim IntLoopIndex As Integer = 0
                For ia As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1
                    ' Cells are added in the same order as the columns above. The
                    ' CYRIBEXColumnsNo_2 indexes below only hit the right cell because of this
                    ' order, so adding or moving a column means changing both.
                    Dim DGV_Row As New DataGridViewRow
                    With ClsVal_DDI_ChangeInfo.Cls_ItemList(ia)
                        DGV_Row.Cells.Add(New DataGridViewTextBoxCell)
                        DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).ReadOnly = True
                        ' The header-style cell is read-only and is labelled and coloured only for
                        ' the three styles listed. Any other value leaves it blank with the
                        ' default colour.
                        Select Case Cls_DenpyouData_ItemInfo(ia).HeaderStyle
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Value = "ヘッダー"
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Style.BackColor = ClsPub_BackColor_Header
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Value = "明細"
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Style.BackColor = ClsPub_BackColor_Meisai
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Value = "フッター"
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_HeaderStyle).Style.BackColor = ClsPub_BackColor_Footer
                        End Select
                        '固定値
                        DGV_Row.Cells.Add(New DataGridViewTextBoxCell)
                        DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_FixValue).Value = .Str_FixValue
                        DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_FixValue).Style.WrapMode = DataGridViewTriState.True
                        '自動計算
                        If (.Int_AutoCalcItemIndex Is Nothing) = False Then
                            DGV_Row.Cells.Add(New DataGridViewComboBoxCell)
                            With DirectCast(DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_AutoCalc), DataGridViewComboBoxCell)
                                .DataSource = Cls_AutoCalc_ItemData
                                .ValueMember = "Value"
                                .DisplayMember = "Display"
                            End With
                            ' Bln_AutoCalc is matched against the Value column, so True displays
                            ' する and False displays しない.
                            DGV_Row.Cells.Item(CYRIBEXColumnsNo_2.Columns_AutoCalc).Value = .Bln_AutoCalc
                        Else
                            DGV_Row.Cells.Add(New DataGridViewTextBoxCell)
                            DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_AutoCalc).ReadOnly = True
                            DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_AutoCalc).Style.BackColor = Color.LightGray
                        End If
                        '条件設定
                        If .Bln_SetConditions = True Then
                            DGV_Row.Cells.Add(New DataGridViewButtonCell)
                            With DirectCast(DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_Conditions), DataGridViewButtonCell)
                                .Value = "詳細"
                            End With

                            ' IntLoopIndex rises in step with ia, so this looks up the same item
                            ' as the With block. Items that already have conditions use
                            ' Cls_ChangeFontStyle, and the rest use Cls_DefaultCellStyle.
                            If ClsVal_DDI_ChangeInfo.Cls_ItemList(IntLoopIndex).Cls_Conditions Is Nothing Then
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_Conditions).Style = Cls_DefaultCellStyle
                            Else
                                DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_Conditions).Style = Cls_ChangeFontStyle
                            End If

                        Else
                            DGV_Row.Cells.Add(New DataGridViewTextBoxCell)
                            DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_Conditions).ReadOnly = True
                            DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_Conditions).Style.BackColor = Color.LightGray
                        End If
                    End With
                    Dim Row_Index As Integer = DGV_2.Rows.Add(DGV_Row)

                    DGV_2.Rows(Row_Index).HeaderCell.Value = Cls_DenpyouData_ItemInfo(ia).Name
                    ' The Tag holds the item object itself. Get_ReadChangeData casts it back and
                    ' writes the edited values into it, and it is the only link from a row to its
                    ' data.
                    DGV_2.Rows(Row_Index).Tag = ClsVal_DDI_ChangeInfo.Cls_ItemList(ia)

                    ' Only Style_NotDispPerfect hides a row. Hidden rows still exist and are still
                    ' written back by Get_ReadChangeData.
                    Select Case Cls_DenpyouData_ItemInfo(ia).DispStyle
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect
                            DGV_2.Rows(Row_Index).Visible = False '非表示にする
                    End Select
                    IntLoopIndex += 1
                Next

                .TopLeftHeaderCell.Value = "項目名"

            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid's edits into the item stored in each row's Tag, visiting every row including
    ''' hidden ones. It copies only the fixed value and, where the item has an auto-calc index, the
    ''' auto-calc flag. The header-style and conditions columns are not read.
    ''' </summary>
    Private Sub Get_ReadChangeData()
        Try
            With DGV_2
                For ia As Integer = 0 To .Rows.Count - 1
                    Dim DGV_Row As DataGridViewRow = .Rows(ia)
                    Dim ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = DGV_Row.Tag
                    With ItemInfo
                        '固定値
                        .Str_FixValue = DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_FixValue).Value
                        '自動計算
                        If (.Int_AutoCalcItemIndex Is Nothing) = False Then
                            ' The combo cell's value is the Boolean from the Value column of
                            ' Cls_AutoCalc_ItemData, converted by CBool2 with False passed as its
                            ' second argument.
                            .Bln_AutoCalc = CBool2(DGV_Row.Cells(CYRIBEXColumnsNo_2.Columns_AutoCalc).Value, False)
                        End If
                    End With

                Next
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves settings in the direction given by BlnVal_Set. False copies radio buttons, delimiter
    ''' and grid into Cls_Denpyo_ReadData_Info. True loads that object into the controls and wires
    ''' up the customer group lookup. BlnLoadFlag_Before is always True, so the ElseIf branch is
    ''' simply the True case.
    ''' </summary>
    Private Sub SetCtrl(ByVal BlnVal_Set As Boolean)
        Dim BlnLoadFlag_Before As Boolean = True
        Try
            If BlnVal_Set = False Then '読込時
                If RB_FileStyle1.Checked = True Then
                    Cls_Denpyo_ReadData_Info.Int_ReadFileStyle = NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv
                Else
                    Cls_Denpyo_ReadData_Info.Int_ReadFileStyle = NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType
                End If
                With Cls_Denpyo_ReadData_Info.Cls_Csv_Info
                    ' Passing .Int_Delimiters by reference lets GetSelectDelimiters store the
                    ' chosen style there. Its return value, the separator string, goes into
                    ' Str_Delimiters, so the two stay in step.
                    .Str_Delimiters = GetSelectDelimiters(.Int_Delimiters)
                End With
                ' If neither of the first two structure radio buttons is checked, the
                ' header/meisai/footer structure is saved.
                If RB_HeaderMeisaiStyle1.Checked = True Then
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                ElseIf RB_HeaderMeisaiStyle2.Checked = True Then
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                Else
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                End If
                ' This writes into the cloned items held by Cls_DDI_ChangeInfo, not into
                ' Cls_Csv_Info.Cls_DataChangeInfo, which this method leaves as it was.
                Get_ReadChangeData()
            ElseIf BlnVal_Set = BlnLoadFlag_Before Then
                Dim IntLoop As Integer = 0
                Dim IntIndex As Integer = 0

                ' The CSV group box is placed at the record-type group box's position, so both
                ' occupy the same spot on the form.
                With GB_GetDataMark_CSV
                    .Top = GB_GetDataMark_Recode.Top
                    .Left = GB_GetDataMark_Recode.Left
                End With

                ' Any stored style other than the two listed selects the CSV radio button.
                Select Case Cls_Denpyo_ReadData_Info.Int_ReadFileStyle
                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv
                        RB_FileStyle1.Checked = True
                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType
                        RB_FileStyle2.Checked = True
                    Case Else
                        RB_FileStyle1.Checked = True
                End Select

                '伝票区切り文字
                With Cmb_Delimiters
                    Dim Str_CBString As String
                    Dim CmbAddIndex As Integer
                    Dim Enum_Delimiters As NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE
                    .Items.Clear()
                    IntLoop = 0
                    IntIndex = 0
                    ' Fills the combo with six separators in a fixed order, each carrying its enum
                    ' value; the loop ends when IntLoop reaches 6 and hits Case Else. The stored
                    ' Int_Delimiters picks the selection, and if nothing matches, IntIndex stays 0
                    ' (comma). For example, a stored STYLE_SEMICOLON selects index 3.
                    Do
                        Str_CBString = vbNullString
                        Select Case IntLoop
                            Case 0
                                Str_CBString = "カンマ(,)"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA
                            Case 1
                                Str_CBString = "タブ(TAB)"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_TAB
                            Case 2
                                Str_CBString = "コロン(:)"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COLON
                            Case 3
                                Str_CBString = "セミコロン(;)"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_SEMICOLON
                            Case 4
                                Str_CBString = "スペース(' ')"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_SP
                            Case 5
                                Str_CBString = "縦線(|)"
                                Enum_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_VERTICALLINE
                            Case Else
                                Exit Do
                        End Select
                        CmbAddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_CBString, Enum_Delimiters))
                        If Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_Delimiters = Enum_Delimiters Then
                            IntIndex = CmbAddIndex
                        End If
                        IntLoop += 1
                    Loop
                    .SelectedIndex = IntIndex
                End With

                ' Keeps the page at index 2 of TabControl2 and of TabControl3. If either control
                ' has fewer than three pages this throws, and the outer Catch then skips the rest
                ' of the load.
                Cls_FooterTabPage2 = TabControl2.TabPages.Item(2)
                Cls_FooterTabPage3 = TabControl3.TabPages.Item(2)

                ' An unrecognised stored structure selects the first structure radio button.
                Select Case Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataStructure
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                        RB_HeaderMeisaiStyle1.Checked = True
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                        RB_HeaderMeisaiStyle2.Checked = True
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                        RB_HeaderMeisaiStyle3.Checked = True
                    Case Else
                        RB_HeaderMeisaiStyle1.Checked = True
                End Select

                If Cls_DDI_ChangeInfo Is Nothing Then
                    Cls_DDI_ChangeInfo = New NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo
                End If
                With Cls_DDI_ChangeInfo
                    ' The list is resized to the source length and filled with clones, so grid
                    ' edits change only these copies. An empty source gives a zero-length array
                    ' and an empty grid.
                    ReDim .Cls_ItemList(Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList.Length - 1)
                    For ia As Integer = 0 To Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList.Length - 1
                        .Cls_ItemList(ia) = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                        .Cls_ItemList(ia) = DirectCast(Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(ia).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                    Next
                End With
                ' The grid is built only after the clones exist, because each row's Tag points at
                ' one of them.
                Set_ReadChangeData(Cls_DDI_ChangeInfo)

                'ﾄﾞﾛｯﾌﾟボタンイメージ作成
                If Cls_DropDownComboButtonImage Is Nothing Then
                    With New NSDClass.NSD_ControlInfo
                        Cls_DropDownComboButtonImage = .GetDropDownComboButtonImage()
                    End With
                End If


                '顧客グループNo
                If Txt_GroupBox Is Nothing = True Then
                    Txt_GroupBox = New NSDTextBox
                End If
                With Txt_GroupBox
                    .SetTextBox = Txt_CustomerGroupNo
                    ' Help list entry 1001 is used only when the array has at least 1002 elements.
                    ' Either way, SetDialogForm is replaced by Cls_CustomerGroupList further down.
                    If Me.Cls_HelpList.Length - 1 >= 1001 Then

                        .SetDialogForm = Cls_HelpList(1001)
                        DirectCast(.SetDialogForm, SFrm_HelpList).LinkSourceTableNo = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo

                    End If
                    .SetButton = Btn_CustomerGroupNo_Help
                    ' The button gets a clone because the original image is disposed before this
                    ' method returns.
                    .SetButton.BackgroundImage = DirectCast(Cls_DropDownComboButtonImage.Clone(), Image)

                    Dim IntLoc_TableIndex As Integer = ClsPub_SystemTableWrite.GetTableNoIndex(NSDSystemTable.TableNo.Tbl_CustomerGroup, -1)
                    ' The write button takes the first image of ClsPub_PgImage.IMGList only if it
                    ' has no image yet and the list exists and is non-empty, so an existing image
                    ' is never replaced.
                    If Btn_CustomerGroupNo_Write.Image Is Nothing AndAlso
                   (ClsPub_PgImage Is Nothing) = False AndAlso
                   (ClsPub_PgImage.IMGList Is Nothing) = False AndAlso
                   ClsPub_PgImage.IMGList.Images.Count > 0 Then
                        Btn_CustomerGroupNo_Write.ImageList = ClsPub_PgImage.IMGList
                        Btn_CustomerGroupNo_Write.ImageIndex = 0
                    End If

                    .SetLinkInfoObject = New NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo(NSDSystemTable.TableNo.Tbl_CustomerGroup, IntLoc_TableIndex)

                    DirectCast(.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).BlnCls_AutoSearch = True ' 自動検索はする

                    '表示スタイルをテーブルから取得したリストにする
                    .HelpStyle = NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList
                    ' The write button's Tag receives an NSD_PG_WriteButtonInfo holding the form's
                    ' table number and Txt_GroupBox, and then FromShow_Button_Click is attached.
                    ' Nothing is wired if Cls_Button is Nothing.
                    .SetOtherFormObject = New NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo(1001, Btn_CustomerGroupNo_Write)
                    With DirectCast(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                        Dim Cls_WriteButtonInfo As New NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo
                        Cls_WriteButtonInfo.Int_TableNo = .Int_Form_TableNo
                        Cls_WriteButtonInfo.Cls_TextBox = Txt_GroupBox
                        If (.Cls_Button Is Nothing) = False Then
                            .Cls_Button.Tag = Cls_WriteButtonInfo
                            AddHandler .Cls_Button.Click, AddressOf Me.FromShow_Button_Click
                        End If
                    End With
                    .SetDialogForm = Cls_CustomerGroupList
                    .HelpStyle = NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList

                    .RunButtonHelpOnOff = True
                    .LostFocusDataChange = True
                    Dim Lbl_Help As Label = Nothing
                    Lbl_Help = Lbl_CustomerGroupNo_Help
                    If (Lbl_Help Is Nothing) = False Then
                        ' The help label is wrapped in an NSDLabel with AutoSizeWHChange on,
                        ' refreshed once and kept in Cls_HelpLabelList.
                        Dim NSDLbl_Help As New NSDLabel(Lbl_Help, 1, 2)
                        NSDLbl_Help.AutoSizeWHChange = True
                        NSDLbl_Help.AutoSizeRefresh()
                        Cls_HelpLabelList.Add(NSDLbl_Help)
                    End If
                    ' Cls_CustomerGroupList is linked both ways. It is the text box's dialog form,
                    ' and it also holds the text box and name label, with its edit style set to
                    ' Style_Select.
                    Cls_CustomerGroupList.GroupNoCodeTextBox = Txt_GroupBox
                    Cls_CustomerGroupList.GroupNameLabel = Lbl_CustomerGroupNo_Help
                    Cls_CustomerGroupList.EditStyle = Dialog_GroupInfo.NSD_DGroupInfo_EditStyle.Style_Select


                    AddHandler .Event_TextLostFocus, AddressOf Me.TextBox_LostFocus
                End With

                ' Disposing here is why the button above received a clone rather than this image.
                If Cls_DropDownComboButtonImage Is Nothing = False Then
                    Cls_DropDownComboButtonImage.Dispose()
                    Cls_DropDownComboButtonImage = Nothing
                End If
            End If

            ' The three section routines run after this method's own work, in this order and with
            ' the same flag. An exception earlier in the Try skips them.
            SetCtrl_CSV(BlnVal_Set)
            SetCtrl_Recode(BlnVal_Set)
            SetCtrl_All(BlnVal_Set)

            ' RB_FileStyle_CheckedChanged_Sub runs only in the load direction, after every section
            ' has its values.
            If BlnVal_Set = True Then
                Call RB_FileStyle_CheckedChanged_Sub()
            End If

        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Maps the delimiter combo's selected entry to its separator string and reports the matching
    ''' enum through IntRef_Delimiters. For example, the タブ entry returns vbTab and sets STYLE_TAB.
    ''' An unlisted enum value reports STYLE_COMMA and returns ",". With nothing selected, reading
    ''' TmpInfo.Data throws, so the catch returns "," and IntRef_Delimiters is left unchanged.
    ''' </summary>
    Private Function GetSelectDelimiters(Optional ByRef IntRef_Delimiters As NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA) As String
        Dim ReturnRetStr As String = ","
        Try
            Dim TmpInfo As NSDClass.NSD_CommonItemDataInfo = Cmb_Delimiters.SelectedItem
            Dim Delimitersstyle As NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE = CType(TmpInfo.Data, NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE)
            Select Case Delimitersstyle
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA
                    ReturnRetStr = ","
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_TAB
                    ReturnRetStr = vbTab
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COLON
                    ReturnRetStr = ":"
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_SEMICOLON
                    ReturnRetStr = ";"
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_SP
                    ReturnRetStr = Space(1)
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_VERTICALLINE
                    ReturnRetStr = "|"
                Case Else
                    Delimitersstyle = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_COMMA
            End Select
            IntRef_Delimiters = Delimitersstyle
        Catch ex As Exception
        Finally
        End Try
        Return ReturnRetStr
    End Function
    ''' <summary>
    ''' In the save direction with record-type files selected it returns at once, which also skips
    ''' SetCtrl_CSV_Grid. Otherwise it copies the CSV title-row settings in the chosen direction and
    ''' then passes the same flag to SetCtrl_CSV_Grid.
    ''' </summary>
    Private Sub SetCtrl_CSV(ByVal BlnVal_Set As Boolean)
        Dim BlnLoadFlag_Before As Boolean = True
        Try
            If BlnVal_Set = False Then '読込時
                If RB_FileStyle2.Checked = True Then
                    Exit Sub
                Else
                    Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_TitleRowCount = NUD_TitleRowCount.Value
                    With Cls_Denpyo_ReadData_Info.Cls_Csv_Info
                        ' These values come from the cached per-type fields, not from
                        ' NUD_SelectTitle. The shown number reaches its field only when
                        ' Set_DispTitleCount runs, so a change it has not yet stored is not saved
                        ' here.
                        .Int_DispTitleRow_HeaderMeisaiEqual = IntCls_DispTitleRow_HeaderMeisaiEqual
                        .Int_DispTitleRow_HeaderMeisai = IntCls_DispTitleRow_HeaderMeisai
                        .Int_DispTitleRow_Header = IntCls_DispTitleRow_Header
                        .Int_DispTitleRow_Meisai = IntCls_DispTitleRow_Meisai
                        .Int_DispTitleRow_Footer = IntCls_DispTitleRow_Footer
                    End With
                End If
            ElseIf BlnVal_Set = BlnLoadFlag_Before Then
                ' When the info object is missing nothing is loaded, but SetCtrl_CSV_Grid still
                ' runs. An out-of-range title row count makes the NumericUpDown assignment throw,
                ' which skips the rest, including the grid.
                If (Cls_Denpyo_ReadData_Info Is Nothing) = False Then

                    NUD_TitleRowCount.Value = Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_TitleRowCount
                    Call ReSet_All_DenpyouData_SelectedItem()
                    With Cls_Denpyo_ReadData_Info.Cls_Csv_Info
                        IntCls_DispTitleRow_HeaderMeisaiEqual = .Int_DispTitleRow_HeaderMeisaiEqual
                        IntCls_DispTitleRow_HeaderMeisai = .Int_DispTitleRow_HeaderMeisai
                        IntCls_DispTitleRow_Header = .Int_DispTitleRow_Header
                        IntCls_DispTitleRow_Meisai = .Int_DispTitleRow_Meisai
                        IntCls_DispTitleRow_Footer = .Int_DispTitleRow_Footer
                    End With
                    ' The flag must be True before Set_DispTitleCount, which does nothing
                    ' otherwise. That call puts the title row for the currently selected read data
                    ' type into NUD_SelectTitle.
                    BlnCls_DispTitleRowFlag = True
                    Call Set_DispTitleCount()
                End If

            End If
            SetCtrl_CSV_Grid(BlnVal_Set)

        Catch ex As Exception
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Swaps NUD_SelectTitle between per-type fields. It saves the shown value under
    ''' IntCls_BeforeReadDataType, loads the field of the type GetSelectReadDataType now returns,
    ''' and records that type for the next call. Example: previous Type_Header with the box at 3,
    ''' new Type_Meisai holding 1; IntCls_DispTitleRow_Header becomes 3, the box shows 1 and
    ''' Type_Meisai becomes the previous type.
    ''' </summary>
    Private Sub Set_DispTitleCount()
        Try
            If BlnCls_DispTitleRowFlag = True Then

                Dim Cls_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type
                Dim Int_SelectTitle As Integer = 0

                Int_SelectTitle = NUD_SelectTitle.Value
                ' None saves nothing, so the first call with no previous type only loads.
                ' Type_HeaderFooter is stored in IntCls_DispTitleRow_HeaderMeisai.
                Select Case IntCls_BeforeReadDataType
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.None
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                        IntCls_DispTitleRow_HeaderMeisaiEqual = Int_SelectTitle
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                        IntCls_DispTitleRow_HeaderMeisai = Int_SelectTitle
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                        IntCls_DispTitleRow_Header = Int_SelectTitle
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                        IntCls_DispTitleRow_Meisai = Int_SelectTitle
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                        IntCls_DispTitleRow_Footer = Int_SelectTitle
                End Select

                ' Reset to 0 so that a type with no case below, including None, shows 0.
                Int_SelectTitle = 0
                Cls_ReadDataType = GetSelectReadDataType()

                '選択された伝票軸にあったタイトルに変更
                Select Case Cls_ReadDataType
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual
                        Int_SelectTitle = IntCls_DispTitleRow_HeaderMeisaiEqual
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter
                        Int_SelectTitle = IntCls_DispTitleRow_HeaderMeisai
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header
                        Int_SelectTitle = IntCls_DispTitleRow_Header
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai
                        Int_SelectTitle = IntCls_DispTitleRow_Meisai
                    Case NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter
                        Int_SelectTitle = IntCls_DispTitleRow_Footer
                End Select
                ' The previous type is recorded before the box is set. If the value is outside the
                ' NumericUpDown's Minimum–Maximum range, the assignment throws, the box keeps its
                ' old number, and the next call saves that number under the new type.
                IntCls_BeforeReadDataType = Cls_ReadDataType
                NUD_SelectTitle.Value = Int_SelectTitle
            End If

        Catch ex As Exception
        Finally
        End Try
    End Sub

End Class
