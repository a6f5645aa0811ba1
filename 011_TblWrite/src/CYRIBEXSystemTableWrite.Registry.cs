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
            ID_UNKNOWN = -2, ID_CustomerCommonInfo, ID_CustomerHyakaten1Info, ID_CustomerHyakaten02Info, ID_CustomerKaguInfo, ID_CustomerKashiInfo,
            ID_CustomerGyousaiInfo, ID_CustomerTypeCInfo, ID_CustomerTypeEInfo, ID_CustomerSportsInfo, ID_CustomerTurnaroundInfo, ID_CustomerOtodokeListInfo
        }

        /// <summary>商品共通情報の Int64_LinkDataID の添字-1(0 が共通情報自身)</summary>
        public enum NSD_GoodsCommonInfo_LinkDataID
        {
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
            public bool Txt_ReadOnly;
            /// <summary>入力プログラムに表示する</summary>
            public bool Bln_InputPgVisible = true;
            /// <summary>入力できる文字(0:制限なし 1:数字 2:日付)</summary>
            public int Txt_InputString;
            public ImeMode Txt_IMEMode = ImeMode.NoControl;
            public NSD_NecessaryInput_Style Int_NecessaryInput = NSD_NecessaryInput_Style.Style_OFF;
            public NSD_INPUT_SPECIALLY_STYLE Int_Specially_InputStyle = NSD_INPUT_SPECIALLY_STYLE.Style_Normal;
        }

        /// <summary>テーブルとレイアウトの全項目の入力の決まり</summary>
        public class NSDTableItemInputInfo
        {
            public NSDTableItemInputInfo_Entry[] Items;
        }

        /// <summary>項目番号からコントロールの添字(テキストボックス、チェックボックスそれぞれ0から)</summary>
        public class NSDTableItemIndexInfo
        {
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
            public bool Bln_CtrlDataInput = true;
            public int Int_SkipGroupNo;
            public string Str_ComboBoxContents;
            public NSD_NecessaryInput_Style Int_NecessaryInput;
            public NSD_INPUT_SPECIALLY_STYLE Int_Specially_InputStyle;
            /// <summary>入力できる文字(NSDTableItemInputInfo_Entry と同じ)</summary>
            public int Txt_InputString;
        }

        #endregion

        // NSDSystemTable.TableNo の値(このライブラリは NSDLibrary より先に作られる)
        private const int Tbl_CustomerCommonInfo = 3, Tbl_GoodsCommonInfo = 14, Tbl_CustomerGroup = 28, Tbl_UriageDenpyou = 37, Tbl_UriageMeisai = 38;

        private static readonly string[] StrCst_Kinds = { "Hyakaten01", "Hyakaten02", "Kagu", "Kashi", "Gyousai", "TypeC", "TypeE", "Sports", "Turnaround" };

        private static readonly Dictionary<string, string> StrCst_Captions = new Dictionary<string, string>
        {
            { "Txt_JisyaDenpyouNo", "自社伝票番号" }, { "Txt_CustomerLinkNo", "得意先コード" }, { "Txt_CustomerName", "得意先名" }, { "Txt_DenpyouDay", "伝票日付" }, { "Txt_SeikyuDay", "請求日" },
            { "Txt_Goods_LinkNo", "商品コード" }, { "Txt_HinName", "品名" }, { "Txt_Suu", "数量" }, { "Txt_GenkaTanka", "原価単価" }, { "Txt_GenkaKin", "原価金額" }, { "Txt_BaikaTanka", "売価単価" }, { "Txt_BaikaKin", "売価金額" }
        };

        private readonly Dictionary<long, NSDTableItemInputInfo> ClsCls_InputInfo = new Dictionary<long, NSDTableItemInputInfo>();
        private readonly Dictionary<int, int> ClsCls_NowLayout = new Dictionary<int, int>();

        /// <summary>テーブルとレイアウトの項目の列挙(無ければ null)</summary>
        private static Type GetTextIndexType(int tableNo, int layout)
        {
            string name = null;
            if (tableNo == Tbl_CustomerCommonInfo) name = "NSD_CustomerCommonInfo_TextIndex";
            else if (tableNo == Tbl_GoodsCommonInfo) name = "NSD_GoodsCommonInfo_TextIndex";
            else if ((tableNo == Tbl_UriageDenpyou || tableNo == Tbl_UriageMeisai) && layout >= 1 && layout <= StrCst_Kinds.Length)
            {
                string kind = StrCst_Kinds[layout - 1];
                name = tableNo == Tbl_UriageDenpyou ? "NSD_Uriage_Header_" + kind + "_Info_TextIndex"
                     : (kind == "TypeC" || kind == "TypeE") ? "CYRIBEX_Uriage_Meisai_" + kind + "_Info_TextIndex"
                     : "NSD_Uriage_Meisai_" + kind + "_Info_TextIndex";
            }
            return name == null ? null : typeof(CYRIBEXSystemTableWrite).GetNestedType(name);
        }

        private static int GetEnumValue(Type type, string name)
        {
            return (int)Enum.Parse(type, name);
        }

        /// <summary>項目数(テキストボックス、チェックボックス)、Style_All は最後の項目番号(呼出し元は 0 To それ で回す)。項目の無いテーブルは0(Style_All は -1)</summary>
        public int GetTableFieldMaxCount(int tableNo, int layout, NSD_MAX_INDEX_STYLE style, NSD_HEADER_FOOTER_MAX_INDEX_STYLE headerFooterStyle)
        {
            Type type = GetTextIndexType(tableNo, layout);
            if (type == null) return style == NSD_MAX_INDEX_STYLE.Style_All ? -1 : 0;
            int text = GetEnumValue(type, "TextBoxCount"), check = GetEnumValue(type, "CheckBoxCount");
            switch (style)
            {
                case NSD_MAX_INDEX_STYLE.Style_TextBoxCount: return text;
                case NSD_MAX_INDEX_STYLE.Style_CheckBoxCount: return check;
                default: return text + check - 1;
            }
        }

        /// <summary>項目番号 fieldNo の定義を fieldInfo に入れ、行データのフィールド名を返す(無ければ null)</summary>
        public string GetTableFieldName(int tableNo, int fieldNo, ref NSD_PG_TableFieldInfo fieldInfo, int layout = -1)
        {
            fieldInfo = null;
            if (layout == -1) ClsCls_NowLayout.TryGetValue(tableNo, out layout);
            Type type = GetTextIndexType(tableNo, layout);
            if (type == null || fieldNo < 0 || fieldNo > GetTableFieldMaxCount(tableNo, layout, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)) return null;
            // StartIndex などは項目と同じ値を持つので、項目(Txt_)の名前を選ぶ
            string name = Array.Find(Enum.GetNames(type), n => n.StartsWith("Txt_") && GetEnumValue(type, n) == fieldNo);
            fieldInfo = new NSD_PG_TableFieldInfo
            {
                Str_Name = name,
                Str_InsideName = (name.EndsWith("Day") ? "Date_" : "Str_") + name.Substring(name.IndexOf('_') + 1),
                Int_FieldNo = fieldNo,
                Int_ControlKind = fieldNo < GetEnumValue(type, "TextBoxCount") ? NSD_INPUT_CONTROL_KIND.Kind_TextBox : NSD_INPUT_CONTROL_KIND.Kind_CheckBox,
                Int_HeaderMeisaiStyle = tableNo == Tbl_UriageMeisai ? 1 : 0,
            };
            if (name.EndsWith("Day")) fieldInfo.Txt_InputString = 2;
            else if (name.EndsWith("Suu") || name.Contains("Irisuu") || name.Contains("Tanka") || name.EndsWith("Kin") || name.Contains("Total") || name.StartsWith("Txt_Tax") && name != "Txt_TaxKind" || name.StartsWith("Txt_TeiseiTax")) fieldInfo.Txt_InputString = 1;
            // 伝票日付は必須(取込・書込の前に WriteData_Check が確かめる)
            if (name == "Txt_DenpyouDay") fieldInfo.Int_NecessaryInput = NSD_NecessaryInput_Style.Style_ON;
            if (name == "Txt_Goods_LinkNo") fieldInfo.Int_LinkTableNo = Tbl_GoodsCommonInfo;
            else if (name == "Txt_CustomerLinkNo") fieldInfo.Int_LinkTableNo = Tbl_CustomerCommonInfo;
            else if (name == "Txt_GroupNo") fieldInfo.Int_LinkTableNo = Tbl_CustomerGroup;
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
            return GetTableFieldName(tableNo, fieldNo, ref fieldInfo, layout);
        }

        /// <summary>項目番号毎のコントロールの添字(このレイアウトがテーブルの今のレイアウトになる)</summary>
        public NSDTableItemIndexInfo TableCtrlIndex(int tableNo, int layout)
        {
            ClsCls_NowLayout[tableNo] = layout;
            Type type = GetTextIndexType(tableNo, layout);
            int text = type == null ? 0 : GetEnumValue(type, "TextBoxCount");
            int[] items = new int[type == null ? 0 : text + GetEnumValue(type, "CheckBoxCount")];
            for (int i = 0; i < items.Length; i++) items[i] = i < text ? i : i - text;
            return new NSDTableItemIndexInfo { Items = items };
        }

        public NSDTableItemIndexInfo get_TableCtrlIndex(int tableNo, int layout)
        {
            return TableCtrlIndex(tableNo, layout);
        }

        /// <summary>項目の入力の決まり: 日付・数量・金額は数字(GetTableFieldName)、コードと番号は半角、名前などはかな</summary>
        private NSDTableItemInputInfo NewInputInfo(int tableNo, int layout)
        {
            int count = GetTableFieldMaxCount(tableNo, layout, NSD_MAX_INDEX_STYLE.Style_All, NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal) + 1;
            var info = new NSDTableItemInputInfo { Items = new NSDTableItemInputInfo_Entry[count] };
            for (int i = 0; i < count; i++)
            {
                NSD_PG_TableFieldInfo field = null;
                GetTableFieldName(tableNo, i, ref field, layout);
                string name = field.Str_Name;
                string caption;
                var entry = new NSDTableItemInputInfo_Entry { Str_Name = StrCst_Captions.TryGetValue(name, out caption) ? caption : name, Int_ControlKind = field.Int_ControlKind, Int_NecessaryInput = field.Int_NecessaryInput, Int_Specially_InputStyle = field.Int_Specially_InputStyle, Txt_InputString = field.Txt_InputString };
                // リンクのID(得意先・商品コードの欄は除く)と入力更新日時は表示しない、行Noは入力しない
                entry.Bln_InputPgVisible = (!name.EndsWith("LinkNo") || name == "Txt_CustomerLinkNo" || name == "Txt_Goods_LinkNo") && !name.EndsWith("DataInputLastDay");
                entry.Txt_ReadOnly = !entry.Bln_InputPgVisible || name == "Txt_GyouNo";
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
            foreach (int table in new[] { Tbl_CustomerCommonInfo, Tbl_GoodsCommonInfo, Tbl_UriageDenpyou, Tbl_UriageMeisai })
            {
                if (tableNo != -1 && tableNo != table) continue;
                for (int l = 0; l <= StrCst_Kinds.Length; l++)
                {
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
                return ClsCls_InputInfo.TryGetValue(((long)tableNo << 32) | (uint)layout, out info) ? info : NewInputInfo(tableNo, layout);
            }
        }

        public NSDTableItemInputInfo TbNoIndex(int tableNo, int layout)
        {
            return this[tableNo, layout];
        }

        /// <summary>
        /// 伝票の項目 fieldNo が入力するテキストボックスか(読取専用でない)。visible には表示するかを返す。
        /// layout が -1 ならテーブルの今のレイアウト(最後の TableCtrlIndex)。
        /// </summary>
        public bool IsDenpyouInputTextBox(int tableNo, int fieldNo, int gyouNo, ref bool visible, int layout)
        {
            if (layout == -1) ClsCls_NowLayout.TryGetValue(tableNo, out layout);
            NSDTableItemInputInfo info = this[tableNo, layout];
            if (fieldNo < 0 || fieldNo >= info.Items.Length || info.Items[fieldNo].Int_ControlKind != NSD_INPUT_CONTROL_KIND.Kind_TextBox)
            {
                visible = false;
                return false;
            }
            visible = info.Items[fieldNo].Bln_InputPgVisible;
            return !info.Items[fieldNo].Txt_ReadOnly;
        }

        /// <summary>項目定義のあるテーブルならテーブル番号、無ければ -1</summary>
        public int GetTableNoIndex(int tableNo, int layout)
        {
            return tableNo == Tbl_CustomerGroup || GetTextIndexType(tableNo, 1) != null ? tableNo : -1;
        }

        /// <summary>伝票の種類(ヘッダーの種類 1～9)毎の明細の最大行数</summary>
        public int GetMaxMeisaiCount(int headerKind, int layout)
        {
            int[] counts = { 0, 5, 6, 6, 10, 8, 6, 8, 10, 6 };
            return headerKind >= 0 && headerKind < counts.Length ? counts[headerKind] : 0;
        }
    }
}
