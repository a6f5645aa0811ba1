Partial Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SFrm_UriagesyuukeiMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TSMI_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_PrintOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMI_End = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Visible = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_InputTxtSize_06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_DispColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMI_DispSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Size_Normal = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Size_Middle = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Size_Large = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_PrintLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_SetPrinter = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_HELP = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_HELP_Contents = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMI_HELP_HP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMI_HELP_Version = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PBar_Out = New System.Windows.Forms.ProgressBar()
        Me.WA_01 = New NSDCtrl.WaitAnime()
        Me.P_KeyInfo = New System.Windows.Forms.Panel()
        Me.Btn_Customer1_Help = New System.Windows.Forms.Button()
        Me.Lbl_Customer1_Help = New System.Windows.Forms.Label()
        Me.Txt_Customer1 = New System.Windows.Forms.TextBox()
        Me.Lbl_Customer1 = New System.Windows.Forms.Label()
        Me.GB_SeikyuDay = New NSDCtrl.NSDGroupBox()
        Me.Lbl_SeikyuDay2 = New System.Windows.Forms.Label()
        Me.Cmb_CustomerTotalStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_CustomerTotalStyle = New System.Windows.Forms.Label()
        Me.Btn_GroupNo_Help = New System.Windows.Forms.Button()
        Me.Lbl_GroupNo_Help = New System.Windows.Forms.Label()
        Me.Txt_GroupNo = New System.Windows.Forms.TextBox()
        Me.Lbl_GroupNo = New System.Windows.Forms.Label()
        Me.Btn_SeikyuDay2_Help = New System.Windows.Forms.Button()
        Me.Txt_SeikyuDay2 = New System.Windows.Forms.TextBox()
        Me.Btn_SeikyuDay1_Help = New System.Windows.Forms.Button()
        Me.Txt_SeikyuDay1 = New System.Windows.Forms.TextBox()
        Me.Lbl_SeikyuDay = New System.Windows.Forms.Label()
        Me.Lbl_Customer = New System.Windows.Forms.Label()
        Me.GB_OutStyle = New NSDCtrl.NSDGroupBox()
        Me.Cmb_OutStyle = New System.Windows.Forms.ComboBox()
        Me.GB_Ornament = New NSDCtrl.NSDGroupBox()
        Me.RB_Ornament01 = New System.Windows.Forms.RadioButton()
        Me.RB_Ornament02 = New System.Windows.Forms.RadioButton()
        Me.GB_Pattern = New NSDCtrl.NSDGroupBox()
        Me.Cmb_Pattern = New System.Windows.Forms.ComboBox()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GB_SeikyuDay.SuspendLayout()
        Me.GB_OutStyle.SuspendLayout()
        Me.GB_Ornament.SuspendLayout()
        Me.GB_Pattern.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_File, Me.TSMI_Visible, Me.TSMI_Tool, Me.TSMI_HELP})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(518, 26)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TSMI_File
        '
        Me.TSMI_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_PrintOut, Me.ToolStripSeparator1, Me.TSMI_End})
        Me.TSMI_File.Name = "TSMI_File"
        Me.TSMI_File.Size = New System.Drawing.Size(85, 22)
        Me.TSMI_File.Text = "ファイル(&F)"
        '
        'TSMI_PrintOut
        '
        Me.TSMI_PrintOut.Name = "TSMI_PrintOut"
        Me.TSMI_PrintOut.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_PrintOut.Text = "出力(&O)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(116, 6)
        '
        'TSMI_End
        '
        Me.TSMI_End.Name = "TSMI_End"
        Me.TSMI_End.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_End.Text = "終了(&X)"
        '
        'TSMI_Visible
        '
        Me.TSMI_Visible.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_InputTxtSize, Me.TSMI_DispColor, Me.ToolStripSeparator2, Me.TSMI_DispSize})
        Me.TSMI_Visible.Name = "TSMI_Visible"
        Me.TSMI_Visible.Size = New System.Drawing.Size(62, 22)
        Me.TSMI_Visible.Text = "表示(&V)"
        '
        'TSMI_InputTxtSize
        '
        Me.TSMI_InputTxtSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_InputTxtSize_01, Me.TSMI_InputTxtSize_02, Me.TSMI_InputTxtSize_03, Me.TSMI_InputTxtSize_04, Me.TSMI_InputTxtSize_05, Me.TSMI_InputTxtSize_06})
        Me.TSMI_InputTxtSize.Name = "TSMI_InputTxtSize"
        Me.TSMI_InputTxtSize.Size = New System.Drawing.Size(211, 22)
        Me.TSMI_InputTxtSize.Text = "入力テキストのサイズ(&I)"
        '
        'TSMI_InputTxtSize_01
        '
        Me.TSMI_InputTxtSize_01.Name = "TSMI_InputTxtSize_01"
        Me.TSMI_InputTxtSize_01.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_01.Text = "標準"
        '
        'TSMI_InputTxtSize_02
        '
        Me.TSMI_InputTxtSize_02.Name = "TSMI_InputTxtSize_02"
        Me.TSMI_InputTxtSize_02.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_02.Text = "01Point"
        '
        'TSMI_InputTxtSize_03
        '
        Me.TSMI_InputTxtSize_03.Name = "TSMI_InputTxtSize_03"
        Me.TSMI_InputTxtSize_03.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_03.Text = "02Point"
        '
        'TSMI_InputTxtSize_04
        '
        Me.TSMI_InputTxtSize_04.Name = "TSMI_InputTxtSize_04"
        Me.TSMI_InputTxtSize_04.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_04.Text = "03Point"
        '
        'TSMI_InputTxtSize_05
        '
        Me.TSMI_InputTxtSize_05.Name = "TSMI_InputTxtSize_05"
        Me.TSMI_InputTxtSize_05.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_05.Text = "04Point"
        '
        'TSMI_InputTxtSize_06
        '
        Me.TSMI_InputTxtSize_06.Name = "TSMI_InputTxtSize_06"
        Me.TSMI_InputTxtSize_06.Size = New System.Drawing.Size(119, 22)
        Me.TSMI_InputTxtSize_06.Text = "05Point"
        '
        'TSMI_DispColor
        '
        Me.TSMI_DispColor.Name = "TSMI_DispColor"
        Me.TSMI_DispColor.Size = New System.Drawing.Size(211, 22)
        Me.TSMI_DispColor.Text = "色の設定(&C)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(208, 6)
        '
        'TSMI_DispSize
        '
        Me.TSMI_DispSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_Size_Normal, Me.TSMI_Size_Middle, Me.TSMI_Size_Large})
        Me.TSMI_DispSize.Name = "TSMI_DispSize"
        Me.TSMI_DispSize.Size = New System.Drawing.Size(211, 22)
        Me.TSMI_DispSize.Text = "画面サイズ(&S)"
        '
        'TSMI_Size_Normal
        '
        Me.TSMI_Size_Normal.Name = "TSMI_Size_Normal"
        Me.TSMI_Size_Normal.Size = New System.Drawing.Size(100, 22)
        Me.TSMI_Size_Normal.Text = "標準"
        '
        'TSMI_Size_Middle
        '
        Me.TSMI_Size_Middle.Name = "TSMI_Size_Middle"
        Me.TSMI_Size_Middle.Size = New System.Drawing.Size(100, 22)
        Me.TSMI_Size_Middle.Text = "中"
        '
        'TSMI_Size_Large
        '
        Me.TSMI_Size_Large.Name = "TSMI_Size_Large"
        Me.TSMI_Size_Large.Size = New System.Drawing.Size(100, 22)
        Me.TSMI_Size_Large.Text = "大"
        '
        'TSMI_Tool
        '
        Me.TSMI_Tool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_PrintLayout, Me.TSMI_SetPrinter})
        Me.TSMI_Tool.Enabled = False
        Me.TSMI_Tool.Name = "TSMI_Tool"
        Me.TSMI_Tool.Size = New System.Drawing.Size(74, 22)
        Me.TSMI_Tool.Text = "ツール(&T)"
        Me.TSMI_Tool.Visible = False
        '
        'TSMI_PrintLayout
        '
        Me.TSMI_PrintLayout.Name = "TSMI_PrintLayout"
        Me.TSMI_PrintLayout.Size = New System.Drawing.Size(177, 22)
        Me.TSMI_PrintLayout.Text = "レイアウト設定(&L)"
        '
        'TSMI_SetPrinter
        '
        Me.TSMI_SetPrinter.Name = "TSMI_SetPrinter"
        Me.TSMI_SetPrinter.Size = New System.Drawing.Size(177, 22)
        Me.TSMI_SetPrinter.Text = "印刷設定(&P)"
        '
        'TSMI_HELP
        '
        Me.TSMI_HELP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_HELP_Contents, Me.ToolStripSeparator9, Me.TSMI_HELP_HP, Me.ToolStripSeparator8, Me.TSMI_HELP_Version})
        Me.TSMI_HELP.Name = "TSMI_HELP"
        Me.TSMI_HELP.Size = New System.Drawing.Size(75, 22)
        Me.TSMI_HELP.Text = "ヘルプ(&H)"
        '
        'TSMI_HELP_Contents
        '
        Me.TSMI_HELP_Contents.Name = "TSMI_HELP_Contents"
        Me.TSMI_HELP_Contents.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.TSMI_HELP_Contents.Size = New System.Drawing.Size(275, 22)
        Me.TSMI_HELP_Contents.Text = "ヘルプ(&H)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(272, 6)
        '
        'TSMI_HELP_HP
        '
        Me.TSMI_HELP_HP.Image = CType(resources.GetObject("TSMI_HELP_HP.Image"), System.Drawing.Image)
        Me.TSMI_HELP_HP.ImageTransparentColor = System.Drawing.Color.Black
        Me.TSMI_HELP_HP.Name = "TSMI_HELP_HP"
        Me.TSMI_HELP_HP.Size = New System.Drawing.Size(275, 22)
        Me.TSMI_HELP_HP.Text = "サンプル工房のホームページ(&N)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(272, 6)
        '
        'TSMI_HELP_Version
        '
        Me.TSMI_HELP_Version.Name = "TSMI_HELP_Version"
        Me.TSMI_HELP_Version.Size = New System.Drawing.Size(275, 22)
        Me.TSMI_HELP_Version.Text = "バージョン情報(&A)..."
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 781)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(518, 23)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(136, 18)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'PBar_Out
        '
        Me.PBar_Out.Location = New System.Drawing.Point(9, 704)
        Me.PBar_Out.Name = "PBar_Out"
        Me.PBar_Out.Size = New System.Drawing.Size(468, 15)
        Me.PBar_Out.TabIndex = 3
        '
        'WA_01
        '
        Me.WA_01.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WA_01.BackColor = System.Drawing.Color.DarkGray
        Me.WA_01.BrushColor = System.Drawing.Color.Black
        Me.WA_01.Enabled = False
        Me.WA_01.Location = New System.Drawing.Point(485, 697)
        Me.WA_01.Margin = New System.Windows.Forms.Padding(0)
        Me.WA_01.Name = "WA_01"
        Me.WA_01.PaintEllipseStyle = NSDCtrl.WaitAnime.PAINT_ELLIPSE_STYLE.FillEllipse
        Me.WA_01.PaintStyle = NSDCtrl.WaitAnime.PAINT_STYLE.Rotation
        Me.WA_01.PieBackColor = System.Drawing.Color.White
        Me.WA_01.Size = New System.Drawing.Size(23, 22)
        Me.WA_01.SweepAngle = 36
        Me.WA_01.TabIndex = 4
        Me.WA_01.TimerEnabled = False
        Me.WA_01.TimerInterval = 100
        Me.WA_01.TimerStyle = NSDCtrl.WaitAnime.NSD_TIMER_STYLE.NSD_TIMER_NORMAL
        Me.WA_01.Visible = False
        '
        'P_KeyInfo
        '
        Me.P_KeyInfo.Location = New System.Drawing.Point(8, 730)
        Me.P_KeyInfo.Name = "P_KeyInfo"
        Me.P_KeyInfo.Size = New System.Drawing.Size(499, 38)
        Me.P_KeyInfo.TabIndex = 5
        '
        'Btn_Customer1_Help
        '
        Me.Btn_Customer1_Help.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Customer1_Help.Location = New System.Drawing.Point(220, 90)
        Me.Btn_Customer1_Help.Name = "Btn_Customer1_Help"
        Me.Btn_Customer1_Help.Size = New System.Drawing.Size(17, 18)
        Me.Btn_Customer1_Help.TabIndex = 12
        Me.Btn_Customer1_Help.TabStop = False
        Me.Btn_Customer1_Help.UseVisualStyleBackColor = True
        '
        'Lbl_Customer1_Help
        '
        Me.Lbl_Customer1_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Lbl_Customer1_Help.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Customer1_Help.Location = New System.Drawing.Point(241, 90)
        Me.Lbl_Customer1_Help.Name = "Lbl_Customer1_Help"
        Me.Lbl_Customer1_Help.Size = New System.Drawing.Size(58, 19)
        Me.Lbl_Customer1_Help.TabIndex = 13
        Me.Lbl_Customer1_Help.Text = StrCst_CustomerNothing
        Me.Lbl_Customer1_Help.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Txt_Customer1
        '
        Me.Txt_Customer1.Location = New System.Drawing.Point(146, 90)
        Me.Txt_Customer1.Name = "Txt_Customer1"
        Me.Txt_Customer1.Size = New System.Drawing.Size(70, 19)
        Me.Txt_Customer1.TabIndex = 11
        '
        'Lbl_Customer1
        '
        Me.Lbl_Customer1.AutoSize = True
        Me.Lbl_Customer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_Customer1.ForeColor = System.Drawing.Color.Black
        Me.Lbl_Customer1.Location = New System.Drawing.Point(26, 93)
        Me.Lbl_Customer1.Name = "Lbl_Customer1"
        Me.Lbl_Customer1.Size = New System.Drawing.Size(63, 12)
        Me.Lbl_Customer1.TabIndex = 10
        Me.Lbl_Customer1.Text = "取引先(&C)："
        '
        'GB_SeikyuDay
        '
        Me.GB_SeikyuDay.BackColor = System.Drawing.SystemColors.Control
        Me.GB_SeikyuDay.Border3D = False
        Me.GB_SeikyuDay.Border3DStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.GB_SeikyuDay.BorderColor = System.Drawing.Color.White
        Me.GB_SeikyuDay.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.GB_SeikyuDay.BorderWidth = 1
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_SeikyuDay2)
        Me.GB_SeikyuDay.Controls.Add(Me.Cmb_CustomerTotalStyle)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_CustomerTotalStyle)
        Me.GB_SeikyuDay.Controls.Add(Me.Btn_GroupNo_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_GroupNo_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Txt_GroupNo)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_GroupNo)
        Me.GB_SeikyuDay.Controls.Add(Me.Btn_SeikyuDay2_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Txt_SeikyuDay2)
        Me.GB_SeikyuDay.Controls.Add(Me.Btn_SeikyuDay1_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Txt_SeikyuDay1)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_SeikyuDay)
        Me.GB_SeikyuDay.Controls.Add(Me.Btn_Customer1_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_Customer1)
        Me.GB_SeikyuDay.Controls.Add(Me.Lbl_Customer1_Help)
        Me.GB_SeikyuDay.Controls.Add(Me.Txt_Customer1)
        Me.GB_SeikyuDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_SeikyuDay.GBBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GB_SeikyuDay.Location = New System.Drawing.Point(10, 33)
        Me.GB_SeikyuDay.Name = "GB_SeikyuDay"
        Me.GB_SeikyuDay.Size = New System.Drawing.Size(498, 146)
        Me.GB_SeikyuDay.TabIndex = 0
        Me.GB_SeikyuDay.TabStop = False
        Me.GB_SeikyuDay.Text = "出力範囲"
        Me.GB_SeikyuDay.TextBackStyle = NSDCtrl.NSDGroupBox.NSDGroupBox_TextBackStyle.Color
        '
        'Lbl_SeikyuDay2
        '
        Me.Lbl_SeikyuDay2.AutoSize = True
        Me.Lbl_SeikyuDay2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_SeikyuDay2.ForeColor = System.Drawing.Color.Black
        Me.Lbl_SeikyuDay2.Location = New System.Drawing.Point(49, 43)
        Me.Lbl_SeikyuDay2.Name = "Lbl_SeikyuDay2"
        Me.Lbl_SeikyuDay2.Size = New System.Drawing.Size(39, 12)
        Me.Lbl_SeikyuDay2.TabIndex = 3
        Me.Lbl_SeikyuDay2.Text = "～(&D)："
        '
        'Cmb_CustomerTotalStyle
        '
        Me.Cmb_CustomerTotalStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_CustomerTotalStyle.FormattingEnabled = True
        Me.Cmb_CustomerTotalStyle.Location = New System.Drawing.Point(146, 115)
        Me.Cmb_CustomerTotalStyle.Name = "Cmb_CustomerTotalStyle"
        Me.Cmb_CustomerTotalStyle.Size = New System.Drawing.Size(150, 20)
        Me.Cmb_CustomerTotalStyle.TabIndex = 15
        '
        'Lbl_CustomerTotalStyle
        '
        Me.Lbl_CustomerTotalStyle.AutoSize = True
        Me.Lbl_CustomerTotalStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_CustomerTotalStyle.ForeColor = System.Drawing.Color.Black
        Me.Lbl_CustomerTotalStyle.Location = New System.Drawing.Point(26, 118)
        Me.Lbl_CustomerTotalStyle.Name = "Lbl_CustomerTotalStyle"
        Me.Lbl_CustomerTotalStyle.Size = New System.Drawing.Size(74, 12)
        Me.Lbl_CustomerTotalStyle.TabIndex = 14
        Me.Lbl_CustomerTotalStyle.Text = "集計区分(&T)："
        '
        'Btn_GroupNo_Help
        '
        Me.Btn_GroupNo_Help.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_GroupNo_Help.Location = New System.Drawing.Point(180, 65)
        Me.Btn_GroupNo_Help.Name = "Btn_GroupNo_Help"
        Me.Btn_GroupNo_Help.Size = New System.Drawing.Size(17, 18)
        Me.Btn_GroupNo_Help.TabIndex = 8
        Me.Btn_GroupNo_Help.TabStop = False
        Me.Btn_GroupNo_Help.UseVisualStyleBackColor = True
        '
        'Lbl_GroupNo_Help
        '
        Me.Lbl_GroupNo_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Lbl_GroupNo_Help.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_GroupNo_Help.Location = New System.Drawing.Point(201, 65)
        Me.Lbl_GroupNo_Help.Name = "Lbl_GroupNo_Help"
        Me.Lbl_GroupNo_Help.Size = New System.Drawing.Size(58, 19)
        Me.Lbl_GroupNo_Help.TabIndex = 9
        Me.Lbl_GroupNo_Help.Text = "グループ指定なし"
        Me.Lbl_GroupNo_Help.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Txt_GroupNo
        '
        Me.Txt_GroupNo.Location = New System.Drawing.Point(146, 65)
        Me.Txt_GroupNo.Name = "Txt_GroupNo"
        Me.Txt_GroupNo.Size = New System.Drawing.Size(30, 19)
        Me.Txt_GroupNo.TabIndex = 7
        Me.Txt_GroupNo.Text = "0"
        Me.Txt_GroupNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_GroupNo
        '
        Me.Lbl_GroupNo.AutoSize = True
        Me.Lbl_GroupNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_GroupNo.ForeColor = System.Drawing.Color.Black
        Me.Lbl_GroupNo.Location = New System.Drawing.Point(26, 68)
        Me.Lbl_GroupNo.Name = "Lbl_GroupNo"
        Me.Lbl_GroupNo.Size = New System.Drawing.Size(113, 12)
        Me.Lbl_GroupNo.TabIndex = 6
        Me.Lbl_GroupNo.Text = "取引先グループ№(&G)："
        '
        'Btn_SeikyuDay2_Help
        '
        Me.Btn_SeikyuDay2_Help.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_SeikyuDay2_Help.Location = New System.Drawing.Point(220, 40)
        Me.Btn_SeikyuDay2_Help.Name = "Btn_SeikyuDay2_Help"
        Me.Btn_SeikyuDay2_Help.Size = New System.Drawing.Size(17, 18)
        Me.Btn_SeikyuDay2_Help.TabIndex = 5
        Me.Btn_SeikyuDay2_Help.TabStop = False
        Me.Btn_SeikyuDay2_Help.UseVisualStyleBackColor = True
        '
        'Txt_SeikyuDay2
        '
        Me.Txt_SeikyuDay2.Location = New System.Drawing.Point(146, 40)
        Me.Txt_SeikyuDay2.Name = "Txt_SeikyuDay2"
        Me.Txt_SeikyuDay2.Size = New System.Drawing.Size(70, 19)
        Me.Txt_SeikyuDay2.TabIndex = 4
        '
        'Btn_SeikyuDay1_Help
        '
        Me.Btn_SeikyuDay1_Help.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_SeikyuDay1_Help.Location = New System.Drawing.Point(220, 15)
        Me.Btn_SeikyuDay1_Help.Name = "Btn_SeikyuDay1_Help"
        Me.Btn_SeikyuDay1_Help.Size = New System.Drawing.Size(17, 18)
        Me.Btn_SeikyuDay1_Help.TabIndex = 2
        Me.Btn_SeikyuDay1_Help.TabStop = False
        Me.Btn_SeikyuDay1_Help.UseVisualStyleBackColor = True
        '
        'Txt_SeikyuDay1
        '
        Me.Txt_SeikyuDay1.Location = New System.Drawing.Point(146, 15)
        Me.Txt_SeikyuDay1.Name = "Txt_SeikyuDay1"
        Me.Txt_SeikyuDay1.Size = New System.Drawing.Size(70, 19)
        Me.Txt_SeikyuDay1.TabIndex = 1
        '
        'Lbl_SeikyuDay
        '
        Me.Lbl_SeikyuDay.AutoSize = True
        Me.Lbl_SeikyuDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lbl_SeikyuDay.ForeColor = System.Drawing.Color.Black
        Me.Lbl_SeikyuDay.Location = New System.Drawing.Point(26, 18)
        Me.Lbl_SeikyuDay.Name = "Lbl_SeikyuDay"
        Me.Lbl_SeikyuDay.Size = New System.Drawing.Size(62, 12)
        Me.Lbl_SeikyuDay.TabIndex = 0
        Me.Lbl_SeikyuDay.Text = "請求日(&S)："
        '
        'Lbl_Customer
        '
        Me.Lbl_Customer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Lbl_Customer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Customer.Enabled = False
        Me.Lbl_Customer.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Customer.ForeColor = System.Drawing.Color.Red
        Me.Lbl_Customer.Location = New System.Drawing.Point(554, 571)
        Me.Lbl_Customer.Name = "Lbl_Customer"
        Me.Lbl_Customer.Size = New System.Drawing.Size(228, 34)
        Me.Lbl_Customer.TabIndex = 25
        Me.Lbl_Customer.Text = "グループ指定なし"
        Me.Lbl_Customer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_Customer.Visible = False
        '
        'GB_OutStyle
        '
        Me.GB_OutStyle.BackColor = System.Drawing.SystemColors.Control
        Me.GB_OutStyle.Border3D = False
        Me.GB_OutStyle.Border3DStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.GB_OutStyle.BorderColor = System.Drawing.Color.White
        Me.GB_OutStyle.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.GB_OutStyle.BorderWidth = 1
        Me.GB_OutStyle.Controls.Add(Me.Cmb_OutStyle)
        Me.GB_OutStyle.Controls.Add(Me.GB_Ornament)
        Me.GB_OutStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_OutStyle.GBBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GB_OutStyle.Location = New System.Drawing.Point(12, 296)
        Me.GB_OutStyle.Name = "GB_OutStyle"
        Me.GB_OutStyle.Size = New System.Drawing.Size(499, 71)
        Me.GB_OutStyle.TabIndex = 2
        Me.GB_OutStyle.TabStop = False
        Me.GB_OutStyle.Text = "出力先"
        Me.GB_OutStyle.TextBackStyle = NSDCtrl.NSDGroupBox.NSDGroupBox_TextBackStyle.Color
        '
        'Cmb_OutStyle
        '
        Me.Cmb_OutStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_OutStyle.FormattingEnabled = True
        Me.Cmb_OutStyle.Location = New System.Drawing.Point(13, 18)
        Me.Cmb_OutStyle.Name = "Cmb_OutStyle"
        Me.Cmb_OutStyle.Size = New System.Drawing.Size(170, 20)
        Me.Cmb_OutStyle.TabIndex = 0
        '
        'GB_Ornament
        '
        Me.GB_Ornament.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GB_Ornament.Border3D = False
        Me.GB_Ornament.Border3DStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.GB_Ornament.BorderColor = System.Drawing.Color.White
        Me.GB_Ornament.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.GB_Ornament.BorderWidth = 1
        Me.GB_Ornament.Controls.Add(Me.RB_Ornament01)
        Me.GB_Ornament.Controls.Add(Me.RB_Ornament02)
        Me.GB_Ornament.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_Ornament.GBBackColor = System.Drawing.SystemColors.Control
        Me.GB_Ornament.Location = New System.Drawing.Point(203, 18)
        Me.GB_Ornament.Name = "GB_Ornament"
        Me.GB_Ornament.Size = New System.Drawing.Size(279, 44)
        Me.GB_Ornament.TabIndex = 1
        Me.GB_Ornament.TabStop = False
        Me.GB_Ornament.Text = "集計"
        Me.GB_Ornament.TextBackStyle = NSDCtrl.NSDGroupBox.NSDGroupBox_TextBackStyle.Color
        '
        'RB_Ornament01
        '
        Me.RB_Ornament01.AutoSize = True
        Me.RB_Ornament01.BackColor = System.Drawing.SystemColors.Control
        Me.RB_Ornament01.Checked = True
        Me.RB_Ornament01.ForeColor = System.Drawing.Color.Black
        Me.RB_Ornament01.Location = New System.Drawing.Point(26, 18)
        Me.RB_Ornament01.Name = "RB_Ornament01"
        Me.RB_Ornament01.Size = New System.Drawing.Size(66, 16)
        Me.RB_Ornament01.TabIndex = 0
        Me.RB_Ornament01.TabStop = True
        Me.RB_Ornament01.Text = "集計なし"
        Me.RB_Ornament01.UseVisualStyleBackColor = False
        '
        'RB_Ornament02
        '
        Me.RB_Ornament02.AutoSize = True
        Me.RB_Ornament02.BackColor = System.Drawing.SystemColors.Control
        Me.RB_Ornament02.ForeColor = System.Drawing.Color.Black
        Me.RB_Ornament02.Location = New System.Drawing.Point(136, 18)
        Me.RB_Ornament02.Name = "RB_Ornament02"
        Me.RB_Ornament02.Size = New System.Drawing.Size(65, 16)
        Me.RB_Ornament02.TabIndex = 1
        Me.RB_Ornament02.Text = "集計あり"
        Me.RB_Ornament02.UseVisualStyleBackColor = False
        '
        'GB_Pattern
        '
        Me.GB_Pattern.BackColor = System.Drawing.SystemColors.Control
        Me.GB_Pattern.Border3D = False
        Me.GB_Pattern.Border3DStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.GB_Pattern.BorderColor = System.Drawing.Color.White
        Me.GB_Pattern.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.GB_Pattern.BorderWidth = 1
        Me.GB_Pattern.Controls.Add(Me.Cmb_Pattern)
        Me.GB_Pattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_Pattern.GBBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GB_Pattern.Location = New System.Drawing.Point(12, 221)
        Me.GB_Pattern.Name = "GB_Pattern"
        Me.GB_Pattern.Size = New System.Drawing.Size(499, 46)
        Me.GB_Pattern.TabIndex = 1
        Me.GB_Pattern.TabStop = False
        Me.GB_Pattern.Text = "出力列順"
        Me.GB_Pattern.TextBackStyle = NSDCtrl.NSDGroupBox.NSDGroupBox_TextBackStyle.Color
        '
        'Cmb_Pattern
        '
        Me.Cmb_Pattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Pattern.FormattingEnabled = True
        Me.Cmb_Pattern.Location = New System.Drawing.Point(14, 18)
        Me.Cmb_Pattern.Name = "Cmb_Pattern"
        Me.Cmb_Pattern.Size = New System.Drawing.Size(468, 20)
        Me.Cmb_Pattern.TabIndex = 0
        '
        'SFrm_UriagesyuukeiMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 804)
        Me.Controls.Add(Me.GB_Pattern)
        Me.Controls.Add(Me.GB_OutStyle)
        Me.Controls.Add(Me.Lbl_Customer)
        Me.Controls.Add(Me.GB_SeikyuDay)
        Me.Controls.Add(Me.P_KeyInfo)
        Me.Controls.Add(Me.WA_01)
        Me.Controls.Add(Me.PBar_Out)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "SFrm_UriagesyuukeiMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "売上集計表出力"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GB_SeikyuDay.ResumeLayout(False)
        Me.GB_SeikyuDay.PerformLayout()
        Me.GB_OutStyle.ResumeLayout(False)
        Me.GB_Ornament.ResumeLayout(False)
        Me.GB_Ornament.PerformLayout()
        Me.GB_Pattern.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
