' Loads slip data from record files into the sales form, one slip at a time. DataRead_Recode first
' asks whether to abort when some slips exceed the detail row limit. It then takes marker items
' from the CSV settings and cuts each file into records, fixed-length or split at line breaks,
' each keeping its byte start and end. The records are grouped into slips by a key or marker field
' and by the row limit. Each slip's fields are written into the form's text boxes and stored with
' AddDenpyoList, and after all files are read the read-data navigator is set to show the first
' stored slip.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "データ読込(1行データの時)"

    ''' <summary>
    ''' データ読込(1行データの時)
    ''' </summary>
    ''' <param name="ClsRef_DKind"></param>
    ''' <param name="StrVal_DataFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DataRead_Recode _
    (ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo _
     , ByVal StrVal_DataFileName() As String _
     ) As Boolean

        ' The result stays False unless execution reaches the end of the If True block; the early
        ' abort through Exit Try and the outer Catch both leave it False.
        DataRead_Recode = False

        Try
            '印字する。

            Dim IntLocal_MeisaiMaxGyouCount As Integer
            Dim BlnLocal_DataOver As Boolean

            ' Row limit per slip; during grouping below, a record that would go past it starts a
            ' new slip instead.
            IntLocal_MeisaiMaxGyouCount = GetMeisaiMaxGyouCount(ClsRef_DKind)

            BlnLocal_DataOver = False

            'データの初期読込で明細行数を超える伝票が存在する場合は、
            '伝票を分けて読み込むか、通常通り読み込むか。
            Dim IntLocal_MaxGyou_Over As Integer = DataReadCheckMeisaiCount_Recode(ClsRef_DKind, StrVal_DataFileName)
            ' DataReadCheckMeisaiCount_Recode returns the number of slips that exceed the row
            ' limit; zero skips the prompt entirely.
            If IntLocal_MaxGyou_Over > 0 Then

                Dim strLocal_Msg As String = Nothing
                strLocal_Msg = strLocal_Msg & "データに明細行を超える伝票が " & IntLocal_MaxGyou_Over.ToString & " 伝票存在します。" & vbCrLf
                strLocal_Msg = strLocal_Msg & "伝票の読込を中止します。" & vbCrLf
                strLocal_Msg = strLocal_Msg & vbCrLf
                strLocal_Msg = strLocal_Msg & "<はい>" & vbTab & "･･･ 全伝票を読み込みません。" & vbCrLf
                strLocal_Msg = strLocal_Msg & vbCrLf
                strLocal_Msg = strLocal_Msg & "<いいえ>" & vbTab & "･･･ 明細行を超える伝票は複数伝票に分けて読み込みます。" & vbCrLf
                strLocal_Msg = strLocal_Msg & vbCrLf
                strLocal_Msg = strLocal_Msg & vbCrLf
                strLocal_Msg = strLocal_Msg & "よろしいですか？"

                ' Yes is the default button and aborts: Exit Try jumps past End Try, so no file is
                ' read and the function returns False. No continues, and the row-limit check in
                ' the grouping loop then splits each oversized slip into several slips.
                If NSDMsgBox(strLocal_Msg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me) = Windows.Forms.DialogResult.Yes Then

                    BlnLocal_DataOver = True
                    Exit Try  'データ読込中止
                End If
            End If

            ' This block always runs; success is set only at its end, so an abort through Exit Try
            ' never reaches that point.
            If True Then

                Dim clsLocal_FIleInfo As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
                clsLocal_FIleInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info

                Dim intLocal_DataStructure As NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE
                intLocal_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData

                'コントロール位置を格納する配列を作成
                '伝票ヘッダーコントロールの開始位置、
                '明細コントロールの開始位置、
                '伝票フッターコントロールの開始位置
                Dim clsLocal_ControlIndex(2) As Integer
                Dim i As Integer

                ' Every slot starts at -1, meaning no checked item has been found yet for that
                ' position.
                For i = 0 To clsLocal_ControlIndex.Length - 1
                    clsLocal_ControlIndex(i) = -1
                Next

                Dim clsLocal_Ctrl As Object() = Nothing
                Dim LocalCls_Header As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                Dim LocalCls_Meisai As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                Dim LocalCls_Footer As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

                Dim intLocal_ControlIndex As Integer() = Nothing
                Dim intLocal_CtrlItemCount As Integer() = Nothing

                Dim intLocal_DataThenCntLength As Integer = -1

                Dim BlnLocal_SettingData As Boolean = False

                '読込するコントロールを配列に登録。
                Select Case clsLocal_FIleInfo.Int_DataStructure

                    ' In equal-data layouts the header, detail and footer fields all sit in one
                    ' record, so only one item group is registered.
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                        ReDim clsLocal_Ctrl(0)

                        '################################################################################
                        '伝票ヘッダーのコントロール一覧
                        ReDim intLocal_ControlIndex(0)
                        clsLocal_Ctrl(0) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedItemInfo
                        intLocal_ControlIndex(0) = 0
                        '# 注意　　ここまで行う。
                        '################################################################################

                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                        '################################################################################
                        'ヘッダー、明細、フッターの一覧は読込する可能性がある
                        '省いたのは、ヘッダー、フッターのみのデータという事はないと思っているから。
                        ReDim clsLocal_Ctrl(2)
                        ReDim intLocal_ControlIndex(2)

                        '################################################################################
                        '伝票ヘッダーのコントロール一覧
                        clsLocal_Ctrl(0) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedHeaderFooterItemInfo
                        intLocal_ControlIndex(0) = 0
                        '# 注意　　ここまで行う。
                        '################################################################################

                        '################################################################################
                        '伝票明細のコントロール一覧
                        clsLocal_Ctrl(1) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                        intLocal_ControlIndex(1) = 1
                        '# 注意　　ここまで行う。
                        '################################################################################

                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                        '################################################################################
                        'ヘッダー、明細、フッターの一覧は読込する可能性がある
                        '省いたのは、ヘッダー、フッターのみのデータという事はないと思っているから。
                        ReDim clsLocal_Ctrl(2)
                        ReDim intLocal_ControlIndex(2)

                        '################################################################################
                        '伝票ヘッダーのコントロール一覧
                        clsLocal_Ctrl(0) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedHeaderItemInfo
                        intLocal_ControlIndex(0) = 0
                        '# 注意　　ここまで行う。
                        '################################################################################

                        '################################################################################
                        '伝票明細のコントロール一覧
                        clsLocal_Ctrl(1) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                        intLocal_ControlIndex(1) = 1
                        '# 注意　　ここまで行う。
                        '################################################################################

                        '################################################################################
                        '伝票フッターのコントロール一覧
                        clsLocal_Ctrl(2) = clsLocal_FIleInfo.Cls_DenpyouData_SelectedFooterItemInfo
                        intLocal_ControlIndex(2) = 1
                        '# 注意　　ここまで行う。
                        '################################################################################

                End Select

                ' If Int_DataStructure matched none of the three cases, both arrays are still
                ' Nothing here, so .Length throws and the outer Catch returns False.
                ReDim intLocal_CtrlItemCount(intLocal_ControlIndex.Length - 1)

                ' For each registered group, counts its items and takes the first item with
                ' DataCheck set as that group's marker. In split layouts the marker is also kept
                ' in LocalCls_Header, LocalCls_Meisai or LocalCls_Footer, chosen by group
                ' position.
                For i = 0 To CInt(intLocal_ControlIndex.Length - 1)
                    If clsLocal_Ctrl(i) IsNot Nothing Then
                        intLocal_CtrlItemCount(i) = CInt(clsLocal_Ctrl(i).Length)
                        If intLocal_DataThenCntLength < intLocal_CtrlItemCount(i) Then
                            intLocal_DataThenCntLength = intLocal_CtrlItemCount(i)
                        End If

                        Dim intLocal_Ctrl_No As Integer

                        ' Every branch below ends with Exit For, which leaves only this inner
                        ' loop, so each group keeps its own first checked item.
                        For intLocal_Ctrl_No = 0 To CInt(clsLocal_Ctrl(i).Length - 1)

                            If clsLocal_Ctrl(i) IsNot Nothing Then

                                '認識しない文字列はチェックしない
                                If clsLocal_Ctrl(i)(intLocal_Ctrl_No) IsNot Nothing AndAlso clsLocal_Ctrl(i)(intLocal_Ctrl_No).DataCheck Then

                                    clsLocal_ControlIndex(intLocal_ControlIndex(i)) = intLocal_Ctrl_No

                                    Select Case clsLocal_FIleInfo.Int_DataStructure
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                            Exit For
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                            Select Case i
                                                Case 0
                                                    LocalCls_Header = CType(clsLocal_Ctrl(i)(intLocal_Ctrl_No), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                                Case 1
                                                    LocalCls_Meisai = CType(clsLocal_Ctrl(i)(intLocal_Ctrl_No), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                                Case 2
                                                    LocalCls_Footer = CType(clsLocal_Ctrl(i)(intLocal_Ctrl_No), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                                Case Else
                                            End Select
                                            Exit For
                                        Case Else
                                            Exit For
                                    End Select

                                End If

                            End If

                        Next

                    End If
                Next

                ' In split layouts each of the three marker variables ends non-Nothing; a new
                ' empty item is used when a group had no checked item.
                Select Case clsLocal_FIleInfo.Int_DataStructure
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                        If LocalCls_Header Is Nothing Then
                            LocalCls_Header = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                        End If
                        If LocalCls_Meisai Is Nothing Then
                            LocalCls_Meisai = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                        End If
                        If LocalCls_Footer Is Nothing Then
                            LocalCls_Footer = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                        End If
                End Select

#Region "レコードサイズの設定"

                ' The same CSV settings supply the record length, the line-end width and the
                ' marker items used below to classify records.
                Dim clsLocal_CSV As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info

                'レコードのサイズ
                Dim intLocal_RecodeSize As Integer
                Dim intLocal_HeaderRecodeSize As Integer
                Dim intLocal_OtherRecodeSize As Integer
                Dim intLocal_CRLFSize As Integer

                intLocal_RecodeSize = 0
                intLocal_HeaderRecodeSize = 0
                intLocal_OtherRecodeSize = 0
                intLocal_CRLFSize = 0

                'データ判定用の項目(ヘッダー、明細、フッター)を取得
                Dim strLocal_HeaderCheckData As String = Nothing
                Dim LocalCls_ReadHeader As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                Dim LocalCls_ReadMeisai As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing
                Dim LocalCls_ReadFooter As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

                ' Builds the read markers. For each kind (0 header, 1 detail, 2 footer) it clones
                ' the group that the layout defines, then clones that group's first DataCheck item
                ' as the marker. Equal-data layouts get only a header marker, taken from the
                ' single item group; header-detail layouts get no footer marker.
                For intLocal_ItemKind As Integer = 0 To 2

                    Dim clsLocal_ItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item() = Nothing

                    Select Case clsLocal_CSV.Int_DataStructure
                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                            Select Case intLocal_ItemKind
                                Case 0
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedHeaderFooterItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                                Case 1
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedMeisaiItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                                Case 2
                                    Continue For
                            End Select

                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                            Select Case intLocal_ItemKind
                                Case 0
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedHeaderItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedHeaderItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                                Case 1
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedMeisaiItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                                Case 2
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedFooterItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                            End Select

                        Case Else
                            Select Case intLocal_ItemKind
                                Case 0
                                    If clsLocal_CSV.Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                                        clsLocal_ItemInfo = CType(clsLocal_CSV.Cls_DenpyouData_SelectedItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                                    End If
                                Case 1
                                    Continue For
                                Case 2
                                    Continue For
                            End Select
                    End Select

                    If clsLocal_ItemInfo IsNot Nothing Then
                        For intLocal_ItemNo As Integer = 0 To clsLocal_ItemInfo.Length - 1
                            With clsLocal_ItemInfo(intLocal_ItemNo)
                                ' Only the first checked item of a kind becomes its marker,
                                ' because Exit For ignores any later checked items.
                                If .DataCheck Then
                                    Select Case intLocal_ItemKind
                                        Case 0
                                            LocalCls_ReadHeader = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                            LocalCls_ReadHeader = CType(clsLocal_ItemInfo(intLocal_ItemNo).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                        Case 1
                                            LocalCls_ReadMeisai = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                            LocalCls_ReadMeisai = CType(clsLocal_ItemInfo(intLocal_ItemNo).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                        Case 2
                                            LocalCls_ReadFooter = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                            LocalCls_ReadFooter = CType(clsLocal_ItemInfo(intLocal_ItemNo).Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
                                    End Select
                                    Exit For
                                End If
                            End With
                        Next
                    End If

                Next

                ' Fixed styles set one length for every record. Mixed styles set separate header
                ' and other lengths and leave intLocal_RecodeSize at 0. The CRLF style leaves all
                ' three lengths at 0, because lines are cut at line breaks instead.
                Select Case clsLocal_CSV.Int_RecodeSize
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_128
                        intLocal_RecodeSize = 128
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_256
                        intLocal_RecodeSize = 256
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64
                        intLocal_RecodeSize = 64
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header256_Other128
                        intLocal_HeaderRecodeSize = 256
                        intLocal_OtherRecodeSize = 128
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64
                        intLocal_HeaderRecodeSize = 128
                        intLocal_OtherRecodeSize = 64
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF
                End Select

                ' Bytes skipped after each fixed-length record: 2 for CR+LF, 1 for a lone CR or
                ' LF, and 0 when records run back to back.
                Select Case clsLocal_CSV.Int_CrlfCode
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Nothing
                        intLocal_CRLFSize = 0
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Crlf
                        intLocal_CRLFSize = 2
                    Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_CrORLf
                        intLocal_CRLFSize = 1
                End Select

#End Region

                'フォームデータグリッド
                Dim clsLocal_Cast_Cls_List As System.Collections.ArrayList()
                Dim strLocal_Type As String()

                clsLocal_Cast_Cls_List = Nothing
                strLocal_Type = Nothing
                ' Two value lists, tagged "A" and "D" by the parallel strLocal_Type array, are
                ' passed to Get_DataRead_SettingData for every field. They are cleared with
                ' Clear_ValueList after each slip and once more after all files.
                ReDim clsLocal_Cast_Cls_List(1)
                ReDim strLocal_Type(1)

                Dim intLocal_i As Integer

                For intLocal_i = 0 To CInt(clsLocal_Cast_Cls_List.Length - 1)
                    Select Case intLocal_i
                        Case 0
                            strLocal_Type(intLocal_i) = "A"

                        Case 1
                            strLocal_Type(intLocal_i) = "D"

                    End Select
                    clsLocal_Cast_Cls_List(intLocal_i) = New System.Collections.ArrayList
                Next

                '一行データ用のファイル読込メイン処理　データ読込。
                Using clsLocal_File As New NSDFile

                    Dim intLocal_StrTextCnt As Integer
                    Dim strLocal_FileName As String
                    Dim intLocal_FileSize As Long

                    ' Files are read in the order given; a name that is not an existing file is
                    ' skipped without being recorded.
                    For intLocal_StrTextCnt = 0 To CInt(StrVal_DataFileName.Length - 1)

                        strLocal_FileName = StrVal_DataFileName(intLocal_StrTextCnt)

                        If clsLocal_File.IsFile(strLocal_FileName) = False Then
                            Continue For
                        End If

                        ' The name is recorded before the size check, so an empty file still
                        ' appears in Cls_ReadDataFileName even though it yields no records or
                        ' slips.
                        ClsRef_DKind.Cls_ReadDataFileName.Add(strLocal_FileName)

                        intLocal_FileSize = clsLocal_File.GetFileSize(strLocal_FileName)

                        If intLocal_FileSize = 0 Then
                        Else
                            Dim btLocal_file() As Byte
                            ' The buffer is sized to the whole file so it can be read in one
                            ' piece; the Long size is narrowed to an Integer bound here.
                            ReDim btLocal_file(intLocal_FileSize - 1)

                            Using fs As New System.IO.FileStream(strLocal_FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                                Try
                                    ' Any exception from the read is swallowed and processing goes
                                    ' on with the buffer as it stands; bytes that were not filled
                                    ' stay zero.
                                    fs.Read(btLocal_file, 0, btLocal_file.Length)
                                Catch ex As Exception

                                    'エラー
                                Finally
                                    fs.Close()
                                End Try
                            End Using

                            Dim clsLocal_BtToEncode As System.Collections.ArrayList = Nothing

                            ' Errors while splitting or loading this file are swallowed by the
                            ' Catch below, so one bad file does not stop the remaining files;
                            ' Finally empties the record list either way.
                            Try
                                clsLocal_BtToEncode = New System.Collections.ArrayList

                                Dim intLocal_BytesCount As Integer = 0
                                Dim intLocal_bytesOverCnt As Integer = -1

                                ' Cuts the buffer into records, each an NSD_PG_ReadDataInfo
                                ' holding its decoded text and its inclusive byte start and end.
                                ' The loop runs only while at least two bytes remain, so a single
                                ' trailing byte never becomes a record.
                                Do While intLocal_BytesCount < btLocal_file.Length - 1

                                    Dim btLocal_TempDataBytes() As Byte = Nothing

                                    Dim intLocal_StartPoint As Integer = 0

                                    Select Case clsLocal_CSV.Int_RecodeSize
                                        Case _
                                        NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_128 _
                                         , NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_256 _
                                         , NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64

                                            Dim clsLocal_Data As New NSD_PG_ReadDataInfo

                                            clsLocal_Data.Int64_StartPoint = intLocal_BytesCount
                                            ' The offset advances by the count NSDCopyBytes
                                            ' returns. Example with STYLE_128 and CR+LF: the first
                                            ' record spans 0 to 127, the offset becomes 128, then
                                            ' 130 after the line break, which is where the next
                                            ' record starts.
                                            intLocal_BytesCount += Mdl_LowLevelFunction.NSDCopyBytes(btLocal_file, intLocal_BytesCount, btLocal_TempDataBytes, intLocal_RecodeSize)
                                            clsLocal_Data.Int64_EndPoint = intLocal_BytesCount - 1
                                            clsLocal_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(btLocal_TempDataBytes)

                                            clsLocal_BtToEncode.Add(clsLocal_Data)
                                            intLocal_BytesCount += intLocal_CRLFSize

                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header256_Other128 _
                                         , NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64

                                            Dim clsLocal_Data As New NSD_PG_ReadDataInfo

                                            ' With mixed lengths every record is first read at the
                                            ' shorter length, so that its header marker field can
                                            ' be tested.
                                            intLocal_StartPoint = intLocal_BytesCount

                                            clsLocal_Data.Int64_StartPoint = intLocal_BytesCount
                                            intLocal_BytesCount += Mdl_LowLevelFunction.NSDCopyBytes(btLocal_file, intLocal_BytesCount, btLocal_TempDataBytes, intLocal_OtherRecodeSize)
                                            clsLocal_Data.Int64_EndPoint = intLocal_BytesCount - 1
                                            clsLocal_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(btLocal_TempDataBytes)

                                            ' When the marker field equals the header marker's
                                            ' DataCheckData, the offset rewinds and the record is
                                            ' read again at the header length. Example with
                                            ' STYLE_Header256_Other128 and CR+LF: a header at 0
                                            ' ends at 255, a following detail spans 258 to 385,
                                            ' and the next record starts at 388.
                                            If LocalCls_ReadHeader IsNot Nothing AndAlso _
                                               Get_DataRead_Recode(clsLocal_Data.Str_Data, LocalCls_ReadHeader) = LocalCls_ReadHeader.DataCheckData Then
                                                intLocal_BytesCount = intLocal_StartPoint

                                                clsLocal_Data.Int64_StartPoint = intLocal_BytesCount
                                                intLocal_BytesCount += Mdl_LowLevelFunction.NSDCopyBytes(btLocal_file, intLocal_BytesCount, btLocal_TempDataBytes, intLocal_HeaderRecodeSize)
                                                clsLocal_Data.Int64_EndPoint = intLocal_BytesCount - 1
                                                clsLocal_Data.Str_Data = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(btLocal_TempDataBytes)
                                            End If

                                            clsLocal_BtToEncode.Add(clsLocal_Data)
                                            intLocal_BytesCount += intLocal_CRLFSize

                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF

                                            Using clsLocal_NSD_Cls As New NSDClass.NSD_StringInfo

                                                Dim strLocal_file_ReadTemp() As String

                                                ' CRLF style: the whole file is decoded and split on
                                                ' CR+LF. Each line's byte position is rebuilt from
                                                ' its encoded byte count plus 2 for the separator,
                                                ' and Exit Do ends the loop after this single pass.
                                                strLocal_file_ReadTemp = clsLocal_NSD_Cls.NSDSplit(ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetString(btLocal_file), vbCrLf)

                                                If strLocal_file_ReadTemp IsNot Nothing Then
                                                    For intLocal_i = 0 To CInt(strLocal_file_ReadTemp.Length - 1)

                                                        Dim clsLocal_Data As New NSD_PG_ReadDataInfo

                                                        clsLocal_Data.Int64_StartPoint = intLocal_BytesCount
                                                        ' Example with an encoding that uses one byte per
                                                        ' character: the lines "ABC" and "DE" get spans 0 to
                                                        ' 2 and 5 to 6.
                                                        intLocal_BytesCount += ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode.GetByteCount(strLocal_file_ReadTemp(intLocal_i))
                                                        clsLocal_Data.Int64_EndPoint = intLocal_BytesCount - 1

                                                        clsLocal_Data.Str_Data = strLocal_file_ReadTemp(intLocal_i)

                                                        clsLocal_BtToEncode.Add(clsLocal_Data)
                                                        intLocal_BytesCount += 2
                                                    Next
                                                End If

                                                Exit Do
                                            End Using

                                    End Select
                                    ' Stops the loop if a pass did not move the offset, for
                                    ' instance when Int_RecodeSize matches no case. Because the
                                    ' guard starts at -1, this takes two passes: the first pass
                                    ' sets it to 0, and the second sees 0 again and exits.
                                    If intLocal_bytesOverCnt = intLocal_BytesCount Then '一致した場合は読込ループを終了。
                                        Exit Do
                                    Else
                                        intLocal_bytesOverCnt = intLocal_BytesCount
                                    End If

                                Loop

                                ' Grouping state for the current slip. intLocal_Meisai is the next
                                ' detail row and BlnLocal_E_Max marks header and footer as already
                                ' filled. strLocal_Meisai_Data holds the current key, the read
                                ' points are those of the slip's first record, and
                                ' BlnLocal_GetData is the slip's flag.
                                Dim intLocal_Meisai As Integer = 0
                                Dim BlnLocal_E_Max As Boolean = False
                                Dim strLocal_Meisai_Data As String = Nothing
                                Dim lngLocal_ReadStartPoint As Long = 0
                                Dim lngLocal_ReadEndPoint As Long = 0
                                Dim BlnLocal_GetData As Boolean = False

                                Dim clsLocal_PG_ReadInfo As NSD_PG_ReadDataInfo

                                For i = 0 To clsLocal_BtToEncode.Count - 1

                                    clsLocal_PG_ReadInfo = CType(clsLocal_BtToEncode(i), NSD_PG_ReadDataInfo)
                                    Dim BlnLoc_IsNew As Boolean = False

                                    ' Without a header marker, slips are split only by the row
                                    ' limit.
                                    If LocalCls_ReadHeader IsNot Nothing Then
                                        Dim strLocal_DataCheckData As String = Get_DataRead_Recode(clsLocal_PG_ReadInfo.Str_Data, LocalCls_ReadHeader)
                                        Dim BlnLocal_HeaderCheck As Boolean = False

                                        Select Case clsLocal_CSV.Int_DataStructure
                                            Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                                ' Equal-data layouts start a new slip whenever the
                                                ' key field differs from the previous record's key,
                                                ' so consecutive records sharing a key form one
                                                ' slip.
                                                If strLocal_Meisai_Data <> strLocal_DataCheckData Then
                                                    BlnLocal_HeaderCheck = True
                                                End If

                                            Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                                ' Split layouts start a new slip at each record
                                                ' whose marker field equals the header marker's
                                                ' DataCheckData.
                                                If LocalCls_ReadHeader.DataCheckData = strLocal_DataCheckData Then
                                                    BlnLocal_HeaderCheck = True
                                                End If
                                        End Select

                                        If BlnLocal_HeaderCheck = True Then

                                            BlnLoc_IsNew = True
                                            strLocal_Meisai_Data = CloneStringValue(strLocal_DataCheckData)

                                        End If

                                    End If

                                    ' Row-limit split: when the filled detail rows already equal
                                    ' the limit and no new slip was detected, this record opens
                                    ' one. Example with a limit of 6: eight records sharing a key
                                    ' fill rows 0 to 5, then the seventh record starts a second
                                    ' slip, which takes rows 0 and 1.
                                    If IntLocal_MeisaiMaxGyouCount <= intLocal_Meisai AndAlso BlnLoc_IsNew = False Then
                                        BlnLoc_IsNew = True
                                    End If

                                    If BlnLoc_IsNew Then
                                        ' The previous slip is stored only if at least one field
                                        ' was written to the form for it, so when the first slip
                                        ' opens nothing is stored.
                                        If BlnLocal_SettingData Then
                                            Select Case ClsRef_DKind.Int_Kind
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                Case Else
                                                    Connect_Customer(ClsRef_DKind, -1, Nothing)
                                            End Select

                                            ' The stored read points are those of the slip's first
                                            ' record, not a span covering the whole slip.
                                            AddDenpyoList(ClsRef_DKind, strLocal_FileName, lngLocal_ReadStartPoint, lngLocal_ReadEndPoint, BlnLocal_GetData)
                                            Clear_ValueList(clsLocal_Cast_Cls_List, False, 1)
                                            BlnLocal_SettingData = False
                                        End If

                                        lngLocal_ReadStartPoint = clsLocal_PG_ReadInfo.Int64_StartPoint
                                        lngLocal_ReadEndPoint = clsLocal_PG_ReadInfo.Int64_EndPoint

                                        BlnLocal_GetData = False

                                        ' Btn_New_Click_Sub is called with these flags before the
                                        ' new slip's fields are written, and the detail row
                                        ' counter restarts at 0.
                                        Btn_New_Click_Sub(False, True, False)
                                        intLocal_Meisai = 0
                                        BlnLocal_E_Max = False
                                    End If

                                    Select Case clsLocal_CSV.Int_DataStructure
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData

                                            ' Equal-data record: every selected item is read from
                                            ' this same record. Header and footer items are
                                            ' written only from the slip's first record, while
                                            ' detail items go into the current row.
                                            For intLocal_CtrlCount = 0 To CInt(clsLocal_CSV.Cls_DenpyouData_SelectedItemInfo.Length - 1)

                                                Dim cls_Read_Info As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                                cls_Read_Info = clsLocal_CSV.Cls_DenpyouData_SelectedItemInfo(intLocal_CtrlCount)

                                                Dim intLocal_No As Integer
                                                intLocal_No = cls_Read_Info.HeaderStyleCtrlIndex
                                                Dim intLocal_CtrlNo As Integer = -1

                                                Dim strLocal_DataCheck As String = Get_DataRead_Recode(clsLocal_PG_ReadInfo.Str_Data, cls_Read_Info)

                                                Select Case cls_Read_Info.HeaderStyle
                                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                        If BlnLocal_E_Max Then
                                                            Continue For
                                                        Else
                                                            Select Case cls_Read_Info.HeaderStyle
                                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                                                    ' Header and footer controls are looked up through
                                                                    ' the item's HeaderStyleCtrlIndex; an item whose
                                                                    ' lookup gives -1 is skipped below.
                                                                    intLocal_CtrlNo = ClsRef_DKind.Int_HeaderTextCtrlIndexList(intLocal_No)
                                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                                    intLocal_CtrlNo = ClsRef_DKind.Int_FooterTextCtrlIndexList(intLocal_No)
                                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                                                Case Else
                                                            End Select
                                                        End If

                                                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                                        ' Detail controls come from a two-dimensional table,
                                                        ' indexed by the current row and by the column that
                                                        ' GetMeisaiIndex derives from HeaderStyleCtrlIndex.
                                                        Dim intLocal_Index As Integer = GetMeisaiIndex(ClsRef_DKind, intLocal_No)
                                                        intLocal_CtrlNo = ClsRef_DKind.Int_MeisaiTextIndexList(intLocal_Meisai, intLocal_Index)
                                                End Select


                                                If intLocal_CtrlNo <> -1 Then

                                                    ' The field text is converted by
                                                    ' Get_DataRead_SettingData and written into the box,
                                                    ' then SetText_LostFocus and TextBox_LostFocus_Sub
                                                    ' run on that box. BlnLocal_SettingData marks the
                                                    ' slip as worth storing.
                                                    Dim strLocal_Data As String = Get_DataRead_SettingData(NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType, strLocal_DataCheck, cls_Read_Info, clsLocal_CSV.Cls_DenpyouData_SelectedItemInfo, clsLocal_PG_ReadInfo.Str_Data, strLocal_Type, clsLocal_Cast_Cls_List)

                                                    ReadDataSettingTextBox(ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo), strLocal_Data, cls_Read_Info)

                                                    ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo).SetText_LostFocus()

                                                    TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo))
                                                    BlnLocal_SettingData = True
                                                End If

                                            Next

                                            ' From now on, later records of this slip skip the
                                            ' header and footer items, so those values come from
                                            ' the first record only.
                                            BlnLocal_E_Max = True

                                            Connect_Goods(ClsRef_DKind, intLocal_Meisai)

                                            If intLocal_Meisai = 0 Then
                                                ' The slip's GetData flag is taken from its first
                                                ' record only.
                                                BlnLocal_GetData = IsGetData_Recode(ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info, clsLocal_PG_ReadInfo.Str_Data)
                                            End If

                                            intLocal_Meisai += 1
                                            ' Equal-data records are fully handled at this point;
                                            ' Continue For skips the split-layout code below.
                                            Continue For

                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData

                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData

                                        ' A record under any other layout is left unprocessed.
                                        Case Else
                                            Continue For    '次のループ
                                    End Select

                                    Dim intLocal_ControlThenNo As Integer = -1

                                    ' Split layouts: the record's kind is the first marker,
                                    ' checked in header, detail, footer order, whose DataCheckData
                                    ' equals the record's marker field. A record matching no
                                    ' marker is ignored.
                                    For intLocal_CtrlThen_i = 0 To CInt(2)

                                        Dim LocalCls_Info As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

                                        Select Case intLocal_CtrlThen_i
                                            Case 0
                                                LocalCls_Info = LocalCls_ReadHeader
                                            Case 1
                                                LocalCls_Info = LocalCls_ReadMeisai
                                            Case 2
                                                LocalCls_Info = LocalCls_ReadFooter
                                        End Select

                                        If LocalCls_Info IsNot Nothing Then

                                            Dim strLocal_DataCheckData As String = Get_DataRead_Recode(clsLocal_PG_ReadInfo.Str_Data, LocalCls_Info)

                                            If LocalCls_Info.DataCheckData = strLocal_DataCheckData Then

                                                intLocal_ControlThenNo = intLocal_CtrlThen_i
                                                Exit For
                                            End If

                                        End If
                                    Next

                                    If intLocal_ControlThenNo <> -1 Then

                                        ' Fills every item of the matched group from this record.
                                        ' Unlike the equal-data case, a repeated header or footer
                                        ' record overwrites the earlier values.
                                        For intLocal_CtrlCount As Object = 0 To clsLocal_Ctrl(intLocal_ControlThenNo).Length - 1


                                            Dim cls_Read_Info As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
                                            cls_Read_Info = CType(clsLocal_Ctrl(intLocal_ControlThenNo)(intLocal_CtrlCount), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

                                            Dim strLocal_DataCheck As String = Get_DataRead_Recode(clsLocal_PG_ReadInfo.Str_Data, cls_Read_Info)

                                            Dim intLocal_No As Integer
                                            intLocal_No = cls_Read_Info.HeaderStyleCtrlIndex
                                            Dim intLocal_CtrlNo As Integer = -1

                                            Select Case cls_Read_Info.HeaderStyle
                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                                    intLocal_CtrlNo = ClsRef_DKind.Int_HeaderTextCtrlIndexList(intLocal_No)

                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                                    Dim intLocal_Index As Integer = GetMeisaiIndex(ClsRef_DKind, intLocal_No)

                                                    intLocal_CtrlNo = ClsRef_DKind.Int_MeisaiTextIndexList(intLocal_Meisai, intLocal_Index)

                                                Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                    intLocal_CtrlNo = ClsRef_DKind.Int_FooterTextCtrlIndexList(intLocal_No)

                                            End Select

                                            If intLocal_CtrlNo <> -1 Then

                                                Dim strLocal_Data As String = Get_DataRead_SettingData(NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType, strLocal_DataCheck, cls_Read_Info, DirectCast(clsLocal_Ctrl(intLocal_ControlThenNo), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()), clsLocal_PG_ReadInfo.Str_Data, strLocal_Type, clsLocal_Cast_Cls_List)

                                                ReadDataSettingTextBox(ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo), strLocal_Data, cls_Read_Info)

                                                ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo).SetText_LostFocus()

                                                TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(intLocal_CtrlNo))
                                                BlnLocal_SettingData = True
                                            End If
                                        Next

                                        ' A detail record completes one row and advances the row
                                        ' index; header and footer records instead set the slip's
                                        ' GetData flag from their own text.
                                        If intLocal_ControlThenNo = 1 Then
                                            Connect_Goods(ClsRef_DKind, intLocal_Meisai)

                                            intLocal_Meisai += 1
                                        Else
                                            BlnLocal_GetData = IsGetData_Recode(ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info, clsLocal_PG_ReadInfo.Str_Data)
                                        End If

                                    End If

                                Next

                                ' The last slip is stored here unconditionally, because inside the
                                ' loop a slip is stored only when the next one starts.
                                Select Case ClsRef_DKind.Int_Kind
                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                    Case Else
                                        Connect_Customer(ClsRef_DKind, -1, Nothing)
                                End Select

                                AddDenpyoList(ClsRef_DKind, strLocal_FileName, lngLocal_ReadStartPoint, lngLocal_ReadEndPoint, BlnLocal_GetData)
                                Clear_ValueList(clsLocal_Cast_Cls_List, False, 1)
                                BlnLocal_SettingData = False

                            Catch ex As Exception
                                'エラー
                            Finally
                                ' Empties the record list whether the file loaded or failed.
                                If clsLocal_BtToEncode IsNot Nothing Then
                                    clsLocal_BtToEncode.Clear()
                                    clsLocal_BtToEncode = Nothing
                                End If
                            End Try

                        End If

                    Next _
                    intLocal_StrTextCnt

                End Using

                ' Final clear of both value lists after all files have been processed.
                Clear_ValueList(clsLocal_Cast_Cls_List, True, -1)

                ' Navigator setup, done only when at least one slip was stored. Maximum is set
                ' before Value, so Value 1 is never above the range, and Minimum 1 is set last.
                ' IntCls_BeforeNUDReadDataNo is reset to -1, a number this navigator cannot hold.
                If ClsRef_DKind.Cls_ReadData.Count >= 1 Then
                    IntCls_BeforeNUDReadDataNo = -1
                    With NUD_ReadData
                        .Maximum = ClsRef_DKind.Cls_ReadData.Count
                        .Value = 1
                        .Minimum = 1
                    End With
                    Lbl_DispDataCount.Text = "/" & NUD_ReadData.Maximum.ToString
                    BlnCls_ReadDispOk = True
                    ' The handler body is called directly to show slip 1.
                    NUD_ReadData_ValueChanged_Sub()
                End If

                ' The read-file name is kept only when exactly one file name was passed in.
                If StrVal_DataFileName IsNot Nothing AndAlso StrVal_DataFileName.Length = 1 Then
                    ClsRef_DKind.Cls_Read_FileInfo.StrCls_ReadFile = StrVal_DataFileName(0)
                End If

                DataRead_Recode = True
                Return DataRead_Recode
            End If

        Catch ex As Exception
            ' Any error not caught inside returns the False set at the start.
            Return DataRead_Recode
        End Try

    End Function

#End Region

End Class
