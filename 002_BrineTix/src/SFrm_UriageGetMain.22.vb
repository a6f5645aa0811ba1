' Adds two jobs to the form: a print-read callback that loads one stored slip per printed page,
' and an import routine that writes loaded slips into the system. Event_PrintReadData picks the
' page's record key from the printer's KeysList and reads that header with its detail rows. It
' then casts them into the form-level ClsPub_UriageDenpyou_*_Data header and detail fields chosen
' by the header's data style, where other code can read them. WriteData runs after slips have been
' loaded into Cls_NowDenpyouKind.Cls_ReadData: it checks the licence, asks for confirmation, then
' matches, checks and writes each slip not yet imported and shows a summary of counts.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


#Region " File Read関連処理 "

    '----------------------------------------------------------------------------------------------------------------------------------
    'Name               :   Event_PrintReadData
    '
    'Parameter          :   (I)sender   ;   Object    ;   送信元
    '                       (I)e        ;   NSDPrintEventArgs   ;   イベント情報
    '----------------------------------------------------------------------------------------------------------------------------------
    Private Sub Event_PrintReadData(ByRef sender As Object, ByRef e As NSDDenpyouPrint.NSDPrintEventArgs)

        ' BufRow is the 0-based index into KeysList for the page being prepared, one slip per
        ' page.
        Dim BufRow As Integer
        Dim PrintReadNowPageNo As Integer
        Dim PrintReadEndPageNo As Integer
        Dim ReadDataInfo As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
        Dim KeyID As Int64
        Dim DataIndex As Integer
        Dim DataCount As Integer

        ' Any exception is swallowed and the handler returns without touching e.NextPrint, so the
        ' printer's own state decides what happens next.
        Try

            With CType(sender, NSDDenpyouPrint)

                '次の印字開始ページを作成
                PrintReadNowPageNo = .PrintPageNo
                ' PrintPageNo is 1-based, so page n uses KeysList index n - 1.
                PrintReadEndPageNo = .PrintEndPageNo

                ' Clamps the last page to the last valid key index. With 5 keys and PrintEndPageNo
                ' 10 the limit becomes 4, so page 6 (index 5) stops printing instead of indexing
                ' past the list.
                If PrintReadEndPageNo > .KeysList.Count - 1 Then
                    PrintReadEndPageNo = .KeysList.Count - 1
                End If

                '印字対象データインデックスをセット
                BufRow = PrintReadNowPageNo - 1

                ' Past the last slip: NextPrint False tells the printer there are no more pages.
                ' Example: page 6 with the limit 4 gives BufRow 5 > 4.
                If BufRow > PrintReadEndPageNo Then
                    e.NextPrint = False
                    Exit Sub
                End If

                '次の印字ページを作成

                .PrintPageNo = BufRow + 1

                ' A skipped page keeps its page number but reads no data, so the ClsPub_ data
                ' fields keep whatever the previous page left in them.
                If e.PrintSkip = False Then

                    ' ReadOk is set before the read and is not changed when Read_DenpyouFile
                    ' returns False.
                    .ReadOk = True

                    Dim MsgData As Object = Nothing

                    DataCount = 0
                    DataIndex = 0
                    '印字対象データインデックスをセット
                    KeyID = CLng(.KeysList.Item(BufRow))

                    '読み込んだデータファイルをセット
                    ReadDataInfo = New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
                    ' Builds a one-slip read request: one header file, one detail file and one
                    ' header record number, all at index 0.
                    With ReadDataInfo
                        ReDim .Int_HeaderFileNo(0)
                        ReDim .Int_MeisaiFileNo(0)
                        ' The file pair follows the form's slip style: sales, receipt, purchase or
                        ' payment header and detail tables. Any other style leaves both file
                        ' numbers at the Integer default.
                        Select Case IntCls_DenpyouSaikenStyle
                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
                                .Int_HeaderFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_UriageDenpyou))
                                .Int_MeisaiFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_UriageDenpyouMeisai))
                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                                .Int_HeaderFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_NyukinDenpyou))
                                .Int_MeisaiFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_NyukinDenpyouMeisai))
                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                                .Int_HeaderFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_SiireDenpyou))
                                .Int_MeisaiFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_SiireDenpyouMeisai))
                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                                .Int_HeaderFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_SiharaiDenpyou))
                                .Int_MeisaiFileNo(0) = ClsPub_Table.IntPub_TableFileNo(CInt(NSDSystemTable.TableNo.Tbl_SiharaiDenpyouMeisai))
                        End Select

                        ' The KeysList entry is used directly as the header record number to read.
                        ReDim .Int64_HeaderRecodeNo(0)
                        .Int64_HeaderRecodeNo(0) = KeyID

                        ' Asks for header plus details, with the details linked to the header by
                        ' an ID stored in the detail field named by
                        ' StrPub_Field_Name_DenpyouMeisaiID; search number 0 is passed through to
                        ' the reader.
                        .Int_DataStyle = NSDDataFile.NSD_DENPYOU_DATA_STYLE.STYLE_HEAD_MEISAI
                        .Int_HeaderMeisaiLinkStyle = NSDDataFile.NSD_DENPYOU_DATA_LINK_STYLE.STYLE_HEAD_DATA_IN_MEISAI_ID
                        .Int_MeisaiHeaderID_SearchNo = 0
                        .Str_HeaderMeisaiId_Field = StrPub_Field_Name_DenpyouMeisaiID

                    End With

                    '読み込み処理
                    If ClsPub_DataFile.Read_DenpyouFile(ReadDataInfo, DataIndex, NSDDataFile.NSD_DENPYOU_READ_STYLE.STYLE_HEADER_AND_MEISAI) = True Then

                        '模様替え
                        Select Case ReadDataInfo.Int_DenpyouHeaderDataStyleNo(0)
                            ' The header's data style chooses which pair of typed fields receives
                            ' the slip. Each case sets its header field and rebuilds its detail
                            ' array. A style matching no case stores nothing, so earlier data
                            ' stays in place.
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Hyakaten01
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Hyakaten01_Data = Nothing
                                ' CType throws if the header object is not of the style's type;
                                ' the Catch below then ends the handler quietly.
                                ClsPub_UriageDenpyou_Header_Hyakaten01_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data = Nothing
                                ' The array is resized to the number of detail rows read. With 0
                                ' rows ReDim (-1) gives an empty array and the loop is skipped. If
                                ' Cls_MeisaiData is Nothing, .Length throws and the Catch ends the
                                ' handler.
                                ReDim ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Hyakaten01_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten01_Info)
                                Next

                            ' Same pattern as above for this style's header and detail types; each
                            ' following case differs only in the target fields and types.
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Hyakaten02
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Hyakaten02_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Hyakaten02_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Hyakaten02_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Hyakaten02_Info)
                                Next

                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Kagu
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Kagu_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Kagu_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Kagu_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Kagu_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Kagu_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Kagu_Info)
                                Next

                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Kashi
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Kashi_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Kashi_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Kashi_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Kashi_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Kashi_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Kashi_Info)
                                Next

                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Gyousai
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Gyousai_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Gyousai_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Gyousai_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Gyousai_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Gyousai_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info)
                                Next
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_TypeC
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_TypeC_Data = Nothing
                                ClsPub_UriageDenpyou_Header_TypeC_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_TypeC_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_TypeC_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_TypeC_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info)
                                Next
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_TypeE
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_TypeE_Data = Nothing
                                ClsPub_UriageDenpyou_Header_TypeE_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_TypeE_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_TypeE_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_TypeE_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info)
                                Next
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_Sports
                                '--------------------------------------------------------------------------------
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Sports_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Sports_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Sports_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Sports_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Sports_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info)
                                Next
                            ' This case has no separator comment but follows the same
                            ' header-then-details pattern.
                            Case NSDDataFile.NSD_DENPYOU_MEISAI_DATA_STYLE.STYLE_TurnAround
                                'ヘッダー
                                ClsPub_UriageDenpyou_Header_Turnaround_Data = Nothing
                                ClsPub_UriageDenpyou_Header_Turnaround_Data = CType(ReadDataInfo.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info)

                                '明細
                                ClsPub_UriageDenpyou_Meisai_Turnaround_Data = Nothing
                                ReDim ClsPub_UriageDenpyou_Meisai_Turnaround_Data(ReadDataInfo.Cls_MeisaiData.Length - 1)
                                For Index As Integer = 0 To ReadDataInfo.Cls_MeisaiData.Length - 1
                                    ClsPub_UriageDenpyou_Meisai_Turnaround_Data(Index) = CType(ReadDataInfo.Cls_MeisaiData(Index), NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info)
                                Next
                        End Select
                    End If

                End If

            End With

        Catch ex As Exception
            ' Errors from reading or casting are not reported here.
            Exit Sub

        End Try

    End Sub

