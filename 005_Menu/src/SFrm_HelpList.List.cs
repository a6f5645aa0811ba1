/*
 * A lookup dialog shows the records of one table and lets the user filter them and pick one or
 * more. The constructor fills the search-kind choices. Each time the form becomes visible it
 * reloads Cls_RecordList through ReadRecords and shows it through SetList. The search button and
 * Enter in the value box re-run SetList over the loaded rows without reading the file again. OK or
 * a double-click needs a selection, stores the selected keys and sets DialogResult. FormClosing
 * then reports OK or Cancel through Event_HelpListResult.
 */
namespace Menu {
	using System;
	using System.Collections.Generic;
	using System.Windows.Forms;

	/// <summary>
	/// 一覧から台帳のレコードを選ぶダイアログ。OK・キャンセルで Event_HelpListResult を起こし、
	/// OK のときは選ばれたレコードの検索キーを SearchKeyList に置く。
	/// </summary>
	public partial class SFrm_HelpList {

		/// <summary>一覧の結果</summary>
		public enum NSD_HELPLIST_RESULT_STYLE : int {
			Style_OK = 0,
			Style_Cancel = 1,
		}

		public delegate void HelpListResultEventHandler(object sender, NSD_HELPLIST_RESULT_STYLE result);

		/// <summary>OK またはキャンセル(閉じる)で閉じたときに起きる</summary>
		public event HelpListResultEventHandler Event_HelpListResult;

		/// <summary>検索条件の表示名(NSD_HELP_SEARCH_KIND_INDEX の順)</summary>
		private static readonly string[] StrCls_SearchKindName = {
			"等しい", "より小さい", "より大きい", "以下", "以上", "等しくない", "含む", "含まない", "前方一致", "後方一致" };

		/// <summary>読み込んだレコードの行(Tag は検索キー)</summary>
		private readonly List<ListViewItem> Cls_RecordList = new List<ListViewItem>();

		public SFrm_HelpList() {
			InitializeComponent();
			// SetList casts SelectedIndex straight to NSD_HELP_SEARCH_KIND_INDEX, so these names
			// must stay in that enum's order.
			Cmb_SearchKind.Items.AddRange(StrCls_SearchKindName);
			Cmb_SearchKind.SelectedIndex = (int)NSD_HELP_SEARCH_KIND_INDEX.GET_FIRST_EQUAL;
		}

		/// <summary>タイトル(フォームの見出し)</summary>
		public string Title {
			get { return Text; }
			set { Text = value; }
		}

		/// <summary>一覧に使う検索情報の番号(FileInfo.SearchInfo の添字)</summary>
		public int SearchInfoNo { get; set; }

		/// <summary>複数のレコードを選べるか</summary>
		public bool MultiSelect {
			get { return Lv_List.MultiSelect; }
			set { Lv_List.MultiSelect = value; }
		}

		/// <summary>True: 利用区分に関わらず全レコードを一覧する。False: 利用可能のレコードだけ</summary>
		public bool UseKind { get; set; }

		/// <summary>入力文字サイズ毎の幅の比率(SIZE_NORMAL = 1)。設定されていれば一覧を入力文字サイズで表示し、列をこの比率で広げる</summary>
		public float[] FontSizeRate { get; set; }

		/// <summary>呼出し元のメインテーブルNo.(-1 で無し)</summary>
		public int CallSourceMainTableNo { get; set; } = -1;

		/// <summary>結果を反映するリンク元テーブルNo.(-1 で無し)</summary>
		public int LinkSourceTableNo { get; set; } = -1;

		/// <summary>一覧を開いたもの(テキストボックス等)。呼出し側が結果の後に Nothing に戻す</summary>
		public object Caller { get; set; }

