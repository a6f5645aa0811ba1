<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_ItemProperty
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Lbl_ZeroStyle = New System.Windows.Forms.Label()
        Me.Cmb_ZeroStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_GetNoStyle = New System.Windows.Forms.Label()
        Me.Cmb_GetNoStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_GetNo = New System.Windows.Forms.Label()
        Me.NUD_GetNo = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_GetDataStyle = New System.Windows.Forms.Label()
        Me.Cmb_GetDataStyle = New System.Windows.Forms.ComboBox()
        Me.LV_AddData = New System.Windows.Forms.ListView()
        Me.Btn_Add = New System.Windows.Forms.Button()
        Me.Btn_Edit = New System.Windows.Forms.Button()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.GB_AddData = New System.Windows.Forms.GroupBox()
        Me.GB_DataState = New System.Windows.Forms.GroupBox()
        Me.NUD_Decimal = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Decimal = New System.Windows.Forms.Label()
        Me.NUD_KetaSuu = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_KetaSuu = New System.Windows.Forms.Label()
        Me.Txt_DataState1 = New System.Windows.Forms.TextBox()
        Me.Lbl_DataState1 = New System.Windows.Forms.Label()
        Me.P_DataCheck = New System.Windows.Forms.Panel()
        Me.Txt_DataCheck = New System.Windows.Forms.TextBox()
        Me.Lbl_DataCheck = New System.Windows.Forms.Label()
        Me.P_Data = New System.Windows.Forms.Panel()
        Me.Chk_Macro = New System.Windows.Forms.CheckBox()
        Me.Btn_Macro = New System.Windows.Forms.Button()
        Me.GB_Sign = New System.Windows.Forms.GroupBox()
        Me.P_Sign = New System.Windows.Forms.Panel()
        Me.Txt_Sign_Minus = New System.Windows.Forms.TextBox()
        Me.Txt_Sign_Plus = New System.Windows.Forms.TextBox()
        Me.Lbl_Sign_Minus = New System.Windows.Forms.Label()
        Me.Lbl_Sign_Plus = New System.Windows.Forms.Label()
        Me.NUD_Sign_KetaSuu = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Sign_KetaSuu = New System.Windows.Forms.Label()
        Me.Txt_Sign_DataState = New System.Windows.Forms.TextBox()
        Me.Lbl_Sign_DataState = New System.Windows.Forms.Label()
        Me.Chk_SetNumberSign = New System.Windows.Forms.CheckBox()
        Me.Cmb_DataSetting = New System.Windows.Forms.ComboBox()
        Me.Lbl_DataSetting = New System.Windows.Forms.Label()
        Me.NUD_AddCrLf = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_AddCrLf = New System.Windows.Forms.Label()
        Me.Chk_DataCheck = New System.Windows.Forms.CheckBox()
        Me.GB_OtherItem = New System.Windows.Forms.GroupBox()
        Me.LV_OtherItem = New System.Windows.Forms.ListView()
        Me.Btn_Other_Delete = New System.Windows.Forms.Button()
        Me.Btn_Other_Add = New System.Windows.Forms.Button()
        Me.Btn_Other_Edit = New System.Windows.Forms.Button()
        Me.P_Data1 = New System.Windows.Forms.Panel()
        Me.P_Data2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_AddData.SuspendLayout()
        Me.GB_DataState.SuspendLayout()
        CType(Me.NUD_Decimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_KetaSuu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_DataCheck.SuspendLayout()
        Me.P_Data.SuspendLayout()
        Me.GB_Sign.SuspendLayout()
        Me.P_Sign.SuspendLayout()
        CType(Me.NUD_Sign_KetaSuu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_AddCrLf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_OtherItem.SuspendLayout()
        Me.P_Data1.SuspendLayout()
        Me.P_Data2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(285, 642)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'Lbl_ZeroStyle
        '
        Me.Lbl_ZeroStyle.AutoSize = True
        Me.Lbl_ZeroStyle.Location = New System.Drawing.Point(3, 57)
        Me.Lbl_ZeroStyle.Name = "Lbl_ZeroStyle"
        Me.Lbl_ZeroStyle.Size = New System.Drawing.Size(82, 12)
        Me.Lbl_ZeroStyle.TabIndex = 6
        Me.Lbl_ZeroStyle.Text = "ゼロサプレス(&Z)："
        '
        'Cmb_ZeroStyle
        '
        Me.Cmb_ZeroStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_ZeroStyle.FormattingEnabled = True
        Me.Cmb_ZeroStyle.Location = New System.Drawing.Point(146, 54)
        Me.Cmb_ZeroStyle.Name = "Cmb_ZeroStyle"
        Me.Cmb_ZeroStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_ZeroStyle.TabIndex = 7
        '
        'Lbl_GetNoStyle
        '
        Me.Lbl_GetNoStyle.AutoSize = True
        Me.Lbl_GetNoStyle.Location = New System.Drawing.Point(3, 7)
        Me.Lbl_GetNoStyle.Name = "Lbl_GetNoStyle"
        Me.Lbl_GetNoStyle.Size = New System.Drawing.Size(98, 12)
        Me.Lbl_GetNoStyle.TabIndex = 2
        Me.Lbl_GetNoStyle.Text = "取得桁スタイル(&S)："
        '
        'Cmb_GetNoStyle
        '
        Me.Cmb_GetNoStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetNoStyle.FormattingEnabled = True
        Me.Cmb_GetNoStyle.Location = New System.Drawing.Point(146, 4)
        Me.Cmb_GetNoStyle.Name = "Cmb_GetNoStyle"
        Me.Cmb_GetNoStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_GetNoStyle.TabIndex = 3
        '
        'Lbl_GetNo
        '
        Me.Lbl_GetNo.AutoSize = True
        Me.Lbl_GetNo.Location = New System.Drawing.Point(144, 31)
        Me.Lbl_GetNo.Name = "Lbl_GetNo"
        Me.Lbl_GetNo.Size = New System.Drawing.Size(74, 12)
        Me.Lbl_GetNo.TabIndex = 4
        Me.Lbl_GetNo.Text = "取得桁数(&E)："
        '
        'NUD_GetNo
        '
        Me.NUD_GetNo.Location = New System.Drawing.Point(224, 29)
        Me.NUD_GetNo.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_GetNo.Name = "NUD_GetNo"
        Me.NUD_GetNo.Size = New System.Drawing.Size(51, 19)
        Me.NUD_GetNo.TabIndex = 5
        Me.NUD_GetNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_GetDataStyle
        '
        Me.Lbl_GetDataStyle.AutoSize = True
        Me.Lbl_GetDataStyle.Location = New System.Drawing.Point(3, 83)
        Me.Lbl_GetDataStyle.Name = "Lbl_GetDataStyle"
        Me.Lbl_GetDataStyle.Size = New System.Drawing.Size(87, 12)
        Me.Lbl_GetDataStyle.TabIndex = 8
        Me.Lbl_GetDataStyle.Text = "変換スタイル(&G)："
        '
        'Cmb_GetDataStyle
        '
        Me.Cmb_GetDataStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetDataStyle.FormattingEnabled = True
        Me.Cmb_GetDataStyle.Location = New System.Drawing.Point(146, 80)
        Me.Cmb_GetDataStyle.Name = "Cmb_GetDataStyle"
        Me.Cmb_GetDataStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_GetDataStyle.TabIndex = 9
        '
        'LV_AddData
        '
        Me.LV_AddData.FullRowSelect = True
        Me.LV_AddData.HideSelection = False
        Me.LV_AddData.Location = New System.Drawing.Point(6, 40)
        Me.LV_AddData.MultiSelect = False
        Me.LV_AddData.Name = "LV_AddData"
        Me.LV_AddData.Size = New System.Drawing.Size(394, 57)
        Me.LV_AddData.TabIndex = 0
        Me.LV_AddData.UseCompatibleStateImageBehavior = False
        Me.LV_AddData.View = System.Windows.Forms.View.Details
        '
        'Btn_Add
        '
        Me.Btn_Add.Location = New System.Drawing.Point(246, 13)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Add.TabIndex = 1
        Me.Btn_Add.Text = "追加"
        Me.Btn_Add.UseVisualStyleBackColor = True
        '
        'Btn_Edit
        '
        Me.Btn_Edit.Enabled = False
        Me.Btn_Edit.Location = New System.Drawing.Point(299, 13)
        Me.Btn_Edit.Name = "Btn_Edit"
        Me.Btn_Edit.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Edit.TabIndex = 2
        Me.Btn_Edit.Text = "編集"
        Me.Btn_Edit.UseVisualStyleBackColor = True
        '
        'Btn_Delete
        '
        Me.Btn_Delete.Enabled = False
        Me.Btn_Delete.Location = New System.Drawing.Point(352, 13)
        Me.Btn_Delete.Name = "Btn_Delete"
        Me.Btn_Delete.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Delete.TabIndex = 3
        Me.Btn_Delete.Text = "削除"
        Me.Btn_Delete.UseVisualStyleBackColor = True
        '
        'GB_AddData
        '
        Me.GB_AddData.Controls.Add(Me.LV_AddData)
        Me.GB_AddData.Controls.Add(Me.Btn_Delete)
        Me.GB_AddData.Controls.Add(Me.Btn_Add)
        Me.GB_AddData.Controls.Add(Me.Btn_Edit)
        Me.GB_AddData.Location = New System.Drawing.Point(5, 268)
        Me.GB_AddData.Name = "GB_AddData"
        Me.GB_AddData.Size = New System.Drawing.Size(406, 106)
        Me.GB_AddData.TabIndex = 12
        Me.GB_AddData.TabStop = False
        Me.GB_AddData.Text = "追加データ"
        '
        'GB_DataState
        '
        Me.GB_DataState.Controls.Add(Me.NUD_Decimal)
        Me.GB_DataState.Controls.Add(Me.Lbl_Decimal)
        Me.GB_DataState.Controls.Add(Me.NUD_KetaSuu)
        Me.GB_DataState.Controls.Add(Me.Lbl_KetaSuu)
        Me.GB_DataState.Controls.Add(Me.Txt_DataState1)
        Me.GB_DataState.Controls.Add(Me.Lbl_DataState1)
        Me.GB_DataState.Location = New System.Drawing.Point(3, 25)
        Me.GB_DataState.Name = "GB_DataState"
        Me.GB_DataState.Size = New System.Drawing.Size(408, 47)
        Me.GB_DataState.TabIndex = 1
        Me.GB_DataState.TabStop = False
        Me.GB_DataState.Text = "データ位置"
        '
        'NUD_Decimal
        '
        Me.NUD_Decimal.Location = New System.Drawing.Point(354, 19)
        Me.NUD_Decimal.Name = "NUD_Decimal"
        Me.NUD_Decimal.Size = New System.Drawing.Size(40, 19)
        Me.NUD_Decimal.TabIndex = 5
        Me.NUD_Decimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_Decimal
        '
        Me.Lbl_Decimal.AutoSize = True
        Me.Lbl_Decimal.Location = New System.Drawing.Point(274, 21)
        Me.Lbl_Decimal.Name = "Lbl_Decimal"
        Me.Lbl_Decimal.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_Decimal.TabIndex = 4
        Me.Lbl_Decimal.Text = "少数桁数(&D)："
        '
        'NUD_KetaSuu
        '
        Me.NUD_KetaSuu.Location = New System.Drawing.Point(213, 18)
        Me.NUD_KetaSuu.Name = "NUD_KetaSuu"
        Me.NUD_KetaSuu.Size = New System.Drawing.Size(40, 19)
        Me.NUD_KetaSuu.TabIndex = 3
        Me.NUD_KetaSuu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_KetaSuu
        '
        Me.Lbl_KetaSuu.AutoSize = True
        Me.Lbl_KetaSuu.Location = New System.Drawing.Point(157, 21)
        Me.Lbl_KetaSuu.Name = "Lbl_KetaSuu"
        Me.Lbl_KetaSuu.Size = New System.Drawing.Size(50, 12)
        Me.Lbl_KetaSuu.TabIndex = 2
        Me.Lbl_KetaSuu.Text = "桁数(&K)："
        '
        'Txt_DataState1
        '
        Me.Txt_DataState1.Location = New System.Drawing.Point(96, 17)
        Me.Txt_DataState1.Name = "Txt_DataState1"
        Me.Txt_DataState1.Size = New System.Drawing.Size(53, 19)
        Me.Txt_DataState1.TabIndex = 1
        Me.Txt_DataState1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_DataState1
        '
        Me.Lbl_DataState1.AutoSize = True
        Me.Lbl_DataState1.Location = New System.Drawing.Point(15, 20)
        Me.Lbl_DataState1.Name = "Lbl_DataState1"
        Me.Lbl_DataState1.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_DataState1.TabIndex = 0
        Me.Lbl_DataState1.Text = "開始位置(&A)："
        '
        'P_DataCheck
        '
        Me.P_DataCheck.Controls.Add(Me.Txt_DataCheck)
        Me.P_DataCheck.Controls.Add(Me.Lbl_DataCheck)
        Me.P_DataCheck.Location = New System.Drawing.Point(12, 12)
        Me.P_DataCheck.Name = "P_DataCheck"
        Me.P_DataCheck.Size = New System.Drawing.Size(417, 23)
        Me.P_DataCheck.TabIndex = 0
        '
        'Txt_DataCheck
        '
        Me.Txt_DataCheck.Location = New System.Drawing.Point(124, 2)
        Me.Txt_DataCheck.Name = "Txt_DataCheck"
        Me.Txt_DataCheck.Size = New System.Drawing.Size(53, 19)
        Me.Txt_DataCheck.TabIndex = 2
        '
        'Lbl_DataCheck
        '
        Me.Lbl_DataCheck.AutoSize = True
        Me.Lbl_DataCheck.Location = New System.Drawing.Point(3, 5)
        Me.Lbl_DataCheck.Name = "Lbl_DataCheck"
        Me.Lbl_DataCheck.Size = New System.Drawing.Size(115, 12)
        Me.Lbl_DataCheck.TabIndex = 0
        Me.Lbl_DataCheck.Text = "データ確認文字列(&C)："
        '
        'P_Data
        '
        Me.P_Data.Controls.Add(Me.Chk_Macro)
        Me.P_Data.Controls.Add(Me.Btn_Macro)
        Me.P_Data.Controls.Add(Me.GB_Sign)
        Me.P_Data.Controls.Add(Me.Cmb_DataSetting)
        Me.P_Data.Controls.Add(Me.Lbl_DataSetting)
        Me.P_Data.Controls.Add(Me.NUD_AddCrLf)
        Me.P_Data.Controls.Add(Me.Lbl_AddCrLf)
        Me.P_Data.Controls.Add(Me.Lbl_ZeroStyle)
        Me.P_Data.Controls.Add(Me.Cmb_ZeroStyle)
        Me.P_Data.Controls.Add(Me.GB_AddData)
        Me.P_Data.Controls.Add(Me.Lbl_GetNoStyle)
        Me.P_Data.Controls.Add(Me.Cmb_GetDataStyle)
        Me.P_Data.Controls.Add(Me.Cmb_GetNoStyle)
        Me.P_Data.Controls.Add(Me.Lbl_GetDataStyle)
        Me.P_Data.Controls.Add(Me.Lbl_GetNo)
        Me.P_Data.Controls.Add(Me.NUD_GetNo)
        Me.P_Data.Location = New System.Drawing.Point(12, 114)
        Me.P_Data.Name = "P_Data"
        Me.P_Data.Size = New System.Drawing.Size(417, 407)
        Me.P_Data.TabIndex = 1
        '
        'Chk_Macro
        '
        Me.Chk_Macro.AutoSize = True
        Me.Chk_Macro.Location = New System.Drawing.Point(8, 216)
        Me.Chk_Macro.Name = "Chk_Macro"
        Me.Chk_Macro.Size = New System.Drawing.Size(107, 16)
        Me.Chk_Macro.TabIndex = 17
        Me.Chk_Macro.Text = "マクロの使用(&M)："
        Me.Chk_Macro.UseVisualStyleBackColor = True
        '
        'Btn_Macro
        '
        Me.Btn_Macro.Location = New System.Drawing.Point(125, 212)
        Me.Btn_Macro.Name = "Btn_Macro"
        Me.Btn_Macro.Size = New System.Drawing.Size(72, 22)
        Me.Btn_Macro.TabIndex = 16
        Me.Btn_Macro.Text = "マクロ設定"
        Me.Btn_Macro.UseVisualStyleBackColor = True
        '
        'GB_Sign
        '
        Me.GB_Sign.Controls.Add(Me.P_Sign)
        Me.GB_Sign.Controls.Add(Me.Chk_SetNumberSign)
        Me.GB_Sign.Location = New System.Drawing.Point(5, 108)
        Me.GB_Sign.Name = "GB_Sign"
        Me.GB_Sign.Size = New System.Drawing.Size(406, 98)
        Me.GB_Sign.TabIndex = 15
        Me.GB_Sign.TabStop = False
        '
        'P_Sign
        '
        Me.P_Sign.Controls.Add(Me.Txt_Sign_Minus)
        Me.P_Sign.Controls.Add(Me.Txt_Sign_Plus)
        Me.P_Sign.Controls.Add(Me.Lbl_Sign_Minus)
        Me.P_Sign.Controls.Add(Me.Lbl_Sign_Plus)
        Me.P_Sign.Controls.Add(Me.NUD_Sign_KetaSuu)
        Me.P_Sign.Controls.Add(Me.Lbl_Sign_KetaSuu)
        Me.P_Sign.Controls.Add(Me.Txt_Sign_DataState)
        Me.P_Sign.Controls.Add(Me.Lbl_Sign_DataState)
        Me.P_Sign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P_Sign.Location = New System.Drawing.Point(3, 15)
        Me.P_Sign.Name = "P_Sign"
        Me.P_Sign.Size = New System.Drawing.Size(400, 80)
        Me.P_Sign.TabIndex = 2
        '
        'Txt_Sign_Minus
        '
        Me.Txt_Sign_Minus.Location = New System.Drawing.Point(104, 54)
        Me.Txt_Sign_Minus.Name = "Txt_Sign_Minus"
        Me.Txt_Sign_Minus.Size = New System.Drawing.Size(285, 19)
        Me.Txt_Sign_Minus.TabIndex = 11
        '
        'Txt_Sign_Plus
        '
        Me.Txt_Sign_Plus.Location = New System.Drawing.Point(104, 30)
        Me.Txt_Sign_Plus.Name = "Txt_Sign_Plus"
        Me.Txt_Sign_Plus.Size = New System.Drawing.Size(285, 19)
        Me.Txt_Sign_Plus.TabIndex = 10
        '
        'Lbl_Sign_Minus
        '
        Me.Lbl_Sign_Minus.AutoSize = True
        Me.Lbl_Sign_Minus.Location = New System.Drawing.Point(10, 57)
        Me.Lbl_Sign_Minus.Name = "Lbl_Sign_Minus"
        Me.Lbl_Sign_Minus.Size = New System.Drawing.Size(86, 12)
        Me.Lbl_Sign_Minus.TabIndex = 9
        Me.Lbl_Sign_Minus.Text = "マイナス符号(&-)："
        '
        'Lbl_Sign_Plus
        '
        Me.Lbl_Sign_Plus.AutoSize = True
        Me.Lbl_Sign_Plus.Location = New System.Drawing.Point(10, 33)
        Me.Lbl_Sign_Plus.Name = "Lbl_Sign_Plus"
        Me.Lbl_Sign_Plus.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_Sign_Plus.TabIndex = 8
        Me.Lbl_Sign_Plus.Text = "プラス符号(&+)："
        '
        'NUD_Sign_KetaSuu
        '
        Me.NUD_Sign_KetaSuu.Location = New System.Drawing.Point(208, 6)
        Me.NUD_Sign_KetaSuu.Name = "NUD_Sign_KetaSuu"
        Me.NUD_Sign_KetaSuu.Size = New System.Drawing.Size(40, 19)
        Me.NUD_Sign_KetaSuu.TabIndex = 7
        Me.NUD_Sign_KetaSuu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_Sign_KetaSuu
        '
        Me.Lbl_Sign_KetaSuu.AutoSize = True
        Me.Lbl_Sign_KetaSuu.Location = New System.Drawing.Point(152, 9)
        Me.Lbl_Sign_KetaSuu.Name = "Lbl_Sign_KetaSuu"
        Me.Lbl_Sign_KetaSuu.Size = New System.Drawing.Size(51, 12)
        Me.Lbl_Sign_KetaSuu.TabIndex = 6
        Me.Lbl_Sign_KetaSuu.Text = "桁数(&A)："
        '
        'Txt_Sign_DataState
        '
        Me.Txt_Sign_DataState.Location = New System.Drawing.Point(91, 5)
        Me.Txt_Sign_DataState.Name = "Txt_Sign_DataState"
        Me.Txt_Sign_DataState.Size = New System.Drawing.Size(53, 19)
        Me.Txt_Sign_DataState.TabIndex = 5
        Me.Txt_Sign_DataState.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_Sign_DataState
        '
        Me.Lbl_Sign_DataState.AutoSize = True
        Me.Lbl_Sign_DataState.Location = New System.Drawing.Point(10, 8)
        Me.Lbl_Sign_DataState.Name = "Lbl_Sign_DataState"
        Me.Lbl_Sign_DataState.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_Sign_DataState.TabIndex = 4
        Me.Lbl_Sign_DataState.Text = "開始位置(&O)："
        '
        'Chk_SetNumberSign
        '
        Me.Chk_SetNumberSign.AutoSize = True
        Me.Chk_SetNumberSign.Location = New System.Drawing.Point(15, 0)
        Me.Chk_SetNumberSign.Name = "Chk_SetNumberSign"
        Me.Chk_SetNumberSign.Size = New System.Drawing.Size(72, 16)
        Me.Chk_SetNumberSign.TabIndex = 1
        Me.Chk_SetNumberSign.Text = "符号設定"
        Me.Chk_SetNumberSign.UseVisualStyleBackColor = True
        '
        'Cmb_DataSetting
        '
        Me.Cmb_DataSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_DataSetting.FormattingEnabled = True
        Me.Cmb_DataSetting.Location = New System.Drawing.Point(146, 382)
        Me.Cmb_DataSetting.Name = "Cmb_DataSetting"
        Me.Cmb_DataSetting.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_DataSetting.TabIndex = 14
        '
        'Lbl_DataSetting
        '
        Me.Lbl_DataSetting.AutoSize = True
        Me.Lbl_DataSetting.Location = New System.Drawing.Point(3, 385)
        Me.Lbl_DataSetting.Name = "Lbl_DataSetting"
        Me.Lbl_DataSetting.Size = New System.Drawing.Size(114, 12)
        Me.Lbl_DataSetting.TabIndex = 13
        Me.Lbl_DataSetting.Text = "データ設定スタイル(&T)："
        '
        'NUD_AddCrLf
        '
        Me.NUD_AddCrLf.Location = New System.Drawing.Point(146, 240)
        Me.NUD_AddCrLf.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_AddCrLf.Name = "NUD_AddCrLf"
        Me.NUD_AddCrLf.Size = New System.Drawing.Size(51, 19)
        Me.NUD_AddCrLf.TabIndex = 11
        Me.NUD_AddCrLf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_AddCrLf
        '
        Me.Lbl_AddCrLf.AutoSize = True
        Me.Lbl_AddCrLf.Location = New System.Drawing.Point(3, 242)
        Me.Lbl_AddCrLf.Name = "Lbl_AddCrLf"
        Me.Lbl_AddCrLf.Size = New System.Drawing.Size(137, 12)
        Me.Lbl_AddCrLf.TabIndex = 10
        Me.Lbl_AddCrLf.Text = "前方に追加する改行数(&L)："
        '
        'Chk_DataCheck
        '
        Me.Chk_DataCheck.AutoSize = True
        Me.Chk_DataCheck.Location = New System.Drawing.Point(3, 3)
        Me.Chk_DataCheck.Name = "Chk_DataCheck"
        Me.Chk_DataCheck.Size = New System.Drawing.Size(128, 16)
        Me.Chk_DataCheck.TabIndex = 0
        Me.Chk_DataCheck.Text = "伝票区切り判断項目"
        Me.Chk_DataCheck.UseVisualStyleBackColor = True
        '
        'GB_OtherItem
        '
        Me.GB_OtherItem.Controls.Add(Me.LV_OtherItem)
        Me.GB_OtherItem.Controls.Add(Me.Btn_Other_Delete)
        Me.GB_OtherItem.Controls.Add(Me.Btn_Other_Add)
        Me.GB_OtherItem.Controls.Add(Me.Btn_Other_Edit)
        Me.GB_OtherItem.Location = New System.Drawing.Point(5, 3)
        Me.GB_OtherItem.Name = "GB_OtherItem"
        Me.GB_OtherItem.Size = New System.Drawing.Size(403, 103)
        Me.GB_OtherItem.TabIndex = 18
        Me.GB_OtherItem.TabStop = False
        Me.GB_OtherItem.Text = "別項目の設定"
        '
        'LV_OtherItem
        '
        Me.LV_OtherItem.FullRowSelect = True
        Me.LV_OtherItem.HideSelection = False
        Me.LV_OtherItem.Location = New System.Drawing.Point(2, 39)
        Me.LV_OtherItem.MultiSelect = False
        Me.LV_OtherItem.Name = "LV_OtherItem"
        Me.LV_OtherItem.Size = New System.Drawing.Size(394, 57)
        Me.LV_OtherItem.TabIndex = 7
        Me.LV_OtherItem.UseCompatibleStateImageBehavior = False
        Me.LV_OtherItem.View = System.Windows.Forms.View.Details
        '
        'Btn_Other_Delete
        '
        Me.Btn_Other_Delete.Enabled = False
        Me.Btn_Other_Delete.Location = New System.Drawing.Point(349, 14)
        Me.Btn_Other_Delete.Name = "Btn_Other_Delete"
        Me.Btn_Other_Delete.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Other_Delete.TabIndex = 6
        Me.Btn_Other_Delete.Text = "削除"
        Me.Btn_Other_Delete.UseVisualStyleBackColor = True
        '
        'Btn_Other_Add
        '
        Me.Btn_Other_Add.Location = New System.Drawing.Point(243, 14)
        Me.Btn_Other_Add.Name = "Btn_Other_Add"
        Me.Btn_Other_Add.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Other_Add.TabIndex = 4
        Me.Btn_Other_Add.Text = "追加"
        Me.Btn_Other_Add.UseVisualStyleBackColor = True
        '
        'Btn_Other_Edit
        '
        Me.Btn_Other_Edit.Enabled = False
        Me.Btn_Other_Edit.Location = New System.Drawing.Point(296, 14)
        Me.Btn_Other_Edit.Name = "Btn_Other_Edit"
        Me.Btn_Other_Edit.Size = New System.Drawing.Size(47, 21)
        Me.Btn_Other_Edit.TabIndex = 5
        Me.Btn_Other_Edit.Text = "編集"
        Me.Btn_Other_Edit.UseVisualStyleBackColor = True
        '
        'P_Data1
        '
        Me.P_Data1.Controls.Add(Me.Chk_DataCheck)
        Me.P_Data1.Controls.Add(Me.GB_DataState)
        Me.P_Data1.Location = New System.Drawing.Point(12, 36)
        Me.P_Data1.Name = "P_Data1"
        Me.P_Data1.Size = New System.Drawing.Size(417, 78)
        Me.P_Data1.TabIndex = 3
        '
        'P_Data2
        '
        Me.P_Data2.Controls.Add(Me.GB_OtherItem)
        Me.P_Data2.Location = New System.Drawing.Point(12, 522)
        Me.P_Data2.Name = "P_Data2"
        Me.P_Data2.Size = New System.Drawing.Size(417, 113)
        Me.P_Data2.TabIndex = 4
        '
        'Dialog_ItemProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(443, 680)
        Me.Controls.Add(Me.P_Data2)
        Me.Controls.Add(Me.P_Data1)
        Me.Controls.Add(Me.P_Data)
        Me.Controls.Add(Me.P_DataCheck)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_ItemProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog_ItemProperty"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_AddData.ResumeLayout(False)
        Me.GB_DataState.ResumeLayout(False)
        Me.GB_DataState.PerformLayout()
        CType(Me.NUD_Decimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_KetaSuu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_DataCheck.ResumeLayout(False)
        Me.P_DataCheck.PerformLayout()
        Me.P_Data.ResumeLayout(False)
        Me.P_Data.PerformLayout()
        Me.GB_Sign.ResumeLayout(False)
        Me.GB_Sign.PerformLayout()
        Me.P_Sign.ResumeLayout(False)
        Me.P_Sign.PerformLayout()
        CType(Me.NUD_Sign_KetaSuu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_AddCrLf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_OtherItem.ResumeLayout(False)
        Me.P_Data1.ResumeLayout(False)
        Me.P_Data1.PerformLayout()
        Me.P_Data2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl_ZeroStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_ZeroStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_GetNoStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_GetNoStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_GetNo As System.Windows.Forms.Label
    Friend WithEvents NUD_GetNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_GetDataStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_GetDataStyle As System.Windows.Forms.ComboBox
    Friend WithEvents LV_AddData As System.Windows.Forms.ListView
    Friend WithEvents Btn_Add As System.Windows.Forms.Button
    Friend WithEvents Btn_Edit As System.Windows.Forms.Button
    Friend WithEvents Btn_Delete As System.Windows.Forms.Button
    Friend WithEvents GB_AddData As System.Windows.Forms.GroupBox
    Friend WithEvents GB_DataState As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_DataState1 As System.Windows.Forms.Label
    Friend WithEvents NUD_Decimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Decimal As System.Windows.Forms.Label
    Friend WithEvents NUD_KetaSuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_KetaSuu As System.Windows.Forms.Label
    Friend WithEvents Txt_DataState1 As System.Windows.Forms.TextBox
    Friend WithEvents P_DataCheck As System.Windows.Forms.Panel
    Friend WithEvents Txt_DataCheck As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DataCheck As System.Windows.Forms.Label
    Friend WithEvents P_Data As System.Windows.Forms.Panel
    Friend WithEvents Chk_DataCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_AddCrLf As System.Windows.Forms.Label
    Friend WithEvents NUD_AddCrLf As System.Windows.Forms.NumericUpDown
    Friend WithEvents Cmb_DataSetting As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_DataSetting As System.Windows.Forms.Label
    Friend WithEvents GB_Sign As System.Windows.Forms.GroupBox
    Friend WithEvents P_Sign As System.Windows.Forms.Panel
    Friend WithEvents Txt_Sign_Minus As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Sign_Plus As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Sign_Minus As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sign_Plus As System.Windows.Forms.Label
    Friend WithEvents NUD_Sign_KetaSuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Sign_KetaSuu As System.Windows.Forms.Label
    Friend WithEvents Txt_Sign_DataState As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Sign_DataState As System.Windows.Forms.Label
    Friend WithEvents Chk_SetNumberSign As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Macro As System.Windows.Forms.Button
    Friend WithEvents Chk_Macro As System.Windows.Forms.CheckBox
    Friend WithEvents GB_OtherItem As System.Windows.Forms.GroupBox
    Friend WithEvents LV_OtherItem As System.Windows.Forms.ListView
    Friend WithEvents Btn_Other_Delete As System.Windows.Forms.Button
    Friend WithEvents Btn_Other_Add As System.Windows.Forms.Button
    Friend WithEvents Btn_Other_Edit As System.Windows.Forms.Button
    Friend WithEvents P_Data1 As System.Windows.Forms.Panel
    Friend WithEvents P_Data2 As System.Windows.Forms.Panel

End Class
