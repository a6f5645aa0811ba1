' Imports a set of CSV files into slip entry screens: each data row's values are typed into the
' form's text boxes, and the text boxes are grouped into slips. The CSV layout decides how a new
' slip is detected. In the single-section layout, the check-column value changes. In the two- and
' three-section layouts, a header row carries the header item's check data. A slip also starts
' once its detail rows are full. When a slip closes, the customer data is linked, the slip is
' saved with AddDenpyoList, and a blank slip is opened. After all files are read, the last slip is
' saved and the read-data spinner is reset to show the first imported slip.
Imports CYRIBEX_DenpyoDataInfo
Imports CYRIBEX_Denpyo_ReadData_Info
Imports CYRIBEX_CustomerDataInfo
Imports CYRIBEX_Customer
Imports CYRIBEX_Denpyou_CSV_Info

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "イベントハンドラ"
#End Region
#Region "フラグ"
#End Region
#Region "読込データ情報保持ArrayList"
#End Region

    '================================================================================
    ' *
    ' * 機能　：データの読込み(csv)
    ' * 
    ' * 備考　：
    ' *
    ' ================================================================================	
    Private Function DataRead_Csv(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal StrVal_DataFileName() As String) As Boolean
        ' Stays False on every early exit: the user declines, the structure is not recognised, or
        ' an exception is thrown. So the caller sees True only after every file, the last slip and
        ' the display setup are done.
        Dim BlnRtn_OK As Boolean = False

        Try

            ' Capacity of detail rows per slip. It is compared with Int_DataRowCount to force a
            ' split, so it also bounds the row index used with Int_MeisaiTextIndexList.
            Dim Int_DataRead_MaxMeisaiGyouCount As Integer = GetMeisaiMaxGyouCount(ClsRef_DKind)

            Dim Bln_DataRead_AllNotData As Boolean = False

            ' Pre-scan of the files that counts slips with more detail rows than the slip can
            ' hold. It runs before any file is opened for reading, so the user can cancel before
            ' any text box is touched.
            Dim Int_DataRead_CheckCount As Integer = DataReadCheckMeisaiCount_Csv(ClsRef_DKind, StrVal_DataFileName)

            If Int_DataRead_CheckCount > 0 Then
                Dim StrVal_MsgHead As String = Nothing
                StrVal_MsgHead &= "データに明細行を超える伝票が " & Int_DataRead_CheckCount.ToString & " 伝票存在します。" & vbNewLine

                StrVal_MsgHead &= "伝票の読込を中止します。" & vbNewLine
                StrVal_MsgHead &= vbNewLine

                StrVal_MsgHead &= "<はい>" & vbTab & "･･･ 全伝票を読み込みません。" & vbNewLine
                StrVal_MsgHead &= vbNewLine

                StrVal_MsgHead &= "<いいえ>" & vbTab & "･･･ 明細行を超える伝票は複数伝票に分けて読み込みます。" & vbNewLine
                StrVal_MsgHead &= vbNewLine

                StrVal_MsgHead &= vbNewLine
                StrVal_MsgHead &= "よろしいですか？"

                ' Yes leaves the function with nothing read and a False result. No falls through,
                ' and the row-count check further down splits each oversized slip into several
                ' slips.
                If NSDMsgBox(StrVal_MsgHead, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                    Bln_DataRead_AllNotData = True
                    Exit Function
                End If
            End If

            Dim ClsLoc_CsvFileInfo As NSD_CSV_FileInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info
            Dim Enm_CsvDataFileStyle As NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE

            Enm_CsvDataFileStyle = NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData

            ' One entry per section slot (header, detail, footer). Each entry holds the CSV column
            ' index of that section's first item whose DataCheck is set, and -1 means no check
            ' column was found for that section.
            Dim Int_ColumIndexOfTorihikisakiCodeHeader(2) As Integer
            For I As Integer = 0 To Int_ColumIndexOfTorihikisakiCodeHeader.Length - 1
                Int_ColumIndexOfTorihikisakiCodeHeader(I) = -1
            Next

            Dim ObjVal_CsvParam() As Object = Nothing       '読み込みデータ列の配置は通常のデータ入力と混在しないよう、ひとつの配列で構成
            Dim ClsLoc_ReadItem_DataHeader As NSD_DDI_DCI_Item = Nothing
            Dim ClsLoc_ReadItem_DataHeader_2 As NSD_DDI_DCI_Item = Nothing
            Dim ClsLoc_ReadItem_DataHeader_3 As NSD_DDI_DCI_Item = Nothing
            Dim Int_ColumIndexOfParamLenth() As Integer = Nothing
            Dim Int_ParamColumMaxLenth() As Integer = Nothing
            Dim Int_MaxLenth As Integer = -1

            Dim Bln_DataStart As Boolean = False

            ' Builds one item-info array per section slot for the chosen layout. With
            ' HeaderMeisaiData, ReDim(2) gives three slots but only two are filled, so slot 2
            ' stays Nothing and its Int_ColumIndexOfParamLenth entry stays at the default 0.
            Select Case ClsLoc_CsvFileInfo.Int_DataStructure
                Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                    ReDim ObjVal_CsvParam(0)
                    ReDim Int_ColumIndexOfParamLenth(0)

                    ObjVal_CsvParam(0) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedItemInfo
                    Int_ColumIndexOfParamLenth(0) = 0
                Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                    ReDim ObjVal_CsvParam(2)
                    ReDim Int_ColumIndexOfParamLenth(2)

                    ObjVal_CsvParam(0) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedHeaderFooterItemInfo
                    Int_ColumIndexOfParamLenth(0) = 0
                    ObjVal_CsvParam(1) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                    Int_ColumIndexOfParamLenth(1) = 1
                Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    ReDim ObjVal_CsvParam(2)
                    ReDim Int_ColumIndexOfParamLenth(2)

                    ObjVal_CsvParam(0) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedHeaderItemInfo
                    Int_ColumIndexOfParamLenth(0) = 0
                    ObjVal_CsvParam(1) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedMeisaiItemInfo
                    Int_ColumIndexOfParamLenth(1) = 1
                    ObjVal_CsvParam(2) = ClsLoc_CsvFileInfo.Cls_DenpyouData_SelectedFooterItemInfo
                    Int_ColumIndexOfParamLenth(2) = 2
            End Select

            ' No Case matched, so the structure value is not one of the three handled layouts and
            ' the import stops with False.
            If Int_ColumIndexOfParamLenth Is Nothing Then Exit Function

            ' For each filled slot, records the slot's item count and tracks the largest count in
            ' Int_MaxLenth, which is later used to pad short rows.
            ReDim Int_ParamColumMaxLenth(Int_ColumIndexOfParamLenth.Length - 1)
            For I As Integer = 0 To Int_ColumIndexOfParamLenth.Length - 1
                If Not ObjVal_CsvParam(I) Is Nothing Then
                    Int_ParamColumMaxLenth(I) = ObjVal_CsvParam(I).Length
                    If Int_MaxLenth < Int_ParamColumMaxLenth(I) Then
                        Int_MaxLenth = Int_ParamColumMaxLenth(I)
                    End If
                    For II As Integer = 0 To ObjVal_CsvParam(I).Length - 1
                        If ObjVal_CsvParam(I) Is Nothing Then Continue For
                        ' Only the first DataCheck item per slot is kept, because of the Exit For.
                        ' For example, if items 0 and 1 of the header slot are unchecked and item
                        ' 2 is checked, entry 0 becomes 2 and that item becomes the header
                        ' reference.
                        If (Not ObjVal_CsvParam(I)(II) Is Nothing) AndAlso (ObjVal_CsvParam(I)(II).DataCheck) Then
                            Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(I)) = II

                            Select Case ClsLoc_CsvFileInfo.Int_DataStructure
                                Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                    Select Case I
                                        Case 0
                                            ClsLoc_ReadItem_DataHeader = ObjVal_CsvParam(I)(II)
                                        Case 1
                                            ClsLoc_ReadItem_DataHeader_2 = ObjVal_CsvParam(I)(II)
                                        Case 2
                                            ClsLoc_ReadItem_DataHeader_3 = ObjVal_CsvParam(I)(II)
                                    End Select
                            End Select
                            Exit For
                        End If
                    Next
                End If
            Next

            ' In the sectioned layouts every reference item must exist, because its DataCheckData
            ' is read on each row. A section with no checked item gets an empty placeholder item
            ' instead of Nothing.
            Select Case ClsLoc_CsvFileInfo.Int_DataStructure
                Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                    'Do Nothing
                Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                    If ClsLoc_ReadItem_DataHeader Is Nothing Then
                        ClsLoc_ReadItem_DataHeader = New NSD_DDI_DCI_Item
                    End If

                    If ClsLoc_ReadItem_DataHeader_2 Is Nothing Then
                        ClsLoc_ReadItem_DataHeader_2 = New NSD_DDI_DCI_Item
                    End If
                    If ClsLoc_ReadItem_DataHeader_3 Is Nothing Then
                        ClsLoc_ReadItem_DataHeader_3 = New NSD_DDI_DCI_Item
                    End If
            End Select

            Dim StrVal_FileNameOld As String = Nothing
            Dim DateTime_OldFileUpdateTime_Start As Long = Nothing
            Dim DateTime_OldFileUpdateTime_End As Long = Nothing
            Dim Bln_DataUse As Boolean = False

            ' Two running lists paired with the markers "A" and "D". Both are handed to
            ' Get_DataRead_SettingData on every item and cleared through Clear_ValueList when a
            ' slip is closed.
            Dim ArrLst_PreSumValue() As ArrayList = Nothing
            Dim Str_PlasMinus() As String = Nothing
            ReDim ArrLst_PreSumValue(1)
            ReDim Str_PlasMinus(1)
            For I As Integer = 0 To ArrLst_PreSumValue.Length - 1
                Select Case I
                    Case 0
                        Str_PlasMinus(I) = "A"
                    Case 1
                        Str_PlasMinus(I) = "D"
                End Select

                ArrLst_PreSumValue(I) = New ArrayList

            Next

            For FileCount As Integer = 0 To StrVal_DataFileName.Length - 1
                ' Cls_ReadDataInfo_List must hold an entry for every file index; otherwise Item
                ' throws and the outer Catch turns the whole import into a False result.
                Dim ClsLoc_DataSet_List As ArrayList = Cls_ReadDataInfo_List.Item(FileCount)

                Dim NewObj_CsvWork As New CYRIBEXCsv
                Try

                    '入力データにエンコードタイプをセットする
                    NewObj_CsvWork.Encode = ClsRef_DKind.Cls_Read_FileInfo.Cls_Encode

                    ' The encoding must be assigned before DataRead_Init opens the file with the
                    ' layout's delimiters.
                    NewObj_CsvWork.DataRead_Init(StrVal_DataFileName(FileCount), ClsLoc_CsvFileInfo.Str_Delimiters)          '読み込みデータ初期化


                    '読込ファイルリストに追加
                    ClsRef_DKind.Cls_ReadDataFileName.Add(StrVal_DataFileName(FileCount))


                    ' Per-file state: the row counter and the previous check code restart with
                    ' each file. Bln_DataStart is kept across files, so the slip left open by the
                    ' previous file is saved when the next file starts its first slip.
                    Dim Int_DataRowCount As Integer = 0
                    Dim Bln_DataRowCount_Add As Boolean = False

                    Dim Int_ImportFileTitleRowCount As Integer = ClsLoc_CsvFileInfo.Int_TitleRowCount

                    Dim StrVal_DataRow() As String = Nothing
                    Dim StrVal_OldDataCheckCode As String = Nothing
                    Dim Bln_NewData As Boolean
                    Dim ColumCount As Integer = 0
                    Dim Int_ColumCount_Kagen As Integer
                    DateTime_OldFileUpdateTime_Start = 0
                    DateTime_OldFileUpdateTime_End = 0

                    Do
                        StrVal_DataRow = Nothing
                        ' DataRead_OnwLine returning False ends this file. Rows that come back as
                        ' Nothing or empty are passed over without changing any state.
                        If NewObj_CsvWork.DataRead_OnwLine(StrVal_DataRow) = False Then Exit Do '読み込みデータがNothing(読込終了)になるまで繰り返す

                        '新伝票作成処理
                        If Int_ImportFileTitleRowCount > 0 Then     'タイトル行
                            ' The configured number of title rows at the top of each file is
                            ' consumed before any row is treated as data.
                            Int_ImportFileTitleRowCount -= 1
                        Else
                            If StrVal_DataRow Is Nothing Then
                                'ブレイク処理 … 読込終了
                            Else
                                If StrVal_DataRow.Length = 0 Then
                                    'Nothingだった場合
                                    'ブレイク処理 … 読込終了
                                Else
                                    ' Short rows are extended with Nothing up to the widest item
                                    ' array, so indexing a row by item position cannot go out of
                                    ' range.
                                    If StrVal_DataRow.Length < Int_MaxLenth Then
                                        ReDim Preserve StrVal_DataRow(Int_MaxLenth - 1)
                                    End If

                                    Bln_NewData = False
                                    Select Case ClsLoc_CsvFileInfo.Int_DataStructure
                                        Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                            ' Single-section layout: a change in the check column
                                            ' starts a new slip. For example, codes 100, 100, 200
                                            ' open slips at the first and third rows. A row whose
                                            ' code changes to an empty value is skipped entirely
                                            ' by Continue Do.
                                            If Int_ColumIndexOfTorihikisakiCodeHeader(0) <> -1 Then
                                                If StrVal_OldDataCheckCode <> StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(0)) Then
                                                    '▽前行とのデータチェックコードを比較
                                                    If String.IsNullOrEmpty(StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(0))) Then
                                                        Continue Do
                                                    Else
                                                        Bln_NewData = True
                                                        StrVal_OldDataCheckCode = StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(0))
                                                    End If
                                                    '▲前行とのデータチェックコードを比較
                                                End If
                                            End If
                                        Case NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData
                                            '▽前行とのデータチェックコードを比較
                                            If Int_ColumIndexOfTorihikisakiCodeHeader(0) <> -1 Then
                                                ' Sectioned layouts: a row whose check column equals
                                                ' the header item's DataCheckData is a header row,
                                                ' and each header row starts a new slip.
                                                If ClsLoc_ReadItem_DataHeader.DataCheckData = StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(0)) Then
                                                    Bln_NewData = True
                                                End If
                                            End If
                                            '▲前行とのデータチェックコードを比較

                                    End Select

                                    ' Forced split when the slip is full. With a capacity of 6,
                                    ' the seventh detail row of the same code opens a continuation
                                    ' slip, which is the behaviour offered by the No answer above.
                                    If Int_DataRead_MaxMeisaiGyouCount <= Int_DataRowCount AndAlso (Not Bln_NewData) Then
                                        Bln_NewData = True
                                    End If

                                    ' A slip is already open, so it is completed before a new one
                                    ' begins. Customer linking runs for every kind except D_Kashi,
                                    ' then the slip is stored and the running lists are cleared.
                                    If Bln_NewData Then
                                        '新伝票作成処理を行なう
                                        If Bln_DataStart Then
                                            Select Case ClsRef_DKind.Int_Kind
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                    'Do Nothing
                                                Case Else
                                                    '得意先のデータ入力/関連伝票コントロール表示・非表示処理
                                                    Connect_Customer(ClsRef_DKind, -1, Nothing)
                                            End Select
                                            '読込み中の伝票情報をリスト保存
                                            AddDenpyoList(ClsRef_DKind, StrVal_FileNameOld, DateTime_OldFileUpdateTime_Start, DateTime_OldFileUpdateTime_End, Bln_DataUse)

                                            '集計数用保存リストクリア
                                            Clear_ValueList(ArrLst_PreSumValue, False, 1)
                                        End If

                                        '▼新伝票出力
                                        Btn_New_Click_Sub(False, True, False)
                                        ' Btn_New_Click_Sub presents a blank slip, so detail rows
                                        ' are written again from row 0 and header and footer items
                                        ' are accepted once more.
                                        Int_DataRowCount = 0
                                        Bln_DataRowCount_Add = False
                                    End If

                                    ' Remembers the file that supplied the latest row. The slip is
                                    ' saved later under this name, even if the save happens while
                                    ' a different file is being read.
                                    StrVal_FileNameOld = CloneStringValue(StrVal_DataFileName(FileCount))
                                    Dim ClsLoc_ReadCsvInfo As NSD_CSV_FileInfo

                                    ClsLoc_ReadCsvInfo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info
                                    '読込データ設定＝ループ
                                    Select Case ClsLoc_CsvFileInfo.Int_DataStructure
                                        Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
                                            ' Each selected item lines up with the CSV column of
                                            ' the same index. The inner loop applies the item
                                            ' itself (Kagen = -1) and then each entry of its
                                            ' Cls_OtherItem, all fed from that same column value.
                                            For ColumCount = 0 To ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo.Length - 1
                                                Int_ColumCount_Kagen = -1
                                                Do
                                                    Dim ClsLoc_ReadDataInfo As NSD_DDI_DCI_Item = Nothing
                                                    Select Case Int_ColumCount_Kagen
                                                        Case -1
                                                            ClsLoc_ReadDataInfo = ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo(ColumCount)
                                                        Case Else
                                                            ' Exits when the item has no extra items or every
                                                            ' extra item has been applied.
                                                            If ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo(ColumCount).Cls_OtherItem Is Nothing OrElse ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo(ColumCount).Cls_OtherItem.Length - 1 < Int_ColumCount_Kagen Then
                                                                Exit Do
                                                            End If
                                                            ClsLoc_ReadDataInfo = ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo(ColumCount).Cls_OtherItem(Int_ColumCount_Kagen)
                                                    End Select

                                                    Dim Int_HeaderStyleCtrlIndex As Integer = ClsLoc_ReadDataInfo.HeaderStyleCtrlIndex
                                                    Dim Int_Ctrl_Index As Integer = -1

                                                    Select Case ClsLoc_ReadDataInfo.HeaderStyle
                                                        Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                            ' Header and footer values are taken only from the
                                                            ' first row of a slip, while Bln_DataRowCount_Add is
                                                            ' False. On later rows the index stays -1 and the
                                                            ' loop exits below.
                                                            If Bln_DataRowCount_Add = False Then
                                                                Select Case ClsLoc_ReadDataInfo.HeaderStyle
                                                                    Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                                                        Int_Ctrl_Index = ClsRef_DKind.Int_HeaderTextCtrlIndexList(Int_HeaderStyleCtrlIndex)
                                                                    Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                                        Int_Ctrl_Index = ClsRef_DKind.Int_FooterTextCtrlIndexList(Int_HeaderStyleCtrlIndex)
                                                                End Select

                                                                Select Case ClsRef_DKind.Int_Kind
                                                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                                        ' For D_Kashi slips, a True result from
                                                                        ' Connect_Customer_Kashi means the value was handled
                                                                        ' there, so no text box is written for this item.
                                                                        If Connect_Customer_Kashi(ClsRef_DKind, ClsLoc_ReadDataInfo, StrVal_DataRow(ColumCount)) Then
                                                                            'データ設定は不要
                                                                            Exit Do
                                                                        End If
                                                                End Select
                                                            End If
                                                        Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                                            Dim Int_MeisaiIndex As Integer = GetMeisaiIndex(ClsRef_DKind, Int_HeaderStyleCtrlIndex)
                                                            ' The detail text box comes from the current row
                                                            ' number and the item's position among the detail
                                                            ' columns. The forced split keeps the row below the
                                                            ' slip capacity.
                                                            Int_Ctrl_Index = ClsRef_DKind.Int_MeisaiTextIndexList(Int_DataRowCount, Int_MeisaiIndex)
                                                    End Select

                                                    ' In this layout, a missing control ends the whole
                                                    ' loop for the column, so any remaining extra items
                                                    ' of that column are not applied either.
                                                    If Int_Ctrl_Index = -1 Then Exit Do
                                                    ' The text box value is derived from the column
                                                    ' value, the item definition, the whole row and the
                                                    ' running lists, so it can depend on other columns
                                                    ' as well.
                                                    Dim StrVal_ReadData As String = Get_DataRead_SettingData(NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv, StrVal_DataRow(ColumCount), ClsLoc_ReadDataInfo, ClsLoc_ReadCsvInfo.Cls_DenpyouData_SelectedItemInfo, StrVal_DataRow, Str_PlasMinus, ArrLst_PreSumValue)
                                                    '▽コントロールに値をセット
                                                    ReadDataSettingTextBox(ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index), StrVal_ReadData, ClsLoc_ReadDataInfo)
                                                    '▲コントロールに値をセット

                                                    'リーブフォーカス時の設定
                                                    ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index).SetText_LostFocus()

                                                    ' Triggers the same processing that runs when focus
                                                    ' leaves the box, so values that depend on this
                                                    ' input are filled in before the next column is
                                                    ' applied.
                                                    TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index))

                                                    Int_ColumCount_Kagen += 1
                                                Loop

                                            Next
                                            ' Once every column of the row is in place, goods data
                                            ' is linked for this detail row. The row counter then
                                            ' advances, and the header is marked as already
                                            ' filled.
                                            Connect_Goods(ClsRef_DKind, Int_DataRowCount)

                                            Bln_DataRowCount_Add = True
                                            Int_DataRowCount += 1
                                        Case NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData, NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData

                                            '******************************************
                                            '▼ヘッダー情報取得処理
                                            Dim Int_DataHeaderColum As Integer = -1

                                            ' Classifies the row by comparing each section's check
                                            ' column with that section's check data. Header is
                                            ' tested first, then detail, then footer. If the
                                            ' header slot has no check column, every row is
                                            ' ignored.
                                            If Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(0)) <> -1 Then
                                                If StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(0))) = ClsLoc_ReadItem_DataHeader.DataCheckData Then
                                                    Int_DataHeaderColum = 0
                                                ElseIf Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(1)) <> -1 AndAlso StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(1))) = ClsLoc_ReadItem_DataHeader_2.DataCheckData Then
                                                    Int_DataHeaderColum = 1
                                                ElseIf Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(2)) <> -1 AndAlso StrVal_DataRow(Int_ColumIndexOfTorihikisakiCodeHeader(Int_ColumIndexOfParamLenth(2))) = ClsLoc_ReadItem_DataHeader_3.DataCheckData Then
                                                    ' Slot 2 is accepted as a footer only in the
                                                    ' three-section layout. In the two-section layout,
                                                    ' its placeholder entry points at column 0 and would
                                                    ' otherwise be compared against an empty reference
                                                    ' item.
                                                    If ClsLoc_CsvFileInfo.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiFooterData Then
                                                        Int_DataHeaderColum = 2
                                                    End If
                                                End If
                                            End If
                                            '▲ヘッダー情報取得処理
                                            '******************************************

                                            If Int_DataHeaderColum <> -1 Then
                                                '******************************************
                                                '▼明細情報取得処理
                                                For ColumCount = 0 To ObjVal_CsvParam(Int_DataHeaderColum).Length - 1
                                                    ' Applies every item of the matched section. Unlike
                                                    ' the single-section layout, header and footer items
                                                    ' are written on every row of their kind, not only
                                                    ' on the slip's first row.
                                                    Int_ColumCount_Kagen = -1
                                                    Do
                                                        Dim ClsLoc_ReadDataInfo As NSD_DDI_DCI_Item = Nothing
                                                        Select Case Int_ColumCount_Kagen
                                                            Case -1
                                                                ClsLoc_ReadDataInfo = ObjVal_CsvParam(Int_DataHeaderColum)(ColumCount)
                                                            Case Else
                                                                If ObjVal_CsvParam(Int_DataHeaderColum)(ColumCount).Cls_OtherItem Is Nothing Then Exit Do
                                                                If ObjVal_CsvParam(Int_DataHeaderColum)(ColumCount).Cls_OtherItem.Length - 1 < Int_ColumCount_Kagen Then
                                                                    Exit Do
                                                                End If

                                                                ClsLoc_ReadDataInfo = ObjVal_CsvParam(Int_DataHeaderColum)(ColumCount).Cls_OtherItem(Int_ColumCount_Kagen)
                                                        End Select


                                                        Dim Int_HeaderStyleCtrlIndex As Integer = ClsLoc_ReadDataInfo.HeaderStyleCtrlIndex
                                                        Dim Int_Ctrl_Index As Integer = -1
                                                        Select Case ClsLoc_ReadDataInfo.HeaderStyle
                                                            Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                                                Int_Ctrl_Index = ClsRef_DKind.Int_HeaderTextCtrlIndexList(Int_HeaderStyleCtrlIndex)
                                                                Select Case ClsRef_DKind.Int_Kind
                                                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                                        If Connect_Customer_Kashi(ClsRef_DKind, ClsLoc_ReadDataInfo, StrVal_DataRow(ColumCount)) Then
                                                                            Int_Ctrl_Index = -1
                                                                        End If
                                                                End Select
                                                            Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                                                Dim Int_MeisaiIndex As Integer = GetMeisaiIndex(ClsRef_DKind, Int_HeaderStyleCtrlIndex)
                                                                Int_Ctrl_Index = ClsRef_DKind.Int_MeisaiTextIndexList(Int_DataRowCount, Int_MeisaiIndex)
                                                            Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                                                Int_Ctrl_Index = ClsRef_DKind.Int_FooterTextCtrlIndexList(Int_HeaderStyleCtrlIndex)
                                                                Select Case ClsRef_DKind.Int_Kind
                                                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                                        If Connect_Customer_Kashi(ClsRef_DKind, ClsLoc_ReadDataInfo, StrVal_DataRow(ColumCount)) Then
                                                                            Int_Ctrl_Index = -1
                                                                        End If
                                                                End Select
                                                        End Select

                                                        ' Here a -1 index skips only this item, and the loop
                                                        ' continues with the item's next extra item.
                                                        If Int_Ctrl_Index <> -1 Then
                                                            Dim StrVal_ReadData As String = Get_DataRead_SettingData(NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv, StrVal_DataRow(ColumCount), ClsLoc_ReadDataInfo, ObjVal_CsvParam(Int_DataHeaderColum), StrVal_DataRow, Str_PlasMinus, ArrLst_PreSumValue)
                                                            '▽コントロールに値をセット
                                                            ReadDataSettingTextBox(ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index), StrVal_ReadData, ClsLoc_ReadDataInfo)
                                                            '▲コントロールに値をセット

                                                            'リーブフォーカス時の設定
                                                            ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index).SetText_LostFocus()

                                                            TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(Int_Ctrl_Index))

                                                        End If
                                                        Int_ColumCount_Kagen += 1
                                                    Loop

                                                    '▲明細情報取得処理
                                                    '******************************************
                                                Next

                                                ' Only detail rows link goods data and consume a
                                                ' detail row. Header and footer rows leave the row
                                                ' counter unchanged, so the capacity check counts
                                                ' detail rows only.
                                                If Int_DataHeaderColum = 1 Then
                                                    Connect_Goods(ClsRef_DKind, Int_DataRowCount)
                                                    Int_DataRowCount += 1
                                                End If
                                            End If

                                    End Select
                                    ' Set after any data row is processed, including sectioned
                                    ' rows that matched no section. This tells the next slip
                                    ' boundary that an open slip has to be saved.
                                    Bln_DataStart = True

                                    ClsLoc_ReadCsvInfo = Nothing
                                End If
                            End If
                        End If
                    Loop

                    ' DataRead_End closes the reader after a complete pass. The Finally disposes
                    ' it even when reading throws.
                    NewObj_CsvWork.DataRead_End()
                Finally
                    If NewObj_CsvWork Is Nothing = False Then
                        DirectCast(NewObj_CsvWork, IDisposable).Dispose()
                    End If
                End Try

            Next
            '集計数用保存リストクリア
            Clear_ValueList(ArrLst_PreSumValue, True, -1)

            ' No later row closes the final slip, so it is completed and saved here in the same
            ' order as at a slip boundary. The running lists are cleared with different arguments
            ' first.
            Select Case ClsRef_DKind.Int_Kind
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    'Do Nothing
                Case Else
                    '得意先のデータ入力/関連伝票コントロール表示・非表示処理
                    Connect_Customer(ClsRef_DKind, -1, Nothing)
            End Select
            '読込み中の伝票情報をリスト保存
            AddDenpyoList(ClsRef_DKind, StrVal_FileNameOld, DateTime_OldFileUpdateTime_Start, DateTime_OldFileUpdateTime_End, Bln_DataUse)

            '集計数用保存リストクリア
            Clear_ValueList(ArrLst_PreSumValue, False, 1)

            ' Shows the imported slips only when at least one was stored. The stored previous
            ' spinner number is reset to -1 first.
            If ClsRef_DKind.Cls_ReadData.Count >= 1 Then
                '読み込みデータ番号クリア
                IntCls_BeforeNUDReadDataNo = -1

                ' Maximum is set before Value, so that the value 1 never exceeds the maximum. A
                ' count of at least 1 keeps Maximum at or above 1.
                With Me.NUD_ReadData
                    .Maximum = ClsRef_DKind.Cls_ReadData.Count
                    .Value = 1
                    .Minimum = 1
                End With
                Me.Lbl_DispDataCount.Text = "/" & Me.NUD_ReadData.Maximum.ToString

                Me.BlnCls_ReadDispOk = True
                ' The display routine is called directly instead of relying on a ValueChanged
                ' event, which does not fire when Value was already 1.
                NUD_ReadData_ValueChanged_Sub()
            End If

            ' A single imported file is recorded as the read file. With several files,
            ' StrCls_ReadFile keeps its previous value.
            If StrVal_DataFileName Is Nothing = False AndAlso StrVal_DataFileName.Length = 1 Then
                ClsRef_DKind.Cls_Read_FileInfo.StrCls_ReadFile = StrVal_DataFileName(0)
            End If


            BlnRtn_OK = True
        Catch ex As Exception
        End Try
        ' Any exception during the import is swallowed and reported only as False. Text boxes and
        ' slips already filled remain as they were.
        Return BlnRtn_OK
    End Function

End Class