		/// <summary>値が検索条件に合うか。両方が整数なら数値で比べる。</summary>
		private static bool IsMatch(NSD_HELP_SEARCH_KIND_INDEX kind, string value, string input) {
			value = value ?? "";
			long lngValue, lngInput;
			// Both sides must parse as long for a numeric comparison. "9" against "10" then
			// compares 9 < 10, where ordinal text order would put "9" after "10"; "007" equals
			// "7".
			int cmp = long.TryParse(value, out lngValue) && long.TryParse(input, out lngInput)
				? lngValue.CompareTo(lngInput) : string.CompareOrdinal(value, input);
			switch (kind) {
				case NSD_HELP_SEARCH_KIND_INDEX.GET_EQUAL: return cmp == 0;
				case NSD_HELP_SEARCH_KIND_INDEX.GET_LT: return cmp < 0;
				case NSD_HELP_SEARCH_KIND_INDEX.GET_GT: return cmp > 0;
				case NSD_HELP_SEARCH_KIND_INDEX.GET_LT_EQUAL: return cmp <= 0;
				case NSD_HELP_SEARCH_KIND_INDEX.GET_GT_EQUAL: return cmp >= 0;
				case NSD_HELP_SEARCH_KIND_INDEX.GET_NOT_EQUAL: return cmp != 0;
				// Contains, StartsWith and EndsWith always work on the text, even for numbers.
				case NSD_HELP_SEARCH_KIND_INDEX.GET_CONTAIN: return value.Contains(input);
				case NSD_HELP_SEARCH_KIND_INDEX.GET_NOTCONTAIN: return !value.Contains(input);
				case NSD_HELP_SEARCH_KIND_INDEX.GET_FIRST_EQUAL: return value.StartsWith(input, StringComparison.Ordinal);
				case NSD_HELP_SEARCH_KIND_INDEX.GET_LAST_EQUAL: return value.EndsWith(input, StringComparison.Ordinal);
			}
			// A kind outside the ten listed matches nothing.
			return false;
		}

		/// <summary>検索条件に合うレコードを一覧に表示する。入力が空なら全件。</summary>
		private void SetList() {
			Lv_List.BeginUpdate();
			try {
				// Clear detaches the rows, so the same ListViewItem instances from Cls_RecordList
				// can be added again on every search.
				Lv_List.Items.Clear();
				string input = Txt_SearchValue.Text;
				// No chosen field falls back to the first column.
				int col = Math.Max(Cmb_SearchField.SelectedIndex, 0);
				var kind = (NSD_HELP_SEARCH_KIND_INDEX)Cmb_SearchKind.SelectedIndex;
				foreach (ListViewItem item in Cls_RecordList) {
					// An empty search value shows every loaded row whatever the kind.
					if (input.Length == 0 || IsMatch(kind, item.SubItems[col].Text, input)) {
						Lv_List.Items.Add(item);
					}
				}
				// The first row is preselected so OK or Enter works straight after a search.
				if (Lv_List.Items.Count > 0) {
					Lv_List.Items[0].Selected = true;
					Lv_List.Items[0].Focused = true;
				}
			} finally {
				Lv_List.EndUpdate();
			}
		}

		/// <summary>開く度にファイルを読み直す(一覧は作られた後、何度も開かれる)</summary>
		private void SFrm_HelpList_VisibleChanged(object sender, EventArgs e) {
			// Only becoming visible triggers a reload; hiding does nothing.
			if (!Visible) return;
			ReadRecords();
			SetList();
			ActiveControl = Lv_List;
		}

		private void Btn_Search_Click(object sender, EventArgs e) {
			SetList();
		}

		/// <summary>検索値の欄の Enter は一覧の OK でなく検索(Enter はこの欄の入力キー)</summary>
		private void Txt_SearchValue_KeyDown(object sender, KeyEventArgs e) {
			if (e.KeyCode != Keys.Enter) return;
			// PreviewKeyDown marks Enter as an input key so AcceptButton does not take it.
			// Suppressing the key press keeps the Enter out of the text.
			e.SuppressKeyPress = true;
			SetList();
		}

		private void Btn_OK_Click(object sender, EventArgs e) {
			// With nothing selected, OK and double-click leave the dialog open and SearchKeyList
			// unchanged.
			if (Lv_List.SelectedItems.Count == 0) return;
			SetSearchKeyList();
			// Setting DialogResult closes the form when it was shown with ShowDialog, which raises
			// FormClosing.
			DialogResult = DialogResult.OK;
		}

		private void SFrm_HelpList_FormClosing(object sender, FormClosingEventArgs e) {
			// Any close other than through OK, including the close box, reports Style_Cancel.
			Event_HelpListResult?.Invoke(this, DialogResult == DialogResult.OK
				? NSD_HELPLIST_RESULT_STYLE.Style_OK : NSD_HELPLIST_RESULT_STYLE.Style_Cancel);
		}
	}
}
