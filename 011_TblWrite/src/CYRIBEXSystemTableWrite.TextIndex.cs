using System;

namespace TblWrite
{
    public partial class CYRIBEXSystemTableWrite
    {
        // 項目の並びがそのまま入力コントロールと行データ(Str_+Txt_ の後ろの名前)の順になる。
        // 先頭はどのレイアウトも伝票の番号・得意先(ID)・得意先名(002 の InitControl_* の項目 0～2)。
        // 百貨店01 のヘッダーと明細は InitControl_Hyakaten01 の項目番号(ヘッダー 0～41、明細 0～24)のまま。

        /// <summary>売上伝票ヘッダー(Hyakaten01)</summary>
        public enum NSD_Uriage_Header_Hyakaten01_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_DenpyouSubKind, Txt_UriDate, Txt_DenpyouDay, Txt_DenpyouMDDay, Txt_HyakatenCode, Txt_MiseBetu, Txt_HyakatenName, Txt_HinbetuNo, Txt_TaxKind, Txt_Syubetu1, Txt_Syubetu2, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_NouhinArea, Txt_MisedasiArea, Txt_UribaArea, Txt_NaisenTEL, Txt_Tantousya, Txt_Meisai_Field_A, Txt_Field_B, Txt_Field_C, Txt_Tekiyo,
            Txt_TotalNouhinSuu, Txt_TeiseiTotalNouhinSuu, Txt_TotalGenka, Txt_TeiseiTotalGenka, Txt_TotalBaika, Txt_TeiseiTotalBaika, Txt_SeikyuDay, Txt_TaxGenkaKin1, Txt_TaxGenkaKin2, Txt_TaxGenkaKin3, Txt_TaxBaikaKin1, Txt_TaxBaikaKin2, Txt_TaxBaikaKin3, Txt_TaxGenka, Txt_TeiseiTaxGenka, Txt_TaxBaika, Txt_TeiseiTaxBaika,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_TeiseiTaxBaika, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Hyakaten02)</summary>
        public enum NSD_Uriage_Header_Hyakaten02_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_HyakatenCode, Txt_HyakatenName, Txt_MiseCode, Txt_HinNo, Txt_IDCode, Txt_BR, Txt_SiireKeitai, Txt_UribaArea, Txt_NouhinArea, Txt_MisedashiArea, Txt_NaisenTEL, Txt_Tantousya, Txt_TaxKind, Txt_Nefuda, Txt_NefudaHouhou, Txt_Field_A, Txt_Field_B, Txt_Field_C, Txt_Field_D, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Kagu)</summary>
        public enum NSD_Uriage_Header_Kagu_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TorihikiKbun, Txt_EigyousyoCode, Txt_EigyousyoName, Txt_OderName, Txt_CustomerName1, Txt_MeisaiBikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Kashi)</summary>
        public enum NSD_Uriage_Header_Kashi_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TokuisakiName, Txt_1Code, Txt_3Code, Txt_OtodokeCode, Txt_ChainCode, Txt_MakerCode, Txt_CalcStyle, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Gyousai)</summary>
        public enum NSD_Uriage_Header_Gyousai_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TokuisakiName, Txt_TorihikisakiKbun, Txt_DenpyouKbn, Txt_BunruiCode, Txt_OtodokesakiCode, Txt_OtodokesakiName, Txt_OtodokesakiAddress, Txt_MeisaiBikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(TypeC)</summary>
        public enum NSD_Uriage_Header_TypeC_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TokuisakiName, Txt_BunruiCodeA, Txt_BunruiCodeB, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(TypeE)</summary>
        public enum NSD_Uriage_Header_TypeE_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_TokuisakiName, Txt_OderShopCode, Txt_OderShopName, Txt_OderName, Txt_NouhinKbn, Txt_NouhinArea, Txt_JuryoukakuninCode, Txt_JuryoukakuninName, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Sports)</summary>
        public enum NSD_Uriage_Header_Sports_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_DenpyouSubKind, Txt_TokuisakiName, Txt_UnsouHouhou, Txt_UntinKbn, Txt_Title_Field_A, Txt_Contens_Field_A, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上伝票ヘッダー(Turnaround)</summary>
        public enum NSD_Uriage_Header_Turnaround_Info_TextIndex
        {
            Txt_JisyaDenpyouNo = 0, Txt_CustomerLinkNo, Txt_CustomerName, Txt_AitesakiDenpyouNo, Txt_DenpyouDay, Txt_SeikyuDay, Txt_TorihikisakiCode, Txt_TorihikisakiName, Txt_DenpyouSubKind, Txt_DenpyoKbn, Txt_BunruiCode, Txt_ShopCode, Txt_ShopName, Txt_SyaName, Txt_Field_A, Txt_Field_B, Txt_Field_C, Txt_Field_D, Txt_Field_E, Txt_Field_F, Txt_Field_G, Txt_Field_H, Txt_Field_I, Txt_Field_J, Txt_Field_K, Txt_Field_L, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_JisyaDenpyouNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Hyakaten01)</summary>
        public enum NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_Field_A, Txt_HinName, Txt_HatyuSuu, Txt_TeiseiSuu, Txt_Suu, Txt_Unit, Txt_GenkaTanka, Txt_TeiseiGenkaKin, Txt_GenkaKin, Txt_Hikiai, Txt_BaikaTanka, Txt_TeiseiBaikaKin, Txt_BaikaKin,
            Txt_Field_D, Txt_TantoName, Txt_GvNum, Txt_TagNo, Txt_SezMM, Txt_CCName, Txt_Gift, Txt_Amti, Txt_Sopr,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_Sopr, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Hyakaten02)</summary>
        public enum NSD_Uriage_Meisai_Hyakaten02_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_GoodsCode, Txt_HinName, Txt_Syougou, Txt_Unit, Txt_Suu, Txt_GenkaTanka, Txt_GenkaKin, Txt_BaikaTanka, Txt_BaikaKin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Kagu)</summary>
        public enum NSD_Uriage_Meisai_Kagu_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinName, Txt_Kikaku, Txt_Suu, Txt_Hikiai, Txt_GenkaTanka, Txt_GenkaKin, Txt_BaikaTanka, Txt_BaikaKin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Kashi)</summary>
        public enum NSD_Uriage_Meisai_Kashi_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_CommonCode, Txt_HinName, Txt_Goods_CaseContents, Txt_Goods_Case_Irisuu1, Txt_Goods_Case_Irisuu2, Txt_Goods_Case_Tanka, Txt_Goods_Case_GenkaTanka, Txt_Goods_BoolContents, Txt_Goods_Bool_Irisuu1, Txt_Goods_Bool_Irisuu2, Txt_Goods_Bool_Tanka, Txt_Goods_Bool_GenkaTanka, Txt_Goods_Bara_Irisuu, Txt_Goods_Bara_Tanka, Txt_Goods_Bara_GenkaTanka, Txt_Suu, Txt_Hikiai, Txt_NoTaxTanka, Txt_BaikaTanka, Txt_BaikaKin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Gyousai)</summary>
        public enum NSD_Uriage_Meisai_Gyousai_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinName, Txt_IriSuu, Txt_Suu, Txt_Hikiai, Txt_Tanka, Txt_Kin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Sports)</summary>
        public enum NSD_Uriage_Meisai_Sports_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_HinBan, Txt_HinName, Txt_Kikaku, Txt_Size1, Txt_Size2, Txt_Size3, Txt_Size4, Txt_Space, Txt_Unit, Txt_Suu, Txt_Tanka, Txt_Kin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>売上明細(Turnaround)</summary>
        public enum NSD_Uriage_Meisai_Turnaround_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0, Txt_GyouNo, Txt_Goods_LinkNo, Txt_GoodsCode, Txt_HinName, Txt_Kikaku, Txt_Color, Txt_Size, Txt_IriSuu, Txt_Unit, Txt_Suu, Txt_GenkaTanka, Txt_GenkaKin, Txt_BaikaTanka, Txt_BaikaKin, Txt_Bikou, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>商品台帳(共通)</summary>
        public enum NSD_GoodsCommonInfo_TextIndex
        {
            Txt_No = 0, Txt_Name, Txt_RName, Txt_Tanka1, Txt_GenkaTanka1, Txt_Irisuu1, Txt_TaxKind, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_No, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
        /// <summary>取引先台帳(共通)</summary>
        public enum NSD_CustomerCommonInfo_TextIndex
        {
            Txt_No = 0, Txt_Name, Txt_RName, Txt_Memo, Txt_DataInputLastDay,
            StartIndex = Txt_No, MaxIndex = Txt_DataInputLastDay, TextBoxCount = MaxIndex - StartIndex + 1, CheckBoxCount = 0
        }
    }
}
