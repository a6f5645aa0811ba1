namespace Menu {
	using System.Drawing;
	using System.Windows.Forms;

	partial class SFrm_HelpList {

		private Panel Pnl_Search;
		private ComboBox Cmb_SearchField;
		private ComboBox Cmb_SearchKind;
		private TextBox Txt_SearchValue;
		private Button Btn_Search;
		private ListView Lv_List;
		private Panel Pnl_Button;
		private Button Btn_OK;
		private Button Btn_Cancel;

		private void InitializeComponent() {
			Pnl_Search = new Panel { Dock = DockStyle.Top, Size = new Size(600, 34) };
			Cmb_SearchField = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(8, 6), Width = 150 };
			Cmb_SearchKind = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(164, 6), Width = 100 };
			Txt_SearchValue = new TextBox { Location = new Point(270, 6), Width = 200 };
			Btn_Search = new Button { Text = "検索", Location = new Point(476, 5), Width = 75 };
			Pnl_Search.Controls.AddRange(new Control[] { Cmb_SearchField, Cmb_SearchKind, Txt_SearchValue, Btn_Search });

			Lv_List = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, GridLines = true, HideSelection = false, MultiSelect = false };

			Pnl_Button = new Panel { Dock = DockStyle.Bottom, Size = new Size(600, 38) };
			Btn_OK = new Button { Text = "OK", Anchor = AnchorStyles.Top | AnchorStyles.Right, Location = new Point(436, 7), Width = 75 };
			Btn_Cancel = new Button { Text = "キャンセル", DialogResult = DialogResult.Cancel, Anchor = AnchorStyles.Top | AnchorStyles.Right, Location = new Point(517, 7), Width = 75 };
			Pnl_Button.Controls.AddRange(new Control[] { Btn_OK, Btn_Cancel });

			ClientSize = new Size(600, 400);
			Controls.AddRange(new Control[] { Lv_List, Pnl_Search, Pnl_Button });
			AcceptButton = Btn_OK;
			CancelButton = Btn_Cancel;
			FormBorderStyle = FormBorderStyle.Sizable;
			MinimizeBox = false;
			MaximizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;

			Btn_Search.Click += Btn_Search_Click;
			Btn_OK.Click += Btn_OK_Click;
			Lv_List.DoubleClick += Btn_OK_Click;
			Txt_SearchValue.PreviewKeyDown += (s, e) => e.IsInputKey |= e.KeyCode == Keys.Enter;
			Txt_SearchValue.KeyDown += Txt_SearchValue_KeyDown;
			VisibleChanged += SFrm_HelpList_VisibleChanged;
			FormClosing += SFrm_HelpList_FormClosing;
		}
	}
}
