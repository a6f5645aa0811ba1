''' <summary>印刷: 伝票の印刷と、伝票ヘッダー区分毎の印刷データ</summary>
Partial Public Module Mdl_SystemMain

    Public ClsPub_DenpyouPrint As New NSDDenpyouPrint
    Public ClsPub_UriageDenpyou_Hyakaten01 As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Hyakaten02 As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Kagu As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Kashi As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Gyousai As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_TypeC As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_TypeE As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Sports As New NSDDenpyouPrint.NSDPrintDenpyou
    Public ClsPub_UriageDenpyou_Turnaround As New NSDDenpyouPrint.NSDPrintDenpyou

End Module
