' Helpers of this form grow the parallel arrays that describe goods table records to be written,
' pick and read data files, and keep the screen responsive while drawing is suspended. DataRead is
' the main path. It checks the CSV structure settings and picks the files automatically, by dialog
' or from a passed list. It then clears the previous results and hands the files to the CSV or
' record reader while panel drawing is suspended. The timer tick and SetFormRefresh read the
' shared IntCls_BeginUpDateCount and briefly resume drawing so pending messages can run. Every
' method catches its exceptions without reporting them, so a failure shows only as a default
' result or an unchanged state.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "フィールド変数"

    ''' <summary>更新開始時のカウント（フォーム）</summary>
    Private Shared IntCls_BeginUpDateCount As Integer

#End Region

    ''' <summary>
    ''' データをセットする
    ''' </summary>
    ''' <param name="ClsRef_DataWrite">書き込むデータクラス配列</param>
    ''' <param name="IntRef_TableFileNoList">書き込みデータのテーブルファイル番号リスト</param>
    ''' <param name="IntVal_TableInfoNo">セットするデータの番号</param>
    ''' <param name="IntRef_TableInfoList">書き込みデータのテーブル情報リスト</param>
    ''' <param name="IntRef_LinkDataInfo">書き込みデータのリンク情報リスト</param>
    ''' <returns>書き込むデータ配列の番号</returns>
    Private Function SetNewWriteDataInfo_Goods(ByRef ClsRef_DataWrite() As Object,
                                               ByRef IntRef_TableFileNoList() As NSDDataFile.NSD_FILE_NO,
                                               ByVal IntVal_TableInfoNo As NSD_PG_Goods_CtrlTableInfo,
                                               ByRef IntRef_TableInfoList() As NSD_PG_Goods_CtrlTableInfo,
                                               ByRef IntRef_LinkDataInfo() As NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID) As Integer

        '戻り値用のデータセット
        SetNewWriteDataInfo_Goods = -1

        ' Appends one empty slot to each of the four parallel arrays and fills it for the given
        ' table kind. The arrays are ByRef because ReDim Preserve replaces them. The result is the
        ' new slot's index, or -1 if anything throws, in which case the arrays may already have
        ' grown.
        Try

            'サイズを拡張する
            Dim IntLen As Integer = 0
            ' The new index comes from ClsRef_DataWrite's length alone, so the other three arrays
            ' are expected to have the same length. Example: with 3 entries IntLen is 3, and with
            ' Nothing it is 0.
            If ClsRef_DataWrite IsNot Nothing Then IntLen = ClsRef_DataWrite.Length
            ' ReDim Preserve with upper bound IntLen makes the length IntLen + 1 and keeps
            ' existing values. So 3 entries become 4, and the new slot is index 3.
            ReDim Preserve ClsRef_DataWrite(IntLen)
            ReDim Preserve IntRef_TableFileNoList(IntLen)
            ReDim Preserve IntRef_TableInfoList(IntLen)
            ReDim Preserve IntRef_LinkDataInfo(IntLen)

            'データクラスを設定する
            Dim IntLinkDataID As NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_UNKNOWN
            ' Each table kind creates its own record object and the matching link ID. A kind not
            ' listed leaves the slot Nothing and the link ID ID_UNKNOWN, while the file number and
            ' kind are still stored.
            Select Case IntVal_TableInfoNo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsCommonInfo
                    '共通

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsCommonInfo
                    ' Only the common-info record gets its Int64_LinkDataID array sized here, to
                    ' 14 elements (indices 0 to 13).
                    With CType(ClsRef_DataWrite(IntLen), NSDSystemTable.NSDTbl_GoodsCommonInfo)
                        ReDim .Int64_LinkDataID(13)
                    End With
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsCommonInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsHyakaten1Info

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsHyakaten1Info
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsHyakaten1Info
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsHyakaten02Info

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsHyakaten02Info
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsHyakaten02Info
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsKaguInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsKaguInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsKaguInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsKashiInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsKashiInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsKashiInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsGyousaiInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsGyousaiInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsGyousaiInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsTypeCInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsTypeCInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTypeCInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsTypeEInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsTypeEInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTypeEInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsSportsInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsSportsInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSportsInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsTurnaroundInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsTurnaroundInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsTurnaroundInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsYamatoInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsYamatoInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsYamatoInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsSagawaInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsSagawaInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSagawaInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsSeinouInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsSeinouInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsSeinouInfo
                Case NSD_PG_Goods_CtrlTableInfo.Table_GoodsYubinInfo

                    ClsRef_DataWrite(IntLen) = New NSDSystemTable.NSDTbl_GoodsYubinInfo
                    IntLinkDataID = NSDSystemTableWrite.NSD_GoodsCommonInfo_LinkDataID.ID_GoodsYubinInfo
            End Select
            'テーブル番号を設定する
            IntRef_TableFileNoList(IntLen) = ClsPub_Table.IntPub_TableFileNo(Int_GoodsTableNo(IntVal_TableInfoNo))
            ' The file number (looked up on the line above through Int_GoodsTableNo), the table
            ' kind and the link ID are stored at the same index as the record. This keeps the four
            ' arrays aligned by position.
            IntRef_TableInfoList(IntLen) = IntVal_TableInfoNo
            IntRef_LinkDataInfo(IntLen) = IntLinkDataID

            '返り値をデータセットする
            SetNewWriteDataInfo_Goods = IntLen

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' 初回データドロップダウンコンボボタンイメージ設定
    ''' </summary>
    Private Sub Init_SetDropDownComboButtonImage()
        ' Loads the image once and caches it in Cls_DropDownComboButtonImage, so later calls
        ' return at once. A failed load leaves the field Nothing, so the next call tries again.
        Try

            '初回イメージがある場合は戻る
            If Cls_DropDownComboButtonImage IsNot Nothing Then Return

            'イメージを読み込む
            Dim ClsLc_ControlInfo As NSDClass.NSD_ControlInfo = Nothing
            Try
                ClsLc_ControlInfo = New NSDClass.NSD_ControlInfo()
                Cls_DropDownComboButtonImage = ClsLc_ControlInfo.GetDropDownComboButtonImage

            Catch ex1 As Exception
                'エラーは何もしない
            Finally
                ' Only the local reference is cleared; the cached image stays in the field.
                ClsLc_ControlInfo = Nothing
            End Try

        Catch ex As Exception
            'エラーは何もしない
        End Try
    End Sub
    ''' <summary>
    ''' Does work only while IntCls_BeginUpDateCount is above zero, that is while form drawing is
    ''' suspended. The timer, reached late-bound through sender, is disabled around SetFormRefresh
    ''' so ticks that come during the refresh and its DoEvents calls are not handled.
    ''' </summary>
    Private Sub CtrlTimer_Tick(sender As Object, e As EventArgs)

        Try

            'コントロール描画中断中ならタイマーを停止して、フォームの再描画を行う
            If IntCls_BeginUpDateCount > 0 Then

                'タイマーを停止
                sender.Enabled = False

                'フォームを再描画する
                SetFormRefresh()

                'タイマーを再開
                sender.Enabled = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Must run on the UI thread. When called from another thread, it calls itself again through
    ''' Invoke, which waits until the UI thread has finished, and then returns.
    ''' </summary>
    Private Sub SetFormRefresh()
        Try

            If Me.InvokeRequired Then
                Dim ClsLc_DelegateProc As New Form_RefreshEventHandler(AddressOf SetFormRefresh)
                Me.Invoke(ClsLc_DelegateProc)
                Return
            End If

            'コントロール描画中なら一旦再開する
            If IntCls_BeginUpDateCount > 0 Then
                ' While drawing is suspended, drawing is ended, DoEvents lets queued paint and
                ' input messages run, and drawing is suspended again. The form is therefore in the
                ' same suspended state after the call as before, and the counter itself is not
                ' changed here.
                Cls_ControlInfo.EndFormUpdate(Me)
                System.Windows.Forms.Application.DoEvents()
                Cls_ControlInfo.BeginFormUpdate(Me)
            End If
            ' Runs in both cases, so pending messages are processed even when drawing was not
            ' suspended.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 他ファイルデータ読込を実行する
    ''' </summary>
    ''' <param name="StrVal_ReadFileName">読込対象のファイル名</param>
    ''' <returns>読込を行ったかどうか</returns>
    Private Function Read_OtherFileData(Optional ByVal StrVal_ReadFileName As String = Nothing) As Boolean
        'ファイルが無ければファイルの選択ダイアログを表示する
        Read_OtherFileData = False
        Dim ClsLc_File As NSDFile = Nothing
        ' When the given name is not an existing file, the user picks one in a dialog preset to
        ' the last read file. On OK the choice is stored in Cls_NowDenpyouKind's read-file info;
        ' on cancel nothing changes.
        Try

            Dim ClsLc_Denpyou As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Me.Cls_NowDenpyouKind
            Dim StrLc_FileName As String = StrVal_ReadFileName
            If ClsLc_File.IsFile(StrLc_FileName) = False Then

                Dim StrLc_Filter As String = Nothing
                StrLc_Filter = "CSVファイル (*.csv)|*.csv|" &
                               "テキストファイル (*.txt)|*.txt|" &
                               "すべてのファイル (*.*)|*.*"

                Using OpenFileDialog1 As New OpenFileDialog

                    With OpenFileDialog1
                        .FileName = ClsLc_Denpyou.Cls_Read_FileInfo.StrCls_ReadFile
                        .Filter = StrLc_Filter

                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            'ファイルパスをセットする
                            ClsLc_Denpyou.Cls_Read_FileInfo.StrCls_ReadFile = .FileName
                        End If
                    End With

                End Using
            End If
        Catch ex As Exception

        Finally
            If ClsLc_File IsNot Nothing Then
                ClsLc_File.Dispose()
                ClsLc_File = Nothing
            End If
        End Try

    End Function
    Private Function DataRead(Optional ByVal StrVal_PrintDataFile() As String = Nothing) As Boolean

        ' Returns True only when the chosen reader finished without failure. Every cancel, a No
        ' answer or an exception leaves the result False.
        DataRead = False
        Dim BlnLc_End As Boolean = True

        'ファイルを選択した場合にフラグを設定する
        Dim BlnLc_AddInfoFlag As Boolean = False
        ' BlnCls_DataRead is True for the whole call and is reset in the outer Finally, even after
        ' an early Exit Function.
        BlnCls_DataRead = True

        Try

            '読込開始

            Dim ClsLc_Denpyou As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Me.Cls_NowDenpyouKind
            Dim ClsLc_Csv As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
            Dim BlnLc_CsvReadStartOk As Boolean = True
            ' In the one-row-per-slip CSV layout, the reader needs a delimiter item to know where
            ' one slip ends. The loop looks for the first selected item whose DataCheck is set. If
            ' none is found, the user is warned and may read everything as a single slip or stop.
            If ClsLc_Denpyou.Cls_Read_FileInfo.Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData Then
                'CSV＝1行1伝票の場合は、読込データ構造設定に伝票区切り判断項目の設定が必要
                Dim IntLc_DelimiterNo() As Integer = New Integer(2) {}
                Dim I As Integer
                For I = 0 To IntLc_DelimiterNo.Length - 1
                    IntLc_DelimiterNo(I) = -1
                Next
                Dim ClsLc_ReadDataStruct As Object = ClsLc_Denpyou.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo
                If ClsLc_ReadDataStruct IsNot Nothing Then
                    ' ClsLc_ReadDataStruct is typed Object, so Length, indexing and DataCheck are
                    ' resolved by late binding at run time.
                    For I = 0 To ClsLc_ReadDataStruct.Length - 1
                        If ClsLc_ReadDataStruct Is Nothing = False Then
                            If ClsLc_ReadDataStruct(I) Is Nothing = False AndAlso ClsLc_ReadDataStruct(I).DataCheck Then
                                IntLc_DelimiterNo(0) = I
                                Exit For
                            End If
                        End If
                    Next
                End If
                If IntLc_DelimiterNo(0) = -1 Then BlnLc_CsvReadStartOk = False
            End If

            If BlnLc_CsvReadStartOk = False Then
                Dim StrLc_CsvReadStartErrMsg As String = Nothing
                StrLc_CsvReadStartErrMsg += "読込データ構造設定で伝票区切り判断項目が設定されていません。" & vbCrLf
                StrLc_CsvReadStartErrMsg += vbCrLf
                StrLc_CsvReadStartErrMsg += "（伝票区切り判断項目とは1伝票を判断する項目のことです。この項目が設定されていないと正常にデータが読み込めません。特別な理由がない限り設定してください。）" & vbCrLf
                StrLc_CsvReadStartErrMsg += vbCrLf
                StrLc_CsvReadStartErrMsg += "全てのデータを1伝票として読み込みます。よろしいですか？"
                ' Answering No leaves with False before any previous read data is cleared.
                If Mdl_Msg.NSDMsgBox(StrLc_CsvReadStartErrMsg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Me) = System.Windows.Forms.DialogResult.No Then Exit Function
            End If


            '伝票データに印刷パターンを反映する
            ClsLc_Denpyou.Cls_RunInfo.Cls_RunInfo(IntCls_DenpyouExclusiveNo).Int_PatternNo = Cmb_PrintPattern.SelectedIndex

            ClsLc_Csv = ClsLc_Denpyou.Cls_Read_FileInfo.Cls_Csv_Info

            Dim StrLc_BufferFile() As String = Nothing
            ' The passed list is copied, so later changes to the buffer do not touch the caller's
            ' array.
            If StrVal_PrintDataFile IsNot Nothing Then StrLc_BufferFile = DirectCast(StrVal_PrintDataFile.Clone(), String())

            '印刷ページカウントを初期化する
            Me.IntCls_PrintPageNo = 0

            ' False means the form is running interactively and files are chosen here. The other
            ' case, BlnLc_End, is True: when the startup command-run flag is set, no file is
            ' chosen and the passed list is used as is.
            Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run

                Case False
                    '起動後
                    Dim IntLc_DataFileStyle As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE = Me.Cls_NowSettingInfo.Int_DataFileStyle
                    Select Case IntLc_DataFileStyle

                        Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile

                            '自動選択ファイル

                            'データ読込ファイルを設定する
                            Me.Cls_NowSettingInfo.GetAutoFileName(StrLc_BufferFile)
                            ' Auto style: when no file is found, the user may switch to manual
                            ' selection, which changes the local style so the next Select shows a
                            ' multi-select file dialog. When files are found, they are shown in a
                            ' list dialog and the style stays Auto, so the next Select does
                            ' nothing.
                            If StrLc_BufferFile Is Nothing Then
                                '自動選択ファイルが無い場合はダイアログを表示する

                                If Mdl_Msg.NSDMsgBox("自動選択ファイルが見つかりません。" & vbCrLf & "ファイルを手動で選択しますか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me) = System.Windows.Forms.DialogResult.No Then
                                    Exit Function
                                End If

                                IntLc_DataFileStyle = NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Select_AnyFile

                            Else

                                'ダイアログを表示しファイル選択を行う
                                Using Dialog_ReadFileList1 As New Dialog_ReadFileList

                                    With Dialog_ReadFileList1
                                        .FileList = DirectCast(StrLc_BufferFile.Clone, String())

                                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                            ' An OK with an empty list stops the read. Otherwise
                                            ' the confirmed list replaces the buffer and marks the
                                            ' files as chosen by dialog.
                                            If .FileList Is Nothing Then
                                                Exit Function
                                            Else
                                                StrLc_BufferFile = DirectCast(.FileList.Clone, String())
                                                BlnLc_AddInfoFlag = True
                                            End If
                                        Else
                                            Exit Function
                                        End If
                                    End With
                                End Using

                            End If

                    End Select

                    '読み込むデータのファイルを選択する
                    Select Case IntLc_DataFileStyle

                        ' One-file style allows a single selection and manual style allows many.
                        ' Either way FileNames becomes the buffer, so a single file gives a
                        ' one-element array.
                        Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_OneFile, NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Select_AnyFile

                            Using ClsLc_File As New OpenFileDialog

                                With ClsLc_File

                                    '読込対象ファイルを設定する
                                    If String.IsNullOrEmpty(ClsLc_Denpyou.Cls_Read_FileInfo.StrCls_DenpyouName) = False Then .Title = "[" & ClsLc_Denpyou.Cls_Read_FileInfo.StrCls_DenpyouName & "] 用データファイルを選択してください。"

                                    '複数選択の設定をする
                                    Select Case IntLc_DataFileStyle

                                        Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_OneFile
                                            .Multiselect = False

                                        Case NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Select_AnyFile
                                            .Multiselect = True

                                    End Select

                                    .FileName = ClsLc_Denpyou.Cls_Read_FileInfo.StrCls_ReadFile
                                    Dim StrLc_Filter As String = Nothing
                                    StrLc_Filter = "CSVファイル (*.csv)|*.csv|" &
                                                   "テキストファイル (*.txt)|*.txt|" &
                                                   "すべてのファイル (*.*)|*.*"
                                    .Filter = StrLc_Filter

                                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                        StrLc_BufferFile = .FileNames
                                        BlnLc_AddInfoFlag = True
                                    Else
                                        'キャンセルなら読込中止
                                        Exit Function
                                    End If

                                End With
                            End Using

                    End Select

                Case BlnLc_End
                    '起動時の一括実行

            End Select


            '読込データを初期化する
            If ClsLc_Denpyou.Cls_ReadData Is Nothing Then
                ' The previous results and file names are emptied, or created on first use, only
                ' after every cancel point. Cancelling therefore keeps the last read data on
                ' screen.
                ClsLc_Denpyou.Cls_ReadData = New ArrayList
            ElseIf ClsLc_Denpyou.Cls_ReadData.Count > 0 Then
                ClsLc_Denpyou.Cls_ReadData.Clear()
            End If
            If ClsLc_Denpyou.Cls_ReadDataFileName Is Nothing Then
                ClsLc_Denpyou.Cls_ReadDataFileName = New ArrayList
            ElseIf ClsLc_Denpyou.Cls_ReadDataFileName.Count > 0 Then
                ClsLc_Denpyou.Cls_ReadDataFileName.Clear()
            End If

            Me.BlnCls_ReadDispOk = False
            ' Panel drawing is suspended for the read and resumed in the inner Finally, so it is
            ' resumed even when the reader throws.
            Me.SetPanelLayOut(ClsLc_Denpyou, True)
            Me.Cls_ReadDataInfo_List.Clear()

            'データを確保しておく
            If StrLc_BufferFile IsNot Nothing AndAlso StrLc_BufferFile.Length > 0 Then
                ' One empty ArrayList is added per file, so Cls_ReadDataInfo_List is indexed in
                ' step with the buffer: three files give indices 0 to 2. With no files the list
                ' stays empty.
                For I As Integer = 0 To StrLc_BufferFile.Length - 1
                    Me.Cls_ReadDataInfo_List.Add(New ArrayList)
                Next
            End If

            '読込処理を実行する
            Dim BlnLc_ReadOk As Boolean = True
            Try

                ' Only the CSV and record styles are read; any other style reads nothing, and the
                ' method still goes on and returns True. A failed read returns False.
                Select Case ClsLc_Denpyou.Cls_Read_FileInfo.Int_ReadFileStyle

                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv
                        BlnLc_ReadOk = Me.DataRead_Csv(ClsLc_Denpyou, StrLc_BufferFile)

                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType
                        BlnLc_ReadOk = Me.DataRead_Recode(ClsLc_Denpyou, StrLc_BufferFile)

                End Select

            Catch ex As Exception
                ' An exception from the reader is handled as a failed read, and the code after
                ' this block still updates counts and buttons.
                BlnLc_ReadOk = False
            Finally

                Me.SetPanelLayOut(ClsLc_Denpyou, False)
                ' Refresh repaints the form at once after drawing has been resumed.
                Me.Refresh()
            End Try

            '読込済件数を取得する
            Me.SetNotGetDataCount(ClsLc_Denpyou)

            '印刷ボタンの状態を設定する
            Me.SetEnabled_PrintButton()

            ' The recorded previous number is set to -1 before the value-changed routine runs, so
            ' it does not match any valid index.
            Me.IntCls_BeforeNUDReadDataNo = -1
            Me.NUD_ReadData_ValueChanged_Sub()

            DataRead = BlnLc_ReadOk
            Exit Function


        Catch ex As Exception

        Finally
            ' The move-file menu item is enabled only when the files came from a dialog, not from
            ' a passed list. Because this is in Finally, it also applies when the read fails after
            ' the selection.
            If BlnLc_AddInfoFlag Then Me.TSMI_MoveFile.Enabled = True
            BlnCls_DataRead = False
        End Try


    End Function

    ''' <summary>
    ''' パネル内コントロールの描画設定を行う（Trueで描画中止）
    ''' </summary>
    ''' <param name="ClsRef_DKind">伝票クラス</param>
    ''' <param name="BlnVal_SuspendLayout">一時中断処理（BeginUpDateあるいはEndUpDate処理を行っているか）</param>
    Private Sub SetCtrlLayOut(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal BlnVal_SuspendLayout As Boolean)

        Dim ClsLc_ControlInfo As NSDClass.NSD_ControlInfo = Nothing

        ' True suspends and False resumes updates of each text box, combo box and label held in
        ' Cls_TextBox, skipping empty entries and missing controls. Calls should come in pairs,
        ' True then False. Combo boxes use their own BeginUpdate and EndUpdate, while text boxes
        ' and labels go through NSD_ControlInfo.
        Try

            ClsLc_ControlInfo = New NSDClass.NSD_ControlInfo

            'コントロールの更新状態を行う
            With ClsRef_DKind

                ' If Cls_TextBox is Nothing, reading Length throws and the exception is caught, so
                ' no control is changed.
                For I As Integer = 0 To .Cls_TextBox.Length - 1
                    If .Cls_TextBox(I) Is Nothing = False Then

                        If .Cls_TextBox(I).SetTextBox Is Nothing = False Then

                            If BlnVal_SuspendLayout Then
                                ClsLc_ControlInfo.BeginCtrlUpdate(.Cls_TextBox(I).SetTextBox)
                            Else
                                ClsLc_ControlInfo.EndCtrlUpdate(.Cls_TextBox(I).SetTextBox)
                            End If
                        End If

                        If .Cls_TextBox(I).SetComboBox Is Nothing = False Then
                            If BlnVal_SuspendLayout Then
                                .Cls_TextBox(I).SetComboBox.BeginUpdate()
                            Else
                                .Cls_TextBox(I).SetComboBox.EndUpdate()
                            End If
                        End If

                        If .Cls_TextBox(I).SetLabel Is Nothing = False Then

                            If BlnVal_SuspendLayout Then
                                ClsLc_ControlInfo.BeginCtrlUpdate(.Cls_TextBox(I).SetLabel)
                            Else
                                ClsLc_ControlInfo.EndCtrlUpdate(.Cls_TextBox(I).SetLabel)
                            End If
                        End If

                    End If

                Next

            End With


        Catch ex As Exception

        Finally

            If ClsLc_ControlInfo IsNot Nothing Then

                ' Only the local reference is dropped; nothing else is released.
                ClsLc_ControlInfo = Nothing
            End If
        End Try
    End Sub


End Class
