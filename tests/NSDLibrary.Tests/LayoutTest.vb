Imports Xunit
Imports NSD_DenpyoDataInfo

Public Class LayoutTest
    Implements IDisposable

    Private ReadOnly StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "LayoutTest_" & Guid.NewGuid().ToString("N"))

    Private Function NewFolder() As String
        Return IO.Directory.CreateDirectory(StrFolder).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If IO.Directory.Exists(StrFolder) Then IO.Directory.Delete(StrFolder, True)
    End Sub

    Private Shared Function NewLayout() As NSD_Denpyo_ReadData_Info
        Dim ClsItem As New NSD_DDI_DCI_Item With {.Name = "品名", .DataStateNo = 3, .ZeroStyle = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2,
            .HeaderStyle = NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, .StrCls_Macro = "A" & vbCrLf & "B", .Int_AutoCalcItemIndex = {4, 5},
            .Cls_AddStyle = {New ItemInfo_ADDSTYLE With {.AddDataStyle = NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Slash, .DataStateNo = 7}},
            .Cls_Conditions = {New NSD_DDI_DCI_Item_Conditions With {.Str_Value = "1,2", .Int_FormulaNo = NSD_D_DDI_FORMULA_NO.NO_NotEqual, .Int_Change_No = 9, .Str_ChangeValue = "X"}}}
        ClsItem.Cls_OtherItem = {New NSD_DDI_DCI_Item With {.Name = "規格", .DataCheck = True, .DataCheckData = "H"}}
        Dim ClsCsv As New NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo With {
            .Int_Delimiters = NSD_Denpyou_CSV_Info.NSD_D_CSV_DELIMITERS_STYLE.STYLE_TAB, .Str_Delimiters = vbTab, .Str_SetMeisaiSpace01 = " ",
            .Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData,
            .Int_GoodsConvert_Kagu = NSD_CONVERT_GOODS_Kagu.Style_Kikaku_Torikomi, .Int_CustomerConvert_TypeE = NSD_CONVERT_CUSTOMER_TypeE.Style_OderCode,
            .Cls_DenpyouData_SelectedMeisaiItemInfo = {ClsItem, Nothing},
            .Cls_DataChangeInfo = New NSD_DDI_DataChangeInfo With {.Cls_ItemList = {New NSD_DDI_DCI_Item With {.Str_FixValue = "0", .Bln_AutoCalc = True}}}}
        Return New NSD_Denpyo_ReadData_Info With {.Int_ReadFileStyle = NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType,
            .Cls_Encode = Text.Encoding.UTF8, .IntCls_DenpyouStyle = NSD_DENPYOU_KIND.D_Kagu, .StrCls_DenpyouName = Nothing, .Cls_Csv_Info = ClsCsv,
            .Cls_GroupItemInfo = New NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info With {.Int_GroupNo = 5, .Int_HasuuStyle = NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Up}}
    End Function

    <Fact>
    Public Sub LayoutFileKeepsEveryItemConditionAndConversion()
        Dim StrFile As String = IO.Path.Combine(NewFolder(), "Kagu.NDLF")
        Dim ClsData As New NSD_DenpyoDataInfo
        Assert.True(ClsData.WriteInfo_DenpyouReadData(StrFile, NewLayout(), True))
        Dim ClsRead As NSD_Denpyo_ReadData_Info = Nothing
        Assert.True(ClsData.ReadInfo_DenpyouReadData(StrFile, ClsRead, False, True))

        Assert.Equal(NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType, ClsRead.Int_ReadFileStyle)
        Assert.Equal(65001, ClsRead.Cls_Encode.CodePage)
        Assert.Equal(NSD_DENPYOU_KIND.D_Kagu, ClsRead.IntCls_DenpyouStyle)
        Assert.Null(ClsRead.StrCls_DenpyouName)
        Assert.Equal(5, ClsRead.Cls_GroupItemInfo.Int_GroupNo)
        Assert.Equal(NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Up, ClsRead.Cls_GroupItemInfo.Int_HasuuStyle)
        With ClsRead.Cls_Csv_Info
            Assert.Equal(vbTab, .Str_Delimiters)
            Assert.Equal(" ", .Str_SetMeisaiSpace01)
            Assert.Equal(NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData, .Int_DataStructure)
            Assert.Equal(CInt(NSD_CONVERT_GOODS_Kagu.Style_Kikaku_Torikomi), .Int_GoodsConvert_Kagu)
            Assert.Equal(CInt(NSD_CONVERT_CUSTOMER_TypeE.Style_OderCode), .Int_CustomerConvert_TypeE)
            Assert.Equal(2, .Cls_DenpyouData_SelectedMeisaiItemInfo.Length)
            Assert.Null(.Cls_DenpyouData_SelectedMeisaiItemInfo(1))
            Assert.Null(.Cls_DenpyouData_SelectedHeaderItemInfo)
            Assert.True(.Cls_DataChangeInfo.Cls_ItemList(0).Bln_AutoCalc)
            Assert.Equal("0", .Cls_DataChangeInfo.Cls_ItemList(0).Str_FixValue)
            With .Cls_DenpyouData_SelectedMeisaiItemInfo(0)
                Assert.Equal("品名", .Name)
                Assert.Equal(3, .DataStateNo)
                Assert.Equal(NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2, .ZeroStyle)
                Assert.Equal(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, .HeaderStyle)
                Assert.Equal("A" & vbCrLf & "B", .StrCls_Macro)
                Assert.Equal({4, 5}, .Int_AutoCalcItemIndex)
                Assert.Equal(NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Slash, .Cls_AddStyle(0).AddDataStyle)
                Assert.Equal(7, .Cls_AddStyle(0).DataStateNo)
                Assert.Equal("1,2", .Cls_Conditions(0).Str_Value)
                Assert.Equal(NSD_D_DDI_FORMULA_NO.NO_NotEqual, .Cls_Conditions(0).Int_FormulaNo)
                Assert.Equal(9, .Cls_Conditions(0).Int_Change_No)
                Assert.Equal("X", .Cls_Conditions(0).Str_ChangeValue)
                Assert.Equal("規格", .Cls_OtherItem(0).Name)
                Assert.True(.Cls_OtherItem(0).DataCheck)
                Assert.Equal("H", .Cls_OtherItem(0).DataCheckData)
            End With
        End With
    End Sub

    <Fact>
    Public Sub MissingOrBrokenFileGivesAnEmptyLayout()
        Dim StrFolder As String = NewFolder()
        Dim ClsData As New NSD_DenpyoDataInfo
        Dim ClsKeep As NSD_Denpyo_ReadData_Info = NewLayout()
        Dim ClsRead As NSD_Denpyo_ReadData_Info = ClsKeep
        Assert.False(ClsData.ReadInfo_DenpyouReadData(IO.Path.Combine(StrFolder, "none.NDLF"), ClsRead, False, True))
        IO.File.WriteAllText(IO.Path.Combine(StrFolder, "bad.NDLF"), "<NSD_Denpyo_ReadData_Info><Int_ReadFileStyle>x")
        Assert.False(ClsData.ReadInfo_DenpyouReadData(IO.Path.Combine(StrFolder, "bad.NDLF"), ClsRead, False, True))
        ' 読めなければ伝票種類のない空のレイアウト（呼び出し元のレイアウトはそのまま）
        Assert.NotSame(ClsKeep, ClsRead)
        Assert.Equal(NSD_DENPYOU_KIND.D_Unknown, ClsRead.IntCls_DenpyouStyle)
    End Sub

    <Fact>
    Public Sub SettingListRoundTrip()
        Dim StrFolder As String = NewFolder()
        Dim ClsList As New NSD_DenpyouSettingFileListInfo With {.IntCls_StartItemNo = 1, .Cls_ItemList = {
            New NSD_DenpyouSettingFileInfo With {.Str_Name = "家具 1", .Str_SettingInfoFileName = "C:\a\Kagu.NDLF"},
            New NSD_DenpyouSettingFileInfo With {.Str_Name = "自動", .Int_DataFileStyle = NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile,
                .Str_AutoFileName = "C:\in\*.csv", .Str_MoveFolderName = "C:\done", .Int_PrinterPatternNo = 2}}}
        Dim ClsData As New NSD_DenpyoDataInfo
        Assert.True(ClsData.WriteInfo_DenpyouSettingFileList(StrFolder, ClsList))
        Dim ClsRead As NSD_DenpyouSettingFileListInfo = Nothing
        Assert.True(ClsData.ReadInfo_DenpyouSettingFileList(StrFolder, ClsRead))
        Assert.Equal(1, ClsRead.IntCls_StartItemNo)
        Assert.Equal({"家具 1", "自動"}, ClsRead.Cls_ItemList.Select(Function(x) x.Str_Name))
        Assert.Equal("C:\a\Kagu.NDLF", ClsRead.Cls_ItemList(0).Str_SettingInfoFileName)
        With ClsRead.Cls_ItemList(1)
            Assert.Equal(NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile, .Int_DataFileStyle)
            Assert.Equal("C:\in\*.csv", .Str_AutoFileName)
            Assert.Equal("C:\done", .Str_MoveFolderName)
            Assert.Equal(2, .Int_PrinterPatternNo)
        End With
    End Sub

    <Fact>
    Public Sub KindVariantsMapToTheirHeaderKind()
        Dim ClsKind As New NSD_DenpyouKindCtrlInfo With {.Int_Kind = NSD_DENPYOU_KIND.D_Turnaround_Tegaki_1}
        Assert.Equal(NSD_DENPYOU_HEADER_KIND.D_Turnaround, ClsKind.Get_DenpyouHeaderKind())
        Dim ClsData As New NSD_DenpyoDataInfo
        Assert.Equal(NSD_URIAGE_DENPYOU_HEADER_KIND.D_Hyakaten02, ClsData.GetNO_DenpyouKindToUriageDenpyouHeaderKind(NSD_DENPYOU_KIND.D_Hyakaten_Type2))
        Assert.Equal(NSD_URIAGE_DENPYOU_HEADER_KIND.D_Unknown, ClsData.GetNO_DenpyouKindToUriageDenpyouHeaderKind(NSD_DENPYOU_KIND.D_NyukinDenpyou))
        Assert.Equal(3, ClsData.GetDenpyouExclusiveName(NSD_DENPYOU_HEADER_KIND.D_Sports, False).Count)
    End Sub

    <Fact>
    Public Sub AutoFilesAreFoundInNameOrder()
        Dim StrFolder As String = NewFolder()
        For Each StrName As String In {"b.csv", "a.csv", "c.txt"}
            IO.File.WriteAllText(IO.Path.Combine(StrFolder, StrName), "")
        Next
        Dim ClsSetting As New NSD_DenpyouSettingFileInfo With {.Str_AutoFileName = IO.Path.Combine(StrFolder, "*.csv")}
        Dim StrFiles() As String = Nothing
        ClsSetting.GetAutoFileName(StrFiles)
        Assert.Equal({"a.csv", "b.csv"}, StrFiles.Select(Function(x) IO.Path.GetFileName(x)))
        ClsSetting.Str_AutoFileName = IO.Path.Combine(StrFolder, "*.dat")
        ClsSetting.GetAutoFileName(StrFiles)
        Assert.Null(StrFiles)
    End Sub

    <Fact>
    Public Sub ReadDenpyouDataReadsAWrittenSlipOfTheSaikenStyle()
        Dim StrFolder As String = NewFolder()
        Mdl_Common.ClsPub_Table = New NSDSystemTable
        Mdl_Common.ClsPub_DataFile = New NSDDataFile(StrFolder)
        Dim ClsHeader As NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info = Mdl_Common.ClsPub_Table.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageDenpyou, 3)
        Dim ClsSlip As New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO With {.Cls_HeaerData = {ClsHeader},
            .Int_HeaderFileNo = {NSDSystemTable.TableNo.Tbl_UriageDenpyou}, .Int_MeisaiFileNo = {NSDSystemTable.TableNo.Tbl_UriageMeisai},
            .Str_HeaderMeisaiId_Field = "Str_DenpyouMeisaiID", .Str_MeisaiHeaderId_Field = "Str_DenpyouAtamagakiID",
            .Cls_MeisaiData = {Mdl_Common.ClsPub_Table.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageMeisai, 3), Mdl_Common.ClsPub_Table.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageMeisai, 3)}}
        Assert.True(Mdl_Common.ClsPub_DataFile.Write_DenpyouFile(ClsSlip, 0))

        Dim ClsData As New NSD_DenpyoDataInfo
        Dim ClsRead As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO = Nothing
        Assert.True(ClsData.ReadDenpyouData(ClsSlip.Int64_HeaderRecodeNo(0), TblWrite.CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, ClsRead))
        Assert.IsType(Of NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info)(ClsRead.Cls_HeaerData(0))
        Assert.Equal(2, ClsRead.Cls_MeisaiData.Length)
        Assert.False(ClsData.ReadDenpyouData(ClsSlip.Int64_HeaderRecodeNo(0), TblWrite.CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire, ClsRead))
    End Sub

End Class
