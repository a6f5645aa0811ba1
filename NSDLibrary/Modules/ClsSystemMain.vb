''' <summary>
''' The classes of the settings tree held in Mdl_Common.ClsPub_PgInfo (see Mdl_SystemMain.ReadProgramIni).
''' </summary>
Namespace ClsSystemMain

    ''' <summary>売上集計表の出力先（Cmb_OutStyleの項目順）</summary>
    Public Enum NSD_PG_OutStyle
        ''' <summary>
        ''' The values 0 and 1 equal the combo box item indexes.
        ''' </summary>
        Style_Disp = 0
        Style_Excel = 1
    End Enum

    ''' <summary>Excel出力の装飾</summary>
    Public Enum NSD_EXCEL_ORNAMENT_STYLE
        Style_Nothing = 0
        Style_Print = 1
    End Enum

    ''' <summary>システム設定</summary>
    Public Class NSDtCls_SystemInfo
        ''' <summary>
        ''' The child objects are created with the parent, so code such as Dialog_Color can reach
        ''' Cls_SystemColorInfo without a Nothing check.
        ''' </summary>
        Public Cls_SystemCliantInfo As New NSDtCls_SystemCliantInfo
        Public Cls_SystemKeyInfo As New NSDPgSystemKeyInfo
        Public Cls_TaxInfo As New NSDtCls_TaxInfo
        ''' <summary>伝票ヘッダー種別毎の日付設定（添字＝伝票ヘッダー種別）</summary>
        Public Cls_DayPcDateInfo(15) As NSDPgSystemInfo_DenpyouStyle
        ''' <summary>終了時に確認メッセージを出す</summary>
        Public Bln_PgEndMsg As Boolean = True
        ''' <summary>最終項目の入力で書込みする</summary>
        Public Bln_LastDataInputWrite As Boolean
        ''' <summary>書込み時に印刷データを新規に作り直す</summary>
        Public Bln_ChangeWriteNewPrintData As Boolean
        ''' <summary>相手先伝票番号の自動採番</summary>
        Public Bln_DenpyouNoAutoSetting As Boolean
        ''' <summary>
        ''' Digit count for the automatic numbering, default 6.
        ''' </summary>
        Public Int_DenpyouNoAutoSettingKetaNo As Integer = 6
        ''' <summary>自動採番の番号を前ゼロで埋める</summary>
        Public Bln_DenpyouNoAutoSettingZero As Boolean

        ''' <summary>
        ''' Cls_DayPcDateInfo(15) has 16 elements, indexes 0 to 15. This loop fills every one, so no
        ''' header kind has Nothing.
        ''' </summary>
        Public Sub New()
            For i As Integer = 0 To Cls_DayPcDateInfo.Length - 1
                Cls_DayPcDateInfo(i) = New NSDPgSystemInfo_DenpyouStyle
            Next
        End Sub
    End Class

    ''' <summary>クライアント設定（画面・色・出力形式）</summary>
    Public Class NSDtCls_SystemCliantInfo
        ''' <summary>
        ''' Created with the parent, like the objects in NSDtCls_SystemInfo.
        ''' </summary>
        Public Cls_DispSize As New NSDtCls_DispSize
        Public Cls_SystemColorInfo As New NSDtCls_SystemColorInfo
        ''' <summary>取込データ一覧のCSV列の表示形式</summary>
        Public Int_GetPrint_Csv_ColDispStyle As Integer
        Public Int_UriagesyuukeiOutStyle As NSD_PG_OutStyle = NSD_PG_OutStyle.Style_Disp
        Public Int_UriagesyuukeiOutExcel_Ornament As NSD_EXCEL_ORNAMENT_STYLE = NSD_EXCEL_ORNAMENT_STYLE.Style_Nothing
        ''' <summary>コマンドライン実行用バッチのレイアウトファイル・データファイル</summary>
        Public Str_CommandLineBat_DataLayoutFileName As String = ""
        Public Str_CommandLineBat_DataFile As String = ""
    End Class

    ''' <summary>画面サイズ（0標準 1中 2大）と入力文字サイズ（0標準 1～5）</summary>
    Public Class NSDtCls_DispSize
        ''' <summary>
        ''' 0 standard, 1 medium, 2 large, as in the class summary.
        ''' </summary>
        Public Int_DispSize As Integer
        Public Int_InputTextSize As Integer
    End Class

    Public Class NSDtCls_SystemColorInfo
        ''' <summary>入力中のテキストの背景色</summary>
        Public Color_InputTextBackColor As Color = Color.FromArgb(255, 255, 192)
        ''' <summary>項目名の文字色</summary>
        Public Color_TitleForColor As Color = Color.Navy
        ''' <summary>入力文字の文字色</summary>
        Public Color_TextForColor As Color = Color.Black
    End Class

    Public Class NSDtCls_TaxInfo
        ''' <summary>適用日順の税率表</summary>
        Public Cls_Item() As NSDPgSystemTaxItemInfo = New NSDPgSystemTaxItemInfo() {}
    End Class

    ''' <summary>適用日（Str_YMD）からの税率（%）</summary>
    Public Class NSDPgSystemTaxItemInfo
        Public Str_YMD As String
        Public Sng_Ritu1 As Single
        Public Sng_Ritu2 As Single
        Public Sng_Ritu3 As Single
    End Class

    ''' <summary>プログラムのキー割当（Keysの値）</summary>
    Public Class NSDPgSystemKeyInfo
        ''' <summary>
        ''' Each field holds a Keys value.
        ''' </summary>
        Public Int_Key_HELPList As Keys = Keys.F1
        Public Int_Key_LookFolder As Keys = Keys.F2
        Public Int_Key_DataRead As Keys = Keys.F3
        Public Int_Key_NextData As Keys = Keys.F4
        Public Int_Key_DataReadPrint As Keys = Keys.F5
        Public Int_Key_NEWData As Keys = Keys.F6
        Public Int_Key_Delete As Keys = Keys.F7
        Public Int_Key_INSERT As Keys = Keys.F8
        Public Int_Key_Print As Keys = Keys.F9
        Public Int_Key_Write As Keys = Keys.F10
        Public Int_Key_ShowWritePg As Keys = Keys.F11
        Public Int_Key_END As Keys = Keys.F12
        Public Int_Key_BeforeData As Keys = Keys.PageUp
        Public Int_Key_AfterData As Keys = Keys.PageDown
        ''' <summary>
        ''' A modifier flag and a key code combined into one Keys value, which matches a KeyData
        ''' that holds Ctrl plus that key.
        ''' </summary>
        Public Int_Key_FirstData As Keys = Keys.Control Or Keys.Home
        Public Int_Key_LastData As Keys = Keys.Control Or Keys.End
    End Class

    ''' <summary>
    ''' One slip header kind's date settings (from the system INI) and the text box indexes of its
    ''' date fields (set by the program when it lays out the slip; -1 = none).
    ''' </summary>
    Public Class NSDPgSystemInfo_DenpyouStyle
        ''' <summary>伝票日付にPCの日付をセットする</summary>
        Public Bln_DayPcDateTime As Boolean = True
        ''' <summary>
        ''' -1 means no text box.
        ''' </summary>
        Public IntCls_SetDay_TextBoxIndex As Integer = -1
        ''' <summary>日付2を日付から自動セットする（(0)元 (1)先 (2)加算日数）</summary>
        Public Bln_Day2InitTime As Boolean
        ''' <summary>
        ''' The defaults -1 and -1 mean no source or target box, and 0 days are added.
        ''' </summary>
        Public IntCls_SetDay2_TextBoxIndex() As Integer = {-1, -1, 0}
        Public Bln_Day2PcDateTime As Boolean
        ''' <summary>日付3を自動セットする（(0)元の選択 (1)先 (2)加算日数 (3)(4)元）</summary>
        Public Bln_Day3InitTime As Boolean
        ''' <summary>
        ''' Same layout as the date 2 setting plus two more source indexes. The defaults mean no
        ''' boxes and 0 days added.
        ''' </summary>
        Public IntCls_SetDay3_TextBoxIndex() As Integer = {-1, -1, 0, -1, -1}
        ''' <summary>
        ''' -1 means no text box, here and in the two fields below.
        ''' </summary>
        Public Int_SeikyuCheckDayIndex As Integer = -1
        Public Int_SeikyuDayIndex As Integer = -1
        Public Int_TaxCheckDayIndex As Integer = -1
        ''' <summary>請求対象日（0:当月 それ以外:マスタの設定）</summary>
        Public Int_SeikyuTaisyouDay As Integer
        ''' <summary>税額計算日（0:伝票日付 1:請求日）</summary>
        Public Int_TaxTaisyouDay As Integer
        ''' <summary>端数処理</summary>
        Public Int_HasuuStyle As Integer
        ''' <summary>貸出伝票で数量・単価を入力する（自動計算しない）</summary>
        Public Bln_KashiDenpyouTankaChange As Boolean
    End Class

End Namespace
