''' <summary>印刷: 伝票の印刷と、伝票ヘッダー区分毎の印刷データ</summary>
Partial Public Module Mdl_SystemMain

    ''' <summary>
    ''' ClsPub_DenpyouPrint is the print object that the print pages share. Each
    ''' ClsPub_UriageDenpyou_* field below holds one slip kind's customer group and its transfer of
    ''' values to the layout.
    ''' </summary>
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

    ''' <summary>
    ''' 伝票ヘッダー区分 IntVal_HeaderKind の印刷バッファー（ClsPub_UriageDenpyou_Header/Meisai_種類_Data）を空の伝票にする。
    ''' 明細は伝票1枚の最大明細数の行（画面から写す行の数）。
    ''' </summary>
    Friend Sub NewPrintBuffer(ByVal IntVal_HeaderKind As Integer)
        ' GetKindName maps the header kind to the suffix used in the type and field names below. A
        ' kind it does not know returns Nothing and leaves every buffer as it was.
        Dim StrKind As String = CYRIBEXPrinterPrintInfo.GetKindName(IntVal_HeaderKind)
        If StrKind Is Nothing Then Exit Sub
        ' The header and detail types, and the two module fields set at the end, are found by name
        ' through reflection. Every kind therefore needs matching NSDTbl_Uriage_*_<kind>_Info
        ' nested types and ClsPub_UriageDenpyou_*_<kind>_Data fields, or these lookups fail.
        Dim TypHeader As Type = GetType(NSDSystemTable).GetNestedType("NSDTbl_Uriage_Header_" & StrKind & "_Info")
        Dim TypMeisai As Type = GetType(NSDSystemTable).GetNestedType("NSDTbl_Uriage_Meisai_" & StrKind & "_Info")
        ' Without ClsPub_SystemTableWrite the detail array is created with 0 rows instead of
        ' failing.
        Dim IntRows As Integer = If(ClsPub_SystemTableWrite Is Nothing, 0, ClsPub_SystemTableWrite.GetMaxMeisaiCount(IntVal_HeaderKind, 0))
        Dim ClsMeisai As Array = Array.CreateInstance(TypMeisai, IntRows)
        For IntRow As Integer = 0 To IntRows - 1
            ' Each row gets its own new instance, so no row is Nothing when rows are copied in.
            ClsMeisai.SetValue(Activator.CreateInstance(TypMeisai), IntRow)
        Next
        ' The static fields are set with Nothing as the target. A new header object is made on
        ' every call, so nothing from the previous page survives.
        GetType(Mdl_SystemMain).GetField("ClsPub_UriageDenpyou_Header_" & StrKind & "_Data").SetValue(Nothing, Activator.CreateInstance(TypHeader))
        GetType(Mdl_SystemMain).GetField("ClsPub_UriageDenpyou_Meisai_" & StrKind & "_Data").SetValue(Nothing, ClsMeisai)
    End Sub

End Module
