Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_StrikethroughInfo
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
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Lbl_LineStyle = New System.Windows.Forms.Label
        Me.Cmb_LineStyle = New System.Windows.Forms.ComboBox
        Me.DGV_List = New CYRIBEXCtrl.CYRIBEXDataGridView
        Me.Lbl_Info = New System.Windows.Forms.Label
        CType(Me.DGV_List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(263, 352)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(84, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(353, 352)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        '
        'Lbl_LineStyle
        '
        Me.Lbl_LineStyle.AutoSize = True
        Me.Lbl_LineStyle.Location = New System.Drawing.Point(9, 14)
        Me.Lbl_LineStyle.Name = "Lbl_LineStyle"
        Me.Lbl_LineStyle.Size = New System.Drawing.Size(98, 12)
        Me.Lbl_LineStyle.TabIndex = 1
        Me.Lbl_LineStyle.Text = "取り消し線の種類："
        '
        'Cmb_LineStyle
        '
        Me.Cmb_LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_LineStyle.FormattingEnabled = True
        Me.Cmb_LineStyle.Location = New System.Drawing.Point(113, 11)
        Me.Cmb_LineStyle.Name = "Cmb_LineStyle"
        Me.Cmb_LineStyle.Size = New System.Drawing.Size(175, 20)
        Me.Cmb_LineStyle.TabIndex = 2
        '
        'DGV_List
        '
        Me.DGV_List.AllowUserToAddRows = False
        Me.DGV_List.AllowUserToDeleteRows = False
        Me.DGV_List.ColSpan = False
        Me.DGV_List.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_List.DBuffered = False
        Me.DGV_List.Location = New System.Drawing.Point(12, 51)
        Me.DGV_List.Name = "DGV_List"
        Me.DGV_List.RowTemplate.Height = 21
        Me.DGV_List.Size = New System.Drawing.Size(408, 290)
        Me.DGV_List.TabIndex = 4
        '
        'Lbl_Info
        '
        Me.Lbl_Info.Location = New System.Drawing.Point(14, 382)
        Me.Lbl_Info.Name = "Lbl_Info"
        Me.Lbl_Info.Size = New System.Drawing.Size(406, 54)
        Me.Lbl_Info.TabIndex = 5
        Me.Lbl_Info.Text = "Label1"
        '
        'Dialog_StrikethroughInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 385)
        Me.Controls.Add(Me.Lbl_Info)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.DGV_List)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Cmb_LineStyle)
        Me.Controls.Add(Me.Lbl_LineStyle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_StrikethroughInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "取り消し線の設定"
        CType(Me.DGV_List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl_LineStyle As System.Windows.Forms.Label
    Friend WithEvents Cmb_LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents DGV_List As CYRIBEXCtrl.CYRIBEXDataGridView
    Friend WithEvents Lbl_Info As System.Windows.Forms.Label

End Class
