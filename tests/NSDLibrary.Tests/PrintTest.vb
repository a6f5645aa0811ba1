Imports Xunit

Public Class PrintTest

    Private Shared Function NewTempFolder() As String
        Dim StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "PrintTest_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(StrFolder)
        Return StrFolder
    End Function

    Private Shared Function NewSlip(ByVal StrName As String, ByVal StrHin As String) As Object()
        Dim ClsHeader As New NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info With {.Str_CustomerName = StrName, .Str_JisyaDenpyouNo = "1001", .Date_DenpyouDay = New Date(2024, 5, 1)}
        Dim ClsMeisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info = {New NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info With {.Str_HinName = StrHin, .Str_Suu = "2"},
                                                                            New NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info}
        Return New Object() {ClsHeader, ClsMeisai}
    End Function

    ''' <summary>Two read slips printed in one run (end page past the last slip), as the main form's Kagu page handler does, give two page images that differ.</summary>
    <Fact>
    Public Sub EachSlipPrintsToItsOwnPngWithItsFields()
        Dim StrOut As String = NewTempFolder()
        PrinterStandIn.PngPrintController.OutFolder = StrOut
        Dim ClsDKind As New NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo With {.Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu, .Str_Name = "家具"}
        Dim ClsSlips As New ArrayList From {NewSlip("山田家具店", "椅子"), NewSlip("鈴木商会", "机")}
        Dim ClsPrint As New NSDDenpyouPrint
        ClsPrint.SetPrintPage(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu,
            Sub(sender, e)
                Dim ClsKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
                Dim BlnEnd, BlnReprint As Boolean
                ClsPrint.PrintPage_Start(sender, e, ClsKind, BlnEnd, BlnReprint, 0)
                Dim ObjSlip() As Object = DirectCast(ClsSlips(ClsPrint.PrintPageNo - 1), Object())
                Call New NSDDenpyouPrint.NSDPrintDenpyou().SetReadDataToPrintData(ObjSlip(0), DirectCast(ObjSlip(1), IList), ClsKind.Cls_PrintInfo(0).Cls_PPI, BlnReprint, False, 0)
                ClsPrint.PrintPage_End(sender, e, ClsKind, BlnEnd, False)
            End Sub)
        With ClsPrint
            .DenpyouKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu
            .KeysList = ClsSlips
            .PrintPageNo = 0
            .PrintEndPageNo = 10
            .PrintMaxPageNo = ClsSlips.Count
            .SkipAutoCountPrintPageNo = True
            .DispDenpyou_Print(ClsDKind, 0)
        End With
        Dim StrFiles() As String = IO.Directory.GetFiles(StrOut, "*.png")
        Array.Sort(StrFiles)
        Assert.Equal(2, StrFiles.Length)
        Assert.NotEqual(IO.File.ReadAllBytes(StrFiles(0)), IO.File.ReadAllBytes(StrFiles(1)))
        Using ClsPage As New Bitmap(StrFiles(0))
            Dim IntInk As Integer = 0
            For IntY As Integer = 0 To ClsPage.Height - 1 Step 4
                For IntX As Integer = 0 To ClsPage.Width - 1 Step 4
                    If ClsPage.GetPixel(IntX, IntY).GetBrightness < 0.5 Then IntInk += 1
                Next
            Next
            Assert.True(IntInk > 100)
        End Using
        ' The standard layout titles each field with its Japanese name.
        Assert.All(ClsDKind.Cls_PrintInfo(0).Cls_PPI.Cls_Item, Sub(it) Assert.Matches("[^\x00-\x7F]", it.Str_Title))
        IO.Directory.Delete(StrOut, True)
    End Sub

    ''' <summary>A layout and printer setting saved for one pattern are what the next print info reads; other patterns keep theirs.</summary>
    <Fact>
    Public Sub SavedLayoutAndPrinterAreReadBackPerPattern()
        Dim StrFolder As String = NewTempFolder()
        Dim ClsInit As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo = CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo.CreateStdLayout(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi, "貸棚", 6)
        Dim ClsInfo As New NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo(StrFolder, ClsInit)
        Dim ClsFile As New CYRIBEXPrinterInfo
        ClsInfo.Cls_PPI_List(0).Sng_OffsetX = 3
        ClsInfo.Cls_Printer_SettingInfoList(0).Str_PrinterName = "A"
        ClsFile.WriteInfo_PrinterLayOut(StrFolder, -1, ClsInfo.Cls_PPI_List)
        ClsFile.WriteInfo_PrinterSetting(StrFolder, -1, ClsInfo.Cls_Printer_SettingInfoList)
        ClsInfo.Cls_PPI_List(2).Cls_Item(0).Sng_Y = 40
        ClsInfo.Cls_Printer_SettingInfoList(2).Bln_PrintUnitOneData = True
        ClsInfo.Cls_Printer_SettingInfoList(0).Str_PrinterName = "not saved"
        ClsFile.WriteInfo_PrinterLayOut(StrFolder, 2, ClsInfo.Cls_PPI_List)
        ClsFile.WriteInfo_PrinterSetting(StrFolder, 2, ClsInfo.Cls_Printer_SettingInfoList)

        Dim ClsRead As New NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo(StrFolder, ClsInit)
        Assert.Equal(3.0F, ClsRead.Cls_PPI_List(0).Sng_OffsetX)
        Assert.Equal(40.0F, ClsRead.Cls_PPI_List(2).Cls_Item(0).Sng_Y)
        Assert.Equal(ClsInit.Cls_Item(0).Sng_Y, ClsRead.Cls_PPI_List(1).Cls_Item(0).Sng_Y)
        Assert.Equal("A", ClsRead.Cls_Printer_SettingInfoList(0).Str_PrinterName)
        Assert.True(ClsRead.Cls_Printer_SettingInfoList(2).Bln_PrintUnitOneData)
        Assert.Equal(CYRIBEXPrinterInfo.Int_PatternCount, ClsRead.Cls_PPI_List.Length)
        IO.Directory.Delete(StrFolder, True)
    End Sub

    ''' <summary>Empty detail rows are not printed, and a corrected slip strikes the group's items on its lines.</summary>
    <Fact>
    Public Sub CorrectedSlipStrikesChosenItemsOfItsLines()
        Dim ClsLayout As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo = CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo.CreateStdLayout(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu, "家具", 6)
        Dim ObjSlip() As Object = NewSlip("山田家具店", "椅子")
        Dim ClsGroup As New NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info
        ClsGroup.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero(0) = True
        Dim ClsData As New NSDDenpyouPrint.NSDPrintDenpyou
        ClsData.SetGroupInfo(ClsGroup)
        ClsData.SetReadDataToPrintData(ObjSlip(0), DirectCast(ObjSlip(1), IList), ClsLayout, False, False, 0)
        Dim ClsSuu As CYRIBEXPrinterPrintInfo.CYRIBEX_P_ItemInfo = ClsLayout.Cls_Item.First(Function(it) it.Str_FieldName = "Str_Suu")
        Assert.Equal(New String() {"2"}, ClsSuu.StrCls_Value)
        Assert.False(ClsSuu.BlnCls_Strike(0))

        DirectCast(ObjSlip(0), NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info).Str_TeiseiTotalBaika = "500"
        ClsData.SetReadDataToPrintData(ObjSlip(0), DirectCast(ObjSlip(1), IList), ClsLayout, False, False, 0)
        Assert.True(ClsSuu.BlnCls_Strike(0))
        Assert.False(ClsLayout.Cls_Item.First(Function(it) it.Str_FieldName = "Str_BaikaKin").BlnCls_Strike(0))
    End Sub

End Class
