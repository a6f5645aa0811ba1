/*
 * Declares, inside the partial CYRIBEXSystemTableWrite class, three enums that number the text
 * fields of three record layouts from zero. Each enum ends with StartIndex, MaxIndex, TextBoxCount
 * and CheckBoxCount members that bound a loop over those fields.
 */
namespace TblOut
{
    using System;
    using System.Windows.Forms;

    public partial class CYRIBEXSystemTableWrite : IDisposable
    {
        /// <summary>
        /// Nineteen text fields run from 0 to 0x12, and TextBoxCount is MaxIndex plus one (0x12 + 1
        /// = 0x13).
        /// </summary>
        public enum CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0,
            Txt_GyouNo = 1,
            Txt_Goods_LinkNo = 2,
            Txt_HinName = 3,
            Txt_Suu = 4,
            Txt_Hikiai = 5,
            Txt_GenkaTanka = 6,
            Txt_GenkaKin = 7,
            Txt_BaikaTanka = 8,
            Txt_BaikaKin = 9,
            Txt_Bikou = 10,
            Txt_TaxGenkaKin1 = 11,
            Txt_TaxGenkaKin2 = 12,
            Txt_TaxGenkaKin3 = 13,
            Txt_TaxBaikaKin1 = 14,
            Txt_TaxBaikaKin2 = 15,
            Txt_TaxBaikaKin3 = 0x10,
            Txt_Memo = 0x11,
            Txt_DataInputLastDay = 0x12,
            /// <summary>
            /// StartIndex shares 0 with Txt_DAtamagaki_LinkNo, and MaxIndex shares its value with
            /// the last field, so ToString on those values may return either name.
            /// </summary>
            StartIndex = 0,
            MaxIndex = 0x12,
            TextBoxCount = 0x13,
            CheckBoxCount = 0
        }

        /// <summary>
        /// Extra fields move the tax fields one place later than in TypeC, so an index from one
        /// enum does not fit the other.
        /// </summary>
        public enum CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex
        {
            Txt_DAtamagaki_LinkNo = 0,
            Txt_GyouNo = 1,
            Txt_Goods_LinkNo = 2,
            Txt_OderNo = 3,
            Txt_GoodsCode = 4,
            Txt_GoodsName = 5,
            Txt_KataBan = 6,
            Txt_Suu = 7,
            Txt_Tanka = 8,
            Txt_Kin = 9,
            Txt_MeisaiCheck = 10,
            Txt_Tekiyo = 11,
            Txt_TaxGenkaKin1 = 12,
            Txt_TaxGenkaKin2 = 13,
            Txt_TaxGenkaKin3 = 14,
            Txt_TaxBaikaKin1 = 15,
            Txt_TaxBaikaKin2 = 0x10,
            Txt_TaxBaikaKin3 = 0x11,
            Txt_Memo = 0x12,
            Txt_DataInputLastDay = 0x13,
            StartIndex = 0,
            MaxIndex = 0x13,
            TextBoxCount = 20,
            CheckBoxCount = 0
        }

        /// <summary>
        /// Twelve fields run from 0 to 11, and there are no check boxes.
        /// </summary>
        public enum CYRIBEX_ZipCode_TextIndex
        {
            Txt_ZipCode = 0,
            Txt_KoukyouCode = 1,
            Txt_Ken = 2,
            Txt_City = 3,
            Txt_Town = 4,
            Txt_K_Ken = 5,
            Txt_K_City = 6,
            Txt_K_Town = 7,
            Txt_Bikou = 8,
            Txt_Memo = 9,
            Txt_UseKind = 10,
            Txt_DataInputLastDay = 11,
            StartIndex = 0,
            MaxIndex = 11,
            TextBoxCount = 12,
            CheckBoxCount = 0
        }
    }
}
