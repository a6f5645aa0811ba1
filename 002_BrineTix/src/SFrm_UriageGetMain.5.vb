' Builds the entry controls of one sales-slip layout on the form. It pairs each text-box field of
' the header table and of the detail table with a form control, records the resulting slot numbers
' on the ClsRef_DKind object, and then registers every field in a cursor-move list. The work runs
' as three passes in a fixed order: header fields (including those shown in the footer group box),
' detail fields row by row, then the move list. The move list depends on the slot numbers and on
' the text-box list count left by the first two passes. Field counts and index maps come from
' ClsPub_SystemTableWrite, and the same index arithmetic sizes the text-box array and places each
' detail box in it. Per-field settings are staged in local variables by each case of a Select and
' applied in a shared block after it.
Imports NSDSystemTable
Imports NSDSystemTable.NSDSystemTable
Imports NSDSystemTable.NSDMyCompany_Info
Imports NSDSystemTable.NSDSyain_Info
Imports NSDSystemTableWrite
Imports NSDSystemTableWrite.NSDSystemTableWrite
Imports NSDSystemTableWrite.NSD_PG_CtrlInfo
Imports NSD_DenpyoDataInfo
Imports NSD_DenpyoDataInfo.NSD_DenpyoDataInfo
Imports NSDCtrl.NSDCtrl
Imports NSDTextBox.NSDTextBox
Imports NSDC_Customer.NSDC_Customer
Imports NSDD_Ctrl
Imports NSDD_Ctrl.NSDD_Ctrl
Imports NSDG_Goods.NSDG_Goods
Imports NSDControlMove
Imports NSDControlMove.NSDControlMove
Imports BrineTix.ClsSystemMain

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills ClsRef_DKind for the D_Hyakaten slip kind. Its arrays are replaced or resized here.
    ''' Cls_TextBoxList, Cls_GoodsIDTextBoxList, Cls_CtrlMoveInfo and Cls_CtrlList are created only
    ''' when they are Nothing, so entries already in them stay and new ones are appended. The header
    ''' pass must run before the detail pass, because FstTextIndex is read from the list count
    ''' between them.
    ''' </summary>
    Private Sub InitControl_Hyakaten01(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

        ' Large selects the D_Hyakaten entry of Cls_LargeDenpyouKind used to fill the slip-style
        ' combo box.
        Const Large As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Hyakaten

        ' MaxMeisaiCount is not a row count. It is the index argument passed to every
        ' ClsPub_SystemTableWrite call and to IntCls_MaxMeisaiGyouCount, and that call gives the
        ' number of detail rows the loops below visit.
        Const MaxMeisaiCount As Integer = 1

        Dim HeaderTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
        Dim MeisaiTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
        ' The footer table number is Tbl_Unknown, so the footer counts are whatever
        ' GetTableFieldMaxCount returns for that value. Fields shown in the footer group box are
        ' taken from the header table instead, as header cases 22 to 41 below show.
        Dim FooterTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
        Dim MainHeaderTableNo As NSDSystemTable.TableNo = IntCls_MainHeaderTableNo

        ' Any exception below is shown in a message. Setup then stops wherever it failed,
        ' and everything bound up to that point stays as it is.
        Try

            Dim YosoCtrl As Control
            Dim YosoTxt As NSDTextBox
            Dim YosoComboB As ComboBox

            ' Starts as a new instance and is replaced below only when the slip kind has a header
            ' date style other than D_Unknown; the header pass then writes its day indexes into
            ' whichever object it refers to.
            Dim M_PgDayPc As New NSDPgSystemInfo_DenpyouStyle


            'ヘッダー部分の宣言
            Dim HeaderCtrl As NSDD_Ctrl.NSDD_Head_Hyakaten01 = NsdD_Head_Hyakaten01
            'フッター部分の宣言
            Dim FooterCtrl As NSDD_Ctrl.NSDD_Footer_Hyakaten01 = NsdD_Footer_Hyakaten011
            '明細部分の宣言
            Dim MeisaiCtrl() As NSDD_Ctrl.NSDD_Meisai_Hyakaten01 = Cls_InputMeisai_Hyakaten01
            ' One detail control set per row; both loops index MeisaiCtrl with RowC, so each row
            ' they reach needs an element here.
            ClsRef_DKind.Int_MaxMeisaiCount = MeisaiCtrl.Length

            Dim ClsLoc_DenpyouName As NSDSystemTable.NSDMyCompany_Info.NSDMyInfo_MyName

            Dim HeaderDayPCStyle As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = ClsRef_DKind.Get_DenpyouHeaderKind
            If HeaderDayPCStyle <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                M_PgDayPc = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(HeaderDayPCStyle)
            End If

            ' The outer group box is set first, then its header, detail and footer group boxes,
            ' with one call for each.
            InitCtrol_SetForeColorBlack(GB_Hyakaten01)

            InitCtrol_SetForeColorBlack(GB_Head_Hyakaten01)
            InitCtrol_SetForeColorBlack(GB_Meisai_Hyakaten01)
            InitCtrol_SetForeColorBlack(GB_Footer_Hyakaten01)

            ' Fills the slip-style combo with only those D_Hyakaten entries whose sales header
            ' style is D_Hyakaten01. Each item keeps lc, the entry's position in the full list,
            ' not its position in the combo. For example, if entries 0 and 2 match, the combo
            ' holds two items carrying 0 and 2.
            YosoComboB = HeaderCtrl.Ctrl_Cmb(NSDD_Head_Hyakaten01.NSDCtrlIndex.C_00_DenpyouStyle)
            YosoComboB.Items.Clear()
            For lc As Integer = 0 To Cls_LargeDenpyouKind(Large).Count - 1
                ClsLoc_DenpyouName = Cls_LargeDenpyouKind(Large).Item(lc)
                If ClsLoc_DenpyouName.UriageDenpyouHeaderStyle = NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten01 Then
                    HeaderCtrl.Ctrl_Cmb(NSDD_Head_Hyakaten01.NSDCtrlIndex.C_00_DenpyouStyle).Items.Add(New NSD_PG_CtrlInfo.NSD_PG_Denpyou_StyleInfo(ClsLoc_DenpyouName.DenpyouName, lc))
                End If
                ClsLoc_DenpyouName = Nothing
            Next
            ' Selecting index 0 needs at least one matching entry. With an empty combo the setter
            ' throws ArgumentOutOfRangeException, the Catch shows the message, and no text box
            ' below is set up.
            YosoComboB.SelectedIndex = 0
            YosoComboB = Nothing

            ' InitControl_ComboBox gets the combo after its items and selection are in place,
            ' together with the header group box that holds it.
            InitControl_ComboBox(HeaderCtrl.Ctrl_Cmb(NSDD_Head_Hyakaten01.NSDCtrlIndex.C_00_DenpyouStyle), GB_Head_Hyakaten01, Nothing)

            ' VB array bounds are inclusive, so these arrays hold 42, 25 and 1 slots.
            ' TableFieldCount is indexed by header field numbers 0 to 41 and TableFieldCount2 by
            ' detail column numbers 0 to 24, the same ranges the two Select statements accept.
            Dim TableFieldCount() As ArrayList = New ArrayList(41) {}
            Dim TableFieldCount2() As ArrayList = New ArrayList(24) {}
            Dim TableFieldGrid() As ArrayList = New ArrayList(0) {}

            ' Style_TextBoxCount counts only text boxes. They size the text-box array and give the
            ' per-row stride used for detail slots.
            Dim MainHeaderFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(HeaderTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' HeaderMeisaiFieldCount is the number of text boxes in one detail row. It is the row
            ' stride in Cls_TextBox and also the stride in list positions in the move-list pass.
            Dim HeaderMeisaiFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(MeisaiTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            Dim FooterTextFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(FooterTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' The Style_All counts serve as the highest field index, not as a length. The header
            ' loop runs TableFieldC from 0 to HeaderFieldCount inclusive, and each detail row
            ' spans columns 0 to MeisaiFieldCount, which is MeisaiFieldCount + 1 fields.
            Dim HeaderFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(HeaderTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            Dim MeisaiFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(MeisaiTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            Dim FooterFieldCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(FooterTableNo, MaxMeisaiCount, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            'テキストボックス参照用クラス
            Dim HeaderWriteInfo, MeisaiWriteInfo, FooterWriteInfo As NSDSystemTableWrite.NSDTableItemInputInfo
            'ヘッダー・フッター部分用
            HeaderWriteInfo = ClsPub_SystemTableWrite(HeaderTableNo, MaxMeisaiCount)
            ' HeaderItemIndex.Items maps a header field number to its slot in Cls_TextBox. The
            ' move-list pass reads the same map, so both passes agree on where each box lives.
            Dim HeaderItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.get_TableCtrlIndex(HeaderTableNo, MaxMeisaiCount)
            '明細部分
            MeisaiWriteInfo = ClsPub_SystemTableWrite(MeisaiTableNo, MaxMeisaiCount)
            ' MeisaiItemIndex.Items gives a column's slot within one detail row; the detail loop
            ' adds the row offset.
            Dim MeisaiItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.get_TableCtrlIndex(MeisaiTableNo, MaxMeisaiCount)
            'フッター部分
            FooterWriteInfo = ClsPub_SystemTableWrite(FooterTableNo, MaxMeisaiCount)
            Dim FooterItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.get_TableCtrlIndex(FooterTableNo, MaxMeisaiCount)

            ' The text-box array holds the header boxes first, then one block of
            ' HeaderMeisaiFieldCount boxes per detail row, then the footer boxes. For example, 30
            ' header boxes, 20 boxes per row, 5 rows and 0 footer boxes give 30 + 20 * 5 + 0 =
            ' 130, so the ReDim makes slots 0 to 129.
            Dim TextIndex2 As Integer = MainHeaderFieldCount + HeaderMeisaiFieldCount * IntCls_MaxMeisaiGyouCount(MaxMeisaiCount) + FooterTextFieldCount
            ' ReDim without Preserve replaces the array, so every slot starts as Nothing and is
            ' filled only when its field is reached in the loops.
            ReDim ClsRef_DKind.Cls_TextBox(TextIndex2 - 1)
            ' Created only when missing, so boxes added below go after any entries already in the
            ' list; FstTextIndex later counts those entries too.
            If ClsRef_DKind.Cls_TextBoxList Is Nothing Then
                ClsRef_DKind.Cls_TextBoxList = New ArrayList
            End If

            Dim YosoCtrlCategoryArray As Object = Nothing
            Dim YosoCtrlCategoryArray2 As Object = Nothing
            ' TableFieldC counts fields across the whole slip: 0 to HeaderFieldCount in the
            ' header, then on through the detail rows. StdIndex stays 0 in the header pass and is
            ' set only at column 0 of each detail row.
            Dim TableFieldC As Integer = 0
            Dim StdIndex As Integer = 0
            Dim ItemIndex As Integer
            Dim IsMainHeaderCtrl As Boolean
            Dim BlnButtonImageSkip As Boolean

            ' Sized HeaderFieldCount + 1 so every field number the header loop can reach has an
            ' entry. Non-text-box fields leave their entry at the Integer default of 0.
            ClsRef_DKind.Int_HeaderTextIndexList = New Integer(HeaderFieldCount) {}

            ClsRef_DKind.IntCls_SetDay2_TextBoxIndex = New Integer(2) {}

            ' Both lists are indexed by the header or footer control-index enum value, with bound
            ' 41, and give back the Cls_TextBox slot bound to that control.
            ClsRef_DKind.Int_HeaderTextCtrlIndexList = New Integer(41) {}
            ClsRef_DKind.Int_FooterTextCtrlIndexList = New Integer(41) {}
            'ヘッダーに関する計算用系統
            Init_Calc_HeaderInfo(ClsRef_DKind, 0)


            Dim SelectKeys() As Keys
            Dim ControlKeyDown As Boolean
            Dim ControlInputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE
            Dim MoneyChangeFormat As String
            Dim BlnKeisan As Boolean
            Dim TableItemI As NSDD_Ctrl.NSDD_Head_Hyakaten01.NSDCtrlIndex
            Dim TableFooterD As NSDD_Footer_Hyakaten01.NSDCtrlIndex
            Dim TableItemComboIndex As Integer
            Dim DenpyouSKindCtrl As Integer

            ' Header pass. Each text-box field gets a new NSDTextBox in the slot HeaderItemIndex
            ' gives, is bound to a form control through the Select, and is appended to
            ' Cls_TextBoxList; other control kinds only advance the counter. The loop ends after
            ' field HeaderFieldCount, or at the first text-box field whose number has no Case.
            Do
                If TableFieldC > HeaderFieldCount Then
                    Exit Do
                End If

                ' Only Kind_TextBox fields are built. Any other kind moves to the next field
                ' number without touching the arrays.
                If HeaderWriteInfo.Items(TableFieldC).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then

                    TableFieldC += 1

                Else

                    ' One list per text-box field number, created on first use. All of them are
                    ' passed to Set_AddChangeGetTextBox after the loop.
                    If TableFieldCount(TableFieldC) Is Nothing Then
                        TableFieldCount(TableFieldC) = New ArrayList
                    End If

                    ' The slot comes from the index map, not from TableFieldC, so it can differ
                    ' from the field number when non-text-box fields come earlier.
                    Dim TextCtrlIndex As Integer = HeaderItemIndex.Items(TableFieldC)
                    ItemIndex = 0
                    ControlInputStyle = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    BlnButtonImageSkip = False
                    ' A fresh NSDTextBox is placed in the slot before InitControl_OneTextBox runs,
                    ' because that call receives only the slot number and the field number.
                    ClsRef_DKind.Cls_TextBox(TextCtrlIndex) = New NSDTextBox
                    Call InitControl_OneTextBox(ClsRef_DKind, TextCtrlIndex, TableFieldC, MaxMeisaiCount, NSDSystemTable.TableNo.Tbl_UriageDenpyou)
                    ' TableInfo ties the box back to its table and slot. In the header StdIndex is
                    ' 0 for every box, since only the detail loop changes it.
                    Dim PgCtrl As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                    PgCtrl.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    PgCtrl.TIndex = TextCtrlIndex
                    PgCtrl.StdIndex = StdIndex
                    ClsRef_DKind.Cls_TextBox(TextCtrlIndex).TableInfo = PgCtrl

                    ' Maps the header field number to its slot, so later code can go from field to
                    ' box.
                    ClsRef_DKind.Int_HeaderTextIndexList(TableFieldC) = TextCtrlIndex

                    'ヘッダ
                    TableFooterD = NSDD_Ctrl.NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_Non
                    ' Per-field settings are reset before the Select so a value chosen for an
                    ' earlier field cannot carry into this one. YosoCtrlCategoryArray is not reset
                    ' here; cases 0 to 2 set it directly and the shared header and footer blocks
                    ' set it after the Select.
                    TableItemComboIndex = -1
                    SelectKeys = Nothing
                    ControlKeyDown = False
                    MoneyChangeFormat = Nothing
                    BlnKeisan = False
                    YosoCtrlCategoryArray2 = Nothing
                    IsMainHeaderCtrl = False
                    TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_Non
                    DenpyouSKindCtrl = -1
                    ' Selects by header field number. Cases 0 to 2 bind fixed form controls
                    ' directly. Cases 3 to 21 only choose a header control index and cases 22 to
                    ' 41 a footer control index, and the shared blocks after the Select use that
                    ' index to bind the text box and label.
                    Select Case TableFieldC
                        Case 0 '自車伝票番号
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetTextBox = Txt_JisyaDenpyouNo
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetLabel = Lbl_DenpyouNo
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Denpyou)
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).LostFocusDataChange = True

                            ' The slip-number slot is published on ClsRef_DKind. ControlKeyDown
                            ' makes this box read-only once the common setup below has run.
                            ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = TextCtrlIndex
                            IsMainHeaderCtrl = True
                            ControlKeyDown = True
                        Case 1 '得意先コード
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetTextBox = Txt_Customer
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetLabel = Lbl_Customer
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Customer)
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).LostFocusDataChange = True

                            ' The customer help list gets F-key help only while
                            ' BlnCls_SetCustomerHelpList is False. That box is then kept in
                            ' Cls_FKeyInfo_CustomerNo and the flag is set. Later runs, once the
                            ' flag is True, call Set_HelpList with True as the last argument and
                            ' leave the F-key assignment and Cls_FKeyInfo_CustomerNo as they were.
                            If BlnCls_SetCustomerHelpList = False Then

                                Set_HelpList(ClsRef_DKind, TextCtrlIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo,
                                         NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                                'ファンクションキーにHelp表示用を設定

                                SetFKey(ClsRef_DKind.Cls_TextBox(TextCtrlIndex), Cls_FKey.Int_Key_HELPList)
                                Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)

                                BlnCls_SetCustomerHelpList = True

                            Else
                                Set_HelpList(ClsRef_DKind, TextCtrlIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo,
                                         NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, True)
                            End If

                            IsMainHeaderCtrl = True
                            ' The customer code box is exposed on ClsRef_DKind, as is the name box
                            ' in case 2. Both are marked as main-header controls for
                            ' InitControl_SetCommonTextBoxInfo, and the code box also becomes
                            ' read-only through ControlKeyDown.
                            ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)
                            ControlKeyDown = True

                        Case 2 '得意先名
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetTextBox = Txt_CustomerName
                            ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetLabel = Lbl_Customer
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Customer)
                            IsMainHeaderCtrl = True
                            ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)
                        Case 3
                            ' The slip-style field is a text box paired with the combo filled
                            ' above. TableItemComboIndex takes the same enum value, so the header
                            ' block attaches HeaderCtrl.Ctrl_Cmb of that index. SelectKeys lists
                            ' the digit keys 0 to 8, which become the box's SelectKeyCodes.
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_00_DenpyouStyle
                            TableItemComboIndex = TableItemI
                            SelectKeys = New Keys() {Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7,
                                Keys.D8}

                            Call SetFKey(ClsRef_DKind.Cls_TextBox(TextCtrlIndex), Cls_FKey.Int_Key_HELPList)
                            ' Any value other than -1 makes the header block store this box as
                            ' Cls_TextBoxDenpyouSubKind.
                            DenpyouSKindCtrl = TextCtrlIndex
                        Case 4
                            ' Case 4 and cases 7 to 21 only choose the header control. The header
                            ' block after the Select then sets the text box, label, group-box
                            ' category and reverse-map entry.
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_01_UriDate

                        Case 5 '売上日(年)
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_02_UriDateY
                            ' Year part of the sales date. A date button is attached, and the box
                            ' becomes the set-day index and the first entry of the day pair.
                            ' Int_SeikyuTaisyouDay and Int_TaxTaisyouDay choose the date box to
                            ' check: 0 picks this year box, 1 the month-day box of case 6, and for
                            ' tax 2 the billing date box of case 31. For example,
                            ' Int_TaxTaisyouDay = 1 leaves Int_TaxCheckDayIndex unset here and
                            ' sets it at case 6.
                            Call Set_DateButton(ClsRef_DKind, TextCtrlIndex, HeaderCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Kind_Fdate, TableItemI))
                            M_PgDayPc.IntCls_SetDay_TextBoxIndex = TextCtrlIndex
                            M_PgDayPc.IntCls_SetDay2_TextBoxIndex(0) = TextCtrlIndex
                            If M_PgDayPc.Int_SeikyuTaisyouDay = 0 Then
                                M_PgDayPc.Int_SeikyuCheckDayIndex = TextCtrlIndex
                            End If
                            If M_PgDayPc.Int_TaxTaisyouDay = 0 Then
                                M_PgDayPc.Int_TaxCheckDayIndex = TextCtrlIndex
                            End If
                            Call SetFKey(ClsRef_DKind.Cls_TextBox(TextCtrlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 6 '売上日(月日)
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_03_UriDateMD

                            ' NsdD_Head_Hyakaten01 is the object HeaderCtrl was set to, so this
                            ' button comes from the same header control set as in case 5.
                            Call Set_DateButton(ClsRef_DKind, TextCtrlIndex, NsdD_Head_Hyakaten01.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Kind_Fdate, NSDD_Head_Hyakaten01.NSDCtrlIndex.C_03_UriDateMD))

                            ' The month-day box becomes the second entry of the day pair on
                            ' M_PgDayPc.
                            M_PgDayPc.IntCls_SetDay2_TextBoxIndex(1) = TextCtrlIndex

                            If M_PgDayPc.Int_SeikyuTaisyouDay = 1 Then
                                M_PgDayPc.Int_SeikyuCheckDayIndex = TextCtrlIndex
                            End If

                            If M_PgDayPc.Int_TaxTaisyouDay = 1 Then
                                M_PgDayPc.Int_TaxCheckDayIndex = TextCtrlIndex
                            End If
                            Call SetFKey(ClsRef_DKind.Cls_TextBox(TextCtrlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 7
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_10_UriNo
                        Case 8 '入荷日
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_11_NyukaDate
                        Case 9 '仮伝票No
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_12_KariDenNO
                        Case 10 'Nrjno
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_13_NRJNO
                        Case 11 '現金
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_14_GenkinKesi
                        Case 12 'FK_UriMemo
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_15_FK_UriMemo
                        Case 13 '_UriTanto
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_16_UriTanto
                        Case 14 ':_noin_Date
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_17_NohinDate
                        Case 15 '納品・配達員
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_18_NohinDrivers
                        Case 16 '入力区
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_19_InputKb
                        Case 17 '消込
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_20_ChqKesi
                        Case 18 '伝票会計区分
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_21_DenKaikeiKb
                        Case 19 'ChetUriDate
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_22_ChetUriDate
                        Case 20 '支払期限
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_23_ShiharaiPeriod
                        Case 21 'ChetNoData5
                            TableItemI = NSDD_Head_Hyakaten01.NSDCtrlIndex.C_24_ChetNoData5
                        Case 22
                            ' The cast accepts any integer, so the footer control used is whatever
                            ' Ctrl_Txt and Ctrl_Label return for index 23, 24 or 25.
                            TableFooterD = CType(23, NSDD_Footer_Hyakaten01.NSDCtrlIndex)
                        Case 23
                            TableFooterD = CType(24, NSDD_Footer_Hyakaten01.NSDCtrlIndex)
                        Case 24
                            TableFooterD = CType(25, NSDD_Footer_Hyakaten01.NSDCtrlIndex)
                        Case 25 '納品数
                            ' Footer totals. BlnKeisan turns on comma formatting and
                            ' LostFocusDataChange in the footer block. MoneyChangeFormat sets the
                            ' display format, and YosoCtrlCategoryArray2 names the heading label
                            ' added to the box's label list. Read as a .NET custom numeric format,
                            ' "#,0.##" shows 1234.5 as 1,234.5, and "#,0" shows 1234.56 as 1,235.
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_400_NohinSu
                            BlnKeisan = True
                            MoneyChangeFormat = "#,0.##"
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_NouhinSuu)
                        Case 26 '訂正納品数
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_401_TeiseiNohinSu
                            BlnKeisan = True
                            ' Up to two decimals here, matching the detail corrected quantity,
                            ' which uses "#,0.##".
                            MoneyChangeFormat = "#,0.##"
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_TeiseiNouhinSuu)
                        Case 27 '原価金
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_402_GenkaKin
                            BlnKeisan = True
                            MoneyChangeFormat = "#,0"
                            ' The four amount fields publish their slots as header tax money
                            ' indexes: 1_1 GenkaKin, 1_2 TeiseiGenkaKin, 2_1 BaikaKin and 2_2
                            ' TeiseiBaikaKin. The detail loop fills the per-row arrays with the
                            ' same pairing at columns 11, 10, 15 and 14.
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = TextCtrlIndex
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_GenkaKin)
                        Case 28 '訂正原価金
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_403_TeiseiGenkaKin
                            BlnKeisan = True
                            MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_2 = TextCtrlIndex
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_TeiseiGenkaKin)
                        Case 29 '売価金
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_404_BaikaKin
                            BlnKeisan = True
                            MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_1 = TextCtrlIndex
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_BaikaKin)
                        Case 30 '訂正売価金
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_405_BaikaTeiseiKin
                            BlnKeisan = True
                            MoneyChangeFormat = "#,0"
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_2 = TextCtrlIndex
                            Call SetObjCtrol(YosoCtrlCategoryArray2, Lbl_Hyakaten01_TeiseiBaikaKin)
                        Case 31 '請求日
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_1_SeikyuDate
                            ' The billing date sits in the footer group, so its date button comes
                            ' from the footer control set. It becomes Int_SeikyuDayIndex, and it
                            ' is the tax check date only when Int_TaxTaisyouDay is 2.
                            Call Set_DateButton(ClsRef_DKind, TextCtrlIndex, FooterCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Kind_Fdate, TableFooterD))
                            M_PgDayPc.Int_SeikyuDayIndex = TextCtrlIndex

                            If M_PgDayPc.Int_TaxTaisyouDay = 2 Then
                                M_PgDayPc.Int_TaxCheckDayIndex = TextCtrlIndex
                            End If
                            Call SetFKey(ClsRef_DKind.Cls_TextBox(TextCtrlIndex), Cls_FKey.Int_Key_HELPList)
                        Case 32
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_408_Tax1

                            ' Cases 32 to 37 publish six slots, in the order Tax1 to Tax6, as the
                            ' Header_TaxGenkaKin 1 to 3 and Header_TaxBaikaKin 1 to 3 indexes.
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = TextCtrlIndex
                        Case 33
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_409_Tax2
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = TextCtrlIndex
                        Case 34
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_410_Tax3
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = TextCtrlIndex
                        Case 35
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_411_Tax4
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = TextCtrlIndex
                        Case 36
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_412_Tax5
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = TextCtrlIndex
                        Case 37
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_413_Tax6
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = TextCtrlIndex
                        Case 38
                            ' Cases 38 to 41 only pick footer controls and publish no slot.
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_414_ShohizeiGanka
                        Case 39
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_415_TeiseiShozei
                        Case 40
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_416_ShohizeiBaika
                        Case 41
                            TableFooterD = NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_417_TeiseiShozei
                        Case Else
                            ' A text-box field number above 41 ends the whole header pass. Its box
                            ' was already created and passed to InitControl_OneTextBox but is not
                            ' added to Cls_TextBoxList, and no later field is set up.
                            Exit Do
                    End Select

                    ' Header branch. It binds the text box and label of the chosen header control,
                    ' attaches the combo only for the slip-style field, applies the money
                    ' settings, and records the slot under the control index in
                    ' Int_HeaderTextCtrlIndexList.
                    If TableItemI <> NSDD_Head_Hyakaten01.NSDCtrlIndex.C_Non Then

                        YosoTxt = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)

                        YosoTxt.SetTextBox = HeaderCtrl.Ctrl_Txt(TableItemI)

                        If TableItemComboIndex <> -1 Then
                            YosoTxt.SetComboBox = HeaderCtrl.Ctrl_Cmb(TableItemComboIndex)

                            YosoTxt.SelectKeyCodes = SelectKeys
                        End If

                        YosoTxt.SetLabel = HeaderCtrl.Ctrl_Label(TableItemI)

                        ' Written for every header control, so fields without amounts get False
                        ' and Nothing here.
                        YosoTxt.MoneySetKanma = BlnKeisan
                        YosoTxt.MoneyChangeFormat = MoneyChangeFormat

                        If BlnKeisan = True Then
                            YosoTxt.LostFocusDataChange = True
                        End If

                        ' Runs after the Select, so for header controls the header group box is
                        ' the last value passed to SetObjCtrol for this field.
                        Call SetObjCtrol(YosoCtrlCategoryArray, GB_Head_Hyakaten01)

                        YosoTxt = Nothing

                        If DenpyouSKindCtrl <> -1 Then
                            ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)
                        End If

                        ClsRef_DKind.Int_HeaderTextCtrlIndexList(TableItemI) = TextCtrlIndex

                    ElseIf TableFooterD <> -1 Then

                        ' Footer branch, taken when no header control was chosen and TableFooterD
                        ' is not -1. It mirrors the header branch with FooterCtrl and stores the
                        ' slot in Int_FooterTextCtrlIndexList under the footer index.
                        YosoTxt = ClsRef_DKind.Cls_TextBox(TextCtrlIndex)

                        YosoTxt.SetTextBox = FooterCtrl.Ctrl_Txt(TableFooterD)

                        If TableItemComboIndex <> -1 Then
                            YosoTxt.SetComboBox = FooterCtrl.Ctrl_Cmb(TableItemComboIndex)

                            YosoTxt.SelectKeyCodes = SelectKeys
                        End If

                        YosoTxt.SetLabel = FooterCtrl.Ctrl_Label(TableFooterD)

                        YosoTxt.MoneySetKanma = BlnKeisan
                        YosoTxt.MoneyChangeFormat = MoneyChangeFormat

                        If BlnKeisan = True Then
                            YosoTxt.LostFocusDataChange = True
                        End If

                        Call SetObjCtrol(YosoCtrlCategoryArray, GB_Footer_Hyakaten01)

                        YosoTxt = Nothing

                        ClsRef_DKind.Int_FooterTextCtrlIndexList(TableFooterD) = TextCtrlIndex
                    End If

                    'LabelCategory added
                    If YosoCtrlCategoryArray IsNot Nothing Then
                        ' Both category values go to the box's label list. In the header pass
                        ' YosoCtrlCategoryArray2 is set only for the totals of cases 25 to 30.
                        ClsRef_DKind.Cls_TextBox(TextCtrlIndex).AddLabelCtrl(YosoCtrlCategoryArray, False)
                    End If
                    If YosoCtrlCategoryArray2 IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextCtrlIndex).AddLabelCtrl(YosoCtrlCategoryArray2, False)
                    End If

                    ' The finishing steps run in this order for each box: item settings from
                    ' HeaderWriteInfo, adding the box to Cls_TextBoxList, standard info, then
                    ' common info that depends on IsMainHeaderCtrl. FstTextIndex later counts the
                    ' list positions taken here.
                    Call InitControl_OneTextBoxItem(ClsRef_DKind, TextCtrlIndex, TableFieldC, HeaderWriteInfo, BlnButtonImageSkip)
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextCtrlIndex))
                    Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(TextCtrlIndex))
                    Call InitControl_SetCommonTextBoxInfo(ClsRef_DKind, IsMainHeaderCtrl, TextCtrlIndex)

                    If ControlKeyDown = True Then  '自車伝票番号を読み取り専用にする


                        ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetTextBox.ReadOnly = True
                        ' Read-only boxes, here the slip number and customer code, get a light
                        ' gray back color. ColorTranslator.FromOle reads the RGB value in OLE byte
                        ' order, and with three equal components that still gives Color (241, 241,
                        ' 241).
                        ClsRef_DKind.Cls_TextBox(TextCtrlIndex).SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                    End If

                    TableFieldC += 1
                End If

            Loop

            ' Runs once the header pass is done, with the per-field lists and HeaderItemIndex.
            ' InitControl_SetDayPcDateInfo then receives M_PgDayPc after every date index above
            ' has been written.
            Call Set_AddChangeGetTextBox(ClsRef_DKind, TableFieldCount, HeaderItemIndex)
            Call InitControl_SetDayPcDateInfo(ClsRef_DKind, M_PgDayPc)

            ' Slots of the current row's TeiseiSu and NohinSu boxes; both go back to -1 at column
            ' 0 of each row.
            Dim TeiseiNouhinSuu As Integer = -1

            Dim NouhinSuu As Integer = -1

            ' The detail pass continues the slip-wide field counter after the header. TableFieldC2
            ' is the column within a row and RowC is the row.
            TableFieldC = HeaderFieldCount + 1
            Dim TableFieldC2 As Integer = 0
            Dim RowC As Integer = 0
            ' Count of Cls_TextBoxList after the header pass, including any entries present before
            ' this call. The move-list pass uses it as the list position of the first detail box.
            Dim FstTextIndex As Integer = ClsRef_DKind.Cls_TextBoxList.Count

            ' Runs before the loop, which writes Int_MeisaiTextIndexList and the per-row tax index
            ' arrays by row and column.
            Call InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(MaxMeisaiCount), MeisaiFieldCount)

            ' Built for the same row count the loop visits. It receives each row's start,
            ' row-number, input-start and end boxes.
            ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(MaxMeisaiCount))

            If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then
                ClsRef_DKind.Cls_GoodsIDTextBoxList = New ArrayList
            End If

            Do
                ' The loop covers MeisaiFieldCount + 1 fields per row. For example,
                ' HeaderFieldCount 41, MeisaiFieldCount 24 and 5 rows let TableFieldC run from 42
                ' to 41 + 25 * 5 = 166, which is 125 fields.
                If TableFieldC > HeaderFieldCount + (MeisaiFieldCount + 1) * IntCls_MaxMeisaiGyouCount(MaxMeisaiCount) Then
                    Exit Do
                End If

                ' Wraps to column 0 of the next row once the last column has been passed. The
                ' check comes first, so column 0 of a new row is processed with RowC already
                ' advanced.
                If TableFieldC2 > MeisaiFieldCount Then
                    TableFieldC2 = 0
                    RowC += 1
                End If

                ' Non-text-box columns advance both counters. A skipped column 0 leaves StdIndex
                ' at the previous row's value.
                If MeisaiWriteInfo.Items(TableFieldC2).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then

                    TableFieldC += 1
                    TableFieldC2 += 1

                Else

                    If TableFieldCount2(TableFieldC2) Is Nothing Then
                        TableFieldCount2(TableFieldC2) = New ArrayList
                    End If

                    Dim TextIndex3 As Integer = MeisaiItemIndex.Items(TableFieldC2)
                    ' Slot = column slot + header box count + one block of HeaderMeisaiFieldCount
                    ' for each earlier row. For example, column slot 3, 30 header boxes, 20 boxes
                    ' per row and RowC 2 give 3 + 30 + 2 * 20 = 73.
                    TextIndex3 = TextIndex3 + (MainHeaderFieldCount + HeaderMeisaiFieldCount * RowC)
                    ItemIndex = 0
                    ControlInputStyle = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    BlnButtonImageSkip = False
                    ClsRef_DKind.Cls_TextBox(TextIndex3) = New NSDTextBox
                    Call InitControl_OneTextBox(ClsRef_DKind, TextIndex3, TableFieldC2, MaxMeisaiCount, NSDSystemTable.TableNo.Tbl_UriageMeisai)

                    ' Column 0 sets StdIndex, and every later box of the same row points back to
                    ' it through TableInfo.StdIndex.
                    Select Case TableFieldC2
                        Case 0
                            StdIndex = TextIndex3
                    End Select
                    Dim PgCtrl As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                    PgCtrl.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    PgCtrl.TIndex = TextIndex3
                    PgCtrl.StdIndex = StdIndex
                    ClsRef_DKind.Cls_TextBox(TextIndex3).TableInfo = PgCtrl

                    ' Int_MeisaiTextIndexList(row, column) is the detail counterpart of
                    ' Int_HeaderTextIndexList.
                    ClsRef_DKind.Int_MeisaiTextIndexList(RowC, TableFieldC2) = TextIndex3
                    ' Reset here and set again by each case 0 to 24, because the enable and
                    ' visible step after the Select reads MeisaiCtrl(RowC).Ctrl_Txt(TableItemI).
                    TableItemI = -1

                    ControlKeyDown = False
                    ' Detail columns bind to the row's control set MeisaiCtrl(RowC). Quantities in
                    ' columns 5 to 7 use "#,0.##" and unit prices in columns 9 and 13 use
                    ' "#,0.00", so 1234.5 shows as 1,234.50. Amounts in columns 10, 11, 14 and 15
                    ' use "#,0". Each of these also gets comma formatting and LostFocusDataChange.
                    Select Case TableFieldC2
                        Case 0

                            ' Resetting both at column 0 keeps InitControl_SetTeiseiSuu from
                            ' pairing this row's boxes with the previous row's slots.
                            TeiseiNouhinSuu = -1

                            NouhinSuu = -1

                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_00_Kesi
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                            ' Cls_MeisaiInfo gets the row's markers: column 0 as start, column 1
                            ' as row number box, column 2 as first input box and column 24 as end.
                            ClsRef_DKind.Cls_MeisaiInfo.SetStartText(RowC, TextIndex3, ClsRef_DKind.Cls_TextBox(TextIndex3))

                        Case 1     '行数

                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_01_GyouNo
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                            ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(RowC, ClsRef_DKind.Cls_TextBox(TextIndex3))

                        Case 2
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_02_GoodsNo
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_GoodsNo
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)

                            ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(RowC, ClsRef_DKind.Cls_TextBox(TextIndex3))

                            ' The goods number gets a help list over the goods and Tanka tables,
                            ' using this row's HELPList button, plus F-key help. ControlKeyDown
                            ' makes it read-only gray after setup, and it is appended to
                            ' Cls_GoodsIDTextBoxList, which gains one entry per row.
                            Call Set_HelpList(ClsRef_DKind, TextIndex3, NSDSystemTable.TableNo.Tbl_GoodsCommonInfo, NSDSystemTable.TableNo.Tbl_Tanka, Nothing,
                                          MeisaiCtrl(RowC).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Kind_HELPList, NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_02_GoodsNo),
                                          True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                            'ファンクションキーにHelp表示用を設定

                            SetFKey(ClsRef_DKind.Cls_TextBox(TextIndex3), Cls_FKey.Int_Key_HELPList)

                            ControlKeyDown = True

                            ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextIndex3))

                        Case 3
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_03_A
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_A
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                        Case 4
                            TableItemI = NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_04_HinName
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_HinName
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                        Case 5
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_05_HatyuSu
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0.##"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_HatyuSuu
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)

                        Case 6
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_06_TeiseiSu
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0.##"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_TeiseiNouhinSuu
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            ' Column 6 comes before column 7. When InitControl_SetTeiseiSuu runs,
                            ' the row has only TeiseiNouhinSuu from column 6 on, and both slots
                            ' from column 7 on.
                            TeiseiNouhinSuu = TextIndex3

                        Case 7
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_07_NohinSu
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0.##"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_NouhinSuu
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            NouhinSuu = TextIndex3
                        Case 8
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_08_Unit
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_Unit
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)


                        Case 9 'Genka_Tanka
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_09_GenkaTanka
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0.00"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_GenkaTanka
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)


                        Case 10
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_10_TeiseiGenkaKin
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_TeiseiGenkaKin
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            ' Per-row tax money indexes follow the header pairing: 1_2
                            ' TeiseiGenkaKin here, 1_1 GenkaKin at column 11, 2_2 TeiseiBaikaKin
                            ' at column 14 and 2_1 BaikaKin at column 15.
                            ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_2(RowC) = TextIndex3
                        Case 11
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_11_GenkaKin
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_GenkaKin
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(RowC) = TextIndex3
                        Case 12
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_12_Hikiai
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_Hikiai
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                        Case 13
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_13_BaikaTanka
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0.00"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_BaikaTanka
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                        Case 14
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_14_TeiseiBaikaKin
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_TeiseiBaikaKin
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_2(RowC) = TextIndex3
                        Case 15
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_15_BaikaKin
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneySetKanma = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).LostFocusDataChange = True
                            ClsRef_DKind.Cls_TextBox(TextIndex3).MoneyChangeFormat = "#,0"
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_BaikaKin
                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                            ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_1(RowC) = TextIndex3
                        Case 16
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_16_MinkomiSaisyu
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ' Column 16 takes Lbl_Hyakaten01_D as its label. Columns 17 to 24,
                            ' like columns 0 and 1, set no label and call no SetObjCtrol, so
                            ' YosoCtrlCategoryArray keeps what the last such call left in it.
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetLabel = Lbl_Hyakaten01_D


                            Call SetObjCtrol(YosoCtrlCategoryArray, GB_Meisai_Hyakaten01)
                        Case 17
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_17_TantoName
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                        Case 18
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_18_ChetGvNum
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                        Case 19
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_19_TagNo
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                        Case 20
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_20_ChetSezMM
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)

                        Case 21
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_21_CCName
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                        Case 22
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_22_Gift
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                        Case 23
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_23_ChetAmti
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                        Case 24
                            TableItemI = NSDD_Ctrl.NSDD_Meisai_Hyakaten01.NSDCtrlIndex.C_24_ChetSopr
                            ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                            ' Column 24 closes the row in Cls_MeisaiInfo. A text-box column above
                            ' 24 reaches Case Else and ends the whole detail pass.
                            ClsRef_DKind.Cls_MeisaiInfo.SetEndText(RowC, TextIndex3, ClsRef_DKind.Cls_TextBox(TextIndex3))

                        Case Else
                            Exit Do
                    End Select

                    'テキストボックスコントロールの設定
                    Dim BlnVisible As Boolean = True
                    YosoCtrl = MeisaiCtrl(RowC).Ctrl_Txt(TableItemI)
                    ' Enabled and Visible are set on the row's form control from the table
                    ' definition for this column. The row argument is 0, so every row gets the
                    ' same result for a given column. BlnVisible starts True, and the value it
                    ' holds after the call becomes Visible.
                    YosoCtrl.Enabled = ClsPub_SystemTableWrite.IsDenpyouInputTextBox(NSDSystemTable.TableNo.Tbl_UriageMeisai, TableFieldC2, 0, BlnVisible, -1)
                    YosoCtrl.Visible = BlnVisible
                    YosoCtrl = Nothing

                    'LabelCategory added
                    If YosoCtrlCategoryArray IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextIndex3).AddLabelCtrl(YosoCtrlCategoryArray, False)
                    End If
                    ' The detail loop never assigns YosoCtrlCategoryArray2, so this adds whatever
                    ' value the header pass left in it.
                    If YosoCtrlCategoryArray2 IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextIndex3).AddLabelCtrl(YosoCtrlCategoryArray2, False)
                    End If

                    ' Same finishing order as the header pass, without the common-info call.
                    ' InitControl_SetTeiseiSuu then runs after every detail box with the row's
                    ' current pair of slots, -1 for any not yet reached.
                    Call InitControl_OneTextBoxItem(ClsRef_DKind, TextIndex3, TableFieldC2, MeisaiWriteInfo, BlnButtonImageSkip)
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextIndex3))
                    Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(TextIndex3))
                    '定修数の設定
                    Call InitControl_SetTeiseiSuu(ClsRef_DKind, TeiseiNouhinSuu, NouhinSuu)
                    ' Only the goods number column sets ControlKeyDown, so it is the only
                    ' read-only gray box in a detail row.
                    If ControlKeyDown = True Then

                        ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox.ReadOnly = True
                        ClsRef_DKind.Cls_TextBox(TextIndex3).SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                    End If


                    TableFieldC += 1
                    TableFieldC2 += 1

                End If

            Loop

            ' The detail lists and MeisaiItemIndex are passed over once every row is built.
            Call Set_AddChangeGetTextBox(ClsRef_DKind, TableFieldCount2, MeisaiItemIndex)

            '各コントロールリストの作成

            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then
                ' Created only when missing, so a move info or control list already on
                ' ClsRef_DKind is reused.
                ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo
            End If
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then
                ClsRef_DKind.Cls_CtrlList = New ArrayList
            End If

            ' One settings object serves every move entry. Fields not assigned in an iteration,
            ' such as Int_TxtBoxIndex for a check box, keep the previous entry's value.
            Dim YosoNSDCtrl As New NSD_PG_DenpyouCtrlSettingInfo
            YosoNSDCtrl.Cls_DKind = ClsRef_DKind

            '操作リスト（移動リスト確定用）

            Dim ReMoveCount As Integer = 0
            Dim TableIndex As Integer

            ' Move-list entries for the D_Hyakaten sales slip. Each names a header, detail or
            ' footer field by index and carries an after-move count; ReMoveCount is passed with
            ' the request.
            Dim SystemInfo As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.get_DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Hyakaten, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, ReMoveCount)
            Dim YosoID As NSDSystemTableWrite.NSD_PG_TableFieldInfo
            Dim YosoTableNo As NSDSystemTable.TableNo
            Dim YosoCtrlIndex As Integer
            ' Counts how often each detail slot has appeared in the move list. The count is the
            ' 1-based row of that occurrence, so the first entry for a slot maps to row 1 and the
            ' third to row 3.
            Dim MeisaiRowCount() As Integer = New Integer(MeisaiFieldCount) {}

            For i1 As Integer = 0 To SystemInfo.List.Length - 1

                Dim IdInfo As NSDControlMove.NSD_CM_MoveInfo = SystemInfo.List(i1)
                YosoTableNo = NSDSystemTable.TableNo.Tbl_Unknown
                YosoID = Nothing
                YosoCtrlIndex = IdInfo.IntCls_IndexNo
                ' Header and footer entries both resolve against the header table; a style
                ' matching neither case leaves Tbl_Unknown.
                Select Case IdInfo.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                        'ヘッダ
                        YosoTableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        '明細
                        YosoTableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        'フッタ
                        YosoTableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                End Select

                'ID情報の取得
                ClsPub_SystemTableWrite.GetTableFieldName(YosoTableNo, YosoCtrlIndex, YosoID, MaxMeisaiCount)

                ' Stays 0 for header and footer entries and becomes the 1-based row for detail
                ' entries; it is passed to InitControl_SetDenpyouCtrlInfo.
                Dim RowSIndex As Integer = 0

                '各コントロール情報の取得

                With YosoNSDCtrl
                    TableIndex = 0
                    Select Case IdInfo.IntCls_HeaderMeisaiStyle
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            ' Header and footer entries take their slot directly from
                            ' HeaderItemIndex, the same map that placed the boxes in Cls_TextBox.
                            TableIndex = HeaderItemIndex.Items(YosoCtrlIndex)
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                            TableIndex = MeisaiItemIndex.Items(YosoCtrlIndex)
                            MeisaiRowCount(TableIndex) += 1
                            RowSIndex = MeisaiRowCount(TableIndex)
                            ' Detail slot for the move list: the column offset, plus FstTextIndex,
                            ' plus a stride of HeaderMeisaiFieldCount, the text boxes added per row,
                            ' for each earlier row. For example, offset 5, FstTextIndex 30,
                            ' HeaderMeisaiFieldCount 20 and the third occurrence give 5 + 30 + 2 * 20 = 75.
                            TableIndex = TableIndex + (FstTextIndex + (RowSIndex - 1) * HeaderMeisaiFieldCount)
                    End Select
                    ' The field definition decides between text box and check box. For any other
                    ' kind neither style nor index is set here, so the previous entry's values
                    ' remain.
                    Select Case YosoID.Int_ControlKind
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                            .Int_TxtBoxIndex = TableIndex
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                            .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                            .Int_CheckBoxIndex = TableIndex
                    End Select
                    .Ctrl_TabPage = Nothing
                    .Int_SkipGroupNo = YosoID.Int_SkipGroupNo
                    ' Int_SIndex keeps the move entry's own field index alongside the computed
                    ' slot.
                    .Int_SIndex = IdInfo.IntCls_IndexNo

                End With


                ' The entry-specific values are set just before the call, and
                ' InitControl_SetDenpyouCtrlInfo receives them with the field definition and row.
                YosoNSDCtrl.Int_AfterMoveCount1 = IdInfo.IntCls_AfterMoveCount
                YosoNSDCtrl.Cls_CM_MInfo = IdInfo

                Call InitControl_SetDenpyouCtrlInfo(YosoNSDCtrl, YosoID, RowSIndex)

            Next


            With ClsRef_DKind.Cls_CtrlMoveInfo
                ' Txt_JisyaDenpyouNo is the control before the first entry and P_END_Hyakaten01
                ' the control after the last. BlnCls_LastNextCtrl_MoveAndReturn is set True for
                ' that end control.
                .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                .Cls_LastNextCtrl = P_END_Hyakaten01
                .BlnCls_LastNextCtrl_MoveAndReturn = True
            End With

            ' Cls_DKind is ClsRef_DKind, so SetSkipList runs on the move info filled above. It is
            ' called only after every move entry has gone through InitControl_SetDenpyouCtrlInfo.
            YosoNSDCtrl.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

        Catch ex As Exception
            ' When BlnPub_Command_Run is True the exception is neither shown nor rethrown, and the
            ' caller sees a normal return.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)

        End Try

    End Sub


End Class
