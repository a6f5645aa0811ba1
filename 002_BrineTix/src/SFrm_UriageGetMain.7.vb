Option Strict Off
Option Explicit On

Imports BrineTix.ClsSystemMain
Imports BrineTix.NSD_DenpyoDataInfo
Imports BrineTix.NSDControlMove

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "コントロール初期化"
    ''' <summary>
    ''' コントロール初期化（家具）
    '''   入力用コントロールの初期化
    ''' </summary>
    ''' <param name="ClsRef_DKind"></param>
    ''' <remarks></remarks>
    Private Sub InitControl_Kagu(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        '■変数宣言
        Dim ENUM_ExprCtrl As NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO    '排他処理分類コード
        ' Tab index 3 goes to every table lookup and to IntCls_MaxMeisaiGyouCount, so all counts
        ' and slot maps below come from the same tab's definitions.
        Dim Int_TabIndex As Integer                     '現在のタブインデックス
        ' This is passed unchanged to DenpyouMeisaiMoveInfo and is not changed in this method.
        Dim InitCalcControlKind As Integer              '事前計算用コントロール初期化区分(0=初期化、1=初期化後)
        Dim MainHeaderTableNo As NSDSystemTable.TableNo 'メインヘッダーのテーブル番号
        ' Cls_NsdDHead, IntCls_InputMeisai and IntCls_NsdDFoot hold the form's header controls,
        ' one control set per detail row, and the footer controls. The cases below take a form
        ' TextBox, label or button out of them by enum value, and the detail array is also indexed
        ' by row number.
        Dim Cls_NsdDHead As NSDD_Ctrl.NSDD_Head_Kagu             'ヘッダー項目
        Dim IntCls_InputMeisai() As NSDD_Ctrl.NSDD_Meisai_Kagu      '明細項目
        Dim IntCls_NsdDFoot As NSDD_Ctrl.NSDD_Footer_Kagu           'フッダ項目
        ' This object collects the slot numbers of the date boxes from header item 5 and footer
        ' items 23 and 24. Once the header loop has finished, it is passed to
        ' InitControl_SetDayPcDateInfo, so every date index must be recorded before that call.
        Dim Cls_SystemPcDate As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle   '日付情報
        Dim OneMeisaiInfo As SFrm_UriageGetMain.NSD_PG_DenpyouCtrlSettingInfo   'CTRL設定用１明細情報（移動コントロールリスト作成用）
        Dim Int_NowMeisaiCount() As Integer             '明細の現在の行数
        ' The setup runs in three passes that must keep this order. The first pass does the header
        ' and footer items, which share one table. The second does the detail rows. The third
        ' builds the cursor move list, which reads the slots and list positions the first two
        ' passes produced. An exception anywhere ends the setup at that point, and the Catch
        ' block shows it in a message.
        Try
            '排他処理分類コード
            ENUM_ExprCtrl = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Kagu

            '現在のタブインデックス
            Int_TabIndex = 3

            '事前計算用コントロール初期化区分(0=初期化、1=初期化後)
            InitCalcControlKind = 0

            ' ClsRef_DKind is passed ByRef, and every array, list and index this method builds is
            ' stored on it. The With block covers the whole setup, although most lines still name
            ' ClsRef_DKind in full.
            With ClsRef_DKind

                'メインヘッダー情報の取得
                MainHeaderTableNo = IntCls_MainHeaderTableNo

                'ヘッダー項目
                Cls_NsdDHead = NsdD_Head_Kagu1

                '明細項目
                IntCls_InputMeisai = Cls_InputMeisai_Kagu

                '明細項目の行数を入力伝票情報にセット
                .Int_MaxMeisaiCount = IntCls_InputMeisai.Length

                'フッダ項目
                IntCls_NsdDFoot = NsdD_Footer_Kagu1

                '日付情報
                Cls_SystemPcDate = New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
                ' The header kind is read from the passed-in info and converted to the header-kind
                ' enum. Its only use here is to choose which date info object receives the date
                ' slot indexes.
                Dim Denpyou_Header_Kind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = CType(.Get_DenpyouHeaderKind(), NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND)

                ' For D_Unknown the newly created date info stays in use. Otherwise the entry for
                ' this header kind from Cls_DayPcDateInfo replaces it, and the date box indexes
                ' recorded below are written to that object.
                If Denpyou_Header_Kind <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                    ' The object chosen here receives every date slot index set in cases 5, 23 and
                    ' 24. It is also the object handed to InitControl_SetDayPcDateInfo after the
                    ' header loop.
                    Cls_SystemPcDate = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(Denpyou_Header_Kind)
                End If

                'グループコントロールの文字色をセット
                InitCtrol_SetForeColorBlack(GB_Kagu)          'CPU担当者
                ' The four group boxes get their text colour set through the same helper before
                ' any control inside them is wired to a wrapper.
                InitCtrol_SetForeColorBlack(GB_Head_Kagu)          '見積情報
                InitCtrol_SetForeColorBlack(GB_Meisai_Kagu)         '商品
                InitCtrol_SetForeColorBlack(GB_Footer_Kagu)          'ヘルプ
                '個別コントロールの設定として、家具のヘッダー項目数、明細項目数、フッター項目数のコントロールリストを準備
                Dim Ctrl_InfoHeader(34) As ArrayList
                ' Ctrl_InfoHeader has 35 entries (0 to 34) and Ctrl_InfoMeisai has 23 (0 to 22),
                ' matching the item numbers the two Select Case blocks handle. A text-box item
                ' numbered beyond them raises IndexOutOfRangeException at the ArrayList check, and
                ' the Catch block reports it.
                Dim Ctrl_InfoMeisai(22) As ArrayList
                Dim Ctrl_InfoFooter(0) As ArrayList


                '作成するコントロール数を取得
                '家具のヘッダー項目数、明細項目数、フッター項目数を合わせたコントロール数
                Dim MaxItemCount1 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageDenpyou, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)    'ヘッダー
                ' MaxItemCount2 is the number of text-box slots one detail row takes. It is the
                ' row stride in the slot arithmetic of both the detail loop and the move-list
                ' pass, so both must read the same value.
                Dim MaxItemCount2 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageMeisai, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal) '明細
                ' This count only widens TextBoxMaxCount. Example: 30 header boxes, 20 per detail
                ' row, 5 rows and 2 here give 30 + 20 × 5 + 2 = 132 slots, numbered 0 to 131, and
                ' the detail slots end at 129.
                Dim MaxItemCount3 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_Unknown, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)              'フッダー


                'コントロール配列のコントロールイメージをインスタンス化するCtrlIndex数を取得
                '前記のイメージのコントロールインデックスではなくイメージ数を取得
                Dim MaxItemCount1_1 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageDenpyou, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                ' The Style_All counts bound the item loops and act as highest indexes, since the
                ' loops run to them inclusively. The Style_TextBoxCount counts above only size and
                ' place the slots.
                Dim MaxItemCount2_2 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageMeisai, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
                Dim MaxItemCount3_3 As Integer = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_Unknown, Int_TabIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)


                'テーブル上の項目インデックスからコントロールのインデックスを取得
                'テーブルのインデックスがコントロール配列のインデックスとは限らないため補正する
                Dim ComboItems1 As NSDSystemTableWrite.NSDTableItemInputInfo = Mdl_Common.ClsPub_SystemTableWrite(NSDSystemTable.TableNo.Tbl_UriageDenpyou, Int_TabIndex)
                ' The ComboItems values give each item's control kind. The ComboIndexs values map
                ' a table item index to its slot in Cls_TextBox.
                Dim ComboIndexs1 As NSDSystemTableWrite.NSDTableItemIndexInfo = Mdl_Common.ClsPub_SystemTableWrite.TableCtrlIndex(NSDSystemTable.TableNo.Tbl_UriageDenpyou, Int_TabIndex)
                ' ComboItems2 and ComboIndexs2 are indexed by detail column number, not by row.
                ' Every row therefore shares one column definition and one in-row slot layout.
                Dim ComboItems2 As NSDSystemTableWrite.NSDTableItemInputInfo = Mdl_Common.ClsPub_SystemTableWrite(NSDSystemTable.TableNo.Tbl_UriageMeisai, Int_TabIndex)
                ' The ComboIndexs2 value for a column is its slot inside a row. The detail loop
                ' and the move pass each add the row base to it.
                Dim ComboIndexs2 As NSDSystemTableWrite.NSDTableItemIndexInfo = Mdl_Common.ClsPub_SystemTableWrite.TableCtrlIndex(NSDSystemTable.TableNo.Tbl_UriageMeisai, Int_TabIndex)
                Dim ComboItems3 As NSDSystemTableWrite.NSDTableItemInputInfo = Mdl_Common.ClsPub_SystemTableWrite(NSDSystemTable.TableNo.Tbl_Unknown, Int_TabIndex)
                Dim ComboIndexs3 As NSDSystemTableWrite.NSDTableItemIndexInfo = Mdl_Common.ClsPub_SystemTableWrite.TableCtrlIndex(NSDSystemTable.TableNo.Tbl_Unknown, Int_TabIndex)


                'テキストボックスのインデックス数を取得
                '家具のヘッダー項目数、明細項目数、フッター項目数を合わせたテキストボックスのインデックス数
                Dim TextBoxMaxCount As Integer = MaxItemCount1 + _
                                                         MaxItemCount2 * IntCls_MaxMeisaiGyouCount(Int_TabIndex) + _
                                                         MaxItemCount3

                'テキストボックスコントロール準備
                ReDim ClsRef_DKind.Cls_TextBox(TextBoxMaxCount - 1)

                'テキストボックスコントロールリストの確保
                If ClsRef_DKind.Cls_TextBoxList Is Nothing = True Then
                    ' An existing list is kept and not cleared, so a repeated call appends after
                    ' the entries already in it.
                    ClsRef_DKind.Cls_TextBoxList = New ArrayList
                End If

                '項目インデックス
                Dim Item_Index As Integer = 0

                ' MeisaiStartObject holds the group box that is attached to each wrapper as a
                ' heading control. The SetObjCtrol calls in the cases fill it, and it is read
                ' right after each Select Case.
                Dim MeisaiStartObject As Object = Nothing       '明細開始コントロール
                ' ChangeFormatCtrl holds an extra heading label that is attached to a wrapper.
                ' Only header items 17 to 22 set it, and it is reset only at the start of each
                ' header item.
                Dim ChangeFormatCtrl As Object = Nothing        '見出し用ラベル変数

                '計算項目の基準インデックス
                Dim IntCls_StdIndex_Table As Integer = 0

                'ヘッダー・フッターのインデックスリストの確保
                ReDim ClsRef_DKind.Int_HeaderTextIndexList(MaxItemCount1_1)
                ' These ReDims drop any earlier contents, so index lists from a previous call are
                ' not kept. Entries that no item assigns below stay 0.
                ReDim ClsRef_DKind.IntCls_SetDay2_TextBoxIndex(2)
                ' These are indexed by the header and footer NSDCtrlIndex values, not by item
                ' index, so each enum value used must stay within 0 to 34.
                ReDim ClsRef_DKind.Int_HeaderTextCtrlIndexList(34)
                ReDim ClsRef_DKind.Int_FooterTextCtrlIndexList(34)

                '各ヘッダー項目数に対応する各コントロールの初期化
                '項目の行数分のLOOPとなる

                '通常のヘッダー項目定義
                'テーブル項目数が可変の場合は、列挙体は別で作成する
                Call Init_Calc_HeaderInfo(ClsRef_DKind, 0)

                ' ItemSetIndex is shared by both loops. In the header loop it is the raw
                ' ComboIndexs1 slot. In the detail loop it is the ComboIndexs2 column slot plus
                ' the row base.
                Dim ItemSetIndex As Integer
                ' The bound is inclusive, so MaxItemCount1_1 is the highest header item index.
                Do While Item_Index <= MaxItemCount1_1
                    '■ヘッダー項目数分ループ
                    Select Case ComboItems1.Items(Item_Index).Int_ControlKind
                        ' Only text-box items get a wrapper. Any other control kind falls out of
                        ' the Select Case with no setup, and its Int_HeaderTextIndexList entry
                        ' stays 0.
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                            'テキストボックスのコントロールインデックスの事前確定

                            If Ctrl_InfoHeader(Item_Index) Is Nothing = True Then
                                Ctrl_InfoHeader(Item_Index) = New ArrayList
                            End If
                            ' Table item indexes and slot indexes can differ, so every Cls_TextBox
                            ' access below uses ItemSetIndex. Item_Index only picks the item's
                            ' role and its table definition.
                            ItemSetIndex = ComboIndexs1.Items(Item_Index)

                            'テキストボックスの各インスタンス化
                            Dim IntCls_CtrlIndex_Add As Integer = 0     'ValueIndexに加算する値
                            Dim Int_InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                            ' BlnCls_LostFocus stays False in this pass and is passed to
                            ' InitControl_OneTextBoxItem. The per-case lost-focus behaviour is set
                            ' on the wrapper through LostFocusDataChange instead.
                            Dim BlnCls_LostFocus As Boolean = False

                            ' The wrapper must exist before InitControl_OneTextBox and the role
                            ' setup below, all of which write to this slot.
                            ClsRef_DKind.Cls_TextBox(ItemSetIndex) = New NSDTextBox
                            ' Both the slot and the table item index are passed, so the helper can
                            ' read the item's table definition while filling the slot. It runs
                            ' before the role cases, so anything those cases set on the wrapper
                            ' comes after it.
                            Call InitControl_OneTextBox(ClsRef_DKind, ItemSetIndex, Item_Index, Int_TabIndex, NSDSystemTable.TableNo.Tbl_UriageDenpyou)
                            'テーブルのテーブル番号と格納インデックスをセット
                            Dim TableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                            TableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                            ' TIndex records the slot, not the table item index, so it points into
                            ' Cls_TextBox even for items whose two numbers differ.
                            TableInfo.TIndex = ItemSetIndex
                            ' IntCls_StdIndex_Table is 0 for every header item; only the detail
                            ' loop changes it.
                            TableInfo.StdIndex = IntCls_StdIndex_Table
                            ' A new NSD_PG_TableInfo is created for each wrapper, so no two
                            ' wrappers share table info.
                            ClsRef_DKind.Cls_TextBox(ItemSetIndex).TableInfo = TableInfo

                            'テキストボックスのコントロールインデックスをメインヘッダコントロールのリストにセット
                            ClsRef_DKind.Int_HeaderTextIndexList(Item_Index) = ItemSetIndex
                            '各コントロールで操作する部品の初期化
                            Dim IntCls_HeaderCtrlIndex As NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex = CType(-1, NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex)
                            ' Both enum variables start at -1 so the block after the Select Case
                            ' can tell header fields from footer fields. Items 0, 1 and 2 set
                            ' neither and skip that block, because they bind form controls
                            ' directly.
                            Dim IntCls_FooterCtrlIndex As NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex = CType(-1, NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex)
                            Dim IntCmBoxIndex As Integer = -1
                            Dim Cls_CmSelectKeyCodes() As Keys = Nothing
                            ' BlnCls_IsMainHeader becomes True only for items 0, 1 and 2. It is
                            ' passed to InitControl_SetCommonTextBoxInfo once the wrapper is
                            ' filled.
                            Dim BlnCls_IsMainHeader As Boolean = False
                            ' BlnCls_KetaOpen and StrKeta are set only by footer items 19 to 22.
                            ' Those items then get comma formatting and lost-focus data change in
                            ' the footer block. For every other item StrKeta stays Nothing.
                            Dim BlnCls_KetaOpen As Boolean = False          '桁数設定有無
                            Dim StrKeta As String = Nothing
                            Dim Int_DenpyouSubKindIndex As Integer = -1     '見出し用サブ伝票識別番号のインデックス
                            ' Only items 0 and 1 set BlnCls_DiffCust, so only the slip number box
                            ' and the customer code box end up read-only and grey. Item 2, the
                            ' customer name box, does not.
                            Dim BlnCls_DiffCust As Boolean = False          '編集不可にするか
                            ' Clearing this for each item keeps the heading label of one of items
                            ' 17 to 22 from being attached to the header items processed after it.
                            ChangeFormatCtrl = Nothing

                            ' Roles are chosen by table item index, not by slot. Cases 6 and 7
                            ' come after case 11 in the source, but Select Case matches by value,
                            ' so their order has no effect.
                            Select Case Item_Index
                                Case 0
                                    '音声・メカ伝票出荷時のヘッダー項目数インデックス
                                    With ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                        '自社伝票番号のコントロールを指定
                                        .SetTextBox = Txt_JisyaDenpyouNo
                                        .SetLabel = Lbl_DenpyouNo
                                        'グループボックスに値を設定
                                        SetObjCtrol(MeisaiStartObject, GB_Denpyou)

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True
                                    End With

                                    '自社伝票入力時にコントロールインデックスセット
                                    ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = ItemSetIndex
                                    'メインヘッダーコントロールフラグON
                                    BlnCls_IsMainHeader = True

                                    'ただの連番なので編集不可にする
                                    BlnCls_DiffCust = True

                                Case 1
                                    ' ObjInfoTmp is only a local alias of the slot. Setting it to
                                    ' Nothing later drops the alias, and the wrapper stays in
                                    ' Cls_TextBox.
                                    Dim ObjInfoTmp As NSDTextBox = ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                    With ObjInfoTmp
                                        .SetTextBox = Txt_Customer
                                        .SetLabel = Lbl_Customer
                                        'グループボックスに値を設定
                                        SetObjCtrol(MeisaiStartObject, GB_Customer)

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True
                                    End With
                                    '顧客テキストのヘルプ情報をセット
                                    If BlnCls_SetCustomerHelpList = False Then
                                        ' BlnCls_SetCustomerHelpList is kept on the form, so only
                                        ' the first call registers the function key and
                                        ' Cls_FKeyInfo_CustomerNo. Later calls only repeat
                                        ' Set_HelpList, with True as the last argument.
                                        Call Set_HelpList(ClsRef_DKind, ItemSetIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                                        'ファンクションキー用に値をセット
                                        Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                        ' This branch runs once per form, so
                                        ' Cls_FKeyInfo_CustomerNo keeps the wrapper made on that
                                        ' first call. A later call creates a new wrapper in this
                                        ' slot and does not change this field.
                                        Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                        BlnCls_SetCustomerHelpList = True
                                    Else
                                        Call Set_HelpList(ClsRef_DKind, ItemSetIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing, Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, True)
                                    End If

                                    ObjInfoTmp = Nothing
                                    'メインヘッダーコントロールフラグON
                                    BlnCls_IsMainHeader = True

                                    '顧客NOのテキストボックスを格納
                                    ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                    '編集不可にする
                                    BlnCls_DiffCust = True

                                ' The customer name box uses the same label and group box as the
                                ' customer code box in item 1. It is stored separately as
                                ' Cls_TextBoxCustomerName.
                                Case 2
                                    Dim ObjInfoTmp As NSDTextBox = ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                    With ObjInfoTmp
                                        .SetTextBox = Txt_CustomerName
                                        .SetLabel = Lbl_Customer

                                        'グループボックスに値を設定
                                        SetObjCtrol(MeisaiStartObject, GB_Customer)
                                    End With
                                    ObjInfoTmp = Nothing
                                    'メインヘッダーコントロールフラグON
                                    BlnCls_IsMainHeader = True

                                    '見出し用顧客テキストのテキストボックスを格納
                                    ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                ' Cases 3 to 14 mostly just choose a header enum value. The shared
                                ' header block after the Select Case then binds the form TextBox
                                ' and label for that value and records the slot in
                                ' Int_HeaderTextCtrlIndexList. Cases 5 and 9 do more on top of
                                ' that.
                                Case 3
                                    '売上返還
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_PUMLbl
                                Case 4
                                    '仮伝票No
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_KariDenpyouNo
                                ' Set_DateButton ties the header's Ctrl_Day button to this slot.
                                ' IntCls_SetDay_TextBoxIndex and entry 0 of
                                ' IntCls_SetDay2_TextBoxIndex both record the slot, while entry 1
                                ' gets the footer date box from item 23.
                                Case 5
                                    '売上/仕入/請求日
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Day

                                    '日付区分選択ボタンのハンドル指定
                                    Call Set_DateButton(ClsRef_DKind, ItemSetIndex, Cls_NsdDHead.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_ctrl, NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Day))

                                    '日付の詳細情報をセット
                                    Cls_SystemPcDate.IntCls_SetDay_TextBoxIndex = ItemSetIndex

                                    '日付情報をセット
                                    Cls_SystemPcDate.IntCls_SetDay2_TextBoxIndex(0) = ItemSetIndex

                                    '日付の詳細情報をセット 
                                    Dim CheckDay As Integer = Cls_SystemPcDate.Int_SeikyuTaisyouDay
                                    ' Int_SeikyuTaisyouDay picks the check date box: 0 is this
                                    ' header date and 1 is the footer Ctrl_G_CheckList6 box.
                                    ' Int_TaxTaisyouDay works the same way, and its 2 means
                                    ' Ctrl_G_CheckList3_1. Any other value leaves the index unset.
                                    If CheckDay = 0 Then
                                        Cls_SystemPcDate.Int_SeikyuCheckDayIndex = ItemSetIndex
                                    End If
                                    Dim CheckDay2 As Integer = Cls_SystemPcDate.Int_TaxTaisyouDay
                                    If CheckDay2 = 0 Then
                                        Cls_SystemPcDate.Int_TaxCheckDayIndex = ItemSetIndex
                                    End If
                                    ' This date box is registered for the help-list function key,
                                    ' as are the other boxes with a help button.
                                    Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                Case 8
                                    '3段目：伝票枚数
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Maisuu
                                Case 9
                                    '4段目：事業所（左側・コード）
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_EngCode

                                    ' Because IntCls_HeaderCtrlIndex is set here, this item also
                                    ' goes through the shared header block below. That block
                                    ' assigns SetTextBox and SetLabel again with the same
                                    ' controls, sets MoneySetKanma to False and sets
                                    ' MoneyChangeFormat to Nothing.
                                    With ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                        .SetTextBox = Cls_NsdDHead.Ctrl_Txt(IntCls_HeaderCtrlIndex)

                                        'コンボボックス（ヘッダー部分）
                                        If IntCmBoxIndex <> -1 Then
                                            .SetComboBox = Cls_NsdDHead.Ctrl_Cmb(CType(IntCmBoxIndex, NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex))
                                            '選択キータイプ取得
                                            .SelectKeyCodes = Cls_CmSelectKeyCodes
                                        End If

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '同時設定するコントロールの指定
                                        Dim otherCtrl As TextBox() = New TextBox(0) {}
                                        ' The name box Ctrl_EngNm is passed as a linked box of the
                                        ' code box.
                                        otherCtrl(0) = Cls_NsdDHead.Ctrl_Txt(NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_EngNm)
                                        .SetOtherTextBoxs = otherCtrl

                                        'ダイアログフォーム成果装置の指定
                                        .SetDialogForm = Cls_KaguEigyousyoList

                                        'ヘルプ情報の設定 
                                        .SetButton = Cls_NsdDHead.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_HelpLIst, NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_EngCode)

                                        'テキストボックスのヘルプ取得スタイルの設定
                                        .HelpStyle = NSDTextBox.NSD_TEXT_HELP_STYLE.Style_HelpList

                                        .SetLabel = Cls_NsdDHead.Ctrl_Label(IntCls_HeaderCtrlIndex)

                                        'グループボックスに値を設定
                                        SetObjCtrol(MeisaiStartObject, GB_Head_Kagu)

                                    End With

                                    ' The list dialog is given the code box back, so the dialog
                                    ' and the box reference each other.
                                    Cls_KaguEigyousyoList.CodeTextBox = ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                    'ファンクションキー用に値をセット
                                    Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                ' Item 10 is the name box that item 9 lists as its linked box
                                ' through SetOtherTextBoxs. Here it gets only the standard header
                                ' binding and nothing extra.
                                Case 10
                                    '5段目：事業所（名称）
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_EngNm
                                Case 11
                                    '枝番
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_EngEdaban

                                Case 6
                                    '請求分類
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Seikyu
                                Case 7
                                    '消費税
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Tax
                                ' Items 12 to 14 are label-type header boxes. They get the shared
                                ' header binding and no behaviour of their own.
                                Case 12
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Label2
                                Case 13
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Label3
                                Case 14
                                    IntCls_HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex.Ctrl_Label4
                                Case 15
                                    ' From item 15 on, the cases set the footer enum instead of
                                    ' the header one. These items still come from the header table
                                    ' Tbl_UriageDenpyou, and the footer block binds them from
                                    ' IntCls_NsdDFoot.
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList1
                                Case 16
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList2
                                Case 17
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList3
                                    ' This links the footer total box to the detail heading label,
                                    ' so Lbl_Kagu_Suu also heads detail column 6. Cases 18 to 22
                                    ' do the same for their own columns.
                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_Suu)
                                Case 18
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_Ruikei
                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_TeiseiSuu)
                                Case 19
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList4_1

                                    'フッター1行目の一人目の請求情報をコントロールインデックスにセット
                                    BlnCls_KetaOpen = True
                                    ' The format "#,0" shows whole numbers with group separators,
                                    ' so 1234567 displays as 1,234,567.
                                    StrKeta = "#,0"

                                    ' Footer totals and detail columns are paired by suffix: 1_1
                                    ' is GenkaKin (detail column 10), 1_2 is TeiseiGenkaKin
                                    ' (column 9), 2_1 is BaikaKin (column 13) and 2_2 is
                                    ' TeiseiBaikaKin (column 12). Keep the suffixes matched if
                                    ' fields move.
                                    ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = ItemSetIndex

                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_GenkaKin)
                                Case 20
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList4_2
                                    'フッター1行目の一人目の請求情報をコントロールインデックスにセット
                                    BlnCls_KetaOpen = True
                                    StrKeta = "#,0"

                                    ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_2 = ItemSetIndex

                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_TeiseiGenkaKin)
                                Case 21
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList5_1

                                    'フッター1行目の一人目の請求情報をコントロールインデックスにセット
                                    BlnCls_KetaOpen = True
                                    StrKeta = "#,0"

                                    ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_1 = ItemSetIndex

                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_BaikaKin)
                                Case 22
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList5_2

                                    'フッター1行目の一人目の請求情報をコントロールインデックスにセット
                                    BlnCls_KetaOpen = True
                                    StrKeta = "#,0"

                                    ClsRef_DKind.IntCls_HeaderTaxMoneyIndex2_2 = ItemSetIndex

                                    Call SetObjCtrol(ChangeFormatCtrl, Lbl_Kagu_TeiseiBaikaKin)
                                Case 23
                                    ' Item 23 is the second date box. It takes entry 1 of
                                    ' IntCls_SetDay2_TextBoxIndex, and it takes each check index
                                    ' whose selector is 1.
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList6
                                    '日付区分選択ボタンのハンドル指定
                                    Call Set_DateButton(ClsRef_DKind, ItemSetIndex, IntCls_NsdDFoot.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_ctrl, NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList6))

                                    '日付の詳細情報をセット
                                    Cls_SystemPcDate.IntCls_SetDay2_TextBoxIndex(1) = ItemSetIndex

                                    '日付情報をセット
                                    Dim CheckDay As Integer = Cls_SystemPcDate.Int_SeikyuTaisyouDay
                                    If CheckDay = 1 Then
                                        Cls_SystemPcDate.Int_SeikyuCheckDayIndex = ItemSetIndex
                                    End If
                                    Dim CheckDay2 As Integer = Cls_SystemPcDate.Int_TaxTaisyouDay
                                    If CheckDay2 = 1 Then
                                        Cls_SystemPcDate.Int_TaxCheckDayIndex = ItemSetIndex
                                    End If
                                    Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                Case 24
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList3_1
                                    Call Set_DateButton(ClsRef_DKind, ItemSetIndex, IntCls_NsdDFoot.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_ctrl, NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_G_CheckList3_1))

                                    ' Item 24 records Int_SeikyuDayIndex every time. It can take
                                    ' the tax check index but never the Seikyu one.
                                    Cls_SystemPcDate.Int_SeikyuDayIndex = ItemSetIndex

                                    '日付の詳細情報をセット 
                                    Dim CheckDay As Integer = Cls_SystemPcDate.Int_TaxTaisyouDay
                                    ' Example: with Int_SeikyuTaisyouDay 1 and Int_TaxTaisyouDay
                                    ' 2, item 5 records neither check index. Item 23 records the
                                    ' Seikyu check index, and this branch records the tax check
                                    ' index, each as the slot of its own box.
                                    If CheckDay = 2 Then
                                        Cls_SystemPcDate.Int_TaxCheckDayIndex = ItemSetIndex

                                    End If

                                    Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                ' Items 25 to 30 record their slots in the six IntCls_Header_Tax
                                ' index fields, three for cost and three for sale. Unlike items 19
                                ' to 22 they get no comma format, because BlnCls_KetaOpen stays
                                ' False for them.
                                Case 25
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_GenkaKin1
                                    ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = ItemSetIndex

                                Case 26
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_GenkaKin2
                                    ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = ItemSetIndex

                                Case 27
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_GenkaKin3
                                    ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = ItemSetIndex

                                Case 28
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_BaikaKin1
                                    ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = ItemSetIndex

                                Case 29
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_BaikaKin2
                                    ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = ItemSetIndex

                                Case 30
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_BaikaKin3
                                    ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = ItemSetIndex

                                ' Items 31 to 34 get only the plain footer binding and their entry
                                ' in Int_FooterTextCtrlIndexList.
                                Case 31
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_Bikou
                                Case 32
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_SeisanKubun1
                                Case 33
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_SeisanKubun2
                                Case 34
                                    IntCls_FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex.Ctrl_seisanKubun3

                                ' A header text-box item index outside 0 to 34 ends the whole
                                ' header loop, not just this item. Items after it get no setup.
                                Case Else
                                    Exit Do
                            End Select

                            ' Each case that sets an enum value sets only one of the two: cases 3
                            ' to 14 the header one, cases 15 to 34 the footer one. So at most one
                            ' branch of this If runs for an item.
                            If IntCls_HeaderCtrlIndex <> -1 Then
                                '■ヘッダー項目数のテキストボックス、またはコンボボックスを取得
                                With ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    .SetTextBox = Cls_NsdDHead.Ctrl_Txt(IntCls_HeaderCtrlIndex)

                                    'コンボボックス（ヘッダー部分）
                                    If IntCmBoxIndex <> -1 Then
                                        .SetComboBox = Cls_NsdDHead.Ctrl_Cmb(CType(IntCmBoxIndex, NSDD_Ctrl.NSDD_Head_Kagu.NSDCtrlIndex))
                                        '選択キータイプ取得
                                        .SelectKeyCodes = Cls_CmSelectKeyCodes
                                    End If

                                    .SetLabel = Cls_NsdDHead.Ctrl_Label(IntCls_HeaderCtrlIndex)

                                    '桁数設定フラグONならVB上で処理
                                    .MoneySetKanma = BlnCls_KetaOpen
                                    ' No header case sets StrKeta, so for header fields
                                    ' MoneySetKanma is False and MoneyChangeFormat is Nothing.
                                    .MoneyChangeFormat = StrKeta

                                    ' This only turns LostFocusDataChange on and never off, so the
                                    ' True set earlier for item 9 stays.
                                    If BlnCls_KetaOpen = True Then
                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True
                                    End If

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Head_Kagu)

                                End With


                                '見出し用サブ伝票識別番号のテキストボックスを格納
                                If Int_DenpyouSubKindIndex <> -1 Then
                                    ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                End If
                                ' The slot is stored by header enum value, so a header field can
                                ' be found without its table item index.
                                ClsRef_DKind.Int_HeaderTextCtrlIndexList(IntCls_HeaderCtrlIndex) = ItemSetIndex

                            ElseIf IntCls_FooterCtrlIndex <> -1 Then
                                '■フッター項目数のテキストボックス、またはコンボボックスを取得
                                With ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    ' Footer fields take their TextBox and label from the footer
                                    ' control set, by footer enum value, and are grouped under
                                    ' GB_Footer_Kagu.
                                    .SetTextBox = IntCls_NsdDFoot.Ctrl_Txt(IntCls_FooterCtrlIndex)

                                    'コンボボックス（フッター部分）
                                    If IntCmBoxIndex <> -1 Then
                                        .SetComboBox = IntCls_NsdDFoot.Ctrl_Cmb(CType(IntCmBoxIndex, NSDD_Ctrl.NSDD_Footer_Kagu.NSDCtrlIndex))
                                        '選択キータイプ取得
                                        .SelectKeyCodes = Cls_CmSelectKeyCodes
                                    End If

                                    .SetLabel = IntCls_NsdDFoot.Ctrl_Label(IntCls_FooterCtrlIndex)

                                    '桁数設定フラグONならVB上で処理
                                    .MoneySetKanma = BlnCls_KetaOpen
                                    .MoneyChangeFormat = StrKeta

                                    If BlnCls_KetaOpen = True Then
                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                    End If

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Footer_Kagu)

                                End With

                                'フッタ項目数のテキストボックス、またはコンボボックスのインデックスを格納
                                ClsRef_DKind.Int_FooterTextCtrlIndexList(IntCls_FooterCtrlIndex) = ItemSetIndex

                            End If

                            '見出し用コントロールがある場合は追加
                            Dim ClsWkControlLabel As Control
                            ' MeisaiStartObject is never cleared between items. An item that does
                            ' not set a group box is therefore attached to the one set by the item
                            ' before it.
                            If MeisaiStartObject Is Nothing = False Then
                                ' This cast throws InvalidCastException if SetObjCtrol stored
                                ' something that is not a Control. The Catch block would then end
                                ' the setup.
                                ClsWkControlLabel = CType(MeisaiStartObject, Control)

                                ' The current group box is attached to the wrapper as a heading
                                ' control.
                                ClsRef_DKind.Cls_TextBox(ItemSetIndex).AddLabelCtrl(ClsWkControlLabel, False)

                                ' Writing the cast value back keeps the same group box in place
                                ' for the next item.
                                MeisaiStartObject = ClsWkControlLabel
                            End If

                            '見出し用コントロールがある場合は追加
                            If ChangeFormatCtrl Is Nothing = False Then
                                ClsWkControlLabel = CType(ChangeFormatCtrl, Control)

                                ' Footer totals 17 to 22 also get their detail column heading
                                ' attached, after the group box.
                                ClsRef_DKind.Cls_TextBox(ItemSetIndex).AddLabelCtrl(ClsWkControlLabel, False)

                                ChangeFormatCtrl = ClsWkControlLabel
                            End If

                            'テキストボックスの初期化
                            Call InitControl_OneTextBoxItem(ClsRef_DKind, ItemSetIndex, Item_Index, ComboItems1, BlnCls_LostFocus)

                            '全てのテキストボックスを変更保証の対象とする
                            ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                            '初期化したテキストボックスの標準情報をセット
                            Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                            'コントロール情報の初期処理
                            Call InitControl_SetCommonTextBoxInfo(ClsRef_DKind, BlnCls_IsMainHeader, ItemSetIndex)


                            ' ClsWkControl is only a short alias. Setting it to Nothing at the end
                            ' leaves the wrapper in its slot.
                            Dim ClsWkControl As NSDTextBox
                            ' Read-only and the grey background are set after the init calls
                            ' above. RGB returns an OLE colour value, which is why FromOle is
                            ' used.
                            If BlnCls_DiffCust = True Then
                                ClsWkControl = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                With ClsWkControl
                                    ' ReadOnly still lets the box take focus and show its text.
                                    ' The detail loop uses Enabled instead for columns that the
                                    ' table marks as not for input.
                                    .SetTextBox.ReadOnly = True
                                    .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                                End With
                                ClsWkControl = Nothing
                            End If

                    End Select
                    ' This advances for every item kind, so items that are not text boxes are
                    ' passed over with no setup.
                    Item_Index += 1
                Loop

                'コントロール配列情報の設定
                Call Set_AddChangeGetTextBox(ClsRef_DKind, Ctrl_InfoHeader, ComboIndexs1)

                'PCの日付情報をセット
                Call InitControl_SetDayPcDateInfo(ClsRef_DKind, Cls_SystemPcDate)

                '修正数、個数の項目インデックス
                Dim IntCls_ItemIndex_TeiseiSuu As Integer = -1
                ' Both variables hold slots of the current row only. They are passed to
                ' InitControl_SetTeiseiSuu after every detail column.
                Dim IntCls_ItemIndex_KariJuchuSuu As Integer = -1

                '明細項目数分ループ
                Item_Index = MaxItemCount1_1 + 1
                ' LoopIndex_Meisai is the detail column, running from 0 to MaxItemCount2_2 before
                ' it wraps. LoopIndex_GyouNo is the zero-based row, which indexes
                ' IntCls_InputMeisai and every per-row index array.
                Dim LoopIndex_Meisai As Integer = 0
                Dim LoopIndex_GyouNo As Integer = 0


                '明細項目インデックスの初期化
                Call InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(Int_TabIndex), MaxItemCount2_2)

                ' Cls_MeisaiInfo is recreated on each call and sized to the row count. The index
                ' arrays are sized just above by InitControl_MeisaiReDim to rows by
                ' MaxItemCount2_2.
                ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(Int_TabIndex))
                '商品IDコントロールのリストを初期化
                If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing = True Then
                    ' An existing goods-ID list is kept, so a repeated call appends each row's
                    ' goods-number wrapper after the entries already in it.
                    ClsRef_DKind.Cls_GoodsIDTextBoxList = New ArrayList
                End If
                ' The loop runs once per detail column per row, and the bound is inclusive.
                ' Example: MaxItemCount1_1 34, MaxItemCount2_2 22 and 5 rows take Item_Index from
                ' 35 to 34 + 23 × 5 = 149, which is 115 passes, 23 columns for each row.
                ' IntCls_InputMeisai must hold at least IntCls_MaxMeisaiGyouCount(Int_TabIndex)
                ' rows, since every row indexes it.
                Do While Item_Index <= MaxItemCount1_1 + (MaxItemCount2_2 + 1) * IntCls_MaxMeisaiGyouCount(Int_TabIndex)
                    '見出し項目数分ループ
                    If LoopIndex_Meisai > MaxItemCount2_2 Then
                        ' The wrap is checked at the top of each pass. Example with
                        ' MaxItemCount2_2 = 22: after column 22 of row 0, the counter is 23. The
                        ' next pass resets it to 0 and moves to row 1.
                        LoopIndex_Meisai = 0
                        LoopIndex_GyouNo += 1
                    End If
                    ' ComboItems2 is read by column number, so its item list must hold at least
                    ' MaxItemCount2_2 + 1 entries.
                    Select Case ComboItems2.Items(LoopIndex_Meisai).Int_ControlKind
                        Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                            '1行目の入力インデックスのテキストボックスをコントロールインデックスに格納
                            If Ctrl_InfoMeisai(LoopIndex_Meisai) Is Nothing = True Then
                                Ctrl_InfoMeisai(LoopIndex_Meisai) = New ArrayList
                            End If
                            '現在の行
                            ItemSetIndex = ComboIndexs2.Items(LoopIndex_Meisai)
                            ' Detail slots follow the header slots. The row base is MaxItemCount1
                            ' plus MaxItemCount2 for each earlier row, and both are text-box
                            ' counts, not the Style_All counts that drive the loop. Example:
                            ' header count 30, detail count 20, row 2, column slot 5 gives 5 + 30
                            ' + 40 = 75. The slot must stay below TextBoxMaxCount, or the
                            ' assignment below fails and the Catch block ends the setup.
                            ItemSetIndex += (MaxItemCount1 + MaxItemCount2 * LoopIndex_GyouNo)
                            'テキストボックスの各インスタンス化
                            Dim IntCls_CtrlIndex_Add As Integer = 0     'ValueIndexに加算する値
                            Dim Int_InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                            Dim BlnCls_LostFocus As Boolean = False

                            ' Each row gets its own wrapper for each column, so the same column in
                            ' two rows never shares an object.
                            ClsRef_DKind.Cls_TextBox(ItemSetIndex) = New NSDTextBox
                            Call InitControl_OneTextBox(ClsRef_DKind, ItemSetIndex, LoopIndex_Meisai, Int_TabIndex, NSDSystemTable.TableNo.Tbl_UriageMeisai)
                            Select Case LoopIndex_Meisai
                                ' Column 0 sets IntCls_StdIndex_Table to its own slot, and every
                                ' later column of that row then gets it as StdIndex. If column 0
                                ' is not a text box, the row keeps the previous row's value, and
                                ' row 0 keeps the header value of 0.
                                Case 0
                                    '計算項目の指定
                                    IntCls_StdIndex_Table = ItemSetIndex
                                Case Else
                            End Select

                            'テーブルのテーブル番号と格納インデックスをセット
                            Dim TableInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo
                            TableInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                            TableInfo.TIndex = ItemSetIndex
                            TableInfo.StdIndex = IntCls_StdIndex_Table
                            ClsRef_DKind.Cls_TextBox(ItemSetIndex).TableInfo = TableInfo


                            'テキストボックスのコントロールインデックスを明細コントロールのリストにセット
                            ClsRef_DKind.Int_MeisaiTextIndexList(LoopIndex_GyouNo, LoopIndex_Meisai) = ItemSetIndex
                            ' Int_ChgBoxIndex picks the row's form TextBox by detail enum value.
                            ' It is read again after the Select Case to set Enabled and Visible on
                            ' that TextBox.
                            Dim Int_ChgBoxIndex As Integer = -1
                            Dim BlnCls_HelpTextSetFlag As Boolean = False
                            Dim ClsInputMeisai As NSDTextBox
                            '各コントロールで操作する部品の初期化
                            Select Case LoopIndex_Meisai
                                ' These are reset at the start of each row because
                                ' InitControl_SetTeiseiSuu runs after every column. Columns 0 to 4
                                ' pass both indexes as -1. Column 5 passes only the TeiseiSuu
                                ' slot. Columns 6 onward pass both slots of the current row.
                                Case 0
                                    IntCls_ItemIndex_TeiseiSuu = -1
                                    IntCls_ItemIndex_KariJuchuSuu = -1

                                    ' Column 0 binds the row's Ctrl_Label1 box. It sets no label
                                    ' or group box, so it gets the group box left by the item
                                    ' processed before it.
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label1

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                    '明細の開始コントロールコンテナのコントロールインデックスをセット
                                    ClsRef_DKind.Cls_MeisaiInfo.SetStartText(LoopIndex_GyouNo, ItemSetIndex, ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                                ' Column 1 is the line-number box. Its wrapper is registered with
                                ' the row info through SetGyouNoText and has no slot argument.
                                Case 1
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GyouNo
                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                    '明細の行番号のコントロールコンテナのコントロールインデックスをセット
                                    ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(LoopIndex_GyouNo, ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                                Case 2
                                    ' The row's input start is the goods number in column 2, not
                                    ' column 0 or the line-number column.
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GoodsNo

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_GoodsNo
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '入力開始位置に設定するコントロールインデックスを設定
                                    ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(LoopIndex_GyouNo, ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                                    '商品ID用のヘルプセット
                                    Call Set_HelpList(ClsRef_DKind, ItemSetIndex, NSDSystemTable.TableNo.Tbl_GoodsCommonInfo, NSDSystemTable.TableNo.Tbl_Tanka, Nothing, IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_MeisaiHelpList, NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GoodsNo), True, True, NSDSystemTable.TableNo.Tbl_Unknown, False)

                                    'ファンクションキー用に値をセット
                                    Call SetFKey(ClsRef_DKind.Cls_TextBox(ItemSetIndex), Cls_FKey.Int_Key_HELPList)

                                    'フラグを設定
                                    BlnCls_HelpTextSetFlag = True
                                    '商品IDコントロールのリストに格納
                                    ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                                ' Columns 3 and 4 bind only the form box, its heading label and
                                ' the detail group box. They take no part in the index
                                ' bookkeeping.
                                Case 3
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_HinName

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_HinName
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                Case 4
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Kikaku

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_Kikaku
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                Case 5
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_TeiseiSuu

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_TeiseiSuu
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '修正数のテキストインデックス指定
                                    IntCls_ItemIndex_TeiseiSuu = ItemSetIndex

                                ' From column 6 on, both count slots of the current row are set.
                                ' Each later call to InitControl_SetTeiseiSuu in the row receives
                                ' both slots.
                                Case 6
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Suu

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_Suu
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '個数のテキストインデックス指定
                                    IntCls_ItemIndex_KariJuchuSuu = ItemSetIndex

                                Case 7
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Hikiai

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_Hikiai
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                Case 8
                                    ' Unit cost keeps two decimals with "#,0.00", so 1234.5
                                    ' displays as 1,234.50. The amount columns after it use "#,0".
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GenkaTanka

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0.00"

                                        .SetLabel = Lbl_Kagu_GenkaTanka
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                ' Columns 9, 10, 12 and 13 store per-row slots in the
                                ' IntCls_MeisaiTaxMoneyIndex arrays, indexed by row. Those arrays
                                ' must hold an entry for every row.
                                Case 9
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_TeiseiGenkaKin

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0"

                                        .SetLabel = Lbl_Kagu_TeiseiGenkaKin
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '1行目の1人目の請求情報をコントロールインデックスにセット
                                    ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_2(LoopIndex_GyouNo) = ItemSetIndex

                                Case 10
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GenkaKin

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0"

                                        .SetLabel = Lbl_Kagu_GenkaKin
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '1行目の1人目の請求情報をコントロールインデックスにセット
                                    ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(LoopIndex_GyouNo) = ItemSetIndex

                                ' Unit sale price uses the whole-number format "#,0" like the
                                ' amount columns, unlike unit cost in column 8, which keeps two
                                ' decimals.
                                Case 11
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_BaikaTanka

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0"

                                        .SetLabel = Lbl_Kagu_BaikaTanka
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                Case 12
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_TeiseiBaikaKin

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0"

                                        .SetLabel = Lbl_Kagu_TeiseiBaikaKin
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '1行目の1人目の請求情報をコントロールインデックスにセット
                                    ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_2(LoopIndex_GyouNo) = ItemSetIndex

                                Case 13
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_BaikaKingaku

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        '桁数設定フラグONならVB上で処理
                                        .MoneySetKanma = True

                                        'フォーカス喪失時データ取得
                                        .LostFocusDataChange = True

                                        '(整数):(少数)括弧内の0の数で指定
                                        .MoneyChangeFormat = "#,0"

                                        .SetLabel = Lbl_Kagu_BaikaKin
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                    '1行目の1人目の請求情報をコントロールインデックスにセット
                                    ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex2_1(LoopIndex_GyouNo) = ItemSetIndex

                                ' Column 14 is the last column with its own heading label and
                                ' group box.
                                Case 14
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Bikou

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                                        .SetLabel = Lbl_Kagu_Bikou
                                    End With
                                    ClsInputMeisai = Nothing

                                    'グループボックスに値を設定
                                    SetObjCtrol(MeisaiStartObject, GB_Meisai_Kagu)

                                ' Columns 15 to 22 bind only the row's form box, with no label and
                                ' no group box. They receive the group box left by the last column
                                ' that set one.
                                Case 15
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_GoodsKubun

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing
                                Case 16
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label2

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing
                                Case 17
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label3

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                Case 18
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label4

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                Case 19
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label5

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                Case 20
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label6

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                Case 21
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label7

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                ' Column 22 marks the end of the row, and column 0 marks its
                                ' start, so the row info knows the first and last slot of each
                                ' row. If MaxItemCount2_2 is below 22, no end marker is set for
                                ' any row.
                                Case 22
                                    Int_ChgBoxIndex = NSDD_Ctrl.NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_Label8

                                    ClsInputMeisai = ClsRef_DKind.Cls_TextBox(ItemSetIndex)
                                    With ClsInputMeisai
                                        .SetTextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)
                                    End With
                                    ClsInputMeisai = Nothing

                                    '明細の最終コントロールコンテナのコントロールインデックスをセット
                                    ClsRef_DKind.Cls_MeisaiInfo.SetEndText(LoopIndex_GyouNo, ItemSetIndex, ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                                Case Else
                                    ' A detail column outside 0 to 22 ends the whole detail loop,
                                    ' including all remaining rows.
                                    Exit Do
                            End Select

                            '画面に見える/見えないの判定
                            Dim BlnCls_DispFlg As Boolean = True

                            'テキストボックスの設定を行う
                            Dim Cbm_TextBox_Kagu As TextBox = IntCls_InputMeisai(LoopIndex_GyouNo).Ctrl_Txt(Int_ChgBoxIndex)

                            ' BlnCls_DispFlg starts as True, and its value after
                            ' IsDenpyouInputTextBox decides visibility. Enabled and Visible go to
                            ' the row's form TextBox, not to the wrapper.
                            With Cbm_TextBox_Kagu
                                '編集可/編集不可の設定をする
                                .Enabled = Mdl_Common.ClsPub_SystemTableWrite.IsDenpyouInputTextBox(NSDSystemTable.TableNo.Tbl_UriageMeisai, LoopIndex_Meisai, 0, BlnCls_DispFlg, -1)
                                '画面に見える/見えないの設定をする
                                .Visible = BlnCls_DispFlg

                            End With
                            Cbm_TextBox_Kagu = Nothing

                            '見出し用コントロールがある場合は追加
                            Dim ClsWkControlLabel As Control
                            ' The carry-over applies across rows too. Detail columns 0, 1 and 15
                            ' to 22 set no group box and get the last one set before them.
                            If MeisaiStartObject Is Nothing = False Then

                                ClsWkControlLabel = CType(MeisaiStartObject, Control)

                                ClsRef_DKind.Cls_TextBox(ItemSetIndex).AddLabelCtrl(ClsWkControlLabel, False)

                                MeisaiStartObject = ClsWkControlLabel
                            End If

                            '見出し用コントロールがある場合は追加
                            If ChangeFormatCtrl Is Nothing = False Then

                                ' The detail loop never sets or clears ChangeFormatCtrl. Every
                                ' detail wrapper gets whatever the header pass left in it, which
                                ' is Nothing unless the last header text-box item was one of 17 to
                                ' 22.
                                ClsWkControlLabel = CType(ChangeFormatCtrl, Control)

                                ClsRef_DKind.Cls_TextBox(ItemSetIndex).AddLabelCtrl(ClsWkControlLabel, False)

                                ChangeFormatCtrl = ClsWkControlLabel
                            End If

                            'テキストボックスの初期化
                            Call InitControl_OneTextBoxItem(ClsRef_DKind, ItemSetIndex, LoopIndex_Meisai, ComboItems2, BlnCls_LostFocus)
                            ' Detail wrappers are appended row by row and column by column after
                            ' the header entries.
                            ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                            '初期化したテキストボックスの標準情報をセット
                            Call InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(ItemSetIndex))

                            '修正数関連コントロールの追加
                            Call InitControl_SetTeiseiSuu(ClsRef_DKind, IntCls_ItemIndex_TeiseiSuu, IntCls_ItemIndex_KariJuchuSuu)

                            ' Only the goods-number column sets BlnCls_HelpTextSetFlag, so only it
                            ' becomes read-only. This is applied after
                            ' InitControl_TextBox_SetStdInfo and InitControl_SetTeiseiSuu.
                            If BlnCls_HelpTextSetFlag = True Then

                                With ClsRef_DKind.Cls_TextBox(ItemSetIndex)

                                    .SetTextBox.ReadOnly = True
                                    .SetTextBox.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
                                End With
                            End If
                            ' These two counters advance together, and the wrap moves columns into
                            ' rows. So Item_Index − MaxItemCount1_1 − 1 stays equal to
                            ' LoopIndex_GyouNo × (MaxItemCount2_2 + 1) + LoopIndex_Meisai, which
                            ' is why the loop bound in Item_Index covers exactly the row count.
                            Item_Index += 1
                            LoopIndex_Meisai += 1
                        ' Columns that are not text boxes get no wrapper and no list entry, but
                        ' they still use up a column number and a pass.
                        Case Else
                            Item_Index += 1
                            LoopIndex_Meisai += 1
                    End Select
                Loop

                'コントロール配列情報の設定
                Call Set_AddChangeGetTextBox(ClsRef_DKind, Ctrl_InfoMeisai, ComboIndexs2)

                '移動コントロール用 移動情報をセット
                If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing = True Then
                    ' An existing move info object is kept, so entries from a repeated call are
                    ' added to the same object.
                    ClsRef_DKind.Cls_CtrlMoveInfo = New NSD_C_MoveInfo
                End If

                '画面上のコントロールリストをインスタンス化
                If ClsRef_DKind.Cls_CtrlList Is Nothing = True Then
                    ' Cls_CtrlList is likewise kept when it already exists.
                    ClsRef_DKind.Cls_CtrlList = New ArrayList
                End If

                'ヘッダー部明細部1明細目の設定
                OneMeisaiInfo = New SFrm_UriageGetMain.NSD_PG_DenpyouCtrlSettingInfo
                ' One instance is reused for every move entry, and each pass overwrites its fields
                ' before InitControl_SetDenpyouCtrlInfo.
                OneMeisaiInfo.Cls_DKind = ClsRef_DKind

                '移動コントロールのパターンを取得
                Dim ClsMoveInfo As NSDControlMove.NSD_CM_MoveInfo_List = Mdl_Common.ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Kagu, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, InitCalcControlKind)
                ' There is one counter per detail column slot, each starting at 0. The counter
                ' tells which row a repeated detail entry in the move list belongs to.
                ReDim Int_NowMeisaiCount(MaxItemCount2_2)

                ' The move entries are visited once each, in list order. That order decides which
                ' row each repeated detail entry is counted against.
                Dim LoopIndex_Move As Integer
                For LoopIndex_Move = 0 To ClsMoveInfo.List.Length - 1
                    Dim ClsCtrlInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing     'テーブル定義から取得したコントロール情報
                    Dim ClsWk_MInfo As NSDControlMove.NSD_CM_MoveInfo = ClsMoveInfo.List(LoopIndex_Move)       '移動情報
                    ' TableNo stays Tbl_Unknown for any style other than header, detail or footer,
                    ' and GetTableFieldName is still called with it.
                    Dim TableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown   'テーブル番号
                    ' FindIndex is a table item index, which is the column number for detail
                    ' entries. It is turned into a slot below through ComboIndexs1 or
                    ' ComboIndexs2.
                    Dim FindIndex As Integer = ClsWk_MInfo.IntCls_IndexNo   '検索したいインデックス

                    'セットしたコントロールのタイプを判定
                    Select Case ClsWk_MInfo.IntCls_HeaderMeisaiStyle
                        ' Footer fields live in the header table, so both the header and footer
                        ' styles read Tbl_UriageDenpyou. Any other style leaves Tbl_Unknown.
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                            TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    End Select

                    'テーブル定義情報を取得
                    Call Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldName(TableNo, FindIndex, ClsCtrlInfo, Int_TabIndex)

                    '取得した情報をコントロールインデックスに加える

                    Dim RowIndex As Integer = 0
                    ' RowIndex stays 0 for header and footer entries. For detail entries it
                    ' becomes the 1-based row, and it is passed on to
                    ' InitControl_SetDenpyouCtrlInfo.
                    With OneMeisaiInfo

                        '初期化
                        Dim WkTextBoxIndex As Integer = 0

                        'コントロールインデックス取得
                        Select Case ClsWk_MInfo.IntCls_HeaderMeisaiStyle
                            ' Header and footer entries take the slot from ComboIndexs1 unchanged,
                            ' because header slots start at 0.
                            Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer       'ヘッダー移動の場合

                                'ヘッダー部インデックス計算
                                WkTextBoxIndex = ComboIndexs1.Items(FindIndex)

                            ' Example: with MaxItemCount1 = 30 and MaxItemCount2 = 20, the third
                            ' entry for a column whose in-row slot is 5 raises that count to 3.
                            ' RowIndex becomes 3 and the slot becomes 5 + 30 + 2 × 20 = 75, the
                            ' same slot the detail loop gave that column in zero-based row 2. The
                            ' counter array is keyed by the in-row slot, so that slot must not
                            ' exceed MaxItemCount2_2.
                            Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai     '明細(単一) 明細の番号取得
                                ' Int_NowMeisaiCount counts, per detail column, how often that
                                ' column has appeared so far. The move list must therefore give
                                ' row 1 of a column before row 2. The count starts at 1 and also
                                ' becomes RowIndex.
                                WkTextBoxIndex = ComboIndexs2.Items(FindIndex)

                                '現在の行数をカウントする
                                Int_NowMeisaiCount(WkTextBoxIndex) += 1

                                '現在の行数を取得()
                                RowIndex = Int_NowMeisaiCount(WkTextBoxIndex)

                                '明細部インデックス計算
                                WkTextBoxIndex += MaxItemCount1 + (Int_NowMeisaiCount(WkTextBoxIndex) - 1) * MaxItemCount2

                        End Select

                        ' Only text boxes and check boxes set a style and an index. Any other kind
                        ' keeps the values left on OneMeisaiInfo by the previous entry.
                        Select Case ClsCtrlInfo.Int_ControlKind
                            Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox    'テキストボックスの場合
                                .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                                .Int_TxtBoxIndex = WkTextBoxIndex

                            ' Check-box entries use the same computed index but store it in
                            ' Int_CheckBoxIndex instead of Int_TxtBoxIndex.
                            Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                                .Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                                .Int_CheckBoxIndex = WkTextBoxIndex

                        End Select

                        ' No tab page is attached to any move entry built here.
                        .Ctrl_TabPage = Nothing
                        ' Int_SkipGroupNo feeds the skip list that SetSkipList builds after the
                        ' loop, so that call must stay after every entry is added.
                        .Int_SkipGroupNo = ClsCtrlInfo.Int_SkipGroupNo
                        ' Int_SIndex receives the table item index from the move entry, not the
                        ' computed slot.
                        .Int_SIndex = ClsWk_MInfo.IntCls_IndexNo
                    End With

                    OneMeisaiInfo.Int_AfterMoveCount1 = ClsWk_MInfo.IntCls_AfterMoveCount
                    ' The move entry itself is stored, so InitControl_SetDenpyouCtrlInfo can read
                    ' any of its other fields.
                    OneMeisaiInfo.Cls_CM_MInfo = ClsWk_MInfo

                    'CTRL設定用１明細情報をセットし、明細コントロール、移動コントロールをリストに格納
                    Call InitControl_SetDenpyouCtrlInfo(OneMeisaiInfo, ClsCtrlInfo, RowIndex)
                Next

                '移動コントロールの初項・終項設定
                With ClsRef_DKind.Cls_CtrlMoveInfo
                    ' Txt_JisyaDenpyouNo is the control before the first entry and P_End_Kagu the
                    ' one after the last.
                    .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo    '初項
                    .Cls_LastNextCtrl = P_End_Kagu             '終項

                    '前項に移動するコントロールがない場合（戻るボタンがない場合）の設定
                    .BlnCls_LastNextCtrl_MoveAndReturn = True

                End With
                'スキップするコントロールリストの作成
                OneMeisaiInfo.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

            End With
        Catch ex As Exception
            ' When BlnPub_Command_Run is True, no message is shown. Either way the method then
            ' returns normally, with ClsRef_DKind filled only up to the step that failed.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub
#End Region

End Class
