/*
 * Defines one int enum per sales-slip header layout, per sales-detail layout and per common
 * ledger. The order of each enum's members gives each field's position, counted from 0. Every enum
 * ends with four alias members: StartIndex and MaxIndex name its first and last field,
 * TextBoxCount is derived as MaxIndex - StartIndex + 1, and CheckBoxCount is 0, so the number of
 * fields follows from the enum alone. The aliases reuse values of real fields, so Enum.GetValues
 * returns more entries than there are fields, and turning a shared value such as 0 back into a
 * name may give either member. One field name sits at different numbers in different layouts, so
 * each field must be read through its own layout's enum.
 */
using System;

namespace TblWrite
{
    public partial class CYRIBEXSystemTableWrite
    {
        // 項目の並びがそのまま入力コントロールと行データ(Str_+Txt_ の後ろの名前)の順になる。
        // 先頭はどのレイアウトも伝票の番号・得意先(ID)・得意先名(002 の InitControl_* の項目 0～2)。
        // ヘッダーと明細の並びは 002 の InitControl_<種類> の項目番号(Case の番号)のまま(TypeC・Sports は 002 がこの並びで画面を作る)。

        /// <summary>売上伝票ヘッダー(Hyakaten01)</summary>
        public enum NSD_Uriage_Header_Hyakaten01_Info_TextIndex
        {
            /// <summary>
            /// Positions run 0 to 24 on this line and 25 to 41 on the next. A member without an
            /// initializer is one more than the member before it, so inserting a name here shifts
            /// every later field, and the control and row order that follows it, by one.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_DenpyouSubKind, Txt_UriDate, Txt_DenpyouDay, Txt_DenpyouMDDay, Txt_HyakatenCode, Txt_MiseBetu, Txt_HyakatenName, Txt_HinbetuNo, Txt_TaxKind, Txt_Syubetu1, Txt_Syubetu2, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_NouhinArea, Txt_MisedasiArea, Txt_UribaArea, Txt_NaisenTEL, Txt_Tantousya, Txt_Meisai_Field_A, Txt_Field_B, Txt_Field_C, Txt_Tekiyo,
            /// <summary>
            /// Txt_TeiseiTaxBaika ends the list at 41. A field added after it is left out of the
            /// counts unless MaxIndex is moved to it.
            /// </summary>
            Txt_TotalNouhinSuu, Txt_TeiseiTotalNouhinSuu, Txt_TotalGenka, Txt_TeiseiTotalGenka, Txt_TotalBaika, Txt_TeiseiTotalBaika, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_TaxGenka, Txt_TeiseiTaxGenka, Txt_TaxBaika, Txt_TeiseiTaxBaika,
            /// <summary>
            /// Worked count: MaxIndex 41 - StartIndex 0 + 1 gives TextBoxCount 42. StartIndex and
            /// CheckBoxCount both hold 0, the value of Txt_JisyaDenpyouNo, while 42 belongs to no
            /// field.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_TeiseiTaxBaika, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Hyakaten02)</summary>
        public enum NSD_Uriage_Header_Hyakaten02_Info_TextIndex
        {
            /// <summary>
            /// Txt_DenpyouDay is 5 here, as in Hyakaten01, but the fields around it differ:
            /// Txt_HyakatenName is 10 here against 9 there.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_DenpyouBi, Txt_Sime, Txt_DenpyouDay, Txt_KaisyuSimeDay, Txt_HyakatenCode, Txt_MiseCode, Txt_IDCode, Txt_HyakatenName,
            Txt_SiireKeitai, Txt_HinNo, Txt_Field_A, Txt_Nefuda, Txt_TaxKind, Txt_NefudaHouhou, Txt_TorihikisakiCode, Txt_BR, Txt_TorihikisakiName, Txt_NouhinArea, Txt_MisedashiArea, Txt_UribaArea,
            /// <summary>
            /// Txt_TaxGaku (31) sits between Txt_TotalGenka (30) and Txt_TeiseiTotalGenka (32), so
            /// a total and its corrected value are not always neighbours.
            /// </summary>
            Txt_Tantousya, Txt_NaisenTEL, Txt_Field_B, Txt_Field_C, Txt_Field_D, Txt_TotalSuu, Txt_TeiseiTotalSuu, Txt_TotalGenka, Txt_TaxGaku, Txt_TeiseiTotalGenka, Txt_TotalBaika, Txt_ZeinukiKin,
            Txt_TeiseiTotalBaika, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_Yobi1, Txt_Yobi2, Txt_Yobi3, Txt_Yobi4,
            /// <summary>
            /// Txt_Yobi4 is 46, giving TextBoxCount 47.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_Yobi4, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Kagu)</summary>
        public enum NSD_Uriage_Header_Kagu_Info_TextIndex
        {
            /// <summary>
            /// Txt_CustomerName1 (8) is a field of its own, apart from Txt_CustomerName (2).
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_UriageHenkan, Txt_KariDenpyouNo, Txt_DenpyouDay, Txt_SeikyuBunrui, Txt_Tax, Txt_CustomerName1, Txt_EigyousyoCode,
            /// <summary>
            /// Txt_CheckList1 and Txt_CheckList2 (15, 16) are counted in TextBoxCount like every
            /// other member, since CheckBoxCount is 0 here.
            /// </summary>
            Txt_EigyousyoName, Txt_TorihikiKbun, Txt_OderName, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_CheckList1, Txt_CheckList2, Txt_TotalSuu, Txt_TeiseiTotalSuu, Txt_TotalGenka,
            Txt_TeiseiTotalGenka, Txt_TotalBaika, Txt_TeiseiTotalBaika, Txt_CheckList6Day, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2,
            Txt_TaxBaikaKin3, Txt_MeisaiBikou, Txt_SeisanKubun1, Txt_SeisanKubun2, Txt_SeisanKubun3,
            /// <summary>
            /// Txt_SeisanKubun3 is 34, so TextBoxCount is 35.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_SeisanKubun3, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Kashi)</summary>
        public enum NSD_Uriage_Header_Kashi_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_DenpyouRows, Txt_ZeiKomiKeta, Txt_DenpyouDay, Txt_ExtDate, Txt_UriageDay, Txt_MakerCode, Txt_Bikou, Txt_TokuisakiName,
            /// <summary>
            /// Numbers inside names are not positions: Txt_FootItem22 is 19 and Txt_FootItem21 is
            /// 21, purely from the order of declaration.
            /// </summary>
            Txt_1Code, Txt_3Code, Txt_OtodokeCode, Txt_ChainCode, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_CalcStyle, Txt_GrandTotal, Txt_FootItem22, Txt_FootExpirationDay, Txt_FootItem21,
            Txt_FootSalesDay, Txt_FootItem24, Txt_FootBillingDay, Txt_FootItem26, Txt_FootItem27, Txt_FootItem28, Txt_TotalCaseSuu, Txt_TotalNiawaseCaseSuu, Txt_TotalBallSuu, Txt_TotalNiawaseBallSuu,
            Txt_TotalSuu, Txt_TotalGenka, Txt_TeiseiTotalGenka, Txt_TaxParValue, Txt_TeiseiTaxParValue, Txt_TaxInsideRate, Txt_TaxInterestWithin, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2,
            /// <summary>
            /// From Txt_HeadItem46 to Txt_HeadItem60 the suffix equals the value (46 to 60), unlike
            /// the Foot items above.
            /// </summary>
            Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_HeadItem46, Txt_HeadItem47, Txt_HeadItem48, Txt_HeadItem49, Txt_HeadItem50, Txt_HeadItem51, Txt_HeadItem52,
            Txt_HeadItem53, Txt_HeadItem54, Txt_HeadItem55, Txt_HeadItem56, Txt_HeadItem57, Txt_HeadItem58, Txt_HeadItem59, Txt_HeadItem60, Txt_DenpyouGenka, Txt_TeiseiDenpyouGenka, Txt_DenpyouBaika,
            Txt_TeiseiDenpyouBaika,
            /// <summary>
            /// Txt_TeiseiDenpyouBaika is 64, so this layout has the most fields in the file, 65.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_TeiseiDenpyouBaika, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Gyousai)</summary>
        public enum NSD_Uriage_Header_Gyousai_Info_TextIndex
        {
            /// <summary>
            /// Txt_TorihikisakiCode is 9 and Txt_TorihikisakiName is 18, with eight other fields
            /// between them.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_JuchuuDate, Txt_NouhinDate, Txt_DenpyouDay, Txt_UriageSimeDay, Txt_ShukkaShijiDay, Txt_ShukkaDate, Txt_TorihikisakiCode,
            Txt_BukaCode, Txt_TantousyaCode, Txt_OtodokesakiCode, Txt_BunruiCode, Txt_KanrenDenpyouNo, Txt_TorihikisakiKbun, Txt_DenpyouKbn, Txt_KyotenCode, Txt_TorihikisakiName, Txt_JisyaTantouCode,
            Txt_JisyaBukaCode, Txt_GenkaGoukeiKin, Txt_TotalBaika, Txt_SotoGoukeiKin, Txt_TotalCaseSuu, Txt_TotalHinSuu, Txt_TotalNouhinSuu, Txt_TotalGenka, Txt_SeikyuDay, Txt_TaxGenkaKin1,
            Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_MeisaiBikou, Txt_TokuisakiName, Txt_OtodokesakiName, Txt_OtodokesakiAddress,
            /// <summary>
            /// Txt_OtodokesakiAddress is 38, giving 39 text boxes.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_OtodokesakiAddress, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(TypeC)</summary>
        public enum NSD_Uriage_Header_TypeC_Info_TextIndex
        {
            /// <summary>
            /// TypeC and Sports agree on positions 0 to 7, through Txt_TorihikisakiName. From 8 on
            /// they differ: TypeC has Txt_TokuisakiName there and Sports has Txt_DenpyouSubKind.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TokuisakiName, Txt_BunruiCodeA, Txt_BunruiCodeB, Txt_Memo, Txt_DataInputLastDay,
            /// <summary>
            /// Txt_DataInputLastDay is 12, giving 13.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(TypeE)</summary>
        public enum NSD_Uriage_Header_TypeE_Info_TextIndex
        {
            /// <summary>
            /// Txt_HeadField13 is declared before Txt_HeadField12, so 13 maps to 8 and 12 maps to
            /// 9.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_TokuisakiName, Txt_NouhinArea, Txt_JuryoukakuninCode, Txt_DenpyouDay, Txt_HeadField11, Txt_HeadField13, Txt_HeadField12,
            Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_OderName, Txt_NouhinKbn, Txt_HeadField14, Txt_OderShopCode, Txt_OderShopName, Txt_JuryoukakuninName, Txt_TotalSuu, Txt_TotalGenka,
            /// <summary>
            /// Txt_FooterField21 and Txt_FooterField22 are 20 and 21, while Txt_FooterField29 to 32
            /// match their values, 29 to 32.
            /// </summary>
            Txt_FooterField21, Txt_FooterField22, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_FooterField29,
            Txt_FooterField30, Txt_FooterField31, Txt_FooterField32,
            /// <summary>
            /// MaxIndex 32 gives TextBoxCount 33.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_FooterField32, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Sports)</summary>
        public enum NSD_Uriage_Header_Sports_Info_TextIndex
        {
            /// <summary>
            /// Txt_DenpyouDay is 4 here and in TypeC, against 5 in most other headers and 6 in
            /// TypeE and Turnaround.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_DenpyouSubKind, Txt_TokuisakiName, Txt_UnsouHouhou, Txt_UntinKbn, Txt_Title_Field_A, Txt_Contens_Field_A, Txt_Memo, Txt_DataInputLastDay,
            /// <summary>
            /// Txt_DataInputLastDay is 15, giving 16.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Turnaround)</summary>
        public enum NSD_Uriage_Header_Turnaround_Info_TextIndex
        {
            /// <summary>
            /// Txt_DenpyouDay is 6 here, after the three shared leading fields and
            /// Txt_DenpyouSubKind, Txt_DenpyoKbn and Txt_Field_A.
            /// </summary>
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_DenpyouSubKind, Txt_DenpyoKbn, Txt_Field_A, Txt_DenpyouDay, Txt_SeikyuBi2Day, Txt_Field_B, Txt_Field_C, Txt_Field_D,
            /// <summary>
            /// Txt_TorihikisakiName (12) comes before Txt_TorihikisakiCode (17) in this layout, the
            /// reverse of every other header here.
            /// </summary>
            Txt_ShopCode, Txt_TorihikisakiName, Txt_Field_E, Txt_SyaName, Txt_ShopName, Txt_BunruiCode, Txt_TorihikisakiCode, Txt_TNaosi, Txt_T_HN_Naosi, Txt_SeikyuBi3Day, Txt_Field_F,
            /// <summary>
            /// Txt_Turnaround27 is 29, another name whose number is not its position.
            /// </summary>
            Txt_TaxRate_Naigai_Kbn, Txt_Field_G, Txt_Field_H, Txt_Field_I, Txt_Field_J, Txt_Field_K, Txt_Field_L, Txt_Turnaround27, Txt_TotalCase, Txt_TotalSuu, Txt_TeiseiTotalSuu, Txt_TotalGenka,
            Txt_TeiseiTotalGenka, Txt_TotalBaika, Txt_TeiseiTotalBaika, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3,
            Txt_TaxGenka, Txt_TeiseiTaxGenka, Txt_TaxBaika, Txt_TeiseiTaxBaika,
            /// <summary>
            /// MaxIndex 47 gives TextBoxCount 48.
            /// </summary>
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_TeiseiTaxBaika, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Hyakaten01)</summary>
        public enum NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex
        {
            /// <summary>
            /// Every detail layout starts with the same three positions: Txt_DAtamagaki_LinkNo 0,
            /// Txt_GyouNo 1 and Txt_Goods_LinkNo 2. Here Txt_TeiseiSuu (6) comes before Txt_Suu
            /// (7).
            /// </summary>
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_Field_A, Txt_HinName, Txt_HatyuSuu, Txt_TeiseiSuu, Txt_Suu, Txt_Unit, Txt_GenkaTanka, Txt_TeiseiGenkaKin, Txt_GenkaKin, Txt_Hikiai, Txt_BaikaTanka, Txt_TeiseiBaikaKin, Txt_BaikaKin,
            Txt_Field_D, Txt_TantoName, Txt_GvNum, Txt_TagNo, Txt_SezMM, Txt_CCName, Txt_Gift, Txt_Amti, Txt_Sopr,
            /// <summary>
            /// MaxIndex 24 gives 25.
            /// </summary>
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_Sopr, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Hyakaten02)</summary>
        public enum NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex
        {
            /// <summary>
            /// Txt_Suu (5) comes before Txt_TeiseiSuu (7) here, the reverse of Hyakaten01, so no
            /// single number addresses the quantity across layouts.
            /// </summary>
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_GoodsCode, Txt_HinName, Txt_Suu, Txt_Unit, Txt_TeiseiSuu, Txt_Syougou, Txt_GenkaTanka, Txt_TeiseiGenkaKin, Txt_GenkaKin,
            Txt_BaikaTanka, Txt_BaikaKin, Txt_TeiseiBaikaKin, Txt_Bikou, Txt_UtizeiRitu, Txt_SotozeiRitu, Txt_KaiteiDate, Txt_EigyoubuCode, Txt_JuugyousyaCode, Txt_TorikomiDenpyouNo,
            Txt_TorikomiDenpyouGyou, Txt_GyouSaisyuSwitch,
            /// <summary>
            /// Txt_GyouSaisyuSwitch is 23, giving 24.
            /// </summary>
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_GyouSaisyuSwitch, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Kagu)</summary>
        public enum NSD_Uriage_Meisai_Kagu_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinName, Txt_Kikaku, Txt_TeiseiSuu, Txt_Suu, Txt_Hikiai, Txt_GenkaTanka, Txt_TeiseiGenkaKin, Txt_GenkaKin, Txt_BaikaTanka,
            /// <summary>
            /// The labels run from Txt_Label2 (16) to Txt_Label8 (22) with no Txt_Label1, so
            /// TextBoxCount is 23.
            /// </summary>
            Txt_TeiseiBaikaKin, Txt_BaikaKin, Txt_Bikou, Txt_GoodsKubun, Txt_Label2, Txt_Label3, Txt_Label4, Txt_Label5, Txt_Label6, Txt_Label7, Txt_Label8,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_Label8, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Kashi)</summary>
        public enum NSD_Uriage_Meisai_Kashi_Info_TextIndex
        {
            /// <summary>
            /// Txt_Suu is 10 here, after the four case and ball count fields at 6 to 9.
            /// </summary>
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_OrosiNewDay, Txt_HinName, Txt_CommonCode, Txt_NiawaseCaseSuu, Txt_CaseSuu, Txt_NiawaseBallSuu, Txt_BallSuu, Txt_Suu,
            Txt_Goods_BoolContents, Txt_Goods_CaseContents, Txt_Hikiai, Txt_SyoumiDay, Txt_GenkaTanka, Txt_GenkaKin, Txt_BaikaTanka, Txt_BaikaKin, Txt_Bikou, Txt_NoTaxTanka, Txt_MeisaiItem21,
            /// <summary>
            /// Txt_MeisaiItem21 to 27 hold 21 to 27, and the Goods_Case_, Goods_Bool_ and
            /// Goods_Bara_ fields follow at 28 to 38.
            /// </summary>
            Txt_MeisaiItem22, Txt_MeisaiItem23, Txt_MeisaiItem24, Txt_MeisaiItem25, Txt_MeisaiItem26, Txt_MeisaiItem27, Txt_Goods_Case_Tanka, Txt_Goods_Case_Irisuu1, Txt_Goods_Case_Irisuu2,
            Txt_Goods_Bool_Tanka, Txt_Goods_Bool_Irisuu1, Txt_Goods_Bool_Irisuu2, Txt_Goods_Bara_Tanka, Txt_Goods_Bara_Irisuu, Txt_Goods_Case_GenkaTanka, Txt_Goods_Bool_GenkaTanka,
            Txt_Goods_Bara_GenkaTanka, Txt_Memo, Txt_DataInputLastDay,
            /// <summary>
            /// Txt_DataInputLastDay is 40, giving 41.
            /// </summary>
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Gyousai)</summary>
        public enum NSD_Uriage_Meisai_Gyousai_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinName, Txt_IriSuu, Txt_CaseSuu, Txt_Suu, Txt_NouhinSuu, Txt_Hikiai, Txt_Tanka, Txt_GenkaKin, Txt_Bikou, Txt_KubunA,
            Txt_KubunB, Txt_Syohi1, Txt_Syohi2, Txt_Syohi3, Txt_Syohi4, Txt_Syohi5, Txt_WkData,
            /// <summary>
            /// Txt_WkData is 19, so TextBoxCount is 20.
            /// </summary>
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_WkData, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Sports)</summary>
        public enum NSD_Uriage_Meisai_Sports_Info_TextIndex
        {
            /// <summary>
            /// Txt_Size1 to Txt_Size4 take 6 to 9, and Txt_DataInputLastDay at 17 gives
            /// TextBoxCount 18.
            /// </summary>
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinBan, Txt_HinName, Txt_Kikaku, Txt_Size1, Txt_Size2, Txt_Size3, Txt_Size4, Txt_Space, Txt_Unit, Txt_Suu, Txt_Tanka, Txt_Kin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Turnaround)</summary>
        public enum NSD_Uriage_Meisai_Turnaround_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinName, Txt_Kikaku, Txt_GoodsCode, Txt_Color, Txt_IriSuu, Txt_Size, Txt_Case, Txt_Unit, Txt_TeiseiSuu, Txt_Suu, Txt_Hikiai,
            /// <summary>
            /// Txt_TeiseiGenkaKin (17) follows Txt_GenkaKin (16) here, whereas Hyakaten01 puts the
            /// corrected amount first (10, then 11).
            /// </summary>
            Txt_Kbun, Txt_GenkaTanka, Txt_GenkaKin, Txt_TeiseiGenkaKin, Txt_BaikaTanka, Txt_BaikaKin, Txt_TeiseiBaikaKin, Txt_Bikou, Txt_Meisai22, Txt_Meisai23, Txt_Meisai24, Txt_Meisai25,
            Txt_Meisai26, Txt_Meisai27, Txt_Meisai28, Txt_Meisai29,
            /// <summary>
            /// MaxIndex 29 gives 30.
            /// </summary>
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_Meisai29, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>商品台帳(共通)</summary>
        public enum NSD_GoodsCommonInfo_TextIndex
        {
            /// <summary>
            /// Ledger fields start with Txt_No at 0, with no slip prefix. Nine fields run from 0 to
            /// 8.
            /// </summary>
            Txt_No = 0, Txt_Name, Txt_RName, Txt_Tanka1, Txt_GenkaTanka1, Txt_Irisuu1, Txt_TaxKind, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_No, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>取引先台帳(共通)</summary>
        public enum NSD_CustomerCommonInfo_TextIndex
        {
            /// <summary>
            /// This ledger shares the first three and last two names of the goods ledger. Txt_Memo
            /// is 3 here against 7 there, so each ledger needs its own enum.
            /// </summary>
            Txt_No = 0, Txt_Name, Txt_RName, Txt_Memo, Txt_DataInputLastDay,
            /// <summary>
            /// TextBoxCount is 5.
            /// </summary>
            StartIndex = Txt_No, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
    }
}
