<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_AddItemProperty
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
        Me.Lbl_BeforeDataStyle = New System.Windows.Forms.Label()
        Me.Cmb_BeforeDataStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_BeforeDataCount = New System.Windows.Forms.Label()
        Me.NUD_BeforeDataCount = New System.Windows.Forms.NumericUpDown()
        Me.GB_DataState = New System.Windows.Forms.GroupBox()
        Me.NUD_Decimal = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_Decimal = New System.Windows.Forms.Label()
        Me.NUD_KetaSuu = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_KetaSuu = New System.Windows.Forms.Label()
        Me.Txt_DataState1 = New System.Windows.Forms.TextBox()
        Me.Lbl_DataState1 = New System.Windows.Forms.Label()
        Me.Cmb_GetDataStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_GetDataStyle = New System.Windows.Forms.Label()
        Me.Lbl_GetNoSub = New System.Windows.Forms.Label()
        Me.NUD_GetNo = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_GetNo = New System.Windows.Forms.Label()
        Me.Cmb_GetNoStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_GetNoStyle = New System.Windows.Forms.Label()
        Me.Cmb_ZeroStyle = New System.Windows.Forms.ComboBox()
        Me.Lbl_ZeroStyle = New System.Windows.Forms.Label()
        Me.Lbl_SelectString = New System.Windows.Forms.Label()
        Me.Txt_SelectString = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NUD_BeforeDataCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_DataState.SuspendLayout()
        CType(Me.NUD_Decimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_KetaSuu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(278, 272)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 16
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
        'Lbl_BeforeDataStyle
        '
        Me.Lbl_BeforeDataStyle.AutoSize = True
        Me.Lbl_BeforeDataStyle.Location = New System.Drawing.Point(12, 9)
        Me.Lbl_BeforeDataStyle.Name = "Lbl_BeforeDataStyle"
        Me.Lbl_BeforeDataStyle.Size = New System.Drawing.Size(177, 12)
        Me.Lbl_BeforeDataStyle.TabIndex = 1
        Me.Lbl_BeforeDataStyle.Text = "追加データの前に追加する文字(&A)："
        '
        'Cmb_BeforeDataStyle
        '
        Me.Cmb_BeforeDataStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_BeforeDataStyle.FormattingEnabled = True
        Me.Cmb_BeforeDataStyle.Location = New System.Drawing.Point(195, 6)
        Me.Cmb_BeforeDataStyle.Name = "Cmb_BeforeDataStyle"
        Me.Cmb_BeforeDataStyle.Size = New System.Drawing.Size(214, 20)
        Me.Cmb_BeforeDataStyle.TabIndex = 2
        '
        'Lbl_BeforeDataCount
        '
        Me.Lbl_BeforeDataCount.AutoSize = True
        Me.Lbl_BeforeDataCount.Location = New System.Drawing.Point(193, 39)
        Me.Lbl_BeforeDataCount.Name = "Lbl_BeforeDataCount"
        Me.Lbl_BeforeDataCount.Size = New System.Drawing.Size(63, 12)
        Me.Lbl_BeforeDataCount.TabIndex = 3
        Me.Lbl_BeforeDataCount.Text = "追加数(&C)："
        '
        'NUD_BeforeDataCount
        '
        Me.NUD_BeforeDataCount.Location = New System.Drawing.Point(262, 37)
        Me.NUD_BeforeDataCount.Name = "NUD_BeforeDataCount"
        Me.NUD_BeforeDataCount.Size = New System.Drawing.Size(48, 19)
        Me.NUD_BeforeDataCount.TabIndex = 4
        Me.NUD_BeforeDataCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB_DataState
        '
        Me.GB_DataState.Controls.Add(Me.NUD_Decimal)
        Me.GB_DataState.Controls.Add(Me.Lbl_Decimal)
        Me.GB_DataState.Controls.Add(Me.NUD_KetaSuu)
        Me.GB_DataState.Controls.Add(Me.Lbl_KetaSuu)
        Me.GB_DataState.Controls.Add(Me.Txt_DataState1)
        Me.GB_DataState.Controls.Add(Me.Lbl_DataState1)
        Me.GB_DataState.Location = New System.Drawing.Point(14, 91)
        Me.GB_DataState.Name = "GB_DataState"
        Me.GB_DataState.Size = New System.Drawing.Size(408, 47)
        Me.GB_DataState.TabIndex = 7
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
        'Cmb_GetDataStyle
        '
        Me.Cmb_GetDataStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetDataStyle.FormattingEnabled = True
        Me.Cmb_GetDataStyle.Location = New System.Drawing.Point(118, 238)
        Me.Cmb_GetDataStyle.Name = "Cmb_GetDataStyle"
        Me.Cmb_GetDataStyle.Size = New System.Drawing.Size(304, 20)
        Me.Cmb_GetDataStyle.TabIndex = 15
        '
        'Lbl_GetDataStyle
        '
        Me.Lbl_GetDataStyle.AutoSize = True
        Me.Lbl_GetDataStyle.Location = New System.Drawing.Point(14, 241)
        Me.Lbl_GetDataStyle.Name = "Lbl_GetDataStyle"
        Me.Lbl_GetDataStyle.Size = New System.Drawing.Size(87, 12)
        Me.Lbl_GetDataStyle.TabIndex = 14
        Me.Lbl_GetDataStyle.Text = "変換スタイル(&G)："
        '
        'Lbl_GetNoSub
        '
        Me.Lbl_GetNoSub.AutoSize = True
        Me.Lbl_GetNoSub.Location = New System.Drawing.Point(263, 191)
        Me.Lbl_GetNoSub.Name = "Lbl_GetNoSub"
        Me.Lbl_GetNoSub.Size = New System.Drawing.Size(17, 12)
        Me.Lbl_GetNoSub.TabIndex = 23
        Me.Lbl_GetNoSub.Text = "桁"
        '
        'NUD_GetNo
        '
        Me.NUD_GetNo.Location = New System.Drawing.Point(205, 184)
        Me.NUD_GetNo.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_GetNo.Name = "NUD_GetNo"
        Me.NUD_GetNo.Size = New System.Drawing.Size(51, 19)
        Me.NUD_GetNo.TabIndex = 11
        Me.NUD_GetNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_GetNo
        '
        Me.Lbl_GetNo.AutoSize = True
        Me.Lbl_GetNo.Location = New System.Drawing.Point(124, 186)
        Me.Lbl_GetNo.Name = "Lbl_GetNo"
        Me.Lbl_GetNo.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_GetNo.TabIndex = 10
        Me.Lbl_GetNo.Text = "取得桁数(&N)："
        '
        'Cmb_GetNoStyle
        '
        Me.Cmb_GetNoStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetNoStyle.FormattingEnabled = True
        Me.Cmb_GetNoStyle.Location = New System.Drawing.Point(118, 153)
        Me.Cmb_GetNoStyle.Name = "Cmb_GetNoStyle"
        Me.Cmb_GetNoStyle.Size = New System.Drawing.Size(304, 20)
        Me.Cmb_GetNoStyle.TabIndex = 9
        '
        'Lbl_GetNoStyle
        '
        Me.Lbl_GetNoStyle.AutoSize = True
        Me.Lbl_GetNoStyle.Location = New System.Drawing.Point(14, 156)
        Me.Lbl_GetNoStyle.Name = "Lbl_GetNoStyle"
        Me.Lbl_GetNoStyle.Size = New System.Drawing.Size(98, 12)
        Me.Lbl_GetNoStyle.TabIndex = 8
        Me.Lbl_GetNoStyle.Text = "取得桁スタイル(&S)："
        '
        'Cmb_ZeroStyle
        '
        Me.Cmb_ZeroStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_ZeroStyle.FormattingEnabled = True
        Me.Cmb_ZeroStyle.Location = New System.Drawing.Point(118, 209)
        Me.Cmb_ZeroStyle.Name = "Cmb_ZeroStyle"
        Me.Cmb_ZeroStyle.Size = New System.Drawing.Size(304, 20)
        Me.Cmb_ZeroStyle.TabIndex = 13
        '
        'Lbl_ZeroStyle
        '
        Me.Lbl_ZeroStyle.AutoSize = True
        Me.Lbl_ZeroStyle.Location = New System.Drawing.Point(14, 212)
        Me.Lbl_ZeroStyle.Name = "Lbl_ZeroStyle"
        Me.Lbl_ZeroStyle.Size = New System.Drawing.Size(82, 12)
        Me.Lbl_ZeroStyle.TabIndex = 12
        Me.Lbl_ZeroStyle.Text = "ゼロサプレス(&Z)："
        '
        'Lbl_SelectString
        '
        Me.Lbl_SelectString.AutoSize = True
        Me.Lbl_SelectString.Location = New System.Drawing.Point(193, 67)
        Me.Lbl_SelectString.Name = "Lbl_SelectString"
        Me.Lbl_SelectString.Size = New System.Drawing.Size(86, 12)
        Me.Lbl_SelectString.TabIndex = 5
        Me.Lbl_SelectString.Text = "指定文字列(&E)："
        '
        'Txt_SelectString
        '
        Me.Txt_SelectString.Location = New System.Drawing.Point(285, 64)
        Me.Txt_SelectString.Name = "Txt_SelectString"
        Me.Txt_SelectString.Size = New System.Drawing.Size(136, 19)
        Me.Txt_SelectString.TabIndex = 6
        '
        'Dialog_AddItemProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(436, 310)
        Me.Controls.Add(Me.Txt_SelectString)
        Me.Controls.Add(Me.Lbl_SelectString)
        Me.Controls.Add(Me.GB_DataState)
        Me.Controls.Add(Me.Cmb_GetDataStyle)
        Me.Controls.Add(Me.Lbl_GetDataStyle)
        Me.Controls.Add(Me.Lbl_GetNoSub)
        Me.Controls.Add(Me.NUD_GetNo)
        Me.Controls.Add(Me.Lbl_GetNo)
        Me.Controls.Add(Me.Cmb_GetNoStyle)
        Me.Controls.Add(Me.Lbl_GetNoStyle)
        Me.Controls.Add(Me.Cmb_ZeroStyle)
        Me.Controls.Add(Me.Lbl_ZeroStyle)
        Me.Controls.Add(Me.NUD_BeforeDataCount)
        Me.Controls.Add(Me.Lbl_BeforeDataCount)
        Me.Controls.Add(Me.Cmb_BeforeDataStyle)
        Me.Controls.Add(Me.Lbl_BeforeDataStyle)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_AddItemProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog_AddItemProperty"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NUD_BeforeDataCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_DataState.ResumeLayout(False)
        Me.GB_DataState.PerformLayout()
        CType(Me.NUD_Decimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_KetaSuu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl_BeforeDataStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_BeforeDataStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_BeforeDataCount As System.Windows.Forms.Label
    Friend WithEvents NUD_BeforeDataCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents GB_DataState As System.Windows.Forms.GroupBox
    Friend WithEvents NUD_Decimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Decimal As System.Windows.Forms.Label
    Friend WithEvents NUD_KetaSuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_KetaSuu As System.Windows.Forms.Label
    Friend WithEvents Txt_DataState1 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DataState1 As System.Windows.Forms.Label
    Friend WithEvents Cmb_GetDataStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_GetDataStyle As System.Windows.Forms.Label
    Friend WithEvents Lbl_GetNoSub As System.Windows.Forms.Label
    Friend WithEvents NUD_GetNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_GetNo As System.Windows.Forms.Label
    Friend WithEvents Cmb_GetNoStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_GetNoStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_ZeroStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_ZeroStyle As System.Windows.Forms.Label
    Friend WithEvents Lbl_SelectString As System.Windows.Forms.Label
    Friend WithEvents Txt_SelectString As System.Windows.Forms.TextBox
End Class
