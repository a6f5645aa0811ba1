<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Option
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
        Me.GB_CSV = New System.Windows.Forms.GroupBox()
        Me.RB_CSV_COLUM_DISP_2 = New System.Windows.Forms.RadioButton()
        Me.RB_CSV_COLUM_DISP_1 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GB_CSV.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(116, 67)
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
        'GB_CSV
        '
        Me.GB_CSV.Controls.Add(Me.RB_CSV_COLUM_DISP_2)
        Me.GB_CSV.Controls.Add(Me.RB_CSV_COLUM_DISP_1)
        Me.GB_CSV.Location = New System.Drawing.Point(12, 12)
        Me.GB_CSV.Name = "GB_CSV"
        Me.GB_CSV.Size = New System.Drawing.Size(247, 45)
        Me.GB_CSV.TabIndex = 1
        Me.GB_CSV.TabStop = False
        Me.GB_CSV.Text = "CSVの列表記"
        '
        'RB_CSV_COLUM_DISP_2
        '
        Me.RB_CSV_COLUM_DISP_2.AutoSize = True
        Me.RB_CSV_COLUM_DISP_2.Location = New System.Drawing.Point(123, 20)
        Me.RB_CSV_COLUM_DISP_2.Name = "RB_CSV_COLUM_DISP_2"
        Me.RB_CSV_COLUM_DISP_2.Size = New System.Drawing.Size(106, 16)
        Me.RB_CSV_COLUM_DISP_2.TabIndex = 1
        Me.RB_CSV_COLUM_DISP_2.TabStop = True
        Me.RB_CSV_COLUM_DISP_2.Text = "アルファベット表記"
        Me.RB_CSV_COLUM_DISP_2.UseVisualStyleBackColor = True
        '
        'RB_CSV_COLUM_DISP_1
        '
        Me.RB_CSV_COLUM_DISP_1.AutoSize = True
        Me.RB_CSV_COLUM_DISP_1.Location = New System.Drawing.Point(17, 20)
        Me.RB_CSV_COLUM_DISP_1.Name = "RB_CSV_COLUM_DISP_1"
        Me.RB_CSV_COLUM_DISP_1.Size = New System.Drawing.Size(71, 16)
        Me.RB_CSV_COLUM_DISP_1.TabIndex = 0
        Me.RB_CSV_COLUM_DISP_1.TabStop = True
        Me.RB_CSV_COLUM_DISP_1.Text = "数字表記"
        Me.RB_CSV_COLUM_DISP_1.UseVisualStyleBackColor = True
        '
        'Dialog_Option
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(274, 105)
        Me.Controls.Add(Me.GB_CSV)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Option"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GB_CSV.ResumeLayout(False)
        Me.GB_CSV.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GB_CSV As System.Windows.Forms.GroupBox
    Friend WithEvents RB_CSV_COLUM_DISP_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_CSV_COLUM_DISP_1 As System.Windows.Forms.RadioButton

End Class
