Partial Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで必要です "

    '
    ' フォーム デザイナを使用して変更することができます。  
    ' コード エディタを使って変更しないでください。
    '
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TSMI_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Tool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PBar_Out As System.Windows.Forms.ProgressBar
    Friend WithEvents TSMI_Visible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_DispColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_DispSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Normal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Middle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Size_Large As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InputTxtSize_06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_HELP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_HELP_Contents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_HELP_HP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_HELP_Version As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_PrintOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_End As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WA_01 As NSDCtrl.WaitAnime
    Friend WithEvents TSMI_PrintLayout As ToolStripMenuItem
    Friend WithEvents TSMI_SetPrinter As ToolStripMenuItem
    Friend WithEvents P_KeyInfo As Panel
    Friend WithEvents Btn_Customer1_Help As Button
    Friend WithEvents Lbl_Customer1_Help As Label
    Friend WithEvents Txt_Customer1 As TextBox
    Friend WithEvents Lbl_Customer1 As Label
    Friend WithEvents GB_SeikyuDay As NSDCtrl.NSDGroupBox
    Friend WithEvents Btn_SeikyuDay1_Help As Button
    Friend WithEvents Txt_SeikyuDay1 As TextBox
    Friend WithEvents Lbl_SeikyuDay As Label
    Friend WithEvents Lbl_Customer As Label
    Friend WithEvents Btn_SeikyuDay2_Help As Button
    Friend WithEvents Txt_SeikyuDay2 As TextBox
    Friend WithEvents GB_OutStyle As NSDCtrl.NSDGroupBox
    Friend WithEvents Cmb_OutStyle As ComboBox
    Friend WithEvents GB_Ornament As NSDCtrl.NSDGroupBox
    Friend WithEvents RB_Ornament01 As RadioButton
    Friend WithEvents RB_Ornament02 As RadioButton
    Friend WithEvents Btn_GroupNo_Help As Button
    Friend WithEvents Lbl_GroupNo_Help As Label
    Friend WithEvents Txt_GroupNo As TextBox
    Friend WithEvents Lbl_GroupNo As Label
    Friend WithEvents Cmb_CustomerTotalStyle As ComboBox
    Friend WithEvents Lbl_CustomerTotalStyle As Label
    Friend WithEvents GB_Pattern As NSDCtrl.NSDGroupBox
    Friend WithEvents Cmb_Pattern As ComboBox
    Friend WithEvents Lbl_SeikyuDay2 As Label
#End Region

End Class
