' Counts, across one or more CSV files, how many slips grow past the detail-row limit of a
' document kind, and records the line range of each such slip. The function first picks the
' column-definition arrays that match the CSV data structure and finds the first column flagged
' for checking in each. It then reads each file line by line and splits the lines into slips,
' either when a key value changes or when a header marker value appears. Detail rows are counted
' per slip, and reaching the limit adds one to the returned total and marks the slip; the start
' and end line numbers of each marked slip go into that file's ArrayList in Cls_ReadDataInfo_List.
' Each file name read is also appended to Cls_ReadDataFileName, so both lists grow with every
' call.
Imports NSDCtrl
Imports NSD_Denpyou_CSV_Info

Partial Public Class SFrm_UriageGetMain
    Inherits Form

    ''' <summary>
    ''' The total accumulates over all files in StrVal_DataFileName and is not reset per file. It is
    ''' 0 when the data structure is none of the three styles handled below. Any exception,
    ''' including one from a file that cannot be read, is rethrown unchanged to the caller.
    ''' </summary>
    Private Function DataReadCheckMeisaiCount_Csv(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal StrVal_DataFileName() As String) As Integer
        Dim Int_PageCount As Integer = 0
        Try
            Dim Cls_FooterItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
            Dim Cls_HeaderItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
            Dim Cls_MeisaiItem As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
            Dim Cls_CsvInfo As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
            Dim Obj_ItemInfo() As Object
            Dim Int_CheckIndex() As Integer
            Dim Int_ItemKind() As Integer
            Dim Int_ItemLength() As Integer
            Dim Int_MaxLength As Integer
            Dim Int_MeisaiMaxGyou As Integer
            Dim Int_Idx As Integer
            Dim Int_ItemIdx As Integer
            Dim Int_ColIdx As Integer
            Dim Int_FileIdx As Integer
            Dim Bln_PageCounted As Boolean
            Dim Bln_DataStarted As Boolean
            Dim Cls_ReadInfoList As ArrayList
            Dim Lng_EndPoint As Long
            Dim Lng_StartPoint As Long
            Dim Lng_LineNo As Long
            Dim Int_GyouCount As Integer
            Dim Int_TitleRow As Integer
            Dim Str_KeyData As String
            Dim Str_LineData() As String
            Dim Bln_NewDenpyou As Boolean
            Dim Cls_ReadInfo As NSD_PG_ReadDataInfo
            Dim Cls_ReadInfoLast As NSD_PG_ReadDataInfo

            ' This is the per-slip detail-row limit. It is compared with the row counter before
            ' the counter is incremented, so the limit is exceeded on row limit + 1.
            Int_MeisaiMaxGyou = GetMeisaiMaxGyouCount(ClsRef_DKind)
            Cls_CsvInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info

            ' There is one slot per item kind: 0 for the header (or the single definition in the
            ' equal style), 1 for detail rows and 2 for the footer. -1 means no check column was
            ' found, and every comparison below skips a slot holding -1.
            Int_CheckIndex = New Integer(2) {}
            For Int_Idx = 0 To Int_CheckIndex.Length - 1
                Int_CheckIndex(Int_Idx) = -1
            Next

            Obj_ItemInfo = Nothing
            Cls_HeaderItem = Nothing
            Cls_MeisaiItem = Nothing
            Cls_FooterItem = Nothing
            Int_ItemKind = Nothing
            Int_ItemLength = Nothing
            Int_MaxLength = -1

            ' In the equal style every row shares one column definition. The other two styles use
            ' separate definitions. HeaderMeisaiData leaves slot 2 as Nothing with item kind 0, so
            ' the footer test later reads the header's check column.
            Select Case Cls_CsvInfo.Int_DataStructure
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                    Obj_ItemInfo = New Object(0) {}
                    Int_ItemKind = New Integer(0) {}
                    Obj_ItemInfo(0) = Cls_CsvInfo.Cls_DenpyouData_SelectedItemInfo
                    Int_ItemKind(0) = 0
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                    Obj_ItemInfo = New Object(2) {}
                    Int_ItemKind = New Integer(2) {}
                    Obj_ItemInfo(0) = Cls_CsvInfo.Cls_DenpyouData_SelectedHeaderFooterItemInfo
                    Int_ItemKind(0) = 0
                    Obj_ItemInfo(1) = Cls_CsvInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                    Int_ItemKind(1) = 1
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    Obj_ItemInfo = New Object(2) {}
                    Int_ItemKind = New Integer(2) {}
                    Obj_ItemInfo(0) = Cls_CsvInfo.Cls_DenpyouData_SelectedHeaderItemInfo
                    Int_ItemKind(0) = 0
                    Obj_ItemInfo(1) = Cls_CsvInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                    Int_ItemKind(1) = 1
                    Obj_ItemInfo(2) = Cls_CsvInfo.Cls_DenpyouData_SelectedFooterItemInfo
                    Int_ItemKind(2) = 2
            End Select

            ' An unhandled style leaves the Try block with a result of 0. No file is opened and no
            ' name is added.
            If Int_ItemKind Is Nothing Then
                Exit Try
            End If

            ' Int_MaxLength becomes the longest definition array. It is used later to pad short
            ' lines so that any check column index stays in range.
            Int_ItemLength = New Integer(Int_ItemKind.Length - 1) {}
            For Int_ItemIdx = 0 To Int_ItemKind.Length - 1
                If Obj_ItemInfo(Int_ItemIdx) IsNot Nothing Then
                    Int_ItemLength(Int_ItemIdx) = Obj_ItemInfo(Int_ItemIdx).Length
                    If Int_MaxLength < Int_ItemLength(Int_ItemIdx) Then
                        Int_MaxLength = Int_ItemLength(Int_ItemIdx)
                    End If

                    For Int_ColIdx = 0 To Obj_ItemInfo(Int_ItemIdx).Length - 1
                        If Obj_ItemInfo(Int_ItemIdx) Is Nothing Then
                            Continue For
                        End If
                        ' Only the first flagged column of each definition is used, because of
                        ' Exit For. Its item object is kept so that its DataCheckData marker value
                        ' can be compared against line data.
                        If Obj_ItemInfo(Int_ItemIdx)(Int_ColIdx) IsNot Nothing AndAlso Obj_ItemInfo(Int_ItemIdx)(Int_ColIdx).DataCheck Then
                            Int_CheckIndex(Int_ItemKind(Int_ItemIdx)) = Int_ColIdx
                            Select Case Cls_CsvInfo.Int_DataStructure
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                    Select Case Int_ItemIdx
                                        Case 0
                                            Cls_HeaderItem = CType(Obj_ItemInfo(Int_ItemIdx)(Int_ColIdx), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                        Case 1
                                            Cls_MeisaiItem = CType(Obj_ItemInfo(Int_ItemIdx)(Int_ColIdx), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                        Case 2
                                            Cls_FooterItem = CType(Obj_ItemInfo(Int_ItemIdx)(Int_ColIdx), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                    End Select
                            End Select
                            Exit For
                        End If
                    Next
                End If
            Next

            Select Case Cls_CsvInfo.Int_DataStructure
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    ' Empty items stand in for definitions without a flagged column, so the
                    ' DataCheckData comparisons below never dereference Nothing.
                    If Cls_HeaderItem Is Nothing Then
                        Cls_HeaderItem = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
                    End If
                    If Cls_MeisaiItem Is Nothing Then
                        Cls_MeisaiItem = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
                    End If
                    If Cls_FooterItem Is Nothing Then
                        Cls_FooterItem = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
                    End If
            End Select

            ' Line numbering, slip state and the row counter restart for each file. Int_PageCount
            ' carries over between files.
            For Int_FileIdx = 0 To StrVal_DataFileName.Length - 1
                Using Cls_Csv As New NSDCsv()
                    Cls_Csv.Encode = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode
                    Cls_Csv.DataRead_Init(StrVal_DataFileName(Int_FileIdx), Cls_CsvInfo.Str_Delimiters)
                    ClsRef_DKind.Cls_ReadDataFileName.Add(StrVal_DataFileName(Int_FileIdx))

                    Int_GyouCount = 0
                    Int_TitleRow = Cls_CsvInfo.Int_TitleRowCount
                    Str_LineData = Nothing
                    Str_KeyData = Nothing
                    Lng_LineNo = 0
                    Bln_DataStarted = False
                    Bln_PageCounted = False
                    Lng_StartPoint = 0
                    Lng_EndPoint = 0
                    ' Cls_ReadDataInfo_List must hold one ArrayList per file index. Otherwise the
                    ' cast or index throws, and the exception is passed to the caller.
                    Cls_ReadInfoList = CType(Cls_ReadDataInfo_List(Int_FileIdx), ArrayList)

                    Do
                        ' The counter advances before every read, including title, blank and
                        ' skipped lines and the final failed read. After the loop it is one past
                        ' the last line.
                        Lng_LineNo += 1
                        Str_LineData = Nothing
                        If Not Cls_Csv.DataRead_OnwLine(Str_LineData) Then
                            Exit Do
                        End If

                        If Int_TitleRow > 0 Then
                            Int_TitleRow -= 1
                        ElseIf Str_LineData IsNot Nothing Then
                            If Str_LineData.Length <> 0 Then
                                If Str_LineData.Length < Int_MaxLength Then
                                    ' New slots hold Nothing. For example, a 6-field line with
                                    ' Int_MaxLength 10 becomes 10 fields, and indexes 6 to 9 are
                                    ' Nothing.
                                    ReDim Preserve Str_LineData(Int_MaxLength - 1)
                                End If

                                Bln_NewDenpyou = False
                                Select Case Cls_CsvInfo.Int_DataStructure
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                        ' A slip starts whenever the key column value differs from
                                        ' the previous key. A line with an empty key is skipped
                                        ' entirely: it is numbered but neither starts a slip nor
                                        ' counts as a row. Without a check column the whole file
                                        ' is one slip.
                                        If Int_CheckIndex(0) <> -1 Then
                                            If Str_KeyData <> Str_LineData(Int_CheckIndex(0)) Then
                                                If String.IsNullOrEmpty(Str_LineData(Int_CheckIndex(0))) Then
                                                    Continue Do
                                                End If
                                                Bln_NewDenpyou = True
                                                Str_KeyData = Str_LineData(Int_CheckIndex(0))
                                            End If
                                        End If
                                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                        ' A slip starts only when the header check column holds
                                        ' the header marker value. Other lines continue the
                                        ' current slip.
                                        If Int_CheckIndex(0) <> -1 AndAlso Cls_HeaderItem.DataCheckData = Str_LineData(Int_CheckIndex(0)) Then
                                            Bln_NewDenpyou = True
                                        End If
                                End Select

                                If Bln_NewDenpyou Then
                                    If Bln_PageCounted Then
                                        Cls_ReadInfo = New NSD_PG_ReadDataInfo()
                                        Cls_ReadInfo.Int64_StartPoint = Lng_StartPoint
                                        Cls_ReadInfo.Int64_EndPoint = Lng_LineNo - 1
                                        Cls_ReadInfoList.Add(Cls_ReadInfo)
                                    End If
                                    Int_GyouCount = 0
                                    Bln_PageCounted = False
                                    Lng_StartPoint = Lng_LineNo
                                ElseIf Not Bln_DataStarted Then
                                    Lng_StartPoint = Lng_LineNo
                                End If
                                Bln_DataStarted = True

                                With ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info
                                    Select Case Cls_CsvInfo.Int_DataStructure
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                            ' With a limit of 3, rows see counter values 0, 1, 2
                                            ' and 3, so the fourth row adds one page. The counter
                                            ' keeps rising until the next slip resets it, so each
                                            ' slip adds at most one.
                                            If Int_MeisaiMaxGyou = Int_GyouCount Then
                                                Int_PageCount += 1
                                                Bln_PageCounted = True
                                            End If
                                            Int_GyouCount += 1
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                            If Int_CheckIndex(Int_ItemKind(0)) <> -1 Then
                                                ' The header test comes first, so a line matching
                                                ' the header marker is never counted as a detail
                                                ' row. Footer lines and lines matching no marker are
                                                ' not counted either.
                                                If Str_LineData(Int_CheckIndex(Int_ItemKind(0))) = Cls_HeaderItem.DataCheckData Then
                                                ElseIf Int_CheckIndex(Int_ItemKind(1)) <> -1 AndAlso Str_LineData(Int_CheckIndex(Int_ItemKind(1))) = Cls_MeisaiItem.DataCheckData Then
                                                    If Int_MeisaiMaxGyou = Int_GyouCount Then
                                                        Int_PageCount += 1
                                                        Bln_PageCounted = True
                                                    End If
                                                    Int_GyouCount += 1
                                                ElseIf Int_CheckIndex(Int_ItemKind(2)) <> -1 AndAlso Str_LineData(Int_CheckIndex(Int_ItemKind(2))) = Cls_FooterItem.DataCheckData Then
                                                End If
                                            End If
                                    End Select
                                End With
                            End If
                        End If
                    Loop

                    ' The last slip has no following boundary, so its range is closed here.
                    ' Lng_LineNo - 1 is the last line read.
                    If Bln_PageCounted Then
                        Cls_ReadInfoLast = New NSD_PG_ReadDataInfo()
                        Cls_ReadInfoLast.Int64_StartPoint = Lng_StartPoint
                        Cls_ReadInfoLast.Int64_EndPoint = Lng_LineNo - 1
                        Cls_ReadInfoList.Add(Cls_ReadInfoLast)
                    End If

                    ' The read is ended explicitly before the Using block disposes the reader.
                    Cls_Csv.DataRead_End()
                End Using
            Next
        Catch ex As Exception
            Throw
        End Try
        ' This is the sum over every file of the slips that went past the limit.
        Return Int_PageCount
    End Function
End Class
