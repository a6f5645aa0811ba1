/*
 * Loads the records of one data file into list rows for the help-list dialog and returns the keys
 * of the chosen rows. ReadRecords builds one column per public non-array field of the record type.
 * It then fetches the keys of index SearchInfoNo, reads each record by its record number and
 * stores a row tagged with its key in Cls_RecordList, which SetList filters into the visible list.
 * SetSearchKeyList later collects the tags of the selected rows.
 */
namespace Menu {
	using System;
	using System.Drawing;
	using System.Linq;
	using System.Reflection;
	using System.Windows.Forms;

	public partial class SFrm_HelpList {

		/// <summary>一覧するデータファイル(ClsPub_DataFile.GetFileInfo で得たもの)</summary>
		public NSDDataFile.NSD_DataFileInfo FileInfo { get; set; }

		/// <summary>一覧するテーブルの番号(データファイル番号と同じ)</summary>
		public NSDSystemTable.TableNo TableNo {
			// The file number doubles as the table number; without FileInfo this reports
			// Tbl_Unknown.
			get { return FileInfo == null ? NSDSystemTable.TableNo.Tbl_Unknown : (NSDSystemTable.TableNo)FileInfo.FileNo; }
		}

		/// <summary>OK で選ばれたレコードの検索キー(一覧の順)</summary>
		public NSDDataFile.NSD_DATA_SearchKeyInfo[] SearchKeyList { get; private set; }

