' Builds and wires the entry screen of a sales-aggregation form. It also handles the screen's
' help-list and group-selection results, and the focus and key behaviour of the aggregation-type
' combo box. SetControl fills the aggregation-type, pattern and output combos, binds the two
' ornament radio buttons, and wraps each input text box in an NSDTextBox with its label, help
' button and dialog. It then stacks the group boxes vertically and resizes the client area to fit.
' SetHelpList either releases the help-list forms or rebuilds them. Results from those forms and
' from the group dialog come back through HelpListResultEvent and Event_CustomerGroupListResult,
' which write into the wrapped text boxes and labels.
Imports NSDCtrl
Imports ClassLibrary_NSD

Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    '/* ============================================================= */
    '/*     関 数 名 ： SetControl                                    */
    '/*     処理機能 ： 初期画面設定処理                              */
    '/*     補    足 ：                                              */
    '/*     備    考 ：                                              */
    '/* ------------------------------------------------------------- */
    Private Sub SetControl()

        ' The outer Try/Finally only guarantees that the shared drop-down button image is
        ' disposed. The inner Catch discards any exception, so a failure part way through silently
        ' skips every later setup and layout step.
        Try

            ' Loop counter reused for the radio-button slots and for the label lists of each text
            ' box.
            Dim IntCls_CtrlCnt As Integer
            Dim Size_Work As Drawing.Size
            ' Link table number and index are set only by the group-number field and passed into
            ' its link-info object.
            Dim IntLoc_LinkTableNo As NSDSystemTable.TableNo
            Dim IntLoc_LinkTableIndex As Integer

            Dim EnumCls_TextBoxInfo As NSDDataFile.NSD_DATA_TABLE_STYLE

            Dim Top_Work As Integer
            '20110224 65インチ対応ここから
            Dim EnumCls_CustomerTotalStyle As NSD_PG_CustomerTotalStyle
            ' Temporary item objects; a new one is created for each combo entry, so every entry is
            ' a distinct instance.
            Dim ClsLoc_CustomerTotalStyleInfo As NSD_PG_CustomerTotalStyleInfo
            Dim EnumCls_NSD_PG_OutColNo As NSD_PG_OutColNo
            Dim ClsLoc_OutColNoInfo As NSD_PG_OutColNoInfo
            '20110224 65インチ対応ここまで

            Try

                '===========================================================================
                '初期処理
                '===========================================================================
                IntLoc_LinkTableIndex = 0
                EnumCls_TextBoxInfo = NSDDataFile.NSD_DATA_TABLE_STYLE.STYLE_UNKNOWN

                ' The three group boxes start with black captions; focus handlers later recolour
                ' GB_SeikyuDay.
                InitCtrol_SetForeColorBlack(GB_SeikyuDay)
                InitCtrol_SetForeColorBlack(GB_Pattern)
                InitCtrol_SetForeColorBlack(GB_OutStyle)

                ' Created once and kept. The group and customer help labels are appended to it as
                ' NSDLabel wrappers further down.
                If Cls_HelpLabelList Is Nothing = True Then
                    Cls_HelpLabelList = New ArrayList
                End If

                '20110224 65インチ対応ここから
                With Cmb_CustomerTotalStyle
                    .Items.Clear()

                    ' The upper bound of the aggregation-type list depends on BlnCls_KashiOk. When
                    ' it is False, the list stops at Style_Tokuisaki. When it is True, it runs
                    ' through Style_Chain.
                    EnumCls_CustomerTotalStyle = NSD_PG_CustomerTotalStyle.Style_Tokuisaki
                    If (BlnCls_KashiOk = True) Then
                        EnumCls_CustomerTotalStyle = NSD_PG_CustomerTotalStyle.Style_Chain
                    End If

                    ' Iterates every enum value from Style_Tokuisaki up to the chosen bound. When
                    ' the bound is Style_Tokuisaki, exactly one entry is added. A value with no
                    ' matching Case below gets no display name.
                    For Cls_CustomerTotalStyle As NSD_PG_CustomerTotalStyle _
                             = NSD_PG_CustomerTotalStyle.Style_Tokuisaki _
                            To CType(EnumCls_CustomerTotalStyle, NSD_PG_CustomerTotalStyle)
                        ClsLoc_CustomerTotalStyleInfo = New NSD_PG_CustomerTotalStyleInfo
                        With ClsLoc_CustomerTotalStyleInfo
                            ' The item keeps the enum value so later code can read the chosen
                            ' style back from the selected object instead of its display text.
                            .IntCls_StyleNo = CType(Cls_CustomerTotalStyle, NSD_PG_CustomerTotalStyle)

                            Select Case Cls_CustomerTotalStyle
                                Case NSD_PG_CustomerTotalStyle.Style_Tokuisaki
                                    .StrCls_Name = "得意先"
                                Case NSD_PG_CustomerTotalStyle.Style_Seikyusaki
                                    .StrCls_Name = "一次店"
                                Case NSD_PG_CustomerTotalStyle.Style_3Jiten
                                    .StrCls_Name = "三次店"
                                Case NSD_PG_CustomerTotalStyle.Style_Otodoke
                                    .StrCls_Name = "お届先"
                                Case NSD_PG_CustomerTotalStyle.Style_Chain  '仮データ
                                    .StrCls_Name = "チェーン店"
                            End Select
                        End With
                        .Items.Add(ClsLoc_CustomerTotalStyleInfo)
                    Next Cls_CustomerTotalStyle
                    ' The first entry, Style_Tokuisaki, is always the initial selection.
                    .SelectedIndex = 0

                    ' With a single choice (the BlnCls_KashiOk = False case) the combo is
                    ' disabled, because there is nothing to pick.
                    Select Case .Items.Count
                        Case 0, 1
                            .Enabled = False
                        Case Else
                            .Enabled = True
                    End Select
                End With

                With Cmb_Pattern
                    .Items.Clear()

                    ' Adds one entry for each enum value between the two grouping orders. The
                    ' names show whether the billing day or the customer comes second under the
                    ' group.
                    For Cls_OutColNo As NSD_PG_OutColNo _
                             = NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer _
                            To NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                        ClsLoc_OutColNoInfo = New NSD_PG_OutColNoInfo
                        With ClsLoc_OutColNoInfo
                            .IntCls_OutColNo = CType(Cls_OutColNo, NSD_PG_OutColNo)

                            Select Case Cls_OutColNo
                                Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                                    .StrCls_Name = "グループ - 請求日 - 取引先"
                                Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                                    .StrCls_Name = "グループ - 取引先 - 請求日"
                            End Select
                        End With
                        .Items.Add(ClsLoc_OutColNoInfo)
                    Next Cls_OutColNo
                    ' The group / billing day / customer order is the default selection.
                    .SelectedIndex = 0
                End With
                '20110224 65インチ対応ここまで

                '20110426 追加 ラジオボタン
                If Cls_RadioButton Is Nothing = True Then
                    ' Two slots, one per CYRIBEX_PG_RadioButton_Index. Slot 0 is bound to RB_Ornament01
                    ' and slot 1 to RB_Ornament02.
                    ReDim Cls_RadioButton(CYRIBEX_PG_RadioButton_Index.MaxIndex)
                End If
                ' Each slot is created only if empty, so an existing NSDRadioButton object
                ' survives a second call. Its bindings and colours are reapplied every time.
                For IntCls_CtrlCnt = 0 To Cls_RadioButton.Length - 1 Step 1
                    If Cls_RadioButton(IntCls_CtrlCnt) Is Nothing = True Then
                        Cls_RadioButton(IntCls_CtrlCnt) = New NSDRadioButton
                    End If
                    Select Case IntCls_CtrlCnt
                        ' The slot index is compared directly with the enum values, so the enum
                        ' ordinals must match the array positions 0 and 1.
                        Case CYRIBEX_PG_RadioButton_Index.Index_Not_Ornament  'NULL排除
                            With Cls_RadioButton(IntCls_CtrlCnt)
                                .SetRadioButton = RB_Ornament01
                                .CustomMsg = "集計は「集計なし」を指定しています。"
                                ' Both radio buttons share GB_Ornament as their label control, so
                                ' focusing either one recolours the same group box.
                                .AddLabelCtrl(GB_Ornament)
                            End With
                        Case CYRIBEX_PG_RadioButton_Index.Index_Ornament  'NULL出力
                            With Cls_RadioButton(IntCls_CtrlCnt)
                                .SetRadioButton = RB_Ornament02
                                .CustomMsg = "集計は「集計あり」を指定しています。"
                                .AddLabelCtrl(GB_Ornament)
                            End With
                    End Select
                    ' Styling common to both slots: the border is painted, the background and
                    ' label colours change on focus, and the status-bar label shows the custom
                    ' message.
                    With Cls_RadioButton(IntCls_CtrlCnt)
                        .PaintBorder = True
                        .BackColorChange = True
                        .LabelColorChange = True
                        .SetToolStripStatusLabel = ToolStripStatusLabel1
                        ' All focus colours come from the client's system colour settings rather
                        ' than fixed values.
                        .GotFocusColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_InputTextBackColor
                        .GotFocus_LabelColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor
                        .RadioButtonForColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TextForColor
                        .BorderColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor
                    End With
                Next IntCls_CtrlCnt

                ' The image is loaded once here and cloned onto each help button below. The
                ' Finally block then disposes this original, which leaves the per-button clones
                ' intact.
                If Cls_DropDownComboButtonImage Is Nothing Then
                    Cls_DropDownComboButtonImage _
                        = New NSDClass.NSD_ControlInfo().GetDropDownComboButtonImage
                End If

                '20110526 追加 戻るボタン対応
                If Cls_TextBox Is Nothing = True Then
                    ' VB's ReDim takes an upper bound, so the array holds Index_Max + 1 wrappers,
                    ' one for each text-box index.
                    ReDim Cls_TextBox(NSD_PG_TextBox_Index.Index_Max)
                End If
                IntLoc_LinkTableNo = NSDSystemTable.TableNo.Tbl_Unknown
                IntLoc_LinkTableIndex = 0
                ' Walks every text-box index. The Select Case binds the concrete controls, and the
                ' common block after it applies shared styling and handlers to whichever control
                ' was bound.
                For Cls_PG_TextBox As NSD_PG_TextBox_Index = 0 To (Cls_TextBox.Length - 1)
                    ' Reset to Nothing on each iteration. Only fields that set it get an NSDLabel
                    ' wrapper and a help-button click handler further down.
                    Dim Lbl_HelpLabel As Label = Nothing
                    If Cls_TextBox(Cls_PG_TextBox) Is Nothing = True Then
                        Cls_TextBox(Cls_PG_TextBox) = New NSDTextBox
                    End If
                    ' Marks date fields so that a calendar dialog is attached to them after the
                    ' common styling.
                    Dim BlnLoc_DateSet As Boolean = False
                    With Cls_TextBox(Cls_PG_TextBox)
                        .HelpOnKey = Keys.None
                        Select Case Cls_PG_TextBox
                            Case NSD_PG_TextBox_Index.Index_SeikyuDay1
                                .SetTextBox = Txt_SeikyuDay1
                                ' Both billing-day fields default to the current date as a
                                ' four-digit year, month and day separated by slashes.
                                .SetTextBox.Text _
                                    = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", Now)
                                .SetLabel = Lbl_SeikyuDay
                                .SetButton = Btn_SeikyuDay1_Help
                                ' The second argument False is passed for every field in this
                                ' loop, and all four fields register GB_SeikyuDay as their label
                                ' control.
                                .AddLabelCtrl(GB_SeikyuDay, False)
                                .InputString = NSDTextBox.INPUT_STRING.DateNo
                                .SetTextBox.ImeMode = ImeMode.Off
                                .InputCustomMsg = "開始請求日を入力します。"
                                ' Start billing-day field: date-number input with the IME off.
                                BlnLoc_DateSet = True
                            Case NSD_PG_TextBox_Index.Index_SeikyuDay2
                                .SetTextBox = Txt_SeikyuDay2
                                .SetTextBox.Text _
                                    = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", Now)
                                .SetLabel = Lbl_SeikyuDay2
                                .SetButton = Btn_SeikyuDay2_Help
                                .AddLabelCtrl(GB_SeikyuDay, False)
                                .InputString = NSDTextBox.INPUT_STRING.DateNo
                                .SetTextBox.ImeMode = ImeMode.Off
                                .InputCustomMsg = "終了請求日を入力します。"
                                ' End billing-day field, configured the same way as the start
                                ' field apart from its controls and message.
                                BlnLoc_DateSet = True
                            Case NSD_PG_TextBox_Index.Index_GroupNo
                                .SetTextBox = Txt_GroupNo
                                .SetLabel = Lbl_GroupNo
                                .SetButton = Btn_GroupNo_Help
                                Lbl_HelpLabel = Lbl_GroupNo
                                .AddLabelCtrl(GB_SeikyuDay, False)
                                .InputString = NSDTextBox.INPUT_STRING.Number
                                .SetTextBox.ImeMode = ImeMode.Off
                                .InputCustomMsg = "グループ№を入力します。"

                                ' The group-number field is linked to the customer-group table.
                                ' Its index is looked up with -1 as the second argument.
                                IntLoc_LinkTableNo = NSDSystemTable.TableNo.Tbl_CustomerGroup
                                IntLoc_LinkTableIndex _
                                    = Mdl_Common.ClsPub_SystemTableWrite.GetTableNoIndex(IntLoc_LinkTableNo, -1)
                                '画面一覧検索(グループマスタ) 3桁指定があった時、自動起動する。
                                .SetLinkInfoObject _
                                    = New NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo(IntLoc_LinkTableNo, IntLoc_LinkTableIndex)
                                ' The cast is needed because SetLinkInfoObject is exposed with a
                                ' more general type than NSD_PG_Text_LinkInfo.
                                CType(.SetLinkInfoObject, NSD_PG_CtrlInfo.NSD_PG_Text_LinkInfo).BlnCls_AutoSearch = True
                                ' The group dialog is created and subscribed only once. Later
                                ' calls reuse it and only reassign the text box, label and edit
                                ' style.
                                If Cls_CustomerGroupList Is Nothing = True Then
                                    'グループマスタNo選択
                                    Cls_CustomerGroupList = New Dialog_GroupInfo
                                    AddHandler Cls_CustomerGroupList.CustomerGroupListResult, _
                                        AddressOf Event_CustomerGroupListResult
                                End If
                                ' These references are the targets that
                                ' Event_CustomerGroupListResult writes into when a group is
                                ' chosen.
                                Cls_CustomerGroupList.GroupNoCodeTextBox = Cls_TextBox(Cls_PG_TextBox)
                                Cls_CustomerGroupList.GroupNameLabel = Lbl_GroupNo_Help
                                Cls_CustomerGroupList.EditStyle = Dialog_GroupInfo.NSD_DGroupInfo_EditStyle.Style_Select
                                .SetDialogForm = Cls_CustomerGroupList
                                ' The help button of this field opens the list-style dialog
                                ' assigned just above.
                                .HelpStyle = NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList
                                Lbl_GroupNo_Help.ForeColor = Color.Black
                                ' The group-name label gets its own auto-sizing wrapper here.
                                ' Lbl_GroupNo, set as Lbl_HelpLabel above, gets a second wrapper
                                ' in the common block.
                                Dim Lbl_ClsLabelInfo As New NSDLabel(Lbl_GroupNo_Help, 1, 2)
                                Lbl_ClsLabelInfo.AutoSizeWHChange = True
                                Lbl_ClsLabelInfo.AutoSizeRefresh()
                                Cls_HelpLabelList.Add(Lbl_ClsLabelInfo)
                            Case NSD_PG_TextBox_Index.Index_Customer
                                .SetTextBox = Txt_Customer1
                                .SetLabel = Lbl_Customer1
                                .SetButton = Btn_Customer1_Help
                                Lbl_HelpLabel = Lbl_Customer1_Help
                                .AddLabelCtrl(GB_SeikyuDay, False)
                                ' Input style and IME mode of the customer field come from the
                                ' first item of the customer common-info system table, not from
                                ' fixed values.
                                .InputString = ClsPub_SystemTableWrite(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, 0).Items(0).Txt_InputString
                                .SetTextBox.ImeMode = ClsPub_SystemTableWrite(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, 0).Items(0).Txt_IMEMode
                                .InputCustomMsg = "取引先を入力します。"
                        End Select
                        ' Read-only boxes get a light grey background (RGB 241, 241, 241) so they
                        ' stand apart from the white editable boxes.
                        If .SetTextBox.ReadOnly = True Then
                            .SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(241, 241, 241))
                        Else
                            .SetTextBox.BackColor = Color.White
                        End If
                        .LostFocusColor = Color.White
                        If .SetLabel Is Nothing = False Then
                            .SetLabel.ForeColor = Color.Black
                        End If
                        ' Every registered label control gets a black caption; for these fields
                        ' that is GB_SeikyuDay.
                        If (.LabelCtrlList Is Nothing = False) Then
                            For IntCls_CtrlCnt = 0 To .LabelCtrlList.Count - 1 Step 1
                                .LabelCtrl(IntCls_CtrlCnt).ForeColor = Color.Black
                            Next IntCls_CtrlCnt
                        End If
                        .GotFocusSelectedText = True
                        .BackColorChange = True
                        .LabelColorChange = True
                        .SetToolStripStatusLabel = ToolStripStatusLabel1
                        ' The input box widens to InputTextSize from the client display settings
                        ' and is scaled by the form's font rate.
                        .InputTextChangeWidth = True
                        .InputTextSize _
                            = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize
                        .FontSizeRate = SngCls_FontRate
                        ' The input font keeps the box's current font family. Its size comes from
                        ' GetTextFontSize, called with -1 cast to both the state and the size
                        ' enums.
                        .SetInputFont _
                            = New Drawing.Font(family:=.SetTextBox.Font.FontFamily _
                                               , emSize:=Mdl_Common.GetTextFontSize(CType(-1, NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE), CType(-1, NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE)))
                        .GotFocusColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_InputTextBackColor
                        .GotFocus_LabelColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor
                        .GotFocus_ComboBoxColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_InputTextBackColor
                        .TextBoxForColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TextForColor
                        ' Flags on the wrapper: text can be adjusted on leaving the box, and the
                        ' widened box shrinks back to its size.
                        .LostFocusDataChange = True
                        .LostFocusSizeReturn = True
                        ' Each button receives its own clone, because the shared source image is
                        ' disposed in the Finally block when SetControl ends.
                        If (Cls_DropDownComboButtonImage Is Nothing = False AndAlso _
                            .SetButton Is Nothing = False) Then
                            .SetButton.BackgroundImage = CType(Cls_DropDownComboButtonImage.Clone, Drawing.Image)
                        End If
                        ' Only the two billing-day fields get a calendar dialog. Its Tag holds the
                        ' dialog's month-calendar control so the wrapper can reach it directly.
                        If BlnLoc_DateSet = True Then
                            .SetDialogForm = New NSDCtrl.Dialog_Calender
                            .SetDialogForm.Tag = CType(.SetDialogForm, NSDCtrl.Dialog_Calender).Month_Calender
                        End If

                        ' Runs for the group-number and customer fields only. Their help buttons
                        ' are routed to Btn_HelpList_Click, while the date fields' buttons are
                        ' not.
                        If Lbl_HelpLabel Is Nothing = False Then
                            '20110322 修正 ヘルプラベル修正
                            Lbl_HelpLabel.ForeColor = Color.Black
                            Dim Lbl_ClsLabelInfo As New NSDLabel(Lbl_HelpLabel, 1, 2)
                            Lbl_ClsLabelInfo.AutoSizeWHChange = True
                            Lbl_ClsLabelInfo.AutoSizeRefresh()
                            Cls_HelpLabelList.Add(Lbl_ClsLabelInfo)
                            AddHandler .SetButton.Click, AddressOf Btn_HelpList_Click
                        End If
                        ' Focus and key events of every wrapped text box are funnelled into three
                        ' shared form handlers.
                        AddHandler .Event_TextGotFocus, AddressOf TextBox_GotFocus
                        AddHandler .Event_TextKeyDown, AddressOf TextKeyDown
                        AddHandler .Event_TextLostFocus, AddressOf TextBox_LostFocus
                    End With
                Next Cls_PG_TextBox

                ' Of counter values 0 to 6, only 0 (GB_SeikyuDay, keeping its current top) and 6
                ' (WA_01) are positioned. Every other value is skipped by Continue For.
                Top_Work = IntCls_FirstCtrlTop
                For IntLoc_CtrlCnt As Integer = 0 To 6 Step 1
                    Dim Ctrl_Work As Windows.Forms.Control = Nothing
                    Select Case IntLoc_CtrlCnt
                        Case 0
                            Ctrl_Work = GB_SeikyuDay
                            Top_Work = Ctrl_Work.Top
                        Case 6
                            Ctrl_Work = WA_01
                        Case Else
                            Continue For
                    End Select
                    With Ctrl_Work
                        .Top = Top_Work
                        ' The next top is the current bottom plus one vertical spacing. WA_01 is
                        ' positioned again below, after the other group boxes have been stacked.
                        Top_Work = Top_Work + .Height + IntCls_OneTextVerticalSpace
                    End With
                Next IntLoc_CtrlCnt

                '===========================================================================
                '集計区分,出力項目を配置
                '===========================================================================
                GB_Pattern.Top = GB_SeikyuDay.Top + GB_SeikyuDay.Height + IntCls_OneTextVerticalSpace
                ' The boxes are stacked in order: billing day, pattern, output style. Each top
                ' depends on the box above, so this order must be kept.
                GB_OutStyle.Top = GB_Pattern.Top + GB_Pattern.Height + IntCls_OneTextVerticalSpace

                With Cmb_OutStyle
                    .Items.Clear()
                    .Items.Add("画面")
                    .Items.Add("Excel")
                    ' The saved client setting is used as a list index: 0 selects the screen entry
                    ' and 1 selects the second entry. Any other value throws, and the inner Catch
                    ' then skips the remaining layout.
                    .SelectedIndex _
                        = CInt(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_UriagesyuukeiOutStyle)
                End With

                'ラジオボタンの初期値を設定する
                Select Case Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_UriagesyuukeiOutExcel_Ornament
                    Case ClsSystemMain.NSD_EXCEL_ORNAMENT_STYLE.Style_Nothing
                        RB_Ornament01.Checked = True        'Nullを集計に合計しない。
                    Case ClsSystemMain.NSD_EXCEL_ORNAMENT_STYLE.Style_Print
                        RB_Ornament02.Checked = True        'Nullを集計に合計する。
                End Select

                ' The progress bar sits 7 pixels below WA_01's top, so it overlaps that area. The
                ' key-guide panel goes below the bar.
                WA_01.Top = GB_OutStyle.Top + GB_OutStyle.Height + IntCls_OneTextVerticalSpace
                PBar_Out.Top = WA_01.Top + 7
                P_KeyInfo.Top = PBar_Out.Top + PBar_Out.Height + IntCls_OneTextVerticalSpace

                '===========================================================================
                'メインフォームのサイズを再設定
                '===========================================================================
                Top_Work = P_KeyInfo.Top + P_KeyInfo.Height                         'キー操作ガイド部分
                Top_Work = Top_Work + Me.ToolStripStatusLabel1.Height               'ステータス部分高さ
                Top_Work = Top_Work + (IntCls_OneTextVerticalSpace + IntCls_OneTextVerticalSpace)     'ガイド、サイズ

                Size_Work = Me.ClientSize
                Size_Work.Height = Top_Work
                Me.ClientSize = New Drawing.Size(width:=Size_Work.Width, Height:=Size_Work.Height)

                '顧客メモ参照ラベル
                With Lbl_Customer
                    .Left = 0
                    .Top = (Me.Height - .Height) \ 2
                    .Width = (Me.Width - 1)
                    .Text = Nothing
                End With
                ' Each input-size menu item carries its NSD_TEXT_INPUT_TEXT_SIZE value in Tag,
                ' from SIZE_NORMAL for item 01 to SIZE_05 for item 06.
                TSMI_InputTxtSize_01.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_NORMAL
                TSMI_InputTxtSize_02.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_01
                TSMI_InputTxtSize_03.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_02
                TSMI_InputTxtSize_04.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_03
                TSMI_InputTxtSize_05.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_04
                TSMI_InputTxtSize_06.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_05

                ' The three screen-size menu items likewise carry their control-state style in
                ' Tag.
                TSMI_Size_Normal.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_NORMAL
                TSMI_Size_Middle.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_MIDDLE
                TSMI_Size_Large.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_LARGE

            Catch ex As Exception

            End Try

        Finally
            ' Releases the original button image whether setup succeeded or not. The buttons keep
            ' only their clones.
            If Cls_DropDownComboButtonImage Is Nothing = False Then
                Cls_DropDownComboButtonImage.Dispose()
                Cls_DropDownComboButtonImage = Nothing
            End If
        End Try

    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： SetHelpList                                   */
    '/*     処理機能 ： ヘルプ一覧表示初期設定処理                    */
    '/*     備    考 ：                                              */
    '/* ------------------------------------------------------------- */
    Private Sub SetHelpList(ByVal BlnVal_Set As Boolean)

        ' When BlnVal_Set is True, Exit Try skips the release block, and the method goes on to
        ' build a fresh array. When it is False, the existing forms are released and the method
        ' returns.
        Dim IntParam_CtrlCnt As Integer

        Try
            '===========================================================================
            '初期処理
            '===========================================================================

            If BlnVal_Set Then
                Exit Try
            End If

            If Cls_HelpList Is Nothing = False Then
                ' Each help-list form is unsubscribed before it is disposed, so a disposed form
                ' cannot still call HelpListResultEvent.
                For IntParam_CtrlCnt = 0 To (Cls_HelpList.Length - 1) Step 1
                    If Cls_HelpList(IntParam_CtrlCnt) Is Nothing = False Then
                        RemoveHandler Cls_HelpList(IntParam_CtrlCnt).Event_HelpListResult, AddressOf HelpListResultEvent
                        Cls_HelpList(IntParam_CtrlCnt).Dispose()
                        Cls_HelpList(IntParam_CtrlCnt) = Nothing
                    End If
                Next IntParam_CtrlCnt
                Cls_HelpList = Nothing
            End If

            Exit Try

        Catch ex As Exception

        End Try

        ' The False path ends here with Cls_HelpList set to Nothing.
        If BlnVal_Set = False Then
            '開放のみ
            Exit Sub
        End If

        Try
            ' The new array's upper bound is 39 - 1. Forms are stored at the slot equal to their
            ' table number's enum value, so that value must stay within this bound.
            Cls_HelpList = New SFrm_HelpList(39 - 1) {}

            ' Walks table numbers from Tbl_ServerKanri up to, but not including, Tbl_End. Only
            ' Tbl_CustomerCommonInfo gets a form; every other slot stays Nothing.
            For Cls_TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_ServerKanri To NSDSystemTable.TableNo.Tbl_End - 1
                Select Case Cls_TableNo
                    ' The two management tables are named explicitly with an empty branch, so they
                    ' get no help list.
                    Case NSDSystemTable.TableNo.Tbl_ServerKanri _
                        , NSDSystemTable.TableNo.Tbl_ClientKanri

                    Case NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
                        Cls_HelpList(Cls_TableNo) = New SFrm_HelpList
                        With Cls_HelpList(Cls_TableNo)
                            ' The title is the table's name with "台帳" removed and "一覧" appended.
                            ' For example, a name ending in "台帳" becomes the same stem followed by
                            ' "一覧".
                            .Title = Mdl_Common.ClsPub_DataFile.UseTableName(Cls_TableNo).ToString.Replace("台帳", "") & _
                                     "一覧"
                            .FileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo _
                                (Mdl_Common.ClsPub_DataFile.UseTableName(Cls_TableNo).Name)
                            ' Single-selection list using search definition 0 and the form's font
                            ' scale.
                            .SearchInfoNo = 0
                            .MultiSelect = False
                            .UseKind = False
                            .FontSizeRate = SngCls_FontRate
                            Select Case Cls_TableNo
                                Case NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
                                    ' Results from the customer common-info list are reported as
                                    ' belonging to the customer-info table.
                                    .CallSourceMainTableNo = CInt(NSDSystemTable.TableNo.Tbl_CustomerInfo)
                            End Select
                            AddHandler .Event_HelpListResult, AddressOf HelpListResultEvent
                        End With
                End Select
            Next Cls_TableNo

        Catch ex As Exception

        Finally

        End Try

    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： HelpListResult                                */
    '/*     処理機能 ： ヘルプ一覧の選択情報を受け取る                */
    '/* ------------------------------------------------------------- */
    Private Sub HelpListResultEvent(ByVal sender As Object, ByVal e As SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE)

        ' Any exception, including one from reading the selection, is discarded. Because the
        ' Caller reset is in the same Try, an exception in the OK branch also skips that reset.
        Try

            ' Only Style_OK acts on the result. Cancel and any other result fall through to the
            ' Caller reset.
            Select Case e
                Case SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_OK
                    With CType(sender, SFrm_HelpList)
                        ' Takes the record number of the first selected search key. MultiSelect is
                        ' False, so that key is the only selection.
                        SetCustomerTextBox(.SearchKeyList(0).Int64_RecodeNo)
                    End With
                Case SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_Cancel

                Case Else

            End Select

            ' Detaches the list form from its caller after every result, so the next opening
            ' starts without a caller.
            CType(sender, SFrm_HelpList).Caller = Nothing

        Catch ex As Exception

        End Try

    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： グループマスタNo選択                         */
    '/*     処理機能 ： 画面からの値を受け取る                        */
    '/* ------------------------------------------------------------- */
    Private Sub Event_CustomerGroupListResult(ByVal sender As Object, ByVal e As Integer)

        ' Called by the group dialog's CustomerGroupListResult event. It writes back into the text
        ' box and label assigned to the dialog in SetControl.
        Try

            With CType(sender, Dialog_GroupInfo)
                ' The selected number goes into the group-number text box. Group 0 is shown as
                ' "グループ指定なし" instead of a group name.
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

    '/* ============================================================= */
    '/*     関 数 名 ： InitCtrol_SetForeColorBlack                   */
    '/*     処理機能 ： コントロールの文字色を黒に設定                */
    '/* ------------------------------------------------------------- */
    '/* 戻り値                                                        */
    '/*     なし                                                      */
    '/* 機能説明                                                      */
    '/*     コントロールの文字色を黒に設定します                      */
    '/* 備考                                                          */
    '/*     なし                                                      */
    '/* ------------------------------------------------------------- */
    Private Sub InitCtrol_SetForeColorBlack( _
                            ByRef CtrlRef_Control As Windows.Forms.Control _
                            )

        ' Sets the caption colour to black and discards any exception.
        Try
            CtrlRef_Control.ForeColor = Drawing.Color.Black
        Catch ex As Exception

        End Try

    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： Cmb_CustomerTotalStyle_GotFocus               */
    '/*     処理機能 ： フォーカスを取得：  集計区分                  */
    '/* ------------------------------------------------------------- */
    Private Sub Cmb_CustomerTotalStyle_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_CustomerTotalStyle.GotFocus

        ' The focus handler has three effects: it enables the help-list key slot, it highlights
        ' the aggregation-type caption together with the billing-day group box caption and border,
        ' and it shows a prompt in the status bar.
        Try

            ' Cls_KeyInfo is indexed by the key code configured as the help-list key, so this slot
            ' follows the client's key setting.
            Cls_KeyInfo(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = True
            Me.Lbl_CustomerTotalStyle.ForeColor = Cls_GotFocus_LabelColor
            Me.GB_SeikyuDay.ForeColor = Cls_GotFocus_LabelColor
            Me.GB_SeikyuDay.BorderColor = Cls_GotFocus_LabelColor
            ' Update repaints the group box at once so the new border colour shows without waiting
            ' for the next paint.
            Me.GB_SeikyuDay.Update()
            CType(sender, Windows.Forms.ComboBox).BackColor = Cls_ComboboxGotFocusColor

            Me.ToolStripStatusLabel1.Text = "集計区分を選択してください。"

        Catch ex As Exception

        End Try

    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： Cmb_CustomerTotalStyle_KeyDown                */
    '/*     処理機能 ： キー押下:  集計区分                           */
    '/* ------------------------------------------------------------- */
    Private Sub Cmb_CustomerTotalStyle_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_CustomerTotalStyle.KeyDown

        ' Select Case takes the first matching Case. If the configured help-list key were Enter,
        ' the Enter branch would take it; if it were F4, the help-list branch would open the
        ' drop-down before the F4 case is reached.
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Shift+Enter moves focus back to the customer text box, and plain Enter moves
                    ' forward to the pattern combo.
                    If e.Shift = True Then
                        '←キー
                        Cls_TextBox(NSD_PG_TextBox_Index.Index_Customer).SetTextBox.Focus()
                    Else
                        '→キー
                        Me.Cmb_Pattern.Focus()
                    End If
                Case Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    'ドロップダウンリスト表示
                    CType(sender, Windows.Forms.ComboBox).DroppedDown = True

                ' Suppressing F4 stops the combo box's built-in drop-down on that key, leaving the
                ' configured help-list key as the way to open it.
                Case Keys.F4
                    e.SuppressKeyPress = True

            End Select

        Catch ex As Exception

        End Try


    End Sub

    '/* ============================================================= */
    '/*     関 数 名 ： Cmb_CustomerTotalStyle_LostFocus              */
    '/*     処理機能 ： フォーカスを喪失:   集計区分                  */
    '/* ------------------------------------------------------------- */
    Private Sub Cmb_CustomerTotalStyle_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_CustomerTotalStyle.LostFocus

        ' Reverses the GotFocus highlighting. The group box border goes to white rather than the
        ' lost-focus label colour.
        Try

            Me.Lbl_CustomerTotalStyle.ForeColor = Cls_LostFocus_LabelColor
            Me.GB_SeikyuDay.ForeColor = Cls_LostFocus_LabelColor
            Me.GB_SeikyuDay.BorderColor = Color.White
            Me.GB_SeikyuDay.Update()
            CType(sender, Windows.Forms.ComboBox).BackColor = Cls_ComboboxLostFocusColor

        Catch ex As Exception

        End Try

    End Sub

End Class
