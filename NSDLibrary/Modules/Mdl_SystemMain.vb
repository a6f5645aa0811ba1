''' <summary>
''' Program start and end, and the settings files. The program INI (one per program, named after
''' the exe) holds the client settings: keys, display and text size, colours, output styles. The
''' system INI (shared) holds the data folders, the tax table, the slip numbering and the date
''' settings per slip header kind. Both live in the Settings folder beside the exe; a relative
''' folder in them is taken against the exe's folder.
''' </summary>
Partial Public Module Mdl_SystemMain

    ''' <summary>
    ''' Empty until System_Initialize names it; IniRead then treats it as a missing file and returns
    ''' no entries. Write_DenpyouKindInfo, Read_DenpyouKindInfo and the save of the client settings
    ''' all go through this one path.
    ''' </summary>
    Public StrPub_ProgramIniFileName As String
    ''' <summary>
    ''' The system INI is shared by every program. The code here only reads it: ReadProgramIni,
    ''' System_Initialize and GetKanriPgPathName read it, and no IniWrite call targets it.
    ''' </summary>
    Public StrPub_SystemIniFileName As String
    ''' <summary>システム名（メッセージの標題）</summary>
    Public StrPub_SystemName As String = ""
    ''' <summary>起動時にShiftキーが押されていた（保存した画面位置を使わない）</summary>
    Public BlnPub_ResetStarting As Boolean
    ''' <summary>画面サイズの倍率</summary>
    Public SngPub_DispSizeRate As Single = 1
    ''' <summary>起動中のプログラムの種類（Cls_Main_Init.NSD_Program_Style）</summary>
    Public IntPub_ProgramStyle As Cls_Main_Init.NSD_Program_Style
    'プログラムローダーの値（起動時に各プログラムがセットする）
    Public IntPub_PgLoaderCheckValue_Minus1 As Integer
    Public IntPub_PgLoaderSetNoValue_01 As Integer
    Public IntPub_PgLoaderSetNoValue_02 As Integer
    Public IntPub_PgLoaderSetNoValue_03 As Integer
    Public IntPub_PgLoaderSetNoValue_04 As Integer

    ''' <summary>
    ''' Joined to GetAppPath for both INI files, the DenpyouReadData folder and the per-form window
    ''' position files, so all settings sit in one folder beside the exe.
    ''' </summary>
    Public Const CstStr_SettingsFolder As String = "Settings"
    ''' <summary>
    ''' Default data folder name, used by SetDefaultPgInfo when the system INI names no
    ''' SystemDataFolder.
    ''' </summary>
    Public Const CstStr_SystemDataFolder As String = "SystemData"

    ''' <summary>読込設定の一覧と、その保存フォルダ（Settings\DenpyouReadData、System_Initializeで設定）</summary>
    Public ClsPub_DenpyouSettingFileList As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo
    ''' <summary>
    ''' System_Initialize sets this path whether or not it reads the INI files.
    ''' </summary>
    Public StrPub_DenpyouReadDataSettingPath As String

    '伝票種類毎の読込・書込バッファ（ヘッダー1件と明細）
    Public ClsPub_UriageDenpyou_Header_Hyakaten01_Data As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info
    ''' <summary>
    ''' Every slip kind below has the same four buffers: a header and a detail array with the _Data
    ''' suffix, and a header and a detail array with the _FileData suffix.
    ''' </summary>
    Public ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info
    Public ClsPub_UriageDenpyou_Header_Hyakaten01_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info
    Public ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info
    Public ClsPub_UriageDenpyou_Header_Hyakaten02_Data As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info
    Public ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info
    Public ClsPub_UriageDenpyou_Header_Hyakaten02_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info
    Public ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info
    Public ClsPub_UriageDenpyou_Header_Kagu_Data As NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info
    Public ClsPub_UriageDenpyou_Meisai_Kagu_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info
    Public ClsPub_UriageDenpyou_Header_Kagu_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info
    Public ClsPub_UriageDenpyou_Meisai_Kagu_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info
    Public ClsPub_UriageDenpyou_Header_Kashi_Data As NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info
    Public ClsPub_UriageDenpyou_Meisai_Kashi_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info
    Public ClsPub_UriageDenpyou_Header_Kashi_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info
    Public ClsPub_UriageDenpyou_Meisai_Kashi_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info
    Public ClsPub_UriageDenpyou_Header_Gyousai_Data As NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info
    Public ClsPub_UriageDenpyou_Meisai_Gyousai_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info
    Public ClsPub_UriageDenpyou_Header_Gyousai_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info
    Public ClsPub_UriageDenpyou_Meisai_Gyousai_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info
    Public ClsPub_UriageDenpyou_Header_TypeC_Data As NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info
    Public ClsPub_UriageDenpyou_Meisai_TypeC_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info
    Public ClsPub_UriageDenpyou_Header_TypeC_FileData As NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info
    Public ClsPub_UriageDenpyou_Meisai_TypeC_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info
    Public ClsPub_UriageDenpyou_Header_TypeE_Data As NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info
    Public ClsPub_UriageDenpyou_Meisai_TypeE_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info
    Public ClsPub_UriageDenpyou_Header_TypeE_FileData As NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info
    Public ClsPub_UriageDenpyou_Meisai_TypeE_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info
    Public ClsPub_UriageDenpyou_Header_Sports_Data As NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info
    Public ClsPub_UriageDenpyou_Meisai_Sports_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info
    Public ClsPub_UriageDenpyou_Header_Sports_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info
    Public ClsPub_UriageDenpyou_Meisai_Sports_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info
    Public ClsPub_UriageDenpyou_Header_Turnaround_Data As NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info
    Public ClsPub_UriageDenpyou_Meisai_Turnaround_Data() As NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info
    Public ClsPub_UriageDenpyou_Header_Turnaround_FileData As NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info
    Public ClsPub_UriageDenpyou_Meisai_Turnaround_FileData() As NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info

#Region "起動"
    ''' <summary>Holding Shift while the program starts resets the saved window positions.</summary>
    Public Sub SetStartResetFlag()
        ' ModifierKeys is read at the moment of the call, so this must run while the program
        ' starts. The And mask keeps the flag True even when Ctrl or Alt are held with Shift.
        BlnPub_ResetStarting = (Control.ModifierKeys And Keys.Shift) = Keys.Shift
    End Sub

    Public Sub SetSystemLProgramName(ByVal StrVal_SystemName As String)
        ' Sets the name unconditionally. System_Initialize fills the name only while it is still
        ' "", so a name set here first wins. NSDMsgBox uses this name as the title when none is
        ' given.
        StrPub_SystemName = StrVal_SystemName
    End Sub

    ''' <summary>
    ''' Names the settings files (Settings\System.ini and Settings\exe-name.ini beside the exe) and,
    ''' with BlnVal_ReadIni, reads them into ClsPub_PgInfo and the web addresses.
    ''' </summary>
    Public Sub System_Initialize(ByVal StrVal_SystemName As String, ByVal BlnVal_ReadIni As Boolean)
        ' GetAppPath has no trailing separator and Path.Combine adds one. For an exe named
        ' Sales.exe this gives Settings\System.ini and Settings\Sales.ini in the exe's folder.
        Dim StrFolder As String = IO.Path.Combine(GetAppPath(), CstStr_SettingsFolder)
        Dim StrExe As String = IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        StrPub_SystemIniFileName = IO.Path.Combine(StrFolder, "System.ini")
        StrPub_ProgramIniFileName = IO.Path.Combine(StrFolder, StrExe & ".ini")
        StrPub_DenpyouReadDataSettingPath = IO.Path.Combine(StrFolder, "DenpyouReadData")
        ' An earlier SetSystemLProgramName takes priority over the name passed here.
        If StrPub_SystemName = "" Then StrPub_SystemName = StrVal_SystemName
        ' Without BlnVal_ReadIni only the file names are set, and ClsPub_PgInfo keeps whatever
        ' values it already has.
        If BlnVal_ReadIni Then
            ReadProgramIni(StrPub_ProgramIniFileName, StrPub_SystemIniFileName, ClsPub_PgInfo)
            ' The system INI is read again here, after ReadProgramIni, only for the [Web] keys. A
            ' missing key leaves the address at its "" default.
            Dim Sys As Dictionary(Of String, String) = IniRead(StrPub_SystemIniFileName)
            Dim s As String = Nothing
            If Sys.TryGetValue("Web\HelpUrl", s) Then Mdl_CYRIBEXSystemCommon.StrCls_Help_Url = s
            If Sys.TryGetValue("Web\UsedMoveUrl", s) Then Mdl_CYRIBEXSystemCommon.StrCls_Used_Move_Url = s
            If Sys.TryGetValue("Web\WebAddress", s) Then StrPub_CYRIBEX_WebAddress = s
        End If
    End Sub

    ''' <summary>Common settings of every form and dialog: the program keys reach the form first.</summary>
    Public Sub Init_PGControl(ByVal FrmVal As Form)
        ' With KeyPreview the form receives key events before the focused control does, so
        ' program-wide shortcut keys work from any field.
        FrmVal.KeyPreview = True
    End Sub

    ''' <summary>Records which kind of program the form starts.</summary>
    Public Sub Pg_Initialize(ByVal FrmVal As Form, ByVal IntVal_Style As Cls_Main_Init.NSD_Program_Style)
        IntPub_ProgramStyle = IntVal_Style
    End Sub

    ''' <summary>Puts settings outside their ranges back to their defaults.</summary>
    Public Sub SetDefaultPgInfo(ByRef ClsRef_PgInfo As NSDPgInfo)
        With ClsRef_PgInfo
            ' An empty folder falls back to SystemData beside the exe. The client folder then
            ' copies the system folder, so this step must come first or an empty value would be
            ' copied.
            If String.IsNullOrEmpty(.Str_SystemDataFolder) Then .Str_SystemDataFolder = IO.Path.Combine(GetAppPath(), CstStr_SystemDataFolder)
            If String.IsNullOrEmpty(.Str_SystemClientDataFolder) Then .Str_SystemClientDataFolder = .Str_SystemDataFolder
            With .Cls_SystemInfo.Cls_SystemCliantInfo
                ' These are the same ranges GetTextFontSize accepts: 0 to 2 for the display size
                ' and 0 to 5 for the text size.
                If .Cls_DispSize.Int_DispSize < 0 OrElse .Cls_DispSize.Int_DispSize > 2 Then .Cls_DispSize.Int_DispSize = 0
                If .Cls_DispSize.Int_InputTextSize < 0 OrElse .Cls_DispSize.Int_InputTextSize > 5 Then .Cls_DispSize.Int_InputTextSize = 0
                ' Enum.IsDefined checks the number read from the INI against the declared members.
                ' Any other value, such as 99, goes back to Style_Disp.
                If Not [Enum].IsDefined(GetType(ClsSystemMain.NSD_PG_OutStyle), .Int_UriagesyuukeiOutStyle) Then .Int_UriagesyuukeiOutStyle = ClsSystemMain.NSD_PG_OutStyle.Style_Disp
            End With
        End With
    End Sub

    ''' <summary>True when the system data folder is set and exists.</summary>
    Public Function IsSetOkMainDataFolder(ByVal ClsVal_PgInfo As NSDPgInfo, ByVal BlnVal_Msg As Boolean, ByVal IntVal_ClientStyle As NSDPGName.NSD_ANY_CLIENT.NSD_OK_CLIENT_STYLE) As Boolean
        ' The short-circuit AndAlso returns False for a Nothing settings object instead of
        ' throwing. It also never touches the disk when the folder name is empty.
        Dim BlnOk As Boolean = ClsVal_PgInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(ClsVal_PgInfo.Str_SystemDataFolder) _
            AndAlso IO.Directory.Exists(ClsVal_PgInfo.Str_SystemDataFolder)
        If Not BlnOk AndAlso BlnVal_Msg Then
            ' The message appears only when the caller asks for it, so a silent check can pass
            ' False for BlnVal_Msg.
            NSDMsgBox("データフォルダが見つかりません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Nothing)
        End If
        Return BlnOk
    End Function

    ''' <summary>伝票スタイル情報（伝票ヘッダー種別毎の日付設定）</summary>
    Public ClsPub_DenpyouStyleInfo() As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle

    ''' <summary>The slip style settings read from the system INI (ClsPub_PgInfo's Cls_DayPcDateInfo).</summary>
    Public Sub ReadDenpyouStyleInfo(ByRef ClsRef_Info() As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle)
        ' Arrays are reference types, so this hands out the same array ClsPub_PgInfo holds. A
        ' change made through ClsRef_Info also changes the settings.
        ClsRef_Info = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo
    End Sub

    ''' <summary>Draws the line under the menu bar (the menu itself raises no Paint).</summary>
    Public Sub PaintMenuUnderLine(ByVal CtrlVal_Menu As MenuStrip, ByVal e As PaintEventArgs)
        ' Bottom and Right are in the coordinates of the menu's parent, so e should come from the
        ' parent's Paint. The line runs from x 0 to the menu's right edge at the menu's bottom.
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, CtrlVal_Menu.Bottom, CtrlVal_Menu.Right, CtrlVal_Menu.Bottom)
    End Sub

    ''' <summary>The exe's folder, without a trailing separator.</summary>
    Public Function GetAppPath() As String
        ' BaseDirectory normally ends with a separator. Trimming it turns a folder like App\ into
        ' App, so callers can join names with Path.Combine or a separator of their own.
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
    End Function

    ''' <summary>Adds StrVal_Mark at the end unless the text already ends with it.</summary>
    Public Function CheckAndSetLastMark(ByVal StrVal_Data As String, ByVal StrVal_Mark As String) As String
        ' Nothing counts as "", so the result is then just the mark. For example, "abc" with "\"
        ' gives "abc\", and "abc\" is returned unchanged.
        If StrVal_Data Is Nothing Then StrVal_Data = ""
        If StrVal_Data.EndsWith(StrVal_Mark) Then Return StrVal_Data
        Return StrVal_Data & StrVal_Mark
    End Function

    ''' <summary>The management program named in the system INI ([System] KanriPg, relative to the exe).</summary>
    Public Function GetKanriPgPathName() As String
        Dim StrName As String = Nothing
        ' The system INI is read from disk on every call. A missing key leaves StrName as Nothing,
        ' and the next line turns that into "".
        IniRead(StrPub_SystemIniFileName).TryGetValue("System\KanriPg", StrName)
        If String.IsNullOrEmpty(StrName) Then Return ""
        ' Path.Combine returns the INI value as it stands when it is an absolute path. A relative
        ' name is placed under the exe's folder.
        Return IO.Path.Combine(GetAppPath(), StrName)
    End Function

    Public Sub RunKanriPg()
        Dim StrName As String = GetKanriPgPathName()
        ' Nothing happens when the program file is not there, so a missing or wrong KanriPg entry
        ' shows no message.
        If Mdl_FileFolder.IsFile(StrName) Then Process.Start(StrName)
    End Sub

    ''' <summary>The file a form keeps its window position in (Settings\FormName+extra.xml beside the exe).</summary>
    Public Function GetMyClassInfoFileName(ByVal StrVal_Name As String, ByVal StrVal_Add As String) As String
        ' For example, "FrmMain" with "_1" gives Settings\FrmMain_1.xml beside the exe. This only
        ' builds the name; the file is neither created nor checked.
        Return IO.Path.Combine(IO.Path.Combine(GetAppPath(), CstStr_SettingsFolder), StrVal_Name & StrVal_Add & ".xml")
    End Function