#End Region

#Region " データ書込み処理関連 "

    ''' <summary>
    ''' データを書き込みます
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteData()
        ' Created only after the user confirms, so the Finally below disposes it only on paths
        ' that reach the import loop.
        Dim File As NSDFile = Nothing

        Try

            ' Licence levels 0 and 1 cannot import: a message is shown and nothing is read or
            ' written.
            Select Case Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01
                Case 0, 1
                    'ライセンス確認
                    Dim MsgText As String = "現在の使用ライセンスでは、取込機能は使えません。"
                    MsgText += ControlChars.CrLf
                    MsgText += "取込機能を使用するには、アップグレード用のライセンスキーをご購入してアップグレードを行ってください。"
                    NSDMsgBox(MsgText,
                              MessageBoxButtons.OK,
                              Nothing,
                              MessageBoxIcon.None,
                              MessageBoxDefaultButton.Button1,
                              Me
                              )
                    Exit Sub
                Case Else
            End Select

            ' All checks below read and write through this current slip-kind object: its text
            ' boxes, goods list and read file settings.
            Dim DispData = Cls_NowDenpyouKind
            If DispData.Cls_ReadData Is Nothing Then
                Exit Sub
            End If

            ' An empty list does nothing: no prompt, no summary and no count refresh.
            If DispData.Cls_ReadData.Count = 0 Then
            Else

                ' Choosing No ends the import before any slip is touched.
                If NSDMsgBox("データを取り込みます。" & vbCrLf & _
                             "よろしいですか？", _
                             MessageBoxButtons.YesNo, _
                             Nothing, _
                             MessageBoxIcon.Question, _
                             MessageBoxDefaultButton.Button1, _
                             Me) = Windows.Forms.DialogResult.No Then

                    Exit Sub
                Else

                    '確認
                    Dim InterVal02 As Integer = 0            '読込み件数
                    ' InterVal02 counts read slips, 03 new imports, 04 customer not matched, 05
                    ' goods not matched, 06 already imported (this run included), 07 locked slips,
                    ' and IntCnt_NotResistData counts unmatched goods lines.
                    Dim InterVal03 As Integer = 0            '新規件数
                    Dim InterVal04 As Integer = 0            '得意先間違件数
                    Dim InterVal05 As Integer = 0            '商品間違件数
                    Dim InterVal06 As Integer = 0            '既登録データ件数
                    Dim InterVal07 As Integer = 0            'ロック中の伝票の件数
                    Dim IntCnt_NotResistData As Integer = 0  '一致しない商品の件数

                    ' Used below only to clear the read-only attribute on a source file before
                    ' marking it.
                    File = New NSDFile

                    '表示データをバッファにセット
                    SetDispDataToBuffer(DispData)

                    Dim ReadDataInfo As New NSD_PG_OneReadDenpyouInfo

                    With DispData.Cls_ReadData
                        ' Each loaded slip is handled in turn. A slip that fails a check is
                        ' skipped with Continue For, and the rest are still processed.
                        For Index = 0 To .Count - 1

                            Dim BufOneDenpyo = CType(.Item(Index), NSD_PG_OneReadDenpyouInfo)

                            '------------------------------------------------------------
                            '取込み済みの伝票
                            If BufOneDenpyo.Bln_GetData = True Then
                                ' A slip already flagged as imported only adds to the
                                ' already-imported and read counts; nothing is written again.
                                InterVal06 += 1 '既登録データの件数 UP
                                InterVal02 += 1 '読込み件数 UP

                                '------------------------------------------------------------
                                '取込み未のデータのみ
                            Else

                                ' The -1 is stored before moving the NumericUpDown to this slip's
                                ' 1-based position, Index + 1.
                                IntCls_BeforeNUDReadDataNo = -1
                                NUD_ReadData.Value = Index + 1

                                '商品がない場合
                                Dim BufGoodsErr As Boolean = False

                                '伝票の日付 の格納用
                                Dim BufDenpyouDate As Boolean = False

                                '得意先登録データ Keyを保持
                                Dim BufCustomerID As Long = 0

                                ' Only lending slips (D_Kashi) compute the extra lending or
                                ' bad-debt condition below.
                                Select Case DispData.Int_Kind
                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi

                                        '--------------------------------------------------------------------------
                                        '貸出伝票使用の貸倒伝票かどうかによっての条件を追加
                                        Dim Flg_KashiKasidaore As Boolean = False
                                        ' The control layout is looked up under the sales-slip
                                        ' table with the current header kind, so the sales
                                        ' registration checks apply.
                                        Dim Buf_now_Denpyou_Header As Integer = DispData.Get_DenpyouHeaderKind
                                        Dim SystemTblNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou '売上伝票の登録系チェック則を使用する
                                        Dim TableCtrlIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(SystemTblNo, Buf_now_Denpyou_Header)
                                        Dim TextBox_CSNo As Integer = 0

                                        '貸出伝票使用の貸倒伝票の場合
                                        If ConvertInt64(DispData.Cls_TextBoxCustomer.SetTextBox.Tag) <> 0 Then
                                            Flg_KashiKasidaore = True
                                            ' BufCsNo 0 to 3 maps to layout items 11 to 14. Each
                                            ' item gives the index of a text box in
                                            ' DispData.Cls_TextBox.
                                            For BufCsNo = 0 To 3
                                                Select Case BufCsNo
                                                    Case 0 : TextBox_CSNo = 11
                                                    Case 1 : TextBox_CSNo = 12
                                                    Case 2 : TextBox_CSNo = 13
                                                    Case 3 : TextBox_CSNo = 14
                                                End Select

                                                ' The layout entry holds the text box index, not the
                                                ' value itself.
                                                Dim Flg_CS As Integer = TableCtrlIndex.Items(TextBox_CSNo)
                                                Dim BufDispData = DispData.Cls_TextBox(Flg_CS)

                                                ' The flag starts True once a customer is set. It
                                                ' turns False at the first of these boxes that has
                                                ' text but no resolved key (Tag 0).
                                                If String.IsNullOrEmpty(BufDispData.SetTextBox.Text) = False AndAlso _
                                                   ConvertInt64(BufDispData.SetTextBox.Tag) = 0 Then
                                                    Flg_KashiKasidaore = False
                                                    Exit For
                                                End If

                                            Next

                                        End If
                                        '--------------------------------------------------------------------------

                                End Select

                                '得意先をセットする
                                BufCustomerID = ConvertInt64(DispData.Cls_TextBoxCustomer.SetTextBox.Tag)

                                ' The customer text box Tag holds the resolved customer key, and 0
                                ' means not resolved.
                                If BufCustomerID = 0 Then

                                    ' Lending slips are never re-matched here, so one without a
                                    ' customer key always counts as a customer mismatch. Other
                                    ' kinds get one try through Connect_Customer.
                                    Select Case DispData.Int_Kind
                                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi

                                        Case Else
                                            Connect_Customer(DispData, -1, Nothing)
                                    End Select

                                    BufCustomerID = ConvertInt64(DispData.Cls_TextBoxCustomer.SetTextBox.Tag)

                                    ' Still unresolved after matching: counted under customer
                                    ' mismatch only, not as read.
                                    If BufCustomerID = 0 Then

                                        '得意先がない場合
                                        InterVal04 += 1
                                        Continue For

                                    End If
                                End If

                                '------------------------------------------------------------------------------------
                                '商品のチェックを行う
                                Dim GoodsCount As Integer = 0
                                ' If WriteData_Check returns False, the slip is skipped without
                                ' adding to any counter.
                                If WriteData_Check(GoodsCount, True) = False Then

                                    Continue For

                                End If

                                ' A slip with zero goods lines is neither written nor counted.
                                If GoodsCount <> 0 Then

                                    ' The edit check gets the customer key and the text of the
                                    ' billing-day box. EDIT_LOCK only counts the slip as locked,
                                    ' and the write is skipped.
                                    Select Case Cls_Saiken.CheckEditData(BufCustomerID, Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuDayIndex).SetTextBox.Text)
                                        Case NSD_SaikenTable.NSD_SAIKEN_EDIT_STYLE.EDIT_LOCK
                                            'ロック中の場合
                                            InterVal07 += 1
                                        Case Else
                                            Dim BufGoodsErrCounted As Boolean = False
                                            '商品マスタ
                                            For Index01 As Integer = 0 To GoodsCount - 1

                                                ' From here BufCustomerID is reused to hold each
                                                ' goods line's key, not the customer's.
                                                Dim BufTextBox As NSDTextBox = CType(DispData.Cls_GoodsIDTextBoxList.Item(Index01), NSDTextBox)

                                                '商品をセットする
                                                BufCustomerID = ConvertInt64(BufTextBox.SetTextBox.Tag)

                                                ' An unresolved goods line gets one try through
                                                ' Connect_Goods and is then read again from the same
                                                ' text box Tag.
                                                If BufCustomerID = 0 Then

                                                    Connect_Goods(DispData, Index01)

                                                    BufCustomerID = ConvertInt64(BufTextBox.SetTextBox.Tag)
                                                    If BufCustomerID = 0 Then

                                                        ' The goods-mismatch count rises once per slip,
                                                        ' while IntCnt_NotResistData rises once per line.
                                                        ' Example: 3 lines with 2 unmatched add 1 and 2.
                                                        If BufGoodsErrCounted = False Then
                                                            '商品がない場合
                                                            InterVal05 += 1
                                                            BufGoodsErrCounted = True
                                                        End If

                                                        IntCnt_NotResistData += 1

                                                        BufGoodsErr = True
                                                    End If
                                                End If
                                            Next

                                            ' All lines are tried before giving up, so every
                                            ' unmatched line is counted. Then the whole slip is
                                            ' skipped.
                                            If BufGoodsErr = True Then
                                                '商品がない場合
                                                Continue For
                                            End If

                                            '------------------------------------------------------------------------------------
                                            '伝票の書込み

                                            If WriteData_Sub(GoodsCount, BufOneDenpyo) = True Then

                                                ' The imported slip's header ID is kept on the form
                                                ' before its source file is marked.
                                                IntCls64_ReadDataID = BufOneDenpyo.Int64_HeaderID

                                                'ヘッダーの書込み

                                                Select Case DispData.Cls_Read_FileInfo.Int_ReadFileStyle
                                                    ' Only the record-type file style writes an import
                                                    ' mark back into the source file. CSV files are left
                                                    ' unchanged.
                                                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv
                                                        'csv使わない

                                                    Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType
                                                        With DispData.Cls_Read_FileInfo.Cls_Csv_Info
                                                            Select Case .Int_DataGetCheckMarkStyle
                                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_NotCheck
                                                                Case NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_Check
                                                                    ' The mark is written only when marking is enabled,
                                                                    ' the mark position is 1 or more and the mark text
                                                                    ' is not empty.
                                                                    If .Int_DataGetCheckMark_Recode_State > 0 AndAlso _
                                                                       String.IsNullOrEmpty(.Str_DataGetCheckMark_Recode) = False Then
                                                                        'ファイルの書込み
                                                                        File.RemovedReadOnlyAttributes(BufOneDenpyo.Str_DataFileName)
                                                                        ' Clears the read-only attribute first so the file
                                                                        ' can be opened for writing. ReadWrite sharing lets
                                                                        ' the file stay open elsewhere during the write.
                                                                        Using fs As New IO.FileStream(BufOneDenpyo.Str_DataFileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 8, IO.FileOptions.RandomAccess)
                                                                            ' The mark position is 1-based within the slip's
                                                                            ' header record. Example: header start 200 with
                                                                            ' position 5 writes at byte offset 204.
                                                                            Dim Point As Int64 = BufOneDenpyo.Int64_HeaderStartPoint + (.Int_DataGetCheckMark_Recode_State - 1)
                                                                            fs.Seek(Point, IO.SeekOrigin.Begin)
                                                                            ' The mark is encoded with the same encoding used to
                                                                            ' read the file, so its bytes overwrite the record
                                                                            ' in place without shifting later data.
                                                                            Dim WriteByte() As Byte = DispData.Cls_Read_FileInfo.Cls_Encode.GetBytes(.Str_DataGetCheckMark_Recode)
                                                                            fs.Write(WriteByte, 0, WriteByte.Length)
                                                                        End Using
                                                                    End If
                                                            End Select

                                                        End With

                                                End Select

                                                ' A written slip counts as read, as new and as
                                                ' already imported. This is why the already-imported
                                                ' total includes this run's imports.
                                                InterVal02 += 1
                                                InterVal03 += 1
                                                InterVal06 += 1
                                                ' Flagging the slip stops a later WriteData run on
                                                ' the same list from importing it twice.
                                                BufOneDenpyo.Bln_GetData = True
                                                ReadDataInfo = BufOneDenpyo
                                            End If
                                    End Select

                                End If

                            End If
                        Next


                    End With

                    ' Slips skipped by WriteData_Check, slips with no goods lines and slips whose
                    ' WriteData_Sub returns False add to none of the counters, so the lines shown
                    ' need not add up to the total.
                    Dim MsgText As String = "データの取り込みを終了しました。"
                    MsgText += vbCrLf & vbCrLf
                    MsgText = MsgText & "全伝票数：" & vbTab & vbTab & vbTab & vbTab & DispData.Cls_ReadData.Count.ToString
                    MsgText += vbCrLf
                    MsgText += "----------------------------------------------------------------------"
                    MsgText += vbCrLf
                    MsgText = MsgText & "今回取り込んだ伝票数：" & vbTab & vbTab & vbTab & InterVal03.ToString
                    MsgText += vbCrLf
                    MsgText = MsgText & "取り込み済み伝票数：" & vbTab & vbTab & vbTab & InterVal06.ToString
                    MsgText += vbCrLf
                    ' The unimportable total is the sum of the three reasons listed below it:
                    ' customer, lock and goods.
                    MsgText = MsgText & "取り込めない伝票数：" & vbTab & vbTab & vbTab & (InterVal04 + InterVal07 + InterVal05).ToString
                    MsgText += vbCrLf
                    MsgText = MsgText & "　1.得意先が一致しない伝票数：" & vbTab & vbTab & InterVal04.ToString
                    MsgText += vbCrLf
                    MsgText = MsgText & "　2.請求〆が2回以上の伝票数：" & vbTab & vbTab & InterVal07.ToString
                    MsgText += vbCrLf
                    MsgText = MsgText & "　3.明細の商品が一致しない伝票数：" & vbTab & vbTab & InterVal05.ToString
                    MsgText += vbCrLf
                    MsgText += "----------------------------------------------------------------------"
                    NSDMsgBox(MsgText, _
                              MessageBoxButtons.OK, _
                              Nothing, _
                              MessageBoxIcon.Information, _
                              MessageBoxDefaultButton.Button1, _
                              Me)

                    ' Runs only after a completed pass, so the displayed count of unimported slips
                    ' reflects the new flags.
                    SetNotGetDataCount(DispData)

                End If
            End If

        Catch ex As Exception
            ' Any exception ends the import with its message, no summary and no count refresh;
            ' Finally still disposes File.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
            Exit Sub

        Finally
            ' Reached on every exit path. File is Nothing if the routine ended before the import
            ' loop.
            If File IsNot Nothing Then
                File.Dispose()
                File = Nothing
            End If
        End Try

    End Sub

#End Region

End Class
