' Binds the form's fixed controls for one sales slip layout, type E, to rows of the sales slip and
' sales detail tables, and then builds the focus movement list for those controls. A single method
' does this in three passes over the table definitions, all for the same style index. The first
' pass covers header and footer fields, and the second covers every field of every detail row. The
' third turns the movement entries into control settings. Every result is written onto the
' slip-kind object passed in: the NSDTextBox slot array, the flat box list, the per-section index
' lists and the movement info. The billing and tax day choices gathered in the first pass are
' applied before the detail pass begins.
Imports NSD_DenpyoDataInfo
Imports NSDSystemTableWrite
Imports NSDControlMove
Imports NSDD_Ctrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets up the type E header, footer and detail input boxes on ClsRef_DKind, and then its
    ''' control movement list. Each call rebuilds the slot array and empties the box lists before
    ''' filling them again.
    ''' </summary>
    Private Sub InitControl_TypeE(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

        ' Any exception ends setup at that point and is shown in a message, and the controls
        ' set up so far stay as they are.
        Try

            Dim EnumDenpyouStyle As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Type_E

            ' Style index 7 is passed to every count lookup, table lookup and row-count lookup
            ' below. All of them must use the same index, or the counts, item tables and slot
            ' offsets will not match one another.
            Dim IntDenpyouStyleIndex As Integer = 7
            ' Low kind index passed unchanged to DenpyouMeisaiMoveInfo when the movement list is
            ' fetched.
            Dim IntLowKindIndex As Integer = 0

            '項目テーブルをセット
            Dim TableHeader As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            Dim TableMeisai As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
            ' The footer fields of this layout are read from the header table (cases 17 to 32 of
            ' the header loop). The footer table is therefore Tbl_Unknown, and its text-box count
            ' only adds to the total slot count.
            Dim TableFooter As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown

            Dim TableHeader_MainHead As NSDSystemTable.TableNo = IntCls_MainHeaderTableNo

            '共通Ctrl情報取得
            With ClsRef_DKind

                Dim NSDHeadTypeE As NSDD_Ctrl.NSDD_Head_TypeE = NsdD_Head_TypeE1
                Dim NSDMeisaiTypeE() As NSDD_Ctrl.NSDD_Meisai_TypeE = Cls_InputMeisai_TypeE
                ' The number of detail row control groups on the form becomes the slip kind's
                ' maximum detail count.
                .Int_MaxMeisaiCount = NSDMeisaiTypeE.Length
                Dim NSDFooterTypeE As NSDD_Ctrl.NSDD_Footer_TypeE = NsdD_Footer_TypeE1

                'セットされているデータをクリア
                Dim ClsSetSysPgInfo As New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
                Dim EnumDenpyouKind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = .Get_DenpyouHeaderKind
                If EnumDenpyouKind <> NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                    '伝票タイプの情報を取得
                    ClsSetSysPgInfo = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(EnumDenpyouKind)
                End If

                ' Each of the four group boxes for this layout gets the reset colour before any
                ' field is bound.
                InitCtrol_SetForeColorBlack(GB_TypeE)
                InitCtrol_SetForeColorBlack(GB_Head_TypeE)
                InitCtrol_SetForeColorBlack(GB_Meisai_TypeE)
                InitCtrol_SetForeColorBlack(GB_Footer_TypeE)

                ' One list per header field position 0 to 32, the same range the header Select
                ' handles. The detail array covers positions 0 to 19, and the footer array has a
                ' single entry. An entry is created only for fields that are text boxes, and these
                ' arrays are later passed to Set_AddChangeGetTextBox.
                Dim ClsTable_Head(32) As ArrayList
                Dim ClsTable_Meisai(19) As ArrayList
                Dim ClsTable_Footer(0) As ArrayList

                ' The TextBoxCount counts give the number of input slots per section, and they
                ' size and offset the slot array. The Style_All counts are used as the last field
                ' position of each section, and the loops below include that position.
                Dim MaxInputHeaderCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableHeader, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                Dim MaxInputMeisaiCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableMeisai, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                Dim MaxInputFooterCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableFooter, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

                Dim MaxFieldHeaderCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableHeader, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                Dim MaxFieldMeisaiCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableMeisai, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                Dim MaxFieldFooterCount As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableFooter, IntDenpyouStyleIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

                ' The default indexed property gives the item table for each section, and
                ' TableCtrlIndex gives the matching field-position-to-slot map.
                Dim ClsHeaderTable As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(TableHeader, IntDenpyouStyleIndex)
                Dim ClsHeaderCtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(TableHeader, IntDenpyouStyleIndex)
                Dim ClsMeisaiTable As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(TableMeisai, IntDenpyouStyleIndex)
                Dim ClsMeisaiCtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(TableMeisai, IntDenpyouStyleIndex)
                Dim ClsFooterTable As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(TableFooter, IntDenpyouStyleIndex)
                Dim ClsFooterCtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(TableFooter, IntDenpyouStyleIndex)

                'ループ用最大コントロールカウント
                Dim IntCount_MaxControl As Integer = MaxInputHeaderCount + (MaxInputMeisaiCount * IntCls_MaxMeisaiGyouCount(IntDenpyouStyleIndex)) + MaxInputFooterCount
                ' ReDim without Preserve drops every box from an earlier call. Any slot no field
                ' maps to stays Nothing.
                ReDim .Cls_TextBox(IntCount_MaxControl - 1)
                ' An existing list is kept and emptied, and the new boxes are added to it.
                If .Cls_TextBoxList Is Nothing Then .Cls_TextBoxList = New ArrayList
                .Cls_TextBoxList.Clear()

                Dim IntCount_Header As Integer = 0
                Dim CtrlVal As Object = Nothing
                Dim LabelVal As Object = Nothing
                Dim IntStdIndex_Header As Integer = 0

                ' Has one entry per header field position, up to and including the last. Entries
                ' for fields that are not text boxes keep the Integer default of 0.
                ReDim .Int_HeaderTextIndexList(MaxFieldHeaderCount)

                ReDim .IntCls_SetDay2_TextBoxIndex(2)

                ' Entries 0 to 32 cover the header control numbers (up to 17) and the footer
                ' control numbers (up to 32) that the Select below can choose.
                ReDim .Int_HeaderTextCtrlIndexList(32)
                ReDim .Int_FooterTextCtrlIndexList(32)

                Init_Calc_HeaderInfo(ClsRef_DKind, 0)

                ' Walks header field positions 0 to MaxFieldHeaderCount inclusive. The counter
                ' advances either at the skip just below or at the end of the loop body.
                While True
                    If IntCount_Header > MaxFieldHeaderCount Then Exit While

                    '入力項目かをテーブルから判断
                    If ClsHeaderTable.Items(IntCount_Header).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                        IntCount_Header += 1 : Continue While
                    End If

                    If ClsTable_Head(IntCount_Header) Is Nothing Then ClsTable_Head(IntCount_Header) = New ArrayList

                    'Index取得
                    Dim IntIndex As Integer = ClsHeaderCtrlIndex.Items(IntCount_Header)

                    Dim IntType As Integer = 0
                    Dim TextCase As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    Dim DisplayOnly As Boolean = False

                    'テキストボックスを最初に生成
                    .Cls_TextBox(IntIndex) = New NSDTextBox

                    'コントロールを初期化
                    InitControl_OneTextBox(ClsRef_DKind, IntIndex, IntCount_Header, IntDenpyouStyleIndex, NSDSystemTable.TableNo.Tbl_UriageDenpyou)

                    'テーブル情報設定
                    Dim ClsSetTableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                    ClsSetTableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    ClsSetTableInfo.TIndex = IntIndex
                    ' IntStdIndex_Header is still 0 here because only the detail pass changes it,
                    ' so every header and footer box gets StdIndex 0.
                    ClsSetTableInfo.StdIndex = IntStdIndex_Header

                    '戻り値用オブジェクト設定
                    Dim ClsTextBox As NSDTextBox = .Cls_TextBox(IntIndex)
                    ClsTextBox.TableInfo = ClsSetTableInfo

                    .Int_HeaderTextIndexList(IntCount_Header) = IntIndex '追加時使用。後でフィールドのインデックスに変換

                    'ヘッダーテキストのインデックス
                    Dim IntNo_TxtBox As NSDD_Head_TypeE.NSDCtrlIndex = -1
                    Dim IntNo_FooterTxtBox As NSDD_Footer_TypeE.NSDCtrlIndex = -1
                    Dim IntNo_Cmb As Integer = -1
                    Dim Key_Cmb() As Keys = Nothing
                    Dim JisyaCheckFlg As Boolean = False
                    Dim FLg_Kingaku As Boolean = False
                    Dim ChangeFormat As String = Nothing
                    Dim IntIndex_Sub As Integer = -1
                    Dim Flg_ReadOnly As Boolean = False
                    ' Cleared on each field so that the column label attached by case 18 or 19
                    ' does not carry over to the next header field.
                    LabelVal = Nothing
                    ' Maps each field position to a form control number, and the order is not one
                    ' to one. For example, field 5 uses header text 17, field 7 uses 11, field 9
                    ' uses 12, and field 22 uses footer text 6.
                    Select Case IntCount_Header

                        ' The own slip number is bound to Txt_JisyaDenpyouNo and made read-only
                        ' below. Its slot is kept on the slip kind, and the same text box becomes
                        ' the first-before control of the movement list.
                        Case 0 '自社伝票番号
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Txt_JisyaDenpyouNo
                                .SetLabel = Lbl_DenpyouNo
                                Call SetObjCtrol(CtrlVal, GB_Denpyou)

                                .LostFocusDataChange = True

                            End With
                            ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = IntIndex
                            JisyaCheckFlg = True
                            Flg_ReadOnly = True

                        ' The customer code is bound to Txt_Customer and its help button, and it
                        ' is also made read-only below.
                        Case 1 '得意先
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Txt_Customer
                                .SetLabel = Lbl_Customer

                                Call SetObjCtrol(CtrlVal, GB_Customer)

                                .LostFocusDataChange = True

                                ' BlnCls_SetCustomerHelpList belongs to the form, so only the
                                ' first setup registers the help function key and records
                                ' Cls_FKeyInfo_CustomerNo. Later setups pass True as the last
                                ' Set_HelpList argument and skip that registration.
                                If BlnCls_SetCustomerHelpList = False Then
                                    '同じHELPキーを押した時のための処理
                                    Set_HelpList(ClsRef_DKind, IntIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)
                                    'ファンクションキーADD処理
                                    SetFKey(ClsRef_DKind.Cls_TextBox(IntIndex), Cls_FKey.Int_Key_HELPList)
                                    '各画面で１つだけ
                                    Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(IntIndex)

                                    BlnCls_SetCustomerHelpList = True
                                Else
                                    Set_HelpList(ClsRef_DKind, IntIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, True)
                                End If


                            End With
                            JisyaCheckFlg = True
                            ' Other code reaches the customer code box and the customer name box
                            ' through these two references instead of through slot numbers.
                            ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(IntIndex)
                            Flg_ReadOnly = True

                        Case 2 '得意先（表示用）
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Txt_CustomerName
                                .SetLabel = Lbl_Customer
                                Call SetObjCtrol(CtrlVal, GB_Customer)
                            End With
                            JisyaCheckFlg = True
                            ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(IntIndex)

                        Case 3
                            IntNo_TxtBox = 3

                        Case 4
                            IntNo_TxtBox = 4

                        ' The slip date field records its slot as the set-day box. When the
                        ' billing target day setting is 0, it also becomes the billing check day
                        ' box, and when the tax target day setting is 0, it becomes the tax check
                        ' day box.
                        Case 6 '日付

                            IntNo_TxtBox = 5 'PGカレンダー番号

                            ' Button (2, 5) of the header control set opens the date picker for
                            ' this box.
                            Call Set_DateButton(ClsRef_DKind, IntIndex, NSDHeadTypeE.Ctrl_Button(2, 5))
                            With ClsSetSysPgInfo
                                .IntCls_SetDay_TextBoxIndex = IntIndex

                                '請求日設定
                                If .Int_SeikyuTaisyouDay = 0 Then
                                    'マスタから請求日が選択でない場合（担当者の日付設定）
                                    .Int_SeikyuCheckDayIndex = IntIndex
                                End If

                                '税額計算日
                                If .Int_TaxTaisyouDay = 0 Then
                                    'マスタから税額計算日が選択でない場合（担当者の日付設定）
                                    .Int_TaxCheckDayIndex = IntIndex
                                End If
                            End With
                            ' Registers the same help list function key as the customer and goods
                            ' code boxes.
                            SetFKey(ClsRef_DKind.Cls_TextBox(IntIndex), Cls_FKey.Int_Key_HELPList)


                        ' Cases 3 to 16 only choose a header control number. The shared header
                        ' block below does the binding, using the text box and label with that
                        ' number.
                        Case 10

                            IntNo_TxtBox = 7

                        Case 11

                            IntNo_TxtBox = 8

                        Case 12

                            IntNo_TxtBox = 9

                        Case 13

                            IntNo_TxtBox = 10

                        Case 7

                            IntNo_TxtBox = 11

                        Case 9

                            IntNo_TxtBox = 12

                        Case 8

                            IntNo_TxtBox = 13

                        Case 14

                            IntNo_TxtBox = 14

                        Case 15

                            IntNo_TxtBox = 15

                        Case 16

                            IntNo_TxtBox = 16

                        Case 5

                            IntNo_TxtBox = 17

                        Case 17

                            ' Field positions 17 to 32 go to the footer control set. From 23 on,
                            ' the footer number equals the field position.
                            IntNo_FooterTxtBox = 18

                        Case 18

                            IntNo_FooterTxtBox = 19
                            ' Amounts get comma grouping and the "#,0" format, so 1234567 is shown
                            ' as 1,234,567. The footer block also turns on lost-focus conversion
                            ' for these boxes.
                            FLg_Kingaku = True
                            ChangeFormat = "#,0"
                            ' The detail quantity column label is attached to this box as an extra
                            ' control. Field 19 below gets the detail amount label in the same
                            ' way.
                            Call SetObjCtrol(LabelVal, Lbl_TypeE_Suu)

                        Case 19 '消費税額

                            IntNo_FooterTxtBox = 20
                            FLg_Kingaku = True
                            ChangeFormat = "#,0"
                            ' Records which slot shows the slip-level tax amount.
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = IntIndex '消費税表示コントロール
                            Call SetObjCtrol(LabelVal, Lbl_TypeE_Kin)

                        Case 20

                            IntNo_FooterTxtBox = 21

                        Case 21

                            IntNo_FooterTxtBox = 22

                        ' The billing date box is always recorded as the billing day box. It
                        ' becomes the tax check day box only when the tax target day setting is 1.
                        ' With 0, field 6 holds that role instead, and with any other value
                        ' neither box does.
                        Case 22 '請求日

                            IntNo_FooterTxtBox = 6

                            ' Uses button (2, 6) of the footer set, matching footer control number
                            ' 6.
                            Call Set_DateButton(ClsRef_DKind, IntIndex, NSDFooterTypeE.Ctrl_Button(2, 6))

                            With ClsSetSysPgInfo
                                '請求日設定
                                .Int_SeikyuDayIndex = IntIndex

                                '税額計算日
                                If .Int_TaxTaisyouDay = 1 Then
                                    '請求日が税額計算日
                                    .Int_TaxCheckDayIndex = IntIndex
                                End If
                            End With
                            SetFKey(ClsRef_DKind.Cls_TextBox(IntIndex), Cls_FKey.Int_Key_HELPList)

                        Case 23

                            IntNo_FooterTxtBox = 23
                            ' Cases 23 to 28 record the slots of the three tax cost amount boxes
                            ' and the three tax price amount boxes, so other code can find them by
                            ' name.
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = IntIndex

                        Case 24

                            IntNo_FooterTxtBox = 24
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = IntIndex

                        Case 25

                            IntNo_FooterTxtBox = 25
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = IntIndex

                        Case 26

                            IntNo_FooterTxtBox = 26
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = IntIndex

                        Case 27

                            IntNo_FooterTxtBox = 27
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = IntIndex

                        Case 28

                            IntNo_FooterTxtBox = 28
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = IntIndex

                        Case 29

                            IntNo_FooterTxtBox = 29

                        Case 30

                            IntNo_FooterTxtBox = 30

                        Case 31

                            IntNo_FooterTxtBox = 31

                        Case 32

                            IntNo_FooterTxtBox = 32

                        Case Else
                            ' A text-box field position not listed here ends the whole header
                            ' pass. Header fields after it get no boxes.
                            Exit While
                    End Select

                    If IntNo_TxtBox <> -1 Then
                        '============================
                        '
                        ' ヘッダー
                        '
                        '============================
                        With ClsRef_DKind.Cls_TextBox(IntIndex)

                            ' Header boxes take the text box and label with the same control
                            ' number from the header control set.
                            .SetTextBox = NSDHeadTypeE.Ctrl_Txt(IntNo_TxtBox)

                            If IntNo_Cmb <> -1 Then
                                .SetComboBox = NSDHeadTypeE.Ctrl_Cmb(IntNo_Cmb)
                                .SelectKeyCodes = Key_Cmb
                            End If

                            .SetLabel = NSDHeadTypeE.Ctrl_Label(IntNo_TxtBox)
                            .MoneySetKanma = FLg_Kingaku

                            .MoneyChangeFormat = ChangeFormat

                            If FLg_Kingaku = True Then
                                ' Money fields convert their text when focus leaves, so the comma
                                ' format is applied after editing.
                                .LostFocusDataChange = True
                            End If

                            Call SetObjCtrol(CtrlVal, GB_Head_TypeE)

                        End With

                        If IntIndex_Sub <> -1 Then
                            ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(IntIndex)
                        End If

                        ' Indexed by control number, not field position. For example, field 7
                        ' writes entry 11.
                        ClsRef_DKind.Int_HeaderTextCtrlIndexList(IntNo_TxtBox) = IntIndex

                    ElseIf IntNo_FooterTxtBox <> -1 Then
                        '============================
                        '
                        ' フッター
                        '
                        '============================
                        With ClsRef_DKind.Cls_TextBox(IntIndex)

                            ' Footer boxes take the text box and label with the same number from
                            ' the footer control set.
                            .SetTextBox = NSDFooterTypeE.Ctrl_Txt(IntNo_FooterTxtBox)

                            If IntNo_Cmb <> -1 Then
                                .SetComboBox = NSDFooterTypeE.Ctrl_Cmb(IntNo_Cmb)
                                .SelectKeyCodes = Key_Cmb
                            End If

                            .SetLabel = NSDFooterTypeE.Ctrl_Label(IntNo_FooterTxtBox)

                            .MoneySetKanma = FLg_Kingaku

                            .MoneyChangeFormat = ChangeFormat
                            If FLg_Kingaku = True Then
                                .LostFocusDataChange = True
                            End If

                            Call SetObjCtrol(CtrlVal, GB_Footer_TypeE)

                        End With

                        ' Indexed by footer control number. For example, field 22 writes entry 6.
                        ClsRef_DKind.Int_FooterTextCtrlIndexList(IntNo_FooterTxtBox) = IntIndex

                    End If

                    ' Attaches the group box chosen for this field, plus the column label for
                    ' fields 18 and 19, as extra controls of the box.
                    If CtrlVal IsNot Nothing Then
                        '複数コントロール
                        ClsRef_DKind.Cls_TextBox(IntIndex).AddLabelCtrl(CtrlVal, False)
                    End If

                    If LabelVal IsNot Nothing Then
                        '複数コントロール
                        ClsRef_DKind.Cls_TextBox(IntIndex).AddLabelCtrl(LabelVal, False)
                    End If

                    '入力テーブルに情報を設定（NSDTextBox用）
                    InitControl_OneTextBoxItem(ClsRef_DKind, IntIndex, IntCount_Header, ClsHeaderTable, DisplayOnly)

                    ' The list was emptied at the start, so it holds the header and footer boxes
                    ' in field order, followed by the detail boxes row by row.
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))

                    Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(IntIndex))

                    ' JisyaCheckFlg is True only for fields 0, 1 and 2: the slip number, the
                    ' customer code and the customer name.
                    Call InitControl_SetCommonTextBoxInfo(ClsRef_DKind, JisyaCheckFlg, IntIndex)

                    ' Read-only boxes get a light grey back colour. RGB builds an OLE colour, and
                    ' ColorTranslator.FromOle converts it to a Color.
                    If Flg_ReadOnly = True Then
                        '上書き可能かを設定
                        With ClsRef_DKind.Cls_TextBox(IntIndex)
                            .SetTextBox.ReadOnly = True
                            .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                        End With
                    End If


                    ' Only text-box fields reach this point. Skipped fields advanced at the
                    ' Continue above.
                    IntCount_Header += 1
                End While

                '============================
                ' 追加時使用するヘッダー配列にCtrlIndex設定
                '============================
                Call Set_AddChangeGetTextBox(ClsRef_DKind, ClsTable_Head, ClsHeaderCtrlIndex)

                '============================
                '
                ' コントロールに請求日情報設定
                '
                '============================
                Call InitControl_SetDayPcDateInfo(ClsRef_DKind, ClsSetSysPgInfo)

                ' These values track the correction data for the current detail row. They are
                ' reset when each row's field 0 is processed and passed to
                ' InitControl_SetTeiseiSuu after every detail box.
                Dim TeiseiMaxIndex As Integer = -1
                Dim TeiseiMinCount As Integer = -1

                ' Positions in the detail pass continue straight on from the last header field.
                ' The horizontal counter gives the field within a row, and the row counter gives
                ' the detail row.
                Dim IntCount_Meisai As Integer = MaxFieldHeaderCount + 1
                Dim IntCount_MeisaiHorizon As Integer = 0
                Dim IntCount_MeisaiGyou As Integer = 0

                ' The detail index arrays and a fresh Cls_MeisaiInfo are both sized by the row
                ' count for this style.
                Call InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(IntDenpyouStyleIndex), MaxFieldMeisaiCount)
                ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(IntDenpyouStyleIndex))

                ' Like the main box list, the goods code list is kept, emptied, and then filled
                ' with one box per row.
                If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then ClsRef_DKind.Cls_GoodsIDTextBoxList = New ArrayList
                ClsRef_DKind.Cls_GoodsIDTextBoxList.Clear()
                While True
                    ' Ends after (MaxFieldMeisaiCount + 1) × rows positions. For example, with 32
                    ' header fields, a last detail field of 19 and 10 rows, positions 33 to 232
                    ' are visited, which is 20 fields in each of 10 rows.
                    If IntCount_Meisai > MaxFieldHeaderCount + ((MaxFieldMeisaiCount + 1) * IntCls_MaxMeisaiGyouCount(IntDenpyouStyleIndex)) Then Exit While

                    '繰り返し項目初期項目に戻す（項目テーブルの情報を取得する時に使用）
                    If IntCount_MeisaiHorizon > MaxFieldMeisaiCount Then
                        '次の行の項目に戻す
                        IntCount_MeisaiHorizon = 0

                        IntCount_MeisaiGyou += 1
                    End If

                    ' A field that is not a text box is skipped in every row, and both counters
                    ' still advance so the rows stay aligned.
                    If ClsMeisaiTable.Items(IntCount_MeisaiHorizon).Int_ControlKind <> NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                        '次の項目へ
                        IntCount_Meisai += 1 : IntCount_MeisaiHorizon += 1 : Continue While
                    End If

                    If ClsTable_Meisai(IntCount_MeisaiHorizon) Is Nothing Then ClsTable_Meisai(IntCount_MeisaiHorizon) = New ArrayList

                    'Index取得
                    Dim IntIndex As Integer = ClsMeisaiCtrlIndex.Items(IntCount_MeisaiHorizon)
                    '明細項目を１行目（別グループから）始まるように計算
                    IntIndex = IntIndex + (MaxInputHeaderCount + (MaxInputMeisaiCount * IntCount_MeisaiGyou))

                    Dim IntType As Integer = 0
                    Dim TextCase As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    Dim DisplayOnly As Boolean = False

                    'テキストボックスを最初に生成
                    .Cls_TextBox(IntIndex) = New NSDTextBox

                    'コントロールを初期化（項目テーブルから呼ぶ場合行番号指定）
                    InitControl_OneTextBox(ClsRef_DKind, IntIndex, IntCount_MeisaiHorizon, IntDenpyouStyleIndex, NSDSystemTable.TableNo.Tbl_UriageMeisai)

                    ' When field 0 is a text box, its slot becomes the StdIndex of every box in
                    ' the same row, which ties each detail box to its row's first box.
                    Select Case IntCount_MeisaiHorizon
                        Case 0
                            IntStdIndex_Header = IntIndex
                    End Select

                    'テーブル情報設定
                    Dim ClsSetTableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                    ClsSetTableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    ClsSetTableInfo.TIndex = IntIndex
                    ClsSetTableInfo.StdIndex = IntStdIndex_Header

                    'Selectに使用（明細用）
                    .Cls_TextBox(IntIndex).TableInfo = ClsSetTableInfo

                    ' Indexed by row and field position, and it holds the slot.
                    .Int_MeisaiTextIndexList(IntCount_MeisaiGyou, IntCount_MeisaiHorizon) = IntIndex

                    'ヘッダーテキストのインデックス
                    Dim IntNo_TxtBox As Integer = -1
                    Dim blnGrid As Boolean = False
                    ' The detail group box is the default extra control for every detail field.
                    Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                    Select Case IntCount_MeisaiHorizon

                        Case 0

                            TeiseiMaxIndex = -1
                            TeiseiMinCount = -1

                            IntNo_TxtBox = 0
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                            ' Cls_MeisaiInfo records, for each row, its start box (field 0), its
                            ' row number box (field 1), its first input box (field 2) and its end
                            ' box (field 19).
                            ClsRef_DKind.Cls_MeisaiInfo.SetStartText(IntCount_MeisaiGyou, IntIndex, ClsRef_DKind.Cls_TextBox(IntIndex))

                        Case 1
                            IntNo_TxtBox = 1
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With
                            ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(IntCount_MeisaiGyou, .Cls_TextBox(IntIndex))

                        Case 2 '商品コード

                            IntNo_TxtBox = 2
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_GoodsNo
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With
                            ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(IntCount_MeisaiGyou, ClsRef_DKind.Cls_TextBox(IntIndex))

                            ' Each row's goods code gets a help list over the goods and unit price
                            ' tables, opened by button (3, 2) of that row's control set. It is
                            ' registered afresh for every row, and blnGrid makes the box read-only
                            ' further down.
                            Set_HelpList(ClsRef_DKind, IntIndex, NSDSystemTable.TableNo.Tbl_GoodsCommonInfo, NSDSystemTable.TableNo.Tbl_Tanka, Nothing, Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Button(3, 2), True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                            'ファンクションキーADD処理
                            SetFKey(ClsRef_DKind.Cls_TextBox(IntIndex), Cls_FKey.Int_Key_HELPList)
                            blnGrid = True

                            ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))

                        Case 3

                            IntNo_TxtBox = 3
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_OderNo
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 4

                            IntNo_TxtBox = 4
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_SyouhinCode
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 5

                            IntNo_TxtBox = 5
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_SyouhinName
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 6

                            IntNo_TxtBox = 6
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_KataBan
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 7

                            IntNo_TxtBox = 7
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                ' Quantity and amount use "#,0". Unit price uses "#,0.00", so
                                ' 1234.5 is shown as 1,234.50. All three convert when focus
                                ' leaves.
                                .MoneySetKanma = True
                                .LostFocusDataChange = True
                                .MoneyChangeFormat = "#,0"
                                .SetLabel = Lbl_TypeE_Suu
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 8

                            IntNo_TxtBox = 8
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .MoneySetKanma = True
                                .LostFocusDataChange = True
                                .MoneyChangeFormat = "#,0.00"
                                .SetLabel = Lbl_TypeE_Tanka
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 9

                            IntNo_TxtBox = 9
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .MoneySetKanma = True
                                .LostFocusDataChange = True
                                .MoneyChangeFormat = "#,0"
                                .SetLabel = Lbl_TypeE_Kin
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                                ' Records, for each row, which slot shows that row's tax amount.
                                ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(IntCount_MeisaiGyou) = IntIndex '消費税表示コントロール
                            End With

                        Case 10 'チェック

                            IntNo_TxtBox = 10
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_Check
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With

                        Case 11 '摘要

                            IntNo_TxtBox = 11
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                                .SetLabel = Lbl_TypeE_Tekiyou
                                Call SetObjCtrol(CtrlVal, GB_Meisai_TypeE)
                            End With


                        Case 12

                            IntNo_TxtBox = 12
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 13

                            IntNo_TxtBox = 13
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 14

                            IntNo_TxtBox = 14
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 15

                            IntNo_TxtBox = 15
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 16

                            IntNo_TxtBox = 16
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 17

                            IntNo_TxtBox = 17
                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 18

                            IntNo_TxtBox = 18

                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With

                        Case 19

                            IntNo_TxtBox = 19

                            With ClsRef_DKind.Cls_TextBox(IntIndex)
                                .SetTextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                            End With
                            ClsRef_DKind.Cls_MeisaiInfo.SetEndText(IntCount_MeisaiGyou, IntIndex, ClsRef_DKind.Cls_TextBox(IntIndex))

                        ' A detail field position above 19 ends the whole detail pass.
                        Case Else
                            'エラー
                            Exit While
                    End Select

                    ' The form text box itself is enabled according to the detail table for this
                    ' field. Its Visible property takes blnDigitalIn as it stands after the call,
                    ' and blnDigitalIn starts as True.
                    Dim blnDigitalIn As Boolean = True
                    '入力テーブルの情報から入力可能かをセット

                    Dim CtrlText As TextBox = Cls_InputMeisai_TypeE(IntCount_MeisaiGyou).Ctrl_Txt(IntNo_TxtBox)
                    CtrlText.Enabled = ClsPub_SystemTableWrite.IsDenpyouInputTextBox(TableMeisai, IntCount_MeisaiHorizon, 0, blnDigitalIn, -1)
                    CtrlText.Visible = blnDigitalIn
                    CtrlText = Nothing


                    If CtrlVal IsNot Nothing Then
                        '複数コントロール
                        ClsRef_DKind.Cls_TextBox(IntIndex).AddLabelCtrl(CtrlVal, False)
                    End If


                    If LabelVal IsNot Nothing Then
                        '複数コントロール
                        ClsRef_DKind.Cls_TextBox(IntIndex).AddLabelCtrl(LabelVal, False)
                    End If

                    '入力テーブルに情報を設定（NSDTextBox用）
                    InitControl_OneTextBoxItem(ClsRef_DKind, IntIndex, IntCount_MeisaiHorizon, ClsMeisaiTable, DisplayOnly)

                    ' Detail boxes are added after all header and footer boxes, in the same order
                    ' as the slots are visited.
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))

                    Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(IntIndex))

                    ' Runs after every detail box with the current row's running values, which
                    ' case 0 resets at the start of each row.
                    Call InitControl_SetTeiseiSuu(ClsRef_DKind, TeiseiMaxIndex, TeiseiMinCount)

                    ' Only the goods code box sets blnGrid, so it gets the same read-only grey
                    ' look as the slip number and the customer code.
                    If blnGrid = True Then
                        '上書き可能かを設定
                        With ClsRef_DKind.Cls_TextBox(IntIndex)
                            .SetTextBox.ReadOnly = True
                            .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                        End With
                    End If

                    ' Both counters advance together. The flat counter checks the end of the pass,
                    ' and the horizontal one selects the field and wraps into the next row.
                    IntCount_Meisai += 1
                    IntCount_MeisaiHorizon += 1

                End While

                '============================
                '
                ' 追加時使用（明細項目）
                '============================
                Call Set_AddChangeGetTextBox(ClsRef_DKind, ClsTable_Meisai, ClsMeisaiCtrlIndex)

                ' The movement info and the control list are created only when missing. Unlike the
                ' text box lists, any existing contents are not cleared here.
                If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo
                If ClsRef_DKind.Cls_CtrlList Is Nothing Then ClsRef_DKind.Cls_CtrlList = New ArrayList

                ' A single settings object is reused for every movement entry, and its fields are
                ' overwritten on each pass. InitControl_SetDenpyouCtrlInfo therefore has to take
                ' what it needs during each call.
                Dim ClsPG_DenpyouSetting As New NSD_PG_DenpyouCtrlSettingInfo
                ClsPG_DenpyouSetting.Cls_DKind = ClsRef_DKind

                ' Fetches the movement entries for type E sales slips with low kind 0. Each entry
                ' names a section and a column index.
                Dim ClsSetInfo As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Type_E, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, IntLowKindIndex)
                ' Counts how many times each detail control index has appeared in the movement
                ' list. Its nth appearance refers to the box in detail row n − 1.
                Dim IntCtlIndex_Meisai(MaxFieldMeisaiCount) As Integer

                For IntCount As Integer = 0 To ClsSetInfo.List.Length - 1

                    Dim ClsCtrlItem As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing
                    Dim ClsSetDataU As NSDControlMove.NSD_CM_MoveInfo = ClsSetInfo.List(IntCount)

                    Dim TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
                    Dim IntTableNo_ColumnIndex As Integer = ClsSetDataU.IntCls_IndexNo

                    ' Header and footer entries both come from the sales slip table, matching the
                    ' header pass, which bound footer fields from that same table.
                    Select Case ClsSetDataU.IntCls_HeaderMeisaiStyle
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                        Case NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    End Select

                    '列情報取得
                    Call ClsPub_SystemTableWrite.GetTableFieldName(TableNo, IntTableNo_ColumnIndex, ClsCtrlItem, IntDenpyouStyleIndex)
                    ' Stays 0 for header and footer entries. For detail entries it becomes the
                    ' occurrence count, which is the row number plus 1.
                    Dim IntControlStandHorizonIndex As Integer = 0

                    '各繰り返し商品よこ配列インデックス
                    Dim ClsSetPGDenpyouInfo As NSD_PG_DenpyouCtrlSettingInfo = ClsPG_DenpyouSetting
                    Dim IntIndex As Integer = 0

                    Select Case ClsSetDataU.IntCls_HeaderMeisaiStyle
                        Case NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            ' Header and footer entries use the header control-index map directly,
                            ' so their slot is the same one the header pass used.
                            IntIndex = ClsHeaderCtrlIndex.Items(IntTableNo_ColumnIndex)
                        Case NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                            IntIndex = ClsMeisaiCtrlIndex.Items(IntTableNo_ColumnIndex)

                            ' This is the same formula as the detail pass. For example, the second
                            ' appearance of control index 4, with 20 header inputs and 15 detail
                            ' inputs, gives 4 + 20 + (2 − 1) × 15 = 39, which is the row 1 slot
                            ' for that control.
                            IntCtlIndex_Meisai(IntIndex) = IntCtlIndex_Meisai(IntIndex) + 1
                            IntControlStandHorizonIndex = IntCtlIndex_Meisai(IntIndex)
                            '商品繰り返しよこ配列インデックスの値を計算(ヘッダーの数)
                            IntIndex = IntIndex + (MaxInputHeaderCount + (IntCtlIndex_Meisai(IntIndex) - 1) * MaxInputMeisaiCount)
                    End Select

                    With ClsCtrlItem
                        ' Records whether the entry is a text box or a check box, and stores the
                        ' slot in the matching index field.
                        Select Case .Int_ControlKind
                            Case NSD_INPUT_CONTROL_KIND.Kind_TextBox
                                ClsSetPGDenpyouInfo.Int_CStyle = NSD_CM_CTRL_STYLE.Style_TextBox
                                ClsSetPGDenpyouInfo.Int_TxtBoxIndex = IntIndex
                            Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                ClsSetPGDenpyouInfo.Int_CStyle = NSD_CM_CTRL_STYLE.Style_CheckBox
                                ClsSetPGDenpyouInfo.Int_CheckBoxIndex = IntIndex
                        End Select

                        ' Skip group and source index come from the table field and the movement
                        ' entry. The controls on this form are not on a tab page, so no tab page
                        ' is set.
                        ClsSetPGDenpyouInfo.Ctrl_TabPage = Nothing
                        ClsSetPGDenpyouInfo.Int_SkipGroupNo = .Int_SkipGroupNo
                        ClsSetPGDenpyouInfo.Int_SIndex = ClsSetDataU.IntCls_IndexNo

                    End With

                    ' Hands over this entry's after-move count and the entry itself before
                    ' registering it.
                    ClsPG_DenpyouSetting.Int_AfterMoveCount1 = ClsSetDataU.IntCls_AfterMoveCount
                    ClsPG_DenpyouSetting.Cls_CM_MInfo = ClsSetDataU

                    Call InitControl_SetDenpyouCtrlInfo(ClsPG_DenpyouSetting, ClsCtrlItem, IntControlStandHorizonIndex)
                Next

                ' The slip number box is the control before the first control. P_End_TypeE is the
                ' control after the last one, and the flag set with it makes focus move there and
                ' come back.
                With ClsRef_DKind.Cls_CtrlMoveInfo
                    .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                    .Cls_LastNextCtrl = P_End_TypeE
                    .BlnCls_LastNextCtrl_MoveAndReturn = True
                End With

                ' Runs only after every entry has been registered, so the skip list is built from
                ' the complete movement list.
                ClsPG_DenpyouSetting.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

            End With
        Catch ex As Exception
            ' While BlnPub_Command_Run is True the error is not shown, and the method returns with
            ' setup only partly done.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

End Class
