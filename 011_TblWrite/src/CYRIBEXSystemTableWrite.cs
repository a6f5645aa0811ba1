using System;
using System.Windows.Forms;


namespace TblWrite
{
    public partial class CYRIBEXSystemTableWrite : IDisposable
    {
        #region Enum 定義

        /// <summary>
        /// 売上明細(見積書_請求書／納品書／納品請求書／注文請求書／作業依頼書／注文書b:type)
        /// </summary>
        public enum CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex
        {
            /// <summary>
            /// Values are implicit and sequential from zero, so inserting or reordering a member
            /// shifts every later index and TextBoxCount with it.
            /// </summary>
            Txt_DAtamagaki_LinkNo=0,
            /// <summary>
            /// 行no
            /// </summary>
            Txt_GyouNo,
            /// <summary>
            /// 商品リンクNo
            /// </summary>
            Txt_Goods_LinkNo,
            /// <summary>
            /// 商品名
            /// </summary>
            Txt_HinName,
            /// <summary>
            /// 数
            /// </summary>
            Txt_Suu,
            /// <summary>
            /// 受注有無 
            /// </summary>
            Txt_Hikiai,
            /// <summary>
            /// 原価単価
            /// </summary>
            Txt_GenkaTanka,
            /// <summary>
            /// 原価金額
            /// </summary>
            Txt_GenkaKin,
            /// <summary>
            /// 売上単価
            /// </summary>
            Txt_BaikaTanka,
            /// <summary>
            /// 売上金金額
            /// </summary>
            Txt_BaikaKin,
            /// <summary>
            /// Sits between the sales amount and the taxed cost split; its position fixes the index
            /// of every tax field after it.
            /// </summary>
            Txt_Bikou,
            /// <summary>
            /// 課税原価
            /// </summary>
            Txt_TaxGenkaKin1,
            /// <summary>
            /// 非課税原価
            /// </summary>
            Txt_TaxGenkaKin2,
            /// <summary>
            /// 対象外原価
            /// </summary>
            Txt_TaxGenkaKin3,
            /// <summary>
            /// 課税売上
            /// </summary>
            Txt_TaxBaikaKin1,
            /// <summary>
            /// 非課税売上
            /// </summary>
            Txt_TaxBaikaKin2,
            /// <summary>
            /// 対象外売上
            /// </summary>
            Txt_TaxBaikaKin3,
            /// <summary>
            /// Follows the six tax-split amounts and precedes the last-input timestamp, which must
            /// stay last for MaxIndex.
            /// </summary>
            Txt_Memo,
            /// <summary>
            /// DB登録やアクセス時間
            /// </summary>
            Txt_DataInputLastDay,
            /// <summary>
            /// StartIndex and MaxIndex are aliases that must track the first and last field; adding
            /// a field after Txt_DataInputLastDay without moving MaxIndex leaves it out of
            /// TextBoxCount.
            /// </summary>
            StartIndex=Txt_DAtamagaki_LinkNo,
            MaxIndex=Txt_DataInputLastDay,
            /// <summary>
            /// Count is inclusive of both ends: with fields numbered 0 to 18, TextBoxCount is 18 -
            /// 0 + 1 = 19.
            /// </summary>
            TextBoxCount=MaxIndex-StartIndex+1,
            /// <summary>
            /// This layout has no check boxes, so the count is zero rather than derived.
            /// </summary>
            CheckBoxCount=0
        }
        /// <summary>
        /// 売上明細(注文書c)
        /// </summary>
        public enum CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex
        {
            /// <summary>
            /// Same layout scheme as type C but with order number, goods code and model number
            /// fields, so indexes of shared names differ between the two enums.
            /// </summary>
            Txt_DAtamagaki_LinkNo = 0,
            /// <summary>
            /// 行no
            /// </summary>
            Txt_GyouNo,
            /// <summary>
            /// 商品リンクNo
            /// </summary>
            Txt_Goods_LinkNo,
            /// <summary>
            /// 注文NO
            /// </summary>
            Txt_OderNo,
            /// <summary>
            /// 商品コード
            /// </summary>
            Txt_GoodsCode,
            /// <summary>
            /// 商品名
            /// </summary>
            Txt_GoodsName,
            /// <summary>
            /// 型番
            /// </summary>
            Txt_KataBan,
            /// <summary>
            /// Quantity, unit price, amount, detail check and summary follow the model number in
            /// this order; their positions set the tax field indexes.
            /// </summary>
            Txt_Suu,
            Txt_Tanka,
            Txt_Kin,
            /// <summary>
            /// Despite the name, this is counted as a text box; CheckBoxCount stays zero.
            /// </summary>
            Txt_MeisaiCheck,
            Txt_Tekiyo,
            /// <summary>
            /// 課税原価
            /// </summary>
            Txt_TaxGenkaKin1,
            /// <summary>
            /// 非課税原価
            /// </summary>
            Txt_TaxGenkaKin2,
            /// <summary>
            /// 対象外原価
            /// </summary>
            Txt_TaxGenkaKin3,
            /// <summary>
            /// 課税売上
            /// </summary>
            Txt_TaxBaikaKin1,
            /// <summary>
            /// 非課税売上
            /// </summary>
            Txt_TaxBaikaKin2,
            /// <summary>
            /// 対象外売上
            /// </summary>
            Txt_TaxBaikaKin3,
            Txt_Memo,
            /// <summary>
            /// Must remain the last field, since MaxIndex is defined as this member.
            /// </summary>
            Txt_DataInputLastDay,
            StartIndex = Txt_DAtamagaki_LinkNo,
            MaxIndex = Txt_DataInputLastDay,
            TextBoxCount = MaxIndex - StartIndex + 1,
            /// <summary>
            /// Here fields run from 0 to 19, giving TextBoxCount 20.
            /// </summary>
            CheckBoxCount = 0
        }


        /// <summary>
        /// 郵便番号ﾏｽﾀ_編集
        /// </summary>
        public enum CYRIBEX_ZipCode_TextIndex
        {
            /// <summary>
            /// 郵便番号
            /// </summary>
            Txt_ZipCode=0,
            /// <summary>
            /// 公共団体コード
            /// </summary>
            Txt_KoukyouCode,
            /// <summary>
            /// 都道府県
            /// </summary>
            Txt_Ken,
            /// <summary>
            /// 市
            /// </summary>
            Txt_City,
            /// <summary>
            /// 町村
            /// </summary>
            Txt_Town,
            /// <summary>
            /// 都道府県カナ
            /// </summary>
            Txt_K_Ken,
            /// <summary>
            /// 市カナ
            /// </summary>
            Txt_K_City,
            /// <summary>
            /// 町村カナ
            /// </summary>
            Txt_K_Town,
            /// <summary>
            /// 備考
            /// </summary>
            Txt_Bikou,
            /// <summary>
            /// メモ
            /// </summary>
            Txt_Memo,
            /// <summary>
            /// 使用区分
            /// </summary>
            Txt_UseKind,
            /// <summary>
            /// 入力更新日時
            /// </summary>
            Txt_DataInputLastDay,
            /// <summary>
            /// Fields run from 0 to 11, giving TextBoxCount 12; Txt_DataInputLastDay must remain
            /// last.
            /// </summary>
            StartIndex=Txt_ZipCode,
            MaxIndex=Txt_DataInputLastDay,
            TextBoxCount=MaxIndex-StartIndex+1,
            CheckBoxCount=0
        } ;
        #endregion
    }
}
