' Binds the Kashi slip's header, footer and detail-row text boxes on this sales form into the
' shared slip-kind object, then registers the order in which focus moves between them.
' InitControl_Kashi walks the sales-slip table's field list and creates one NSDTextBox for each
' text-box field, tying it to a form control, a label, date buttons, help lists and money formats.
' It then does the same for every detail field of every row, placing each box at a computed slot
' of ClsRef_DKind.Cls_TextBox. Finally it walks the move-info list from the system table and hands
' each entry to InitControl_SetDenpyouCtrlInfo. Any exception stops the remaining steps.
Option Strict Off
Option Explicit On

Imports NSD_PG_CtrlInfo
Imports NSD_DenpyoDataInfo
Imports NSDSystemTable
Imports NSDSystemTableWrite
Imports NSDControlMove
Imports NSDCtrl
Imports NSDD_Ctrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ClsRef_DKind is filled in place. Cls_TextBox is replaced by a freshly sized array, while
    ''' Cls_TextBoxList, Cls_GoodsIDTextBoxList, Cls_CtrlMoveInfo and Cls_CtrlList are created only
    ''' when they are Nothing, so any entries they already hold are kept and new ones are appended.
    ''' The header loop must run before the detail loop, and both must run before the move loop,
    ''' because each later step reads counts, slots and lists that the earlier ones produce.
    ''' </summary>
    Private Sub InitControl_Kashi(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Try
            Dim Denpyou_kind As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Kashi
            ' 4 is the slip kind passed to every table-definition lookup below and used to index
            ' IntCls_MaxMeisaiGyouCount. All field counts, index maps and the row count therefore
            ' depend on it, and changing it changes the whole slot layout.
            Dim Int_DenpyouKind As Integer = 4
            ' Selects which move-info list DenpyouMeisaiMoveInfo returns near the end of the
            ' method.
            Dim Int_MoveInfoIndex As Integer = 0

            '売上伝票のテーブル番号
            Dim Tbl_py As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou

            '売上明細のテーブル番号
            Dim Tbl_mei As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai

            '商品明細のテーブル番号
            Dim Tbl_goodmei As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown

            Dim Tbl_py_Shiire As NSDSystemTable.TableNo = IntCls_MainHeaderTableNo

            '売上伝票クラス
            Dim Cls_Head_ As NSDD_Head_Kashi = NsdD_Head_Kashi1

            '売上伝票明細クラス
            Dim Cls_Meisai() As NSDD_Meisai_Kashi = Cls_InputMeisai_Kashi
            ' The number of detail-row control objects on the form, taken from
            ' Cls_InputMeisai_Kashi. The detail loop reads Cls_Meisai(Sum_gyou1) for each row, so
            ' the row count from IntCls_MaxMeisaiGyouCount must not exceed this length.
            ClsRef_DKind.Int_MaxMeisaiCount = Cls_Meisai.Length
            '売上伝票フッタークラス
            Dim Cls_Foot_ As NSDD_Footer_Kashi = NsdD_Footer_Kashi1

            '請求締め日情報
            Dim BaseSD_DayPC As New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle

            '伝票種類で処理をわける
            Dim Header_Kind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = ClsRef_DKind.Get_DenpyouHeaderKind
            ' BaseSD_DayPC starts as a new default object and is replaced by the system's date
            ' settings for this header kind only when the slip kind reports a known header kind.
            ' The header loop then writes text-box slots into whichever object it holds, and that
            ' object is passed to InitControl_SetDayPcDateInfo after the loop.
            If Header_Kind <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then

                BaseSD_DayPC = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(Header_Kind)
            End If

            ' Sets the fore colour of the slip's outer group box and of its header, detail and
            ' footer group boxes before any control is bound.
            InitCtrol_SetForeColorBlack(GB_Kashi)
            InitCtrol_SetForeColorBlack(GB_Head_Kashi)
            InitCtrol_SetForeColorBlack(GB_Meisai_Kashi)
            InitCtrol_SetForeColorBlack(GB_Footer_Kashi)

            ' The style combo gets exactly two items, with values 0 and 1, and starts on the
            ' first. Header field 17 later attaches this combo to its text box and gives it D0 and
            ' D1 as select keys.
            With Cls_Head_.Ctrl_Cmb(NSDD_Head_Kashi.NSDCtrlIndex.CMB_Kashi_D_Style)
                .Items.Clear()
                .Items.Add(New NSD_PG_CtrlInfo.NSD_PG_Denpyou_StyleInfo("各単位別で計算", 0))
                .Items.Add(New NSD_PG_CtrlInfo.NSD_PG_Denpyou_StyleInfo("バラ数で計算", 1))
                .SelectedIndex = 0
            End With

            ' Registered with the header group box only after its items exist.
            InitControl_ComboBox(Cls_Head_.Ctrl_Cmb(NSDD_Head_Kashi.NSDCtrlIndex.CMB_Kashi_D_Style), GB_Head_Kashi)

            ' One list slot for each header field index from 0 to 64. A list is created only the
            ' first time a text-box field with that index is visited, and the whole array is then
            ' handed to Set_AddChangeGetTextBox together with the header index map.
            Dim arlst_Txt(64) As ArrayList
            ' The same per-field lists for detail field indexes 0–40, which is exactly the range
            ' the detail Select covers.
            Dim arlst_meisai_Txt(40) As ArrayList
            Dim arlst_Goodsmei_Txt(0) As ArrayList

            '入力項目数
            Dim Int_MaxNyuryokuCount_py As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_py, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)    '売上伝票
            Dim Int_MaxNyuryokuCount_py_mei As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_mei, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)    '売上明細
            Dim Int_MaxNyuryokuCount_goodsmei As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_goodmei, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)    '商品明細
            '全選択時
            Dim Int_MaxHeaderCount_All_py As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_py, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)     '売上伝票
            Dim Int_MaxHeaderCount_All_py_mei As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_mei, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)     '売上明細
            Dim Int_MaxHeaderCount_All_goodsmei As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_goodmei, Int_DenpyouKind, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)     '商品明細

            '項目情報
            Dim ClsRef_listtable_py_In As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(Tbl_py, Int_DenpyouKind)
            Dim ClsRef_listindex_py_In As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_py, Int_DenpyouKind)
            Dim ClsRef_listtable_py_mei_In As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(Tbl_mei, Int_DenpyouKind)
            Dim ClsRef_listindex_py_mei_In As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_mei, Int_DenpyouKind)
            Dim ClsRef_listtable_py_goods_In As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(Tbl_goodmei, Int_DenpyouKind)
            Dim ClsRef_listindex_py_goods_In As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_goodmei, Int_DenpyouKind)

            'テキストボックス総数
            Dim Int_MaxTextBoxCount As Integer = Int_MaxNyuryokuCount_py + Int_MaxNyuryokuCount_py_mei * IntCls_MaxMeisaiGyouCount(Int_DenpyouKind) + Int_MaxNyuryokuCount_goodsmei
            ' VB array bounds are inclusive, so the upper bound is the count minus one.
            ClsRef_DKind.Cls_TextBox = New NSDTextBox(Int_MaxTextBoxCount - 1) {}

            '入力項目情報リストが設定されているかチェック
            If ClsRef_DKind.Cls_TextBoxList Is Nothing Then

                ClsRef_DKind.Cls_TextBoxList = New ArrayList()

            End If
            Dim Iint_Roop As Integer = 0
            Dim Obj As Object = Nothing
            Dim Obj2 As Object = Nothing
            '明細 項目（1件目のインデックスを保持）
            Dim Int_CommonPyIndex As Integer = 0

            ' One entry for each header field index from 0 to Int_MaxHeaderCount_All_py, holding
            ' that field's slot. Entries for fields that are not text boxes keep 0.
            ClsRef_DKind.Int_HeaderTextIndexList = New Integer(Int_MaxHeaderCount_All_py) {}

            ClsRef_DKind.IntCls_SetDay2_TextBoxIndex = New Integer(2) {}

            ' These two arrays are indexed by header and footer control enum values, not by field
            ' numbers. Each bound header or footer box writes its slot into the entry for its
            ' control, giving 65 entries each.
            ClsRef_DKind.Int_HeaderTextCtrlIndexList = New Integer(64) {}
            ClsRef_DKind.Int_FooterTextCtrlIndexList = New Integer(64) {}

            '基本情報　計算対象項目を初期化
            Init_Calc_HeaderInfo(ClsRef_DKind, 0)

            Dim Int_MaxIndex As Integer
            Dim int_HeaderTextColIndex_Tag As Integer
            Dim Type_Input_style As NSDTextBox.NSD_TEXT_INPUT_STYLE
            Dim BlnFlg_SetCustomerHelpList As Boolean
            Dim Head_CtrlName As NSDD_Head_Kashi.NSDCtrlIndex
            Dim Foot_CtrlName As NSDD_Footer_Kashi.NSDCtrlIndex
            Dim Int_CmbCtrlIndex As Integer
            Dim ComboBoxKey() As Keys
            Dim BlnFlg_Zokusei As Boolean
            Dim BlnMoneyKanma As Boolean
            Dim StrMoneyFormat As String
            Dim Int_DenpyouSubKindIndex As Integer
            Dim blnFlgReadOnly As Boolean
            Dim BlnFlg_CustomerHelp_List_button As Boolean
            Dim Lbl_Help As Label
            Dim Btn_HelpButton As Button
            Dim Cls_HelpLabel As NSDLabel

            '売上伝票
            Do Until Iint_Roop > Int_MaxHeaderCount_All_py

                ' Only fields whose control kind is TextBox get a slot. The counter must be
                ' advanced before Continue Do; otherwise the loop would revisit the same field
                ' forever.
                If ClsRef_listtable_py_In.Items(Iint_Roop).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    Iint_Roop += 1
                    Continue Do
                End If

                ' Created only on the first visit to this field index.
                If arlst_Txt(Iint_Roop) Is Nothing Then
                    arlst_Txt(Iint_Roop) = New ArrayList()
                End If

                ' The slot in Cls_TextBox for this header field, looked up in the header index
                ' map.
                Int_MaxIndex = ClsRef_listindex_py_In.Items(Iint_Roop)

                int_HeaderTextColIndex_Tag = 0

                '入力の種類を設定
                Type_Input_style = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL

                BlnFlg_SetCustomerHelpList = False

                ' The new box is placed in its slot before InitControl_OneTextBox and the With
                ' blocks below work on Cls_TextBox(Int_MaxIndex).
                ClsRef_DKind.Cls_TextBox(Int_MaxIndex) = New NSDTextBox

                InitControl_OneTextBox(ClsRef_DKind, Int_MaxIndex, Iint_Roop, Int_DenpyouKind, NSDSystemTable.TableNo.Tbl_UriageDenpyou)

                '売上伝票操作用
                Dim py_TableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                ' TableInfo ties the box back to its table and slot. StdIndex is always 0 for
                ' header boxes, because Int_CommonPyIndex starts at 0 and changes only inside the
                ' detail loop.
                py_TableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                py_TableInfo.TIndex = Int_MaxIndex
                py_TableInfo.StdIndex = Int_CommonPyIndex
                ClsRef_DKind.Cls_TextBox(Int_MaxIndex).TableInfo = py_TableInfo

                '売上伝票行テーブル番号
                ClsRef_DKind.Int_HeaderTextIndexList(Iint_Roop) = Int_MaxIndex
                ' All per-field settings are reset on every pass so that choices made for one
                ' field never carry into the next. A value of -1 in both names means the field is
                ' bound to neither a header control nor a footer control.
                Head_CtrlName = -1
                Foot_CtrlName = -1
                Int_CmbCtrlIndex = -1
                ComboBoxKey = Nothing
                BlnFlg_Zokusei = False
                BlnMoneyKanma = False
                StrMoneyFormat = Nothing
                Int_DenpyouSubKindIndex = -1
                blnFlgReadOnly = False
                BlnFlg_CustomerHelp_List_button = False
                Lbl_Help = Nothing
                Btn_HelpButton = Nothing
                ' Obj2 is cleared here, so only footer totals 28–32 attach a second label. Obj is
                ' not reset on each pass and keeps its previous value until a SetObjCtrol call
                ' below is given it.
                Obj2 = Nothing

                ' Fields 0–2 bind fixed form controls directly inside their cases. All other cases
                ' only choose a header or footer control index plus extra behaviour, and the
                ' shared blocks after the Select do the binding. Any index outside 0–64 ends the
                ' whole header loop.
                Select Case Iint_Roop
                    '自社伝票番号
                    Case 0
                        With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                            .SetTextBox = Txt_JisyaDenpyouNo

                            .SetLabel = Lbl_DenpyouNo

                            SetObjCtrol(Obj, GB_Denpyou)

                            .LostFocusDataChange = True

                        End With

                        ' The slip-number slot is kept on ClsRef_DKind. Together with
                        ' blnFlgReadOnly, this box is made read-only and grey after the common
                        ' setup.
                        ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = Int_MaxIndex
                        BlnFlg_Zokusei = True
                        blnFlgReadOnly = True

                        '得意先
                    Case 1
                        With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                            .SetTextBox = Txt_Customer
                            .SetLabel = Lbl_Customer
                            SetObjCtrol(Obj, GB_Customer)

                            .LostFocusDataChange = True

                            ' BlnCls_SetCustomerHelpList belongs to the form, so only the first
                            ' pass through any initialisation that reaches this field registers
                            ' the help F-key and sets Cls_FKeyInfo_CustomerNo. Later passes call
                            ' Set_HelpList with True as the last argument and skip both steps.
                            If BlnCls_SetCustomerHelpList = False Then
                                '得意先ヘルプ
                                Set_HelpList(ClsRef_DKind, Int_MaxIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing,
                                                 Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                                SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)
                                'コントロールプロパティ
                                Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(Int_MaxIndex)

                                BlnCls_SetCustomerHelpList = True
                            Else
                                '得意先ヘルプ
                                Set_HelpList(ClsRef_DKind, Int_MaxIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing,
                                          Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, True)
                            End If

                        End With

                        BlnFlg_Zokusei = True
                        ' The customer code box and the customer name box are stored directly on
                        ' ClsRef_DKind. Only the code box is marked read-only here, and all three
                        ' of fields 0–2 set the attribute flag passed to
                        ' InitControl_SetCommonTextBoxInfo.
                        ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                        blnFlgReadOnly = True

                        '得意先名
                    Case 2
                        With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                            .SetTextBox = Txt_CustomerName
                            .SetLabel = Lbl_Customer
                            SetObjCtrol(Obj, GB_Customer)

                        End With

                        BlnFlg_Zokusei = True
                        ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(Int_MaxIndex)

                    ' Cases 3–16 and 46–60 map a field to a header control. The cases that call
                    ' Set_DateButton also attach the header's day button for that same control.
                    Case 3
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Denpyou_Rows

                    Case 4
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_HeadZeiKomi_Keta

                    Case 5 '請求日
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Billing_Date

                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Billing_Date))

                        ' Besides getting its day button, the billing-date slot becomes the
                        ' set-day index. It also becomes the billing-check date or the tax-check
                        ' date whenever the date settings name target 0.
                        BaseSD_DayPC.IntCls_SetDay_TextBoxIndex = Int_MaxIndex

                        ' With Int_SeikyuTaisyouDay 1 and Int_TaxTaisyouDay 0, field 5 becomes
                        ' only the tax-check date and field 7 becomes the billing-check date. With
                        ' both at 0, field 5 holds both roles.
                        Select Case BaseSD_DayPC.Int_SeikyuTaisyouDay
                            Case 0
                                BaseSD_DayPC.Int_SeikyuCheckDayIndex = Int_MaxIndex
                        End Select
                        Select Case BaseSD_DayPC.Int_TaxTaisyouDay
                            Case 0
                                BaseSD_DayPC.Int_TaxCheckDayIndex = Int_MaxIndex
                        End Select
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 7 '売上日
                        ' The sales date is chosen as the check date for target value 1. Tax
                        ' target 2 is handled by settlement date field 39 in the footer cases.
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Sales_Date
                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Sales_Date))
                        Select Case BaseSD_DayPC.Int_SeikyuTaisyouDay
                            Case 1
                                BaseSD_DayPC.Int_SeikyuCheckDayIndex = Int_MaxIndex
                        End Select
                        Select Case BaseSD_DayPC.Int_TaxTaisyouDay
                            Case 1
                                BaseSD_DayPC.Int_TaxCheckDayIndex = Int_MaxIndex
                        End Select
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    ' Fields 10–14 get the help F-key. Fields 11–14 also take a help-list button
                    ' from the header, and BlnFlg_CustomerHelp_List_button makes the shared header
                    ' block register a customer help list and a help label for them.
                    Case 10
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_Code_Edit
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 11
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_Commodity_Name
                        Btn_HelpButton = Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.HelpListButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.Txt_Commodity_Name)
                        BlnFlg_CustomerHelp_List_button = True
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 12
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_CustomerCode_Edit
                        Btn_HelpButton = Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.HelpListButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.Txt_CustomerCode_Edit)
                        BlnFlg_CustomerHelp_List_button = True
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 13
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_RequestNo_Edit
                        Btn_HelpButton = Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.HelpListButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.Txt_RequestNo_Edit)
                        BlnFlg_CustomerHelp_List_button = True
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 14
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_Dividing_TextBox
                        Btn_HelpButton = Cls_Head_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.HelpListButtonKind, NSDD_Head_Kashi.NSDCtrlIndex.Txt_Dividing_TextBox)
                        BlnFlg_CustomerHelp_List_button = True
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    ' Fields 15 and 16 are plain header boxes with no F-key and no button, unlike
                    ' 10–14.
                    Case 15
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_Code_Edit_Seikyu

                    Case 16
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.Txt_Dividing_TextBox_Seikyu

                    Case 9
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Notes

                    Case 17
                        ' This field binds both a text box and the style combo under the same
                        ' control index. Int_CmbCtrlIndex tells the header block to attach the
                        ' combo and its key codes.
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.CMB_Kashi_D_Style
                        Int_CmbCtrlIndex = Head_CtrlName

                        ' New Keys(1) creates two elements, D0 and D1.
                        ComboBoxKey = New Keys(1) {Keys.D0, Keys.D1}
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 6
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Ext_date

                    Case 8
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item18

                        '=================
                        'フッター
                        '=================
                    Case 18
                        ' From here, every case except 46–60 maps to a footer control. The footer
                        ' block binds these to the footer's text box and label, and writes the
                        ' slot into Int_FooterTextCtrlIndexList.
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Grand_Total

                    Case 20
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Expiration_Date
                        ' Footer expiration, sales, billing and settlement dates get the footer's
                        ' day button for their control and the help F-key.
                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Foot_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Expiration_Date))
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 21
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item21

                    Case 19
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item22

                    Case 22
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Sales_Date
                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Foot_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Sales_Date))
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 23
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item24

                    Case 24
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Billing_Date
                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Foot_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Billing_Date))
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 25
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item26

                    Case 26
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item27

                    Case 27
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Foot_Item28

                    Case 29    '荷合わせケース数合計
                        ' Total fields 28–32 also hand a form label to Obj2, which is attached to
                        ' the box as an extra label after the main binding.
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Total_cases
                        SetObjCtrol(Obj2, Lbl_Kashi_NiawaseCaseSuu)

                    Case 28    'ケース数合計
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Total_amount_case
                        SetObjCtrol(Obj2, Lbl_Kashi_CaseSuu)

                    Case 31    '荷合わせボール数合計
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Total_nimawase
                        SetObjCtrol(Obj2, Lbl_Kashi_NiawaseBallSuu)

                    Case 30    'ボール数合計
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Total_Quantities_bowl
                        SetObjCtrol(Obj2, Lbl_Kashi_BallSuu)

                    Case 32    '数量(バラ)合計
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Total_quantity
                        SetObjCtrol(Obj2, Lbl_Kashi_BaraSuu)

                    ' Tax and money footer fields use the '#,0' comma format, and setting
                    ' BlnMoneyKanma also turns on LostFocusDataChange in the footer block. Fields
                    ' 33 and 34 record their slots as the two tax money indexes.
                    Case 33  '消費税額
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_unit_Consumption_Tax
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = Int_MaxIndex
                    Case 34  '消費税額
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_unit_Consumption_Tax_bi
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                        ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_2 = Int_MaxIndex
                    Case 35
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Par_Value
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                    Case 36
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Par_Value_bi
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                    Case 37
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Inside_Tax_Rate
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                    Case 38
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Interest_Within
                        BlnMoneyKanma = True
                        StrMoneyFormat = "#,0"
                    Case 39 '請求日
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Settlement_date
                        Set_DateButton(ClsRef_DKind, Int_MaxIndex, Cls_Foot_.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Settlement_date))

                        ' The settlement date stores its slot as the billing-day index, and
                        ' becomes the tax-check date when the tax target is 2.
                        BaseSD_DayPC.Int_SeikyuDayIndex = Int_MaxIndex

                        Select Case BaseSD_DayPC.Int_TaxTaisyouDay
                            Case 2
                                BaseSD_DayPC.Int_TaxCheckDayIndex = Int_MaxIndex
                        End Select
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 40 '原価対象額１
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Genka
                        ' Cost amounts 1–3 and sale amounts 1–3 (fields 40–45) store their slots
                        ' in the matching Header_Tax index fields on ClsRef_DKind. No money format
                        ' is set for them.
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = Int_MaxIndex
                    Case 41 '原価対象額２
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Genka_bi
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = Int_MaxIndex
                    Case 42 '原価対象額３
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Table_Genka_bi2
                        ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = Int_MaxIndex
                    Case 43 '売価対象額１
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Baika
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = Int_MaxIndex
                    Case 44 '売価対象額２
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Baika_bi
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = Int_MaxIndex
                    Case 45 '売価対象額３
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Baika_bi2
                        ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = Int_MaxIndex

                    Case 61
                        ' Slip cost and sale fields 61–64 are bound as plain footer boxes, with no
                        ' format and no button.
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Denpyou_Genka
                    Case 62
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Denpyou_Genka_bi
                    Case 63
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Denpyou_Baika
                    Case 64
                        Foot_CtrlName = NSDD_Footer_Kashi.NSDCtrlIndex.TXT_Kashi_Denpyou_Baika_bi

                    Case 46
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item46
                    Case 47
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item47
                    Case 48
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item48
                    Case 49
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item49
                    Case 50
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item50
                    Case 51
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item51
                    Case 52
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item52
                    Case 53
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item53
                    Case 54
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item54
                    Case 55
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item55
                    Case 56
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item56
                    Case 57
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item57
                    Case 58
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item58
                    Case 59
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item59
                    Case 60
                        Head_CtrlName = NSDD_Head_Kashi.NSDCtrlIndex.TXT_Kashi_Head_Item60
                    Case Else
                        Exit Do
                End Select

                ' Header and footer binding exclude each other: each case sets at most one of the
                ' two names. Fields 0–2 set neither, because they were bound inside their own
                ' cases.
                If Head_CtrlName <> -1 Then

                    With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                        'テキストボックス
                        .SetTextBox = Cls_Head_.Ctrl_Txt(Head_CtrlName)

                        ' Only field 17 sets Int_CmbCtrlIndex, so only that field gets the combo
                        ' and its key codes.
                        If Int_CmbCtrlIndex <> -1 Then

                            'ComboBoxコントロール
                            .SetComboBox = Cls_Head_.Ctrl_Cmb(Int_CmbCtrlIndex)

                            .SelectKeyCodes = ComboBoxKey

                        End If

                        If BlnFlg_CustomerHelp_List_button = True Then

                            'ヘルプリストボタン
                            Set_HelpList(ClsRef_DKind, Int_MaxIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing,
                            Btn_HelpButton, True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                            ' After the help list is set up, Set_HelpList_CustomerHelp receives
                            ' Lbl_Help and the header control index for this field.
                            Set_HelpList_CustomerHelp(ClsRef_DKind, Int_MaxIndex, Lbl_Help, Head_CtrlName)
                        End If

                        .SetLabel = Cls_Head_.Ctrl_Label(Head_CtrlName)

                        ' Fields that are not money fields pass False and Nothing here.
                        .MoneySetKanma = BlnMoneyKanma
                        .MoneyChangeFormat = StrMoneyFormat

                        If BlnMoneyKanma = True Then
                            .LostFocusDataChange = True

                        End If

                        SetObjCtrol(Obj, GB_Head_Kashi)

                    End With

                    If Int_DenpyouSubKindIndex <> -1 Then
                        ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                    End If
                    ' Writes the slot under the control's enum value.
                    ClsRef_DKind.Int_HeaderTextCtrlIndexList(Head_CtrlName) = Int_MaxIndex

                ElseIf Foot_CtrlName <> -1 Then

                    With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                        'テキストボックス
                        .SetTextBox = Cls_Foot_.Ctrl_Txt(Foot_CtrlName)

                        If Int_CmbCtrlIndex <> -1 Then

                            'ComboBoxコントロール
                            .SetComboBox = Cls_Foot_.Ctrl_Cmb(Int_CmbCtrlIndex)

                            .SelectKeyCodes = ComboBoxKey

                        End If

                        .SetLabel = Cls_Foot_.Ctrl_Label(Foot_CtrlName)

                        .MoneySetKanma = BlnMoneyKanma
                        .MoneyChangeFormat = StrMoneyFormat

                        If BlnMoneyKanma = True Then
                            .LostFocusDataChange = True

                        End If

                        SetObjCtrol(Obj, GB_Footer_Kashi)

                    End With

                    ' The same mapping for footer controls, indexed by footer enum value.
                    ClsRef_DKind.Int_FooterTextCtrlIndexList(Foot_CtrlName) = Int_MaxIndex

                End If

                If Obj IsNot Nothing Then

                    ' Obj and Obj2 are attached only after the box has its own text box and label.
                    ClsRef_DKind.Cls_TextBox(Int_MaxIndex).AddLabelCtrl(Obj, False)
                End If

                If Obj2 IsNot Nothing Then

                    ClsRef_DKind.Cls_TextBox(Int_MaxIndex).AddLabelCtrl(Obj2, False)
                End If

                ' A help label exists only if Set_HelpList_CustomerHelp assigned Lbl_Help, since
                ' this method otherwise sets it to Nothing on every pass. The label is wrapped
                ' with auto-size turned on, refreshed, and kept in Cls_HelpLabelList.
                If Lbl_Help IsNot Nothing Then
                    'NSDLabelに割り当て
                    Cls_HelpLabel = New NSDLabel(Lbl_Help, 1, 2)
                    Cls_HelpLabel.AutoSizeWHChange = True
                    Cls_HelpLabel.AutoSizeRefresh()
                    Cls_HelpLabelList.Add(Cls_HelpLabel)
                End If

                'テキストボックス入力表示項目情報
                InitControl_OneTextBoxItem(ClsRef_DKind, Int_MaxIndex, Iint_Roop, ClsRef_listtable_py_In, BlnFlg_SetCustomerHelpList)

                '売上伝票入力項目情報リストに追加
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_MaxIndex))

                ' The order is: item info, add to the list, standard info, then common info with
                ' the attribute flag that is True only for fields 0–2.
                InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(Int_MaxIndex))
                InitControl_SetCommonTextBoxInfo(ClsRef_DKind, BlnFlg_Zokusei, Int_MaxIndex)

                ' Fields 0 and 1 are made read-only after all the setup above, so the light grey
                ' F1F1F1 background is the last colour applied to them.
                If blnFlgReadOnly = True Then
                    With ClsRef_DKind.Cls_TextBox(Int_MaxIndex)
                        .SetTextBox.ReadOnly = True
                        .SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(&HF1, &HF1, &HF1))
                    End With
                End If

                Iint_Roop = Iint_Roop + 1

            Loop

            ' Runs after the loop so that every header text-box field has its list.
            ' InitControl_SetDayPcDateInfo runs next, once the date slots have been written into
            ' BaseSD_DayPC.
            Set_AddChangeGetTextBox(ClsRef_DKind, arlst_Txt, ClsRef_listindex_py_In)

            '請求集計日関連クラス初期化
            InitControl_SetDayPcDateInfo(ClsRef_DKind, BaseSD_DayPC)

            '明細数再設定用
            Dim int_ModoriIndex As Integer = -1
            ' int_ModoriIndex and int_telseiSuu are passed to InitControl_SetTeiseiSuu after each
            ' detail box, and both are reset to -1 whenever a row's field 0 is handled.
            Dim int_telseiSuu As Integer = -1

            Dim Iint_MeisaiRoop As Integer
            Dim Int_MeisaiNaibuIndex As Integer
            ' The detail loop continues the field counter past the header's last index.
            ' Iint_MeisaiRoop is the field within the current row, and Sum_gyou1 is the zero-based
            ' row.
            Iint_Roop = Int_MaxHeaderCount_All_py + 1
            Iint_MeisaiRoop = 0
            ' The header box count read next includes any boxes that Cls_TextBoxList held before
            ' this call, since the list is created only when it is Nothing. The move loop uses
            ' this count as the offset of the first detail slot.
            Dim Sum_gyou1 As Integer = 0
            'ヘッダー部のテキストボックス数
            Dim Int_HeaderTextBoxCount As Integer = ClsRef_DKind.Cls_TextBoxList.Count

            ' Runs before the loop writes Int_MeisaiTextIndexList(row, field) and
            ' IntCls_MeisaiTaxMoneyIndex1_1(row), sized by row count and by the detail field
            ' count.
            InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(Int_DenpyouKind), Int_MaxHeaderCount_All_py_mei)
            ' A new Cls_MeisaiInfo, sized by the row count, receives each row's start box,
            ' row-number box, input-start box and end boxes below.
            ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(Int_DenpyouKind))

            If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then
                ClsRef_DKind.Cls_GoodsIDTextBoxList = New ArrayList
            End If

            Dim Int_MeisaiMaxIndex As Integer
            Dim Int_MeisaiColIndex_Tag As Integer
            Dim Type_DataInputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE
            Dim Blnfg_TanniSuu As Boolean
            Dim blnGoodsCodeEdit As Boolean
            Dim BlnFlg_DataTableBind As Boolean

            ' With a header maximum of 64, a detail maximum of 40 and 5 rows, the counter runs
            ' from 65 to 64 + 41 × 5 = 269, which is 205 passes: 41 fields for each of rows 0–4.
            Do Until Iint_Roop > Int_MaxHeaderCount_All_py + (Int_MaxHeaderCount_All_py_mei + 1) * IntCls_MaxMeisaiGyouCount(Int_DenpyouKind)
                '次の明細行へ
                If Iint_MeisaiRoop > Int_MaxHeaderCount_All_py_mei Then
                    Iint_MeisaiRoop = 0

                    Sum_gyou1 = Sum_gyou1 + 1
                End If

                ' Detail fields that are not text boxes advance both counters, so the position
                ' within the row stays aligned with the overall counter.
                If ClsRef_listtable_py_mei_In.Items(Iint_MeisaiRoop).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    Iint_Roop += 1
                    Iint_MeisaiRoop += 1

                    Continue Do
                End If

                If arlst_meisai_Txt(Iint_MeisaiRoop) Is Nothing Then

                    arlst_meisai_Txt(Iint_MeisaiRoop) = New ArrayList()

                End If

                Int_MeisaiMaxIndex = ClsRef_listindex_py_mei_In.Items(Iint_MeisaiRoop)
                ' The slot is the field's mapped position plus the header block plus one row
                ' stride for each earlier row. For example, mapped position 3 on row 2, with 40
                ' header slots and 30 slots per row, gives 3 + 40 + 30 × 2 = 103.
                Int_MeisaiMaxIndex = Int_MeisaiMaxIndex + (Int_MaxNyuryokuCount_py + Int_MaxNyuryokuCount_py_mei * Sum_gyou1)

                Int_MeisaiColIndex_Tag = 0

                '入力の種類を設定
                Type_DataInputStyle = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL

                Blnfg_TanniSuu = False
                ' The box is created before InitControl_OneTextBox and the Select below use this
                ' slot.
                ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex) = New NSDTextBox

                '伝票明細情報の配列の設定
                InitControl_OneTextBox(ClsRef_DKind, Int_MeisaiMaxIndex, Iint_MeisaiRoop, Int_DenpyouKind, NSDSystemTable.TableNo.Tbl_UriageMeisai)

                ' Field 0 opens each row, and its slot becomes the StdIndex shared by every box in
                ' that row, including itself. If field 0 is not a text box, the row keeps the
                ' previous row's value, or 0 on row 0.
                Select Case Iint_MeisaiRoop
                    Case 0
                        Int_CommonPyIndex = Int_MeisaiMaxIndex
                End Select

                '売上明細操作用
                Dim mei_TableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                mei_TableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                mei_TableInfo.TIndex = Int_MeisaiMaxIndex
                mei_TableInfo.StdIndex = Int_CommonPyIndex
                ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex).TableInfo = mei_TableInfo

                ' Records which slot this row's field landed in.
                ClsRef_DKind.Int_MeisaiTextIndexList(Sum_gyou1, Iint_MeisaiRoop) = Int_MeisaiMaxIndex

                Int_MeisaiNaibuIndex = -1
                blnGoodsCodeEdit = False

                ' Fields 0–19 pick a row control through Int_MeisaiNaibuIndex, and this does not
                ' always match the field number: field 6 uses control 8, field 11 uses control 6,
                ' and field 14 uses control 18. Fields 20–40 use the same number for both. The
                ' Enabled and Visible step after the Select relies on this index.
                Select Case Iint_MeisaiRoop

                    Case 0
                        int_ModoriIndex = -1
                        int_telseiSuu = -1
                        Int_MeisaiNaibuIndex = 0

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With
                        ' Field 0's box and its slot are recorded as the row's start box.
                        ClsRef_DKind.Cls_MeisaiInfo.SetStartText(Sum_gyou1, Int_MeisaiMaxIndex, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case 1 '行番号
                        Int_MeisaiNaibuIndex = 1

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With
                        ' Field 1's box is recorded as the row's row-number box.
                        ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(Sum_gyou1, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case 2 '商品番号
                        Int_MeisaiNaibuIndex = 2
                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_GoodsNo

                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                        '明細用編集情報
                        ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(Sum_gyou1, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))
                        '商品選択ヘルプ
                        Set_HelpList(ClsRef_DKind, Int_MeisaiMaxIndex, NSDSystemTable.TableNo.Tbl_GoodsCommonInfo, NSDSystemTable.TableNo.Tbl_Tanka, Nothing,
                                         Cls_Meisai(Sum_gyou1).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.GoodsHelpButtonKind, NSDD_Meisai_Kashi.NSDCtrlIndex.TXT_Kashi_Meisai_ProductNumber), True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                        ' Beyond the help F-key set here, the goods-number box gets a goods help
                        ' list that also names the price table, and it is added to
                        ' Cls_GoodsIDTextBoxList. blnGoodsCodeEdit later makes it read-only with a
                        ' grey background.
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex), Cls_FKey.Int_Key_HELPList)

                        blnGoodsCodeEdit = True

                        ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case 3
                        Int_MeisaiNaibuIndex = 3

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_OrosiNewDay

                        End With
                        ' Fields 3 and 14 get the row's day button for their own control and the
                        ' help F-key.
                        Set_DateButton(ClsRef_DKind, Int_MeisaiMaxIndex, Cls_Meisai(Sum_gyou1).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Meisai_Kashi.NSDCtrlIndex.TXT_Kashi_Meisai_Selling_Date))
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 4  '商品名
                        Int_MeisaiNaibuIndex = 4

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_HinName

                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 5
                        Int_MeisaiNaibuIndex = 5

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_CommonCode

                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 11 '内容1
                        Int_MeisaiNaibuIndex = 6

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_Contents1
                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 12 '内容2
                        Int_MeisaiNaibuIndex = 7

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_Contents2

                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 6 '荷合わせケース数
                        Int_MeisaiNaibuIndex = 8

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_NiawaseCaseSuu

                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 7 'ケース数
                        Int_MeisaiNaibuIndex = 9

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_CaseSuu
                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 8 '荷合わせボール数
                        Int_MeisaiNaibuIndex = 10

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_NiawaseBallSuu

                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 9 'ボール数
                        Int_MeisaiNaibuIndex = 11

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_BallSuu

                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 10 '数量(バラ)
                        Int_MeisaiNaibuIndex = 12

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_BaraSuu
                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 13 '微調整数
                        Int_MeisaiNaibuIndex = 13

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_Hikiai
                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 15 '単価
                        Int_MeisaiNaibuIndex = 14

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                            ' The unit price keeps two decimals with '#,0.00', while money fields
                            ' 16–18 use the whole-number '#,0'. All four also turn on
                            ' LostFocusDataChange.
                            .MoneySetKanma = True '金額カンマ挿入
                            .LostFocusDataChange = True
                            '小数点まで可能とする。
                            .MoneyChangeFormat = "#,0.00"
                            .SetLabel = Lbl_Kashi_Tanka

                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 16 '金額
                        Int_MeisaiNaibuIndex = 15

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                            .MoneySetKanma = True '金額カンマ挿入
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Kashi_Kin
                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)
                        ' The amount box's slot is stored for each row as that row's tax money
                        ' index.
                        ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(Sum_gyou1) = Int_MeisaiMaxIndex

                    Case 17 '売価単価
                        Int_MeisaiNaibuIndex = 16

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                            .MoneySetKanma = True '金額カンマ挿入
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Kashi_BaikaTanka
                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 18 '売価金額
                        Int_MeisaiNaibuIndex = 17

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                            .MoneySetKanma = True '金額カンマ挿入
                            .LostFocusDataChange = True
                            .MoneyChangeFormat = "#,0"
                            .SetLabel = Lbl_Kashi_BaikaKin
                        End With

                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 14 '消滅日
                        Int_MeisaiNaibuIndex = 18

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_SyoumiDay

                        End With
                        Set_DateButton(ClsRef_DKind, Int_MeisaiMaxIndex, Cls_Meisai(Sum_gyou1).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DayButtonKind, NSDD_Meisai_Kashi.NSDCtrlIndex.TXT_Kashi_Expiration_date))
                        SetObjCtrol(Obj, GB_Meisai_Kashi)
                        SetFKey(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex), Cls_FKey.Int_Key_HELPList)

                    Case 19 '備考
                        Int_MeisaiNaibuIndex = 19

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)

                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)

                            .SetLabel = Lbl_Kashi_Bikou
                        End With
                        SetObjCtrol(Obj, GB_Meisai_Kashi)

                    Case 20
                        Int_MeisaiNaibuIndex = 20

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 21
                        Int_MeisaiNaibuIndex = 21

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 22
                        Int_MeisaiNaibuIndex = 22

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 23
                        Int_MeisaiNaibuIndex = 23

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 24
                        Int_MeisaiNaibuIndex = 24

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 25
                        Int_MeisaiNaibuIndex = 25

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 26
                        Int_MeisaiNaibuIndex = 26

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 27
                        Int_MeisaiNaibuIndex = 27

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 28
                        Int_MeisaiNaibuIndex = 28

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 29
                        Int_MeisaiNaibuIndex = 29

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 30
                        Int_MeisaiNaibuIndex = 30

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 31
                        Int_MeisaiNaibuIndex = 31

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 32
                        Int_MeisaiNaibuIndex = 32

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 33
                        Int_MeisaiNaibuIndex = 33

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 34
                        Int_MeisaiNaibuIndex = 34

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 35
                        Int_MeisaiNaibuIndex = 35

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 36
                        Int_MeisaiNaibuIndex = 36

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 37
                        Int_MeisaiNaibuIndex = 37

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With

                    Case 38
                        Int_MeisaiNaibuIndex = 38

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With
                        ' Fields 38, 39 and 40 each call SetEndText for the row, in that order,
                        ' whenever they are text boxes.
                        ClsRef_DKind.Cls_MeisaiInfo.SetEndText(Sum_gyou1, Int_MeisaiMaxIndex, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case 39
                        Int_MeisaiNaibuIndex = 39

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With
                        ClsRef_DKind.Cls_MeisaiInfo.SetEndText(Sum_gyou1, Int_MeisaiMaxIndex, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case 40
                        Int_MeisaiNaibuIndex = 40

                        With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                            'テキストボックス
                            .SetTextBox = Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                        End With
                        ClsRef_DKind.Cls_MeisaiInfo.SetEndText(Sum_gyou1, Int_MeisaiMaxIndex, ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                    Case Else
                        ' Any detail field index outside 0–40 ends the whole detail loop.
                        Exit Do
                End Select

                ' Reset to True before every call. Visible reads the flag after
                ' IsDenpyouInputTextBox runs, so it reflects whatever value the call leaves in it.
                BlnFlg_DataTableBind = True

                With Cls_Meisai(Sum_gyou1).Ctrl_Txt(Int_MeisaiNaibuIndex)
                    .Enabled = ClsPub_SystemTableWrite.IsDenpyouInputTextBox(Tbl_mei, Iint_MeisaiRoop, 0, BlnFlg_DataTableBind, -1)
                    .Visible = BlnFlg_DataTableBind
                End With

                If Obj IsNot Nothing Then
                    ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex).AddLabelCtrl(Obj, False)
                End If

                If Obj2 IsNot Nothing Then

                    ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex).AddLabelCtrl(Obj2, False)
                End If

                'テキストボックス入力表示項目情報
                InitControl_OneTextBoxItem(ClsRef_DKind, Int_MeisaiMaxIndex, Iint_MeisaiRoop, ClsRef_listtable_py_mei_In, Blnfg_TanniSuu)

                '売上明細 入力項目情報リストに追加
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex))

                ' Called once for each detail box, with the row's two counters.
                InitControl_SetTeiseiSuu(ClsRef_DKind, int_ModoriIndex, int_telseiSuu)

                ' Only the goods-number box is forced read-only, and only after all other setup
                ' for it is done.
                If blnGoodsCodeEdit = True Then

                    With ClsRef_DKind.Cls_TextBox(Int_MeisaiMaxIndex)
                        .SetTextBox.ReadOnly = True
                        .SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(&HF1, &HF1, &HF1))
                    End With

                End If

                Iint_Roop = Iint_Roop + 1
                Iint_MeisaiRoop = Iint_MeisaiRoop + 1

            Loop

            ' Built after the detail loop so that a list exists for every detail field index that
            ' is a text box.
            Set_AddChangeGetTextBox(ClsRef_DKind, arlst_meisai_Txt, ClsRef_listindex_py_mei_In)

            'Tabindex設定------------------------------------------------------------
            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then
                ' The move info and the control list are created only when missing.
                ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo

            End If
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then
                ClsRef_DKind.Cls_CtrlList = New ArrayList
            End If
            ' SetTextBoxCtl carries ClsRef_DKind and is passed to InitControl_SetDenpyouCtrlInfo
            ' for every move entry.
            Dim SetTextBoxCtl As New NSD_PG_DenpyouCtrlSettingInfo
            SetTextBoxCtl.Cls_DKind = ClsRef_DKind
            '移動順情報取得
            Dim ClsRef_List_Meisai As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Kashi, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, Int_MoveInfoIndex)

            Dim CtrlFieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo
            ' Counts, for each detail slot position, how many times the move list has referred to
            ' it. The n-th reference to a field is treated as row n.
            Dim Int_py_MeisaiGyouNoNowIndex As Integer() = New Integer(Int_MaxHeaderCount_All_py_mei) {}
            Dim int_headercount As Integer = 0
            Dim BlnFlg_SetTextBoxCtl As Boolean = False
            Dim TableNo_b As NSDSystemTable.TableNo
            Dim Meisai_Itr As Integer

            ' Move entries are processed in list order.
            For Meisai_Itr = 0 To ClsRef_List_Meisai.List.Length - 1
                CtrlFieldInfo = Nothing
                Dim ClsRef_CM_MInfo As NSDControlMove.NSD_CM_MoveInfo = ClsRef_List_Meisai.List(Meisai_Itr)
                TableNo_b = NSDSystemTable.TableNo.Tbl_Unknown

                Dim int_b_Index As Integer = ClsRef_CM_MInfo.IntCls_IndexNo
                ' Header and footer entries both use the sales-slip table. Only the first footer
                ' entry gets IntCls_BeforeUpCount set to 1, guarded by BlnFlg_SetTextBoxCtl.
                Select Case ClsRef_CM_MInfo.IntCls_HeaderMeisaiStyle

                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header

                        TableNo_b = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        int_headercount = int_headercount + 1

                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai

                        TableNo_b = NSDSystemTable.TableNo.Tbl_UriageMeisai

                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer

                        TableNo_b = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        'フッターの先頭のみ
                        If BlnFlg_SetTextBoxCtl = False Then

                            ClsRef_CM_MInfo.IntCls_BeforeUpCount = 1
                            BlnFlg_SetTextBoxCtl = True

                        End If
                End Select
                ' Fills CtrlFieldInfo, which is cleared first on every pass, with this entry's
                ' field definition. Its control kind selects text box or check box below, and its
                ' skip group is copied.
                ClsPub_SystemTableWrite.GetTableFieldName(TableNo_b, int_b_Index, CtrlFieldInfo, Int_DenpyouKind)

                Dim Int_Meisai_Point As Integer = 0

                Dim SetTextBoxCtl_TableInfo As NSD_PG_DenpyouCtrlSettingInfo = SetTextBoxCtl
                Dim int_setvalue As Integer = 0

                Select Case ClsRef_CM_MInfo.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        ' Header and footer slots come straight from the header index map.
                        int_setvalue = ClsRef_listindex_py_In.Items(int_b_Index)

                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        ' The first reference to a detail field means row 1, so Int_Meisai_Point
                        ' is 1-based, and the stride below uses it minus one.
                        int_setvalue = ClsRef_listindex_py_mei_In.Items(int_b_Index)
                        '明細行番号取得
                        Int_py_MeisaiGyouNoNowIndex(int_setvalue) = Int_py_MeisaiGyouNoNowIndex(int_setvalue) + 1
                        Int_Meisai_Point = Int_py_MeisaiGyouNoNowIndex(int_setvalue)
                        ' The slot is the field's place within a row, plus the header text box
                        ' count, plus a stride of one row's text boxes for each earlier
                        ' occurrence. For example, field 5 on its third occurrence, with 40 header
                        ' boxes and 30 boxes per row, gives 5 + 40 + 2 × 30 =
                        ' 105.
                        int_setvalue = int_setvalue + (Int_HeaderTextBoxCount + (Int_py_MeisaiGyouNoNowIndex(int_setvalue) - 1) * Int_MaxNyuryokuCount_py_mei)

                End Select

                ' Only the text-box and check-box kinds store the computed slot. Any other kind
                ' sets neither style nor index.
                Select Case CtrlFieldInfo.Int_ControlKind

                    Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox

                        SetTextBoxCtl_TableInfo.Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                        SetTextBoxCtl_TableInfo.Int_TxtBoxIndex = int_setvalue

                    Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox

                        SetTextBoxCtl_TableInfo.Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                        SetTextBoxCtl_TableInfo.Int_CheckBoxIndex = int_setvalue

                End Select

                ' The tab page is cleared, and Int_SIndex takes the field index from the move
                ' entry, not the computed slot.
                SetTextBoxCtl_TableInfo.Ctrl_TabPage = Nothing
                SetTextBoxCtl_TableInfo.Int_SkipGroupNo = CtrlFieldInfo.Int_SkipGroupNo

                SetTextBoxCtl_TableInfo.Int_SIndex = ClsRef_CM_MInfo.IntCls_IndexNo

                SetTextBoxCtl_TableInfo = Nothing

                SetTextBoxCtl.Int_AfterMoveCount1 = ClsRef_CM_MInfo.IntCls_AfterMoveCount
                SetTextBoxCtl.Cls_CM_MInfo = ClsRef_CM_MInfo

                ' Receives the settings carrying the move entry and its after-move count, the
                ' field info, and the 1-based row, which is 0 for header and footer entries.
                InitControl_SetDenpyouCtrlInfo(SetTextBoxCtl, CtrlFieldInfo, Int_Meisai_Point)

            Next

            ' The slip-number box is the control before the first one, and P_End_Kashi is the
            ' control after the last, with move-and-return turned on.
            With ClsRef_DKind.Cls_CtrlMoveInfo
                .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                .Cls_LastNextCtrl = P_End_Kashi
                .BlnCls_LastNextCtrl_MoveAndReturn = True
            End With

            ' The skip list is built only after every move entry has been registered.
            SetTextBoxCtl.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

        Catch ex As Exception
            ' An error skips the rest of the setup and leaves ClsRef_DKind partly filled. The
            ' message box appears only when no command run is active; otherwise the exception is
            ' dropped without notice.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub
End Class
