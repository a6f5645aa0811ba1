Partial Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Lbl_Kagu_Kikaku As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kagu_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kagu_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Bikou As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Kin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_SyoumiDay As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Tanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Hikiai As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_BaraSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Contents2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_BallSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_NiawaseBallSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_CaseSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_NiawaseCaseSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_Contents1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_CommonCode As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_Kashi_GyouNo As System.Windows.Forms.Label
#Region "  Kashi"
    Friend WithEvents GB_Footer_Kashi As NSDCtrl.NSDGroupBox
    Friend WithEvents NsdD_Footer_Kashi1 As NSDD_Ctrl.NSDD_Footer_Kashi
    Friend WithEvents P_Meisai_Kashi As System.Windows.Forms.Panel
#End Region
    Friend WithEvents GB_Meisai_Sport As NSDCtrl.NSDGroupBox
#Region "  行最終"
    Friend WithEvents GB_Footer_Gyousai As NSDCtrl.NSDGroupBox
    Friend WithEvents NsdD_Footer_Gyousai1 As NSDD_Ctrl.NSDD_Footer_Gyousai
    Friend WithEvents P_Meisai_Gyousai As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Gyousai_Bikou As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_Kin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_Tanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_Hikiai As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_NouhinSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_Suu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_CaseSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_IriSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_Gyousai_GyouNo As System.Windows.Forms.Label
#End Region
#Region "  TypeC"
    Friend WithEvents GB_Footer_TypeC As NSDCtrl.NSDGroupBox
    Friend WithEvents NsdD_Footer_TypeC1 As NSDD_Ctrl.NSDD_Footer_TypeC
    Friend WithEvents P_Meisai_TypeC As System.Windows.Forms.Panel
    Friend WithEvents Lbl_TypeC_Bikou As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_BaikaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_BaikaTanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_GenkaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_GenkaTanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_Hikiai As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_Suu As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeC_GyouNo As System.Windows.Forms.Label
#End Region
#Region "  TypeE"
    Friend WithEvents GB_Footer_TypeE As NSDCtrl.NSDGroupBox
    Friend WithEvents NsdD_Footer_TypeE1 As NSDD_Ctrl.NSDD_Footer_TypeE
    Friend WithEvents P_Meisai_TypeE As System.Windows.Forms.Panel
    Friend WithEvents Lbl_TypeE_Tekiyou As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_Check As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_Kin As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_Tanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_Suu As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_KataBan As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_SyouhinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_SyouhinCode As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_OderNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_TypeE_GyouNo As System.Windows.Forms.Label
#End Region
#Region "  Sport"
    Friend WithEvents GB_Footer_Sport As NSDCtrl.NSDGroupBox
    Friend WithEvents NsdD_Footer_Sport1 As NSDD_Ctrl.NSDD_Footer_Sport
    Friend WithEvents P_Meisai_Sport As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Sport2_Bikou As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Kin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Tanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Unit As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_TotalSuu As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Suu4 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Size4 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Suu3 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Size3 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Suu2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Size2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Suu1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_Size1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_HinBan As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_HinName As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_GoodsNo As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sport2_GyouNo As System.Windows.Forms.Label
#End Region

    Friend WithEvents P_Meisai_Turnaround As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Turnaround_BaikaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_TeiseiBaikaKin As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_BaikaTanka As System.Windows.Forms.Label
    Friend WithEvents Lbl_Turnaround_GenkaKin As System.Windows.Forms.Label

End Class
