/*
 * Builds field definitions and input rules for the customer-common, goods-common, sales-header and
 * sales-detail tables. It does this by reflection over nested *_TextIndex enums chosen by table
 * number and layout. GetTableFieldName derives each field's data-field name, control kind,
 * character class and link target from its enum member name. NewInputInfo turns these into input
 * entries with caption, visibility, read-only flag and IME mode. Init_InputInfo caches the entries
 * by table and layout, and the indexer reads that cache or builds afresh. TableCtrlIndex records
 * each table's current layout, which later calls use when they pass layout -1.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace TblWrite
{
    /// <summary>
    /// テーブルの項目定義(登録項目): テーブルとレイアウト(伝票の種類)毎の項目名、コントロールの添字、入力の決まり。
    /// 項目は *_TextIndex 列挙の並び(テキストボックス TextBoxCount 個の後にチェックボックス CheckBoxCount 個)。
    /// </summary>
    public partial class CYRIBEXSystemTableWrite
    {
        #region Enum 定義

        /// <summary>伝票の債権の種類</summary>
        public enum NSD_DENPYOU_SAIKEN_STYLE { STYLE_Uriage = 0, STYLE_Nyukin, STYLE_Siire, STYLE_Siharai }

        /// <summary>GetTableFieldMaxCount で数える項目</summary>
        public enum NSD_MAX_INDEX_STYLE { Style_TextBoxCount = 0, Style_CheckBoxCount, Style_All }

        /// <summary>ヘッダー・フッターの数え方</summary>
        public enum NSD_HEADER_FOOTER_MAX_INDEX_STYLE { Style_Normal = 0 }

        /// <summary>項目の入力コントロール</summary>
        public enum NSD_INPUT_CONTROL_KIND { Kind_TextBox = 0, Kind_CheckBox }

        /// <summary>必須入力</summary>
        public enum NSD_NecessaryInput_Style { Style_OFF = 0, Style_ON, Style_FixON }

        /// <summary>特別な入力(リンク先のID、コンボボックスの値)</summary>
        public enum NSD_INPUT_SPECIALLY_STYLE { Style_Normal = 0, Style_SetIDValue, Style_SetComboBoxValue }

        /// <summary>売上伝票ヘッダーのレイアウト(伝票ヘッダーの種類と同じ値)</summary>
        public enum NSD_Uriage_Denpyou_Head_Index { Type_Hyakaten01_Info = 1, Type_Hyakaten02_Info, Type_Kagu_Info, Type_Kashi_Info, Type_GyousaiInfo, Type_C_Info, Type_E_Info, Type_Sports_Info, Type_Turnaround_Info }

        /// <summary>取引先共通情報の Int64_LinkDataID の添字-1(0 が共通情報自身)</summary>
        public enum NSD_CustomerCommonInfo_LinkDataID
        {
            /// <summary>
            /// Value + 1 is the Int64_LinkDataID index. ID_CustomerCommonInfo is -1, giving slot 0;
            /// ID_CustomerHyakaten1Info is 0, giving slot 1; ID_UNKNOWN, -2, gives -1, which is no
            /// slot.
            /// </summary>
            ID_UNKNOWN = -2, ID_CustomerCommonInfo, ID_CustomerHyakaten1Info, ID_CustomerHyakaten02Info, ID_CustomerKaguInfo, ID_CustomerKashiInfo,
            ID_CustomerGyousaiInfo, ID_CustomerTypeCInfo, ID_CustomerTypeEInfo, ID_CustomerSportsInfo, ID_CustomerTurnaroundInfo, ID_CustomerOtodokeListInfo
        }

        /// <summary>商品共通情報の Int64_LinkDataID の添字-1(0 が共通情報自身)</summary>
        public enum NSD_GoodsCommonInfo_LinkDataID
        {
            /// <summary>
            /// Same numbering as the customer enum: ID_GoodsCommonInfo is -1 (slot 0) and
            /// ID_GoodsYubinInfo is 12 (slot 13).
            /// </summary>
            ID_UNKNOWN = -2, ID_GoodsCommonInfo, ID_GoodsHyakaten1Info, ID_GoodsHyakaten02Info, ID_GoodsKaguInfo, ID_GoodsKashiInfo, ID_GoodsGyousaiInfo,
            ID_GoodsTypeCInfo, ID_GoodsTypeEInfo, ID_GoodsSportsInfo, ID_GoodsTurnaroundInfo, ID_GoodsYamatoInfo, ID_GoodsSagawaInfo, ID_GoodsSeinouInfo, ID_GoodsYubinInfo
        }

        #endregion

        #region 項目情報クラス

        /// <summary>項目1つの入力の決まり</summary>
        public class NSDTableItemInputInfo_Entry
        {
            /// <summary>項目名(必須入力などのメッセージに出る。名前の無い項目は列挙の名前 Txt_XXX)</summary>
            public string Str_Name;
            public NSD_INPUT_CONTROL_KIND Int_ControlKind;
            /// <summary>
            /// Set by NewInputInfo for hidden fields and for the row number.
            /// </summary>
            public bool Txt_ReadOnly;
            /// <summary>入力プログラムに表示する</summary>
            public bool Bln_InputPgVisible = true;
            /// <summary>入力できる文字(0:制限なし 1:数字 2:日付)</summary>
            public int Txt_InputString;
            /// <summary>
            /// NewInputInfo replaces NoControl with Disable, Off or Hiragana from the field's
            /// character class and name.
            /// </summary>
            public ImeMode Txt_IMEMode = ImeMode.NoControl;
            public NSD_NecessaryInput_Style Int_NecessaryInput = NSD_NecessaryInput_Style.Style_OFF;
            public NSD_INPUT_SPECIALLY_STYLE Int_Specially_InputStyle = NSD_INPUT_SPECIALLY_STYLE.Style_Normal;
        }

        /// <summary>テーブルとレイアウトの全項目の入力の決まり</summary>
        public class NSDTableItemInputInfo
        {
            /// <summary>
            /// Indexed by field number, from 0 to GetTableFieldMaxCount's Style_All value.
            /// </summary>
            public NSDTableItemInputInfo_Entry[] Items;
        }

        /// <summary>項目番号からコントロールの添字(テキストボックス、チェックボックスそれぞれ0から)</summary>
        public class NSDTableItemIndexInfo
        {
            /// <summary>
            /// Indexed by field number. Text boxes count 0, 1, 2 and so on, and check boxes restart
            /// at 0 after them.
            /// </summary>
            public int[] Items;
        }

        /// <summary>項目1つの定義</summary>
        public class NSD_PG_TableFieldInfo
        {
            /// <summary>列挙の名前(Txt_XXX)</summary>
            public string Str_Name;
            /// <summary>行データのフィールド名(Str_XXX)</summary>
            public string Str_InsideName;
            public int Int_FieldNo;
            public NSD_INPUT_CONTROL_KIND Int_ControlKind;
            /// <summary>0:ヘッダー 1:明細 2:フッター</summary>
            public int Int_HeaderMeisaiStyle;
            /// <summary>リンク先のテーブル番号(-1 で無し)</summary>
            public int Int_LinkTableNo = -1;
            /// <summary>リンク先の項目番号</summary>
            public string Str_LinkFieldNo;
            /// <summary>
            /// Starts true and is not changed by GetTableFieldName.
            /// </summary>
            public bool Bln_CtrlDataInput = true;
            /// <summary>キー移動の読み飛ばしグループ(-1 で無し)</summary>
            public int Int_SkipGroupNo = -1;
            public string Str_ComboBoxContents;
            public NSD_NecessaryInput_Style Int_NecessaryInput;
            public NSD_INPUT_SPECIALLY_STYLE Int_Specially_InputStyle;
            /// <summary>入力できる文字(NSDTableItemInputInfo_Entry と同じ)</summary>
            public int Txt_InputString;
        }

        #endregion

        // NSDSystemTable.TableNo の値(このライブラリは NSDLibrary より先に作られる)
        private const int Tbl_CustomerCommonInfo = 3, Tbl_GoodsCommonInfo = 14, Tbl_CustomerGroup = 28, Tbl_UriageDenpyou = 37, Tbl_UriageMeisai = 38;

        /// <summary>
        /// Layout n selects entry n - 1, matching NSD_Uriage_Denpyou_Head_Index: layout 3 is
        /// Type_Kagu_Info and gives "Kagu".
        /// </summary>
        private static readonly string[] StrCst_Kinds = { "Hyakaten01", "Hyakaten02", "Kagu", "Kashi", "Gyousai", "TypeC", "TypeE", "Sports", "Turnaround" };

        /// <summary>項目の日本語名(列挙の名前 Txt_XXX 毎、どの伝票の種類でも同じ)。画面の項目名、ステータスバー、メッセージ、レイアウトの項目一覧、印刷の見出しになる</summary>
        private static readonly Dictionary<string, string> StrCst_Captions = new Dictionary<string, string>
        {
            { "Txt_JisyaDenpyouNo", "自社伝票番号" }, { "Txt_AitesakiDenpyouNo", "相手先伝票番号" }, { "Txt_KariDenpyouNo", "仮伝票No" }, { "Txt_KanrenDenpyouNo", "関連伝票No" }, { "Txt_TorikomiDenpyouNo", "取込伝票番号" }, { "Txt_TorikomiDenpyouGyou", "取込伝票行" }, { "Txt_DenpyouRows", "伝票行数" },
            { "Txt_CustomerLinkNo", "得意先コード" }, { "Txt_CustomerName", "得意先名" }, { "Txt_CustomerName1", "得意先名1" }, { "Txt_TokuisakiName", "得意先名称" }, { "Txt_TorihikisakiCode", "取引先コード" }, { "Txt_TorihikisakiName", "取引先名" }, { "Txt_TorihikisakiKbun", "取引先区分" }, { "Txt_TorihikiKbun", "取引区分" },
            { "Txt_DenpyouDay", "伝票日付" }, { "Txt_DenpyouMDDay", "伝票月日" }, { "Txt_DenpyouBi", "伝票日" }, { "Txt_UriDate", "売上日" }, { "Txt_UriageDay", "売上日付" }, { "Txt_SeikyuDay", "請求日" }, { "Txt_SeikyuBi2Day", "請求日2" }, { "Txt_SeikyuBi3Day", "請求日3" }, { "Txt_Sime", "締め" }, { "Txt_KaisyuSimeDay", "回収締日" }, { "Txt_UriageSimeDay", "売上締日" },
            { "Txt_JuchuuDate", "受注日付" }, { "Txt_NouhinDate", "納品日付" }, { "Txt_ShukkaShijiDay", "出荷指示日付" }, { "Txt_ShukkaDate", "出荷日付" }, { "Txt_ExtDate", "拡張日付" }, { "Txt_CheckList6Day", "チェックリスト6日付" }, { "Txt_KaiteiDate", "単価改訂日" }, { "Txt_OrosiNewDay", "卸新日" }, { "Txt_SyoumiDay", "正味日" }, { "Txt_DataInputLastDay", "入力更新日時" },
            { "Txt_DenpyouSubKind", "伝票種別" }, { "Txt_DenpyoKbn", "伝票区分" }, { "Txt_DenpyouKbn", "納品書区分" }, { "Txt_NouhinKbn", "納品区分" }, { "Txt_UntinKbn", "運賃区分" }, { "Txt_UnsouHouhou", "運送方法" }, { "Txt_SiireKeitai", "仕入形態" }, { "Txt_SeikyuBunrui", "請求分類" }, { "Txt_UriageHenkan", "売上変換" }, { "Txt_CalcStyle", "計算方法" }, { "Txt_ZeiKomiKeta", "税込桁" },
            { "Txt_HyakatenCode", "百貨店コード" }, { "Txt_HyakatenName", "百貨店名" }, { "Txt_MiseCode", "店コード" }, { "Txt_MiseBetu", "店別" }, { "Txt_ShopCode", "店コード" }, { "Txt_ShopName", "店名" }, { "Txt_SyaName", "社名" }, { "Txt_NouhinArea", "納品場所" }, { "Txt_MisedasiArea", "店出し場所" }, { "Txt_MisedashiArea", "店出し場所" }, { "Txt_UribaArea", "売場" }, { "Txt_NaisenTEL", "内線電話" },
            { "Txt_Tantousya", "担当者" }, { "Txt_TantousyaCode", "担当者コード" }, { "Txt_TantoName", "担当者名" }, { "Txt_JisyaTantouCode", "自社担当者コード" }, { "Txt_BukaCode", "部課コード" }, { "Txt_JisyaBukaCode", "自社部課コード" }, { "Txt_EigyoubuCode", "営業部コード" }, { "Txt_EigyousyoCode", "営業所コード" }, { "Txt_EigyousyoName", "営業所名" }, { "Txt_JuugyousyaCode", "従業者コード" }, { "Txt_KyotenCode", "拠点コード" },
            { "Txt_OderName", "注文者名" }, { "Txt_OderNo", "注文No" }, { "Txt_OderShopCode", "注文店コード" }, { "Txt_OderShopName", "注文店名" }, { "Txt_JuryoukakuninCode", "受領確認コード" }, { "Txt_JuryoukakuninName", "受領確認者名" }, { "Txt_OtodokeCode", "届先コード" }, { "Txt_OtodokesakiCode", "届先コード" }, { "Txt_OtodokesakiName", "届先名" }, { "Txt_OtodokesakiAddress", "届先住所" },
            { "Txt_1Code", "1コード" }, { "Txt_3Code", "3コード" }, { "Txt_ChainCode", "チェーンコード" }, { "Txt_MakerCode", "メーカーコード" }, { "Txt_CommonCode", "共通コード" }, { "Txt_IDCode", "IDコード" }, { "Txt_BR", "項目BR" }, { "Txt_HinbetuNo", "品別番号" }, { "Txt_HinNo", "品番" }, { "Txt_HinBan", "品番" }, { "Txt_BunruiCode", "分類コード" }, { "Txt_BunruiCodeA", "分類コードA" }, { "Txt_BunruiCodeB", "分類コードB" },
            { "Txt_Syubetu1", "種別1" }, { "Txt_Syubetu2", "種別2" }, { "Txt_Nefuda", "値札" }, { "Txt_NefudaHouhou", "値札方法" }, { "Txt_TNaosi", "T直し" }, { "Txt_T_HN_Naosi", "T_HN直し" }, { "Txt_TaxRate_Naigai_Kbn", "税率内外区分" }, { "Txt_SeisanKubun1", "精算区分1" }, { "Txt_SeisanKubun2", "精算区分2" }, { "Txt_SeisanKubun3", "精算区分3" }, { "Txt_CheckList1", "チェックリスト1" }, { "Txt_CheckList2", "チェックリスト2" },
            { "Txt_Tekiyo", "摘要" }, { "Txt_Bikou", "備考" }, { "Txt_MeisaiBikou", "明細備考" }, { "Txt_Memo", "メモ" }, { "Txt_Title_Field_A", "見出しA" }, { "Txt_Contens_Field_A", "内容A" }, { "Txt_WkData", "ワークデータ" }, { "Txt_Yobi1", "予備1" }, { "Txt_Yobi2", "予備2" }, { "Txt_Yobi3", "予備3" }, { "Txt_Yobi4", "予備4" },
            { "Txt_TotalSuu", "数量合計" }, { "Txt_TeiseiTotalSuu", "訂正数量合計" }, { "Txt_TotalNouhinSuu", "納品数合計" }, { "Txt_TeiseiTotalNouhinSuu", "訂正納品数合計" }, { "Txt_TotalCase", "ケース合計" }, { "Txt_TotalCaseSuu", "ケース数合計" }, { "Txt_TotalNiawaseCaseSuu", "荷合ケース数合計" }, { "Txt_TotalBallSuu", "ボール数合計" }, { "Txt_TotalNiawaseBallSuu", "荷合ボール数合計" }, { "Txt_TotalHinSuu", "品数合計" },
            { "Txt_TotalGenka", "原価合計" }, { "Txt_TeiseiTotalGenka", "訂正原価合計" }, { "Txt_TotalBaika", "売価合計" }, { "Txt_TeiseiTotalBaika", "訂正売価合計" }, { "Txt_GenkaGoukeiKin", "原価合計金額" }, { "Txt_SotoGoukeiKin", "外税合計金額" }, { "Txt_GrandTotal", "総合計" }, { "Txt_ZeinukiKin", "税抜金額" }, { "Txt_DenpyouGenka", "伝票原価" }, { "Txt_TeiseiDenpyouGenka", "訂正伝票原価" }, { "Txt_DenpyouBaika", "伝票売価" }, { "Txt_TeiseiDenpyouBaika", "訂正伝票売価" },
            { "Txt_TaxKind", "税区分" }, { "Txt_Tax", "消費税" }, { "Txt_TaxGaku", "税額" }, { "Txt_TaxParValue", "消費税額" }, { "Txt_TeiseiTaxParValue", "訂正消費税額" }, { "Txt_TaxInsideRate", "内税率" }, { "Txt_TaxInterestWithin", "内税額" }, { "Txt_UtizeiRitu", "内税率" }, { "Txt_SotozeiRitu", "外税率" }, { "Txt_TaxGenka", "原価消費税" }, { "Txt_TeiseiTaxGenka", "訂正原価消費税" }, { "Txt_TaxBaika", "売価消費税" }, { "Txt_TeiseiTaxBaika", "訂正売価消費税" },
            { "Txt_TaxGenkaKin1", "課税原価" }, { "Txt_TaxGenkaKin2", "非課税原価" }, { "Txt_TaxGenkaKin3", "対象外原価" }, { "Txt_TaxBaikaKin1", "課税売上" }, { "Txt_TaxBaikaKin2", "非課税売上" }, { "Txt_TaxBaikaKin3", "対象外売上" },
            { "Txt_DAtamagaki_LinkNo", "伝票頭書リンクNo" }, { "Txt_GyouNo", "行No" }, { "Txt_GyouSaisyuSwitch", "行最終スイッチ" }, { "Txt_Goods_LinkNo", "商品リンクNo" }, { "Txt_GoodsCode", "商品コード" }, { "Txt_GoodsName", "商品名" }, { "Txt_GoodsKubun", "商品区分" }, { "Txt_HinName", "品名" }, { "Txt_Kikaku", "規格" }, { "Txt_KataBan", "型番" }, { "Txt_Color", "カラー" }, { "Txt_Size", "サイズ" }, { "Txt_Size1", "サイズ1" }, { "Txt_Size2", "サイズ2" }, { "Txt_Size3", "サイズ3" }, { "Txt_Size4", "サイズ4" }, { "Txt_Space", "スペース" },
            { "Txt_Suu", "数量" }, { "Txt_HatyuSuu", "発注数" }, { "Txt_TeiseiSuu", "訂正数" }, { "Txt_NouhinSuu", "納品数" }, { "Txt_IriSuu", "入数" }, { "Txt_Case", "ケース" }, { "Txt_CaseSuu", "ケース数" }, { "Txt_NiawaseCaseSuu", "荷合ケース数" }, { "Txt_BallSuu", "ボール数" }, { "Txt_NiawaseBallSuu", "荷合ボール数" }, { "Txt_Unit", "単位" }, { "Txt_Hikiai", "引合" }, { "Txt_Syougou", "照合" }, { "Txt_Kbun", "区分" }, { "Txt_KubunA", "区分A" }, { "Txt_KubunB", "区分B" }, { "Txt_MeisaiCheck", "チェック" },
            { "Txt_Tanka", "単価" }, { "Txt_Kin", "金額" }, { "Txt_GenkaTanka", "原価単価" }, { "Txt_GenkaKin", "原価金額" }, { "Txt_TeiseiGenkaKin", "訂正原価金額" }, { "Txt_BaikaTanka", "売価単価" }, { "Txt_BaikaKin", "売価金額" }, { "Txt_TeiseiBaikaKin", "訂正売価金額" }, { "Txt_NoTaxTanka", "税抜単価" },
            { "Txt_Goods_CaseContents", "内容2" }, { "Txt_Goods_Case_Tanka", "ケース単価" }, { "Txt_Goods_Case_GenkaTanka", "ケース原価単価" }, { "Txt_Goods_Case_Irisuu1", "ケース入数1" }, { "Txt_Goods_Case_Irisuu2", "ケース入数2" }, { "Txt_Goods_BoolContents", "内容1" }, { "Txt_Goods_Bool_Tanka", "ボール単価" }, { "Txt_Goods_Bool_GenkaTanka", "ボール原価単価" }, { "Txt_Goods_Bool_Irisuu1", "ボール入数1" }, { "Txt_Goods_Bool_Irisuu2", "ボール入数2" },
            { "Txt_Goods_Bara_Tanka", "バラ単価" }, { "Txt_Goods_Bara_GenkaTanka", "バラ原価単価" }, { "Txt_Goods_Bara_Irisuu", "バラ入数" }, { "Txt_TagNo", "タグ番号" }, { "Txt_GvNum", "GV番号" }, { "Txt_SezMM", "製造年月" }, { "Txt_CCName", "CC名" }, { "Txt_Gift", "ギフト" }, { "Txt_Amti", "項目AMTI" }, { "Txt_Sopr", "項目SOPR" }, { "Txt_Syohi1", "諸費1" }, { "Txt_Syohi2", "諸費2" }, { "Txt_Syohi3", "諸費3" }, { "Txt_Syohi4", "諸費4" }, { "Txt_Syohi5", "諸費5" },
            { "Txt_Label2", "ラベル2" }, { "Txt_Label3", "ラベル3" }, { "Txt_Label4", "ラベル4" }, { "Txt_Label5", "ラベル5" }, { "Txt_Label6", "ラベル6" }, { "Txt_Label7", "ラベル7" }, { "Txt_Label8", "ラベル8" },
            { "Txt_Meisai_Field_A", "明細項目A" }, { "Txt_Field_A", "項目A" }, { "Txt_Field_B", "項目B" }, { "Txt_Field_C", "項目C" }, { "Txt_Field_D", "項目D" }, { "Txt_Field_E", "項目E" }, { "Txt_Field_F", "項目F" }, { "Txt_Field_G", "項目G" }, { "Txt_Field_H", "項目H" }, { "Txt_Field_I", "項目I" }, { "Txt_Field_J", "項目J" }, { "Txt_Field_K", "項目K" }, { "Txt_Field_L", "項目L" }, { "Txt_Turnaround27", "項目27" },
            { "Txt_HeadField11", "ヘッダー項目11" }, { "Txt_HeadField12", "ヘッダー項目12" }, { "Txt_HeadField13", "ヘッダー項目13" }, { "Txt_HeadField14", "ヘッダー項目14" }, { "Txt_FooterField21", "フッター項目21" }, { "Txt_FooterField22", "フッター項目22" }, { "Txt_FooterField29", "フッター項目29" }, { "Txt_FooterField30", "フッター項目30" }, { "Txt_FooterField31", "フッター項目31" }, { "Txt_FooterField32", "フッター項目32" },
            { "Txt_HeadItem46", "ヘッダー項目46" }, { "Txt_HeadItem47", "ヘッダー項目47" }, { "Txt_HeadItem48", "ヘッダー項目48" }, { "Txt_HeadItem49", "ヘッダー項目49" }, { "Txt_HeadItem50", "ヘッダー項目50" }, { "Txt_HeadItem51", "ヘッダー項目51" }, { "Txt_HeadItem52", "ヘッダー項目52" }, { "Txt_HeadItem53", "ヘッダー項目53" }, { "Txt_HeadItem54", "ヘッダー項目54" }, { "Txt_HeadItem55", "ヘッダー項目55" }, { "Txt_HeadItem56", "ヘッダー項目56" }, { "Txt_HeadItem57", "ヘッダー項目57" },
            { "Txt_HeadItem58", "ヘッダー項目58" }, { "Txt_HeadItem59", "ヘッダー項目59" }, { "Txt_HeadItem60", "ヘッダー項目60" }, { "Txt_FootItem21", "フッター項目21" }, { "Txt_FootItem22", "フッター項目22" }, { "Txt_FootItem24", "フッター項目24" }, { "Txt_FootItem26", "フッター項目26" }, { "Txt_FootItem27", "フッター項目27" }, { "Txt_FootItem28", "フッター項目28" }, { "Txt_FootSalesDay", "フッター売上日" }, { "Txt_FootBillingDay", "フッター請求日" }, { "Txt_FootExpirationDay", "フッター期限日" },
            { "Txt_MeisaiItem21", "明細項目21" }, { "Txt_MeisaiItem22", "明細項目22" }, { "Txt_MeisaiItem23", "明細項目23" }, { "Txt_MeisaiItem24", "明細項目24" }, { "Txt_MeisaiItem25", "明細項目25" }, { "Txt_MeisaiItem26", "明細項目26" }, { "Txt_MeisaiItem27", "明細項目27" }, { "Txt_Meisai22", "明細項目22" }, { "Txt_Meisai23", "明細項目23" }, { "Txt_Meisai24", "明細項目24" }, { "Txt_Meisai25", "明細項目25" }, { "Txt_Meisai26", "明細項目26" }, { "Txt_Meisai27", "明細項目27" }, { "Txt_Meisai28", "明細項目28" }, { "Txt_Meisai29", "明細項目29" },
            { "Txt_No", "コード" }, { "Txt_Name", "名称" }, { "Txt_RName", "略称" }, { "Txt_Tanka1", "単価1" }, { "Txt_GenkaTanka1", "原価単価1" }, { "Txt_Irisuu1", "入数1" },
            // 項目番号の無い行データの項目(印刷の見出し)
            { "Txt_Goods_ReadNo", "読込商品コード" }, { "Txt_Day01", "日付1" }, { "Txt_Day02", "日付2" }, { "Txt_1CodeECode", "1コード(E)" }, { "Txt_1CodeName", "1コード名" }, { "Txt_3CodeECode", "3コード(E)" }, { "Txt_3CodeName", "3コード名" }, { "Txt_ChainCodeECode", "チェーンコード(E)" }, { "Txt_ChainCodeName", "チェーン名" }, { "Txt_OtodokeCodeECode", "届先コード(E)" }, { "Txt_OtodokeCodeName", "届先名" }, { "Txt_TokuisakiNameECode", "得意先名称(E)" },
        };

        /// <summary>項目の日本語名(列挙の名前 Txt_XXX でも行データのフィールド名 Str_XXX・Date_XXX でも引ける。無ければ null)</summary>
        public static string GetFieldCaption(string name)
        {
            string caption;
            // The prefix up to the first underscore is replaced with "Txt_". So "Str_GoodsCode"
            // and "Txt_GoodsCode" both give 商品コード, and "Date_DenpyouDay" gives 伝票日付. A name
            // without an underscore is prefixed whole.
            return StrCst_Captions.TryGetValue("Txt_" + name.Substring(name.IndexOf('_') + 1), out caption) ? caption : null;
        }

        /// <summary>
        /// The key packs the table number into the high 32 bits and the layout into the low 32
        /// bits, as in Init_InputInfo. It is filled by Init_InputInfo and read by the indexer.
        /// </summary>
        private readonly Dictionary<long, NSDTableItemInputInfo> ClsCls_InputInfo = new Dictionary<long, NSDTableItemInputInfo>();
        /// <summary>
        /// Table number to its last layout passed to TableCtrlIndex. GetTableFieldName and
        /// IsDenpyouInputTextBox read it when given layout -1.
        /// </summary>
        private readonly Dictionary<int, int> ClsCls_NowLayout = new Dictionary<int, int>();

        /// <summary>テーブルとレイアウトの項目の列挙(無ければ null)</summary>
        private static Type GetTextIndexType(int tableNo, int layout)
        {
            string name = null;
            // The two common tables ignore the layout, so any layout value finds their enum.
            if (tableNo == Tbl_CustomerCommonInfo) name = "NSD_CustomerCommonInfo_TextIndex";
            else if (tableNo == Tbl_GoodsCommonInfo) name = "NSD_GoodsCommonInfo_TextIndex";
            else if ((tableNo == Tbl_UriageDenpyou || tableNo == Tbl_UriageMeisai) && layout >= 1 && layout <= StrCst_Kinds.Length)
            {
                // Layouts 1 to 9 choose the kind. For example, layout 6 gives "TypeC": table 37
                // gives NSD_Uriage_Header_TypeC_Info_TextIndex and table 38 gives
                // CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex. Layout 1 for table 38 gives
                // NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.
                string kind = StrCst_Kinds[layout - 1];
                name = tableNo == Tbl_UriageDenpyou ? "NSD_Uriage_Header_" + kind + "_Info_TextIndex"
                     : (kind == "TypeC" || kind == "TypeE") ? "CYRIBEX_Uriage_Meisai_" + kind + "_Info_TextIndex"
                     : "NSD_Uriage_Meisai_" + kind + "_Info_TextIndex";
            }
            // Looks up a public nested type of this class by name. The result is null when no type
            // has that name, and callers treat that as a table without fields.
            return name == null ? null : typeof(CYRIBEXSystemTableWrite).GetNestedType(name);
        }

        private static int GetEnumValue(Type type, string name)
        {
            // Enum.Parse throws ArgumentException if the member name is absent. The unboxing cast
            // also needs the enum's underlying type to be int.
            return (int)Enum.Parse(type, name);
        }

        /// <summary>項目数(テキストボックス、チェックボックス)、Style_All は最後の項目番号(呼出し元は 0 To それ で回す)。項目の無いテーブルは0(Style_All は -1)</summary>
        public int GetTableFieldMaxCount(int tableNo, int layout, NSD_MAX_INDEX_STYLE style, NSD_HEADER_FOOTER_MAX_INDEX_STYLE headerFooterStyle)
        {
            Type type = GetTextIndexType(tableNo, layout);
            // For tables without fields, Style_All gives -1, so a caller's loop from 0 to the
            // result runs zero times.
            if (type == null) return style == NSD_MAX_INDEX_STYLE.Style_All ? -1 : 0;
            int text = GetEnumValue(type, "TextBoxCount"), check = GetEnumValue(type, "CheckBoxCount");
            switch (style)
            {
                case NSD_MAX_INDEX_STYLE.Style_TextBoxCount: return text;
                case NSD_MAX_INDEX_STYLE.Style_CheckBoxCount: return check;
                // With 30 text boxes and 5 check boxes, Style_All gives 34, the last field number.
                // Text boxes are 0 to 29 and check boxes 30 to 34.
                default: return text + check - 1;
            }
        }

        /// <summary>項目番号 fieldNo の定義を fieldInfo に入れ、行データのフィールド名を返す(無ければ null)</summary>
        public string GetTableFieldName(int tableNo, int fieldNo, ref NSD_PG_TableFieldInfo fieldInfo, int layout = -1)
        {
            fieldInfo = null;
            // If TableCtrlIndex has not been called for this table, TryGetValue leaves layout at
            // 0. That still works for the two common tables but returns null for the sales tables,
            // which need layouts 1 to 9.
            if (layout == -1) ClsCls_NowLayout.TryGetValue(tableNo, out layout);
            Type type = GetTextIndexType(tableNo, layout);
            // Field numbers outside 0 to the last field number return null with fieldInfo left
            // null.
            if (type == null || fieldNo < 0 || fieldNo > GetTableFieldMaxCount(tableNo, layout, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)) return null;
            // StartIndex などは項目と同じ値を持つので、項目(Txt_)の名前を選ぶ
            string name = Array.Find(Enum.GetNames(type), n => n.StartsWith("Txt_") && GetEnumValue(type, n) == fieldNo);
            // The name is the first Txt_ member whose value equals fieldNo. A name ending in "Day"
            // maps to Date_..., so Txt_DenpyouDay becomes Date_DenpyouDay; anything else maps to
            // Str_..., so Txt_UriDate becomes Str_UriDate. Numbers below TextBoxCount are text
            // boxes, and the sales-detail table is marked 1 (detail) while other tables are marked
            // 0 (header).
            fieldInfo = new NSD_PG_TableFieldInfo
            {
                Str_Name = name,
                Str_InsideName = (name.EndsWith("Day") ? "Date_" : "Str_") + name.Substring(name.IndexOf('_') + 1),
                Int_FieldNo = fieldNo,
                Int_ControlKind = fieldNo < GetEnumValue(type, "TextBoxCount") ? NSD_INPUT_CONTROL_KIND.Kind_TextBox : NSD_INPUT_CONTROL_KIND.Kind_CheckBox,
                Int_HeaderMeisaiStyle = tableNo == Tbl_UriageMeisai ? 1 : 0,
            };
            // Character class: names ending in "Day" are dates (2). Numeric (1) covers suffixes
            // Suu or Kin; names containing Irisuu, Tanka or Total; and Txt_Tax or Txt_TeiseiTax
            // prefixes, with Txt_TaxKind staying 0. Because && binds before ||, the Txt_TaxKind
            // exclusion applies only to the Txt_Tax test.
            if (name.EndsWith("Day")) fieldInfo.Txt_InputString = 2;
            else if (name.EndsWith("Suu") || name.Contains("Irisuu") || name.Contains("Tanka") || name.EndsWith("Kin") || name.Contains("Total") || name.StartsWith("Txt_Tax") && name != "Txt_TaxKind" || name.StartsWith("Txt_TeiseiTax")) fieldInfo.Txt_InputString = 1;
            // 伝票日付は必須(取込・書込の前に WriteData_Check が確かめる)
            if (name == "Txt_DenpyouDay") fieldInfo.Int_NecessaryInput = NSD_NecessaryInput_Style.Style_ON;
            // The three link fields point to the goods-common, customer-common and customer-group
            // tables; every other field keeps -1.
            if (name == "Txt_Goods_LinkNo") fieldInfo.Int_LinkTableNo = Tbl_GoodsCommonInfo;
            else if (name == "Txt_CustomerLinkNo") fieldInfo.Int_LinkTableNo = Tbl_CustomerCommonInfo;
            else if (name == "Txt_GroupNo") fieldInfo.Int_LinkTableNo = Tbl_CustomerGroup;
            // A linked field targets field "0" of the linked table and is entered as an ID value.
            if (fieldInfo.Int_LinkTableNo >= 0)
            {
                fieldInfo.Str_LinkFieldNo = "0";
                fieldInfo.Int_Specially_InputStyle = NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue;
            }
            return fieldInfo.Str_InsideName;
        }

        /// <summary>行データのフィールド名(リンク先の項目を引くとき)</summary>
        public string GetTableFieldName(int tableNo, int fieldNo, int layout)
        {
            NSD_PG_TableFieldInfo fieldInfo = null;
            // Same lookup, with the definition discarded; layout -1 here also means the table's
            // current layout.
            return GetTableFieldName(tableNo, fieldNo, ref fieldInfo, layout);
        }

        /// <summary>項目番号毎のコントロールの添字(このレイアウトがテーブルの今のレイアウトになる)</summary>
        public NSDTableItemIndexInfo TableCtrlIndex(int tableNo, int layout)
        {
            // The layout is recorded before anything else, so it becomes current even for a table
            // that has no field enum.
            ClsCls_NowLayout[tableNo] = layout;
            Type type = GetTextIndexType(tableNo, layout);
            int text = type == null ? 0 : GetEnumValue(type, "TextBoxCount");
            // A table without a field enum gets an empty array.
            int[] items = new int[type == null ? 0 : text + GetEnumValue(type, "CheckBoxCount")];
            // With 30 text boxes and 5 check boxes, entries 0 to 29 hold 0 to 29 and entries 30 to
            // 34 hold 0 to 4, the index among check boxes.
            for (int i = 0; i < items.Length; i++) items[i] = i < text ? i : i - text;
            return new NSDTableItemIndexInfo { Items = items };
        }

        public NSDTableItemIndexInfo get_TableCtrlIndex(int tableNo, int layout)
        {
            // Same as TableCtrlIndex, including recording the current layout.
            return TableCtrlIndex(tableNo, layout);
        }

        /// <summary>項目の入力の決まり: 日付・数量・金額は数字(GetTableFieldName)、コードと番号は半角、名前などはかな</summary>
        private NSDTableItemInputInfo NewInputInfo(int tableNo, int layout)
        {
            // Last field number + 1; a table without fields gives -1 + 1 = 0 entries.
            int count = GetTableFieldMaxCount(tableNo, layout, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal) + 1;
            var info = new NSDTableItemInputInfo { Items = new NSDTableItemInputInfo_Entry[count] };
            for (int i = 0; i < count; i++)
            {
                NSD_PG_TableFieldInfo field = null;
                // The layout is passed explicitly, so the table's current layout does not affect
                // the entries built here.
                GetTableFieldName(tableNo, i, ref field, layout);
                string name = field.Str_Name;
                string caption;
                // Without a caption the entry keeps the enum name, such as Txt_XXX, for messages.
                var entry = new NSDTableItemInputInfo_Entry { Str_Name = StrCst_Captions.TryGetValue(name, out caption) ? caption : name, Int_ControlKind = field.Int_ControlKind, Int_NecessaryInput = field.Int_NecessaryInput, Int_Specially_InputStyle = field.Int_Specially_InputStyle, Txt_InputString = field.Txt_InputString };
                // リンクのID(得意先・商品コードの欄は除く)と入力更新日時は表示しない、行Noは入力しない
                entry.Bln_InputPgVisible = (!name.EndsWith("LinkNo") || name == "Txt_CustomerLinkNo" || name == "Txt_Goods_LinkNo") && !name.EndsWith("DataInputLastDay");
                // Txt_DAtamagaki_LinkNo and Txt_DataInputLastDay end up hidden and read-only.
                // Txt_CustomerLinkNo stays visible and editable. Txt_GyouNo is visible but
                // read-only.
                entry.Txt_ReadOnly = !entry.Bln_InputPgVisible || name == "Txt_GyouNo";
                // Order matters. Any numeric or date field gets Disable first. Then a name ending
                // in Code or No, such as Txt_CustomerLinkNo, gets Off. A name containing Name or
                // ending in Bikou, Memo or Tekiyo gets Hiragana. Anything else keeps NoControl.
                if (entry.Txt_InputString != 0) entry.Txt_IMEMode = ImeMode.Disable;
                else if (name.EndsWith("Code") || name.EndsWith("No")) entry.Txt_IMEMode = ImeMode.Off;
                else if (name.Contains("Name") || name.EndsWith("Bikou") || name.EndsWith("Memo") || name.EndsWith("Tekiyo")) entry.Txt_IMEMode = ImeMode.Hiragana;
                info.Items[i] = entry;
            }
            return info;
        }

        /// <summary>入力の決まりを作る(tableNo、layout が -1 なら全部)</summary>
        public void Init_InputInfo(object owner, int tableNo, int layout)
        {
            // Only these four tables are cached; the customer-group table is not, although
            // GetTableNoIndex accepts it.
            foreach (int table in new[] { Tbl_CustomerCommonInfo, Tbl_GoodsCommonInfo, Tbl_UriageDenpyou, Tbl_UriageMeisai })
            {
                if (tableNo != -1 && tableNo != table) continue;
                // Layouts 0 to 9 are tried. The common tables get an entry for each of the 10,
                // since their enum ignores layout; the sales tables only for 1 to 9, because
                // layout 0 finds no enum.
                for (int l = 0; l <= StrCst_Kinds.Length; l++)
                {
                    // The key is the table shifted into the high half with the layout in the low
                    // half; table 37 with layout 2 gives 158913789954. The uint cast keeps a
                    // negative layout from sign-extending over the table bits.
                    if ((layout == -1 || layout == l) && GetTextIndexType(table, l) != null) ClsCls_InputInfo[((long)table << 32) | (uint)l] = NewInputInfo(table, l);
                }
            }
        }

        /// <summary>テーブルとレイアウトの入力の決まり(Init_InputInfo で作ったもの、無ければ作る。項目の無いテーブルは Items が空)</summary>
        public NSDTableItemInputInfo this[int tableNo, int layout]
        {
            get
            {
                NSDTableItemInputInfo info;
                // A miss builds the rules afresh on every call and does not add them to the cache.
                return ClsCls_InputInfo.TryGetValue(((long)tableNo << 32) | (uint)layout, out info) ? info : NewInputInfo(tableNo, layout);
            }
        }

        public NSDTableItemInputInfo TbNoIndex(int tableNo, int layout)
        {
            // Alias for the indexer, with the same cache fallback.
            return this[tableNo, layout];
        }

        /// <summary>
        /// 伝票の項目 fieldNo が入力するテキストボックスか(読取専用でない)。visible には表示するかを返す。
        /// layout が -1 ならテーブルの今のレイアウト(最後の TableCtrlIndex)。
        /// </summary>
        public bool IsDenpyouInputTextBox(int tableNo, int fieldNo, int gyouNo, ref bool visible, int layout)
        {
            // As in GetTableFieldName, an unrecorded table falls back to layout 0.
            if (layout == -1) ClsCls_NowLayout.TryGetValue(tableNo, out layout);
            NSDTableItemInputInfo info = this[tableNo, layout];
            // Out-of-range field numbers and check-box fields count as neither editable nor
            // visible.
            if (fieldNo < 0 || fieldNo >= info.Items.Length || info.Items[fieldNo].Int_ControlKind != NSD_INPUT_CONTROL_KIND.Kind_TextBox)
            {
                visible = false;
                return false;
            }
            // Visible and editable are separate: Txt_GyouNo gives visible true but returns false.
            visible = info.Items[fieldNo].Bln_InputPgVisible;
            return !info.Items[fieldNo].Txt_ReadOnly;
        }

        /// <summary>項目定義のあるテーブルならテーブル番号、無ければ -1</summary>
        public int GetTableNoIndex(int tableNo, int layout)
        {
            // The probe uses layout 1, which finds an enum for tables 3, 14, 37 and 38. Table 28
            // is accepted without any field enum.
            return tableNo == Tbl_CustomerGroup || GetTextIndexType(tableNo, 1) != null ? tableNo : -1;
        }

        /// <summary>伝票の種類(ヘッダーの種類 1～9)毎の明細の最大行数</summary>
        public int GetMaxMeisaiCount(int headerKind, int layout)
        {
            // Indexed by header kind, matching NSD_Uriage_Denpyou_Head_Index. Kind 1 (Hyakaten01)
            // allows 5 detail rows, kind 4 (Kashi) allows 10 and kind 9 (Turnaround) allows 6.
            // Kind 0 gives 0.
            int[] counts = { 0, 5, 6, 6, 10, 8, 6, 8, 10, 6 };
            // Negative kinds or kinds above 9 give 0 instead of an index error.
            return headerKind >= 0 && headerKind < counts.Length ? counts[headerKind] : 0;
        }
    }
}
