Imports Xunit
Imports BrineTix

''' <summary>002 の読んだ伝票の印刷を本体の画面で行う。読込の手順は ReadImportFormTest のもの</summary>
Partial Public Class ReadImportFormTest

    ''' <summary>Two slips read from a CSV of one's own and printed: one page image per slip, each with its own slip's fields.</summary>
    <Fact>
    Public Sub ReadSlipsPrintOnePagePerSlip()
        WithForm(Sub(Frm, StrFolder)
                     PrinterStandIn.PngPrintController.OutFolder = IO.Path.Combine(StrFolder, "PrintOut")
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     IO.File.WriteAllLines(StrFile, {"101,A001,2,100,2026/12/15", "101,A002,3,50,2026/12/15", "102,B001,1,8000,2026/12/15"})
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile})
                     Run(Frm, "Btn_Print_Click_Sub")
                     Dim StrPages() As String = IO.Directory.GetFiles(PrinterStandIn.PngPrintController.OutFolder, "*.png")
                     Assert.Equal(2, StrPages.Length)
                     Assert.NotEqual(IO.File.ReadAllBytes(StrPages(0)), IO.File.ReadAllBytes(StrPages(1)))
                     Dim ClsKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
                     Dim ClsLast As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo = ClsKind.Cls_PrintInfo(0).Cls_PPI
                     Assert.Equal({"B001"}, ClsLast.Cls_Item.First(Function(it) it.Str_FieldName = "Str_Goods_ReadNo").StrCls_Value)
                     ' The standard layout titles each field with its Japanese name.
                     Assert.All(ClsLast.Cls_Item, Sub(it) Assert.Matches("[^\x00-\x7F]", it.Str_Title))
                 End Sub)
    End Sub

End Class