#End Region

    ''' <summary>
    ''' Saves the layout file a slip kind uses (its Str_DenpyoReadDataLayoutFileName) in the program
    ''' INI, section DenpyouKind_kind number.
    ''' </summary>
    Public Sub Write_DenpyouKindInfo(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Dim Ini As New Dictionary(Of String, String)
        ' For kind number 3 this writes DataLayoutFileName in section [DenpyouKind_3]. A Nothing
        ' name is stored as an empty value, and IniWrite keeps the file's other entries.
        Ini("DenpyouKind_" & CInt(ClsVal_DKind.Int_Kind) & "\DataLayoutFileName") = If(ClsVal_DKind.Str_DenpyoReadDataLayoutFileName, "")
        IniWrite(StrPub_ProgramIniFileName, Ini)
    End Sub

    ''' <summary>Reads back the layout file name Write_DenpyouKindInfo saved for the kind (none leaves it as it is).</summary>
    Public Sub Read_DenpyouKindInfo(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        Dim StrName As String = Nothing
        ' A missing key leaves the field as it was, but an empty value in the file sets it to "".
        If IniRead(StrPub_ProgramIniFileName).TryGetValue("DenpyouKind_" & CInt(ClsVal_DKind.Int_Kind) & "\DataLayoutFileName", StrName) Then ClsVal_DKind.Str_DenpyoReadDataLayoutFileName = StrName
    End Sub

    ''' <summary>
    ''' 明細の自動計算（金額 = 単価 × 数量：明細の項目名から Txt_ を除いたもの）。先に書いた金額の計算が優先。
    ''' 訂正金額は、訂正数が空なら空にし、合計訂正の計算方法が訂正と数量の時は同じ行の数量で計算する。
    ''' </summary>
    Private ReadOnly StrCst_AutoCalc(,) As String = {{"GenkaKin", "GenkaTanka", "Suu"}, {"GenkaKin", "Tanka", "Suu"}, {"BaikaKin", "BaikaTanka", "Suu"}, {"Kin", "Tanka", "Suu"},
                                                     {"TeiseiGenkaKin", "GenkaTanka", "TeiseiSuu"}, {"TeiseiBaikaKin", "BaikaTanka", "TeiseiSuu"}}

    ''' <summary>
    ''' Finds the first detail row's items in the layout's item list (the first run of Style_Meisai
    ''' items, ending before the item whose text box number is the row's first again) and the number
    ''' of detail rows the list holds. A list without detail items gives start 0, end -1 and no rows.
    ''' Then sets up every row's line items for the kind (its detail field names in the table
    ''' registry): conditions can be set on each, and each amount is its row's unit price times
    ''' quantity (StrCst_AutoCalc), rounded, with the tax calculated again; the unit price and
    ''' quantity recalculate the amounts that use them. Kashi slips keep their own rule (no formulas).
    ''' </summary>
    Public Sub Init_SetAutoCalcInfo_MeisaiIndex(ByVal ClsVal_Csv As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo, ByVal IntVal_Kind As NSD_DenpyoDataInfo.NSD_DENPYOU_KIND)
        ' All three results are reset first, so every early Exit Sub leaves the "no detail items"
        ' state of start 0, end -1 and 0 rows.
        With ClsVal_Csv
            .IntCls_Meisai_1StartIndex = 0
            .IntCls_Meisai_1EndIndex = -1
            .IntCls_MaxMeisaiGyouCount = 0
            If .Cls_DataChangeInfo Is Nothing OrElse .Cls_DataChangeInfo.Cls_ItemList Is Nothing Then Exit Sub
            Dim Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = .Cls_DataChangeInfo.Cls_ItemList
            ' The predicate also rejects Nothing entries, so gaps in the item list never count as
            ' detail items.
            Dim IsMeisai As Predicate(Of NSD_DenpyoDataInfo.NSD_DDI_DCI_Item) = Function(it) it IsNot Nothing AndAlso it.HeaderStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
            Dim IntStart As Integer = Array.FindIndex(Items, IsMeisai)
            If IntStart < 0 Then Exit Sub
            Dim IntEnd As Integer = IntStart
            ' The first row grows while the next item is a detail item whose control index differs
            ' from the row's first. For detail indexes 10, 11, 12, 10, 11, 12 starting at position
            ' 2, the loop stops with end 4, because the second 10 starts row two.
            Do While IntEnd + 1 < Items.Length AndAlso IsMeisai(Items(IntEnd + 1)) AndAlso Items(IntEnd + 1).HeaderStyleCtrlIndex <> Items(IntStart).HeaderStyleCtrlIndex
                IntEnd += 1
            Loop
            .IntCls_Meisai_1StartIndex = IntStart
            .IntCls_Meisai_1EndIndex = IntEnd
            ' This divides all detail items by the row width and drops a partial row. With 6
            ' detail items and a width of 3 there are 2 rows.
            .IntCls_MaxMeisaiGyouCount = Array.FindAll(Items, IsMeisai).Length \ (IntEnd - IntStart + 1)
            '明細の項目名 → 行内の位置
            Dim IntFields As New Dictionary(Of String, Integer)
            ' ClsField is reused for every position; a name is taken only when GetTableFieldName
            ' returns something other than Nothing.
            Dim ClsField As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing
            For IntPos As Integer = 0 To IntEnd - IntStart
                ' ClsPub_SystemTableWrite may be Nothing. Then no field names are found, every
                ' formula is skipped, and each item only gets the reset below.
                If ClsPub_SystemTableWrite IsNot Nothing AndAlso ClsPub_SystemTableWrite.GetTableFieldName(NSDSystemTable.TableNo.Tbl_UriageMeisai, Items(IntStart + IntPos).HeaderStyleCtrlIndex, ClsField, IntVal_Kind) IsNot Nothing Then
                    ' Substring(4) drops the first four characters, so "Txt_Kin" becomes "Kin" and
                    ' matches StrCst_AutoCalc. When two positions map to the same name, the later
                    ' one wins.
                    IntFields(ClsField.Str_Name.Substring(4)) = IntPos
                End If
            Next
            For IntRow As Integer = 0 To .IntCls_MaxMeisaiGyouCount - 1
                ' Row r starts at start + r × width. With start 2 and width 3, row 1 starts at
                ' position 5.
                Dim IntBase As Integer = IntStart + IntRow * (IntEnd - IntStart + 1)
                Dim IntSources As New Dictionary(Of Integer, List(Of Integer))
                For IntPos As Integer = IntBase To IntBase + IntEnd - IntStart
                    ' Every item of the row is reset here, so values from an earlier call do not
                    ' carry over. Each item also gets an empty list of dependent amounts.
                    Items(IntPos).Bln_SetConditions = True
                    Items(IntPos).Int_AutoCalcSourceIndexNo = Nothing
                    IntSources(IntPos) = New List(Of Integer)
                Next
                '貸し服の伝票の金額は伝票の独自の計算（条件設定だけ）
                If IntVal_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi Then Continue For
                Dim IntDone As New List(Of Integer)
                For IntCalc As Integer = 0 To StrCst_AutoCalc.GetLength(0) - 1
                    Dim IntC As Integer = IntCalc
                    ' These are the row positions of the amount, unit price and quantity named in
                    ' formula IntC. A field missing from the row gives -1.
                    Dim IntPosOf() As Integer = Enumerable.Range(0, 3).Select(Function(i) If(IntFields.ContainsKey(StrCst_AutoCalc(IntC, i)), IntBase + IntFields(StrCst_AutoCalc(IntC, i)), -1)).ToArray
                    ' A formula is skipped if any of its three fields is missing, or if an earlier
                    ' formula already claimed the amount. So GenkaKin uses GenkaTanka when the row
                    ' has it, and Tanka only otherwise.
                    If IntPosOf.Contains(-1) OrElse IntDone.Contains(IntPosOf(0)) Then Continue For
                    IntDone.Add(IntPosOf(0))
                    With Items(IntPosOf(0))
                        ' The amount is computed from the unit price, then the quantity.
                        .Int_AutoCalcItemIndex = {IntPosOf(1), IntPosOf(2)}
                        '計算式は項目毎（項目の後の式、最後の項目の式は使わない）
                        .Int_AutoCalcItemFormulaNo = {NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_FormulaNo.Formula_Plus}
                        ' The amount is rounded and the tax is calculated again after each
                        ' calculation.
                        .Bln_CheckHasuu = True
                        .Bln_TaxCalc = True
                        '訂正数と数量の組
                        .Bln_CheckTotalTeisei = StrCst_AutoCalc(IntCalc, 2) = "TeiseiSuu" AndAlso IntFields.ContainsKey("Suu")
                        ' For the corrected amounts the sub-calculation uses the same unit price
                        ' with the row's Suu position; for every other amount it stays Nothing.
                        .Int_AutoCalcSubItemIndex = If(.Bln_CheckTotalTeisei, {IntPosOf(1), IntBase + IntFields("Suu")}, Nothing)
                        ' Each source item records the amount it feeds, so editing a unit price or
                        ' quantity can recalculate every amount that uses it. The Contains check
                        ' stops duplicates when the unit price appears in both lists.
                        For Each IntSource As Integer In .Int_AutoCalcItemIndex.Concat(If(.Int_AutoCalcSubItemIndex, New Integer() {}))
                            If Not IntSources(IntSource).Contains(IntPosOf(0)) Then IntSources(IntSource).Add(IntPosOf(0))
                        Next
                    End With
                Next
                For Each IntSource As Integer In IntSources.Keys
                    ' Only items that feed some amount get an array. The others keep the Nothing
                    ' set in the reset.
                    If IntSources(IntSource).Count > 0 Then Items(IntSource).Int_AutoCalcSourceIndexNo = IntSources(IntSource).ToArray
                Next
            Next
        End With
    End Sub

#Region "終了"
    ''' <summary>Releases the program's shared objects at its end.</summary>
    Public Sub Pg_End_Dispose()
        ' The shared references are cleared so the objects can be released; nothing here calls
        ' Dispose on them.
        ClsPub_DataFile = Nothing
        ClsPub_Table = Nothing
        ClsPub_SystemTableWrite = Nothing
        If ClsPub_PgImage IsNot Nothing AndAlso ClsPub_PgImage.IMGList IsNot Nothing Then
            ' The ImageList holds window handles, so it is disposed. Setting it to Nothing
            ' afterwards makes a second call skip this block.
            ClsPub_PgImage.IMGList.Dispose()
            ClsPub_PgImage.IMGList = Nothing
        End If
    End Sub
#End Region

#Region "設定ファイル"
    ''' <summary>
    ''' Reads the program and system INI files into ClsRef_PgInfo. A setting missing from the files
    ''' keeps the value it has.
    ''' </summary>
    Public Sub ReadProgramIni(ByVal StrVal_ProgramIni As String, ByVal StrVal_SystemIni As String, ByRef ClsRef_PgInfo As NSDPgInfo)
        ' ByRef lets a Nothing argument be replaced by a new object that the caller then sees.
        If ClsRef_PgInfo Is Nothing Then ClsRef_PgInfo = New NSDPgInfo
        Dim Pg As Dictionary(Of String, String) = IniRead(StrVal_ProgramIni)
        Dim Sys As Dictionary(Of String, String) = IniRead(StrVal_SystemIni)
        Dim s As String = Nothing
        With ClsRef_PgInfo
            ' A relative folder such as Data becomes Data under the exe's folder. Path.Combine
            ' keeps an absolute folder as it stands.
            If Sys.TryGetValue("System\SystemDataFolder", s) Then .Str_SystemDataFolder = IO.Path.Combine(GetAppPath(), s)
            If Sys.TryGetValue("System\SystemClientDataFolder", s) Then .Str_SystemClientDataFolder = IO.Path.Combine(GetAppPath(), s)
            With .Cls_SystemInfo
                ' Each IniBool and IniInt call passes the current value as its default, so a
                ' missing or unreadable key keeps that value.
                .Bln_PgEndMsg = IniBool(Pg, "Program\PgEndMsg", .Bln_PgEndMsg)
                .Bln_LastDataInputWrite = IniBool(Pg, "Program\LastDataInputWrite", .Bln_LastDataInputWrite)
                .Bln_ChangeWriteNewPrintData = IniBool(Pg, "Program\ChangeWriteNewPrintData", .Bln_ChangeWriteNewPrintData)
                .Bln_DenpyouNoAutoSetting = IniBool(Sys, "Denpyou\DenpyouNoAutoSetting", .Bln_DenpyouNoAutoSetting)
                ' Only a numeric value is taken here. Text such as "six" leaves the digit count
                ' unchanged.
                .Int_DenpyouNoAutoSettingKetaNo = IniInt(Sys, "Denpyou\DenpyouNoAutoSettingKetaNo", .Int_DenpyouNoAutoSettingKetaNo)
                .Bln_DenpyouNoAutoSettingZero = IniBool(Sys, "Denpyou\DenpyouNoAutoSettingZero", .Bln_DenpyouNoAutoSettingZero)
                With .Cls_SystemCliantInfo
                    .Cls_DispSize.Int_DispSize = IniInt(Pg, "Client\DispSize", .Cls_DispSize.Int_DispSize)
                    .Cls_DispSize.Int_InputTextSize = IniInt(Pg, "Client\InputTextSize", .Cls_DispSize.Int_InputTextSize)
                    .Int_GetPrint_Csv_ColDispStyle = IniInt(Pg, "Client\GetPrint_Csv_ColDispStyle", .Int_GetPrint_Csv_ColDispStyle)
                    .Int_UriagesyuukeiOutStyle = IniInt(Pg, "Client\UriagesyuukeiOutStyle", .Int_UriagesyuukeiOutStyle)
                    .Int_UriagesyuukeiOutExcel_Ornament = IniInt(Pg, "Client\UriagesyuukeiOutExcel_Ornament", .Int_UriagesyuukeiOutExcel_Ornament)
                    If Pg.TryGetValue("Client\CommandLineBat_DataLayoutFileName", s) Then .Str_CommandLineBat_DataLayoutFileName = s
                    If Pg.TryGetValue("Client\CommandLineBat_DataFile", s) Then .Str_CommandLineBat_DataFile = s
                    With .Cls_SystemColorInfo
                        ' FromHtml reads the "#RRGGBB" or colour-name text that WriteProgramIni
                        ' writes with ToHtml, so saved colours read back the same.
                        If Pg.TryGetValue("Color\InputTextBackColor", s) Then .Color_InputTextBackColor = ColorTranslator.FromHtml(s)
                        If Pg.TryGetValue("Color\TitleForColor", s) Then .Color_TitleForColor = ColorTranslator.FromHtml(s)
                        If Pg.TryGetValue("Color\TextForColor", s) Then .Color_TextForColor = ColorTranslator.FromHtml(s)
                    End With
                End With
                ' The INI key name is the field name without its first eight characters;
                ' WriteProgramIni uses the same rule, so the two stay matched. Enum.Parse ignores
                ' case, so "f5" gives Keys.F5, and it throws on a name that is not a key.
                For Each Fld As Reflection.FieldInfo In GetType(ClsSystemMain.NSDPgSystemKeyInfo).GetFields()
                    If Pg.TryGetValue("Key\" & Fld.Name.Substring(8), s) Then Fld.SetValue(.Cls_SystemKeyInfo, [Enum].Parse(GetType(Keys), s, True))
                Next
                Dim Tax As New List(Of ClsSystemMain.NSDPgSystemTaxItemInfo)
                ' Tax entries are read as Item0, Item1 and so on, and the loop stops at the first
                ' missing number. Each value must hold at least four comma-separated parts: the
                ' date text and three rates.
                Do While Sys.TryGetValue("Tax\Item" & Tax.Count, s)
                    Dim Val() As String = s.Split(","c)
                    Dim Item As New ClsSystemMain.NSDPgSystemTaxItemInfo
                    Item.Str_YMD = Val(0).Trim
                    ' A rate that is not a number becomes 0 through ConvertDecial rather than
                    ' throwing.
                    Item.Sng_Ritu1 = CSng(Mdl_LowLevelFunction.ConvertDecial(Val(1)))
                    Item.Sng_Ritu2 = CSng(Mdl_LowLevelFunction.ConvertDecial(Val(2)))
                    Item.Sng_Ritu3 = CSng(Mdl_LowLevelFunction.ConvertDecial(Val(3)))
                    Tax.Add(Item)
                Loop
                ' When the INI has no tax entries, the existing tax table is kept rather than
                ' emptied.
                If Tax.Count > 0 Then .Cls_TaxInfo.Cls_Item = Tax.ToArray
                ' Section DayPcDate0, DayPcDate1 and so on match the array's indexes. Index 4, for
                ' example, is the PC_Day_Purchase slip header kind.
                For i As Integer = 0 To .Cls_DayPcDateInfo.Length - 1
                    Dim Sec As String = "DayPcDate" & i & "\"
                    With .Cls_DayPcDateInfo(i)
                        .Bln_DayPcDateTime = IniBool(Sys, Sec & "DayPcDateTime", .Bln_DayPcDateTime)
                        .Bln_Day2InitTime = IniBool(Sys, Sec & "Day2InitTime", .Bln_Day2InitTime)
                        .Bln_Day2PcDateTime = IniBool(Sys, Sec & "Day2PcDateTime", .Bln_Day2PcDateTime)
                        .Bln_Day3InitTime = IniBool(Sys, Sec & "Day3InitTime", .Bln_Day3InitTime)
                        ' The DayNAddDays values are kept in element 2 of the text box index
                        ' arrays; elements 0 and 1 are not read from the INI.
                        .IntCls_SetDay2_TextBoxIndex(2) = IniInt(Sys, Sec & "Day2AddDays", .IntCls_SetDay2_TextBoxIndex(2))
                        .IntCls_SetDay3_TextBoxIndex(2) = IniInt(Sys, Sec & "Day3AddDays", .IntCls_SetDay3_TextBoxIndex(2))
                        .Int_SeikyuTaisyouDay = IniInt(Sys, Sec & "SeikyuTaisyouDay", .Int_SeikyuTaisyouDay)
                        .Int_TaxTaisyouDay = IniInt(Sys, Sec & "TaxTaisyouDay", .Int_TaxTaisyouDay)
                        .Int_HasuuStyle = IniInt(Sys, Sec & "HasuuStyle", .Int_HasuuStyle)
                        .Bln_KashiDenpyouTankaChange = IniBool(Sys, Sec & "KashiDenpyouTankaChange", .Bln_KashiDenpyouTankaChange)
                    End With
                Next
            End With
        End With
    End Sub

    ''' <summary>
    ''' Saves ClsVal_PgInfo's client settings into the program INI. The system INI is not written
    ''' (every caller passes BlnVal_ProgramOnly True; the shared settings are edited there by hand).
    ''' </summary>
    Public Sub WriteProgramIni(ByVal ClsVal_PgInfo As NSDPgInfo, ByVal StrVal_ProgramIni As String, ByVal StrVal_SystemIni As String, ByVal BlnVal_ProgramOnly As Boolean)
        Dim Pg As New Dictionary(Of String, String)
        With ClsVal_PgInfo.Cls_SystemInfo
            ' Booleans are written as "True" or "False", which CBool2 reads back through
            ' Boolean.TryParse.
            Pg("Program\PgEndMsg") = .Bln_PgEndMsg.ToString
            Pg("Program\LastDataInputWrite") = .Bln_LastDataInputWrite.ToString
            Pg("Program\ChangeWriteNewPrintData") = .Bln_ChangeWriteNewPrintData.ToString
            With .Cls_SystemCliantInfo
                Pg("Client\DispSize") = .Cls_DispSize.Int_DispSize.ToString
                Pg("Client\InputTextSize") = .Cls_DispSize.Int_InputTextSize.ToString
                Pg("Client\GetPrint_Csv_ColDispStyle") = .Int_GetPrint_Csv_ColDispStyle.ToString
                ' Enum settings are saved as numbers, so IniInt can read them back and
                ' SetDefaultPgInfo can range-check them.
                Pg("Client\UriagesyuukeiOutStyle") = CInt(.Int_UriagesyuukeiOutStyle).ToString
                Pg("Client\UriagesyuukeiOutExcel_Ornament") = CInt(.Int_UriagesyuukeiOutExcel_Ornament).ToString
                ' A Nothing path is written as an empty value, because IniWrite joins it with &
                ' and Nothing joins as "". It therefore reads back as "", not Nothing.
                Pg("Client\CommandLineBat_DataLayoutFileName") = .Str_CommandLineBat_DataLayoutFileName
                Pg("Client\CommandLineBat_DataFile") = .Str_CommandLineBat_DataFile
                Pg("Color\InputTextBackColor") = ColorTranslator.ToHtml(.Cls_SystemColorInfo.Color_InputTextBackColor)
                Pg("Color\TitleForColor") = ColorTranslator.ToHtml(.Cls_SystemColorInfo.Color_TitleForColor)
                Pg("Color\TextForColor") = ColorTranslator.ToHtml(.Cls_SystemColorInfo.Color_TextForColor)
            End With
            ' This uses the same eight-character trim as ReadProgramIni, and each key is saved
            ' under its Keys name.
            For Each Fld As Reflection.FieldInfo In GetType(ClsSystemMain.NSDPgSystemKeyInfo).GetFields()
                Pg("Key\" & Fld.Name.Substring(8)) = Fld.GetValue(.Cls_SystemKeyInfo).ToString
            Next
        End With
        IniWrite(StrVal_ProgramIni, Pg)
    End Sub

    ''' <summary>The entries of an INI file keyed "Section\Key" (case ignored); empty when the file is missing.</summary>
    Friend Function IniRead(ByVal StrVal_File As String) As Dictionary(Of String, String)
        ' OrdinalIgnoreCase lets "client\dispsize" find an entry written as [Client] DispSize.
        Dim Rtn As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Not Mdl_FileFolder.IsFile(StrVal_File) Then Return Rtn
        ' Entries that appear before any section header are stored under the empty section, as
        ' "\Key".
        Dim Sec As String = ""
        For Each StrLine As String In IO.File.ReadAllLines(StrVal_File, Text.Encoding.UTF8)
            Dim s As String = StrLine.Trim
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                Sec = s.Substring(1, s.Length - 2).Trim
            ElseIf s.IndexOf("="c) > 0 AndAlso Not s.StartsWith(";") Then
                ' The line is split at its first "=", so a value may itself contain "=". For
                ' example, " DispSize = 1 " under [Client] gives "Client\DispSize" = "1".
                Rtn(Sec & "\" & s.Substring(0, s.IndexOf("="c)).Trim) = s.Substring(s.IndexOf("="c) + 1).Trim
            End If
        Next
        Return Rtn
    End Function

    ''' <summary>Sets the given "Section\Key" entries in an INI file, keeping its other lines and comments.</summary>
    Friend Sub IniWrite(ByVal StrVal_File As String, ByVal ClsVal_Values As Dictionary(Of String, String))
        Dim Lines As New List(Of String)
        If Mdl_FileFolder.IsFile(StrVal_File) Then Lines.AddRange(IO.File.ReadAllLines(StrVal_File, Text.Encoding.UTF8))
        ' This works on a copy with case-insensitive keys, so the caller's dictionary is not
        ' changed as entries are used up.
        Dim Todo As New Dictionary(Of String, String)(ClsVal_Values, StringComparer.OrdinalIgnoreCase)
        Dim Sec As String = ""
        Dim i As Integer = 0
        Do
            ' The loop runs one step past the last line, with s as Nothing, to flush the entries
            ' that are still pending for the final section.
            Dim s As String = If(i < Lines.Count, Lines(i).Trim, Nothing)
            ' At a header, or at the end of the file, the pending keys of the section just
            ' finished are inserted before that point, so they land at the end of their own
            ' section.
            If s Is Nothing OrElse (s.StartsWith("[") AndAlso s.EndsWith("]")) Then
                '節の終わりで、その節の残りの項目を追加する
                Dim Rest As List(Of String) = Todo.Keys.Where(Function(k) k.StartsWith(Sec & "\", StringComparison.OrdinalIgnoreCase)).ToList
                For Each k As String In Rest
                    ' Each insert pushes the header down one line, and i moves with it, so the
                    ' header is handled next as the new section.
                    Lines.Insert(i, k.Substring(Sec.Length + 1) & "=" & Todo(k))
                    Todo.Remove(k)
                    i += 1
                Next
                If s Is Nothing Then Exit Do
                Sec = s.Substring(1, s.Length - 2).Trim
            ElseIf s.IndexOf("="c) > 0 AndAlso Not s.StartsWith(";") Then
                Dim k As String = Sec & "\" & s.Substring(0, s.IndexOf("="c)).Trim
                If Todo.ContainsKey(k) Then
                    ' The existing line is rebuilt as key=value, so its original indentation and
                    ' spacing around "=" are lost. Comment lines elsewhere stay as they are.
                    Lines(i) = s.Substring(0, s.IndexOf("="c)).Trim & "=" & Todo(k)
                    Todo.Remove(k)
                End If
            End If
            i += 1
        Loop
        ' Any keys still pending belong to sections the file does not have, so they are added as
        ' new sections at the end. Each key must contain "\", or Substring is given -1.
        For Each Grp In Todo.Keys.GroupBy(Function(k) k.Substring(0, k.IndexOf("\"c)))
            Lines.Add("[" & Grp.Key & "]")
            For Each k As String In Grp
                Lines.Add(k.Substring(Grp.Key.Length + 1) & "=" & Todo(k))
            Next
        Next
        ' CreateDirectory does nothing when the folder exists, and it creates the Settings folder
        ' the first time anything is saved.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(StrVal_File)))
        ' The whole file is rewritten in UTF-8, the same encoding IniRead uses.
        IO.File.WriteAllLines(StrVal_File, Lines, Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' A key that is present but cannot be read as a Boolean also falls back to the default,
    ''' through CBool2.
    ''' </summary>
    Private Function IniBool(ByVal ClsVal_Ini As Dictionary(Of String, String), ByVal StrVal_Key As String, ByVal BlnVal_Default As Boolean) As Boolean
        Dim s As String = Nothing
        If ClsVal_Ini.TryGetValue(StrVal_Key, s) Then Return CBool2(s, BlnVal_Default)
        Return BlnVal_Default
    End Function

    Private Function IniInt(ByVal ClsVal_Ini As Dictionary(Of String, String), ByVal StrVal_Key As String, ByVal IntVal_Default As Integer) As Integer
        Dim s As String = Nothing
        ' The IsNumeric check sends text to the default, but ConvertInt32 truncates decimals. For
        ' example, "3.7" gives 3, and "99999999999" is out of range and gives 0, not the default.
        If ClsVal_Ini.TryGetValue(StrVal_Key, s) AndAlso IsNumeric(s) Then Return Mdl_LowLevelFunction.ConvertInt32(s)
        Return IntVal_Default
    End Function
#End Region

End Module

Namespace NSDPGName
    ''' <summary>
    ''' This class only holds NSD_OK_CLIENT_STYLE, the type of IsSetOkMainDataFolder's third
    ''' parameter.
    ''' </summary>
    Public Class NSD_ANY_CLIENT
        ''' <summary>Which client the data folder check accepts.</summary>
        Public Enum NSD_OK_CLIENT_STYLE
            ''' <summary>Any client: only the folder is checked.</summary>
            STYLE_NoCheck
        End Enum
    End Class
End Namespace
