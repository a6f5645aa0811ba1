Imports Xunit
Imports BrineTix

''' <summary>002 の印刷レイアウトとプリンターの設定</summary>
Public Class PrintSetupTest
    Implements IDisposable

    ''' <summary>
    ''' The GUID makes the folder name unique, and xUnit builds a new instance of the class for each
    ''' test, so every test writes into its own folder.
    ''' </summary>
    Private ReadOnly StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "PrintSetupTest_" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The folder is deleted recursively, and only if something created it.
        If IO.Directory.Exists(StrFolder) Then IO.Directory.Delete(StrFolder, True)
    End Sub

    Private Function NewPrintInfo() As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo
        Return New NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo(StrFolder, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo.CreateStdLayout(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu, "家具", 6))
    End Function

    ''' <summary>OK puts a new setting for the chosen pattern into the list; the setting object the caller stores is left as it was.</summary>
    <Fact>
    Public Sub PrinterSetupOkReplacesOnlyTheChosenPattern()
        Dim ClsInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo = NewPrintInfo()
        ' Keeps the pattern 1 object that the caller holds, so the test can check afterwards that
        ' the dialog did not change it.
        Dim ClsStored As CYRIBEXPrinterInfo.SettingInfo = ClsInfo.Cls_Printer_SettingInfoList(1)
        ' Clone copies the array but not its elements. The dialog can replace element 1 in its own
        ' array, while element 0 stays the very same object (checked with Assert.Same).
        Using Dlg As New Dialog_SetPrinter With {.PatternNo = 1, .PrintSettingInfoList = DirectCast(ClsInfo.Cls_Printer_SettingInfoList.Clone, CYRIBEXPrinterInfo.SettingInfo())}
            Dlg.Show()
            Dlg.AcceptButton.PerformClick()
            Assert.Equal(DialogResult.OK, Dlg.DialogResult)
            Assert.Equal(PrinterStandIn.PngPrintController.StrPrinterName, Dlg.PrintSettingInfoList(1).Str_PrinterName)
            Assert.Same(ClsInfo.Cls_Printer_SettingInfoList(0), Dlg.PrintSettingInfoList(0))
        End Using
        Assert.Equal("", ClsStored.Str_PrinterName)
    End Sub

    ''' <summary>In the layout dialog, "standard" brings back the standard layout, and OK stores it for the chosen pattern.</summary>
    <Fact>
    Public Sub PrintLayoutStandardButtonRestoresTheStandardLayout()
        Dim ClsInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo = NewPrintInfo()
        ' Changes pattern 2's offset and its first item's X, so that the restore to the standard
        ' layout can be seen.
        ClsInfo.Cls_PPI_List(2).Sng_OffsetX = 5
        ClsInfo.Cls_PPI_List(2).Cls_Item(0).Sng_X = 99
        Using Dlg As New Dialog_PrnCoord With {.PatternNo = 2, .PrintLayOutInfoList = ClsInfo.Cls_PPI_List, .InitPrintLayOutInfo = ClsInfo.Cls_PPI_InitData}
            Dlg.Show()
            Dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "標準に戻す").PerformClick()
            Dlg.AcceptButton.PerformClick()
            Assert.Equal(0.0F, Dlg.PrintLayOutInfoList(2).Sng_OffsetX)
            Assert.Equal(ClsInfo.Cls_PPI_InitData.Cls_Item(0).Sng_X, Dlg.PrintLayOutInfoList(2).Cls_Item(0).Sng_X)
        End Using
    End Sub

End Class
