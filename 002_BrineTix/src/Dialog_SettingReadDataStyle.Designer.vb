Partial Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents NUD_TitleRowCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_01 As System.Windows.Forms.Label
    Friend WithEvents DGV_CSV_1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_2 As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_R01 As System.Windows.Forms.Button
    Friend WithEvents Btn_DelCol As System.Windows.Forms.Button
    Friend WithEvents Btn_AddCol As System.Windows.Forms.Button
    Friend WithEvents Lbl_02 As System.Windows.Forms.Label
    Friend WithEvents Cmb_StdFile As System.Windows.Forms.ComboBox
    Friend WithEvents P_Std02 As System.Windows.Forms.Panel
    Friend WithEvents P_Std01 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_02_1 As System.Windows.Forms.Label
    Friend WithEvents Btn_StdChange As System.Windows.Forms.Button
    Friend WithEvents Btn_FDetail As System.Windows.Forms.Button
    Friend WithEvents Btn_OutSample As System.Windows.Forms.Button
    Friend WithEvents Btn_MoveLeftCol As System.Windows.Forms.Button
    Friend WithEvents Btn_MoveRightCol As System.Windows.Forms.Button
    Friend WithEvents Btn_InsertCol As System.Windows.Forms.Button
    Friend WithEvents Btn_GetDataLayoutInfo As System.Windows.Forms.Button
    Friend WithEvents Txt_CsvFile As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ReturnStd As System.Windows.Forms.Button
    Friend WithEvents Btn_DelAllCol As System.Windows.Forms.Button
    Friend WithEvents P_CSV As Panel
    Friend WithEvents GB_FileStyle As GroupBox
    Friend WithEvents RB_FileStyle2 As RadioButton
    Friend WithEvents RB_FileStyle1 As RadioButton
    Friend WithEvents GB_HeaderMeisaiStyle As GroupBox
    Friend WithEvents RB_HeaderMeisaiStyle2 As RadioButton
    Friend WithEvents RB_HeaderMeisaiStyle1 As RadioButton
    Friend WithEvents P_CSV_HeaderMeisai2 As Panel
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents P_CSV_HeaderMeisai1 As Panel
    Friend WithEvents RB_HeaderMeisaiStyle3 As RadioButton
    Friend WithEvents DGV_CSV_2_Header As DataGridView
    Friend WithEvents DGV_CSV_2_Meisai As DataGridView
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents DGV_CSV_2_Footer As DataGridView
    Friend WithEvents Btn_Property As Button
    Friend WithEvents P_Recode As Panel
    Friend WithEvents Cmb_Recode_CRLF As ComboBox
    Friend WithEvents Lbl_Recode_CRLF As Label
    Friend WithEvents NUD_Recode_SkipCount As NumericUpDown
    Friend WithEvents Lbl_Recode_SkipCount As Label
    Friend WithEvents Cmb_Recode_Size As ComboBox
    Friend WithEvents Lbl_Recode_Size As Label

    ''' <summary>
    ''' 画面の作成：全体設定・読込位置設定・読込データ変更設定の３タブと、標準に戻す・OK・キャンセル。
    ''' Load lays the record panel over the CSV panel, and each second grid panel and the
    ''' existing-CSV panel over their partners; here each sits where it belongs.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()

        '----- タブ -----
        TabControl1 = NewCtrl(New TabControl, "TabControl1", Nothing, Me, 8, 8, 884, 590)
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
        TabPage9 = NewCtrl(New TabPage, "TabPage9", "全体設定", TabControl1, 0, 0, 876, 564)
        TabPage1 = NewCtrl(New TabPage, "TabPage1", "読込位置設定", TabControl1, 0, 0, 876, 564)
        TabPage2 = NewCtrl(New TabPage, "TabPage2", "読込データ変更設定", TabControl1, 0, 0, 876, 564)

        '----- 全体設定：伝票 -----
        Lbl_Denpyou = NewCtrl(New Label, "Lbl_Denpyou", "伝票", TabPage9, 12, 15, 84, 16)
        Cmb_Denpyou = NewCtrl(New ComboBox, "Cmb_Denpyou", Nothing, TabPage9, 100, 12, 240, -1)
        Lbl_DenpyouKind = NewCtrl(New Label, "Lbl_DenpyouKind", "伝票種別", TabPage9, 360, 15, 76, 16)
        Cmb_DenpyouKind = NewCtrl(New ComboBox, "Cmb_DenpyouKind", Nothing, TabPage9, 440, 12, 240, -1)

        '----- 全体設定：顧客 -----
        GB_Customer = NewCtrl(New GroupBox, "GB_Customer", "顧客", TabPage9, 12, 44, 420, 100)
        Lbl_CustomerGroupNo = NewCtrl(New Label, "Lbl_CustomerGroupNo", "顧客グループ", GB_Customer, 10, 27, 96, 16)
        Txt_CustomerGroupNo = NewCtrl(New TextBox, "Txt_CustomerGroupNo", Nothing, GB_Customer, 110, 24, 56, -1)
        Btn_CustomerGroupNo_Help = NewCtrl(New Button, "Btn_CustomerGroupNo_Help", Nothing, GB_Customer, 168, 23, 26, 23)
        Lbl_CustomerGroupNo_Help = NewCtrl(New Label, "Lbl_CustomerGroupNo_Help", Nothing, GB_Customer, 198, 27, 150, 16)
        Btn_CustomerGroupNo_Write = NewCtrl(New Button, "Btn_CustomerGroupNo_Write", "登録", GB_Customer, 352, 23, 58, 23)
        Lbl_CustomerPriorityNo = NewCtrl(New Label, "Lbl_CustomerPriorityNo", "顧客名", GB_Customer, 10, 63, 96, 16)
        Cmb_CustomerPriorityNo = NewCtrl(New ComboBox, "Cmb_CustomerPriorityNo", Nothing, GB_Customer, 110, 60, 300, -1)

        '----- 全体設定：明細の文字列 -----
        GB_Meisai = NewCtrl(New GroupBox, "GB_Meisai", "明細", TabPage9, 444, 44, 420, 100)
        Chk_Meisai = NewCtrl(New CheckBox, "Chk_Meisai", "明細に次の文字列があれば出力する", GB_Meisai, 10, 18, 400, 20)
        Lbl_Meisai01 = NewCtrl(New Label, "Lbl_Meisai01", "文字列１", GB_Meisai, 28, 45, 70, 16)
        Txt_Meisai01 = NewCtrl(New TextBox, "Txt_Meisai01", Nothing, GB_Meisai, 100, 42, 220, -1)
        Lbl_Meisai02 = NewCtrl(New Label, "Lbl_Meisai02", "文字列２", GB_Meisai, 28, 71, 70, 16)
        Txt_Meisai02 = NewCtrl(New TextBox, "Txt_Meisai02", Nothing, GB_Meisai, 100, 68, 220, -1)

        '----- 全体設定：顧客・商品の取得 -----
        GB_GetData = NewCtrl(New GroupBox, "GB_GetData", "顧客・商品の取得方法", TabPage9, 12, 150, 852, 80)
        Lbl_GetCustomer = NewCtrl(New Label, "Lbl_GetCustomer", "顧客", GB_GetData, 10, 23, 96, 16)
        Cmb_GetCustomer = NewCtrl(New ComboBox, "Cmb_GetCustomer", Nothing, GB_GetData, 110, 20, 730, -1)
        Lbl_GetGoods = NewCtrl(New Label, "Lbl_GetGoods", "商品", GB_GetData, 10, 51, 96, 16)
        Cmb_GetGoods = NewCtrl(New ComboBox, "Cmb_GetGoods", Nothing, GB_GetData, 110, 48, 730, -1)

        '----- 全体設定：取込済みマーク -----
        GB_GetDataMark = NewCtrl(New GroupBox, "GB_GetDataMark", "取込済みマーク", TabPage9, 12, 236, 852, 170)
        Lbl_GetDataMark_FileType = NewCtrl(New Label, "Lbl_GetDataMark_FileType", "ファイル型式：", GB_GetDataMark, 10, 20, 400, 16)
        Lbl_GetDataMark01 = NewCtrl(New Label, "Lbl_GetDataMark01", "マーク", GB_GetDataMark, 10, 47, 96, 16)
        Cmb_GetDataMarkCheck = NewCtrl(New ComboBox, "Cmb_GetDataMarkCheck", Nothing, GB_GetDataMark, 110, 44, 400, -1)
        GB_GetDataMark_Recode = NewCtrl(New GroupBox, "GB_GetDataMark_Recode", "レコード単位型式", GB_GetDataMark, 10, 76, 830, 84)
        Lbl_GetDataMark_Recode01 = NewCtrl(New Label, "Lbl_GetDataMark_Recode01", "書込み位置(バイト目)", GB_GetDataMark_Recode, 10, 23, 140, 16)
        NUD_GetDataMark_Recode01 = NewCtrl(New NumericUpDown, "NUD_GetDataMark_Recode01", Nothing, GB_GetDataMark_Recode, 154, 20, 80, -1)
        NUD_GetDataMark_Recode01.Maximum = 99999
        Lbl_GetDataMark_Recode02 = NewCtrl(New Label, "Lbl_GetDataMark_Recode02", "マーク文字", GB_GetDataMark_Recode, 10, 51, 140, 16)
        Txt_GetDataMark_Recode02 = NewCtrl(New TextBox, "Txt_GetDataMark_Recode02", Nothing, GB_GetDataMark_Recode, 154, 48, 120, -1)
        GB_GetDataMark_CSV = NewCtrl(New GroupBox, "GB_GetDataMark_CSV", "CSV型式", GB_GetDataMark, 10, 76, 830, 84)
        Lbl_GetDataMark_Csv01 = NewCtrl(New Label, "Lbl_GetDataMark_Csv01", "マークの内容", GB_GetDataMark_CSV, 10, 23, 100, 16)
        Cmb_GetDataMark_Csv01 = NewCtrl(New ComboBox, "Cmb_GetDataMark_Csv01", Nothing, GB_GetDataMark_CSV, 114, 20, 220, -1)
        Lbl_GetDataMark_Csv02 = NewCtrl(New Label, "Lbl_GetDataMark_Csv02", "書込み列", GB_GetDataMark_CSV, 10, 51, 100, 16)
        Txt_GetDataMark_Csv02 = NewCtrl(New TextBox, "Txt_GetDataMark_Csv02", Nothing, GB_GetDataMark_CSV, 114, 48, 60, -1)
        Lbl_GetDataMark_Csv03 = NewCtrl(New Label, "Lbl_GetDataMark_Csv03", "マーク文字", GB_GetDataMark_CSV, 350, 23, 80, 16)
        Txt_GetDataMark_Csv03 = NewCtrl(New TextBox, "Txt_GetDataMark_Csv03", Nothing, GB_GetDataMark_CSV, 434, 20, 120, -1)

        '----- 全体設定：取消線・算出印字 -----
        GB_Strikethrough = NewCtrl(New GroupBox, "GB_Strikethrough", "取消線・算出印字", TabPage9, 12, 412, 852, 60)
        Lbl_Strikethrough = NewCtrl(New Label, "Lbl_Strikethrough", "顧客グループ毎の、訂正した行の取消線と算出印字の設定", GB_Strikethrough, 10, 26, 560, 16)
        Btn_Strikethrough = NewCtrl(New Button, "Btn_Strikethrough", "取消線...", GB_Strikethrough, 590, 21, 120, 26)
        Btn_CalcPrint = NewCtrl(New Button, "Btn_CalcPrint", "算出印字...", GB_Strikethrough, 716, 21, 120, 26)

        '----- 読込位置設定：ファイル型式・データ構造 -----
        GB_FileStyle = NewCtrl(New GroupBox, "GB_FileStyle", "ファイル型式", TabPage1, 8, 4, 300, 48)
        RB_FileStyle1 = NewCtrl(New RadioButton, "RB_FileStyle1", "CSV型式", GB_FileStyle, 10, 20, 110, 20)
        RB_FileStyle2 = NewCtrl(New RadioButton, "RB_FileStyle2", "レコード単位型式", GB_FileStyle, 130, 20, 160, 20)
        GB_HeaderMeisaiStyle = NewCtrl(New GroupBox, "GB_HeaderMeisaiStyle", "データ構造", TabPage1, 316, 4, 552, 48)
        RB_HeaderMeisaiStyle1 = NewCtrl(New RadioButton, "RB_HeaderMeisaiStyle1", "ヘッダー・明細が同じ行", GB_HeaderMeisaiStyle, 10, 20, 170, 20)
        RB_HeaderMeisaiStyle2 = NewCtrl(New RadioButton, "RB_HeaderMeisaiStyle2", "ヘッダー行・明細行", GB_HeaderMeisaiStyle, 186, 20, 160, 20)
        RB_HeaderMeisaiStyle3 = NewCtrl(New RadioButton, "RB_HeaderMeisaiStyle3", "ヘッダー行・明細行・フッター行", GB_HeaderMeisaiStyle, 350, 20, 196, 20)

        '----- 読込位置設定：CSV型式 -----
        P_CSV = NewCtrl(New Panel, "P_CSV", Nothing, TabPage1, 0, 56, 876, 508)
        Lbl_Delimiters = NewCtrl(New Label, "Lbl_Delimiters", "区切り文字", P_CSV, 8, 9, 80, 16)
        Cmb_Delimiters = NewCtrl(New ComboBox, "Cmb_Delimiters", Nothing, P_CSV, 92, 6, 140, -1)
        Lbl_Csv_Encode = NewCtrl(New Label, "Lbl_Csv_Encode", "ファイルの文字コード：", P_CSV, 250, 9, 420, 16)
        Btn_FDetail = NewCtrl(New Button, "Btn_FDetail", "詳細...", P_CSV, 760, 4, 100, 24)
        Lbl_02 = NewCtrl(New Label, "Lbl_02", "設定基準", P_CSV, 8, 39, 80, 16)
        Cmb_StdFile = NewCtrl(New ComboBox, "Cmb_StdFile", Nothing, P_CSV, 92, 36, 220, -1)
        Btn_StdChange = NewCtrl(New Button, "Btn_StdChange", "設定基準の初期化", P_CSV, 318, 34, 140, 24)
        Lbl_01 = NewCtrl(New Label, "Lbl_01", "タイトル行数", P_CSV, 620, 39, 90, 16)
        NUD_TitleRowCount = NewCtrl(New NumericUpDown, "NUD_TitleRowCount", Nothing, P_CSV, 714, 36, 60, -1)
        NUD_TitleRowCount.Maximum = CstInt_MaxRowCount - 1
        ' 設定基準 0：CSVファイルの列指定
        P_Std02 = NewCtrl(New Panel, "P_Std02", Nothing, P_CSV, 0, 64, 876, 64)
        Btn_AddCol = NewCtrl(New Button, "Btn_AddCol", "列追加...", P_Std02, 8, 2, 100, 26)
        Btn_InsertCol = NewCtrl(New Button, "Btn_InsertCol", "列挿入...", P_Std02, 112, 2, 100, 26)
        Btn_DelCol = NewCtrl(New Button, "Btn_DelCol", "列削除", P_Std02, 216, 2, 100, 26)
        Btn_DelAllCol = NewCtrl(New Button, "Btn_DelAllCol", "全列削除", P_Std02, 320, 2, 100, 26)
        Btn_MoveLeftCol = NewCtrl(New Button, "Btn_MoveLeftCol", "← 左へ", P_Std02, 424, 2, 90, 26)
        Btn_MoveRightCol = NewCtrl(New Button, "Btn_MoveRightCol", "右へ →", P_Std02, 518, 2, 90, 26)
        Btn_Property = NewCtrl(New Button, "Btn_Property", "プロパティ...", P_Std02, 612, 2, 110, 26)
        Chk_DummyDisp = NewCtrl(New CheckBox, "Chk_DummyDisp", "ダミー列を表示する", P_Std02, 8, 36, 200, 20)
        Btn_OutSample = NewCtrl(New Button, "Btn_OutSample", "サンプル出力", P_Std02, 612, 32, 110, 26)
        ' 設定基準 1：既存のCSVファイルで設定
        P_Std01 = NewCtrl(New Panel, "P_Std01", Nothing, P_CSV, 0, 64, 876, 64)
        Lbl_02_1 = NewCtrl(New Label, "Lbl_02_1", "CSVファイル", P_Std01, 8, 7, 80, 16)
        Txt_CsvFile = NewCtrl(New TextBox, "Txt_CsvFile", Nothing, P_Std01, 92, 4, 480, -1)
        Txt_CsvFile.AllowDrop = True
        Btn_R01 = NewCtrl(New Button, "Btn_R01", "参照...", P_Std01, 576, 2, 80, 26)
        Btn_GetDataLayoutInfo = NewCtrl(New Button, "Btn_GetDataLayoutInfo", "データレイアウトファイルから...", P_Std01, 660, 2, 200, 26)
        Lbl_SelectTitle = NewCtrl(New Label, "Lbl_SelectTitle", "項目名の行", P_Std01, 8, 37, 80, 16)
        NUD_SelectTitle = NewCtrl(New NumericUpDown, "NUD_SelectTitle", Nothing, P_Std01, 92, 34, 60, -1)
        NUD_SelectTitle.Maximum = CstInt_MaxRowCount - 1
        ' 読込位置のグリッド
        P_CSV_HeaderMeisai1 = NewCtrl(New Panel, "P_CSV_HeaderMeisai1", Nothing, P_CSV, 0, 130, 876, 378)
        DGV_CSV_1 = NewCtrl(New ColumnGrid, "DGV_CSV_1", Nothing, P_CSV_HeaderMeisai1, 0, 0, 0, 0)
        P_CSV_HeaderMeisai2 = NewCtrl(New Panel, "P_CSV_HeaderMeisai2", Nothing, P_CSV, 0, 130, 876, 378)
        TabControl2 = NewCtrl(New TabControl, "TabControl2", Nothing, P_CSV_HeaderMeisai2, 0, 0, 0, 0)
        TabPage3 = NewCtrl(New TabPage, "TabPage3", "ヘッダー", TabControl2, 0, 0, 0, 0)
        TabPage4 = NewCtrl(New TabPage, "TabPage4", "明細", TabControl2, 0, 0, 0, 0)
        TabPage5 = NewCtrl(New TabPage, "TabPage5", "フッター", TabControl2, 0, 0, 0, 0)
        DGV_CSV_2_Header = NewCtrl(New ColumnGrid, "DGV_CSV_2_Header", Nothing, TabPage3, 0, 0, 0, 0)
        DGV_CSV_2_Meisai = NewCtrl(New ColumnGrid, "DGV_CSV_2_Meisai", Nothing, TabPage4, 0, 0, 0, 0)
        DGV_CSV_2_Footer = NewCtrl(New ColumnGrid, "DGV_CSV_2_Footer", Nothing, TabPage5, 0, 0, 0, 0)

        '----- 読込位置設定：レコード単位型式 -----
        P_Recode = NewCtrl(New Panel, "P_Recode", Nothing, TabPage1, 0, 56, 876, 508)
        Lbl_Recode_Size = NewCtrl(New Label, "Lbl_Recode_Size", "レコード長", P_Recode, 8, 9, 80, 16)
        Cmb_Recode_Size = NewCtrl(New ComboBox, "Cmb_Recode_Size", Nothing, P_Recode, 92, 6, 220, -1)
        Lbl_Recode_CRLF = NewCtrl(New Label, "Lbl_Recode_CRLF", "改行コード", P_Recode, 330, 9, 80, 16)
        Cmb_Recode_CRLF = NewCtrl(New ComboBox, "Cmb_Recode_CRLF", Nothing, P_Recode, 414, 6, 160, -1)
        Lbl_Recode_SkipCount = NewCtrl(New Label, "Lbl_Recode_SkipCount", "読み飛ばす行数", P_Recode, 590, 9, 110, 16)
        NUD_Recode_SkipCount = NewCtrl(New NumericUpDown, "NUD_Recode_SkipCount", Nothing, P_Recode, 704, 6, 70, -1)
        NUD_Recode_SkipCount.Maximum = 9999
        Lbl_Recode_Encode = NewCtrl(New Label, "Lbl_Recode_Encode", "ファイルの文字コード：", P_Recode, 8, 39, 420, 16)
        Btn_FDetail_Recode = NewCtrl(New Button, "Btn_FDetail_Recode", "詳細...", P_Recode, 760, 34, 100, 24)
        Btn_Row_Add = NewCtrl(New Button, "Btn_Row_Add", "項目追加...", P_Recode, 8, 66, 100, 26)
        Btn_Row_Property = NewCtrl(New Button, "Btn_Row_Property", "プロパティ...", P_Recode, 112, 66, 100, 26)
        Btn_Row_Delete = NewCtrl(New Button, "Btn_Row_Delete", "削除", P_Recode, 216, 66, 100, 26)
        Btn_Row_AllDelete = NewCtrl(New Button, "Btn_Row_AllDelete", "全削除", P_Recode, 320, 66, 100, 26)
        Btn_Row_Up = NewCtrl(New Button, "Btn_Row_Up", "↑ 上へ", P_Recode, 424, 66, 90, 26)
        Btn_Row_Down = NewCtrl(New Button, "Btn_Row_Down", "↓ 下へ", P_Recode, 518, 66, 90, 26)
        P_Recode_HeaderMeisai1 = NewCtrl(New Panel, "P_Recode_HeaderMeisai1", Nothing, P_Recode, 0, 100, 876, 408)
        DGV_Recode_1 = NewCtrl(New DataGridView, "DGV_Recode_1", Nothing, P_Recode_HeaderMeisai1, 0, 0, 0, 0)
        P_Recode_HeaderMeisai2 = NewCtrl(New Panel, "P_Recode_HeaderMeisai2", Nothing, P_Recode, 0, 100, 876, 408)
        TabControl3 = NewCtrl(New TabControl, "TabControl3", Nothing, P_Recode_HeaderMeisai2, 0, 0, 0, 0)
        TabPage6 = NewCtrl(New TabPage, "TabPage6", "ヘッダー", TabControl3, 0, 0, 0, 0)
        TabPage7 = NewCtrl(New TabPage, "TabPage7", "明細", TabControl3, 0, 0, 0, 0)
        TabPage8 = NewCtrl(New TabPage, "TabPage8", "フッター", TabControl3, 0, 0, 0, 0)
        DGV_Recode_2_Header = NewCtrl(New DataGridView, "DGV_Recode_2_Header", Nothing, TabPage6, 0, 0, 0, 0)
        DGV_Recode_2_Meisai = NewCtrl(New DataGridView, "DGV_Recode_2_Meisai", Nothing, TabPage7, 0, 0, 0, 0)
        DGV_Recode_2_Footer = NewCtrl(New DataGridView, "DGV_Recode_2_Footer", Nothing, TabPage8, 0, 0, 0, 0)

        '----- 読込データ変更設定 -----
        DGV_2 = NewCtrl(New DataGridView, "DGV_2", Nothing, TabPage2, 0, 0, 0, 0)
        ' The row headers hold the item names.
        DGV_2.RowHeadersWidth = 160

        ' The panels and tab pages grow with the dialog; rows and columns of the grids come from code.
        For Each CtlLoc As Control In New Control() {P_CSV, P_CSV_HeaderMeisai1, P_CSV_HeaderMeisai2, P_Recode, P_Recode_HeaderMeisai1, P_Recode_HeaderMeisai2}
            CtlLoc.Anchor = TabControl1.Anchor
        Next
        For Each CtlLoc As Control In New Control() {TabControl2, TabControl3, DGV_CSV_1, DGV_CSV_2_Header, DGV_CSV_2_Meisai, DGV_CSV_2_Footer, _
                DGV_Recode_1, DGV_Recode_2_Header, DGV_Recode_2_Meisai, DGV_Recode_2_Footer, DGV_2}
            CtlLoc.Dock = DockStyle.Fill
            If TypeOf CtlLoc Is DataGridView Then
                With DirectCast(CtlLoc, DataGridView)
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                End With
            End If
        Next
        For Each CmbLoc As ComboBox In New ComboBox() {Cmb_Denpyou, Cmb_DenpyouKind, Cmb_CustomerPriorityNo, Cmb_GetCustomer, Cmb_GetGoods, _
                Cmb_GetDataMarkCheck, Cmb_GetDataMark_Csv01, Cmb_Delimiters, Cmb_StdFile, Cmb_Recode_Size, Cmb_Recode_CRLF}
            CmbLoc.DropDownStyle = ComboBoxStyle.DropDownList
        Next

        '----- 標準に戻す・OK・キャンセル -----
        Btn_ReturnStd = NewCtrl(New Button, "Btn_ReturnStd", "標準に戻す", Me, 8, 606, 110, 26)
        Btn_ReturnStd.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        TableLayoutPanel1 = NewCtrl(New TableLayoutPanel, "TableLayoutPanel1", Nothing, Me, 738, 604, 154, 30)
        TableLayoutPanel1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        OK_Button = NewCtrl(New Button, "OK_Button", "OK", TableLayoutPanel1, 0, 0, 71, 24)
        Cancel_Button = NewCtrl(New Button, "Cancel_Button", "キャンセル", TableLayoutPanel1, 0, 0, 71, 24)
        OK_Button.Anchor = AnchorStyles.None
        Cancel_Button.Anchor = AnchorStyles.None

        '----- フォーム -----
        Me.Name = "Dialog_SettingReadDataStyle"
        Me.Text = "読込データ構造の設定"
        Me.ClientSize = New Size(900, 640)
        Me.CancelButton = Cancel_Button
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows a column at the display index given, the others keeping their order (as setting
    ''' DisplayIndex does in .NET). Mono leaves a column set to another's index behind that one when
    ''' it comes first in the collection: there every column in turn goes to the end (an index past
    ''' the last, which Mono takes) in the order wanted.
    ''' </summary>
    Private Sub SetDisplayIndex(ByVal ColVal As DataGridViewColumn, ByVal IntVal_Index As Integer)
        ColVal.DisplayIndex = IntVal_Index
        If ColVal.DisplayIndex = IntVal_Index Then Exit Sub
        Dim ColOrder As List(Of DataGridViewColumn) = ColVal.DataGridView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c IsNot ColVal).OrderBy(Function(c) c.DisplayIndex).ToList
        ColOrder.Insert(IntVal_Index, ColVal)
        For Each ColLoc As DataGridViewColumn In ColOrder
            ColLoc.DisplayIndex = ColOrder.Count
        Next
    End Sub

    ''' <summary>
    ''' The read-position grids. Mono fails to clear the columns of a grid while a column is
    ''' selected (the selection is cleared after the columns are gone), so the selection goes first.
    ''' </summary>
    Private Class ColumnGrid
        Inherits DataGridView

        Protected Overrides Function CreateColumnsInstance() As DataGridViewColumnCollection
            Return New ColumnCollection(Me)
        End Function

        Private Class ColumnCollection
            Inherits DataGridViewColumnCollection
            Private ReadOnly DGVCls_Grid As DataGridView

            Public Sub New(ByVal DGVVal_Grid As DataGridView)
                MyBase.New(DGVVal_Grid)
                DGVCls_Grid = DGVVal_Grid
            End Sub

            Public Overrides Sub Clear()
                DGVCls_Grid.ClearSelection()
                MyBase.Clear()
            End Sub
        End Class
    End Class
End Class
