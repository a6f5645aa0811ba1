Imports Xunit

Public Class ModulesTest
    Implements IDisposable

    Private ReadOnly StrDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "ModulesTest_" & Guid.NewGuid.ToString("N"))).FullName

    Private Function TempFile(ByVal StrName As String) As String
        Return IO.Path.Combine(StrDir, StrName)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(StrDir, True)
    End Sub

    <Fact>
    Public Sub ProgramIni_RoundTrip_KeepsSettingsAndOtherLines()
        Dim StrPg As String = TempFile("Pg.ini")
        Dim StrSys As String = TempFile("System.ini")
        IO.File.WriteAllLines(StrPg, {"; note", "[Client]", "Other=1", "DispSize=0"})
        IO.File.WriteAllLines(StrSys, {"[System]", "SystemDataFolder=Data", "[Tax]", "Item0=2019/10/01,10,8,0"})

        Dim ClsOut As New NSDPgInfo
        With ClsOut.Cls_SystemInfo
            .Bln_PgEndMsg = False
            .Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize = 2
            .Cls_SystemCliantInfo.Int_UriagesyuukeiOutStyle = ClsSystemMain.NSD_PG_OutStyle.Style_Excel
            .Cls_SystemCliantInfo.Str_CommandLineBat_DataFile = "C:\d\a=b.csv"
            .Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor = Color.FromArgb(1, 2, 3)
            .Cls_SystemKeyInfo.Int_Key_LastData = Keys.Control Or Keys.End
        End With
        WriteProgramIni(ClsOut, StrPg, StrSys, True)

        Dim ClsIn As NSDPgInfo = Nothing
        ReadProgramIni(StrPg, StrSys, ClsIn)
        With ClsIn.Cls_SystemInfo
            Assert.False(.Bln_PgEndMsg)
            Assert.Equal(2, .Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)
            Assert.Equal(ClsSystemMain.NSD_PG_OutStyle.Style_Excel, .Cls_SystemCliantInfo.Int_UriagesyuukeiOutStyle)
            Assert.Equal("C:\d\a=b.csv", .Cls_SystemCliantInfo.Str_CommandLineBat_DataFile)
            Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb, .Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor.ToArgb)
            Assert.Equal(Keys.Control Or Keys.End, .Cls_SystemKeyInfo.Int_Key_LastData)
            Assert.Equal(10.0F, .Cls_TaxInfo.Cls_Item(0).Sng_Ritu1)
        End With
        '相対パスは実行ファイルのフォルダから
        Assert.Equal(IO.Path.Combine(GetAppPath(), "Data"), ClsIn.Str_SystemDataFolder)
        Dim StrLines() As String = IO.File.ReadAllLines(StrPg)
        Assert.Equal("; note", StrLines(0))
        Assert.Contains("Other=1", StrLines)
        Assert.Single(StrLines, Function(l) l.StartsWith("DispSize="))
        Assert.Equal(4, IO.File.ReadAllLines(StrSys).Length)   'システムINIは書き込まない
    End Sub

    <Fact>
    Public Sub MeisaiIndex_FirstRowAndRowCount()
        Dim Styles() As Integer = {0, 0, 1, 1, 1, 1, 1, 1, 2}
        Dim CtrlNo() As Integer = {0, 1, 0, 1, 2, 0, 1, 2, 0}
        Dim Csv As New NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
        Csv.Cls_DataChangeInfo = New NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo
        Csv.Cls_DataChangeInfo.Cls_ItemList = Enumerable.Range(0, Styles.Length).Select(Function(i) New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item With {
            .HeaderStyle = CType(Styles(i), NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE), .HeaderStyleCtrlIndex = CtrlNo(i)}).ToArray
        Init_SetAutoCalcInfo_MeisaiIndex(Csv, NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Unknown)
        Assert.Equal({2, 4, 2}, {Csv.IntCls_Meisai_1StartIndex, Csv.IntCls_Meisai_1EndIndex, Csv.IntCls_MaxMeisaiGyouCount})
    End Sub

    <Fact>
    Public Sub Csv_ReadsQuotedFieldsWithDelimiter()
        Dim StrFile As String = TempFile("a.csv")
        IO.File.WriteAllText(StrFile, "a,""b,c"",""say """"hi""""""," & vbCrLf & "2行目" & vbCrLf)
        Using Csv As New NSDCsv
            Dim StrData() As String = Nothing
            Csv.DataRead_Init(StrFile, ",")
            Assert.True(Csv.DataRead_OnwLine(StrData))
            Assert.Equal(4, StrData.Length)
            Assert.Equal("b,c", StrData(1))
            Assert.Equal("say ""hi""", StrData(2))
            Assert.True(Csv.DataRead_OnwLine(StrData))
            Assert.Equal("2行目", StrData(0))
            Assert.False(Csv.DataRead_OnwLine(StrData))
            Assert.Null(StrData)
        End Using
    End Sub

    <Fact>
    Public Sub Csv_ReadsInGivenEncoding_AndWritesBack()
        Dim Enc As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")
        Dim StrFile As String = TempFile("sjis.csv")
        Using Csv As New NSDCsv
            Csv.Encode = Enc
            Csv.Path = StrFile
            Csv.BeforeZeroNumericAddQuote = True
            Csv.CsvFileOpen("")
            Csv.WriteData(Nothing, {"売上", "0012", "12", "a""b"}, Nothing, 0)
            Csv.CsvFileClose()
        End Using
        Assert.Equal("""売上"",""0012"",12,""a""""b""", Enc.GetString(IO.File.ReadAllBytes(StrFile)).TrimEnd)
        Using Csv As New NSDCsv
            Dim StrData() As String = Nothing
            Csv.Encode = Enc
            Csv.DataRead_Init(StrFile, ",")
            Assert.True(Csv.DataRead_OnwLine(StrData))
            Assert.Equal({"売上", "0012", "12", "a""b"}, StrData)
        End Using
    End Sub

    <Fact>
    Public Sub Convert_RangeAndFraction()
        Assert.Equal(0, ConvertInt32("3000000000"))
        Assert.Equal(3000000000L, ConvertInt64("3000000000"))
        Assert.Equal(0L, ConvertInt64("99999999999999999999"))
        Assert.Equal(-12, ConvertInt32(" -12.9 "))
        Assert.Equal(1234D, ConvertDecial("1,234"))
        Assert.True(CBool2("1", False))
        Assert.False(CBool2("False", True))
        Assert.True(CBool2("x", True))
        Assert.Equal("", NSDSubstring("/F:", 3, 0))
        Assert.Equal("ab", NSDSubstring("/F:ab", 3, 0))
    End Sub

    <Fact>
    Public Sub Licence_RefusesEveryKey()
        '契約後の状態から始める（ゲートの内側）
        ClsPub_PG_RUN_INFO.Int32_Priority01 = SYSTEM_KIND.SS_List
        BlnPub_SampleProgram = True
        Assert.False(Fnc_RegInputShow(Now, 76348539, 34684753, False, False))
        Assert.Equal(0, ClsPub_PG_RUN_INFO.Int32_Priority01)
        Assert.False(BlnPub_SampleProgram)
    End Sub

End Class
