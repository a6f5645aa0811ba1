Partial Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Lbl_EditKind As System.Windows.Forms.Label
    Friend WithEvents Cmb_DenpyouKind As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_JisyaDenpyouNo As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DenpyouNo As System.Windows.Forms.Label
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents File_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Write As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row_ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowAdd_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowDelete_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Page_ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageAdd_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageDelete_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowPage_ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddItem_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddBarcode_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddString_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNo_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddPicture_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetItem_ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteItem_ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tool_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SettingFileList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_ReadDataStructure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_PrintLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SerPrinter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_Option As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Point_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointList_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PointListLeftOrRight_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Left_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Right_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Visible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_DispColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_DispSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Normal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Middle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Large As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Creates the 323 declared controls: the menus and status bar, the slip, setting, customer, file
    ''' and message boxes above, one slip panel per kind at (12,194) (Init_DenpyouComboBox stacks them
    ''' there; the kind switch shows one) and the function-key panel below. The line rows are made
    ''' at run time into each P_Meisai_ panel (SetControl), so each column title sits over its column.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.SuspendLayout()

        '----- メニュー（編集・表示の枠は使われていないので隠す） -----
        TSMI_ReadData = NewMenu("TSMI_ReadData", "データ読込(&R)")
        TSMI_ReadDataAndPrint = NewMenu("TSMI_ReadDataAndPrint", "読込印刷(&E)")
        TSMI_New = NewMenu("TSMI_New", "新規(&N)")
        TSMI_Write = NewMenu("TSMI_Write", "書込(&W)")
        TSMI_Print = NewMenu("TSMI_Print", "印刷(&P)")
        TSMI_Read_DataLayoutFile = NewMenu("TSMI_Read_DataLayoutFile", "レイアウトファイルを開く(&O)...")
        TSMI_Write_DataLayoutFile = NewMenu("TSMI_Write_DataLayoutFile", "レイアウトファイルを保存(&S)...")
        TSMI_MoveFile = NewMenu("TSMI_MoveFile", "読込ファイルの移動(&M)...")
        TSMI_End = NewMenu("TSMI_End", "終了(&X)")
        ToolStripSeparator14 = New ToolStripSeparator With {.Name = "ToolStripSeparator14"}
        ToolStripSeparator11 = New ToolStripSeparator With {.Name = "ToolStripSeparator11"}
        ToolStripSeparator13 = New ToolStripSeparator With {.Name = "ToolStripSeparator13"}
        ToolStripSeparator2 = New ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        File_ToolStripMenuItem = NewMenu("File_ToolStripMenuItem", "ファイル(&F)", TSMI_ReadData, TSMI_ReadDataAndPrint, ToolStripSeparator14, TSMI_New, TSMI_Write, TSMI_Print, ToolStripSeparator11, TSMI_Read_DataLayoutFile, TSMI_Write_DataLayoutFile, ToolStripSeparator13, TSMI_MoveFile, ToolStripSeparator2, TSMI_End)
        RowAdd_ToolStripMenuItem = NewMenu("RowAdd_ToolStripMenuItem", "行追加")
        RowDelete_ToolStripMenuItem = NewMenu("RowDelete_ToolStripMenuItem", "行削除")
        Row_ToolStripMenuItem3 = NewMenu("Row_ToolStripMenuItem3", "行", RowAdd_ToolStripMenuItem, RowDelete_ToolStripMenuItem)
        PageAdd_ToolStripMenuItem1 = NewMenu("PageAdd_ToolStripMenuItem1", "ページ追加")
        PageDelete_ToolStripMenuItem1 = NewMenu("PageDelete_ToolStripMenuItem1", "ページ削除")
        Page_ToolStripMenuItem3 = NewMenu("Page_ToolStripMenuItem3", "ページ", PageAdd_ToolStripMenuItem1, PageDelete_ToolStripMenuItem1)
        AddBarcode_ToolStripMenuItem = NewMenu("AddBarcode_ToolStripMenuItem", "バーコード")
        AddString_ToolStripMenuItem = NewMenu("AddString_ToolStripMenuItem", "文字列")
        AddNo_ToolStripMenuItem = NewMenu("AddNo_ToolStripMenuItem", "番号")
        AddPicture_ToolStripMenuItem = NewMenu("AddPicture_ToolStripMenuItem", "画像")
        AddItem_ToolStripMenuItem = NewMenu("AddItem_ToolStripMenuItem", "項目追加", AddBarcode_ToolStripMenuItem, AddString_ToolStripMenuItem, AddNo_ToolStripMenuItem, AddPicture_ToolStripMenuItem)
        SetItem_ToolStripMenuItem3 = NewMenu("SetItem_ToolStripMenuItem3", "項目設定")
        DeleteItem_ToolStripMenuItem4 = NewMenu("DeleteItem_ToolStripMenuItem4", "項目削除")
        UndoToolStripMenuItem = NewMenu("UndoToolStripMenuItem", "元に戻す(&U)")
        RedoToolStripMenuItem = NewMenu("RedoToolStripMenuItem", "やり直し(&R)")
        CutToolStripMenuItem = NewMenu("CutToolStripMenuItem", "切り取り(&T)")
        CopyToolStripMenuItem = NewMenu("CopyToolStripMenuItem", "コピー(&C)")
        PasteToolStripMenuItem = NewMenu("PasteToolStripMenuItem", "貼り付け(&P)")
        SelectAllToolStripMenuItem = NewMenu("SelectAllToolStripMenuItem", "すべて選択(&A)")
        RowPage_ToolStripSeparator1 = New ToolStripSeparator With {.Name = "RowPage_ToolStripSeparator1"}
        ToolStripSeparator6 = New ToolStripSeparator With {.Name = "ToolStripSeparator6"}
        ToolStripSeparator7 = New ToolStripSeparator With {.Name = "ToolStripSeparator7"}
        EditMenu = NewMenu("EditMenu", "編集(&E)", Row_ToolStripMenuItem3, Page_ToolStripMenuItem3, RowPage_ToolStripSeparator1, AddItem_ToolStripMenuItem, SetItem_ToolStripMenuItem3, DeleteItem_ToolStripMenuItem4, UndoToolStripMenuItem, RedoToolStripMenuItem, ToolStripSeparator6, CutToolStripMenuItem, CopyToolStripMenuItem, PasteToolStripMenuItem, ToolStripSeparator7, SelectAllToolStripMenuItem)
        PointList_ToolStripMenuItem = NewMenu("PointList_ToolStripMenuItem", "ポイント一覧")
        Left_ToolStripMenuItem = NewMenu("Left_ToolStripMenuItem", "左")
        Right_ToolStripMenuItem = NewMenu("Right_ToolStripMenuItem", "右")
        PointListLeftOrRight_ToolStripMenuItem1 = NewMenu("PointListLeftOrRight_ToolStripMenuItem1", "一覧の位置", Left_ToolStripMenuItem, Right_ToolStripMenuItem)
        ToolStripSeparator10 = New ToolStripSeparator With {.Name = "ToolStripSeparator10"}
        ToolStripSeparator15 = New ToolStripSeparator With {.Name = "ToolStripSeparator15"}
        Point_ToolStripMenuItem = NewMenu("Point_ToolStripMenuItem", "ポイント", PointList_ToolStripMenuItem, ToolStripSeparator10, PointListLeftOrRight_ToolStripMenuItem1)
        ToolBarToolStripMenuItem = NewMenu("ToolBarToolStripMenuItem", "ツールバー")
        StatusBarToolStripMenuItem = NewMenu("StatusBarToolStripMenuItem", "ステータスバー")
        ViewMenu = NewMenu("ViewMenu", "表示(&V)", Point_ToolStripMenuItem, ToolStripSeparator15, ToolBarToolStripMenuItem, StatusBarToolStripMenuItem)
        EditMenu.Visible = False
        ViewMenu.Visible = False
        TSMI_InputTxtSize_01 = NewMenu("TSMI_InputTxtSize_01", "標準")
        TSMI_InputTxtSize_02 = NewMenu("TSMI_InputTxtSize_02", "2")
        TSMI_InputTxtSize_03 = NewMenu("TSMI_InputTxtSize_03", "3")
        TSMI_InputTxtSize_04 = NewMenu("TSMI_InputTxtSize_04", "4")
        TSMI_InputTxtSize_05 = NewMenu("TSMI_InputTxtSize_05", "5")
        TSMI_InputTxtSize_06 = NewMenu("TSMI_InputTxtSize_06", "6")
        TSMI_InputTxtSize = NewMenu("TSMI_InputTxtSize", "入力文字の大きさ(&I)", TSMI_InputTxtSize_01, TSMI_InputTxtSize_02, TSMI_InputTxtSize_03, TSMI_InputTxtSize_04, TSMI_InputTxtSize_05, TSMI_InputTxtSize_06)
        TSMI_DispColor = NewMenu("TSMI_DispColor", "表示色(&C)...")
        TSMI_Size_Normal = NewMenu("TSMI_Size_Normal", "標準")
        TSMI_Size_Middle = NewMenu("TSMI_Size_Middle", "中")
        TSMI_Size_Large = NewMenu("TSMI_Size_Large", "大")
        ToolStripSeparator1 = New ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        TSMI_DispSize = NewMenu("TSMI_DispSize", "画面の大きさ(&S)", TSMI_Size_Normal, TSMI_Size_Middle, TSMI_Size_Large)
        TSMI_Visible = NewMenu("TSMI_Visible", "表示(&V)", TSMI_InputTxtSize, TSMI_DispColor, ToolStripSeparator1, TSMI_DispSize)
        TSMI_SettingFileList = NewMenu("TSMI_SettingFileList", "設定一覧(&L)...")
        TSMI_ReadDataStructure = NewMenu("TSMI_ReadDataStructure", "読込データの構造(&D)...")
        TSMI_PrintLayout = NewMenu("TSMI_PrintLayout", "印刷レイアウト(&Y)...")
        TSMI_SerPrinter = NewMenu("TSMI_SerPrinter", "プリンタの設定(&P)...")
        TSMI_CommandLineBat = NewMenu("TSMI_CommandLineBat", "コマンドラインの設定(&B)...")
        TSMI_Option = NewMenu("TSMI_Option", "オプション(&O)...")
        ToolStripSeparator3 = New ToolStripSeparator With {.Name = "ToolStripSeparator3"}
        ToolStripSeparator4 = New ToolStripSeparator With {.Name = "ToolStripSeparator4"}
        ToolStripSeparator5 = New ToolStripSeparator With {.Name = "ToolStripSeparator5"}
        Tool_ToolStripMenuItem1 = NewMenu("Tool_ToolStripMenuItem1", "ツール(&T)", TSMI_SettingFileList, ToolStripSeparator3, TSMI_ReadDataStructure, ToolStripSeparator4, TSMI_PrintLayout, TSMI_SerPrinter, ToolStripSeparator5, TSMI_CommandLineBat, TSMI_Option)
        HELP_ContentsToolStripMenuItem = NewMenu("HELP_ContentsToolStripMenuItem", "ヘルプを開く(&H)")
        TSMI_Used_Move = NewMenu("TSMI_Used_Move", "移行のコツ(&M)")
        HPToolStripMenuItem = NewMenu("HPToolStripMenuItem", "ホームページ(&W)")
        ToolStripMenuItem2 = NewMenu("ToolStripMenuItem2", "バージョン情報(&A)")
        KanriPG_TSMI = NewMenu("KanriPG_TSMI", "管理プログラム(&K)")
        ToolStripSeparator12 = New ToolStripSeparator With {.Name = "ToolStripSeparator12"}
        ToolStripSeparator9 = New ToolStripSeparator With {.Name = "ToolStripSeparator9"}
        ToolStripSeparator8 = New ToolStripSeparator With {.Name = "ToolStripSeparator8"}
        KanriPg_TSS = New ToolStripSeparator With {.Name = "KanriPg_TSS"}
        ToolStripMenuItem1 = NewMenu("ToolStripMenuItem1", "ヘルプ(&H)", HELP_ContentsToolStripMenuItem, ToolStripSeparator12, TSMI_Used_Move, ToolStripSeparator9, HPToolStripMenuItem, ToolStripSeparator8, ToolStripMenuItem2, KanriPg_TSS, KanriPG_TSMI)
        MenuStrip = New MenuStrip With {.Name = "MenuStrip"}
        MenuStrip.Items.AddRange(New ToolStripItem() {File_ToolStripMenuItem, EditMenu, ViewMenu, TSMI_Visible, Tool_ToolStripMenuItem1, ToolStripMenuItem1})

        '----- ステータスバー・ファンクションキー -----
        ToolStripStatusLabel1 = New ToolStripStatusLabel With {.Name = "ToolStripStatusLabel1", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        ToolStripStatusLabel2 = New ToolStripStatusLabel With {.Name = "ToolStripStatusLabel2"}
        StatusStrip1 = New StatusStrip With {.Name = "StatusStrip1"}
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel1, ToolStripStatusLabel2})
        P_KeyInfo = NewCtrl(New Panel, "P_KeyInfo", Nothing, Me, 0, 0, 1160, 40)
        P_KeyInfo.Dock = DockStyle.Bottom

        '----- 伝票（種類・伝票番号・印刷パターン） -----
        GB_Denpyou = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Denpyou", "伝票", Me, 12, 28, 568, 74)
        Lbl_EditKind = NewCtrl(New Label, "Lbl_EditKind", "新規", GB_Denpyou, 8, 17, 60, 21)
        Lbl_EditKind.BorderStyle = BorderStyle.FixedSingle
        Lbl_EditKind.TextAlign = ContentAlignment.MiddleCenter
        Cmb_DenpyouKind = NewCtrl(New ComboBox, "Cmb_DenpyouKind", Nothing, GB_Denpyou, 74, 17, 220, 20)
        Cmb_DenpyouKind.DropDownStyle = ComboBoxStyle.DropDownList
        ' Mono draws no text in a list item lower than the line of the Japanese (fallback) font.
        Cmb_DenpyouKind.ItemHeight = 28
        Lbl_DenpyouNo = NewCtrl(New Label, "Lbl_DenpyouNo", "伝票番号", GB_Denpyou, 304, 19, 70, 18)
        Txt_JisyaDenpyouNo = NewCtrl(New TextBox, "Txt_JisyaDenpyouNo", Nothing, GB_Denpyou, 378, 17, 180, 19)
        Lbl_Pattern = NewCtrl(New Label, "Lbl_Pattern", "印刷パターン", GB_Denpyou, 8, 46, 80, 18)
        Cmb_PrintPattern = NewCtrl(New ComboBox, "Cmb_PrintPattern", Nothing, GB_Denpyou, 94, 45, 200, 20)
        Cmb_PrintPattern.DropDownStyle = ComboBoxStyle.DropDownList
        Cmb_PrintPattern.ItemHeight = 28

        '----- 設定ファイルと読込伝票の表示位置 -----
        Panel1 = NewCtrl(New Panel, "Panel1", Nothing, Me, 588, 34, 560, 68)
        Panel1.BorderStyle = BorderStyle.FixedSingle
        Label2 = NewCtrl(New Label, "Label2", "設定", Panel1, 6, 8, 60, 18)
        Cmb_SettingFile = NewCtrl(New ComboBox, "Cmb_SettingFile", Nothing, Panel1, 70, 6, 480, 20)
        Cmb_SettingFile.DropDownStyle = ComboBoxStyle.DropDownList
        Cmb_SettingFile.ItemHeight = 28
        Lbl_DispData = NewCtrl(New Label, "Lbl_DispData", "表示伝票", Panel1, 6, 39, 60, 18)
        Btn_DLeft = NewCtrl(New Button, "Btn_DLeft", "<", Panel1, 70, 35, 24, 23)
        NUD_ReadData = NewCtrl(New NumericUpDown, "NUD_ReadData", Nothing, Panel1, 96, 37, 70, 19)
        NUD_ReadData.Maximum = 0
        Btn_DRight = NewCtrl(New Button, "Btn_DRight", ">", Panel1, 168, 35, 24, 23)
        Lbl_DispDataCount = NewCtrl(New Label, "Lbl_DispDataCount", "/0", Panel1, 196, 39, 70, 18)
        Lbl_NextNotGetData = NewCtrl(New Label, "Lbl_NextNotGetData", "未取込の伝票", Panel1, 300, 39, 80, 18)
        Lbl_NextNotGetData_Value = NewCtrl(New Label, "Lbl_NextNotGetData_Value", "0", Panel1, 384, 39, 60, 18)

        '----- 得意先・読込ファイル・メッセージ -----
        GB_Customer = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Customer", "得意先", Me, 12, 104, 568, 48)
        Lbl_Customer = NewCtrl(New Label, "Lbl_Customer", "得意先", GB_Customer, 8, 19, 50, 18)
        Txt_Customer = NewCtrl(New TextBox, "Txt_Customer", Nothing, GB_Customer, 60, 18, 90, 19)
        Btn_Help_Customer = NewCtrl(New Button, "Btn_Help_Customer", "…", GB_Customer, 150, 16, 20, 23)
        Txt_CustomerName = NewCtrl(New TextBox, "Txt_CustomerName", Nothing, GB_Customer, 172, 18, 176, 19)
        Btn_Write_Customer = NewCtrl(New Button, "Btn_Write_Customer", "登録", GB_Customer, 352, 16, 46, 23)
        Lbl_Group = NewCtrl(New Label, "Lbl_Group", "グループ", GB_Customer, 402, 19, 50, 18)
        Lbl_GroupName = NewCtrl(New Label, "Lbl_GroupName", Nothing, GB_Customer, 454, 19, 108, 18)
        GB_FileName = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_FileName", "読込ファイル", Me, 588, 104, 560, 48)
        Lbl_ReadFileName = NewCtrl(New Label, "Lbl_ReadFileName", "ファイル名", GB_FileName, 8, 19, 64, 18)
        Txt_ReadFileName = NewCtrl(New TextBox, "Txt_ReadFileName", Nothing, GB_FileName, 76, 18, 476, 19)
        Txt_ReadFileName.ReadOnly = True
        GB_Msg = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Msg", Nothing, Me, 12, 152, 1136, 38)
        Lbl_SaikenMsg = NewCtrl(New Label, "Lbl_SaikenMsg", Nothing, GB_Msg, 8, 13, 1120, 20)
        Lbl_SaikenMsg.ForeColor = Color.Red

        '----- 伝票種類ごとのパネル（ヘッダー・明細の列名と行パネル・フッター・最後の移動先） -----
        GB_Hyakaten01 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Hyakaten01", "百貨店その１", Me, 12, 194, 1136, 0)
        GB_Head_Hyakaten01 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Hyakaten01", "ヘッダー", GB_Hyakaten01, 6, 10, 1124, 0)
        NsdD_Head_Hyakaten01 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Hyakaten01, "NsdD_Head_Hyakaten01", Nothing, GB_Head_Hyakaten01, 6, 14, 1110, -1)
        GB_Meisai_Hyakaten01 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Hyakaten01", "明細", GB_Hyakaten01, 6, 0, 1124, 167)
        Lbl_Hyakaten01_GyouNo = NewCtrl(New Label, "Lbl_Hyakaten01_GyouNo", "行", GB_Meisai_Hyakaten01, 8, 14, 56, 26)
        Lbl_Hyakaten01_GoodsNo = NewCtrl(New Label, "Lbl_Hyakaten01_GoodsNo", "商品No", GB_Meisai_Hyakaten01, 152, 14, 56, 26)
        Lbl_Hyakaten01_A = NewCtrl(New Label, "Lbl_Hyakaten01_A", "A", GB_Meisai_Hyakaten01, 209, 14, 56, 26)
        Lbl_Hyakaten01_HinName = NewCtrl(New Label, "Lbl_Hyakaten01_HinName", "品名", GB_Meisai_Hyakaten01, 266, 14, 56, 26)
        Lbl_Hyakaten01_HatyuSuu = NewCtrl(New Label, "Lbl_Hyakaten01_HatyuSuu", "発注数", GB_Meisai_Hyakaten01, 323, 14, 56, 26)
        Lbl_Hyakaten01_TeiseiNouhinSuu = NewCtrl(New Label, "Lbl_Hyakaten01_TeiseiNouhinSuu", "訂正納品数", GB_Meisai_Hyakaten01, 380, 14, 56, 26)
        Lbl_Hyakaten01_NouhinSuu = NewCtrl(New Label, "Lbl_Hyakaten01_NouhinSuu", "納品数", GB_Meisai_Hyakaten01, 437, 14, 56, 26)
        Lbl_Hyakaten01_Unit = NewCtrl(New Label, "Lbl_Hyakaten01_Unit", "単位", GB_Meisai_Hyakaten01, 494, 14, 56, 26)
        Lbl_Hyakaten01_GenkaTanka = NewCtrl(New Label, "Lbl_Hyakaten01_GenkaTanka", "原価単価", GB_Meisai_Hyakaten01, 551, 14, 56, 26)
        Lbl_Hyakaten01_TeiseiGenkaKin = NewCtrl(New Label, "Lbl_Hyakaten01_TeiseiGenkaKin", "訂正原価金額", GB_Meisai_Hyakaten01, 608, 14, 56, 26)
        Lbl_Hyakaten01_GenkaKin = NewCtrl(New Label, "Lbl_Hyakaten01_GenkaKin", "原価金額", GB_Meisai_Hyakaten01, 665, 14, 56, 26)
        Lbl_Hyakaten01_Hikiai = NewCtrl(New Label, "Lbl_Hyakaten01_Hikiai", "引合", GB_Meisai_Hyakaten01, 722, 14, 56, 26)
        Lbl_Hyakaten01_BaikaTanka = NewCtrl(New Label, "Lbl_Hyakaten01_BaikaTanka", "売価単価", GB_Meisai_Hyakaten01, 779, 14, 56, 26)
        Lbl_Hyakaten01_TeiseiBaikaKin = NewCtrl(New Label, "Lbl_Hyakaten01_TeiseiBaikaKin", "訂正売価金額", GB_Meisai_Hyakaten01, 836, 14, 56, 26)
        Lbl_Hyakaten01_BaikaKin = NewCtrl(New Label, "Lbl_Hyakaten01_BaikaKin", "売価金額", GB_Meisai_Hyakaten01, 893, 14, 56, 26)
        Lbl_Hyakaten01_D = NewCtrl(New Label, "Lbl_Hyakaten01_D", "D", GB_Meisai_Hyakaten01, 950, 14, 56, 26)
        P_Meisai_Hyakaten01 = NewCtrl(New Panel, "P_Meisai_Hyakaten01", Nothing, GB_Meisai_Hyakaten01, 6, 42, 1112, 119)
        GB_Footer_Hyakaten01 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Hyakaten01", "フッター", GB_Hyakaten01, 6, 0, 1124, 0)
        NsdD_Footer_Hyakaten011 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Hyakaten01, "NsdD_Footer_Hyakaten011", Nothing, GB_Footer_Hyakaten01, 6, 14, 1110, -1)
        P_END_Hyakaten01 = NewCtrl(New Panel, "P_END_Hyakaten01", Nothing, GB_Hyakaten01, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Hyakaten01, GB_Head_Hyakaten01, GB_Meisai_Hyakaten01, P_Meisai_Hyakaten01, GB_Footer_Hyakaten01, P_END_Hyakaten01)
        GB_Hyakaten02 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Hyakaten02", "百貨店その２", Me, 12, 194, 1136, 0)
        GB_Head_Hyakaten02 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Hyakaten02", "ヘッダー", GB_Hyakaten02, 6, 10, 1124, 0)
        NsdD_Head_Hyakaten02 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Hyakaten02, "NsdD_Head_Hyakaten02", Nothing, GB_Head_Hyakaten02, 6, 14, 1110, -1)
        GB_Meisai_Hyakaten02 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Hyakaten02", "明細", GB_Hyakaten02, 6, 0, 1124, 167)
        Lbl_Hyakaten02_GyouNo = NewCtrl(New Label, "Lbl_Hyakaten02_GyouNo", "行", GB_Meisai_Hyakaten02, 8, 14, 56, 26)
        Lbl_Hyakaten02_GoodsNo = NewCtrl(New Label, "Lbl_Hyakaten02_GoodsNo", "商品No", GB_Meisai_Hyakaten02, 152, 14, 56, 26)
        Lbl_Hyakaten02_SyouhinCode = NewCtrl(New Label, "Lbl_Hyakaten02_SyouhinCode", "商品コード", GB_Meisai_Hyakaten02, 209, 14, 56, 26)
        Lbl_Hyakaten02_HinName = NewCtrl(New Label, "Lbl_Hyakaten02_HinName", "品名", GB_Meisai_Hyakaten02, 266, 14, 56, 26)
        Lbl_Hyakaten02_HatyuuSuu = NewCtrl(New Label, "Lbl_Hyakaten02_HatyuuSuu", "発注数", GB_Meisai_Hyakaten02, 323, 14, 56, 26)
        Lbl_Hyakaten02_Unit = NewCtrl(New Label, "Lbl_Hyakaten02_Unit", "単位", GB_Meisai_Hyakaten02, 380, 14, 56, 26)
        Lbl_Hyakaten02_TeiseiSuu = NewCtrl(New Label, "Lbl_Hyakaten02_TeiseiSuu", "訂正数", GB_Meisai_Hyakaten02, 437, 14, 56, 26)
        Lbl_Hyakaten02_Syougou = NewCtrl(New Label, "Lbl_Hyakaten02_Syougou", "照合", GB_Meisai_Hyakaten02, 494, 14, 56, 26)
        Lbl_Hyakaten02_GenkaTanka = NewCtrl(New Label, "Lbl_Hyakaten02_GenkaTanka", "原価単価", GB_Meisai_Hyakaten02, 551, 14, 56, 26)
        Lbl_Hyakaten02_TeiseiGenkaKin = NewCtrl(New Label, "Lbl_Hyakaten02_TeiseiGenkaKin", "訂正原価金額", GB_Meisai_Hyakaten02, 608, 14, 56, 26)
        Lbl_Hyakaten02_GenkaKin = NewCtrl(New Label, "Lbl_Hyakaten02_GenkaKin", "原価金額", GB_Meisai_Hyakaten02, 665, 14, 56, 26)
        Lbl_Hyakaten02_BaikaTanka = NewCtrl(New Label, "Lbl_Hyakaten02_BaikaTanka", "売価単価", GB_Meisai_Hyakaten02, 722, 14, 56, 26)
        Lbl_Hyakaten02_TeiseiBaikaKin = NewCtrl(New Label, "Lbl_Hyakaten02_TeiseiBaikaKin", "訂正売価金額", GB_Meisai_Hyakaten02, 779, 14, 56, 26)
        Lbl_Hyakaten02_BaikaKin = NewCtrl(New Label, "Lbl_Hyakaten02_BaikaKin", "売価金額", GB_Meisai_Hyakaten02, 836, 14, 56, 26)
        Lbl_Hyakaten02_Bikou = NewCtrl(New Label, "Lbl_Hyakaten02_Bikou", "備考", GB_Meisai_Hyakaten02, 893, 14, 56, 26)
        P_Meisai_Hyakaten02 = NewCtrl(New Panel, "P_Meisai_Hyakaten02", Nothing, GB_Meisai_Hyakaten02, 6, 42, 1112, 119)
        GB_Footer_Hyakaten02 = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Hyakaten02", "フッター", GB_Hyakaten02, 6, 0, 1124, 0)
        NsdD_Footer_Hyakaten02 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Hyakaten02, "NsdD_Footer_Hyakaten02", Nothing, GB_Footer_Hyakaten02, 6, 14, 1110, -1)
        P_End_Hyakaten02 = NewCtrl(New Panel, "P_End_Hyakaten02", Nothing, GB_Hyakaten02, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Hyakaten02, GB_Head_Hyakaten02, GB_Meisai_Hyakaten02, P_Meisai_Hyakaten02, GB_Footer_Hyakaten02, P_End_Hyakaten02)
        GB_Kagu = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Kagu", "家具", Me, 12, 194, 1136, 0)
        GB_Head_Kagu = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Kagu", "ヘッダー", GB_Kagu, 6, 10, 1124, 0)
        NsdD_Head_Kagu1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Kagu, "NsdD_Head_Kagu1", Nothing, GB_Head_Kagu, 6, 14, 1110, -1)
        GB_Meisai_Kagu = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Kagu", "明細", GB_Kagu, 6, 0, 1124, 167)
        Lbl_Kagu_GyouNo = NewCtrl(New Label, "Lbl_Kagu_GyouNo", "行", GB_Meisai_Kagu, 8, 14, 56, 26)
        Lbl_Kagu_GoodsNo = NewCtrl(New Label, "Lbl_Kagu_GoodsNo", "商品No", GB_Meisai_Kagu, 152, 14, 56, 26)
        Lbl_Kagu_HinName = NewCtrl(New Label, "Lbl_Kagu_HinName", "品名", GB_Meisai_Kagu, 209, 14, 56, 26)
        Lbl_Kagu_Kikaku = NewCtrl(New Label, "Lbl_Kagu_Kikaku", "規格", GB_Meisai_Kagu, 266, 14, 56, 26)
        Lbl_Kagu_TeiseiSuu = NewCtrl(New Label, "Lbl_Kagu_TeiseiSuu", "訂正数", GB_Meisai_Kagu, 323, 14, 56, 26)
        Lbl_Kagu_Suu = NewCtrl(New Label, "Lbl_Kagu_Suu", "数量", GB_Meisai_Kagu, 380, 14, 56, 26)
        Lbl_Kagu_Hikiai = NewCtrl(New Label, "Lbl_Kagu_Hikiai", "引合", GB_Meisai_Kagu, 437, 14, 56, 26)
        Lbl_Kagu_GenkaTanka = NewCtrl(New Label, "Lbl_Kagu_GenkaTanka", "原価単価", GB_Meisai_Kagu, 494, 14, 56, 26)
        Lbl_Kagu_TeiseiGenkaKin = NewCtrl(New Label, "Lbl_Kagu_TeiseiGenkaKin", "訂正原価金額", GB_Meisai_Kagu, 551, 14, 56, 26)
        Lbl_Kagu_GenkaKin = NewCtrl(New Label, "Lbl_Kagu_GenkaKin", "原価金額", GB_Meisai_Kagu, 608, 14, 56, 26)
        Lbl_Kagu_BaikaTanka = NewCtrl(New Label, "Lbl_Kagu_BaikaTanka", "売価単価", GB_Meisai_Kagu, 665, 14, 56, 26)
        Lbl_Kagu_TeiseiBaikaKin = NewCtrl(New Label, "Lbl_Kagu_TeiseiBaikaKin", "訂正売価金額", GB_Meisai_Kagu, 722, 14, 56, 26)
        Lbl_Kagu_BaikaKin = NewCtrl(New Label, "Lbl_Kagu_BaikaKin", "売価金額", GB_Meisai_Kagu, 779, 14, 56, 26)
        Lbl_Kagu_Bikou = NewCtrl(New Label, "Lbl_Kagu_Bikou", "備考", GB_Meisai_Kagu, 836, 14, 56, 26)
        P_Meisai_Kagu = NewCtrl(New Panel, "P_Meisai_Kagu", Nothing, GB_Meisai_Kagu, 6, 42, 1112, 119)
        GB_Footer_Kagu = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Kagu", "フッター", GB_Kagu, 6, 0, 1124, 0)
        NsdD_Footer_Kagu1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Kagu, "NsdD_Footer_Kagu1", Nothing, GB_Footer_Kagu, 6, 14, 1110, -1)
        P_End_Kagu = NewCtrl(New Panel, "P_End_Kagu", Nothing, GB_Kagu, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Kagu, GB_Head_Kagu, GB_Meisai_Kagu, P_Meisai_Kagu, GB_Footer_Kagu, P_End_Kagu)
        GB_Kashi = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Kashi", "貸し服", Me, 12, 194, 1136, 0)
        GB_Head_Kashi = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Kashi", "ヘッダー", GB_Kashi, 6, 10, 1124, 0)
        NsdD_Head_Kashi1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Kashi, "NsdD_Head_Kashi1", Nothing, GB_Head_Kashi, 6, 14, 1110, -1)
        GB_Meisai_Kashi = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Kashi", "明細", GB_Kashi, 6, 0, 1124, 167)
        Lbl_Kashi_GyouNo = NewCtrl(New Label, "Lbl_Kashi_GyouNo", "行", GB_Meisai_Kashi, 8, 14, 56, 26)
        Lbl_Kashi_GoodsNo = NewCtrl(New Label, "Lbl_Kashi_GoodsNo", "商品No", GB_Meisai_Kashi, 152, 14, 56, 26)
        Lbl_Kashi_OrosiNewDay = NewCtrl(New Label, "Lbl_Kashi_OrosiNewDay", "卸新日", GB_Meisai_Kashi, 209, 14, 56, 26)
        Lbl_Kashi_HinName = NewCtrl(New Label, "Lbl_Kashi_HinName", "品名", GB_Meisai_Kashi, 266, 14, 56, 26)
        Lbl_Kashi_CommonCode = NewCtrl(New Label, "Lbl_Kashi_CommonCode", "共通コード", GB_Meisai_Kashi, 323, 14, 56, 26)
        Lbl_Kashi_NiawaseCaseSuu = NewCtrl(New Label, "Lbl_Kashi_NiawaseCaseSuu", "荷合ケース数", GB_Meisai_Kashi, 380, 14, 56, 26)
        Lbl_Kashi_CaseSuu = NewCtrl(New Label, "Lbl_Kashi_CaseSuu", "ケース数", GB_Meisai_Kashi, 437, 14, 56, 26)
        Lbl_Kashi_NiawaseBallSuu = NewCtrl(New Label, "Lbl_Kashi_NiawaseBallSuu", "荷合ボール数", GB_Meisai_Kashi, 494, 14, 56, 26)
        Lbl_Kashi_BallSuu = NewCtrl(New Label, "Lbl_Kashi_BallSuu", "ボール数", GB_Meisai_Kashi, 551, 14, 56, 26)
        Lbl_Kashi_BaraSuu = NewCtrl(New Label, "Lbl_Kashi_BaraSuu", "バラ数", GB_Meisai_Kashi, 608, 14, 56, 26)
        Lbl_Kashi_Contents1 = NewCtrl(New Label, "Lbl_Kashi_Contents1", "内容１", GB_Meisai_Kashi, 665, 14, 56, 26)
        Lbl_Kashi_Contents2 = NewCtrl(New Label, "Lbl_Kashi_Contents2", "内容２", GB_Meisai_Kashi, 722, 14, 56, 26)
        Lbl_Kashi_Hikiai = NewCtrl(New Label, "Lbl_Kashi_Hikiai", "引合", GB_Meisai_Kashi, 779, 14, 56, 26)
        Lbl_Kashi_SyoumiDay = NewCtrl(New Label, "Lbl_Kashi_SyoumiDay", "正味日", GB_Meisai_Kashi, 836, 14, 56, 26)
        Lbl_Kashi_Tanka = NewCtrl(New Label, "Lbl_Kashi_Tanka", "単価", GB_Meisai_Kashi, 893, 14, 56, 26)
        Lbl_Kashi_Kin = NewCtrl(New Label, "Lbl_Kashi_Kin", "金額", GB_Meisai_Kashi, 950, 14, 56, 26)
        Lbl_Kashi_BaikaTanka = NewCtrl(New Label, "Lbl_Kashi_BaikaTanka", "売価単価", GB_Meisai_Kashi, 1007, 14, 56, 26)
        Lbl_Kashi_BaikaKin = NewCtrl(New Label, "Lbl_Kashi_BaikaKin", "売価金額", GB_Meisai_Kashi, 1064, 14, 56, 26)
        Lbl_Kashi_Bikou = NewCtrl(New Label, "Lbl_Kashi_Bikou", "備考", GB_Meisai_Kashi, 1121, 14, 56, 26)
        P_Meisai_Kashi = NewCtrl(New Panel, "P_Meisai_Kashi", Nothing, GB_Meisai_Kashi, 6, 42, 1112, 119)
        GB_Footer_Kashi = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Kashi", "フッター", GB_Kashi, 6, 0, 1124, 0)
        NsdD_Footer_Kashi1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Kashi, "NsdD_Footer_Kashi1", Nothing, GB_Footer_Kashi, 6, 14, 1110, -1)
        P_End_Kashi = NewCtrl(New Panel, "P_End_Kashi", Nothing, GB_Kashi, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Kashi, GB_Head_Kashi, GB_Meisai_Kashi, P_Meisai_Kashi, GB_Footer_Kashi, P_End_Kashi)
        GB_Gyousai = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Gyousai", "形彩", Me, 12, 194, 1136, 0)
        GB_Head_Gyousai = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Gyousai", "ヘッダー", GB_Gyousai, 6, 10, 1124, 0)
        NsdD_Head_Gyousai1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Gyousai, "NsdD_Head_Gyousai1", Nothing, GB_Head_Gyousai, 6, 14, 1110, -1)
        GB_Meisai_Gyousai = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Gyousai", "明細", GB_Gyousai, 6, 0, 1124, 167)
        Lbl_Gyousai_GyouNo = NewCtrl(New Label, "Lbl_Gyousai_GyouNo", "行", GB_Meisai_Gyousai, 8, 14, 56, 26)
        Lbl_Gyousai_GoodsNo = NewCtrl(New Label, "Lbl_Gyousai_GoodsNo", "商品No", GB_Meisai_Gyousai, 152, 14, 56, 26)
        Lbl_Gyousai_HinName = NewCtrl(New Label, "Lbl_Gyousai_HinName", "品名", GB_Meisai_Gyousai, 209, 14, 56, 26)
        Lbl_Gyousai_IriSuu = NewCtrl(New Label, "Lbl_Gyousai_IriSuu", "入数", GB_Meisai_Gyousai, 266, 14, 56, 26)
        Lbl_Gyousai_CaseSuu = NewCtrl(New Label, "Lbl_Gyousai_CaseSuu", "ケース数", GB_Meisai_Gyousai, 323, 14, 56, 26)
        Lbl_Gyousai_Suu = NewCtrl(New Label, "Lbl_Gyousai_Suu", "数量", GB_Meisai_Gyousai, 380, 14, 56, 26)
        Lbl_Gyousai_NouhinSuu = NewCtrl(New Label, "Lbl_Gyousai_NouhinSuu", "納品数", GB_Meisai_Gyousai, 437, 14, 56, 26)
        Lbl_Gyousai_Hikiai = NewCtrl(New Label, "Lbl_Gyousai_Hikiai", "引合", GB_Meisai_Gyousai, 494, 14, 56, 26)
        Lbl_Gyousai_Tanka = NewCtrl(New Label, "Lbl_Gyousai_Tanka", "単価", GB_Meisai_Gyousai, 551, 14, 56, 26)
        Lbl_Gyousai_Kin = NewCtrl(New Label, "Lbl_Gyousai_Kin", "金額", GB_Meisai_Gyousai, 608, 14, 56, 26)
        Lbl_Gyousai_Bikou = NewCtrl(New Label, "Lbl_Gyousai_Bikou", "備考", GB_Meisai_Gyousai, 665, 14, 56, 26)
        P_Meisai_Gyousai = NewCtrl(New Panel, "P_Meisai_Gyousai", Nothing, GB_Meisai_Gyousai, 6, 42, 1112, 119)
        GB_Footer_Gyousai = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Gyousai", "フッター", GB_Gyousai, 6, 0, 1124, 0)
        NsdD_Footer_Gyousai1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Gyousai, "NsdD_Footer_Gyousai1", Nothing, GB_Footer_Gyousai, 6, 14, 1110, -1)
        P_End_Gyousai = NewCtrl(New Panel, "P_End_Gyousai", Nothing, GB_Gyousai, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Gyousai, GB_Head_Gyousai, GB_Meisai_Gyousai, P_Meisai_Gyousai, GB_Footer_Gyousai, P_End_Gyousai)
        GB_TypeC = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_TypeC", "タイプＣ", Me, 12, 194, 1136, 0)
        GB_Head_TypeC = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_TypeC", "ヘッダー", GB_TypeC, 6, 10, 1124, 0)
        NsdD_Head_TypeC1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_TypeC, "NsdD_Head_TypeC1", Nothing, GB_Head_TypeC, 6, 14, 1110, -1)
        GB_Meisai_TypeC = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_TypeC", "明細", GB_TypeC, 6, 0, 1124, 167)
        Lbl_TypeC_GyouNo = NewCtrl(New Label, "Lbl_TypeC_GyouNo", "行", GB_Meisai_TypeC, 8, 14, 56, 26)
        Lbl_TypeC_GoodsNo = NewCtrl(New Label, "Lbl_TypeC_GoodsNo", "商品No", GB_Meisai_TypeC, 152, 14, 56, 26)
        Lbl_TypeC_HinName = NewCtrl(New Label, "Lbl_TypeC_HinName", "品名", GB_Meisai_TypeC, 209, 14, 56, 26)
        Lbl_TypeC_Suu = NewCtrl(New Label, "Lbl_TypeC_Suu", "数量", GB_Meisai_TypeC, 266, 14, 56, 26)
        Lbl_TypeC_Hikiai = NewCtrl(New Label, "Lbl_TypeC_Hikiai", "引合", GB_Meisai_TypeC, 323, 14, 56, 26)
        Lbl_TypeC_GenkaTanka = NewCtrl(New Label, "Lbl_TypeC_GenkaTanka", "原価単価", GB_Meisai_TypeC, 380, 14, 56, 26)
        Lbl_TypeC_GenkaKin = NewCtrl(New Label, "Lbl_TypeC_GenkaKin", "原価金額", GB_Meisai_TypeC, 437, 14, 56, 26)
        Lbl_TypeC_BaikaTanka = NewCtrl(New Label, "Lbl_TypeC_BaikaTanka", "売価単価", GB_Meisai_TypeC, 494, 14, 56, 26)
        Lbl_TypeC_BaikaKin = NewCtrl(New Label, "Lbl_TypeC_BaikaKin", "売価金額", GB_Meisai_TypeC, 551, 14, 56, 26)
        Lbl_TypeC_Bikou = NewCtrl(New Label, "Lbl_TypeC_Bikou", "備考", GB_Meisai_TypeC, 608, 14, 56, 26)
        P_Meisai_TypeC = NewCtrl(New Panel, "P_Meisai_TypeC", Nothing, GB_Meisai_TypeC, 6, 42, 1112, 119)
        GB_Footer_TypeC = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_TypeC", "フッター", GB_TypeC, 6, 0, 1124, 0)
        NsdD_Footer_TypeC1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_TypeC, "NsdD_Footer_TypeC1", Nothing, GB_Footer_TypeC, 6, 14, 1110, -1)
        P_End_TypeC = NewCtrl(New Panel, "P_End_TypeC", Nothing, GB_TypeC, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_TypeC, GB_Head_TypeC, GB_Meisai_TypeC, P_Meisai_TypeC, GB_Footer_TypeC, P_End_TypeC)
        GB_TypeE = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_TypeE", "タイプＥ", Me, 12, 194, 1136, 0)
        GB_Head_TypeE = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_TypeE", "ヘッダー", GB_TypeE, 6, 10, 1124, 0)
        NsdD_Head_TypeE1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_TypeE, "NsdD_Head_TypeE1", Nothing, GB_Head_TypeE, 6, 14, 1110, -1)
        GB_Meisai_TypeE = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_TypeE", "明細", GB_TypeE, 6, 0, 1124, 167)
        Lbl_TypeE_GyouNo = NewCtrl(New Label, "Lbl_TypeE_GyouNo", "行", GB_Meisai_TypeE, 8, 14, 56, 26)
        Lbl_TypeE_GoodsNo = NewCtrl(New Label, "Lbl_TypeE_GoodsNo", "商品No", GB_Meisai_TypeE, 152, 14, 56, 26)
        Lbl_TypeE_OderNo = NewCtrl(New Label, "Lbl_TypeE_OderNo", "注文No", GB_Meisai_TypeE, 209, 14, 56, 26)
        Lbl_TypeE_SyouhinCode = NewCtrl(New Label, "Lbl_TypeE_SyouhinCode", "商品コード", GB_Meisai_TypeE, 266, 14, 56, 26)
        Lbl_TypeE_SyouhinName = NewCtrl(New Label, "Lbl_TypeE_SyouhinName", "商品名", GB_Meisai_TypeE, 323, 14, 56, 26)
        Lbl_TypeE_KataBan = NewCtrl(New Label, "Lbl_TypeE_KataBan", "型番", GB_Meisai_TypeE, 380, 14, 56, 26)
        Lbl_TypeE_Suu = NewCtrl(New Label, "Lbl_TypeE_Suu", "数量", GB_Meisai_TypeE, 437, 14, 56, 26)
        Lbl_TypeE_Tanka = NewCtrl(New Label, "Lbl_TypeE_Tanka", "単価", GB_Meisai_TypeE, 494, 14, 56, 26)
        Lbl_TypeE_Kin = NewCtrl(New Label, "Lbl_TypeE_Kin", "金額", GB_Meisai_TypeE, 551, 14, 56, 26)
        Lbl_TypeE_Check = NewCtrl(New Label, "Lbl_TypeE_Check", "チェック", GB_Meisai_TypeE, 608, 14, 56, 26)
        Lbl_TypeE_Tekiyou = NewCtrl(New Label, "Lbl_TypeE_Tekiyou", "摘要", GB_Meisai_TypeE, 665, 14, 56, 26)
        P_Meisai_TypeE = NewCtrl(New Panel, "P_Meisai_TypeE", Nothing, GB_Meisai_TypeE, 6, 42, 1112, 119)
        GB_Footer_TypeE = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_TypeE", "フッター", GB_TypeE, 6, 0, 1124, 0)
        NsdD_Footer_TypeE1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_TypeE, "NsdD_Footer_TypeE1", Nothing, GB_Footer_TypeE, 6, 14, 1110, -1)
        P_End_TypeE = NewCtrl(New Panel, "P_End_TypeE", Nothing, GB_TypeE, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_TypeE, GB_Head_TypeE, GB_Meisai_TypeE, P_Meisai_TypeE, GB_Footer_TypeE, P_End_TypeE)
        GB_Sports = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Sports", "スポーツ", Me, 12, 194, 1136, 0)
        GB_Head_Sport = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Sport", "ヘッダー", GB_Sports, 6, 10, 1124, 0)
        NsdD_Head_Sport1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Sport, "NsdD_Head_Sport1", Nothing, GB_Head_Sport, 6, 14, 1110, -1)
        GB_Meisai_Sport = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Sport", "明細", GB_Sports, 6, 0, 1124, 167)
        Lbl_Sport2_GyouNo = NewCtrl(New Label, "Lbl_Sport2_GyouNo", "行", GB_Meisai_Sport, 8, 14, 56, 26)
        Lbl_Sport2_GoodsNo = NewCtrl(New Label, "Lbl_Sport2_GoodsNo", "商品No", GB_Meisai_Sport, 152, 14, 56, 26)
        Lbl_Sport2_HinName = NewCtrl(New Label, "Lbl_Sport2_HinName", "品名", GB_Meisai_Sport, 209, 14, 56, 26)
        Lbl_Sport2_HinBan = NewCtrl(New Label, "Lbl_Sport2_HinBan", "品番", GB_Meisai_Sport, 266, 14, 56, 26)
        Lbl_Sport2_Size1 = NewCtrl(New Label, "Lbl_Sport2_Size1", "サイズ１", GB_Meisai_Sport, 323, 14, 56, 26)
        Lbl_Sport2_Suu1 = NewCtrl(New Label, "Lbl_Sport2_Suu1", "数量１", GB_Meisai_Sport, 380, 14, 56, 26)
        Lbl_Sport2_Size2 = NewCtrl(New Label, "Lbl_Sport2_Size2", "サイズ２", GB_Meisai_Sport, 437, 14, 56, 26)
        Lbl_Sport2_Suu2 = NewCtrl(New Label, "Lbl_Sport2_Suu2", "数量２", GB_Meisai_Sport, 494, 14, 56, 26)
        Lbl_Sport2_Size3 = NewCtrl(New Label, "Lbl_Sport2_Size3", "サイズ３", GB_Meisai_Sport, 551, 14, 56, 26)
        Lbl_Sport2_Suu3 = NewCtrl(New Label, "Lbl_Sport2_Suu3", "数量３", GB_Meisai_Sport, 608, 14, 56, 26)
        Lbl_Sport2_Size4 = NewCtrl(New Label, "Lbl_Sport2_Size4", "サイズ４", GB_Meisai_Sport, 665, 14, 56, 26)
        Lbl_Sport2_Suu4 = NewCtrl(New Label, "Lbl_Sport2_Suu4", "数量４", GB_Meisai_Sport, 722, 14, 56, 26)
        Lbl_Sport2_TotalSuu = NewCtrl(New Label, "Lbl_Sport2_TotalSuu", "合計数", GB_Meisai_Sport, 779, 14, 56, 26)
        Lbl_Sport2_Unit = NewCtrl(New Label, "Lbl_Sport2_Unit", "単位", GB_Meisai_Sport, 836, 14, 56, 26)
        Lbl_Sport2_Tanka = NewCtrl(New Label, "Lbl_Sport2_Tanka", "単価", GB_Meisai_Sport, 893, 14, 56, 26)
        Lbl_Sport2_Kin = NewCtrl(New Label, "Lbl_Sport2_Kin", "金額", GB_Meisai_Sport, 950, 14, 56, 26)
        Lbl_Sport2_Bikou = NewCtrl(New Label, "Lbl_Sport2_Bikou", "備考", GB_Meisai_Sport, 1007, 14, 56, 26)
        Lbl_Sport2_Kikaku = NewCtrl(New Label, "Lbl_Sport2_Kikaku", "規格", GB_Meisai_Sport, 1064, 14, 56, 26)
        P_Meisai_Sport = NewCtrl(New Panel, "P_Meisai_Sport", Nothing, GB_Meisai_Sport, 6, 42, 1112, 119)
        GB_Footer_Sport = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Sport", "フッター", GB_Sports, 6, 0, 1124, 0)
        NsdD_Footer_Sport1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Sport, "NsdD_Footer_Sport1", Nothing, GB_Footer_Sport, 6, 14, 1110, -1)
        P_End_Sports = NewCtrl(New Panel, "P_End_Sports", Nothing, GB_Sports, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Sports, GB_Head_Sport, GB_Meisai_Sport, P_Meisai_Sport, GB_Footer_Sport, P_End_Sports)
        GB_Turnaround = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Turnaround", "ターンアラウンド", Me, 12, 194, 1136, 0)
        GB_Head_Turnaround = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Head_Turnaround", "ヘッダー", GB_Turnaround, 6, 10, 1124, 0)
        NsdD_Head_Turnaround1 = NewCtrl(New NSDD_Ctrl.NSDD_Head_Turnaround, "NsdD_Head_Turnaround1", Nothing, GB_Head_Turnaround, 6, 14, 1110, -1)
        GB_Meisai_Turnaround = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Meisai_Turnaround", "明細", GB_Turnaround, 6, 0, 1124, 167)
        Lbl_Turnaround_GyouNo = NewCtrl(New Label, "Lbl_Turnaround_GyouNo", "行", GB_Meisai_Turnaround, 8, 14, 56, 26)
        Lbl_Turnaround_GoodsNo = NewCtrl(New Label, "Lbl_Turnaround_GoodsNo", "商品No", GB_Meisai_Turnaround, 152, 14, 56, 26)
        Lbl_Turnaround_HinName = NewCtrl(New Label, "Lbl_Turnaround_HinName", "品名", GB_Meisai_Turnaround, 209, 14, 56, 26)
        Lbl_Turnaround_Kikaku = NewCtrl(New Label, "Lbl_Turnaround_Kikaku", "規格", GB_Meisai_Turnaround, 266, 14, 56, 26)
        Lbl_Turnaround_SyouhinCode = NewCtrl(New Label, "Lbl_Turnaround_SyouhinCode", "商品コード", GB_Meisai_Turnaround, 323, 14, 56, 26)
        Lbl_Turnaround_Color = NewCtrl(New Label, "Lbl_Turnaround_Color", "カラー", GB_Meisai_Turnaround, 380, 14, 56, 26)
        Lbl_Turnaround_Irisuu = NewCtrl(New Label, "Lbl_Turnaround_Irisuu", "入数", GB_Meisai_Turnaround, 437, 14, 56, 26)
        Lbl_Turnaround_Size = NewCtrl(New Label, "Lbl_Turnaround_Size", "サイズ", GB_Meisai_Turnaround, 494, 14, 56, 26)
        Lbl_Turnaround_Case = NewCtrl(New Label, "Lbl_Turnaround_Case", "ケース", GB_Meisai_Turnaround, 551, 14, 56, 26)
        Lbl_Turnaround_Unit = NewCtrl(New Label, "Lbl_Turnaround_Unit", "単位", GB_Meisai_Turnaround, 608, 14, 56, 26)
        Lbl_Turnaround_TeiseiSuu = NewCtrl(New Label, "Lbl_Turnaround_TeiseiSuu", "訂正数", GB_Meisai_Turnaround, 665, 14, 56, 26)
        Lbl_Turnaround_Suu = NewCtrl(New Label, "Lbl_Turnaround_Suu", "数量", GB_Meisai_Turnaround, 722, 14, 56, 26)
        Lbl_Turnaround_Hikiai = NewCtrl(New Label, "Lbl_Turnaround_Hikiai", "引合", GB_Meisai_Turnaround, 779, 14, 56, 26)
        Lbl_Turnaround_Kbun = NewCtrl(New Label, "Lbl_Turnaround_Kbun", "区分", GB_Meisai_Turnaround, 836, 14, 56, 26)
        Lbl_Turnaround_GenkaTanka = NewCtrl(New Label, "Lbl_Turnaround_GenkaTanka", "原価単価", GB_Meisai_Turnaround, 893, 14, 56, 26)
        Lbl_Turnaround_GenkaKin = NewCtrl(New Label, "Lbl_Turnaround_GenkaKin", "原価金額", GB_Meisai_Turnaround, 950, 14, 56, 26)
        Lbl_Turnaround_TeiseiGenkaKin = NewCtrl(New Label, "Lbl_Turnaround_TeiseiGenkaKin", "訂正原価金額", GB_Meisai_Turnaround, 1007, 14, 56, 26)
        Lbl_Turnaround_BaikaTanka = NewCtrl(New Label, "Lbl_Turnaround_BaikaTanka", "売価単価", GB_Meisai_Turnaround, 1064, 14, 56, 26)
        Lbl_Turnaround_BaikaKin = NewCtrl(New Label, "Lbl_Turnaround_BaikaKin", "売価金額", GB_Meisai_Turnaround, 1121, 14, 56, 26)
        Lbl_Turnaround_TeiseiBaikaKin = NewCtrl(New Label, "Lbl_Turnaround_TeiseiBaikaKin", "訂正売価金額", GB_Meisai_Turnaround, 1178, 14, 56, 26)
        Lbl_Turnaround_Bikou = NewCtrl(New Label, "Lbl_Turnaround_Bikou", "備考", GB_Meisai_Turnaround, 1235, 14, 56, 26)
        P_Meisai_Turnaround = NewCtrl(New Panel, "P_Meisai_Turnaround", Nothing, GB_Meisai_Turnaround, 6, 42, 1112, 119)
        GB_Footer_Turnaround = NewCtrl(New NSDCtrl.NSDGroupBox, "GB_Footer_Turnaround", "フッター", GB_Turnaround, 6, 0, 1124, 0)
        NsdD_Footer_Turnaround1 = NewCtrl(New NSDD_Ctrl.NSDD_Footer_Turnaround, "NsdD_Footer_Turnaround1", Nothing, GB_Footer_Turnaround, 6, 14, 1110, -1)
        P_End_Turnaround = NewCtrl(New Panel, "P_End_Turnaround", Nothing, GB_Turnaround, 6, 0, 1, 1)
        Call LayoutDenpyou(GB_Turnaround, GB_Head_Turnaround, GB_Meisai_Turnaround, P_Meisai_Turnaround, GB_Footer_Turnaround, P_End_Turnaround)

        '----- フォーム -----
        Me.Controls.Add(StatusStrip1)
        Me.Controls.Add(MenuStrip)
        Me.MainMenuStrip = MenuStrip
        Me.Name = "SFrm_UriageGetMain"
        Me.Text = "売上伝票取込"
        Me.ClientSize = New Size(1180, 986)
        ' The function keys that ProcessCmdKey does not take reach the form through KeyDown.
        Me.KeyPreview = True
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>A menu item holding the given items.</summary>
    Private Shared Function NewMenu(ByVal StrName As String, ByVal StrText As String, ByVal ParamArray Items() As ToolStripItem) As ToolStripMenuItem
        Dim Mnu As New ToolStripMenuItem(StrText) With {.Name = StrName}
        Mnu.DropDownItems.AddRange(Items)
        Return Mnu
    End Function

    ''' <summary>
    ''' Stacks a slip panel: the header box fits its header, the lines box (column titles over the
    ''' scrolling row panel) and the footer box follow, the end panel closes it. Hidden until the
    ''' kind is chosen.
    ''' </summary>
    Private Shared Sub LayoutDenpyou(ByVal GB As GroupBox, ByVal GB_Head As GroupBox, ByVal GB_Meisai As GroupBox, _
                                     ByVal P_Meisai As Panel, ByVal GB_Footer As GroupBox, ByVal P_End As Panel)
        GB_Head.Height = GB_Head.Controls(0).Bottom + 6
        GB_Meisai.Top = GB_Head.Bottom + 2
        P_Meisai.AutoScroll = True
        P_Meisai.BorderStyle = BorderStyle.FixedSingle
        GB_Footer.Top = GB_Meisai.Bottom + 2
        GB_Footer.Height = GB_Footer.Controls(0).Bottom + 6
        P_End.Top = GB_Footer.Bottom + 1
        GB.Height = P_End.Bottom + 4
        GB.Visible = False
    End Sub

End Class
