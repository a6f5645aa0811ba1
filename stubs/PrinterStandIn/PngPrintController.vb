''' <summary>
''' Stand-in for a printer (a device). Where no printer is installed, the slip print engine
''' (NSDDenpyouPrint) prints through this PrintController: each printed page is drawn on an A4
''' image (200 dpi, in the printer's units of 1/100 inch) and saved as a PNG file in OutFolder,
''' by default the PrintOut folder beside the exe. Files are named after the document:
''' "document_yyyyMMdd_HHmmss_001.png", the number counting on past files already there.
''' </summary>
Public Class PngPrintController
    Inherits Printing.PrintController

    ''' <summary>The name under which the stand-in is chosen in the printer setup</summary>
    Public Const StrPrinterName As String = "PNG保存 (PrintOut)"

    ''' <summary>The folder the page images go to</summary>
    Public Shared Property OutFolder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrintOut")

    ''' <summary>The files saved by this controller, in order</summary>
    Public ReadOnly SavedFiles As New List(Of String)

    Private Const IntDpi As Integer = 200
    Private ClsBitmap As Bitmap
    Private ClsGraphics As Graphics

    Public Overrides Function OnStartPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs) As Graphics
        ClsBitmap = New Bitmap(e.PageBounds.Width * IntDpi \ 100, e.PageBounds.Height * IntDpi \ 100)
        ClsBitmap.SetResolution(IntDpi, IntDpi)
        ClsGraphics = Graphics.FromImage(ClsBitmap)
        ClsGraphics.Clear(Color.White)
        ClsGraphics.PageUnit = GraphicsUnit.Pixel
        ClsGraphics.ScaleTransform(IntDpi / 100.0F, IntDpi / 100.0F)
        Return ClsGraphics
    End Function

    Public Overrides Sub OnEndPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs)
        ClsGraphics.Dispose()
        If Not e.Cancel Then
            IO.Directory.CreateDirectory(OutFolder)
            Dim StrBase As String = document.DocumentName
            For Each ChrBad As Char In IO.Path.GetInvalidFileNameChars()
                StrBase = StrBase.Replace(ChrBad, "_"c)
            Next
            StrBase = IO.Path.Combine(OutFolder, StrBase & "_" & Now.ToString("yyyyMMdd_HHmmss") & "_")
            Dim IntNo As Integer = 1
            Do While IO.File.Exists(StrBase & IntNo.ToString("000") & ".png")
                IntNo += 1
            Loop
            ClsBitmap.Save(StrBase & IntNo.ToString("000") & ".png", Imaging.ImageFormat.Png)
            SavedFiles.Add(StrBase & IntNo.ToString("000") & ".png")
        End If
        ClsBitmap.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the document page by page through this controller. PrintDocument.Print needs an
    ''' installed printer for the page size, so the loop is run here on an A4 page with 1 inch margins.
    ''' </summary>
    Public Sub Print(ByVal ClsVal_Document As Printing.PrintDocument)
        Dim ClsType As Type = GetType(Printing.PrintDocument)
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim ClsPrintArgs As New Printing.PrintEventArgs
        ClsType.GetMethod("OnBeginPrint", Flags).Invoke(ClsVal_Document, New Object() {ClsPrintArgs})
        If ClsPrintArgs.Cancel Then Exit Sub
        OnStartPrint(ClsVal_Document, ClsPrintArgs)
        Dim ClsPage As New Rectangle(0, 0, 827, 1169)
        Dim ClsPageArgs As Printing.PrintPageEventArgs
        Do
            ClsPageArgs = New Printing.PrintPageEventArgs(Nothing, New Rectangle(100, 100, ClsPage.Width - 200, ClsPage.Height - 200), ClsPage, New Printing.PageSettings)
            Dim ClsPageGraphics As Graphics = OnStartPage(ClsVal_Document, ClsPageArgs)
            ClsPageArgs = New Printing.PrintPageEventArgs(ClsPageGraphics, ClsPageArgs.MarginBounds, ClsPage, ClsPageArgs.PageSettings)
            ClsType.GetMethod("OnPrintPage", Flags).Invoke(ClsVal_Document, New Object() {ClsPageArgs})
            OnEndPage(ClsVal_Document, ClsPageArgs)
        Loop While ClsPageArgs.HasMorePages AndAlso Not ClsPageArgs.Cancel
        ClsType.GetMethod("OnEndPrint", Flags).Invoke(ClsVal_Document, New Object() {ClsPrintArgs})
        OnEndPrint(ClsVal_Document, ClsPrintArgs)
    End Sub

End Class
