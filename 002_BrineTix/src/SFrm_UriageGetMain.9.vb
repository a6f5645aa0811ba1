Option Strict Off
Option Explicit On

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form
#Region "行濃彩画面"
    ''' <summary>
    ''' 濃彩行選択画面の表示時にコントロール配列を設定する関数
    ''' </summary>
    ''' <param name="ClsRef_DKind">伝票種類情報を参照渡しする変数</param>
    ''' <remarks>濃彩行選択画面の表示時にコントロール配列を設定します。</remarks>
    Private Sub InitControl_Gyousai(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        ' Date-style settings for this slip. The header loop writes the text box slots of the date
        ' fields into it, and InitControl_SetDayPcDateInfo receives it once the header loop ends.
        ' It is declared outside the Try block, but it is used only inside it.
        Dim ThisStyleInfo As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle         '伝票スタイル情報

        ' An exception at any step goes to the Catch at the end. Anything already assigned to
        ' ClsRef_DKind before that point stays assigned, so the slip info can be left partly set
        ' up.
        Try
            ' One settings object, filled again for each entry of the move list near the end and
            ' handed to InitControl_SetDenpyouCtrlInfo on each pass.
            Dim CtrlStyleInfo As NSD_PG_DenpyouCtrlSettingInfo              '伝票コントロールスタイル情報

            Dim ExclusiveNo As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO = NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Gyousai
            ' Table index 5 selects this layout's entries for every table lookup and for the
            ' maximum row count below.
            Dim IntThisTableIndex As Integer = 5                            'テーブル情報のインデックス
            ' Selects which move info list DenpyouMeisaiMoveInfo returns. That list sets the order
            ' in which controls are registered for cursor movement.
            Dim IntMoveInfoNo As Integer = 0                                '移動情報の番号
            ' Header positions 0 to 38 are all read from this table. That includes positions 23 to
            ' 38, which are bound to footer controls.
            Dim HeaderTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou     'ヘッダー部項目のテーブルインデックス
            ' Detail items 0 to 19 of every row are read from this table. The same item layout is
            ' repeated for each detail row.
            Dim MeisaiTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai      '明細部項目のテーブルインデックス
            ' This table number goes only into the two footer count lookups below, and FooterCount
            ' from one of them is added into the text box total.
            Dim FooterTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown           'フッター部項目のテーブルインデックス
            Dim MainHeaderTableNo As NSDSystemTable.TableNo = IntCls_MainHeaderTableNo
            ' The header user control. Its Ctrl_Txt, Ctrl_Label and Ctrl_Button members are
            ' indexed by the NSDD_Head_Gyousai.NSDCtrlIndex value chosen for each header position.
            Dim HeadCtrl As NSDD_Ctrl.NSDD_Head_Gyousai = NsdD_Head_Gyousai1                          'ヘッダー部のコントロール
            ' One detail row control per row, indexed by LastMeisaiIndex. Each row is a separate
            ' set of text boxes that uses the same item layout.
            Dim MeisaiCtrl() As NSDD_Ctrl.NSDD_Meisai_Gyousai = Cls_InputMeisai_Gyousai               '明細部のコントロールの配列
            ' The loops below index MeisaiCtrl by row up to IntCls_MaxMeisaiGyouCount(5), so
            ' that count must not exceed the number of detail row controls.
            ClsRef_DKind.Int_MaxMeisaiCount = IntCls_MaxMeisaiGyouCount(IntThisTableIndex)
            ' The footer user control. It receives the header positions 23 to 38 through
            ' FooterCtrlIndex.
            Dim FooterCtrl As NSDD_Ctrl.NSDD_Footer_Gyousai = NsdD_Footer_Gyousai1                    'フッター部のコントロール

            ' These lists are indexed by field position. A list is created the first time a
            ' text-box position is reached, and the whole array then goes to
            ' Set_AddChangeGetTextBox together with the matching index info.
            Dim HeadItemArray() As System.Collections.ArrayList             'ヘッダー部項目のコントロールリストの配列
            Dim FooterItemArray() As System.Collections.ArrayList           'フッター部項目のコントロールリストの配列
            Dim MeisaiItemArray() As System.Collections.ArrayList           '明細部項目のコントロールリストの配列

            ' Per-field input info for the header table. Items(position).Int_ControlKind decides
            ' whether a position becomes a text box. Positions of any other kind are passed over,
            ' but they still use up a position number.
            Dim Rec_HeaderItem As NSDSystemTableWrite.NSDTableItemInputInfo         'ヘッダー部
            ' Items(position) gives the slot in Cls_TextBox for that header position. Slots
            ' therefore follow this table, not the raw position, so a position that is not a text
            ' box leaves no gap in the slots.
            Dim Rec_HeaderItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo    'ヘッダー部のコントロールのインデックス管理情報
            Dim Rec_MeisaiItem As NSDSystemTableWrite.NSDTableItemInputInfo         '明細部
            Dim Rec_MeisaiItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo    '明細部のコントロールのインデックス管理情報
            Dim Rec_FooterItem As NSDSystemTableWrite.NSDTableItemInputInfo         'フッター部
            Dim Rec_FooterItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo    'フッター部のコントロールのインデックス管理情報

            Dim FooterCount As Integer                                      'フッター部項目数
            ' Counts only the text-box header fields. It marks where the detail slots begin in
            ' Cls_TextBox.
            Dim MaxHeaderNotVariableCount As Integer                        'ヘッダー部の非可変行数
            ' Counts every header position, including those that are not text boxes. The header
            ' loop uses it as an inclusive upper bound, so it visits positions 0 to
            ' MaxHeaderItemCount.
            Dim MaxHeaderItemCount As Integer                               'ヘッダー部の行数
            Dim MaxFooterItemCount As Integer                               'フッター部の行数

            ' Counts every detail item position. The detail loop treats it as the last item index
            ' in a row, so each row spans MeisaiItemCount + 1 positions.
            Dim MeisaiItemCount As Integer                                  '明細部項目数
            ' The number of text-box slots one detail row takes. Row n starts n times this value
            ' after the header slots.
            Dim MeisaiItemVariableCount As Integer                          '明細部の可変部項目数
            Dim MaxMeisaiTextBoxItemCount As Integer                        'テキストボックスの総数

            ' The slot in ClsRef_DKind.Cls_TextBox. It is looked up in the index tables and, for
            ' detail rows, shifted by the row offset.
            Dim TextBoxIndex As Integer                                     'テキストボックをコントロール配列とした場合の添字

            ' Despite the name, this is a running field position, not a text box slot. It runs
            ' through the header positions first and then continues through the detail positions.
            Dim LastTBoxIndex As Integer                                    '最後の追加されたテキストボックスのインデックス
            ' The group box label returned by SetObjCtrol. It is attached to each box through
            ' AddLabelCtrl. It is cleared only here, before the loops, so a field whose case does
            ' not call SetObjCtrol keeps the value left by an earlier field.
            Dim LastLabelCtrl As Object
            ' A second label, used to link a footer total to the detail column heading it totals.
            ' It is cleared at the start of each header field.
            Dim LastLabelCtrl2 As Object

            ' The default style object. It is used as it stands when the header kind is D_Unknown.
            ThisStyleInfo = New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle()
            '各画面の表示に合わせて各スタイル情報を設定
            Dim DH_No As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND = ClsRef_DKind.Get_DenpyouHeaderKind()
            ' If the header kind is unknown, a new default style object is used. Its date
            ' indexes are then filled only by the header loop.
            If DH_No <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                ' Each header kind has its own entry in the date info table. Int_SeikyuTaisyouDay
                ' and Int_TaxTaisyouDay, which decide the check-day slots in cases 5, 6, 7 and 28,
                ' come from this entry.
                ThisStyleInfo = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(DH_No)
            End If

            '見出し形枠の色の初期化
            InitCtrol_SetForeColorBlack(GB_Gyousai)
            ' The outer group box and the header, detail and footer group boxes are set to black
            ' before any field is bound. The same group boxes are later passed to SetObjCtrol as
            ' the fields are set up.
            InitCtrol_SetForeColorBlack(GB_Head_Gyousai)
            InitCtrol_SetForeColorBlack(GB_Meisai_Gyousai)
            InitCtrol_SetForeColorBlack(GB_Footer_Gyousai)

            ' The bounds 38 and 19 match the highest header and detail field positions handled
            ' by the Select Case blocks.
            ReDim HeadItemArray(38)          'ヘッダー部項目のコントロールリストの配列
            ' Indexed by detail item position, 0 to 19. These match the cases of the detail Select
            ' Case.
            ReDim MeisaiItemArray(19)        '明細部項目のコントロールリストの配列
            ReDim FooterItemArray(0)         'フッター部項目のコントロールリストの配列

            ' Style_TextBoxCount counts only the fields that take a text box slot, and it
            ' sizes the text box array. The Style_All counts below cover every field position,
            ' and they bound the loops.
            MaxHeaderNotVariableCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(HeaderTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)     'ヘッダー部の非可変行数
            '明細部の可変部項目数を取得
            MeisaiItemVariableCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(MeisaiTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            'フッター部項目数を取得
            FooterCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(FooterTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' Besides bounding the header loop, this count sizes Int_HeaderTextIndexList to
            ' MaxHeaderItemCount + 1 entries, one per position.
            MaxHeaderItemCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(HeaderTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)     'ヘッダー部の行数
            '明細部項目数を取得
            MeisaiItemCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(MeisaiTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            'フッター部の行数を取得
            MaxFooterItemCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(FooterTableNo, IntThisTableIndex, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            ' The default indexed member of the table writer returns the input info for the given
            ' table and layout index.
            Rec_HeaderItem = ClsPub_SystemTableWrite(HeaderTableNo, IntThisTableIndex)
            ' The slot table for the header. It is used again when building the move list, so
            ' header and footer entries map to the same slots as here.
            Rec_HeaderItemIndex = ClsPub_SystemTableWrite.TableCtrlIndex(HeaderTableNo, IntThisTableIndex)

            ' The detail input info and slot table. Items(itemIndex) gives the slot within one row
            ' before the row offset is added.
            Rec_MeisaiItem = ClsPub_SystemTableWrite(MeisaiTableNo, IntThisTableIndex)
            Rec_MeisaiItemIndex = ClsPub_SystemTableWrite.TableCtrlIndex(MeisaiTableNo, IntThisTableIndex)

            Rec_FooterItem = ClsPub_SystemTableWrite(FooterTableNo, IntThisTableIndex)
            Rec_FooterItemIndex = ClsPub_SystemTableWrite.TableCtrlIndex(FooterTableNo, IntThisTableIndex)

            'テキストボックスの総数を設定
            '     = ヘッダー部の行数 + (明細部の行数 * 最大明細件数) +　フッター部の行数
            MaxMeisaiTextBoxItemCount = MaxHeaderNotVariableCount + MeisaiItemVariableCount * IntCls_MaxMeisaiGyouCount(IntThisTableIndex) + FooterCount

            ' A VB array bound is the last index, so subtracting 1 gives exactly
            ' MaxMeisaiTextBoxItemCount slots (0 to 179 in the example above).
            ClsRef_DKind.Cls_TextBox = New NSDTextBox(MaxMeisaiTextBoxItemCount - 1) {}

            ' An existing list is kept, and every box set up below is appended to it.
            If ClsRef_DKind.Cls_TextBoxList Is Nothing Then
                ' The shared list is created only when it is missing. A list that already exists
                ' keeps its entries, and the boxes built below are appended after them.
                ClsRef_DKind.Cls_TextBoxList = New System.Collections.ArrayList
            End If

            ' Header field positions start from 0. No label has been chosen yet.
            LastTBoxIndex = 0
            LastLabelCtrl = Nothing
            LastLabelCtrl2 = Nothing
            ' Holds the slot of the first box in the current detail row. It stays 0 throughout the
            ' header loop.
            Dim MeisaiTextIndex As Integer = 0                              '明細行の先頭のテキストボックスの添字番号

            '先にNSD_DenpyouKindCtrlInfo.Int_HeaderTextIndexListのインデックスを最大分設定しておく
            ClsRef_DKind.Int_HeaderTextIndexList = New Integer(MaxHeaderItemCount) {}               'ヘッダー部テキストボックスのテキストボックス配列インデックスを格納する配列 タブ順にならぶ
            ' Three slots, 0 to 2.
            ClsRef_DKind.IntCls_SetDay2_TextBoxIndex = New Integer(2) {}

            'テキストボックスのインデックスを格納する配列をクリア
            ClsRef_DKind.Int_HeaderTextCtrlIndexList = New Integer(38) {}  'ヘッダー部テキストボックスのテキストボックス配列インデックスを格納する配列 固定IDでならぶ
            ' Both this list and the header list above are indexed by the fixed control ID, which
            ' is the NSDCtrlIndex value. Each entry is filled with the box's slot at the end of
            ' its header field, and an ID that no field uses keeps 0.
            ClsRef_DKind.Int_FooterTextCtrlIndexList = New Integer(38) {}  'フッター部テキストボックスのテキストボックス配列インデックスを格納する配列 配列中のIndexは固定IDが格納される
            'ヘッダー項目の計算対象項目のテキストボックス配列インデックスを格納する変数を初期化
            Init_Calc_HeaderInfo(ClsRef_DKind, 0)

            'ヘッダー部項目分のコントロール配列の設定
            Do While LastTBoxIndex <= MaxHeaderItemCount
                '取得された情報が画面上の項目となる項目
                If Rec_HeaderItem.Items(LastTBoxIndex).Int_ControlKind = NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    ' Created only for text-box positions, so positions of other kinds keep
                    ' Nothing in HeadItemArray.
                    If HeadItemArray(LastTBoxIndex) Is Nothing Then
                        HeadItemArray(LastTBoxIndex) = New System.Collections.ArrayList
                    End If

                    'テキストボックスの配列のインデックス番号
                    TextBoxIndex = Rec_HeaderItemIndex.Items(LastTBoxIndex)              'このコントロールのテキストボックスの配列でのインデックス

                    Dim Date_Num As Integer = 0
                    Dim InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    ' No case changes this flag, so InitControl_OneTextBoxItem always receives
                    ' False for header fields.
                    Dim SetmDittoClear As Boolean = False       '明細入力項目をクリアする問い合わせを行うフラグ
                    'NSD_DenpyouKindCtrlInfoのクラス変数に最後の値を参照する変数を設定
                    ClsRef_DKind.Cls_TextBox(TextBoxIndex) = New NSDTextBox

                    ' The table-level setup for the box runs first, before the case below binds it
                    ' to its form controls. It receives the field position and the sales slip
                    ' table.
                    InitControl_OneTextBox(ClsRef_DKind, TextBoxIndex, LastTBoxIndex, IntThisTableIndex, NSDSystemTable.TableNo.Tbl_UriageDenpyou)
                    ' TableInfo ties the box back to its table and slot, and TIndex equals the
                    ' array slot used above.
                    Dim TextBoxInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo()
                    TextBoxInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    TextBoxInfo.TIndex = TextBoxIndex
                    ' MeisaiTextIndex is still 0 while the header loop runs, so all header
                    ' boxes get StdIndex 0.
                    TextBoxInfo.StdIndex = MeisaiTextIndex
                    ClsRef_DKind.Cls_TextBox(TextBoxIndex).TableInfo = TextBoxInfo

                    ' This list is filled by field position, which follows tab order.
                    ClsRef_DKind.Int_HeaderTextIndexList(LastTBoxIndex) = TextBoxIndex

                    ' A value of -1 means no header or footer control has been chosen. Cases 0
                    ' to 2 set neither, so those fields skip the shared binding below and keep
                    ' the form controls they were given directly.
                    Dim HeaderCtrlIndex As NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex = CType(-1, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex)
                    ' Positions 23 to 38 set this value instead of HeaderCtrlIndex, which sends
                    ' them to the footer binding below.
                    Dim FooterCtrlIndex As NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex = CType(-1, NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex)
                    Dim ComboCtrlIndex As Integer = -1
                    Dim ClearKeys As Keys() = Nothing                   '文字列をクリアするキーの配列
                    ' Set for positions 0, 1 and 2. It is passed to
                    ' InitControl_SetCommonTextBoxInfo after the box is bound.
                    Dim SetKeyHistory_TextBox As Boolean = False
                    ' Among the header fields, only position 27, the inclusive amount total, turns
                    ' on comma formatting.
                    Dim MoneySetKanma As Boolean = False                '[=True]カンマを設定
                    Dim MoneyChangeFormat As String = Nothing           'カンマを設定した際のテキストフォーマット
                    Dim SKindTargetIndex As Integer = -1
                    ' Set for positions 0, 1 and 12. The grey read-only style is then applied
                    ' after all other setup of the box.
                    Dim SetReadOnly As Boolean = False                  '読み取り専用にするフラグ
                    ' Reset for every field, so a column heading chosen by cases 24 to 27 is
                    ' attached to that footer field only.
                    LastLabelCtrl2 = Nothing

                    ' The cases follow field positions in the header table, not text box slots.
                    Select Case LastTBoxIndex
                        Case 0                                 '自社伝票番号
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            ' The slip number uses a dedicated form text box, label and group box
                            ' rather than a HeadCtrl member.
                            Cnv.SetTextBox = Txt_JisyaDenpyouNo
                            Cnv.SetLabel = Lbl_DenpyouNo
                            SetObjCtrol(LastLabelCtrl, GB_Denpyou)
                            ' This flag is also set for the customer code and for every
                            ' comma-formatted money box.
                            Cnv.LostFocusDataChange = True
                            Cnv = Nothing
                            ' The slot is kept on the slip info so other code can reach the slip
                            ' number box without searching the list.
                            ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = TextBoxIndex
                            SetKeyHistory_TextBox = True
                            SetReadOnly = True
                        Case 1                                 '得意先コード
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = Txt_Customer
                            Cnv.SetLabel = Lbl_Customer
                            SetObjCtrol(LastLabelCtrl, GB_Customer)
                            Cnv.LostFocusDataChange = True

                            ' The customer help list and its function key are registered only
                            ' once per form. Later passes pass True as the last argument and
                            ' do not register the key or replace Cls_FKeyInfo_CustomerNo.
                            If BlnCls_SetCustomerHelpList = False Then
                                ' The customer help list is tied to the customer master table and
                                ' the form's customer button. Both calls pass True for automatic
                                ' display and for swapping code and name. Only the last argument
                                ' differs between the first call and later ones.
                                Set_HelpList(ClsRef_DKind _
                                        , TextBoxIndex _
                                        , NSDSystemTable.TableNo.Tbl_CustomerCommonInfo _
                                        , NSDSystemTable.TableNo.Tbl_Unknown _
                                        , Nothing _
                                        , Btn_Write_Customer _
                                        , True _
                                        , True _
                                        , NSDSystemTable.TableNo.Tbl_Unknown _
                                        , False)
                                '伝票特性情報クラスの変数, 伝票画面のコントロールindex, HELPの対象テーブル名, 検索分類のテーブル名(無い場合はTbl_Unknown),
                                '検索範囲指定フィールド名, ButtonHelp, 自動表示するかの判断, 検索コードと名称の入れ替えを行うか,
                                '検索条件のテーブル名, 自動作成されたHelpListをSelectに設定するかを判断
                                SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)
                                ' The form keeps this box as the target of the customer help
                                ' function key. It is set only on the first pass.
                                Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(TextBoxIndex)                                       'Fkeyの設定を行う
                                BlnCls_SetCustomerHelpList = True
                            Else
                                Set_HelpList(ClsRef_DKind _
                                        , TextBoxIndex _
                                        , NSDSystemTable.TableNo.Tbl_CustomerCommonInfo _
                                        , NSDSystemTable.TableNo.Tbl_Unknown _
                                        , Nothing _
                                        , Btn_Write_Customer _
                                        , True _
                                        , True _
                                        , NSDSystemTable.TableNo.Tbl_Unknown _
                                        , True)
                            End If
                            Cnv = Nothing
                            SetKeyHistory_TextBox = True
                            ' The customer code and customer name boxes are also stored in named
                            ' fields on the slip info, apart from their slots.
                            ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            SetReadOnly = True
                        Case 2                                 '得意先名
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = Txt_CustomerName
                            ' The customer name uses the same label and group box as the customer
                            ' code, so both boxes are linked to one heading.
                            Cnv.SetLabel = Lbl_Customer
                            SetObjCtrol(LastLabelCtrl, GB_Customer)
                            Cnv = Nothing
                            SetKeyHistory_TextBox = True
                            ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        Case 3                                 '受注日付
                            ' Positions 3 and 4 are bound only through HeadCtrl. Unlike positions
                            ' 5, 6, 7 and 28, they get no date button and no help key.
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Juchuubi
                        Case 4                                 '納品日付
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Nouhinbi
                        Case 5                                 '売上日付
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UriageDay1
                            ' Connects the date picker button for this position on HeadCtrl to the
                            ' box at TextBoxIndex.
                            Set_DateButton(ClsRef_DKind,
                                TextBoxIndex,
                                HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Date, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UriageDay1)
                            )
                            ThisStyleInfo.IntCls_SetDay_TextBoxIndex = TextBoxIndex
                            ' The sales date fills slot 0 of SetDay2 and slot 3 of SetDay3. The
                            ' closing date fills SetDay2(1) and SetDay3(4), and the shipping
                            ' instruction date fills SetDay3(1).
                            ThisStyleInfo.IntCls_SetDay2_TextBoxIndex(0) = TextBoxIndex
                            ThisStyleInfo.IntCls_SetDay3_TextBoxIndex(3) = TextBoxIndex
                            ' The check day is picked by Int_SeikyuTaisyouDay or
                            ' Int_TaxTaisyouDay. Value 0 selects this sales date, 1 selects
                            ' the closing date (position 6), and 2 selects the shipping
                            ' instruction date (position 7). For tax only, 3 selects SimeDate
                            ' (position 28).
                            If ThisStyleInfo.Int_SeikyuTaisyouDay = 0 Then ThisStyleInfo.Int_SeikyuCheckDayIndex = TextBoxIndex
                            If ThisStyleInfo.Int_TaxTaisyouDay = 0 Then ThisStyleInfo.Int_TaxCheckDayIndex = TextBoxIndex
                            ' Every date field with a date button also gets the help list function
                            ' key.
                            SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)
                        Case 6                                 '売上締日
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UriageDay2
                            Set_DateButton(ClsRef_DKind,
                                TextBoxIndex,
                                HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Date, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UriageDay2)
                            )
                            ThisStyleInfo.IntCls_SetDay2_TextBoxIndex(1) = TextBoxIndex
                            ThisStyleInfo.IntCls_SetDay3_TextBoxIndex(4) = TextBoxIndex
                            If ThisStyleInfo.Int_SeikyuTaisyouDay = 1 Then ThisStyleInfo.Int_SeikyuCheckDayIndex = TextBoxIndex
                            If ThisStyleInfo.Int_TaxTaisyouDay = 1 Then ThisStyleInfo.Int_TaxCheckDayIndex = TextBoxIndex
                            SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)
                        Case 8                                 '出荷日付
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Shukkabi
                        Case 9                                 '社員コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.ShainCode
                        Case 10                                '部課コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.BukaCode
                        Case 11                                '担当者コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UketoriTantouCode
                        Case 12                                '届先コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UketoriCode
                            ' The delivery destination box is kept in a form field. Its search
                            ' and help buttons are hidden and disabled so no lookup can be
                            ' opened on this read-only field.
                            Cls_OtodokesakiCodeTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            ' The search and help buttons are fetched from HeadCtrl by button kind
                            ' and by the same control index as the text box.
                            Dim Btn_SMini As Button = HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Kensaku, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UketoriCode)
                            Btn_SMini.Visible = False
                            Btn_SMini.Enabled = False
                            Btn_SMini = Nothing
                            Dim Btn_DMini As Button = HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Help, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UketoriCode)
                            Btn_DMini.Visible = False
                            Btn_DMini.Enabled = False
                            Btn_DMini = Nothing
                            SetReadOnly = True
                        Case 13                                '受渡し分類
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.UketoriKind
                        Case 14                                '関連伝票No
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.RefDenpyouNo
                        Case 15                                'Syohi
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Syohi
                        Case 19                                '自社担当者コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.JisyaTantou
                        Case 20                                '自社部課コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.JisyaBuka
                        Case 17                                '拠点コード
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.KyotenCode
                        Case 18                                'sWkData
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.WkData
                        Case 16                                '納品書区分
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.NouhinKind
                        ' Select Case matches by value, so positions 7 and 16 to 20 being
                        ' listed out of order has no effect.
                        Case 7                                 '出荷指示日付
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Shukka
                            Set_DateButton(ClsRef_DKind,
                                TextBoxIndex,
                                HeadCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Date, NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.Shukka)
                            )
                            ThisStyleInfo.IntCls_SetDay3_TextBoxIndex(1) = TextBoxIndex
                            If ThisStyleInfo.Int_SeikyuTaisyouDay = 2 Then ThisStyleInfo.Int_SeikyuCheckDayIndex = TextBoxIndex
                            If ThisStyleInfo.Int_TaxTaisyouDay = 2 Then ThisStyleInfo.Int_TaxCheckDayIndex = TextBoxIndex
                            SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)
                        Case 21                                'Genka_Goukei
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.GenkaKin
                        Case 22                                'Bika_Goukei
                            HeaderCtrlIndex = NSDD_Ctrl.NSDD_Head_Gyousai.NSDCtrlIndex.BaikaKin
                        ' Positions 23 to 38 are read from the header table but bound to
                        ' footer controls. The footer table number is Tbl_Unknown, and the
                        ' move info below also maps Style_Footer to the header table.
                        Case 23                                'Kin_Goukei_Soto
                            ' This position and positions 24 to 38 go to the footer control, as
                            ' the existing note above says.
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxFree
                        Case 24                                'case
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.CaseSuu
                            ' The second label links this footer total to the detail column
                            ' heading it totals. The same label is used by detail item 5, and
                            ' 25, 26 and 27 pair with detail items 6, 7 and 10 in the same
                            ' way.
                            SetObjCtrol(LastLabelCtrl2, Lbl_Gyousai_CaseSuu)
                        Case 25                                'HinSuu
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Suu
                            SetObjCtrol(LastLabelCtrl2, Lbl_Gyousai_Suu)
                        Case 26                                'SuuryouGoukei
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.NouhinSuu
                            SetObjCtrol(LastLabelCtrl2, Lbl_Gyousai_NouhinSuu)
                        Case 27                                'Kin_Goukei_Uchi
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Kin
                            ' This flag also makes the footer binding set LostFocusDataChange for
                            ' this box.
                            MoneySetKanma = True
                            ' "#,0" shows whole amounts with thousands separators, so 1234567
                            ' is shown as 1,234,567.
                            MoneyChangeFormat = "#,0"
                            ' The slot of the header total amount. Each detail row's amount slot
                            ' is stored per row at detail item 10.
                            ClsRef_DKind.IntCls_HeaderTaxMoneyIndex1_1 = TextBoxIndex
                            SetObjCtrol(LastLabelCtrl2, Lbl_Gyousai_Kin)
                        Case 28                                'SimeDate
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.LastDate
                            Set_DateButton(ClsRef_DKind,
                                TextBoxIndex,
                                FooterCtrl.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Date, NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.LastDate)
                            )
                            ' The closing date slot is always stored as the billing day index. It
                            ' becomes the tax check day only when Int_TaxTaisyouDay is 3.
                            ThisStyleInfo.Int_SeikyuDayIndex = TextBoxIndex
                            If ThisStyleInfo.Int_TaxTaisyouDay = 3 Then ThisStyleInfo.Int_TaxCheckDayIndex = TextBoxIndex
                            SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)
                        Case 29                                'TaxGenkaKin1
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxGenkaKin1
                            ' The slots of the three cost tax amounts and the three sales tax
                            ' amounts are stored separately on the slip info.
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin1_Index = TextBoxIndex
                        Case 30                                'TaxGenkaKin2
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxGenkaKin2
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin2_Index = TextBoxIndex
                        Case 31                                'TaxGenkaKin3
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxGenkaKin3
                            ClsRef_DKind.IntCls_Header_TaxGenkaKin3_Index = TextBoxIndex
                        Case 32                                'TaxBaikaKin1
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxBaikaKin1
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin1_Index = TextBoxIndex
                        Case 33                                'TaxBaikaKin2
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxBaikaKin2
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin2_Index = TextBoxIndex
                        Case 34                                'TaxBaikaKin3
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.TaxBaikaKin3
                            ClsRef_DKind.IntCls_Header_TaxBaikaKin3_Index = TextBoxIndex
                        Case 35                                'BiKoh
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.BiKo
                        Case 36
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Syohi1
                        Case 37
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Syohi2
                        Case 38
                            FooterCtrlIndex = NSDD_Ctrl.NSDD_Footer_Gyousai.NSDCtrlIndex.Syohi3
                        Case Else
                            ' Cases 0 to 38 are all listed, so this branch is reached only at
                            ' position 39 or higher. It then leaves the whole header loop, not
                            ' just the current field.
                            Exit Do
                    End Select

                    ' Under Option Strict Off, the enum value is compared with the integer -1
                    ' directly.
                    If HeaderCtrlIndex <> -1 Then
                        Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        ' The header text box and its label are taken from HeadCtrl by the same
                        ' control index, so each field pairs with its own label.
                        Cnv.SetTextBox = HeadCtrl.Ctrl_Txt(HeaderCtrlIndex)
                        If ComboCtrlIndex <> -1 Then
                            Cnv.SetComboBox = HeadCtrl.Ctrl_Cmb(ComboCtrlIndex)
                            Cnv.SelectKeyCodes = ClearKeys
                        End If
                        Cnv.SetLabel = HeadCtrl.Ctrl_Label(HeaderCtrlIndex)
                        Cnv.MoneySetKanma = MoneySetKanma
                        Cnv.MoneyChangeFormat = MoneyChangeFormat
                        ' Every comma-formatted box also gets LostFocusDataChange, which
                        ' matches the detail money fields.
                        If MoneySetKanma = True Then
                            Cnv.LostFocusDataChange = True
                        End If
                        ' Header fields bound through HeadCtrl all share the header group box as
                        ' their group label.
                        SetObjCtrol(LastLabelCtrl, GB_Head_Gyousai)
                        Cnv = Nothing
                        If SKindTargetIndex <> -1 Then
                            ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        End If
                        ' Records the slot under its fixed control ID, so a header control can be
                        ' found from its ID.
                        ClsRef_DKind.Int_HeaderTextCtrlIndexList(HeaderCtrlIndex) = TextBoxIndex
                    ElseIf FooterCtrlIndex <> -1 Then               'フッターを設定
                        ' The footer binding follows the same steps as the header binding, but
                        ' uses FooterCtrl and the footer group box.
                        Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        Cnv.SetTextBox = FooterCtrl.Ctrl_Txt(FooterCtrlIndex)
                        If ComboCtrlIndex <> -1 Then
                            Cnv.SetComboBox = FooterCtrl.Ctrl_Cmb(ComboCtrlIndex)
                            Cnv.SelectKeyCodes = ClearKeys
                        End If
                        Cnv.SetLabel = FooterCtrl.Ctrl_Label(FooterCtrlIndex)
                        Cnv.MoneySetKanma = MoneySetKanma
                        Cnv.MoneyChangeFormat = MoneyChangeFormat
                        If MoneySetKanma = True Then
                            Cnv.LostFocusDataChange = True
                        End If
                        SetObjCtrol(LastLabelCtrl, GB_Footer_Gyousai)
                        Cnv = Nothing
                        ' Footer fields are recorded by their footer control ID.
                        ClsRef_DKind.Int_FooterTextCtrlIndexList(FooterCtrlIndex) = TextBoxIndex
                    End If
                    ' The group box label and, for footer totals, the column heading are both
                    ' attached. True is never passed as the second argument here.
                    If LastLabelCtrl IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextBoxIndex).AddLabelCtrl(LastLabelCtrl, False)
                    End If
                    If LastLabelCtrl2 IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextBoxIndex).AddLabelCtrl(LastLabelCtrl2, False)
                    End If

                    ' Applies the table-driven settings for this position after the box is bound
                    ' to its form controls.
                    InitControl_OneTextBoxItem(ClsRef_DKind, TextBoxIndex, LastTBoxIndex, Rec_HeaderItem, SetmDittoClear)
                    ' Boxes are appended in position order, so the shared list holds the header
                    ' boxes first and then the detail boxes row by row.
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextBoxIndex))

                    ' Standard setup runs before the common info. The read-only style below is
                    ' applied last, so it overrides both.
                    InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(TextBoxIndex))      '各コントロールの初期設定を行う
                    InitControl_SetCommonTextBoxInfo(ClsRef_DKind, SetKeyHistory_TextBox, TextBoxIndex)                    '各コントロールの共通情報を設定

                    ' The read-only grey style is applied after the standard and common setup,
                    ' so it is the last setting made on this box.
                    If SetReadOnly = True Then
                        Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        Cnv.SetTextBox.ReadOnly = True
                        ' RGB gives an OLE color value, so FromOle converts it to a Color.
                        ' 241, 241, 241 is a light grey.
                        Cnv.SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(241, 241, 241))
                        Cnv = Nothing
                    End If
                End If
                ' The position advances for every field, including non-text fields, so the
                ' case numbers stay aligned with the table positions.
                LastTBoxIndex = LastTBoxIndex + 1
            Loop
            ' Runs once after every header position has been visited. The date info call that
            ' follows relies on the date slots filled during the loop.
            Set_AddChangeGetTextBox(ClsRef_DKind, HeadItemArray, Rec_HeaderItemIndex)

            '日付関連の追加情報を設定
            InitControl_SetDayPcDateInfo(ClsRef_DKind, ThisStyleInfo)

            ' These hold the minus and plus box indexes for the correction quantity.
            ' InitControl_SetTeiseiSuu receives them after each detail box.
            Dim LastMinusIndex As Integer                                   '訂正数量のマイナス側の添字番号
            Dim LastPlusIndex As Integer                                    '訂正数量のプラス側の添字番号
            Dim LastMeisaiIndex As Integer                                  '明細の行番号
            Dim LastMeisaiVariableIndex As Integer                          '明細の項目の添え字

            LastMinusIndex = -1
            LastPlusIndex = -1

            ' Detail positions continue straight after the last header position.
            LastTBoxIndex = MaxHeaderItemCount + 1
            ' The item index and the row number both start at 0. The position counter keeps
            ' counting from the header range.
            LastMeisaiVariableIndex = 0
            LastMeisaiIndex = 0

            '明細行数分のコントロールを準備する
            InitControl_MeisaiReDim(ClsRef_DKind, IntCls_MaxMeisaiGyouCount(IntThisTableIndex), MeisaiItemCount)
            ' A new detail info object, sized for the row count, replaces any earlier one on each
            ' call. The shared lists, by contrast, are kept.
            ClsRef_DKind.Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntCls_MaxMeisaiGyouCount(IntThisTableIndex))
            If ClsRef_DKind.Cls_GoodsIDTextBoxList Is Nothing Then
                ClsRef_DKind.Cls_GoodsIDTextBoxList = New System.Collections.ArrayList
            End If

            '明細部項目分のコントロール配列の設定
            Do While LastTBoxIndex <= MaxHeaderItemCount + (MeisaiItemCount + 1) * IntCls_MaxMeisaiGyouCount(IntThisTableIndex)

                '項目数を超えたならば添字指定をクリア、行番号をインクリメントさせる
                If LastMeisaiVariableIndex > MeisaiItemCount Then
                    ' The loop makes (MeisaiItemCount + 1) × rows passes. With MeisaiItemCount 19
                    ' and 10 rows, that is 200 passes. The item index wraps to 0 once it passes
                    ' MeisaiItemCount, and the row number advances at the same point.
                    LastMeisaiVariableIndex = 0
                    LastMeisaiIndex = LastMeisaiIndex + 1
                End If

                '取得された情報が画面上の項目となる項目
                If Rec_MeisaiItem.Items(LastMeisaiVariableIndex).Int_ControlKind = NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                    ' Created once per item position and shared by all rows, not once per row.
                    If MeisaiItemArray(LastMeisaiVariableIndex) Is Nothing Then
                        MeisaiItemArray(LastMeisaiVariableIndex) = New System.Collections.ArrayList
                    End If

                    'テキストボックスの配列のインデックス番号
                    TextBoxIndex = Rec_MeisaiItemIndex.Items(LastMeisaiVariableIndex)           'このコントロールのテキストボックスの配列でのインデックス
                    ' Detail slots come after all non-variable header boxes, and each row
                    ' takes MeisaiItemVariableCount slots. For example, with table slot 3, 30
                    ' header boxes, 15 variable items and row 2: 3 + 30 + 15 * 2 = 63.
                    TextBoxIndex = TextBoxIndex + (MaxHeaderNotVariableCount + MeisaiItemVariableCount * LastMeisaiIndex)   '(ヘッダー項目数)+(明細項目数*行数)で初期値を設定

                    Dim Date_Num As Integer = 0
                    Dim InputStyle As NSDTextBox.NSD_TEXT_INPUT_STYLE = NSDTextBox.NSD_TEXT_INPUT_STYLE.INPUT_NORMAL
                    Dim SetmDittoClear As Boolean = False       '明細入力項目をクリアする問い合わせを行うフラグ

                    'NSD_DenpyouKindCtrlInfoのクラス変数に最後の値を参照する変数を設定
                    ClsRef_DKind.Cls_TextBox(TextBoxIndex) = New NSDTextBox

                    ' The detail setup receives the item index within the row, not the running
                    ' position, together with the detail table.
                    InitControl_OneTextBox(ClsRef_DKind, TextBoxIndex, LastMeisaiVariableIndex, IntThisTableIndex, NSDSystemTable.TableNo.Tbl_UriageMeisai)

                    ' Every box in a row gets StdIndex set to its row's first box. If item 0
                    ' is not a text box, MeisaiTextIndex keeps the previous row's value.
                    If LastMeisaiVariableIndex = 0 Then
                        ' Recorded at item 0, so every later box in the row points back to the
                        ' row's first box through StdIndex.
                        MeisaiTextIndex = TextBoxIndex
                    End If

                    Dim TextBoxInfo As New NSD_PG_CtrlInfo.NSD_PG_TableInfo()
                    TextBoxInfo.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    TextBoxInfo.TIndex = TextBoxIndex
                    TextBoxInfo.StdIndex = MeisaiTextIndex
                    ClsRef_DKind.Cls_TextBox(TextBoxIndex).TableInfo = TextBoxInfo

                    '明細入力項目のコントロール配列の配列インデックスを設定
                    ClsRef_DKind.Int_MeisaiTextIndexList(LastMeisaiIndex, LastMeisaiVariableIndex) = TextBoxIndex

                    ' Cases 0 to 19 each set this, and Case Else leaves the loop. So the index
                    ' used after the Select Case is always a real control index.
                    Dim CType_CtrlIndex As Integer = -1

                    Dim SetFKeyChk As Boolean = False

                    Select Case LastMeisaiVariableIndex
                        Case 0
                            ' The minus and plus indexes for the correction quantity restart
                            ' at the start of each row. They are passed to
                            ' InitControl_SetTeiseiSuu after each box.
                            LastMinusIndex = -1
                            LastPlusIndex = -1
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Star
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                            'NSD_DenpyouMeisaiCtrlInfo の管理に情報を追加
                            ClsRef_DKind.Cls_MeisaiInfo.SetStartText(LastMeisaiIndex, TextBoxIndex, ClsRef_DKind.Cls_TextBox(TextBoxIndex))
                        Case 1                         'GyouNo
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.GyouNo
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                            ' The row number box is registered per row.
                            ClsRef_DKind.Cls_MeisaiInfo.SetGyouNoText(LastMeisaiIndex, ClsRef_DKind.Cls_TextBox(TextBoxIndex))
                        Case 2                         '商品コード
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.GoodsNo
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_GoodsNo
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                            ' The goods code box is registered as the row's input start box.
                            ClsRef_DKind.Cls_MeisaiInfo.SetInputStartText(LastMeisaiIndex, ClsRef_DKind.Cls_TextBox(TextBoxIndex))

                            ' Every row gets its own goods help list, tied to that row's help
                            ' button. The last argument is False for every row.
                            Set_HelpList(ClsRef_DKind _
                                  , TextBoxIndex _
                                  , NSDSystemTable.TableNo.Tbl_GoodsCommonInfo _
                                  , NSDSystemTable.TableNo.Tbl_Unknown _
                                  , Nothing _
                                  , MeisaiCtrl(LastMeisaiIndex).Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Btn_Help, NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.GoodsNo) _
                                  , True _
                                  , True _
                                  , NSDSystemTable.TableNo.Tbl_Unknown _
                                  , False)

                            SetFKey(ClsRef_DKind.Cls_TextBox(TextBoxIndex), Cls_FKey.Int_Key_HELPList)       'Help呼び出しのキーを登録
                            SetFKeyChk = True
                            ' Every row's goods code box is added to the shared goods ID list, in
                            ' row order.
                            ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextBoxIndex))
                        Case 3                         '品名
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Item
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_HinName
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 4                         '入数
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Iri
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_IriSuu
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 5
                            ' Uses the same heading label as footer position 24, so the column and
                            ' its total share that heading.
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.CaseSuu
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_CaseSuu
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 6
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Ko
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_Suu
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 7
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Tubo
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_NouhinSuu
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 8
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Bara
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_Hikiai
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 9                         '単価
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Tanka
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            ' The unit price is comma-formatted with two decimals, while the
                            ' amount at item 10 uses whole numbers.
                            Cnv.MoneySetKanma = True
                            Cnv.LostFocusDataChange = True
                            ' "#,0.00" keeps two decimals, so 1234.5 is shown as 1,234.50.
                            Cnv.MoneyChangeFormat = "#,0.00"
                            Cnv.SetLabel = Lbl_Gyousai_Tanka
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 10                        '金額
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Money
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.MoneySetKanma = True
                            Cnv.LostFocusDataChange = True
                            Cnv.MoneyChangeFormat = "#,0"
                            Cnv.SetLabel = Lbl_Gyousai_Kin
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                            ' Stored per row, so amount row n is found at index n of this array.
                            ClsRef_DKind.IntCls_MeisaiTaxMoneyIndex1_1(LastMeisaiIndex) = TextBoxIndex
                        Case 11                        '"Bikou"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Remarks
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv.SetLabel = Lbl_Gyousai_Bikou
                            Cnv = Nothing
                            SetObjCtrol(LastLabelCtrl, GB_Meisai_Gyousai)
                        Case 12                         '"KubunA"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.KubunA
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 13                         '"KubunB"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.KubunB
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 14                         '"Syohi1"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Syohi1
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 15                         '"Syohi2"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Syohi2
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 16                         '"Syohi3"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Syohi3
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 17                         '"Syohi4"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Syohi4
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 18                         '"Syohi5"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.Syohi5
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                        Case 19                         '"mWkData"
                            CType_CtrlIndex = NSDD_Ctrl.NSDD_Meisai_Gyousai.NSDCtrlIndex.WkData
                            Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                            Cnv.SetTextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                            Cnv = Nothing
                            'EndText の設定
                            ClsRef_DKind.Cls_MeisaiInfo.SetEndText(LastMeisaiIndex, TextBoxIndex, ClsRef_DKind.Cls_TextBox(TextBoxIndex))
                        Case Else
                            ' An item index above 19 ends the whole detail loop, including any
                            ' remaining rows.
                            Exit Do
                    End Select

                    ' This is passed in and changed by the input check below, and the returned
                    ' flag decides visibility.
                    Dim Inp_flg As Boolean = True
                    ' Enabled comes from the return value. Inp_flg starts as True, and its
                    ' value after the call sets visibility.
                    Dim Ctl_Cnv As System.Windows.Forms.TextBox = MeisaiCtrl(LastMeisaiIndex).Ctrl_Txt(CType_CtrlIndex)
                    ' The check uses only the detail table and item index, with fixed 0 and -1
                    ' arguments. Each row therefore gets the same Enabled and Visible result for a
                    ' given item.
                    Ctl_Cnv.Enabled = ClsPub_SystemTableWrite.IsDenpyouInputTextBox(MeisaiTableNo, LastMeisaiVariableIndex, 0, Inp_flg, -1)
                    Ctl_Cnv.Visible = Inp_flg
                    Ctl_Cnv = Nothing

                    ' Items 12 to 19 do not call SetObjCtrol, so the group label attached to them
                    ' is whatever an earlier item left.
                    If LastLabelCtrl IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextBoxIndex).AddLabelCtrl(LastLabelCtrl, False)
                    End If
                    If LastLabelCtrl2 IsNot Nothing Then
                        ClsRef_DKind.Cls_TextBox(TextBoxIndex).AddLabelCtrl(LastLabelCtrl2, False)
                    End If

                    ' Applies the detail table settings for this item index, with SetmDittoClear
                    ' still False.
                    InitControl_OneTextBoxItem(ClsRef_DKind, TextBoxIndex, LastMeisaiVariableIndex, Rec_MeisaiItem, SetmDittoClear)
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(TextBoxIndex))

                    InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(TextBoxIndex))    '各コントロールの初期設定を行う
                    ' Called for every detail box with the row's current minus and plus indexes,
                    ' which restart at item 0.
                    InitControl_SetTeiseiSuu(ClsRef_DKind, LastMinusIndex, LastPlusIndex)
                    ' Only the goods code sets SetFKeyChk, so only that detail box becomes
                    ' read-only and grey. Help is still reachable through its help button and
                    ' function key.
                    If SetFKeyChk = True Then
                        Dim Cnv As NSDTextBox = ClsRef_DKind.Cls_TextBox(TextBoxIndex)
                        Cnv.SetTextBox.ReadOnly = True
                        Cnv.SetTextBox.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(241, 241, 241))
                        Cnv = Nothing
                    End If
                End If
                ' Both counters advance on every pass, text box or not, so the item index stays in
                ' step with the row layout.
                LastTBoxIndex = LastTBoxIndex + 1
                LastMeisaiVariableIndex = LastMeisaiVariableIndex + 1
            Loop
            ' Runs once after all rows are built. The item lists are per item position, not per
            ' row.
            Set_AddChangeGetTextBox(ClsRef_DKind, MeisaiItemArray, Rec_MeisaiItemIndex)

            ' The move info and control list are created only when missing, so existing entries
            ' are kept.
            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then
                ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo()
            End If
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then
                ClsRef_DKind.Cls_CtrlList = New System.Collections.ArrayList()
            End If

            CtrlStyleInfo = New NSD_PG_DenpyouCtrlSettingInfo                                       'コントロール情報を管理するクラス
            ' The settings object carries the slip info into each InitControl_SetDenpyouCtrlInfo
            ' call below.
            CtrlStyleInfo.Cls_DKind = ClsRef_DKind                                                  'コントロール管理に伝票特性クラスを設定

            ' Move info number 0 for the D_Gyousai sales layout sets the order in which this
            ' loop registers controls.
            Dim CtrlMoveInfo As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Gyousai, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, IntMoveInfoNo)

            ' Counters indexed by detail slot within a row. Each counter starts at 0 on every call
            ' of this method.
            Dim MCnt() As Integer                                                                  '明細項目ごとに設定済みの行数を管理する
            ' This gives MeisaiItemCount + 1 counters, indexed by detail control index.
            ReDim MCnt(MeisaiItemCount)

            Dim AfterMoveCtrlInfo As NSDControlMove.NSD_CM_MoveInfo
            Dim TIndex As NSDSystemTable.TableNo
            Dim FIndex As Integer
            Dim FCtrlIndex As Integer
            Dim CindexStartNo As Integer

            Dim fieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

            ' Controls are registered in the order of the move list. If the list is empty, none
            ' are registered, but the first and last move targets below are still set.
            For LCnt As Integer = 0 To CtrlMoveInfo.List.Length - 1
                fieldInfo = Nothing
                AfterMoveCtrlInfo = CtrlMoveInfo.List(LCnt)
                ' If the style matches none of the cases, the field is looked up with
                ' Tbl_Unknown.
                TIndex = NSDSystemTable.TableNo.Tbl_Unknown
                ' The index into the header or detail table, depending on the style.
                FIndex = AfterMoveCtrlInfo.IntCls_IndexNo
                Select Case AfterMoveCtrlInfo.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                        TIndex = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        TIndex = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        TIndex = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                End Select
                '項目情報の取得
                ClsPub_SystemTableWrite.GetTableFieldName(TIndex, FIndex, fieldInfo, IntThisTableIndex)

                ' Header and footer entries keep 0. Detail entries replace it with their row count
                ' below.
                CindexStartNo = 0

                Dim CStyleInfo As NSD_PG_DenpyouCtrlSettingInfo = CtrlStyleInfo
                '処理対象のラベルと、コントロールのIndex値の設定
                FCtrlIndex = 0
                Select Case AfterMoveCtrlInfo.IntCls_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Footer
                        ' Header and footer entries use their slot directly, because no row offset
                        ' applies to them.
                        FCtrlIndex = Rec_HeaderItemIndex.Items(FIndex)
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai
                        '明細部の場合
                        FCtrlIndex = Rec_MeisaiItemIndex.Items(FIndex)
                        ' MCnt counts how many times each detail field has appeared in the
                        ' move list so far, so the nth appearance is treated as detail row n.
                        ' CindexStartNo therefore starts at 1 for detail fields and stays 0
                        ' for header and footer fields.
                        MCnt(FCtrlIndex) += 1
                        ' For example, with detail slot 3, 30 header boxes and 15 variable items,
                        ' the second appearance gives MCnt 2 and a slot of 3 + (30 + 1 × 15) = 48.
                        CindexStartNo = MCnt(FCtrlIndex)
                        '行はコントロールのindex分ずらす
                        FCtrlIndex = FCtrlIndex + (MaxHeaderNotVariableCount + (MCnt(FCtrlIndex) - 1) * MeisaiItemVariableCount)
                End Select

                Select Case fieldInfo.Int_ControlKind
                    Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox
                        ' Text boxes and check boxes store the computed slot in separate fields.
                        ' Other control kinds set neither field.
                        CStyleInfo.Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                        CStyleInfo.Int_TxtBoxIndex = FCtrlIndex
                    Case NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox
                        CStyleInfo.Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                        CStyleInfo.Int_CheckBoxIndex = FCtrlIndex
                End Select

                CStyleInfo.Ctrl_TabPage = Nothing

                ' The skip group comes from the table field info. SetSkipList uses the skip groups
                ' after the loop.
                CStyleInfo.Int_SkipGroupNo = fieldInfo.Int_SkipGroupNo

                ' Holds the table field index, not the shifted slot computed above.
                CStyleInfo.Int_SIndex = AfterMoveCtrlInfo.IntCls_IndexNo
                CStyleInfo = Nothing
                ' The after-move count and the whole move entry are also set on the settings
                ' object before it is registered.
                CtrlStyleInfo.Int_AfterMoveCount1 = AfterMoveCtrlInfo.IntCls_AfterMoveCount
                CtrlStyleInfo.Cls_CM_MInfo = AfterMoveCtrlInfo
                ' CindexStartNo tells the setup which detail row this entry is, starting at 1.
                ' Header and footer entries pass 0.
                InitControl_SetDenpyouCtrlInfo(CtrlStyleInfo, fieldInfo, CindexStartNo)
            Next

            ' Moving back from the first control goes to the company slip number, and moving
            ' past the last control goes to P_End_Gyousai.
            With ClsRef_DKind.Cls_CtrlMoveInfo
                ' Reached when moving back from the first registered control.
                .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                ' Reached when moving forward from the last registered control. The flag below is
                ' set together with it.
                .Cls_LastNextCtrl = P_End_Gyousai
                .BlnCls_LastNextCtrl_MoveAndReturn = True
            End With
            'スキップ項目を設定
            CtrlStyleInfo.Cls_DKind.Cls_CtrlMoveInfo.SetSkipList()

        Catch ExceptionInfo As Exception
            ' The error is shown in a message box only when the program is not running in command
            ' mode. Otherwise the exception is dropped without a message.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ExceptionInfo.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub
#End Region

End Class
