<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_SequentialItemProperty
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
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
        Me.P_Data = New System.Windows.Forms.Panel()
        Me.NUD_AddCrLf = New System.Windows.Forms.NumericUpDown()
        Me.Lbl_AddCrLf = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P_Data.SuspendLayout()
        CType(Me.NUD_AddCrLf, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(283, 171)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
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
        Me.Lbl_ZeroStyle.Location = New System.Drawing.Point(6, 62)
        Me.Lbl_ZeroStyle.Name = "Lbl_ZeroStyle"
        Me.Lbl_ZeroStyle.Size = New System.Drawing.Size(82, 12)
        Me.Lbl_ZeroStyle.TabIndex = 1
        Me.Lbl_ZeroStyle.Text = "ゼロサプレス(&Z)："
        '
        'Cmb_ZeroStyle
        '
        Me.Cmb_ZeroStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_ZeroStyle.FormattingEnabled = True
        Me.Cmb_ZeroStyle.Location = New System.Drawing.Point(149, 59)
        Me.Cmb_ZeroStyle.Name = "Cmb_ZeroStyle"
        Me.Cmb_ZeroStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_ZeroStyle.TabIndex = 2
        '
        'Lbl_GetNoStyle
        '
        Me.Lbl_GetNoStyle.AutoSize = True
        Me.Lbl_GetNoStyle.Location = New System.Drawing.Point(6, 6)
        Me.Lbl_GetNoStyle.Name = "Lbl_GetNoStyle"
        Me.Lbl_GetNoStyle.Size = New System.Drawing.Size(98, 12)
        Me.Lbl_GetNoStyle.TabIndex = 3
        Me.Lbl_GetNoStyle.Text = "取得桁スタイル(&S)："
        '
        'Cmb_GetNoStyle
        '
        Me.Cmb_GetNoStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetNoStyle.FormattingEnabled = True
        Me.Cmb_GetNoStyle.Location = New System.Drawing.Point(149, 3)
        Me.Cmb_GetNoStyle.Name = "Cmb_GetNoStyle"
        Me.Cmb_GetNoStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_GetNoStyle.TabIndex = 4
        '
        'Lbl_GetNo
        '
        Me.Lbl_GetNo.AutoSize = True
        Me.Lbl_GetNo.Location = New System.Drawing.Point(147, 35)
        Me.Lbl_GetNo.Name = "Lbl_GetNo"
        Me.Lbl_GetNo.Size = New System.Drawing.Size(75, 12)
        Me.Lbl_GetNo.TabIndex = 5
        Me.Lbl_GetNo.Text = "取得桁数(&N)："
        '
        'NUD_GetNo
        '
        Me.NUD_GetNo.Location = New System.Drawing.Point(228, 33)
        Me.NUD_GetNo.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_GetNo.Name = "NUD_GetNo"
        Me.NUD_GetNo.Size = New System.Drawing.Size(51, 19)
        Me.NUD_GetNo.TabIndex = 6
        Me.NUD_GetNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_GetDataStyle
        '
        Me.Lbl_GetDataStyle.AutoSize = True
        Me.Lbl_GetDataStyle.Location = New System.Drawing.Point(6, 91)
        Me.Lbl_GetDataStyle.Name = "Lbl_GetDataStyle"
        Me.Lbl_GetDataStyle.Size = New System.Drawing.Size(87, 12)
        Me.Lbl_GetDataStyle.TabIndex = 8
        Me.Lbl_GetDataStyle.Text = "変換スタイル(&G)："
        '
        'Cmb_GetDataStyle
        '
        Me.Cmb_GetDataStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GetDataStyle.FormattingEnabled = True
        Me.Cmb_GetDataStyle.Location = New System.Drawing.Point(149, 88)
        Me.Cmb_GetDataStyle.Name = "Cmb_GetDataStyle"
        Me.Cmb_GetDataStyle.Size = New System.Drawing.Size(265, 20)
        Me.Cmb_GetDataStyle.TabIndex = 9
        '
        'P_Data
        '
        Me.P_Data.Controls.Add(Me.NUD_AddCrLf)
        Me.P_Data.Controls.Add(Me.Lbl_AddCrLf)
        Me.P_Data.Controls.Add(Me.Lbl_ZeroStyle)
        Me.P_Data.Controls.Add(Me.Cmb_ZeroStyle)
        Me.P_Data.Controls.Add(Me.Lbl_GetNoStyle)
        Me.P_Data.Controls.Add(Me.Cmb_GetDataStyle)
        Me.P_Data.Controls.Add(Me.Cmb_GetNoStyle)
        Me.P_Data.Controls.Add(Me.Lbl_GetDataStyle)
        Me.P_Data.Controls.Add(Me.Lbl_GetNo)
        Me.P_Data.Controls.Add(Me.NUD_GetNo)
        Me.P_Data.Location = New System.Drawing.Point(12, 12)
        Me.P_Data.Name = "P_Data"
        Me.P_Data.Size = New System.Drawing.Size(417, 147)
        Me.P_Data.TabIndex = 18
        '
        'NUD_AddCrLf
        '
        Me.NUD_AddCrLf.Location = New System.Drawing.Point(149, 119)
        Me.NUD_AddCrLf.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_AddCrLf.Name = "NUD_AddCrLf"
        Me.NUD_AddCrLf.Size = New System.Drawing.Size(51, 19)
        Me.NUD_AddCrLf.TabIndex = 19
        Me.NUD_AddCrLf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_AddCrLf
        '
        Me.Lbl_AddCrLf.AutoSize = True
        Me.Lbl_AddCrLf.Location = New System.Drawing.Point(6, 121)
        Me.Lbl_AddCrLf.Name = "Lbl_AddCrLf"
        Me.Lbl_AddCrLf.Size = New System.Drawing.Size(137, 12)
        Me.Lbl_AddCrLf.TabIndex = 18
        Me.Lbl_AddCrLf.Text = "前方に追加する改行数(&L)："
        '
        'Dialog_SequentialItemProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(441, 209)
        Me.Controls.Add(Me.P_Data)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_SequentialItemProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog_ItemProperty"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NUD_GetNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P_Data.ResumeLayout(False)
        Me.P_Data.PerformLayout()
        CType(Me.NUD_AddCrLf, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents P_Data As System.Windows.Forms.Panel
    Friend WithEvents Lbl_AddCrLf As System.Windows.Forms.Label
    Friend WithEvents NUD_AddCrLf As System.Windows.Forms.NumericUpDown
End Class
