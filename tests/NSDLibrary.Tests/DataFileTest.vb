Imports Xunit

Public Class DataFileTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder name, which
    ''' Dispose removes.
    ''' </summary>
    Private ReadOnly StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "DataFileTest_" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The folder exists only if NewDataFile ran, hence the check.
        If IO.Directory.Exists(StrFolder) Then IO.Directory.Delete(StrFolder, True)
    End Sub

    Private Function NewDataFile() As NSDDataFile
        IO.Directory.CreateDirectory(StrFolder)
        ' The shipped SystemData files are copied so writes go to the copies, leaving the files
        ' beside the test binaries unchanged.
        For Each StrFile As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SystemData"))
            IO.File.Copy(StrFile, IO.Path.Combine(StrFolder, IO.Path.GetFileName(StrFile)))
        Next
        Return New NSDDataFile(StrFolder)
    End Function

    Private Shared Function NewSlip(ByVal ClsVal_File As NSDDataFile, ByVal IntVal_Lines As Integer, ByVal Int64Val_HeaderNo As Long) As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
        Dim ClsTable As New NSDSystemTable
        ' Header kind 4 gives the type used as NSDTbl_Uriage_Header_Kashi_Info; the first test
        ' expects its data style to read back as STYLE_Kashi.
        Dim ClsHeader As NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info = ClsTable.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageDenpyou, 4)
        ClsHeader.Str_CustomerLinkNo = "3"
        ClsHeader.Date_SeikyuDay = #5/31/2026#
        ClsHeader.Str_TotalBaika = "1500"
        ' The partner slip number is filled automatically, six digits padded with zeros, which the
        ' first test reads back as 000002 for the second slip.
        Dim ClsSlip As New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO With {
            .Cls_HeaerData = {ClsHeader}, .Int64_HeaderRecodeNo = {Int64Val_HeaderNo},
            .Int_HeaderFileNo = {NSDSystemTable.TableNo.Tbl_UriageDenpyou}, .Int_MeisaiFileNo = {NSDSystemTable.TableNo.Tbl_UriageMeisai},
            .Str_DenpyouNoField = "Str_JisyaDenpyouNo", .Str_HeaderMeisaiId_Field = "Str_DenpyouMeisaiID", .Str_MeisaiHeaderId_Field = "Str_DenpyouAtamagakiID",
            .Str_Aitesaki_DenpyouNo_Field = {"Str_AitesakiDenpyouNo"}, .Bln_Aitesaki_DenpyouNoAutoSetting = True,
            .Int_Aitesaki_DenpyouNoAutoSettingKetaNo = 6, .Bln_Aitesaki_DenpyouNoAutoSettingZero = True}
        ' ReDim gives IntVal_Lines elements; each line is numbered from 1 and named 品 plus its
        ' zero-based index.
        ReDim ClsSlip.Cls_MeisaiData(IntVal_Lines - 1)
        For IntLoopCnt As Integer = 0 To IntVal_Lines - 1
            ClsSlip.Cls_MeisaiData(IntLoopCnt) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info With {.Str_GyouNo = CStr(IntLoopCnt + 1), .Str_HinName = "品" & IntLoopCnt}
        Next
        Return ClsSlip
    End Function

    Private Shared Function ReadSlip(ByVal ClsVal_File As NSDDataFile, ByVal Int64Val_HeaderNo As Long) As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
        Dim ClsRead As New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO With {
            .Int64_HeaderRecodeNo = {Int64Val_HeaderNo}, .Int_HeaderFileNo = {NSDSystemTable.TableNo.Tbl_UriageDenpyou},
            .Int_MeisaiFileNo = {NSDSystemTable.TableNo.Tbl_UriageMeisai}, .Str_HeaderMeisaiId_Field = "Str_DenpyouMeisaiID"}
        ' Fails the test at once if the read returns False, so callers get a filled object.
        Assert.True(ClsVal_File.Read_DenpyouFile(ClsRead, 0, NSDDataFile.NSD_DENPYOU_READ_STYLE.STYLE_HEADER_AND_MEISAI))
        Return ClsRead
    End Function

    <Fact>
    Public Sub WrittenSlipReadsBackWithItsLinesAndNumber()
        Dim ClsFile As NSDDataFile = NewDataFile()
        Assert.True(ClsFile.Write_DenpyouFile(NewSlip(ClsFile, 1, 0), 0))
        Dim ClsSlip As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = NewSlip(ClsFile, 2, 0)
        Assert.True(ClsFile.Write_DenpyouFile(ClsSlip, 0))

        ' Both slips are written with record number 0, and the second gets own number 2.
        ' Int64_HeaderRecodeNo(0) is then used to find it, so the write leaves the stored record
        ' number there.
        Dim ClsRead As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = ReadSlip(ClsFile, ClsSlip.Int64_HeaderRecodeNo(0))
        Dim ClsHeader As NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info = ClsRead.Cls_HeaerData(0)
        Assert.Equal("2", ClsHeader.Str_JisyaDenpyouNo)
        ' Own number 2 padded to six digits.
        Assert.Equal("000002", ClsHeader.Str_AitesakiDenpyouNo)
        Assert.Equal(#5/31/2026#, ClsHeader.Date_SeikyuDay)
        Assert.Equal(NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Kashi, CType(ClsRead.Int_DenpyouHeaderDataStyleNo(0), NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE))
        ' Both lines come back in written order.
        Assert.Equal({"品0", "品1"}, ClsRead.Cls_MeisaiData.Select(Function(m) CStr(m.Str_HinName)))
    End Sub

    <Fact>
    Public Sub RewriteWithFewerLinesDropsTheRestAndStaleCopyIsRefused()
        Dim ClsFile As NSDDataFile = NewDataFile()
        Dim ClsSlip As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = NewSlip(ClsFile, 3, 0)
        ClsFile.Write_DenpyouFile(ClsSlip, 0)
        Dim ClsRead As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = ReadSlip(ClsFile, ClsSlip.Int64_HeaderRecodeNo(0))

        ' ReDim Preserve keeps only the first line before writing back, and the read after it
        ' expects that single line.
        ReDim Preserve ClsRead.Cls_MeisaiData(0)
        Assert.True(ClsFile.Write_DenpyouFile(ClsRead, 0))
        Assert.Single(ReadSlip(ClsFile, ClsSlip.Int64_HeaderRecodeNo(0)).Cls_MeisaiData)

        ' ClsSlip is the copy from before the rewrite; with change count 1 it no longer matches
        ' the stored slip, and the write is refused with ERR_CHANGED.
        ClsSlip.Int32_HeaderChangeCount = {1}
        Assert.False(ClsFile.Write_DenpyouFile(ClsSlip, 0))
        Assert.Equal(NSDDataFile.NSD_DATAFILE_ERROR_NO.ERR_CHANGED, ClsFile.ErrNo)
    End Sub

    <Theory>
    <InlineData("1002", 2L)>
    <InlineData("9999", 0L)>
    Public Sub CustomerCodeSearchFindsOnlyItsRecord(ByVal StrVal_Code As String, ByVal Int64Val_Expected As Long)
        Dim ClsFile As NSDDataFile = NewDataFile()
        Dim ClsKeys() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing
        Assert.True(ClsFile.GetSearchOneData(ClsFile.GetFileInfo(NSDDataFile.NSD_FILE_NO.Customer_CustomerCommon), 0, StrVal_Code, 1,
                                             {NSDDataFile.NSD_DATA_USE_KIND.USE_OK}, ClsKeys))
        ' Code 1002 finds record 2, while code 9999 finds nothing, yet the search still returns
        ' True and SingleOrDefault gives 0. SingleOrDefault also fails on more than one match, so
        ' a single record is checked.
        Assert.Equal(Int64Val_Expected, ClsKeys.Select(Function(k) k.Int64_RecodeNo).SingleOrDefault())
    End Sub

    <Fact>
    Public Sub RangeSearchKeepsKeysBetweenStartAndEnd()
        Dim ClsFile As NSDDataFile = NewDataFile()
        Dim ClsInfo As NSDDataFile.NSD_DataFileInfo = ClsFile.GetFileInfo(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo)
        ' Start key 011002 and end key 012001 on the first search index; with GET_GT_EQUAL and
        ' GET_LT_EQUAL both ends are included.
        Dim ClsArg As NSDDataFile.NSD_SEARCH_ARGUMENT_INFO = ClsFile.GetArgumentInfo(ClsInfo, 0, 0, New String() {"011002"}, ClsInfo.SearchInfo(0), New String() {"012001"}, -1)
        Dim ClsKeys() As NSDDataFile.NSD_DATA_SearchKeyInfo = Nothing
        Assert.True(ClsFile.GetInputSearchKeyData(ClsArg, {NSDDataFile.NSD_SEARCH_GET_STYLE.GET_GT_EQUAL}, {NSDDataFile.NSD_SEARCH_GET_STYLE.GET_LT_EQUAL},
                                                  ClsInfo.SearchInfo(0), 0, ClsKeys, 0, NSDDataFile.NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_LARGE))
        ' The order, record 3 before 2, is part of the assertion, so the order given by
        ' STYLE_LARGE is checked as well.
        Assert.Equal({3L, 2L}, ClsKeys.Select(Function(k) k.Int64_RecodeNo))
    End Sub

    <Fact>
    Public Sub EverySlipFieldOfTheRegistryIsAFieldOfItsRow()
        Dim ClsTable As New NSDSystemTable
        Dim ClsWrite As New TblWrite.CYRIBEXSystemTableWrite
        For Each IntTable As NSDSystemTable.TableNo In {NSDSystemTable.TableNo.Tbl_UriageDenpyou, NSDSystemTable.TableNo.Tbl_UriageMeisai}
            For IntKind As Integer = 1 To 9
                Dim ClsType As Type = ClsTable.GetNewTableData(IntTable, IntKind).GetType()
                ' The loop runs up to the count inclusive, for kinds 1 to 9 of both the header and
                ' the line tables.
                For IntField As Integer = 0 To ClsWrite.GetTableFieldMaxCount(IntTable, IntKind, TblWrite.CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, 0)
                    Dim StrName As String = ClsWrite.GetTableFieldName(IntTable, IntField, IntKind)
                    ' GetField without binding flags finds public fields only, so each name must
                    ' be a public field of the row type; the message names the type and field.
                    Assert.True(ClsType.GetField(StrName) IsNot Nothing, ClsType.Name & "." & StrName)
                Next
            Next
        Next
    End Sub

    <Fact>
    Public Sub MoveOrderIsTheHeaderThenEachLinesInputFields()
        Dim ClsWrite As New TblWrite.CYRIBEXSystemTableWrite
        Dim ClsMove As NSDControlMove.NSD_CM_MoveInfo_List = ClsWrite.DenpyouMeisaiMoveInfo(5, 0, 0)
        Dim ClsLines = ClsMove.List.Where(Function(m) m.IntCls_HeaderMeisaiStyle = NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai).ToList()
        Assert.Equal(NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header, ClsMove.List(0).IntCls_HeaderMeisaiStyle)
        Assert.Equal(0, ClsLines.Count Mod ClsWrite.GetMaxMeisaiCount(6, 0))
        ' Among the line entries the link-number field must be absent and the quantity present,
        ' checked against the TypeC text indexes.
        Assert.DoesNotContain(CInt(TblWrite.CYRIBEXSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_DAtamagaki_LinkNo), ClsLines.Select(Function(m) m.IntCls_IndexNo))
        Assert.Contains(CInt(TblWrite.CYRIBEXSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_Suu), ClsLines.Select(Function(m) m.IntCls_IndexNo))
    End Sub

End Class
