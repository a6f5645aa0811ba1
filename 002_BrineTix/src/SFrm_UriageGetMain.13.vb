' Prints one page per PrintPage event for several slip kinds, and fills header and detail buffers
' from the form's controls. Each page handler runs the same sequence. It picks the exclusive slip
' number, lets ClsPub_DenpyouPrint.PrintPage_Start supply the slip-kind control info and page
' flags, and updates the read-data counter during real printing. It then copies control values
' into the shared Mdl_SystemMain header and detail buffers, hands them to that kind's print
' object, and closes the page with PrintPage_End. The returned-goods handler also decides the page
' end from a printer setting, and the SetControlToBuff_ methods allocate fresh header and detail
' objects for one kind before filling them through the same copy routine.
Option Strict Off
Option Explicit On
Imports CYRIBEXCtrl
Imports CYRIBEXCtrl.CYRIBEX_DenpyoDataInfo.CYRIBEX_DenpyouKindCtrlInfo
Imports CYRIBEXCtrl.CYRIBEX_DenpyoDataInfo.CYRIBEX_DenpyouKindCtrlInfo.CYRIBEX_PrintInfo
Imports CYRIBEXCtrl.CYRIBEX_DenpyoDataInfo.CYRIBEX_DenpyouKindCtrlInfo.CYRIBEX_ReadInfo
Imports CYRIBEXCtrl.CYRIBEX_DenpyoDataInfo.CYRIBEX_DenpyouKindCtrlInfo.CYRIBEX_CommunicationInfo
Imports CYRIBEXCtrl.CYRIBEX_DenpyoDataInfo.CYRIBEX_DenpyouKindCtrlInfo.CYRIBEX_DataHozonInfo
Imports CYRIBEXClass.CYRIBEX_SM_SystemControlClass ' 2017.03.22
Imports System.Drawing.Printing


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "定義"

#End Region

