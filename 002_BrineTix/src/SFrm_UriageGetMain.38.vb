' Counts, over one or more slip data files, the record groups whose detail records go past the
' count returned by GetMeisaiMaxGyouCount. It also stores the record range of each such group,
' clears lists of macro variable values, and places read values into text boxes.
' DataReadCheckMeisaiCount_Recode first takes the header, detail and footer check items from the
' kind's CSV settings. It then cuts each file into records using the record size and line-break
' settings, and walks those records, grouping them at header boundaries. The ranges go into the
' ArrayList that Cls_ReadDataInfo_List already holds at each file's index. Each existing file name
' is added to the kind's Cls_ReadDataFileName. Clear_ValueList empties NSDVariableInfo lists, and
' ReadDataSettingTextBox writes a value into a text box according to the item's setting style.
Option Explicit On

Imports BrineTix.NSDClass
Imports BrineTix.NSDClass.NSDMacro
Imports BrineTix.NSDC_Customer
Imports BrineTix.NSDG_Goods

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    'ReadData管理リスト

    ''' <summary>
    ''' 指定されたデータファイルを読込み、明細数ごとの伝票データの総件数を計算取得する
    ''' </summary>
    ''' <param name="ClsRef_DKind">数を数えるDDI_Kind</param>
    ''' <param name="StrVal_DataFileName">読込むデータファイル名</param>
    ''' <returns>総件数</returns>
    ''' <remarks></remarks>
    Private Function DataReadCheckMeisaiCount_Recode(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal StrVal_DataFileName() As String) As Integer
        ' The result adds up over all files. The outer Catch swallows every exception, so a
        ' failure part-way returns what was counted up to that point, or 0 if it fails before the
        ' first group is counted.
        DataReadCheckMeisaiCount_Recode = 0
        Try
            '有効な明細数を取得する
            Dim IntLo_MaxMeisaiCount As Integer = GetMeisaiMaxGyouCount(ClsRef_DKind)
            'Cdc_Csv_Info取得
            Dim ClsLo_Cdc_Csv_Info As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info
            'データ構成
            Dim IntLo_DataStructure As NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
            Dim IntLo_DataRowIndex() As Integer = {-1, -1, -1}
            Dim ObjLo_SelectedDataList() As Object = Nothing
            Dim ClsLo_FHMListForTopSort As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
            Dim ClsLo_FHMListForMSort As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
            Dim ClsLo_FHMListForBSort As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
            Dim IntLo_CodeView() As Integer = Nothing
            '０－格納データがあるヘッダー、明細配列へ格納
            Dim IntLo_MeisaiDataCount() As Integer = Nothing
            '持っている行数を全部配列へ格納
            Dim IntLo_CDataMaxGyouSu As Integer = -1
            ' Builds the item lists to scan. The equal-data layout uses one combined list, and the
            ' header layouts use slots 0 and 1, plus 2 when there is a footer. If the structure
            ' matches none of these cases, the arrays stay Nothing, the Length access below
            ' throws, and the outer Catch makes the function return 0.
            Select Case ClsLo_Cdc_Csv_Info.Int_DataStructure
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                    ReDim ObjLo_SelectedDataList(0), IntLo_CodeView(0)
                    ObjLo_SelectedDataList(0) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedItemInfo
                    IntLo_CodeView(0) = 0
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                    ReDim ObjLo_SelectedDataList(2), IntLo_CodeView(2)
                    ObjLo_SelectedDataList(0) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedHeaderFooterItemInfo
                    IntLo_CodeView(0) = 0
                    ObjLo_SelectedDataList(1) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedMeisaiItemInfo
                    IntLo_CodeView(1) = 1
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    ReDim ObjLo_SelectedDataList(2), IntLo_CodeView(2)
                    ObjLo_SelectedDataList(0) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedHeaderItemInfo
                    IntLo_CodeView(0) = 0
                    ObjLo_SelectedDataList(1) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedMeisaiItemInfo
                    IntLo_CodeView(1) = 1
                    ObjLo_SelectedDataList(2) = ClsLo_Cdc_Csv_Info.Cls_DenpyouData_SelectedFooterItemInfo
                    ' The footer also maps to slot 1 in IntLo_CodeView, so a footer check row
                    ' found later overwrites the detail row index stored in IntLo_DataRowIndex.
                    IntLo_CodeView(2) = 1
            End Select

            ReDim IntLo_MeisaiDataCount(IntLo_CodeView.Length - 1)
            For L = 0 To IntLo_CodeView.Length - 1
                ' In the HeaderMeisaiData layout the third slot stays Nothing and is passed over
                ' here.
                If Not ObjLo_SelectedDataList(L) Is Nothing Then
                    ' ObjLo_SelectedDataList is typed Object, so Length and the nested indexing
                    ' are resolved at run time through late binding.
                    IntLo_MeisaiDataCount(L) = ObjLo_SelectedDataList(L).Length
                    If IntLo_CDataMaxGyouSu < IntLo_MeisaiDataCount(L) Then IntLo_CDataMaxGyouSu = IntLo_MeisaiDataCount(L)
                    For L2 As Integer = 0 To ObjLo_SelectedDataList(L).Length - 1
                        If Not ObjLo_SelectedDataList(L) Is Nothing Then
                            ' Only the first item flagged DataCheck in each list is kept; Exit For
                            ' stops the scan there.
                            If Not ObjLo_SelectedDataList(L)(L2) Is Nothing AndAlso ObjLo_SelectedDataList(L)(L2).DataCheck Then
                                IntLo_DataRowIndex(IntLo_CodeView(L)) = L2
                                Select Case ClsLo_Cdc_Csv_Info.Int_DataStructure
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                        Select Case L
                                            Case 0
                                                ClsLo_FHMListForTopSort = ObjLo_SelectedDataList(L)(L2)
                                            Case 1
                                                ClsLo_FHMListForMSort = ObjLo_SelectedDataList(L)(L2)
                                            Case 2
                                                ClsLo_FHMListForBSort = ObjLo_SelectedDataList(L)(L2)
                                        End Select
                                End Select
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next
            Select Case ClsLo_Cdc_Csv_Info.Int_DataStructure
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    ' For the two header layouts, any sort item not found is replaced by an empty
                    ' item, so all three are non-Nothing after this point; the equal-data layout
                    ' leaves them as found.
                    If ClsLo_FHMListForTopSort Is Nothing Then ClsLo_FHMListForTopSort = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                    If ClsLo_FHMListForMSort Is Nothing Then ClsLo_FHMListForMSort = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                    If ClsLo_FHMListForBSort Is Nothing Then ClsLo_FHMListForBSort = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
            End Select

            'CSV情報取得
            Dim ClsLo_Csv As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info
            '一行有効バイト数
            Dim IntLo_ValidByteFor1Gyou As Integer = 0
            Dim IntLo_ValidByteForHead As Integer = 0
            Dim IntLo_ValidByteForMeisai As Integer = 0
            '改行バイト数
            Dim IntLo_CrlfByte As Integer = 0
            Dim StrLo_DataCheckData As String = Nothing

            Dim ClsLo_CheckObjectH As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing 'ヘッダー判定項目
            Dim ClsLo_CheckObjectM As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing '明細判定項目
            Dim ClsLo_CheckObjectF As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing 'フッター判定項目

            'ヘッダー、明細、フッターの判定項目を取得する
            For Lg = 0 To 2
                Dim ClsLo_ItemList() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                Select Case ClsLo_Csv.Int_DataStructure
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                        Select Case Lg
                            Case 0
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedHeaderFooterItemInfo Is Nothing Then
                                    ' Array.Clone makes a shallow copy: the array is new, but its
                                    ' elements are the same item objects.
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                            Case 1
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedMeisaiItemInfo Is Nothing Then
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                            Case 2
                                Continue For
                        End Select
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                        Select Case Lg
                            Case 0
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedHeaderItemInfo Is Nothing Then
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedHeaderItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                            Case 1
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedMeisaiItemInfo Is Nothing Then
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                            Case 2
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedFooterItemInfo Is Nothing Then
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                        End Select
                    Case Else
                        Select Case Lg
                            Case 0
                                If Not ClsLo_Csv.Cls_DenpyouData_SelectedItemInfo Is Nothing Then
                                    ClsLo_ItemList = CType(ClsLo_Csv.Cls_DenpyouData_SelectedItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                End If
                            Case 1
                                Continue For
                            Case 2
                                Continue For
                        End Select
                End Select
                If Not ClsLo_ItemList Is Nothing Then
                    For Lc = 0 To ClsLo_ItemList.Length - 1
                        Dim ClsLo_CheckObject As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = ClsLo_ItemList(Lc)
                        If ClsLo_CheckObject.DataCheck Then
                            Select Case Lg
                                Case 0
                                    ClsLo_CheckObjectH = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                    ClsLo_CheckObjectH = CType(ClsLo_ItemList(Lc).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                Case 1
                                    ClsLo_CheckObjectM = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                    ClsLo_CheckObjectM = CType(ClsLo_ItemList(Lc).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                Case 2
                                    ClsLo_CheckObjectF = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                    ClsLo_CheckObjectF = CType(ClsLo_ItemList(Lc).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                            End Select
                            Exit For
                        End If
                        ClsLo_CheckObject = Nothing
                    Next
                End If
            Next

            'RecodeSize取得
            Select Case ClsLo_Csv.Int_RecodeSize
                ' Fixed styles set one size for every record. The mixed styles set separate header
                ' and other-record sizes. STYLE_CRLF leaves all sizes at 0 because those files are
                ' split on line breaks instead.
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_128
                    IntLo_ValidByteFor1Gyou = 128
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_256
                    IntLo_ValidByteFor1Gyou = 256
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64
                    IntLo_ValidByteFor1Gyou = 64
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header256_Other128
                    IntLo_ValidByteForHead = 256
                    IntLo_ValidByteForMeisai = 128
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64
                    IntLo_ValidByteForHead = 128
                    IntLo_ValidByteForMeisai = 64
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF
            End Select

            '改行割り込みコード
            Select Case ClsLo_Csv.Int_CrlfCode
                ' Bytes skipped after each fixed-length record: 2 for CR+LF, 1 for a single CR or
                ' LF, 0 when records are packed back to back. The line-break split below ignores
                ' this and always advances by 2.
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Nothing
                    IntLo_CrlfByte = 0
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Crlf
                    IntLo_CrlfByte = 2
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_CrORLf
                    IntLo_CrlfByte = 1
            End Select

            ' Files are processed one by one, but the count keeps adding up across them, while the
            ' per-group state is reset for each file.
            Using ClsLo_NSDFile As New NSDFile
                For L = 0 To StrVal_DataFileName.Length - 1
                    Dim strFileName As String = StrVal_DataFileName(L)
                    'ファイル存在していない場合スキップ
                    If Not ClsLo_NSDFile.IsFile(strFileName) Then Continue For
                    ' The name is recorded before the empty-file check, so a zero-length file
                    ' still appears in Cls_ReadDataFileName even though it yields no records.
                    ClsRef_DKind.Cls_ReadDataFileName.Add(strFileName)
                    Dim FileLength As Long = ClsLo_NSDFile.GetFileSize(strFileName)

                    If 0 = FileLength Then Continue For
                    ' The whole file is loaded into memory; the upper bound FileLength - 1 gives
                    ' exactly FileLength bytes.
                    Dim strLo_FileCapacity(0 To FileLength - 1) As Byte
                    Using ClsLo_FileStream As New System.IO.FileStream(strFileName, IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                        Try
                            ' A read error is swallowed and processing continues with the buffer
                            ' as it stands; bytes that were not read stay zero.
                            ClsLo_FileStream.Read(strLo_FileCapacity, 0, strLo_FileCapacity.Length)
                        Catch ex As Exception
                        Finally
                            ClsLo_FileStream.Close()
                        End Try
                    End Using

                    Dim ClsLo_DataReadInfo As ArrayList = Nothing
                    Try
                        ClsLo_DataReadInfo = New ArrayList
                        Dim LngLo_ReadStartPoint As Integer = 0
                        Dim IntLo_CrlfLastPoint As Integer = -1
                        ' First pass: cuts the buffer into records with their inclusive byte
                        ' ranges. The loop ends once at most one unread byte remains, so a lone
                        ' trailing byte never becomes a record.
                        Do Until LngLo_ReadStartPoint >= strLo_FileCapacity.Length - 1
                            Dim strLo_ByteBuf() As Byte = Nothing
                            Dim IntLo_CopyByte As Integer = 0
                            Select Case ClsLo_Csv.Int_RecodeSize
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_128, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_256, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64
                                    Dim ClsLo_Data As New SFrm_UriageGetMain.NSD_PG_ReadDataInfo
                                    ClsLo_Data.Int64_StartPoint = LngLo_ReadStartPoint
                                    ' The value NSDCopyBytes returns is taken as the number of
                                    ' bytes consumed, so StartPoint..EndPoint is the record's byte
                                    ' range. Example: with 128-byte records and CR+LF, the first
                                    ' record spans 0..127 and the next starts at 130.
                                    LngLo_ReadStartPoint = LngLo_ReadStartPoint + NSDCopyBytes(strLo_FileCapacity, LngLo_ReadStartPoint, strLo_ByteBuf, IntLo_ValidByteFor1Gyou)
                                    ClsLo_Data.Int64_EndPoint = LngLo_ReadStartPoint - 1
                                    ' The record bytes are decoded with the file's encoding so
                                    ' check fields can be compared as strings.
                                    ClsLo_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(strLo_ByteBuf)
                                    ClsLo_DataReadInfo.Add(ClsLo_Data)
                                    LngLo_ReadStartPoint = LngLo_ReadStartPoint + IntLo_CrlfByte
                                ' Mixed sizes: each record is first read at the shorter non-header
                                ' length. If the header check field of that text equals the header
                                ' marker, the read is redone from the same offset at the header
                                ' length. Example, Header256_Other128 with CR+LF: at offset 0 the
                                ' 128-byte read shows a header, so it is reread as 0..255 and the
                                ' next record starts at 258.
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header256_Other128, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64
                                    Dim ClsLo_Data As New SFrm_UriageGetMain.NSD_PG_ReadDataInfo
                                    Dim LngLo_Buf As Integer = LngLo_ReadStartPoint
                                    ClsLo_Data.Int64_StartPoint = LngLo_ReadStartPoint
                                    LngLo_ReadStartPoint = LngLo_ReadStartPoint + NSDCopyBytes(strLo_FileCapacity, LngLo_ReadStartPoint, strLo_ByteBuf, IntLo_ValidByteForMeisai)
                                    ClsLo_Data.Int64_EndPoint = LngLo_ReadStartPoint - 1
                                    ClsLo_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(strLo_ByteBuf)
                                    ' Compares the value Get_DataRead_Recode returns for the
                                    ' header check item with that item's DataCheckData; records
                                    ' are treated as non-header when no header check item exists.
                                    If Not ClsLo_CheckObjectH Is Nothing AndAlso Get_DataRead_Recode(ClsLo_Data.Str_Data, ClsLo_CheckObjectH) = ClsLo_CheckObjectH.DataCheckData Then
                                        LngLo_ReadStartPoint = LngLo_Buf
                                        ClsLo_Data.Int64_StartPoint = LngLo_ReadStartPoint
                                        LngLo_ReadStartPoint = LngLo_ReadStartPoint + NSDCopyBytes(strLo_FileCapacity, LngLo_ReadStartPoint, strLo_ByteBuf, IntLo_ValidByteForHead)
                                        ClsLo_Data.Int64_EndPoint = LngLo_ReadStartPoint - 1
                                        ClsLo_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(strLo_ByteBuf)
                                    End If
                                    ClsLo_DataReadInfo.Add(ClsLo_Data)
                                    LngLo_ReadStartPoint = LngLo_ReadStartPoint + IntLo_CrlfByte
                                ' Line-delimited files: decodes the whole file, splits it on
                                ' CR+LF, and gets each line's byte range from its encoded length
                                ' plus 2 for the separator. Exit Do ends the outer loop after this
                                ' single pass.
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF
                                    Using ClsLo_Splits As New NSDClass.NSD_StringInfo
                                        Dim strLo_Splits() As String = ClsLo_Splits.NSDSplit(ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(strLo_FileCapacity), vbCrLf)
                                        If Not strLo_Splits Is Nothing Then
                                            For Ls = 0 To strLo_Splits.Length - 1
                                                Dim ClsLo_Data As New SFrm_UriageGetMain.NSD_PG_ReadDataInfo
                                                ClsLo_Data.Int64_StartPoint = LngLo_ReadStartPoint
                                                ' Using the encoder's byte count keeps offsets
                                                ' aligned with the file when some characters take
                                                ' more than one byte. Example: a 3-character line
                                                ' stored in 5 bytes advances the position by 5, then
                                                ' by 2 more for the separator.
                                                LngLo_ReadStartPoint = LngLo_ReadStartPoint + ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetByteCount(strLo_Splits(Ls))
                                                ClsLo_Data.Int64_EndPoint = LngLo_ReadStartPoint - 1
                                                ClsLo_Data.Str_Data = strLo_Splits(Ls)
                                                ClsLo_DataReadInfo.Add(ClsLo_Data)
                                                LngLo_ReadStartPoint = LngLo_ReadStartPoint + 2
                                            Next
                                        End If
                                    End Using
                                    Exit Do
                                Case Else
                            End Select
                            ' Stall guard: if an iteration did not move the read position, the
                            ' loop stops instead of repeating forever. This covers a zero-length
                            ' copy with no line-break bytes, or a record size style that matches
                            ' no case.
                            If LngLo_ReadStartPoint = IntLo_CrlfLastPoint Then
                                Exit Do
                            Else
                                IntLo_CrlfLastPoint = LngLo_ReadStartPoint
                            End If
                        Loop
                        ' Second pass: groups records at header boundaries and counts qualifying
                        ' groups. LngLo_ByteSize goes up by one per record, so despite its name it
                        ' is a 1-based record number. The ranges written to the result list are
                        ' therefore record numbers, not byte offsets.
                        Dim IntLo_ReadMeisaiCount As Integer = 0
                        Dim StrLo_HeadDataChecked As String = Nothing
                        Dim LngLo_ByteSize As Long = 0
                        Dim BlnLo_DataNotedFirst As Boolean = False
                        Dim Blng_IsHeadDataChecked As Boolean = False
                        Dim LngLo_ReadStartPointBack As Long = 0
                        Dim LngLo_ReadEndPointBack As Long = 0

                        ' Precondition: Cls_ReadDataInfo_List must already hold an ArrayList at
                        ' index L, this file's position in StrVal_DataFileName; skipped files keep
                        ' their index. Ranges are appended to what is there. If the entry is
                        ' missing, Add throws and the inner Catch drops the rest of this file's
                        ' grouping.
                        Dim ClsLo_ResultList As ArrayList = DirectCast(Cls_ReadDataInfo_List(L), ArrayList)
                        For Li = 0 To ClsLo_DataReadInfo.Count - 1
                            LngLo_ByteSize = LngLo_ByteSize + 1
                            Dim ClsLo_CodeData As SFrm_UriageGetMain.NSD_PG_ReadDataInfo = DirectCast(ClsLo_DataReadInfo(Li), SFrm_UriageGetMain.NSD_PG_ReadDataInfo)
                            Dim BlnLo_AddanyEnable As Boolean = False
                            ' Header detection. In the equal-data layout, a record starts a new
                            ' group whenever its header field differs from the previous group's
                            ' value. In the header layouts, a record is a header when its field
                            ' equals the header marker. With no header check item no record is
                            ' ever a header, so the whole file is one group.
                            If Not ClsLo_CheckObjectH Is Nothing Then
                                Dim StrLo_HeadData As String = Get_DataRead_Recode(ClsLo_CodeData.Str_Data, ClsLo_CheckObjectH)
                                Dim BlnLo_LocalIsHeadDataChecked As Boolean = False
                                Select Case ClsLo_Csv.Int_DataStructure
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                        If StrLo_HeadDataChecked <> StrLo_HeadData Then BlnLo_LocalIsHeadDataChecked = True
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                        If ClsLo_CheckObjectH.DataCheckData = StrLo_HeadData Then BlnLo_LocalIsHeadDataChecked = True
                                End Select
                                If BlnLo_LocalIsHeadDataChecked Then
                                    BlnLo_AddanyEnable = True
                                    ' The header value is kept so that following records with the
                                    ' same value stay in this group in the equal-data layout.
                                    StrLo_HeadDataChecked = Mdl_LowLevelFunction.CloneStringValue(StrLo_HeadData)
                                End If
                            End If
                            ' On a new header, the previous group's range is stored only if that
                            ' group was counted; the range runs from its first record through the
                            ' record just before this one. Then the detail count and flag reset,
                            ' and this record becomes the new group's start.
                            If BlnLo_AddanyEnable Then
                                If BlnLo_DataNotedFirst Then
                                    Dim ClsLo_DataInfo As New SFrm_UriageGetMain.NSD_PG_ReadDataInfo
                                    ClsLo_DataInfo.Int64_StartPoint = LngLo_ReadStartPointBack
                                    ClsLo_DataInfo.Int64_EndPoint = LngLo_ByteSize - 1
                                    ClsLo_ResultList.Add(ClsLo_DataInfo)
                                End If
                                IntLo_ReadMeisaiCount = 0
                                BlnLo_DataNotedFirst = False
                                LngLo_ReadStartPointBack = LngLo_ByteSize
                            Else
                                ' Until any header is seen, the first record is taken as the
                                ' group's start.
                                If Not Blng_IsHeadDataChecked Then
                                    LngLo_ReadStartPointBack = LngLo_ByteSize
                                End If
                            End If
                            Blng_IsHeadDataChecked = True
                            ' Counting rule: a group is counted once, at the point where its
                            ' detail count equals IntLo_MaxMeisaiCount before the increment, that
                            ' is, on its (max+1)-th detail record. In the equal-data layout every
                            ' record, the header included, counts as a detail. Example: max 3,
                            ' records 1-5 share one header value, record 6 has another. At record
                            ' 4 the count is 3, so the total rises by 1, and at record 6 the range
                            ' 1..5 is stored.
                            Select Case ClsLo_Csv.Int_DataStructure
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                    If IntLo_MaxMeisaiCount = IntLo_ReadMeisaiCount Then
                                        DataReadCheckMeisaiCount_Recode = DataReadCheckMeisaiCount_Recode + 1
                                        BlnLo_DataNotedFirst = True
                                    End If
                                    IntLo_ReadMeisaiCount = IntLo_ReadMeisaiCount + 1
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                    Dim IntLo_CheckedItemNo As Integer = -1
                                    ' The record is classed by the first marker that matches,
                                    ' checked in the order header, detail, footer. Only detail
                                    ' matches (1) move the count forward, so header and footer
                                    ' records never do.
                                    For Lii = 0 To 2
                                        Dim ClsLo_BaseObject As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                                        Select Case Lii
                                            Case 0
                                                ClsLo_BaseObject = ClsLo_CheckObjectH
                                            Case 1
                                                ClsLo_BaseObject = ClsLo_CheckObjectM
                                            Case 2
                                                ClsLo_BaseObject = ClsLo_CheckObjectF
                                        End Select
                                        If Not ClsLo_BaseObject Is Nothing Then
                                            Dim StrLo_CheckData As String = Get_DataRead_Recode(ClsLo_CodeData.Str_Data, ClsLo_BaseObject)
                                            If ClsLo_BaseObject.DataCheckData = StrLo_CheckData Then
                                                IntLo_CheckedItemNo = Lii
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If IntLo_CheckedItemNo = 1 Then
                                        If IntLo_MaxMeisaiCount = IntLo_ReadMeisaiCount Then
                                            DataReadCheckMeisaiCount_Recode = DataReadCheckMeisaiCount_Recode + 1
                                            BlnLo_DataNotedFirst = True
                                        End If
                                        IntLo_ReadMeisaiCount = IntLo_ReadMeisaiCount + 1
                                    End If
                            End Select
                        Next

                        ' The last group has no following header, so its range ends at the final
                        ' record number itself rather than the one before.
                        If BlnLo_DataNotedFirst Then
                            Dim ClsLo_Add As New SFrm_UriageGetMain.NSD_PG_ReadDataInfo
                            ClsLo_Add.Int64_StartPoint = LngLo_ReadStartPointBack
                            ClsLo_Add.Int64_EndPoint = LngLo_ByteSize
                            ClsLo_ResultList.Add(ClsLo_Add)
                        End If
                    Catch ex As Exception
                    Finally
                        ' The temporary record list is cleared in Finally, so each file's records
                        ' are released even when grouping fails.
                        If Not ClsLo_DataReadInfo Is Nothing Then
                            ClsLo_DataReadInfo.Clear()
                            ClsLo_DataReadInfo = Nothing
                        End If
                    End Try
                Next
            End Using

        Catch ex As Exception
        Finally

        End Try
    End Function

    ''' <summary>
    ''' 変数値リスト消去処理
    ''' </summary>
    ''' <param name="ClsRef_Cls_ValueLists"></param>
    ''' <remarks></remarks>
    Private Sub Clear_ValueList(ByRef ClsRef_Cls_ValueLists() As ArrayList, BlnVal_SetNothing As Boolean, IntVal_ClearIndex As Integer)
        ' An IntVal_ClearIndex of -1 clears every list; any other value clears only that index. An
        ' out-of-range index raises an exception that the Catch swallows, so nothing is cleared.
        Try
            If Not ClsRef_Cls_ValueLists Is Nothing Then
                Dim IntLo_StartIndex As Integer = 0
                Dim IntLo_EndIndex As Integer = ClsRef_Cls_ValueLists.Length - 1
                If IntVal_ClearIndex <> -1 Then
                    IntLo_StartIndex = IntVal_ClearIndex
                    IntLo_EndIndex = IntVal_ClearIndex
                End If
                For Li = IntLo_StartIndex To IntLo_EndIndex
                    If Not ClsRef_Cls_ValueLists(Li) Is Nothing Then
                        For Lii = 0 To ClsRef_Cls_ValueLists(Li).Count - 1
                            ' Each entry must be an NSDVariableInfo; any other type makes
                            ' DirectCast throw, and the swallowed exception stops clearing at that
                            ' entry.
                            Dim ClsLo_ValueInfo As NSDClass.NSDMacro.NSDVariableInfo = DirectCast(ClsRef_Cls_ValueLists(Li)(Lii), NSDClass.NSDMacro.NSDVariableInfo)
                            With ClsLo_ValueInfo
                                .ObjCls_Value = Nothing
                                .StrCls_Name = Nothing
                            End With
                            ClsLo_ValueInfo = Nothing
                        Next
                        ClsRef_Cls_ValueLists(Li).Clear()
                        ' With BlnVal_SetNothing set, each cleared slot is dropped, and at the end
                        ' the caller's array variable, passed ByRef, is set to Nothing, even when
                        ' only one index was asked for.
                        If BlnVal_SetNothing Then
                            ClsRef_Cls_ValueLists(Li) = Nothing
                        End If
                    End If
                Next

                If BlnVal_SetNothing Then
                    ClsRef_Cls_ValueLists = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 読込んだデータより印刷物に設定するデータへ成形
    ''' </summary>
    ''' <param name="ClsRef_TxtBox">対象テキストボックス</param>
    ''' <param name="StrVal_Data">設定したいデータ</param>
    ''' <param name="ClsVal_OneItem"></param>
    ''' <remarks></remarks>
    Private Sub ReadDataSettingTextBox(ByRef ClsRef_TxtBox As NSDTextBox, StrVal_Data As String, ClsVal_OneItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

        Try
            Dim StrLo_SetVal As String = CloneStringValue(StrVal_Data)
            ' The AddCrLf styles first attach a line break on the side that will face the existing
            ' text. The Before variant puts it after the value, and the After variant puts it in
            ' front.
            Select Case ClsVal_OneItem.IntCls_SettingStyle
                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf
                    StrLo_SetVal = StrLo_SetVal + vbCrLf
                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf
                    StrLo_SetVal = vbCrLf + StrLo_SetVal
            End Select

            ' Example with existing text "B" and value "A": SetData gives "A", Before_AddCrLf
            ' gives "A", CR LF, "B", and After_AddCrLf gives "B", CR LF, "A". Styles not listed
            ' leave the text box unchanged, and any exception, such as one from a Nothing item, is
            ' swallowed.
            Select Case ClsVal_OneItem.IntCls_SettingStyle
                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData
                    ClsRef_TxtBox.SetTextBox.Text = StrLo_SetVal
                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf
                    ClsRef_TxtBox.SetTextBox.Text = StrLo_SetVal + ClsRef_TxtBox.SetTextBox.Text
                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf
                    ClsRef_TxtBox.SetTextBox.Text += StrLo_SetVal
            End Select
        Catch ex As Exception
        Finally
        End Try

    End Sub

End Class