		/// <summary>
		/// データファイルのレコードを索引 SearchInfoNo のキー順に読み、一覧の列と行を作る。
		/// UseKind が False なら利用可能(利用区分の無いテーブルは全て)のレコードだけ。
		/// </summary>
		private void ReadRecords() {
			// Cleared first, so every early return below leaves an empty list rather than the rows
			// from the previous opening.
			Cls_RecordList.Clear();
			Lv_List.Columns.Clear();
			Cmb_SearchField.Items.Clear();
			NSDDataFile ClsLoc_DataFile = Mdl_Common.ClsPub_DataFile;
			if (FileInfo == null || ClsLoc_DataFile == null) return;

			// When FileClass is an array, element 0 supplies the record type, so it needs a
			// non-null element 0.
			Type ClsLoc_Type = (FileInfo.FileClass is Array ? ((Array)FileInfo.FileClass).GetValue(0) : FileInfo.FileClass).GetType();
			FieldInfo[] ClsLoc_Fields = ClsLoc_Type.GetFields()
				.Where(f => !f.FieldType.IsArray && (UseKind || f.Name != Mdl_Common.StrPub_Field_Name_UseKind)).ToArray();
			// The width rate stays 1 unless FontSizeRate has an entry above 1 at the current input
			// text size; for example, size 2 with rates {1, 1.2, 1.5} gives 1.5.
			float SngLoc_Rate = 1F;
			if (FontSizeRate != null) {
				int IntLoc_TextSize = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_InputTextSize;
				Lv_List.Font = new Font(Font.FontFamily, Mdl_Common.GetTextFontSize());
				if (IntLoc_TextSize >= 0 && IntLoc_TextSize < FontSizeRate.Length && FontSizeRate[IntLoc_TextSize] > 1) SngLoc_Rate = FontSizeRate[IntLoc_TextSize];
			}
			foreach (FieldInfo ClsField in ClsLoc_Fields) {
				// 見出しは型の接頭辞(Str_ など)を除いた名前
				string StrHeader = ClsField.Name.Substring(ClsField.Name.IndexOf('_') + 1);
				// A rate of 1.5 gives 180-pixel columns. Columns and combo entries share
				// ClsLoc_Fields' order, so the combo index is the SubItems index that SetList
				// compares.
				Lv_List.Columns.Add(StrHeader, (int)(120 * SngLoc_Rate));
				Cmb_SearchField.Items.Add(StrHeader);
			}
			NSDDataFile.NSD_SEARCH_DATA_NAME_INFO ClsLoc_Search = FileInfo.SearchInfo[SearchInfoNo];
			// The index's first key field is preselected for searching; if it is not a listed
			// column, FindIndex's -1 becomes 0.
			Cmb_SearchField.SelectedIndex = Math.Max(Array.FindIndex(ClsLoc_Fields, f => f.Name == ClsLoc_Search.FieldNames[0]), 0);

			int IntLoc_KeyCount = ClsLoc_Search.FieldNames.Length;
			// One empty start value per key field of the index.
			NSDDataFile.NSD_SEARCH_ARGUMENT_INFO ClsLoc_Arg = ClsLoc_DataFile.GetArgumentInfo(FileInfo, SearchInfoNo, 0,
				Enumerable.Repeat("", IntLoc_KeyCount).ToArray(), ClsLoc_Search, null);
			// Each key field gets the greater-or-equal style, which pairs with the empty start
			// values.
			NSDDataFile.NSD_SEARCH_GET_STYLE[] IntLoc_Style = Enumerable.Repeat(NSDDataFile.NSD_SEARCH_GET_STYLE.GET_GT_EQUAL, IntLoc_KeyCount).ToArray();
			NSDDataFile.NSD_DATA_SearchKeyInfo[] ClsLoc_Keys = null;
			// If the key fetch fails, the columns stay but no rows are added.
			if (!ClsLoc_DataFile.GetInputSearchKeyData(ClsLoc_Arg, IntLoc_Style, null, ClsLoc_Search, SearchInfoNo, ref ClsLoc_Keys, 0,
				NSDDataFile.NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL, false)) return;

			// 検索キーの先頭2桁が利用区分(利用区分の無いテーブルは 00)
			string StrLoc_UseOk = (ClsLoc_Type.GetField(Mdl_Common.StrPub_Field_Name_UseKind) == null
				? NSDDataFile.NSD_DATA_USE_KIND.USE_UNKNOWN : NSDDataFile.NSD_DATA_USE_KIND.USE_OK).ToString("d").PadLeft(2, '0');
			foreach (NSDDataFile.NSD_DATA_SearchKeyInfo ClsKey in ClsLoc_Keys) {
				// With UseKind false, a key is skipped unless its first part starts with the
				// two-digit use code. PadLeft turns a single digit such as 1 into "01".
				if (!UseKind && !ClsKey.StrCls_Key[0].StartsWith(StrLoc_UseOk, StringComparison.Ordinal)) continue;
				object ObjLoc_Data = null;
				int IntLoc_ChangeCount = 0;
				// A record that cannot be read is left out of the list without a message.
				if (!ClsLoc_DataFile.Read_DataFile(ref ObjLoc_Data, ref IntLoc_ChangeCount, FileInfo.FileNo, ClsKey.Int64_RecodeNo, null)) continue;
				string[] StrLoc_Values = ClsLoc_Fields.Select(f => FormatValue(ObjLoc_Data, f.Name)).ToArray();
				// The key in Tag is what SetSearchKeyList returns for a selected row.
				Cls_RecordList.Add(new ListViewItem(StrLoc_Values) { Tag = ClsKey });
			}
		}

		/// <summary>一覧に表示する値(日付は yyyy/MM/dd、未設定の日付は空)</summary>
		private static string FormatValue(object ObjVal_Data, string StrVal_Field) {
			// A field missing from the record gives null, which Convert.ToString turns into an
			// empty string. A DateTime.MinValue also shows as empty.
			FieldInfo ClsField = ObjVal_Data.GetType().GetField(StrVal_Field);
			object ObjVal = ClsField == null ? null : ClsField.GetValue(ObjVal_Data);
			if (ObjVal is DateTime) return (DateTime)ObjVal == DateTime.MinValue ? "" : ((DateTime)ObjVal).ToString("yyyy/MM/dd");
			return Convert.ToString(ObjVal);
		}

		/// <summary>選ばれた行の検索キーを SearchKeyList に置く</summary>
		private void SetSearchKeyList() {
			// Keys come in the list's selection order; with MultiSelect off there is at most one.
			SearchKeyList = Lv_List.SelectedItems.Cast<ListViewItem>()
				.Select(i => (NSDDataFile.NSD_DATA_SearchKeyInfo)i.Tag).ToArray();
		}
	}
}
