''' <summary>伝票種類の印刷情報（伝票の型＝伝票排他番号毎のレイアウトとプリンター設定、印刷の実行状態）</summary>
Partial Public Class NSD_DenpyoDataInfo

    Partial Public Class NSD_DenpyouKindCtrlInfo

        ''' <summary>プリンター情報フォルダの置き場所（exe の横の Settings\PrinterInfo）</summary>
        Public Const StrCls_PrinterInfoFolder As String = "PrinterInfo"

        ''' <summary>伝票の型1つの印刷情報。作る時にプリンター情報フォルダから読む</summary>
        Public Class NSD_PrintInfo
            ''' <summary>印刷中のレイアウト（印刷する値も持つ）</summary>
            Public Cls_PPI As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo
            ''' <summary>印刷パターン毎のレイアウト</summary>
            Public Cls_PPI_List() As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo
            ''' <summary>標準のレイアウト</summary>
            Public Cls_PPI_InitData As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo
            ''' <summary>印刷パターン毎のプリンター設定</summary>
            Public Cls_Printer_SettingInfoList() As CYRIBEXPrinterInfo.SettingInfo
            ''' <summary>プレビューを出した回数</summary>
            Public Int_Instance_Event_PrintPreviewShow As Integer
            Public Str_PrinterInformationFolder As String

            Public Sub New(ByVal StrVal_Folder As String, ByVal ClsVal_Init As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo)
                Str_PrinterInformationFolder = StrVal_Folder
                Cls_PPI_InitData = ClsVal_Init
                Dim ClsFile As New CYRIBEXPrinterInfo
                ' The folder and ClsVal_Init go to ReadInfo_PrinterLayOut, and the printer
                ' settings are read from the same folder.
                Cls_PPI_List = ClsFile.ReadInfo_PrinterLayOut(StrVal_Folder, ClsVal_Init)
                Cls_Printer_SettingInfoList = ClsFile.ReadInfo_PrinterSetting(StrVal_Folder)
                ' The first pattern's layout stays current until DispDenpyou_Print selects
                ' another. This requires the reader to return at least one layout.
                Cls_PPI = Cls_PPI_List(0)
            End Sub
        End Class

        ''' <summary>
        ''' Cls_PrintInfo fills this list lazily, in order of type number, so list index equals type
        ''' number.
        ''' </summary>
        Private ReadOnly ClsCls_PrintInfo As New List(Of NSD_PrintInfo)
        Private ClsCls_RunInfo As CYRIBEXPrinterInfo.RunInfo

        ''' <summary>伝票の型 IntVal_No の印刷情報（フォルダは Settings\PrinterInfo\ヘッダー区分_型）</summary>
        Public ReadOnly Property Cls_PrintInfo(ByVal IntVal_No As Integer) As NSD_PrintInfo
            Get
                ' Asking for type n creates every missing type from Count up to n. For example,
                ' with 1 entry, asking for 3 adds types 1, 2 and 3, and each reads its own folder.
                Do While ClsCls_PrintInfo.Count <= IntVal_No
                    Dim IntNo As Integer = ClsCls_PrintInfo.Count
                    Dim StrFolder As String = IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(Mdl_SystemMain.GetAppPath(), Mdl_SystemMain.CstStr_SettingsFolder), StrCls_PrinterInfoFolder),
                                                              CInt(Get_DenpyouHeaderKind()) & "_" & IntNo)
                    ' When no maximum detail count is set (0 or less), the standard layout gets 6
                    ' rows.
                    Dim IntRows As Integer = If(Int_MaxMeisaiCount > 0, Int_MaxMeisaiCount, 6)
                    ' The standard layout uses the paper name of that type's run entry, so
                    ' Cls_RunInfo is created first if needed.
                    ClsCls_PrintInfo.Add(New NSD_PrintInfo(StrFolder, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo.CreateStdLayout(Get_DenpyouHeaderKind(), Cls_RunInfo.Cls_RunInfo(IntNo).Str_DenpyouPaperName, IntRows)))
                Loop
                Return ClsCls_PrintInfo(IntVal_No)
            End Get
        End Property

        ''' <summary>伝票の型毎の印刷の実行状態（型の名称はヘッダー区分の専用伝票の名称）</summary>
        Public ReadOnly Property Cls_RunInfo() As CYRIBEXPrinterInfo.RunInfo
            Get
                ' The run info is created on first use and then kept, so the run state stays with
                ' this control info across print jobs.
                If ClsCls_RunInfo Is Nothing Then ClsCls_RunInfo = New CYRIBEXPrinterInfo.RunInfo(New NSD_DenpyoDataInfo().GetDenpyouExclusiveName(Get_DenpyouHeaderKind(), True))
                Return ClsCls_RunInfo
            End Get
        End Property

    End Class

End Class
