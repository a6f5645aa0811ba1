''' <summary>
''' 伝票の印刷（Mdl_SystemMain.ClsPub_DenpyouPrint）。DispDenpyou_Print が伝票種類のプリンター設定で
''' PrintDocument を印刷し、1ページ毎に伝票ヘッダー区分の描画処理（SetPrintPage で登録）を呼ぶ。描画処理は
''' PrintPage_Start で印刷中の伝票種類と次のページ番号を受け取り、PrintPage_End でレイアウトを描く。
''' ページ番号 PrintPageNo は 1 から（ページの始めに1つ進む）、PrintEndPageNo までを印刷する。
''' Event_PrintReadData が付いていれば、ページ毎にそのページの伝票を読ませる。
''' プリンターが1台も無い時や設定のプリンターが無い時は、スタンドイン（stubs/PrinterStandIn）に印刷する。
''' </summary>
Public Class NSDDenpyouPrint

    ''' <summary>訂正行の取消線の種類</summary>
    Public Enum CYRIBEX_Strikethrough_LineStyle
        ''' <summary>
        ''' SetReadDataToPrintData casts the customer group's Int_LineStyle to this enum, so these
        ''' numbers must match the stored setting.
        ''' </summary>
        Line_Single = 0
        Line_Double = 1
        Char_Equal = 2
        Char_Asterisk = 3
    End Enum

    ''' <summary>ページの伝票を読む時の受け渡し（NextPrint False で印刷を終える、PrintSkip True で読まない）</summary>
    Public Class NSDPrintEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' PrintPage_Start turns a False set by the Event_PrintReadData handler into the no-data
        ''' flag, which makes PrintPage_End cancel the page and stop the job.
        ''' </summary>
        Public NextPrint As Boolean = True
        Public PrintSkip As Boolean = False
    End Class

    ''' <summary>
    ''' Both arguments are ByRef. PrintPage_Start raises this once per page with a fresh args
    ''' object, after clearing ReadOk.
    ''' </summary>
    Public Event Event_PrintReadData(ByRef sender As Object, ByRef e As NSDPrintEventArgs)

    ''' <summary>印刷する伝票の伝票ヘッダー区分</summary>
    Public Property DenpyouKind As Integer
    ''' <summary>印刷する伝票（ページ番号 - 1 が添字）</summary>
    Public Property KeysList As ArrayList
    ''' <summary>
    ''' PrintPage_Start increments this at the start of each page, so during drawing it is the
    ''' 1-based number of the current page. DispDenpyou_Print resets it to 0 unless
    ''' SkipAutoCountPrintPageNo is True.
    ''' </summary>
    Public Property PrintPageNo As Integer
    ''' <summary>
    ''' PrintPage_End compares against this upper bound. With its default of 0, HasMorePages is
    ''' False after the first page.
    ''' </summary>
    Public Property PrintEndPageNo As Integer
    ''' <summary>印刷する伝票の数（0 は数えない）</summary>
    Public Property PrintMaxPageNo As Integer
    ''' <summary>True: PrintPageNo を呼出し側の値から数える。False: 印刷毎に 0 から数える</summary>
    Public Property SkipAutoCountPrintPageNo As Boolean
    ''' <summary>ページの伝票を読めた</summary>
    Public Property ReadOk As Boolean

    ''' <summary>
    ''' Holds one drawing handler per header kind. A second SetPrintPage call for the same kind
    ''' replaces the first handler.
    ''' </summary>
    Private ReadOnly ClsCls_PrintPage As New Dictionary(Of Integer, Printing.PrintPageEventHandler)
    ''' <summary>
    ''' DispDenpyou_Print keeps the control info of the kind being printed here for PrintPage_Start
    ''' and GetPrintRunMode. It is not cleared after the job.
    ''' </summary>
    Private ClsCls_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
    ''' <summary>
    ''' PrintPage_Start writes the current page's no-data flag and PrintPage_End reads it.
    ''' </summary>
    Private BlnCls_NoData As Boolean

    ''' <summary>伝票ヘッダー区分 IntVal_HeaderKind の1ページを描く処理を登録する</summary>
    Public Sub SetPrintPage(ByVal IntVal_HeaderKind As Integer, ByVal ClsVal_Handler As Printing.PrintPageEventHandler)
        ClsCls_PrintPage(IntVal_HeaderKind) = ClsVal_Handler
    End Sub

    ''' <summary>印刷パターンのプリンター設定が、有るプリンター（かスタンドイン）を指しているか</summary>
    Public Function IsSettingOkPrinter(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_PatternNo As Integer) As Boolean
        ' Any failure while reaching the name, such as a pattern number outside the settings list,
        ' counts as not set.
        Try
            Dim StrName As String = ClsVal_DKind.Cls_PrintInfo(ClsVal_DKind.Int_DenpyouExclusiveNo).Cls_Printer_SettingInfoList(IntVal_PatternNo).Str_PrinterName
            If String.IsNullOrEmpty(StrName) Then Return False
            ' The PngPrintController's printer name is accepted even though it is not an installed
            ' printer.
            Return StrName = PrinterStandIn.PngPrintController.StrPrinterName OrElse IsInstalledPrinter(StrName)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>設定で選べるプリンター（スタンドインと、有るプリンター）</summary>
    Public Shared Function GetPrinterNames() As List(Of String)
        ' The PngPrintController name comes first, followed by the installed printers in the order
        ' the system lists them.
        Dim ClsRet As New List(Of String) From {PrinterStandIn.PngPrintController.StrPrinterName}
        ClsRet.AddRange(Printing.PrinterSettings.InstalledPrinters.Cast(Of String))
        Return ClsRet
    End Function

    Private Shared Function IsInstalledPrinter(ByVal StrVal_Name As String) As Boolean
        ' The name must equal one of the installed printer names.
        For Each StrName As String In Printing.PrinterSettings.InstalledPrinters
            If StrName = StrVal_Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>伝票の型 IntVal_ExclusiveNo を印刷中の状態</summary>
    Public Function GetPrintRunMode(ByVal IntVal_ExclusiveNo As Integer) As CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode
        ' Before the first DispDenpyou_Print call there is no control info, so the mode is
        ' Run_None.
        If ClsCls_DKind Is Nothing Then Return CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_None
        ' This reads the run entry that DispDenpyou_Print sets while printing and resets to
        ' Run_None in its Finally block, so a finished job reads Run_None again.
        Return ClsCls_DKind.Cls_RunInfo.Cls_RunInfo(IntVal_ExclusiveNo).Int_RunMode
    End Function

    Public Function IsPrintPreview(ByVal IntVal_ExclusiveNo As Integer) As Boolean
        ' Page handlers can use this to tell a preview pass from printing to a printer.
        Return GetPrintRunMode(IntVal_ExclusiveNo) = CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_Preview
    End Function

    ''' <summary>
    ''' 伝票種類の伝票の型（Int_DenpyouExclusiveNo）を印刷パターン IntVal_PatternNo のレイアウトとプリンターで印刷する。
    ''' 描画処理の無い伝票ヘッダー区分は印刷しない。
    ''' </summary>
    Public Sub DispDenpyou_Print(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_PatternNo As Integer)
        Dim ClsHandler As Printing.PrintPageEventHandler = Nothing
        ' The handler is looked up by the DenpyouKind property, not by the kind in ClsVal_DKind,
        ' so DenpyouKind must be set first. If no handler is registered, nothing is printed or
        ' changed.
        If Not ClsCls_PrintPage.TryGetValue(DenpyouKind, ClsHandler) Then Exit Sub
        Dim IntNo As Integer = ClsVal_DKind.Int_DenpyouExclusiveNo
        Dim ClsInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo = ClsVal_DKind.Cls_PrintInfo(IntNo)
        Dim ClsSetting As CYRIBEXPrinterInfo.SettingInfo = ClsInfo.Cls_Printer_SettingInfoList(IntVal_PatternNo)
        Dim ClsRun As CYRIBEXPrinterInfo.RunInfoEntry = ClsVal_DKind.Cls_RunInfo.Cls_RunInfo(IntNo)
        ' The pattern's layout becomes the current layout that PrintPage_End draws, and it stays
        ' current after this call.
        ClsInfo.Cls_PPI = ClsInfo.Cls_PPI_List(IntVal_PatternNo)
        ClsRun.Int_PatternNo = IntVal_PatternNo
        ' This is stored for the page callbacks, which run inside Print or the preview below.
        ClsCls_DKind = ClsVal_DKind
        ' With the default False, page numbering restarts at 1 on each print. With True, it
        ' continues from the value the caller put in PrintPageNo.
        If Not SkipAutoCountPrintPageNo Then PrintPageNo = 0
        Try
            Using ClsDoc As New Printing.PrintDocument
                ' The run entry's paper name names the job. When it is empty, the slip kind's name
                ' is used.
                ClsDoc.DocumentName = If(String.IsNullOrEmpty(ClsRun.Str_DenpyouPaperName), ClsVal_DKind.Str_Name, ClsRun.Str_DenpyouPaperName)
                AddHandler ClsDoc.PrintPage, ClsHandler
                ' A missing or unknown printer name is not an error; the job then goes to
                ' PngPrintController.
                Dim BlnPrinter As Boolean = IsInstalledPrinter(ClsSetting.Str_PrinterName)
                If BlnPrinter Then ClsDoc.PrinterSettings.PrinterName = ClsSetting.Str_PrinterName
                ' A preview is shown only when the printer is installed, the setting asks for a
                ' preview, and BlnPub_Command_Run is False. Otherwise the job prints directly.
                If BlnPrinter AndAlso ClsSetting.Bln_Preview AndAlso Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then
                    ClsRun.Int_RunMode = CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_Preview
                    ClsInfo.Int_Instance_Event_PrintPreviewShow += 1
                    ' ShowDialog blocks until the dialog closes. The preview renders its pages by
                    ' raising PrintPage, so the handler runs while the mode is Run_Preview.
                    Using ClsPreview As New PrintPreviewDialog With {.Document = ClsDoc}
                        ClsPreview.ShowDialog()
                    End Using
                Else
                    ClsRun.Int_RunMode = CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_PrinterPrint
                    If BlnPrinter Then
                        ClsDoc.Print()
                    Else
                        ' PngPrintController.Print drives the same PrintDocument, so the
                        ' registered handler runs just as it would for a printer.
                        Call New PrinterStandIn.PngPrintController().Print(ClsDoc)
                    End If
                End If
            End Using
        Finally
            ' This runs even when printing throws, so GetPrintRunMode does not report a finished
            ' or failed job as still running.
            ClsRun.Int_RunMode = CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_None
        End Try
    End Sub

    ''' <summary>
    ''' ページの始め: 印刷中の伝票種類を返し、その伝票ヘッダー区分の印刷バッファーを空の伝票にして、ページ番号を1つ進める。Event_PrintReadData が付いていれば
    ''' そのページの伝票を読ませ、印刷する伝票が無ければ BlnRef_NoData を True にする（そのページは描かない）。
    ''' BlnRef_Reprint（再発行）は読んだ伝票を初めて印刷するので False。
    ''' </summary>
    Public Sub PrintPage_Start(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs, ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo,
                               ByRef BlnRef_NoData As Boolean, ByRef BlnRef_Reprint As Boolean, ByVal IntVal_ExclusiveNo As Integer)
        ' The handler's ClsRef_DKind is replaced by the control info stored by DispDenpyou_Print.
        ClsRef_DKind = ClsCls_DKind
        ' Before each page, the buffers for DenpyouKind are replaced by empty slips, so the
        ' handler or Event_PrintReadData must fill them again.
        Mdl_SystemMain.NewPrintBuffer(DenpyouKind)
        ' The count is advanced before the read, so a handler sees the new number. For example, on
        ' the third page of a job started from 0 it is 3.
        PrintPageNo += 1
        BlnCls_NoData = False
        BlnRef_Reprint = False
        ' Without an Event_PrintReadData handler, every page counts as having data.
        If Event_PrintReadDataEvent IsNot Nothing Then
            Dim ClsArgs As New NSDPrintEventArgs
            ' ReadOk is cleared before the event so that a True from the previous page is not
            ' carried over.
            ReadOk = False
            RaiseEvent Event_PrintReadData(Me, ClsArgs)
            ' If NextPrint is False, PrintPage_End cancels this page and reports that there are no
            ' more pages.
            BlnCls_NoData = Not ClsArgs.NextPrint
        End If
        BlnRef_NoData = BlnCls_NoData
    End Sub

    ''' <summary>
    ''' ページの終わり: 印刷中のレイアウトを印字範囲に描き、次のページが有るかを決める。
    ''' BlnVal_PageEnd が True ならこのページで終える。BlnVal_Cancel が True ならこのページを出さない。
    ''' </summary>
    Public Sub PrintPage_End(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs, ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo,
                             ByVal BlnVal_PageEnd As Boolean, ByVal BlnVal_Cancel As Boolean)
        ' A page without data, or one the handler cancels, is not drawn, and the job stops here
        ' even if more pages were planned.
        If BlnCls_NoData OrElse BlnVal_Cancel Then
            e.Cancel = True
            e.HasMorePages = False
            Exit Sub
        End If
        ' This draws the current layout, chosen in DispDenpyou_Print and filled by
        ' SetReadDataToPrintData, inside the page margins.
        ClsVal_DKind.Cls_PrintInfo(ClsVal_DKind.Int_DenpyouExclusiveNo).Cls_PPI.DrawPage(e.Graphics, e.MarginBounds)
        ' For example, with PrintEndPageNo 5 and PrintMaxPageNo 3, after page 3 the test 3<5 is
        ' True but 3<3 is False, so printing stops at page 3. With PrintMaxPageNo 0 the maximum is
        ' ignored and printing runs to page 5.
        e.HasMorePages = Not BlnVal_PageEnd AndAlso PrintPageNo < PrintEndPageNo AndAlso (PrintMaxPageNo <= 0 OrElse PrintPageNo < PrintMaxPageNo)
    End Sub

    ''' <summary>
    ''' 伝票1種類の印刷データ（Mdl_SystemMain.ClsPub_UriageDenpyou_種類）: 読んだ伝票をレイアウトの値にし、
    ''' 取引先グループの取消線の設定で訂正行に線を引く。
    ''' </summary>
    Public Class NSDPrintDenpyou

        ''' <summary>取消線の対象の項目（NSDPrintStrikethroughInfo の Bln_Line_Teisei_* の添字の順）</summary>
        Private Shared ReadOnly StrCls_StrikeField() As String = {"Str_Suu", "Str_GenkaTanka", "Str_GenkaKin", "Str_BaikaTanka", "Str_BaikaKin"}
        ''' <summary>
        ''' This is set by SetGroupInfo. While it is Nothing, SetReadDataToPrintData draws no strike
        ''' lines.
        ''' </summary>
        Private ClsCls_Group As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info

        Public Sub SetGroupInfo(ByVal ClsVal_Group As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info)
            ClsCls_Group = ClsVal_Group
        End Sub

        ''' <summary>
        ''' 伝票（ヘッダーと明細）の値をレイアウトに入れる。品名も商品コードも無い明細行は印刷しない。伝票が訂正されていれば
        ''' （訂正合計が有れば）、明細行の数量が 0 の行は Bln_Line_Teisei_Zero、それ以外は Bln_Line_Teisei_NotZero の
        ''' 項目に取消線を引く。取引先名は IntVal_CustomerNameStyle が読込データ（1）なら読んだ取引先名を使う。
        ''' </summary>
        Public Sub SetReadDataToPrintData(ByVal ObjVal_Header As Object, ByVal ObjVal_Meisai As IList, ByVal ClsVal_PPI As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo,
                                          ByVal BlnVal_Reprint As Boolean, ByVal BlnVal_Preview As Boolean, ByVal IntVal_CustomerNameStyle As Integer)
            Dim ClsRows As New ArrayList
            If ObjVal_Meisai IsNot Nothing Then
                For Each ObjRow As Object In ObjVal_Meisai
                    ' Rows are read late bound, so each row type needs Str_HinName and
                    ' Str_Goods_ReadNo. Nothing entries are dropped, and the kept rows are indexed
                    ' from 0, which is the row index the strikethrough loop uses.
                    If ObjRow IsNot Nothing AndAlso (Not String.IsNullOrEmpty(CStr(ObjRow.Str_HinName)) OrElse Not String.IsNullOrEmpty(CStr(ObjRow.Str_Goods_ReadNo))) Then ClsRows.Add(ObjRow)
                Next
            End If
            ' SetData receives only the kept rows, so layout row n is ClsRows(n).
            ClsVal_PPI.SetData(ObjVal_Header, ClsRows)
            ClsVal_PPI.Bln_Reprint = BlnVal_Reprint
            For Each ClsItem As CYRIBEXPrinterPrintInfo.CYRIBEX_P_ItemInfo In ClsVal_PPI.Cls_Item
                ' In read-data style, only the first value of the customer-name item is
                ' overwritten after SetData. The header must have Str_TorihikisakiName.
                If ClsItem.Str_FieldName = "Str_CustomerName" AndAlso IntVal_CustomerNameStyle = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_CUSTOMERNAME_STYLE.STYLE_ReadData Then
                    ClsItem.StrCls_Value(0) = CStr(ObjVal_Header.Str_TorihikisakiName)
                End If
            Next
            If ClsCls_Group Is Nothing OrElse ObjVal_Header Is Nothing Then Exit Sub
            ' A slip counts as corrected when either corrected total is non-empty. If both are
            ' empty, processing ends here and no lines are struck.
            If String.IsNullOrEmpty(CStr(ObjVal_Header.Str_TeiseiTotalGenka)) AndAlso String.IsNullOrEmpty(CStr(ObjVal_Header.Str_TeiseiTotalBaika)) Then Exit Sub
            With ClsCls_Group.Cls_PrintStrikethroughInfo
                ' One line style applies to the whole layout, not to each item separately.
                ClsVal_PPI.Int_StrikeLineStyle = CType(.Int_LineStyle, CYRIBEX_Strikethrough_LineStyle)
                For Each ClsItem As CYRIBEXPrinterPrintInfo.CYRIBEX_P_ItemInfo In ClsVal_PPI.Cls_Item
                    ' The position in StrCls_StrikeField is the index into the flag arrays. An
                    ' item whose field is not in that list gets -1.
                    Dim IntField As Integer = Array.IndexOf(StrCls_StrikeField, ClsItem.Str_FieldName)
                    ' Only detail items for the five listed fields are touched; header items and
                    ' other fields keep their strike state.
                    If Not ClsItem.Bln_Meisai OrElse IntField < 0 Then Continue For
                    For IntRow As Integer = 0 To ClsRows.Count - 1
                        ' The flag set is chosen per row. For example, Str_Suu "0" uses the Zero
                        ' flags and "3" uses the NotZero flags.
                        Dim BlnFlags() As Boolean = If(Mdl_LowLevelFunction.ConvertDecial(ClsRows(IntRow).Str_Suu) = 0, .Bln_Line_Teisei_Zero, .Bln_Line_Teisei_NotZero)
                        ' A missing flag array, or one shorter than the field index, gives False.
                        ' For example, Str_BaikaKin (index 4) with a 3-element array is not
                        ' struck. BlnCls_Strike needs at least ClsRows.Count entries.
                        ClsItem.BlnCls_Strike(IntRow) = BlnFlags IsNot Nothing AndAlso IntField < BlnFlags.Length AndAlso BlnFlags(IntField)
                    Next
                Next
            End With
        End Sub

    End Class

End Class
