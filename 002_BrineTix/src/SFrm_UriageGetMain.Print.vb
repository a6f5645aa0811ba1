Partial Public Class SFrm_UriageGetMain

    ''' <summary>伝票ヘッダー区分毎の1ページの描画処理を印刷に登録する</summary>
    Private Sub JoinPrintPages(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Registers one page routine for each header kind, from D_Hyakaten01 to D_Turnaround, in
        ' the shared ClsPub_DenpyouPrint. Hyakaten01 and 02 get separate routines even though they
        ' share one large kind, and a new header kind needs its own line here.
        With Mdl_SystemMain.ClsPub_DenpyouPrint
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, AddressOf PrintPage_Hyakaten01)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02, AddressOf PrintPage_Hyakaten02)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu, AddressOf PrintPage_Kagu)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi, AddressOf PrintPage_Kashi)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai, AddressOf PrintPage_Gyousai)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C, AddressOf PrintPage_TypeC)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E, AddressOf PrintPage_TypeE)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports, AddressOf PrintPage_Sports)
            .SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround, AddressOf PrintPage_Turnaround)
        End With
    End Sub

End Class
