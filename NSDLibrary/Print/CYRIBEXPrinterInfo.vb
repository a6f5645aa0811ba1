''' <summary>
''' プリンターの設定（印刷パターン毎）と印刷の実行状態、それらとレイアウトのファイル（プリンター情報フォルダの
''' PrinterLayOut.xml と PrinterSetting.xml）への読み書き
''' </summary>
Public Class CYRIBEXPrinterInfo

    ''' <summary>印刷パターンの数（印刷パターンのコンボの項目数）</summary>
    Public Const Int_PatternCount As Integer = 11
    ''' <summary>
    ''' Both names are joined to the folder passed to the read and write methods, and each file
    ''' holds one XML array of per-pattern entries.
    ''' </summary>
    Public Const StrCls_LayOutFileName As String = "PrinterLayOut.xml"
    Public Const StrCls_SettingFileName As String = "PrinterSetting.xml"

    ''' <summary>印刷パターン1つのプリンター設定</summary>
    Public Class SettingInfo
        ''' <summary>印刷するプリンター（空は未設定）</summary>
        Public Str_PrinterName As String = ""
        ''' <summary>伝票1枚ずつ別に印刷する</summary>
        Public Bln_PrintUnitOneData As Boolean
        ''' <summary>印刷の前にプレビューを出す</summary>
        Public Bln_Preview As Boolean

        ''' <summary>
        ''' A shallow copy is enough here: the fields are a string and two Booleans, so changing the
        ''' copy's fields leaves the original's alone.
        ''' </summary>
        Public Function Clone() As SettingInfo
            Return DirectCast(MemberwiseClone(), SettingInfo)
        End Function
    End Class

    ''' <summary>伝票の型（伝票排他番号）1つの印刷の実行状態</summary>
    Public Class RunInfoEntry
        Public Enum CYRIBEX_PrintRun_Mode
            Run_None = 0
            Run_PrinterPrint = 1
            Run_Preview = 2
        End Enum
        Public Int_PatternNo As Integer
        ''' <summary>用紙（専用伝票）の名称</summary>
        Public Str_DenpyouPaperName As String
        ''' <summary>
        ''' A new entry starts as Run_None.
        ''' </summary>
        Public Int_RunMode As CYRIBEX_PrintRun_Mode = CYRIBEX_PrintRun_Mode.Run_None
    End Class

    ''' <summary>伝票種類1つの、伝票の型毎の印刷の実行状態（型の名称の一覧から作る）</summary>
    Public Class RunInfo
        Private ReadOnly ClsCls_Entry As New List(Of RunInfoEntry)
        Private ReadOnly StrCls_PaperName As ArrayList

        Public Sub New(ByVal StrVal_PaperName As ArrayList)
            ' The list is kept by reference, so names changed in it later still reach entries not
            ' yet created.
            StrCls_PaperName = StrVal_PaperName
        End Sub

        Public ReadOnly Property Cls_RunInfo(ByVal IntVal_No As Integer) As RunInfoEntry
            Get
                ' Entries are made on demand up to the asked index. On an empty list, index 3 adds
                ' entries 0 to 3, each named from the paper name at the same position, or "" when
                ' the list is Nothing or too short. Later calls return the same objects. A
                ' negative index adds nothing and fails at the lookup.
                Do While ClsCls_Entry.Count <= IntVal_No
                    Dim IntNo As Integer = ClsCls_Entry.Count
                    ClsCls_Entry.Add(New RunInfoEntry With {.Str_DenpyouPaperName = If(StrCls_PaperName IsNot Nothing AndAlso IntNo < StrCls_PaperName.Count, CStr(StrCls_PaperName(IntNo)), "")})
                Loop
                Return ClsCls_Entry(IntVal_No)
            End Get
        End Property
    End Class

    ''' <summary>レイアウト（パターン毎）を書く。IntVal_PatternNo が -1 なら全パターン、それ以外はそのパターンだけ書き換える</summary>
    Public Sub WriteInfo_PrinterLayOut(ByVal StrVal_Folder As String, ByVal IntVal_PatternNo As Integer, ByVal ClsVal_List() As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo)
        WriteList(IO.Path.Combine(StrVal_Folder, StrCls_LayOutFileName), IntVal_PatternNo, ClsVal_List)
    End Sub

    ''' <summary>プリンター設定（パターン毎）を書く。IntVal_PatternNo は WriteInfo_PrinterLayOut と同じ</summary>
    Public Sub WriteInfo_PrinterSetting(ByVal StrVal_Folder As String, ByVal IntVal_PatternNo As Integer, ByVal ClsVal_List() As SettingInfo)
        WriteList(IO.Path.Combine(StrVal_Folder, StrCls_SettingFileName), IntVal_PatternNo, ClsVal_List)
    End Sub

    ''' <summary>レイアウトを読む。ファイルに無いパターンは ClsVal_Init の複製</summary>
    Public Function ReadInfo_PrinterLayOut(ByVal StrVal_Folder As String, ByVal ClsVal_Init As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo) As CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo()
        ' Each missing pattern gets its own clone, so editing one does not change the others or
        ' ClsVal_Init.
        Return ReadList(IO.Path.Combine(StrVal_Folder, StrCls_LayOutFileName), Function() DirectCast(ClsVal_Init.Clone, CYRIBEXPrinterPrintInfo.CYRIBEX_P_LayoutInfo))
    End Function

    ''' <summary>プリンター設定を読む。ファイルに無いパターンは未設定</summary>
    Public Function ReadInfo_PrinterSetting(ByVal StrVal_Folder As String) As SettingInfo()
        Return ReadList(IO.Path.Combine(StrVal_Folder, StrCls_SettingFileName), Function() New SettingInfo)
    End Function

    Private Shared Sub WriteList(Of T As Class)(ByVal StrVal_File As String, ByVal IntVal_PatternNo As Integer, ByVal ClsVal_List() As T)
        Dim ClsAll() As T = ClsVal_List
        ' For a single pattern, the file is read first so the other patterns keep what was saved.
        ' If the file is missing, every empty slot is filled with the same given entry: saving
        ' pattern 2 alone writes its settings into all 11 slots.
        If IntVal_PatternNo >= 0 Then
            ClsAll = ReadList(Of T)(StrVal_File, Function() ClsVal_List(IntVal_PatternNo))
            ClsAll(IntVal_PatternNo) = ClsVal_List(IntVal_PatternNo)
        End If
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(StrVal_File))
        ' FileMode.Create replaces any older file. With pattern -1, the array is written at
        ' whatever length it has.
        Using ClsStream As New IO.FileStream(StrVal_File, IO.FileMode.Create)
            Call New Xml.Serialization.XmlSerializer(GetType(T())).Serialize(ClsStream, ClsAll)
        End Using
    End Sub

    Private Shared Function ReadList(Of T As Class)(ByVal StrVal_File As String, ByVal FncNew As Func(Of T)) As T()
        ' The result always has Int_PatternCount entries. A longer file is cut to 11, and a
        ' shorter one, a Nothing element or a missing file is filled from FncNew.
        Dim ClsRet(Int_PatternCount - 1) As T
        If IO.File.Exists(StrVal_File) Then
            ' Nothing here catches an open or Deserialize error; it reaches the caller.
            Using ClsStream As New IO.FileStream(StrVal_File, IO.FileMode.Open, IO.FileAccess.Read)
                Dim ClsRead() As T = DirectCast(New Xml.Serialization.XmlSerializer(GetType(T())).Deserialize(ClsStream), T())
                Array.Copy(ClsRead, ClsRet, Math.Min(ClsRead.Length, ClsRet.Length))
            End Using
        End If
        For IntLoop As Integer = 0 To ClsRet.Length - 1
            If ClsRet(IntLoop) Is Nothing Then ClsRet(IntLoop) = FncNew()
        Next
        Return ClsRet
    End Function

End Class