#Region "プリントページ処理"

    ''' <summary>
    '''  【家具】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_Kagu(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Any exception is rethrown with a bare Throw, which keeps the original stack trace, so
        ' the printing code that raised the PrintPage event receives the failure unchanged.
        Try

            ' Starts as Nothing and is only filled in by PrintPage_Start. Every later member
            ' access on it, such as Cls_Read_FileInfo and Cls_PrintInfo, depends on that call
            ' having assigned it.
            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            ' Handed to PrintPage_Start and then to PrintPage_End without being changed in this
            ' method, so the start routine alone decides the page-end state for this kind.
            Dim FLG_PageEnd As Boolean
            ' Filled through PrintPage_Start and forwarded to SetReadDataToPrintData together with
            ' the buffers.
            Dim FLG_DataEnd As Boolean
            ' Read only after the buffers are filled, and passed to the transfer step so the print
            ' object knows whether this page is a preview.
            Dim FLG_PreviewNow As Boolean

            ' Dim already gives Nothing and False; these assignments make the state before the
            ' hand-off to PrintPage_Start explicit.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' Runs after SetDenpyouExclusiveNo(False). It receives Me.IntCls_DenpyouExclusiveNo,
            ' the same number later given to IsPrintPreview, so every call on this page refers to
            ' one slip entry.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' During real printer output this moves NUD_ReadData to the current page number before
            ' the controls are copied into the buffers below. In any other run mode it leaves the
            ' counter alone.
            Call SetReadDataNo_ToPrintPage()

            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Kagu_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Kagu_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Kagu)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' Group item info is optional in the read-file settings. When it is Nothing, no
                ' group info is passed to the print object on this page.
                Mdl_SystemMain.ClsPub_UriageDenpyou_Kagu.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_Kagu.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Kagu_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Kagu_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown as is; there is no cleanup, because nothing in this method holds a resource
            ' that must be released.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【貸棚】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_Kashi(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as PrintPage_Kagu, bound to the Kashi header and detail buffers, the
        ' Kashi print object and the D_Kashi combo style.
        Try

            ' Assigned by PrintPage_Start, and its Cls_PrintInfo entry at Int_DenpyouExclusiveNo
            ' receives the prepared print data later.
            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            Dim FLG_PreviewNow As Boolean
            ' Reset on every call, because each PrintPage event is a separate invocation with no
            ' carried-over local state.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' The two Boolean arguments come back from this call and steer the rest of the page:
            ' the data-end flag goes to the transfer step and the page-end flag to PrintPage_End.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Only changes NUD_ReadData when the run mode is real printing, and never lets an
            ' exception escape.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Kashi_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Kashi_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Kashi)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' The Kashi print object gets group info only when the read-file settings define
                ' it.
                Mdl_SystemMain.ClsPub_UriageDenpyou_Kashi.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_Kashi.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Kashi_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Kashi_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown unchanged so a failed page stops the print job instead of printing a
            ' partial slip silently.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【行材】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_Gyousai(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as PrintPage_Kagu, bound to the Gyousai buffers, print object and
        ' D_Gyousai style.
        Try

            ' Control info for the slip kind currently being printed, supplied by PrintPage_Start
            ' rather than looked up from Cmb_DenpyouKind as the SetControlToBuff_ methods do.
            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            Dim FLG_PreviewNow As Boolean
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' The order matters: the control info must exist before the buffer copy and the group
            ' check, which both read from it.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Called before the controls are copied, so that in real printing NUD_ReadData already
            ' shows the page number when its value is read.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Gyousai_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Gyousai_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Gyousai)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' The group info comes from Cls_Read_FileInfo of the control info returned by
                ' PrintPage_Start, so it follows the slip entry chosen for this page.
                Mdl_SystemMain.ClsPub_UriageDenpyou_Gyousai.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_Gyousai.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Gyousai_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Gyousai_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown with its original stack trace.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【Type-C】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_TypeC(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as PrintPage_Kagu, bound to the TypeC buffers, print object and
        ' D_TypeC style.
        Try

            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            Dim FLG_PreviewNow As Boolean
            ' Cleared before PrintPage_Start so a stale reference from an earlier page can never
            ' be used.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' Uses the exclusive number chosen by SetDenpyouExclusiveNo just above; calling this
            ' first would hand over the number left from before.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Updates the on-screen record counter only in printer-print mode; it does not touch
            ' the buffers.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_TypeC_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_TypeC_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_TypeC)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' Skipped entirely when the settings carry no group item info, so the TypeC print
                ' object is not given a Nothing value here.
                Mdl_SystemMain.ClsPub_UriageDenpyou_TypeC.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_TypeC.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_TypeC_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_TypeC_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown unchanged to the print pipeline.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【Type-E】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_TypeE(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as PrintPage_Kagu, bound to the TypeE buffers, print object and
        ' D_TypeE style.
        Try

            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            Dim FLG_PreviewNow As Boolean
            ' Initial state for this page before PrintPage_Start fills in the control info and
            ' flags.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' Passes sender and e so the start routine works on the same PrintPageEventArgs that
            ' PrintPage_End later receives.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Counter update for real printing only; every other mode falls through the Select
            ' Case without effect.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_TypeE_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_TypeE_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_TypeE)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' TypeE group info is taken from the same read-file settings as the customer name
                ' style passed in the transfer call below.
                Mdl_SystemMain.ClsPub_UriageDenpyou_TypeE.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_TypeE.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_TypeE_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_TypeE_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown unchanged.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【スポーツ】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_Sports(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as PrintPage_Kagu, bound to the Sports buffers, print object and
        ' D_Sports style.
        Try

            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            Dim FLG_PreviewNow As Boolean
            ' Local state is fresh per event; only the Mdl_SystemMain buffers and print objects
            ' persist between pages.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' All later steps depend on the control info and flags this call provides.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Keeps NUD_ReadData in step with ClsPub_DenpyouPrint.PrintPageNo while printing to a
            ' printer.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Sports_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Sports_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Sports)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' Optional group info for the Sports print object, applied before the read data is
                ' moved into the print data.
                Mdl_SystemMain.ClsPub_UriageDenpyou_Sports.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_Sports.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Sports_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Sports_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown with its original stack trace.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  【返品】印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPage_Turnaround(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Same page sequence as the other handlers, except that the page-end flag is recomputed
        ' from the printer setting before PrintPage_End.
        Try

            Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim FLG_PageEnd As Boolean
            Dim FLG_DataEnd As Boolean
            ' Holds the printer-pattern setting that decides whether each returned-goods detail
            ' line prints on its own page.
            Dim FLG_PrintUnitOneData As Boolean
            ' Taken after the buffers are filled and passed to the transfer step, as in the other
            ' handlers.
            Dim FLG_PreviewNow As Boolean

            ' Starting state; FLG_PageEnd is replaced below, so the value PrintPage_Start leaves
            ' in it is not the one passed to PrintPage_End.
            Cls_DenpyouKindCtrlInfo = Nothing
            FLG_PageEnd = False
            FLG_DataEnd = False


            'ページ処理開始
            Call SetDenpyouExclusiveNo(False)

            ' Supplies the control info whose print info and run info are both read again in the
            ' With block below.
            ClsPub_DenpyouPrint.PrintPage_Start(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, FLG_DataEnd, Me.IntCls_DenpyouExclusiveNo)

            ' Real-printing counter update, done before the controls are copied.
            Call SetReadDataNo_ToPrintPage()
            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Turnaround_Data, _
                                                     Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Turnaround_Data, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Turnaround)
            '------------------------------------------------------------------

            'グループ情報の設定
            '------------------------------------------------------------------
            If Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo IsNot Nothing Then
                ' Group info for the returned-goods print object, only when the settings provide
                ' it.
                Mdl_SystemMain.ClsPub_UriageDenpyou_Turnaround.SetGroupInfo(Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_GroupItemInfo)
            End If
            '------------------------------------------------------------------

            ''印刷プレビュー中かどうか取得
            ''------------------------------------------------------------------
            FLG_PreviewNow = ClsPub_DenpyouPrint.IsPrintPreview(Me.IntCls_DenpyouExclusiveNo)
            ''------------------------------------------------------------------

            'データ読込後にFOR分の印刷データをプリントデータへ移送
            '------------------------------------------------------------------
            Call Mdl_SystemMain.ClsPub_UriageDenpyou_Turnaround.SetReadDataToPrintData(Mdl_SystemMain.ClsPub_UriageDenpyou_Header_Turnaround_Data, Mdl_SystemMain.ClsPub_UriageDenpyou_Meisai_Turnaround_Data, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Cls_DenpyouKindCtrlInfo.Int_DenpyouExclusiveNo).Cls_PPI, _
                                                      FLG_DataEnd, FLG_PreviewNow, _
                                                      Cls_DenpyouKindCtrlInfo.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerNameStyle)
            ''------------------------------------------------------------------
            '返品印刷は、１明細ずつの印刷かチェックする----2010.04.16
            '------------------------------------------------------------------

            With Cls_DenpyouKindCtrlInfo.Cls_PrintInfo(Me.IntCls_DenpyouExclusiveNo)
                ' Chain of lookups: the run info entry at Me.IntCls_DenpyouExclusiveNo gives the
                ' pattern number, which indexes the printer setting list of the print info at the
                ' same exclusive number. Each index must be in range, or the lookup throws and the
                ' Catch rethrows.
                FLG_PrintUnitOneData = .Cls_Printer_SettingInfoList(Cls_DenpyouKindCtrlInfo.Cls_RunInfo.Cls_RunInfo(Me.IntCls_DenpyouExclusiveNo).Int_PatternNo).Bln_PrintUnitOneData

                ' Overwrites the flag from PrintPage_Start. With one detail per print unit the
                ' value is False; otherwise it is True. For example, Bln_PrintUnitOneData = True
                ' gives FLG_PageEnd = False, and False gives True.
                FLG_PageEnd = FLG_PrintUnitOneData <> True
            End With


            'ページ処理終了
            ClsPub_DenpyouPrint.PrintPage_End(sender, e, Cls_DenpyouKindCtrlInfo, FLG_PageEnd, False)


        Catch ex As Exception
            ' Rethrown unchanged after the page-end decision.
            Throw
        End Try

    End Sub

    ''' <summary>
    '''  印刷中データNoコントロール値セット処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetReadDataNo_ToPrintPage()

        ' Any exception here is caught and discarded, so a failure to read the run mode or set the
        ' counter does not interrupt the page being printed.
        Try

            ' Run mode of the print job tied to the current exclusive slip number.
            Dim CYRIBEX_Printing_Mode As CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode

            ' Uses the same Me.IntCls_DenpyouExclusiveNo that the page handlers pass to
            ' PrintPage_Start, so the mode belongs to the job being printed.
            CYRIBEX_Printing_Mode = ClsPub_DenpyouPrint.GetPrintRunMode(Me.IntCls_DenpyouExclusiveNo)
            ' Only Run_PrinterPrint is handled; every other mode leaves NUD_ReadData unchanged.
            Select Case CYRIBEX_Printing_Mode
                ' A NumericUpDown rejects a value outside its Minimum..Maximum with
                ' ArgumentOutOfRangeException; here the empty Catch absorbs it and the counter
                ' keeps its old value.
                Case CYRIBEXPrinterInfo.RunInfoEntry.CYRIBEX_PrintRun_Mode.Run_PrinterPrint
                    '実印刷時

                    Me.NUD_ReadData.Value = ClsPub_DenpyouPrint.PrintPageNo

            End Select


        Catch ex As Exception

        Finally

        End Try

    End Sub

#End Region

#Region "コントロールの値をバッファへ格納"


    ''' <summary>
    '''  コントロールの値をバッファへ格納(百貨店01伝票)
    ''' </summary>
    ''' <param name="ClsRef_Header">ヘッダーへのバッファ</param>
    ''' <param name="ClsRef_Meisai">明細部構造体へのバッファ</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Hyakaten01(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info, _
                                            ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info)


        ' Control info for the Hyakaten01 slip kind, taken from the Cmb_DenpyouKind item list;
        ' Option Strict Off allows the Object item to be assigned without a cast.
        Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        ' Position of the Hyakaten01 entry in Cmb_DenpyouKind.Items, as returned by
        ' GetDenpyouItemNo.
        Dim IntLoopCount As Integer
        Dim Int_MeisaiLoopCount As Integer

        ' Index over the detail array while each slot gets a fresh object.
        Dim i As Integer

        ' Errors are rethrown; because the parameters are ByRef, an exception after the ReDim
        ' leaves the caller holding the new, partly filled arrays.
        Try

            '対象伝票種別のフレームワークコントロール設定情報取得
            '------------------------------------------------------------------
            IntLoopCount = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten01)

            'バッファ情報の取得
            Cls_DenpyouKindCtrlInfo = Cmb_DenpyouKind.Items(IntLoopCount)

            'SQLテーブル構造体の取得（伝票１枚の最大明細数を取得する）
            '------------------------------------------------------------------
            Int_MeisaiLoopCount = Mdl_Common.ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01, 0)


            'メモリ領域のチェック
            '------------------------------------------------------------------
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info
            ' ReDim without Preserve always builds a new array whose upper bound is count minus
            ' one. A count of 6 gives slots 0..5, and a count of 0 gives an empty array that the
            ' loop below skips. Slot 1 of IntCls_MaxMeisaiGyouCount belongs to Hyakaten01.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(1) - 1)
            '------------------------------------------------------------------

            '各明細部に構造体をセットする（実体を作る）
            '------------------------------------------------------------------
            For i = LBound(ClsRef_Meisai) To UBound(ClsRef_Meisai)
                ' After the ReDim every slot is Nothing, so this check creates an object in each
                ' one.
                If ClsRef_Meisai(i) Is Nothing Then
                    ' Each detail row needs its own instance before
                    ' SetControlToBuff_DenpyouHeaderMesai writes control values into it.
                    ClsRef_Meisai(i) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info
                End If
            Next
            '------------------------------------------------------------------

            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     ClsRef_Header, ClsRef_Meisai, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten01)
            '------------------------------------------------------------------


        Catch ex As Exception
            ' Rethrown with the original stack trace.
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    '''  コントロールの値をバッファへ格納(百貨店02伝票)
    ''' </summary>
    ''' <param name="ClsRef_Header">ヘッダーへのバッファ</param>
    ''' <param name="ClsRef_Meisai">明細部構造体へのバッファ</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Hyakaten02(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info, _
                                            ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info)


        ' Same allocation and copy steps as SetControlToBuff_Hyakaten01, using the Hyakaten02
        ' types and combo entry.
        Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        ' Index of the Hyakaten02 entry in Cmb_DenpyouKind.Items.
        Dim IntLoopCount As Integer
        Dim Int_MeisaiLoopCount As Integer

        Dim i As Integer

        ' The caller's header and detail references are replaced by new objects inside this block.
        Try

            '対象伝票種別のフレームワークコントロール設定情報取得
            '------------------------------------------------------------------
            IntLoopCount = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten02)

            'バッファ情報の取得
            Cls_DenpyouKindCtrlInfo = Cmb_DenpyouKind.Items(IntLoopCount)

            'SQLテーブル構造体の取得（伝票１枚の最大明細数を取得する）
            '------------------------------------------------------------------
            Int_MeisaiLoopCount = Mdl_Common.ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02, 0)


            'メモリ領域のチェック
            '------------------------------------------------------------------
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info
            ' Slot 2 of IntCls_MaxMeisaiGyouCount sizes the Hyakaten02 detail array; for example,
            ' a stored 8 gives indices 0..7.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(2) - 1)
            '------------------------------------------------------------------

            '各明細部に構造体をセットする（実体を作る）
            '------------------------------------------------------------------
            For i = LBound(ClsRef_Meisai) To UBound(ClsRef_Meisai)
                ' Every slot is Nothing right after the ReDim, so all of them are filled.
                If ClsRef_Meisai(i) Is Nothing Then
                    ' Gives each Hyakaten02 detail row a distinct instance, so writes to one row
                    ' never affect another.
                    ClsRef_Meisai(i) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info
                End If
            Next
            '------------------------------------------------------------------

            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     ClsRef_Header, ClsRef_Meisai, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Hyakaten02)
            '------------------------------------------------------------------

        Catch ex As Exception
            ' Rethrown unchanged.
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    '''  コントロールの値をバッファへ格納(家具伝票)
    ''' </summary>
    ''' <param name="ClsRef_Header">ヘッダーへのバッファ</param>
    ''' <param name="ClsRef_Meisai">明細部構造体へのバッファ</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Kagu(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info, _
                                      ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info)


        ' Same allocation and copy steps as SetControlToBuff_Hyakaten01, for the Kagu slip kind.
        Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        ' Index of the Kagu entry in the combo box item list.
        Dim IntLoopCount As Integer
        Dim Int_MeisaiLoopCount As Integer

        Dim i As Integer

        ' A new header object is created on every call, so values from an earlier call are not
        ' carried over.
        Try

            '対象伝票種別のフレームワークコントロール設定情報取得
            '------------------------------------------------------------------
            IntLoopCount = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Kagu)

            'バッファ情報の取得
            Cls_DenpyouKindCtrlInfo = Cmb_DenpyouKind.Items(IntLoopCount)

            'SQLテーブル構造体の取得（伝票１枚の最大明細数を取得する）
            '------------------------------------------------------------------
            Int_MeisaiLoopCount = Mdl_Common.ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu, 0)


            'メモリ領域のチェック
            '------------------------------------------------------------------
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info
            ' Slot 3 of IntCls_MaxMeisaiGyouCount gives the Kagu row count; the array has exactly
            ' that many elements.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(3) - 1)
            '------------------------------------------------------------------

            '各明細部に構造体をセットする（実体を作る）
            '------------------------------------------------------------------
            For i = LBound(ClsRef_Meisai) To UBound(ClsRef_Meisai)
                ' Fills every empty slot left by the ReDim.
                If ClsRef_Meisai(i) Is Nothing Then
                    ' New Kagu detail object for this row.
                    ClsRef_Meisai(i) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info
                End If
            Next
            '------------------------------------------------------------------

            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     ClsRef_Header, ClsRef_Meisai, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Kagu)
            '------------------------------------------------------------------

        Catch ex As Exception
            ' Rethrown with the original stack trace.
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    '''  コントロールの値をバッファへ格納(貸棚伝票)
    ''' </summary>
    ''' <param name="ClsRef_Header">ヘッダーへのバッファ</param>
    ''' <param name="ClsRef_Meisai">明細部構造体へのバッファ</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Kashi(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info, _
                                       ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info)


        ' Same allocation and copy steps as SetControlToBuff_Hyakaten01, for the Kashi slip kind.
        Dim Cls_DenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        ' Index of the Kashi entry in Cmb_DenpyouKind.Items, used to fetch its control info.
        Dim IntLoopCount As Integer
        Dim Int_MeisaiLoopCount As Integer

        Dim i As Integer

        ' The header is replaced and the detail array is rebuilt before any control value is
        ' copied.
        Try

            '対象伝票種別のフレームワークコントロール設定情報取得
            '------------------------------------------------------------------
            IntLoopCount = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Kashi)

            'バッファ情報の取得
            Cls_DenpyouKindCtrlInfo = Cmb_DenpyouKind.Items(IntLoopCount)

            'SQLテーブル構造体の取得（伝票１枚の最大明細数を取得する）
            '------------------------------------------------------------------
            Int_MeisaiLoopCount = Mdl_Common.ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi, 0)


            'メモリ領域のチェック
            '------------------------------------------------------------------
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info
            ' Slot 4 of IntCls_MaxMeisaiGyouCount sizes the Kashi detail array. A stored 0 yields
            ' an empty array, and the copy routine then receives no detail rows.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(4) - 1)
            '------------------------------------------------------------------

            '各明細部に構造体をセットする（実体を作る）
            '------------------------------------------------------------------
            For i = LBound(ClsRef_Meisai) To UBound(ClsRef_Meisai)
                ' Every slot is Nothing after the ReDim, so each one gets an object.
                If ClsRef_Meisai(i) Is Nothing Then
                    ' New Kashi detail object so the copy routine can set its fields.
                    ClsRef_Meisai(i) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info
                End If
            Next
            '------------------------------------------------------------------

            'コントロールからバッファへ値を格納する
            '------------------------------------------------------------------
            Call SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, _
                                                     ClsRef_Header, ClsRef_Meisai, _
                                                     Cls_DenpyouKindCtrlInfo, NSD_PG_DenpyouKind_Cmb_Style.D_Kashi)
            '------------------------------------------------------------------

        Catch ex As Exception
            ' Rethrown unchanged to the caller.
            Throw
        Finally

        End Try

    End Sub

#End Region

End Class
