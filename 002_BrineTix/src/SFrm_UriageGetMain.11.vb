' Builds the input controls for the turnaround sales slip in the sales entry form. Each header,
' footer and detail field that the system table marks as a textbox gets an NSDTextBox wrapper in
' ClsRef_DKind.Cls_TextBox, bound to an on-screen textbox, label and optional combo box, and
' recorded in index lists that other form code reads. InitControl_Turnaround works in fixed
' stages: it fills the slip combo boxes, reads field counts and field-to-slot maps from
' ClsPub_SystemTableWrite, sizes the textbox array, wires header and footer fields in one loop and
' detail fields row by row in a second, then builds the cursor-movement list from the table's move
' entries. All stages share one slot numbering, in which detail rows start at slot
' TableFieldMaxCount1 and each row takes the next TableFieldMaxCount2 slots, so the movement stage
' repeats the detail loop's offsets. The date and tax-date slots gathered in the header loop go to
' InitControl_SetDayPcDateInfo only after that loop ends.
Imports NSD_DenpyoDataInfo
Imports NSDSystemTable
Imports NSDSystemTableWrite
Imports NSDControlMove
Imports NSD_PG_CtrlInfo
Imports NSDD_Ctrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up every turnaround-slip control held by ClsRef_DKind. Results are written into
    ''' ClsRef_DKind's arrays, lists and index fields and into form-level state such as
    ''' BlnCls_SetCustomerHelpList and Cls_FKeyInfo_CustomerNo. An exception stops setup at the step
    ''' where it occurs, so any fields after that step stay unset, and the error is only reported
    ''' through the catch block at the end.
    ''' </summary>
    Private Sub InitControl_Turnaround(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try
            '共通で使用するStyleインスタンス
            Dim Style As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle

            '共通で使用するテーブル情報
            Dim LargeDKind As NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Turnaround
            ' Sub-kind 9 is passed to every system-table lookup below and also indexes
            ' IntCls_MaxMeisaiGyouCount, so field counts, field-to-slot maps and the number of
            ' detail rows all come from this one entry; changing it changes the whole layout.
            Dim IntCls_DenpyouSubKind As Integer = 9

            ' Used only as the last argument of DenpyouMeisaiMoveInfo when the movement list is
            ' built near the end.
            Dim IntCls_SyubetuTblNo As Integer = 0

            'テーブル
            Dim IntCls_TableNo_Header As TableNo = TableNo.Tbl_UriageDenpyou
            Dim IntCls_TableNo_Meisai As TableNo = TableNo.Tbl_UriageMeisai
            ' The footer counts and maps are requested with this table number, and its textbox
            ' count is added into the array size; the fields actually placed on the footer control
            ' are header-table positions 23 to 47 in the header loop.
            Dim IntCls_TableNo_Footer As TableNo = TableNo.Tbl_Unknown
            Dim IntCls_TableNo_MainHeader As TableNo = IntCls_MainHeaderTableNo

            ' The plain counts are numbers of textbox fields and drive slot arithmetic (array size
            ' and per-row offsets). The _All counts cover every field kind and bound the position
            ' loops, which treat each _All value as an inclusive last position.
            Dim IntCls_TableFieldMaxCount1 As Integer, IntCls_TableFieldMaxCount2 As Integer, IntCls_TableFieldMaxCount3 As Integer
            Dim IntCls_TableFieldMaxCount1_All As Integer, IntCls_TableFieldMaxCount2_All As Integer, IntCls_TableFieldMaxCount3_All As Integer

            ' Each pair holds, for one table, the slot map (field position to Cls_TextBox slot)
            ' and the per-field input description, whose Int_ControlKind decides whether a
            ' position gets a wrapper.
            Dim InCls_TCtrlItem_index1 As NSDTableItemIndexInfo
            Dim InCls_CtrlTableItem_index1 As NSDTableItemInputInfo
            Dim InCls_TCtrlItem_index2 As NSDTableItemIndexInfo
            Dim InCls_CtrlTableItem_index2 As NSDTableItemInputInfo
            Dim InCls_TCtrlItem_index3 As NSDTableItemIndexInfo
            Dim InCls_CtrlTableItem_index3 As NSDTableItemInputInfo
            ' Scratch lists created for each handled position and handed to
            ' Set_AddChangeGetTextBox after each loop; sizes 48 and 30 match header positions 0 to
            ' 47 and detail columns 0 to 29, the ranges covered by the Select Case blocks.
            Dim InCls_TBoxItem(47) As ArrayList
            Dim InCls_TBoxItem_index1(29) As ArrayList
            Dim InCls_TBoxItem_index2(0) As ArrayList

            Dim InCls_table_Denpyou As NSD_PG_TableInfo
            Dim Int_TextBoxControlIndex As Integer

            '共通部分→全帳票共通
            '１）ClsRef_DKindへの情報セット
            '-------------------------------------------------------------------
            Dim IntCls_MaxMeisaiCount As Integer = Cls_InputMeisai_Turnaround.Length

            ' Number of detail-row controls placed on the form, taken from the
            ' Cls_InputMeisai_Turnaround array length; the detail loop itself takes its row count
            ' from IntCls_MaxMeisaiGyouCount instead.
            ClsRef_DKind.Int_MaxMeisaiCount = IntCls_MaxMeisaiCount

            ' A fresh style object is the default. When the slip has a known header kind, it is
            ' replaced by the shared day/PC date entry for that kind, and the header loop then
            ' records date and tax-date slots into whichever object Style refers to.
            Style = New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
            Dim HeaderKind As NSD_DENPYOU_HEADER_KIND = ClsRef_DKind.Get_DenpyouHeaderKind()
            If HeaderKind <> NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                Style = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(HeaderKind)
            End If

            'グループボックスの文字色設定
            InitCtrol_SetForeColorBlack(GB_Turnaround)
            ' The head, detail and footer group boxes get the same fore color as the outer box.
            InitCtrol_SetForeColorBlack(GB_Head_Turnaround)
            InitCtrol_SetForeColorBlack(GB_Meisai_Turnaround)
            InitCtrol_SetForeColorBlack(GB_Footer_Turnaround)

            '２）コンボボックス設定
            '-------------------------------------------------------------------
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Head_DenpyouPattern).Items.Clear()
            ' Only entries of the large slip kind whose header style is turnaround are listed.
            ' Each item stores regcnt, the position in the full Cls_LargeDenpyouKind list rather
            ' than in the combo; for example, matches at positions 0 and 2 give items with values
            ' 0 and 2.
            For regcnt As Integer = 0 To Cls_LargeDenpyouKind(LargeDKind).Count - 1
                Dim list_meisyou As NSDMyCompany_Info.NSDMyInfo_MyName = Cls_LargeDenpyouKind(LargeDKind)(regcnt)
                If list_meisyou.UriageDenpyouHeaderStyle = NSD_URIAGE_DENPYOU_HEADER_KIND.D_Turnaround Then
                    NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Head_DenpyouPattern).Items.Add(New NSD_PG_Denpyou_StyleInfo(list_meisyou.DenpyouName, regcnt))
                End If
                list_meisyou = Nothing
            Next
            ' The first listed pattern becomes the initial selection; the combo is cleared above,
            ' so at least one matching entry must have been added for index 0 to exist.
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Head_DenpyouPattern).SelectedIndex = 0

            ' コンボボックスの Font/Size 設定
            InitControl_ComboBox( _
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Head_DenpyouPattern), _
            GB_Head_Turnaround, _
            Nothing)

            ' A two-choice combo whose items carry 0 and 1; header field 18 binds its textbox to
            ' this combo, with D0 and D1 as selection keys.
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi).Items.Clear()
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi).Items.Add(New NSD_PG_Denpyou_StyleInfo("なし", 0))
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi).Items.Add(New NSD_PG_Denpyou_StyleInfo("あり", 1))
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi).SelectedIndex = 0

            ' コンボボックスの Font/Size 設定
            InitControl_ComboBox( _
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi), _
            GB_Head_Turnaround, _
            Nothing)

            ' The same 0/1 pair as above, for the combo that header field 19 binds to.
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi).Items.Clear()
            'コンボにヘッダー「消費税計算有・無」追加
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi).Items.Add(New NSD_PG_Denpyou_StyleInfo("なし", 0))
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi).Items.Add(New NSD_PG_Denpyou_StyleInfo("あり", 1))
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi).SelectedIndex = 0

            ' コンボボックスの Font/Size 設定
            InitControl_ComboBox( _
            NsdD_Head_Turnaround1.Ctrl_Cmb(NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi), _
            GB_Head_Turnaround, _
            Nothing)

            '３）項目Index取得
            '-------------------------------------------------------------------
            '共通項目Index→項目数を取得
            IntCls_TableFieldMaxCount1 = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Header, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' The detail textbox count is the per-row stride: row r's textboxes start at
            ' IntCls_TableFieldMaxCount1 + r × IntCls_TableFieldMaxCount2.
            IntCls_TableFieldMaxCount2 = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Meisai, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            IntCls_TableFieldMaxCount3 = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Footer, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' The _All values are loop limits. The header loop visits positions 0 to
            ' IntCls_TableFieldMaxCount1_All inclusive, and the detail loop visits
            ' IntCls_TableFieldMaxCount2_All + 1 columns per row.
            IntCls_TableFieldMaxCount1_All = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Header, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            IntCls_TableFieldMaxCount2_All = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Meisai, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            IntCls_TableFieldMaxCount3_All = ClsPub_SystemTableWrite.GetTableFieldMaxCount(IntCls_TableNo_Footer, IntCls_DenpyouSubKind, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' The default indexer gives the per-field input description, whose control kind is
            ' checked by both loops and which is passed to InitControl_OneTextBoxItem.
            InCls_CtrlTableItem_index1 = ClsPub_SystemTableWrite(IntCls_TableNo_Header, IntCls_DenpyouSubKind)
            ' TableCtrlIndex gives the Cls_TextBox slot that each field position writes to; the
            ' movement stage reads these same maps.
            InCls_TCtrlItem_index1 = ClsPub_SystemTableWrite.TableCtrlIndex(IntCls_TableNo_Header, IntCls_DenpyouSubKind)

            InCls_CtrlTableItem_index2 = ClsPub_SystemTableWrite(IntCls_TableNo_Meisai, IntCls_DenpyouSubKind)
            InCls_TCtrlItem_index2 = ClsPub_SystemTableWrite.TableCtrlIndex(IntCls_TableNo_Meisai, IntCls_DenpyouSubKind)

            InCls_CtrlTableItem_index3 = ClsPub_SystemTableWrite(IntCls_TableNo_Footer, IntCls_DenpyouSubKind)
            InCls_TCtrlItem_index3 = ClsPub_SystemTableWrite.TableCtrlIndex(IntCls_TableNo_Footer, IntCls_DenpyouSubKind)

            '４）TextBox配列の確保
            '-------------------------------------------------------------------
            Dim IntCls_MaxCount As Integer = (IntCls_TableFieldMaxCount1 + (IntCls_TableFieldMaxCount2 * IntCls_MaxMeisaiGyouCount(IntCls_DenpyouSubKind)) + IntCls_TableFieldMaxCount3)
            ' Example: 40 header textboxes, 30 per detail row, 5 rows and 0 footer textboxes give
            ' 40 + 30 × 5 + 0 = 190, so slots run from 0 to 189; every slot computed by the loops
            ' and by the movement stage must fall inside this range.
            ReDim ClsRef_DKind.Cls_TextBox(IntCls_MaxCount - 1)
            ' The list is kept if it already exists, so the wrappers below are appended after
            ' whatever it holds: header fields first in position order, then detail fields row by
            ' row.
            If ClsRef_DKind.Cls_TextBoxList Is Nothing Then ClsRef_DKind.Cls_TextBoxList = New ArrayList
            Dim Int_PGIndex As Integer = 0

            ' Both label holders are declared once for both loops. ObjCls_SubLabelCtrl is cleared
            ' for each header field, but ObjCls_LabelCtrl is not cleared here. A field whose case
            ' makes no SetObjCtrol call on it therefore passes whatever value an earlier field
            ' left to AddLabelCtrl.
            Dim ObjCls_LabelCtrl As Object = Nothing
            Dim ObjCls_SubLabelCtrl As Object = Nothing

            ' Stays 0 for header and footer fields, so all of them get StdIndex 0; the detail loop
            ' moves it to the slot of column 0 of each row.
            Dim CtrlStartIndex As Integer = 0

            '4-1）ヘッダー処理
            ClsRef_DKind.Int_HeaderTextIndexList = New Integer(IntCls_TableFieldMaxCount1_All) {}

            ' Three set-day slots are allocated on ClsRef_DKind; the header loop below writes its
            ' set-day slots into Style, not into this array.
            ClsRef_DKind.IntCls_SetDay2_TextBoxIndex = New Integer(2) {}

            'ヘッダー／フッター　ＴＥＸＴ　コントロールリスト
            ClsRef_DKind.Int_HeaderTextCtrlIndexList = New Integer(48) {}
            ' Both lists have 49 entries. They are indexed by the header or footer user control's
            ' NSDCtrlIndex value and hold the Cls_TextBox slot bound to that control, so every
            ' control index assigned below must be 48 or less.
            ClsRef_DKind.Int_FooterTextCtrlIndexList = New Integer(48) {}

            ' Header calculation info is reset before any header wrapper is created.
            Init_Calc_HeaderInfo(ClsRef_DKind, 0)

            Do
                ' Inclusive bound: the last position handled equals
                ' IntCls_TableFieldMaxCount1_All.
                If Int_PGIndex > IntCls_TableFieldMaxCount1_All Then
                    Exit Do
                End If
                With InCls_CtrlTableItem_index1

                    'TextBox以外は対象外
                    If .Items(Int_PGIndex).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                        ' Checkboxes and other kinds get no wrapper, but the position still
                        ' advances so the next field is tried.
                        Int_PGIndex += 1
                        Continue Do
                    End If

                    ' Each handled position gets its own list, which Set_AddChangeGetTextBox
                    ' receives after the loop.
                    If InCls_TBoxItem(Int_PGIndex) Is Nothing Then InCls_TBoxItem(Int_PGIndex) = New ArrayList

                    ' The slot comes from the table's map, not from the position, so header
                    ' positions and Cls_TextBox slots need not match; Int_HeaderTextIndexList
                    ' below records the pairing.
                    Int_TextBoxControlIndex = InCls_TCtrlItem_index1.Items(Int_PGIndex)

                    Dim SearchStartIndex As Integer = 0
                    Dim InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    Dim CellNoIntCls_Blank_Flag As Boolean = False
                    ' A new wrapper replaces anything already in the slot, so a repeated call
                    ' rebuilds every header wrapper.
                    ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex) = New NSDTextBox
                    '1.TextBox単体の初期化処理
                    InitControl_OneTextBox( _
                    ClsRef_DKind, _
                    Int_TextBoxControlIndex, _
                    Int_PGIndex, _
                    IntCls_DenpyouSubKind, _
                    TableNo.Tbl_UriageDenpyou)

                    '2.コントロールTextBox配列参照先PGテーブル情報作成
                    InCls_table_Denpyou = New NSD_PG_TableInfo
                    ' TableInfo ties the wrapper back to the sales-slip header table and to its
                    ' own slot.
                    InCls_table_Denpyou.TableNo = TableNo.Tbl_UriageDenpyou
                    InCls_table_Denpyou.TIndex = Int_TextBoxControlIndex
                    ' StdIndex is the start slot of the field's row, which is 0 for every header
                    ' and footer field.
                    InCls_table_Denpyou.StdIndex = CtrlStartIndex

                    ' Attached before the Select Case, so the binding and common setup below see a
                    ' wrapper whose TableInfo is already set.
                    ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).TableInfo = InCls_table_Denpyou

                    ' Lets later code go from a header field position to its slot.
                    ClsRef_DKind.Int_HeaderTextIndexList(Int_PGIndex) = Int_TextBoxControlIndex

                    ' Per-field defaults. A -1 in either control index means the field is not
                    ' bound to the header or footer user control, and -1 in the combo index or tax
                    ' key means no combo and no slip-kind role.
                    Dim IntCls_HeadCtrlIndex_Header1 As NSDD_Head_Turnaround.NSDCtrlIndex = -1
                    Dim IntCls_HeadCtrlIndex_Footer1 As NSDD_Footer_Turnaround.NSDCtrlIndex = -1
                    Dim IntCls_CbooInputControl As Integer = -1
                    Dim ComboboxSelectKeys1 As Keys() = Nothing
                    Dim BlnCls_SetHKKbn As Boolean = False
                    Dim BlnCls_MoneyKanma As Boolean = False
                    Dim StrCls_MoneyChangeFormat As String = Nothing
                    Dim IntCls_TaxTaisyouKey As Integer = -1
                    Dim BlnCls_SaizanZaiko As Boolean = False
                    ObjCls_SubLabelCtrl = Nothing

                    ' Positions 0 to 2 bind to controls on the form itself, 3 to 22 to the header
                    ' user control and 23 to 47 to the footer user control; the numbers are field
                    ' positions in the header table, and the cases are listed out of order.
                    Select Case Int_PGIndex
                        Case 0  '自社伝票No.
                            With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                                ' The own slip number is bound directly to form controls and is
                                ' later made read-only and grey through BlnCls_SaizanZaiko.
                                .SetTextBox = Txt_JisyaDenpyouNo
                                .SetLabel = Lbl_DenpyouNo
                                SetObjCtrol(ObjCls_LabelCtrl, GB_Denpyou)
                                .LostFocusDataChange = True
                            End With

                            ' Remembered so that other code can reach the slip-number wrapper by
                            ' slot.
                            ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = Int_TextBoxControlIndex
                            ' BlnCls_SetHKKbn is true only for positions 0, 1 and 2 and is handed
                            ' to InitControl_SetCommonTextBoxInfo after binding.
                            BlnCls_SetHKKbn = True
                            BlnCls_SaizanZaiko = True

                        Case 1  '得意先コード
                            With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                                .SetTextBox = Txt_Customer
                                .SetLabel = Lbl_Customer
                                SetObjCtrol(ObjCls_LabelCtrl, GB_Customer)
                                .LostFocusDataChange = True
                                ' The form-level flag limits the function-key registration and the
                                ' storing of Cls_FKeyInfo_CustomerNo to the first call. Later
                                ' calls still attach the help list, but pass True as the last
                                ' argument and leave Cls_FKeyInfo_CustomerNo pointing at the first
                                ' call's wrapper.
                                If BlnCls_SetCustomerHelpList = False Then
                                    ' The help list searches the customer common table and uses
                                    ' Btn_Write_Customer as its button.
                                    Set_HelpList(ClsRef_DKind, Int_TextBoxControlIndex, TableNo.Tbl_CustomerCommonInfo, TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, TableNo.Tbl_Unknown, False)
                                    SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                                    Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                                    BlnCls_SetCustomerHelpList = True
                                Else
                                    Set_HelpList(ClsRef_DKind, Int_TextBoxControlIndex, TableNo.Tbl_CustomerCommonInfo, TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, TableNo.Tbl_Unknown, True)
                                End If
                            End With

                            BlnCls_SetHKKbn = True
                            ' Kept as the slip's customer-code wrapper; like position 0, it ends
                            ' up read-only and grey.
                            ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            BlnCls_SaizanZaiko = True
                        Case 2  '得意先名
                            With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                                .SetTextBox = Txt_CustomerName
                                .SetLabel = Lbl_Customer
                                SetObjCtrol(ObjCls_LabelCtrl, GB_Customer)
                            End With
                            BlnCls_SetHKKbn = True
                            ' Customer name is not flagged for read-only here, unlike positions 0
                            ' and 1.
                            ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                        Case 3
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Head_DenpyouPattern
                            IntCls_CbooInputControl = IntCls_HeadCtrlIndex_Header1
                            ' The slip-pattern combo takes keys D0 to D4 as its selection keys,
                            ' while the two yes/no combos below take D0 and D1.
                            ComboboxSelectKeys1 = New Keys() {Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4}
                            ' Any value other than -1 marks this wrapper as the slip sub-kind
                            ' textbox after binding; only position 3 sets it.
                            IntCls_TaxTaisyouKey = Int_TextBoxControlIndex
                        Case 4
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Head_TextBox2
                        Case 6
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_1
                            ' Each date field gets the date button from the same user control and
                            ' index as its textbox.
                            Set_DateButton(ClsRef_DKind, Int_TextBoxControlIndex, NsdD_Head_Turnaround1.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DateButton, NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_1))
                            ' Position 6 is the first billing date: it alone sets the single
                            ' set-day slot and fills entry 0 of Style's set-day list, while
                            ' position 7 fills entry 1.
                            Style.IntCls_SetDay_TextBoxIndex = Int_TextBoxControlIndex
                            Style.IntCls_SetDay2_TextBoxIndex(0) = Int_TextBoxControlIndex

                            ' The billing check date follows Style.Int_SeikyuTaisyouDay: 0 picks
                            ' position 6, 1 picks 7 and 2 picks 20, so one of these three cases
                            ' writes Int_SeikyuCheckDayIndex for values 0 to 2, and none does for
                            ' any other value.
                            Dim d As Integer = Style.Int_SeikyuTaisyouDay
                            Select Case d
                                Case 0
                                    Style.Int_SeikyuCheckDayIndex = Int_TextBoxControlIndex
                            End Select
                            ' The tax check date works the same way with Int_TaxTaisyouDay, and
                            ' the extra value 3 selects footer position 37.
                            Dim tax As Integer = Style.Int_TaxTaisyouDay
                            Select Case tax
                                Case 0
                                    Style.Int_TaxCheckDayIndex = Int_TextBoxControlIndex
                            End Select

                            ' Date fields also get the help-list function key.
                            SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 7
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_2
                            Set_DateButton(ClsRef_DKind, Int_TextBoxControlIndex, NsdD_Head_Turnaround1.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DateButton, NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_2))
                            Style.IntCls_SetDay2_TextBoxIndex(1) = Int_TextBoxControlIndex

                            Dim d As Integer = Style.Int_SeikyuTaisyouDay
                            Select Case d
                                Case 1
                                    Style.Int_SeikyuCheckDayIndex = Int_TextBoxControlIndex
                            End Select
                            Dim tax As Integer = Style.Int_TaxTaisyouDay
                            Select Case tax
                                Case 1
                                    Style.Int_TaxCheckDayIndex = Int_TextBoxControlIndex
                            End Select

                            SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 14
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Lbl_Head_TantoSha
                        Case 15
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Lbl_Head_TantoTxt
                        Case 16
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte10
                        Case 17
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte11
                        Case 22
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_Text_TaxRate_Naigai_Kbn
                        Case 9
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte4
                        Case 11
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte6
                        Case 10
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte5
                        Case 12
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte7
                        Case 5
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte3
                        Case 13
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte8
                        Case 21
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte9
                        Case 20
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_3
                            ' The third date field sets a date button and the check-day slots for
                            ' value 2, but writes no entry of the set-day list.
                            Set_DateButton(ClsRef_DKind, Int_TextBoxControlIndex, NsdD_Head_Turnaround1.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DateButton, NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_TB_SeikyuBi_3))
                            Dim d As Integer = Style.Int_SeikyuTaisyouDay
                            Select Case d
                                Case 2
                                    Style.Int_SeikyuCheckDayIndex = Int_TextBoxControlIndex
                            End Select
                            Dim tax As Integer = Style.Int_TaxTaisyouDay
                            Select Case tax
                                Case 2
                                    Style.Int_TaxCheckDayIndex = Int_TextBoxControlIndex
                            End Select

                            SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 18
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_TNaosi
                            IntCls_CbooInputControl = IntCls_HeadCtrlIndex_Header1
                            ComboboxSelectKeys1 = New Keys() {Keys.D0, Keys.D1}
                            ' Both yes/no combos add the same header label as a sub-label.
                            SetObjCtrol(ObjCls_SubLabelCtrl, NsdD_Head_Turnaround1.Ctrl_Label(NSDD_Head_Turnaround.NSDCtrlIndex.Label_Head_Byte2))
                        Case 19
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Cmb_T_HN_Naosi
                            IntCls_CbooInputControl = IntCls_HeadCtrlIndex_Header1
                            ComboboxSelectKeys1 = New Keys() {Keys.D0, Keys.D1}
                            SetObjCtrol(ObjCls_SubLabelCtrl, NsdD_Head_Turnaround1.Ctrl_Label(NSDD_Head_Turnaround.NSDCtrlIndex.Label_Head_Byte2))
                        Case 8
                            IntCls_HeadCtrlIndex_Header1 = NSDD_Head_Turnaround.NSDCtrlIndex.Ctrl_Txt_Head_Byte1

                        Case 31
                            ' Money fields turn on separators here, and binding below then sets
                            ' data change on focus loss. Formats are "0.0" for the count fields 31
                            ' and 32 and "#,0" for the amounts 33 to 36.
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "0.0"
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround10
                        Case 30
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Lbl_Turnaround1
                            ' Position 30 has no money format but shares the detail case label as
                            ' its sub-label.
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_Case)
                        Case 33
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround11
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "#,0"
                            ' Positions 33 and 34 are the header cost amounts (indices 1_1 and
                            ' 1_2), and 35 and 36 are the sale amounts (2_1 and 2_2). They mirror
                            ' detail columns 16, 17, 19 and 20.
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = Int_TextBoxControlIndex
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_GenkaKin)
                        Case 35
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround13
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_1 = Int_TextBoxControlIndex
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_BaikaKin)
                        Case 32 '修正数
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "0.0"
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround12
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_TeiseiSuu)
                        Case 34  '修正原価額
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround14
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_2 = Int_TextBoxControlIndex
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_TeiseiGenkaKin)
                        Case 36  '修正売値金額
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround15
                            BlnCls_MoneyKanma = True
                            StrCls_MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_2 = Int_TextBoxControlIndex
                            SetObjCtrol(ObjCls_SubLabelCtrl, Lbl_Turnaround_TeiseiBaikaKin)

                        Case 23
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround21
                        Case 24
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround22
                        Case 28
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround23
                        Case 25
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround24
                        Case 26
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround25
                        Case 27
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround26
                        Case 29
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround27
                        Case 37
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Btn_Turnaround4
                            ' Footer date field: it becomes Style's billing-day slot and, for tax
                            ' value 3, the tax check date; it plays no part in the billing check
                            ' date.
                            Set_DateButton(ClsRef_DKind, Int_TextBoxControlIndex, NsdD_Footer_Turnaround1.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DateButton, NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Btn_Turnaround4))
                            Style.Int_SeikyuDayIndex = Int_TextBoxControlIndex
                            Dim tax As Integer = Style.Int_TaxTaisyouDay
                            Select Case tax
                                Case 3
                                    Style.Int_TaxCheckDayIndex = Int_TextBoxControlIndex
                            End Select
                            SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 38
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround31
                            ' Positions 38 to 43 record three cost and three sale tax-amount slots
                            ' on ClsRef_DKind; they get no money format here.
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = Int_TextBoxControlIndex
                        Case 39
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround32
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = Int_TextBoxControlIndex
                        Case 40
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround33
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = Int_TextBoxControlIndex
                        Case 41
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround34
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = Int_TextBoxControlIndex
                        Case 42
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround35
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = Int_TextBoxControlIndex
                        Case 43
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround36
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = Int_TextBoxControlIndex
                        Case 44
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround37
                        Case 45
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround38
                        Case 46
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround39
                        Case 47
                            IntCls_HeadCtrlIndex_Footer1 = NSDD_Footer_Turnaround.NSDCtrlIndex.Ctrl_Txt_Turnaround40
                        ' A position above 47 ends the whole header loop, not just this field, so
                        ' any textbox field at a later position is left without a wrapper.
                        Case Else
                            Exit Do
                    End Select

                    ' Header binding is tried first. No case sets both indices, and positions 0 to
                    ' 2 set neither, so those three skip both branches and keep the controls
                    ' assigned in their case.
                    If IntCls_HeadCtrlIndex_Header1 <> -1 Then
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)

                            .SetTextBox = NsdD_Head_Turnaround1.Ctrl_Txt(IntCls_HeadCtrlIndex_Header1)
                            ' Only combo-backed fields get a combo and selection keys; their
                            ' textbox is bound as well.
                            If IntCls_CbooInputControl <> -1 Then
                                ' Text, combo and label all come from the header user control,
                                ' looked up by the same control index.
                                .SetComboBox = NsdD_Head_Turnaround1.Ctrl_Cmb(IntCls_CbooInputControl)
                                .SelectKeyCodes = ComboboxSelectKeys1
                            End If

                            .SetLabel = NsdD_Head_Turnaround1.Ctrl_Label(IntCls_HeadCtrlIndex_Header1)
                            .MoneySetKanma = BlnCls_MoneyKanma
                            .MoneyChangeFormat = StrCls_MoneyChangeFormat
                            ' Money formatting forces data change on focus loss; other header
                            ' fields keep whatever InitControl_OneTextBox set.
                            If BlnCls_MoneyKanma Then .LostFocusDataChange = True

                            SetObjCtrol(ObjCls_LabelCtrl, GB_Head_Turnaround)
                        End With

                        ' Only position 3 reaches this, so Cls_TextBoxDenpyouSubKind ends up on
                        ' the slip-pattern wrapper.
                        If IntCls_TaxTaisyouKey <> -1 Then
                            ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                        End If

                        ' Reverse map from header control index to slot; for example, position 8
                        ' bound to Ctrl_Txt_Head_Byte1 stores its slot at that enum value.
                        ClsRef_DKind.Int_HeaderTextCtrlIndexList(IntCls_HeadCtrlIndex_Header1) = Int_TextBoxControlIndex

                    ElseIf IntCls_HeadCtrlIndex_Footer1 <> -1 Then
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            ' Footer fields are bound the same way as header fields, but against
                            ' the footer user control and the footer group box.
                            .SetTextBox = NsdD_Footer_Turnaround1.Ctrl_Txt(IntCls_HeadCtrlIndex_Footer1)

                            If IntCls_CbooInputControl <> -1 Then
                                .SetComboBox = NsdD_Footer_Turnaround1.Ctrl_Cmb(IntCls_CbooInputControl)
                                .SelectKeyCodes = ComboboxSelectKeys1
                            End If

                            .SetLabel = NsdD_Footer_Turnaround1.Ctrl_Label(IntCls_HeadCtrlIndex_Footer1)
                            .MoneySetKanma = BlnCls_MoneyKanma
                            .MoneyChangeFormat = StrCls_MoneyChangeFormat
                            If BlnCls_MoneyKanma Then .LostFocusDataChange = True

                            SetObjCtrol(ObjCls_LabelCtrl, GB_Footer_Turnaround)
                        End With
                        ' Footer counterpart of the reverse map above.
                        ClsRef_DKind.Int_FooterTextCtrlIndexList(IntCls_HeadCtrlIndex_Footer1) = Int_TextBoxControlIndex

                    End If

                    '---------------------------------------
                    'ラベルコントロールの追加
                    If ObjCls_LabelCtrl Is Nothing = False Then
                        ' The group-box label and, when set, the sub-label are both attached with
                        ' False.
                        ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).AddLabelCtrl(ObjCls_LabelCtrl, False)
                    End If
                    If ObjCls_SubLabelCtrl Is Nothing = False Then
                        ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).AddLabelCtrl(ObjCls_SubLabelCtrl, False)
                    End If

                    '2.項目情報セット
                    InitControl_OneTextBoxItem( _
                    ClsRef_DKind, _
                    Int_TextBoxControlIndex, _
                    Int_PGIndex, _
                    InCls_CtrlTableItem_index1, _
                    CellNoIntCls_Blank_Flag)

                    '3.Cls_TextBoxListへ要素追加
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))

                    '4.コントロールTextBox配列参照先PG-Cls_TextBox情報作成
                    InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))

                    '5.コントロールTextBox配列参照先PGの共通情報　作成
                    InitControl_SetCommonTextBoxInfo( _
                    ClsRef_DKind, _
                    BlnCls_SetHKKbn, _
                    Int_TextBoxControlIndex)

                    ' Read-only and grey RGB(241, 241, 241) are applied after the common setup
                    ' calls, so they are the last settings this method makes on positions 0 and 1.
                    If BlnCls_SaizanZaiko = True Then
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox.ReadOnly = True 'デフォルトで読み取り専用に設定
                            .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                        End With
                    End If

                    Int_PGIndex += 1
                End With
            Loop
            ' Runs once after all header and footer fields, with the per-position lists and the
            ' header slot map.
            Set_AddChangeGetTextBox(ClsRef_DKind, InCls_TBoxItem, InCls_TCtrlItem_index1)

            ' Must follow the header loop, because the date and tax-date slots it reads from Style
            ' are only filled inside that loop.
            InitControl_SetDayPcDateInfo(ClsRef_DKind, Style)

            '4-2）明細処理
            Dim IntCls_gyo_Teisei_Index As Integer = -1
            Dim IntCls_gyo_Suu_Index As Integer = -1

            ' Detail positions continue after the last header position; with
            ' IntCls_TableFieldMaxCount1_All = 47, the first detail pass uses 48.
            Int_PGIndex = IntCls_TableFieldMaxCount1_All + 1
            Dim int_gyo As Integer = 0
            Dim IntCls_MeisaiCount As Integer = 0

            ' Detail index arrays are sized from the row count of sub-kind 9 and the column count
            ' before any row is wired.
            InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(IntCls_DenpyouSubKind), IntCls_TableFieldMaxCount2_All)

            '明細状況管理　行数最大数を設定.
            ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(IntCls_DenpyouSubKind))

            ' Created only if missing, so goods-number wrappers are appended to any already
            ' present.
            If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then ClsRef_DKind.Cls_GoodsIDTextBoxList = New ArrayList

            Do
                ' The upper bound is (IntCls_TableFieldMaxCount2_All + 1) columns per row times
                ' the row count. Example: with 47, 29 and 5 rows, the loop runs positions 48 to
                ' 197, which is 150 passes, or 30 columns × 5 rows.
                If Int_PGIndex > (IntCls_TableFieldMaxCount1_All + ((IntCls_TableFieldMaxCount2_All + 1) * IntCls_MaxMeisaiGyouCount(IntCls_DenpyouSubKind))) Then
                    '処理終了。
                    Exit Do
                End If
                ' After the last column, the column counter wraps to 0 and the row number
                ' advances, so IntCls_MeisaiCount is the 0-based row.
                If int_gyo > IntCls_TableFieldMaxCount2_All Then
                    int_gyo = 0
                    IntCls_MeisaiCount += 1
                End If

                'TextBox以外は対象外
                If InCls_CtrlTableItem_index2.Items(int_gyo).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    ' Skipped columns still advance both counters, so column and row stay in step
                    ' with the position.
                    Int_PGIndex += 1
                    int_gyo = int_gyo + 1
                    Continue Do
                End If

                If InCls_TBoxItem_index1(int_gyo) Is Nothing Then InCls_TBoxItem_index1(int_gyo) = New ArrayList

                ' The column's slot within a row, taken from the detail slot map before the row
                ' offset is added.
                Int_TextBoxControlIndex = InCls_TCtrlItem_index2.Items(int_gyo)

                ' Adds the row offset: slot = column slot + IntCls_TableFieldMaxCount1 +
                ' IntCls_TableFieldMaxCount2 × row. Example: column slot 2 in row 3, with 40
                ' header and 30 per-row textboxes, gives 2 + 40 + 90 = 132.
                Int_TextBoxControlIndex += (IntCls_TableFieldMaxCount1 + (IntCls_TableFieldMaxCount2 * IntCls_MeisaiCount))

                Dim s_num As Integer = 0
                Dim InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                Dim BlnCls_Blank_Flag As Boolean = False
                ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex) = New NSDTextBox

                '1.TextBox単体の初期化処理
                InitControl_OneTextBox( _
                ClsRef_DKind, _
                Int_TextBoxControlIndex, _
                int_gyo, _
                IntCls_DenpyouSubKind, _
                TableNo.Tbl_UriageMeisai)

                ' Column 0 sets the row's start slot, and every later column in the row takes it
                ' as StdIndex; if column 0 were not a textbox, the row would keep the previous
                ' row's start.
                Select Case int_gyo
                    Case 0
                        CtrlStartIndex = Int_TextBoxControlIndex
                End Select

                '2.コントロールTextBox配列参照先PGテーブル情報作成
                Dim InCls_table1 As New NSD_PG_TableInfo
                ' Detail wrappers point at the sales-slip detail table.
                InCls_table1.TableNo = TableNo.Tbl_UriageMeisai
                InCls_table1.TIndex = Int_TextBoxControlIndex
                InCls_table1.StdIndex = CtrlStartIndex

                ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).TableInfo = InCls_table1

                ' Map from (row, column) to slot, filled only for textbox columns.
                ClsRef_DKind.Int_MeisaiTextIndexList(IntCls_MeisaiCount, int_gyo) = Int_TextBoxControlIndex

                Dim IntCls_CtrlIndex_HeadName1_1 As Integer = -1
                Dim IntCls_DateInputKeyEvent As Boolean = False

                Select Case int_gyo
                    Case 0

                        ' Column 0 resets the correction-count and quantity slots, so a row starts
                        ' with -1 for both instead of the previous row's slots when
                        ' InitControl_SetTeiseiSuu is called.
                        IntCls_gyo_Teisei_Index = -1
                        IntCls_gyo_Suu_Index = -1

                        ' Every detail case binds this row's detail-control textbox whose number
                        ' equals the column, so the control index equals the column for columns 0
                        ' to 29.
                        IntCls_CtrlIndex_HeadName1_1 = 0

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                        ' Cls_MeisaiInfo records column 0 as the row's first wrapper, column 1 as
                        ' its row-number wrapper, column 2 as its first input and column 29 as its
                        ' last wrapper.
                        ClsRef_DKind.Cls_MeisaiInfo.SetStartText(IntCls_MeisaiCount, Int_TextBoxControlIndex, ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))

                    Case 1
                        IntCls_CtrlIndex_HeadName1_1 = 1
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                        ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(IntCls_MeisaiCount, ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))
                    Case 2
                        IntCls_CtrlIndex_HeadName1_1 = 2

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_GoodsNo
                        End With

                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(IntCls_MeisaiCount, ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))

                        ' The goods-number help list searches the goods and unit-price tables and
                        ' uses this row's help button.
                        Set_HelpList(ClsRef_DKind, Int_TextBoxControlIndex, TableNo.Tbl_GoodsCommonInfo, TableNo.Tbl_Tanka, _
                        Nothing, Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.HelpButton, NSDD_Meisai_Turnaround.NSDCtrlIndex.Ctrl_Txt_GoodsNo), True, True, TableNo.Tbl_Unknown, False)

                        ' Goods number is the one detail column that gets the help-list function
                        ' key.
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex), Cls_FKey.Int_Key_HELPList)
                        ' This flag only marks the goods-number box to be made read-only and grey
                        ' after the common setup.
                        IntCls_DateInputKeyEvent = True
                        ' Every row's goods-number wrapper is collected, in row order.
                        ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))
                    Case 3
                        IntCls_CtrlIndex_HeadName1_1 = 3
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_HinName
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 4
                        IntCls_CtrlIndex_HeadName1_1 = 4
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Kikaku
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)

                    Case 5
                        IntCls_CtrlIndex_HeadName1_1 = 5
                        '商品コード
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_SyouhinCode
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 6
                        IntCls_CtrlIndex_HeadName1_1 = 6
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Color
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 7
                        IntCls_CtrlIndex_HeadName1_1 = 7
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Irisuu
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 8
                        IntCls_CtrlIndex_HeadName1_1 = 8
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Size
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 9
                        IntCls_CtrlIndex_HeadName1_1 = 9
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Case
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 10
                        IntCls_CtrlIndex_HeadName1_1 = 10
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Unit
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 11
                        IntCls_CtrlIndex_HeadName1_1 = 11

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            ' Counts (columns 11 and 12) use "0.0", unit cost uses "#,0.00" and
                            ' the other money columns use "#,0"; all of them turn on separators
                            ' and data change on focus loss.
                            .MoneyChangeFormat = "0.0"
                            .SetLabel = Lbl_Turnaround_TeiseiSuu
                        End With

                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ' Remembered for this row, so the later InitControl_SetTeiseiSuu calls in
                        ' the row receive the correction-count slot; the quantity slot stays -1
                        ' until column 12 is done.
                        IntCls_gyo_Teisei_Index = Int_TextBoxControlIndex

                    Case 12
                        IntCls_CtrlIndex_HeadName1_1 = 12

                        '数量
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "0.0"
                            .SetLabel = Lbl_Turnaround_Suu
                        End With

                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        IntCls_gyo_Suu_Index = Int_TextBoxControlIndex

                    Case 13
                        IntCls_CtrlIndex_HeadName1_1 = 13

                        '引当数
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Hikiai
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 14
                        IntCls_CtrlIndex_HeadName1_1 = 14
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Kbun
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 15
                        IntCls_CtrlIndex_HeadName1_1 = 15

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0.00"
                            .SetLabel = Lbl_Turnaround_GenkaTanka
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)

                    Case 16
                        IntCls_CtrlIndex_HeadName1_1 = 16

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Turnaround_GenkaKin
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ' Per-row money slots are indexed by row number; columns 16, 17, 19 and 20
                        ' fill cost 1_1 and 1_2 and sale 2_1 and 2_2.
                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(IntCls_MeisaiCount) = Int_TextBoxControlIndex
                    Case 17
                        IntCls_CtrlIndex_HeadName1_1 = 17

                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Turnaround_TeiseiGenkaKin
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_2(IntCls_MeisaiCount) = Int_TextBoxControlIndex
                    Case 18
                        IntCls_CtrlIndex_HeadName1_1 = 18
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Turnaround_BaikaTanka
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                    Case 19
                        IntCls_CtrlIndex_HeadName1_1 = 19
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Turnaround_BaikaKin
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_1(IntCls_MeisaiCount) = Int_TextBoxControlIndex
                    Case 20
                        IntCls_CtrlIndex_HeadName1_1 = 20
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .MoneySetKanma = True
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Turnaround_TeiseiBaikaKin
                        End With
                        SetObjCtrol(ObjCls_LabelCtrl, GB_Meisai_Turnaround)
                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_2(IntCls_MeisaiCount) = Int_TextBoxControlIndex
                    Case 21
                        IntCls_CtrlIndex_HeadName1_1 = 21
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                            .SetLabel = Lbl_Turnaround_Bikou
                        End With
                    Case 22
                        IntCls_CtrlIndex_HeadName1_1 = 22
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 23
                        IntCls_CtrlIndex_HeadName1_1 = 23
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 24
                        IntCls_CtrlIndex_HeadName1_1 = 24
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 25
                        IntCls_CtrlIndex_HeadName1_1 = 25
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 26
                        IntCls_CtrlIndex_HeadName1_1 = 26
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 27
                        IntCls_CtrlIndex_HeadName1_1 = 27
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 28
                        IntCls_CtrlIndex_HeadName1_1 = 28
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                    Case 29
                        IntCls_CtrlIndex_HeadName1_1 = 29
                        With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                            .SetTextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)
                        End With
                        ' Column 29 closes the row in Cls_MeisaiInfo, so the start and end markers
                        ' bracket all thirty columns.
                        ClsRef_DKind.Cls_MeisaiInfo.SetEndText(IntCls_MeisaiCount, Int_TextBoxControlIndex, ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))
                    Case Else
                        ' A column above 29 ends the whole detail loop.
                        Exit Do
                End Select

                '使用可否・表示設定
                Dim IntBlank As Boolean = True
                ' The form control for this row and column; enabling and visibility are set on it
                ' directly rather than through the wrapper.
                Dim MeisaiTextBox As TextBox = Cls_InputMeisai_Turnaround(IntCls_MeisaiCount).Ctrl_Txt(IntCls_CtrlIndex_HeadName1_1)

                With MeisaiTextBox
                    ' The call takes the column but not the row, so every row gets the same
                    ' enabled state for a given column.
                    .Enabled = Mdl_Common.ClsPub_SystemTableWrite.IsDenpyouInputTextBox(IntCls_TableNo_Meisai, int_gyo, 0, IntBlank, -1)
                    ' Visible takes IntBlank as it stands after the call; it starts as True.
                    .Visible = IntBlank
                End With

                'ラベルの情報を追加
                If ObjCls_LabelCtrl Is Nothing = False Then
                    ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).AddLabelCtrl(ObjCls_LabelCtrl, False)
                End If
                If ObjCls_SubLabelCtrl Is Nothing = False Then
                    ' Only the header loop clears ObjCls_SubLabelCtrl, and no detail case sets it,
                    ' so detail wrappers receive the value left from the header loop.
                    ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex).AddLabelCtrl(ObjCls_SubLabelCtrl, False)
                End If

                '2.項目情報セット
                InitControl_OneTextBoxItem( _
                ClsRef_DKind, _
                Int_TextBoxControlIndex, _
                int_gyo, _
                InCls_CtrlTableItem_index2, _
                BlnCls_Blank_Flag)

                '3.Cls_TextBoxListへ要素追加
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))

                '4.コントロールTextBox配列参照先PG-Cls_TextBox情報作成
                InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex))
                ' Called for every textbox column, not only 11 and 12; until column 11 or 12 of
                ' the current row is reached, the matching argument is -1.
                InitControl_SetTeiseiSuu(ClsRef_DKind, IntCls_gyo_Teisei_Index, IntCls_gyo_Suu_Index)

                ' Applied last, after the common setup for this wrapper.
                If IntCls_DateInputKeyEvent Then
                    With ClsRef_DKind.Cls_TextBox(Int_TextBoxControlIndex)
                        .SetTextBox.ReadOnly = True
                        .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                    End With
                End If

                int_gyo += 1

                Int_PGIndex += 1
            Loop
            ' The same follow-up as for the header, with the detail lists and the detail slot map.
            Set_AddChangeGetTextBox(ClsRef_DKind, InCls_TBoxItem_index1, InCls_TCtrlItem_index2)

            '移動情報作成　一度だけ
            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then ClsRef_DKind.Cls_CtrlMoveInfo = New NSD_C_MoveInfo

            ' Created only when missing; this method does not add to it.
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then ClsRef_DKind.Cls_CtrlList = New ArrayList

            Dim Cls_DKindInfo As NSD_PG_DenpyouCtrlSettingInfo
            Dim Cls_MInfo As NSD_CM_MoveInfo_List

            Dim Int_ZeroStart As Integer

            ' One settings object is reused for every move entry. Each listed field is overwritten
            ' per entry, and any field an entry does not set keeps the previous entry's value when
            ' passed to InitControl_SetDenpyouCtrlInfo.
            Cls_DKindInfo = New NSD_PG_DenpyouCtrlSettingInfo

            ' Every entry refers back to the same ClsRef_DKind being set up.
            Cls_DKindInfo.Cls_DKind = ClsRef_DKind
            ' Move entries for the turnaround sales slip, in list order; each gives a header,
            ' detail or footer style, a field position and an after-move count.
            Cls_MInfo = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Turnaround, NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, IntCls_SyubetuTblNo)

            Dim Int_KakuninCount() As Integer
            ' One counter per detail column slot, counting how often that column has appeared in
            ' the move list so far; the count is the 1-based row the entry refers to.
            ReDim Int_KakuninCount(IntCls_TableFieldMaxCount2_All)

            ' Entries are processed in list order, which decides both movement order and which row
            ' each repeated detail column is given.
            For cnt As Integer = 0 To Cls_MInfo.List.Length - 1

                Dim Cls_DCtrlSetInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                Dim InCls_MInfo As NSDControlMove.NSD_CM_MoveInfo = Cls_MInfo.List(cnt)
                Dim IntCls_FTableNo As TableNo = TableNo.Tbl_Unknown

                ' A field position inside the table named by the style, not a slot.
                Int_ZeroStart = InCls_MInfo.IntCls_IndexNo

                ' Footer entries read the sales-slip header table like header entries, because
                ' footer fields are header-table positions; an unknown style leaves Tbl_Unknown.
                Select Case InCls_MInfo.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                        IntCls_FTableNo = TableNo.Tbl_UriageDenpyou
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        IntCls_FTableNo = TableNo.Tbl_UriageMeisai
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        IntCls_FTableNo = TableNo.Tbl_UriageDenpyou
                End Select

                ' Fills Cls_DCtrlSetInfo with the field's description; its control kind and skip
                ' group are read below.
                Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(IntCls_FTableNo, Int_ZeroStart, Cls_DCtrlSetInfo, IntCls_DenpyouSubKind)

                ' Stays 0 for header and footer entries; for detail entries it becomes the 1-based
                ' row count set below.
                Dim Int_ZeroCtrl As Integer = 0

                With Cls_DKindInfo
                    Dim IntCls_ColIndex As Integer = 0

                    Select Case InCls_MInfo.IntCls_HeaderMeisaiStyle
                        'ヘッダー
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            ' Header and footer slots come straight from the header slot map, so
                            ' they match the slots used in the header loop.
                            IntCls_ColIndex = InCls_TCtrlItem_index1.Items(Int_ZeroStart)

                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai

                            ' The slot within a row, used both as the counter index and as the
                            ' starting value of the full slot.
                            IntCls_ColIndex = InCls_TCtrlItem_index2.Items(Int_ZeroStart)

                            ' The first time a column appears the count becomes 1 (row 0), the
                            ' second time 2 (row 1), and so on.
                            Int_KakuninCount(IntCls_ColIndex) += 1

                            Int_ZeroCtrl = Int_KakuninCount(IntCls_ColIndex)
                            ' Meisai move entries carry only the column, so each repeat of the
                            ' same column is taken as the next row. The slot is the column
                            ' index, plus TableFieldMaxCount1, plus one stride of
                            ' TableFieldMaxCount2 for each earlier occurrence, as in the
                            ' meisai loop. For example, column 5 seen for the third time, with
                            ' 40 header and 30 per-row textboxes, gives 5 + 40 + 2 ×
                            ' 30 = 105.
                            IntCls_ColIndex = IntCls_ColIndex + (IntCls_TableFieldMaxCount1 + (Int_KakuninCount(IntCls_ColIndex) - 1) * IntCls_TableFieldMaxCount2)

                    End Select

                    ' Only textbox and checkbox fields set a control style and index; any other
                    ' kind leaves the values from the previous entry.
                    Select Case Cls_DCtrlSetInfo.Int_ControlKind
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                            .Int_TxtBoxIndex = IntCls_ColIndex
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                            .Int_CheckBoxIndex = IntCls_ColIndex
                    End Select

                    ' No tab page is used for this slip.
                    .Ctrl_TabPage = Nothing

                    ' The skip group comes from the field description.
                    .Int_SkipGroupNo = Cls_DCtrlSetInfo.Int_SkipGroupNo

                    ' Int_SIndex keeps the raw field position, while Int_TxtBoxIndex or
                    ' Int_CheckBoxIndex holds the slot.
                    .Int_SIndex = InCls_MInfo.IntCls_IndexNo
                End With

                ' The after-move count and the entry itself are copied onto the shared settings
                ' object for this entry.
                Cls_DKindInfo.Int_AfterMoveCount1 = InCls_MInfo.IntCls_AfterMoveCount
                Cls_DKindInfo.Cls_CM_MInfo = InCls_MInfo

                ' Receives the shared settings object, the field description and the 1-based row,
                ' which is 0 for header and footer entries.
                InitControl_SetDenpyouCtrlInfo( _
                Cls_DKindInfo, _
                Cls_DCtrlSetInfo, _
                Int_ZeroCtrl)

            Next
            ' Backwards from the first field goes to the slip-number textbox, and forwards from
            ' the last field goes to P_End_Turnaround, with move-and-return enabled.
            With ClsRef_DKind.Cls_CtrlMoveInfo
                .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                .Cls_LastNextCtrl = P_End_Turnaround
                .BlnCls_LastNextCtrl_MoveAndReturn = True
            End With

            ' Must run after every move entry has been added.
            Cls_DKindInfo.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

        Catch ex As Exception
            ' The message box appears only when BlnPub_Command_Run is false. In both cases the
            ' exception is swallowed and the method returns with setup done only up to the failing
            ' step.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try

    End Sub

End Class
