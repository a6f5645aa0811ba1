' 伝票データ定義情報の列挙（伝票種類、ヘッダー区分、取込項目の各スタイル、変換スタイル）
Partial Public Class NSD_DenpyoDataInfo

    ''' <summary>伝票種類（0-9 は伝票種コンボの並び、DenpyouUsedHeader の位置と同じ）</summary>
    Public Enum NSD_DENPYOU_KIND
        ''' <summary>
        ''' Values 0 to 10 are the same numbers as in NSD_DENPYOU_HEADER_KIND, and 0 to 9 the same
        ''' as in NSD_URIAGE_DENPYOU_HEADER_KIND, so casting between them keeps the kind for those
        ''' values.
        ''' </summary>
        D_Unknown = 0
        D_Hyakaten_01 = 1
        D_Hyakaten_02 = 2
        D_Kagu = 3
        D_Kashi = 4
        D_Gyousai = 5
        D_Type_C = 6
        D_Type_E = 7
        D_Sports = 8
        D_Turnaround = 9
        D_NyukinDenpyou = 10
        ''' <summary>
        ''' The layout variants count on from 11 to 30, so D_Hyakaten_6Line is 18 and D_Turnaround_4
        ''' is 30. None of them has a header kind with the same number.
        ''' </summary>
        D_Hyakaten_Kaitori_5Line
        D_Hyakaten_Itaku_5Line
        D_Hyakaten_Itaku_6Line
        D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing
        D_Hyakaten_Itaku_5Line_GaiMoji_Nothing
        D_Hyakaten_Kaitori_5Line_GaiMoji
        D_Hyakaten_Kaitori_6Line
        D_Hyakaten_6Line
        D_Hyakaten_Tegaki6Line
        D_Hyakaten_Type2
        D_Sports1
        D_Sports2
        D_Turnaround_1
        D_Turnaround_2
        D_Turnaround_Type
        D_Turnaround_Type_1
        D_Turnaround_Tegaki
        D_Turnaround_Tegaki_1
        D_Turnaround_3
        D_Turnaround_4
    End Enum

    ''' <summary>伝票ヘッダー区分（DenpyouUsedHeader、Cls_NoGroupItem の添字）</summary>
    Public Enum NSD_DENPYOU_HEADER_KIND
        ''' <summary>
        ''' Since 0 is a valid slot, an array indexed by this enum needs 11 elements to reach
        ''' D_NyuukinDenpyou.
        ''' </summary>
        D_Unknown = 0
        D_Hyakaten01 = 1
        D_Hyakaten02 = 2
        D_Kagu = 3
        D_Kashi = 4
        D_Gyousai = 5
        D_Type_C = 6
        D_Type_E = 7
        D_Sports = 8
        D_Turnaround = 9
        ''' <summary>
        ''' 10 lies past StrCst_Kinds, so GetNewTableData returns Nothing for this kind.
        ''' </summary>
        D_NyuukinDenpyou = 10
    End Enum

    ''' <summary>売上伝票ヘッダーの伝票区分（売上伝票ファイルの Int_DenpyouKind）</summary>
    Public Enum NSD_URIAGE_DENPYOU_HEADER_KIND
        ''' <summary>
        ''' Kind k uses StrCst_Kinds(k - 1) for its record class name, so D_Sports 8 selects
        ''' NSDTbl_Uriage_Header_Sports_Info. 0 selects no class.
        ''' </summary>
        D_Unknown = 0
        D_Hyakaten01 = 1
        D_Hyakaten02 = 2
        D_Kagu = 3
        D_Kashi = 4
        D_Gyousai = 5
        D_Type_C = 6
        D_Type_E = 7
        D_Sports = 8
        D_Turnaround = 9
        ''' <summary>
        ''' These aliases share values with the D_ members above, so comparisons treat them alike,
        ''' and ToString on 2 to 5 may return either name.
        ''' </summary>
        Hyakaten_02 = D_Hyakaten02
        Kagu = D_Kagu
        Kashi = D_Kashi
        GyouSaiKaisya = D_Gyousai
    End Enum

    ''' <summary>専用伝票の大分類（Bln_UsedLargeDenpyouKind の添字）</summary>
    Public Enum NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO
        ''' <summary>
        ''' D_Hyakaten covers two header kinds, so this numbering differs from the header kinds.
        ''' DenpyouMeisaiMoveInfo maps 1 to 1 or 2 by index, and every other value to that value
        ''' plus 1.
        ''' </summary>
        D_Unknown = 0
        D_Hyakaten = 1
        D_Kagu = 2
        D_Kashi = 3
        D_Gyousai = 4
        D_Type_C = 5
        D_Type_E = 6
        D_Sports = 7
        D_Turnaround = 8
    End Enum

    ''' <summary>入力プログラムの種類</summary>
    Public Enum NSD_DENPYOU_INPUT_PG_STYLE
        ''' <summary>
        ''' This starts at 1 and counts to 9, so STYLE_Sport is 8, the same number as D_Sports in
        ''' the header kinds.
        ''' </summary>
        STYLE_Hyakaten01 = 1
        STYLE_Hyakaten02
        STYLE_Kagu
        STYLE_Kashi
        STYLE_Gyousai
        STYLE_TypeC
        STYLE_TypeE
        STYLE_Sport
        STYLE_Turnaround
    End Enum

    ''' <summary>伝票の仕訳（売上）</summary>
    Public Enum NSD_DENPYOU_SIWAKE_STYLE
        ''' <summary>
        ''' This is the only member, and 0 is also the value of an unset variable of this type.
        ''' </summary>
        STYLE_URIAGE = 0
    End Enum

    ''' <summary>伝票の書込元（入力したデータか、取込んだデータか）</summary>
    Public Enum NSD_DENPYOU_WRITE_DATA_STYLE
        ''' <summary>
        ''' 0 is also the value of an unset variable of this type, so unset values read as input
        ''' data.
        ''' </summary>
        STYLE_INPUT_DATA = 0
        STYLE_GET_DATA = 1
    End Enum

    ''' <summary>読込データの種類（選択項目配列の添字）</summary>
    Public Enum NSDReadData_Type
        ''' <summary>
        ''' None (-1) is not a valid index. Type_Fotter is 4, so an array covering every type needs
        ''' 5 elements.
        ''' </summary>
        None = -1
        Type_HeaderMeisaiEqual = 0
        Type_HeaderFooter = 1
        Type_Header = 2
        Type_Meisai = 3
        Type_Fotter = 4
    End Enum

    Public Enum NSD_D_DDI_ITEM_DATA_FILE_STYLE
        ''' <summary>
        ''' Style_CSV is 0, so an unset field of this type reads as CSV.
        ''' </summary>
        Style_CSV = 0
        Style_Recode = 1
    End Enum

    ''' <summary>項目の種類（データ、伝票区切りのデータ確認、ダミー）</summary>
    Public Enum NSD_D_DDI_ITEM_DATA_STYLE
        Style_Data = 0
        Style_DataCheck = 1
        Style_Dummy = 2
    End Enum

    Public Enum NSD_D_DDI_ITEM_HEADER_STYLE
        Style_Header = 0
        Style_Meisai = 1
        Style_Footer = 2
    End Enum

    Public Enum NSD_D_DDI_ITEM_DISP_STYLE
        Style_NotDispPerfect = 1
    End Enum

    Public Enum NSD_D_DDI_ITEM_CTRL_STYLE
        Style_Nothing = 0
    End Enum

    ''' <summary>区切り位置での取得方法</summary>
    Public Enum NSD_D_DDI_ITEM_GET_NO_STYLE
        ''' <summary>
        ''' Members after Style_AllGet count up by one, so Style_BeforeSelectAddCrlf is 5.
        ''' </summary>
        Style_AllGet = 0
        Style_BeforeSelectNo
        Style_AfterSelectNo
        Style_BeforeSelectCutNo
        Style_AfterSelectCutNo
        Style_BeforeSelectAddCrlf
    End Enum

    Public Enum NSD_D_DDI_ITEM_ZERO_STYLE
        ''' <summary>
        ''' Style_ZeroSuppress is 1, Style_ZeroSuppress2 is 2, Style_ZeroSuppressSpace is 3 and
        ''' Style_AllZeroDataNothing is 4.
        ''' </summary>
        Style_NoChange = 0
        Style_ZeroSuppress
        Style_ZeroSuppress2
        Style_ZeroSuppressSpace
        Style_AllZeroDataNothing
    End Enum

    Public Enum NSD_D_DDI_ITEM_GET_DATA_STYLE
        ''' <summary>
        ''' With implicit numbering, Style_YMD1 is 4, Style_TIME1 is 7, Style_AddBeforeFix1 is 10
        ''' and Style_CutAddress is 14.
        ''' </summary>
        Style_NoChange = 0
        Style_CutSpace
        Style_CutBeforeSpace
        Style_CutAfterSpace
        Style_YMD1
        Style_YMD2
        Style_MD
        Style_TIME1
        Style_TIME2
        Style_TIME3
        Style_AddBeforeFix1
        Style_AddBeforeFix2
        Style_AddAfterFix1
        Style_AddAfterFix2
        Style_CutAddress
    End Enum

    ''' <summary>取込データの設定方法（上書き、前後に追加、改行付き）</summary>
    Public Enum NSD_D_DDI_ITEM_DATA_SETTING_STYLE
        ''' <summary>
        ''' Style_SetData_Before_AddCrLf is 3 and Style_SetData_After_AddCrLf is 4.
        ''' </summary>
        Style_SetData = 0
        Style_SetData_Before
        Style_SetData_After
        Style_SetData_Before_AddCrLf
        Style_SetData_After_AddCrLf
    End Enum

    Public Enum NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE
        ''' <summary>
        ''' There are 23 members numbered 0 to 22, with Style_BeforeAdd_SelectString last at 22.
        ''' </summary>
        Style_BeforeAdd_No = 0
        Style_BeforeAdd_Space
        Style_BeforeAdd_CrLf
        Style_BeforeAdd_Kanma
        Style_BeforeAdd_Dot
        Style_BeforeAdd_CenterDot
        Style_BeforeAdd_Slash
        Style_BeforeAdd_Minus
        Style_BeforeAdd_Plus
        Style_BeforeAdd_UnderBar
        Style_BeforeAdd_Koron
        Style_BeforeAdd_SemiKoron
        Style_BeforeAdd_Equal
        Style_BeforeAdd_Asterisk
        Style_BeforeAdd_And
        Style_BeforeAdd_Atto
        Style_BeforeAdd_Dollar
        Style_BeforeAdd_En
        Style_BeforeAdd_Pasent
        Style_BeforeAdd_Question
        Style_BeforeAdd_SingleQuotation
        Style_BeforeAdd_DubleQuotation
        Style_BeforeAdd_SelectString
    End Enum

    Public Enum NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE
        Style_Number = 0
        Style_Alfabet = 1
    End Enum

    ''' <summary>条件の比較式</summary>
    Public Enum NSD_D_DDI_FORMULA_NO
        NO_Equal = 0
        NO_NotEqual = 1
    End Enum

    ''' <summary>自動計算の演算</summary>
    Public Enum NSD_D_DDI_ITEM_FormulaNo
        ''' <summary>
        ''' Formula_Minus is 1, Formula_Multiplication is 2 and Formula_Division is 3.
        ''' </summary>
        Formula_Plus = 0
        Formula_Minus
        Formula_Multiplication
        Formula_Division
    End Enum

    Public Enum NSD_CONVERT_DATAGET_CHECKMARK_STYLE
        Style_NotCheck = 0
        Style_Check = 1
    End Enum

    Public Enum NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE
        Style_SelectMark = 0
        Style_JisyaDenpyouNo = 1
    End Enum

    '取引先の変換（取込データのどの値で取引先を探すか）
    Public Enum NSD_CONVERT_CUSTOMER_Hyakaten01
        ''' <summary>
        ''' In most of these customer and goods enums, 0 means no lookup, and each key is followed
        ''' by its _Torikomi variant at the next value. For example, Style_HyakatenCode is 1 and
        ''' Style_HyakatenCode_Torikomi is 2.
        ''' </summary>
        Style_NotGet = 0
        Style_HyakatenCode
        Style_HyakatenCode_Torikomi
        Style_MiseBetu
        Style_MiseBetu_Torikomi
    End Enum

    '値は Connect_Customer の分岐に合わせる(3,4:店コード 5:IDコードの取込コード)
    Public Enum NSD_CONVERT_CUSTOMER_Hyakaten02
        Style_NotGet = 0
        Style_HyakatenCode
        Style_HyakatenCode_Torikomi
        Style_MiseCode
        Style_MiseCode_Torikomi
        ''' <summary>
        ''' Here the _Torikomi member comes first, so Style_IDCode_Torikomi is 5 and Style_IDCode is
        ''' 6. Reordering members renumbers them and breaks the mapping the comment above describes.
        ''' </summary>
        Style_IDCode_Torikomi
        Style_IDCode
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_Kagu
        Style_NotGet = 0
        Style_TName
        Style_TName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_Kashi
        Style_NotGet = 0
        ''' <summary>
        ''' The only lookup here is 1, a _Torikomi key with no plain partner.
        ''' </summary>
        Style_ECode_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_Gyousai
        Style_NotGet = 0
        Style_TName
        Style_TName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_TypeC
        Style_NotGet = 0
        Style_TName
        Style_TName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_TypeE
        Style_NotGet = 0
        Style_TName
        Style_TName_Torikomi
        ''' <summary>
        ''' Style_OderCode is 3 and Style_OderCode_Torikomi is 4.
        ''' </summary>
        Style_OderCode
        Style_OderCode_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_Sports
        Style_NotGet = 0
        Style_TName
        Style_TName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_CUSTOMER_Turnaround
        Style_NotGet = 0
        Style_MiseCode
        Style_MiseCode_Torikomi
    End Enum

    '商品の変換（取込データのどの値で商品を探すか）
    Public Enum NSD_CONVERT_GOODS_Hyakaten01
        ''' <summary>
        ''' Style_Torikomi_B (5) and Style_Torikomi_C (6) have no plain partner. The last four
        ''' members, 7 to 10, are not key and _Torikomi pairs.
        ''' </summary>
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_A
        Style_A_Torikomi
        Style_Torikomi_B
        Style_Torikomi_C
        Style_Love
        Style_Yama_Choubo
        Style_Yama_DaiTousan
        Style_Yama_Mitumori
    End Enum

    Public Enum NSD_CONVERT_GOODS_Hyakaten02
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_SyouhinCode
        Style_SyouhinCode_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_Kagu
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_Kikaku
        Style_Kikaku_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_Kashi
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_CommonCode
        Style_CommonCode_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_Gyousai
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_TypeC
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_TypeE
        Style_NotGet = 0
        Style_SyouhinName
        Style_SyouhinName_Torikomi
        Style_SyouhinCode
        Style_SyouhinCode_Torikomi
        Style_Kataban
        Style_Kataban_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_Sports
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_HinBan
        Style_HinBan_Torikomi
    End Enum

    Public Enum NSD_CONVERT_GOODS_Turnaround
        Style_NotGet = 0
        Style_HinName
        Style_HinName_Torikomi
        Style_Kikaku
        Style_Kikaku_Torikomi
        Style_GoodsCode
        Style_GoodsCode_Torikomi
        ''' <summary>
        ''' Style_GoodsCode1_GoodsCode is 7, and Style_GoodsCode2_Torikomi is the last member at 10.
        ''' </summary>
        Style_GoodsCode1_GoodsCode
        Style_GoodsCode1_Torikomi
        Style_GoodsCode2_GoodsCode
        Style_GoodsCode2_Torikomi
    End Enum

End Class
