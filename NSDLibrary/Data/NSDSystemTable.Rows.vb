Partial Public Class NSDSystemTable

    Public Class NSDTbl_GoodsCommonInfo
        Public Int64_LinkDataID() As Long
        Public Str_GenkaTanka1 As String
        Public Str_GenkaTanka2 As String
        Public Str_GenkaTanka3 As String
        Public Str_Irisuu1 As String
        Public Str_Irisuu2 As String
        Public Str_Irisuu3 As String
        Public Str_Memo As String
        Public Str_Tanka1 As String
        Public Str_Tanka2 As String
        Public Str_Tanka3 As String
        Public Str_TankaIrisuu2 As String
        Public Str_TankaIrisuu3 As String
        Public Str_TaxKind As String
        Public Int_UseKind As Integer
        Public Str_No As String
        Public Str_Name As String
    End Class
    Public Class NSDTbl_GoodsHyakaten1Info
        Public Str_A As String
        Public Str_Hikiai As String
        Public Str_HinName As String
        Public Str_MeisaiD As String
        Public Str_Unit As String
    End Class
    Public Class NSDTbl_GoodsHyakaten02Info
        Public Str_Check As String
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_SCode As String
        Public Str_Unit As String
    End Class
    Public Class NSDTbl_GoodsKaguInfo
        Public Str_HinName As String
        Public Str_Kikaku As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsKashiInfo
        Public Str_CommonCode As String
        Public Str_Content1 As String
        Public Str_Content2 As String
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsGyousaiInfo
        Public Str_HinName As String
        Public Str_MisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsTypeCInfo
        Public Str_HinName As String
        Public Str_MeisaiBikou As String
        Public Str_Reference As String
    End Class
    Public Class NSDTbl_GoodsTypeEInfo
        Public Str_Code As String
        Public Str_HinName As String
        Public Str_KataBan As String
        Public Str_MeisaiCheck As String
        Public Str_MeisaiTekiyou As String
    End Class
    Public Class NSDTbl_GoodsSportsInfo
        Public Str_HinName As String
        Public Str_Hinban As String
        Public Str_Kikaku As String
        Public Str_Kuran As String
        Public Str_MeisaiBikou As String
        Public Str_Size1 As String
        Public Str_Size2 As String
        Public Str_Size3 As String
        Public Str_Size4 As String
        Public Str_Tani As String
    End Class
    Public Class NSDTbl_GoodsTurnaroundInfo
        Public Str_Color As String
        Public Str_HinName As String
        Public Str_Kikaku As String
        Public Str_MeisaiBikou As String
        Public Str_SCode As String
        Public Str_Size As String
        Public Str_Tani As String
    End Class
    Public Class NSDTbl_GoodsYamatoInfo
    End Class
    Public Class NSDTbl_GoodsSagawaInfo
    End Class
    Public Class NSDTbl_GoodsSeinouInfo
    End Class
    Public Class NSDTbl_GoodsYubinInfo
    End Class
    Public Class NSDTbl_CustomerCommonInfo
        Public Function Clone() As NSDTbl_CustomerCommonInfo
            Return CType(MemberwiseClone(), NSDTbl_CustomerCommonInfo)
        End Function
        Public Int_UseKind As Integer
        Public Str_No As String
        Public Str_Name As String
        Public Str_RName As String
        Public Int_GroupNo As Integer
        Public Int_SeikyuMoneyKbn As Integer
        Public Int64_LinkDataID() As Long
    End Class
    Public Class NSDTbl_CustomerHyakaten1Info
    End Class
    Public Class NSDTbl_CustomerHyakaten02Info
        Public Str_TaxCalc1 As String
        Public Str_TaxCalc2 As String
    End Class
    Public Class NSDTbl_CustomerKaguInfo
    End Class
    Public Class NSDTbl_CustomerKashiInfo
    End Class
    Public Class NSDTbl_CustomerGyousaiInfo
    End Class
    Public Class NSDTbl_CustomerTypeCInfo
    End Class
    Public Class NSDTbl_CustomerTypeEInfo
    End Class
    Public Class NSDTbl_CustomerSportsInfo
    End Class
    Public Class NSDTbl_CustomerTurnaroundInfo
    End Class
    Public Class NSDTbl_CustomerOtodokeListInfo
    End Class
    Public Class NSDTbl_OtodokeInfo
    End Class
    Public Class NSDTbl_UriageCommonHeader
        Public Int_DenpyouKind As Integer
        Public Str_JisyaDenpyouNo As String
        Public Str_AitesakiDenpyouNo As String
        Public Str_DenpyouMeisaiID As String
        Public Str_CustomerLinkNo As String
        Public Str_CustomerName As String
        Public Date_DenpyouDay As Date
        Public Date_SeikyuDay As Date
        Public Str_TotalGenka As String
        Public Str_TeiseiTotalGenka As String
        Public Str_TotalBaika As String
        Public Str_TeiseiTotalBaika As String
        Public Str_DenpyouPrint As String
        Public Int_DenpyouWriteStyle As Integer
    End Class
    Public Class NSDTbl_Uriage_Meisai_Common_Info
        Public Str_DenpyouAtamagakiID As String
        Public Str_GyouNo As String
        Public Str_Goods_LinkNo As String
        Public Str_Goods_ReadNo As String
        Public Str_HinName As String
        Public Str_Suu As String
        Public Str_GenkaTanka As String
        Public Str_GenkaKin As String
        Public Str_BaikaTanka As String
        Public Str_BaikaKin As String
    End Class
    Public Class NSDTbl_Uriage_Header_Hyakaten01_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 1
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Hyakaten01_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Hyakaten02_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 2
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Hyakaten02_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Kagu_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 3
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Kagu_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Kashi_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 4
        End Sub
        Public Str_1CodeECode As String
        Public Str_1CodeName As String
        Public Str_3CodeECode As String
        Public Str_3CodeName As String
        Public Str_ChainCodeECode As String
        Public Str_ChainCodeName As String
        Public Str_OtodokeCodeECode As String
        Public Str_OtodokeCodeName As String
        Public Str_1Code As String
        Public Str_3Code As String
        Public Str_OtodokeCode As String
        Public Str_ChainCode As String
    End Class
    Public Class NSDTbl_Uriage_Meisai_Kashi_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Gyousai_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 5
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Gyousai_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_TypeC_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 6
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_TypeC_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_TypeE_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 7
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_TypeE_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Sports_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 8
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Sports_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
    Public Class NSDTbl_Uriage_Header_Turnaround_Info
        Inherits NSDTbl_UriageCommonHeader
        Public Sub New()
            Int_DenpyouKind = 9
        End Sub
    End Class
    Public Class NSDTbl_Uriage_Meisai_Turnaround_Info
        Inherits NSDTbl_Uriage_Meisai_Common_Info
    End Class
End Class
