' Fills empty customer-related codes in the headers of unprocessed sales slips by matching their
' import codes against customer records loaded by ID. It does this only when the credit convert
' style is Style_MiseBetu. The ID list is first read into a local buffer through OneDataRead. Each
' slip in ClsVal_DKind.Cls_ReadData that is not yet marked as fetched is then checked over five
' header slots. When a slot's import code equals a customer's Str_DataTrikomiCode, the customer ID
' is written into that slot. The customer slot also sets the form field ClsPrv_CustomerCommonInfo
' and the billing closing day, and the other four slots fill their on-screen text box.
Imports BrineTix.NSD_DenpyoDataInfo
Imports BrineTix.ClsSystemMain
Imports BrineTix.NSDSystemTableWrite
Imports BrineTix.NSDSystemTable
Imports BrineTix.Mdl_LowLevelFunction
Imports BrineTix.Mdl_Common


Partial Public Class SFrm_UriageGetMain
  Inherits Form

  'その他の取得用クラス

  ''' <summary>
  ''' 売上値書き込み：貸しを売上へ変換
  ''' </summary>
  Private Sub SetDenpyou_CustomerID_Kashi _
                (ByVal ClsVal_DKind As NSD_DenpyouKindCtrlInfo _
               , ByVal ClsVa_IDList As ArrayList _
                )

    ' Created only after the early checks pass, so the Finally block may find it Nothing and then
    ' skips clearing it.
    Dim ClsLoc_CustomerBuff As ArrayList = Nothing

    ' Any exception is passed on to the caller. Slips written before the failure keep their new values, and
    ' later slips stay unprocessed.
    Try
      ' A Nothing or empty ID list leaves every slip untouched; Exit Try still runs the Finally
      ' block.
      If ClsVa_IDList Is Nothing Then
        Exit Try
      ElseIf ClsVa_IDList.Count = 0 Then
        Exit Try
      End If

      '書き込み用のインデックス

      Dim Int_TableIndex As Integer = 4
      Dim Tbl_UriageColumnIndex As NSDTableItemIndexInfo
      ' Column index table for the sales slip, used later to turn a header text index into a
      ' position in ClsVal_DKind.Cls_TextBox.
      Tbl_UriageColumnIndex = ClsPub_SystemTableWrite.Get_TableCtrlIndex(TableNo.Tbl_UriageDenpyou, Int_TableIndex)

      '２０１３年仕様
      Dim Cls_DayPcDateInfo As New NSDPgSystemInfo_DenpyouStyle
      Dim DKind1 As NSD_DENPYOU_HEADER_KIND
      DKind1 = ClsVal_DKind.Get_DenpyouHeaderKind

      ' With an unknown header kind the default-constructed date style is kept, and its
      ' Int_SeikyuTaisyouDay then decides which header date feeds the closing-day lookup.
      If DKind1 <> NSD_DENPYOU_HEADER_KIND.D_Unknown Then
        Cls_DayPcDateInfo = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(DKind1)
      End If

      '得意先逆変換

      Dim Int_CustomerConvertTypeKashi As NSD_CONVERT_CUSTOMER_Hyakaten01
      Int_CustomerConvertTypeKashi = ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi

      ' Style_NotGet skips all work. Other styles pass this check, but keys are taken only for
      ' Style_MiseBetu below, so any other style reads the customers and then writes nothing.
      If Int_CustomerConvertTypeKashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet Then
        Exit Try
      End If
      ClsLoc_CustomerBuff = New ArrayList

      '取得済みのID一覧に基づき、情報を読み込む
      Dim ClsLoc_CustomerData As NSD_PG_DaityouDataInfo
      Dim Int_Loop As Integer

      ' Each list item must convert to Long. One record is read per ID, in list order, into
      ' Obj_Data, whose first element is later cast to NSDTbl_CustomerCommonInfo.
      For Int_Loop = 0 To ClsVa_IDList.Count - 1

        ClsLoc_CustomerData = New NSD_PG_DaityouDataInfo
        ClsLoc_CustomerData.Int64_ID = CType(ClsVa_IDList(Int_Loop), Long)
        '１件の情報を取得する
        OneDataRead(NSD_PG_GoodsOrCustomer.Style_Customer _
                  , ClsLoc_CustomerData.Int64_ID _
                  , ClsLoc_CustomerData.Obj_Data)
        ClsLoc_CustomerBuff.Add(ClsLoc_CustomerData)
      Next

      'ファイル取得分の情報を使っていく
      Dim ClsLoc_ReadInfo As NSD_PG_OneReadDenpyouInfo
      Dim ClsLoc_DenpyouDataInfo As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
      Dim Int_ReadLoopCount As Integer
      Dim Int_CustomerLoop As Integer
      Dim ObjLoc_WriteValue As Object
      Dim ObjLoc_CustomeLinkNo As Object

      '売上のそれぞれの情報
      Dim Tbl_CustomerInfo As NSDTbl_CustomerCommonInfo

      'コードの文字列検索・比較用
      Dim Str_Code01 As String
      Dim Str_Code02 As String

      Dim Date_CheckBuff As Date

      'テキストボックスのインデックス

      Dim Int_TextBoxIndex As Integer

      'テキストボックスのインデックス位置
      Dim TextSet_Index As NSD_Uriage_Header_Kashi_Info_TextIndex
      With ClsVal_DKind
      ' Slips are handled in Cls_ReadData order, and each entry is cast to
      ' NSD_PG_OneReadDenpyouInfo.
      For Int_ReadLoopCount = 0 To .Cls_ReadData.Count - 1

        ClsLoc_ReadInfo = CType(.Cls_ReadData(Int_ReadLoopCount), NSD_PG_OneReadDenpyouInfo)
        '取得されていたら次の伝票を探す
        If ClsLoc_ReadInfo.Bln_GetData = True Then
          Continue For
        End If
        ClsLoc_DenpyouDataInfo = ClsLoc_ReadInfo.Cls_DenpyouDataInfo

        '文頭のコードのデータの場所                
        For Int_CustomerLoop = 0 To 4

          ObjLoc_CustomeLinkNo = Nothing
          ' Only the first header entry of each slip is examined and written.
          With CType(ClsLoc_DenpyouDataInfo.Cls_HeaerData(0), NSDTbl_Uriage_Header_Kashi_Info)

            Select Case Int_CustomerLoop
              Case 0
                ' A slot that already holds a value is never overwritten. The GoTo lands on the
                ' label just before the inner Next, so it moves on to the next slot of the same
                ' slip, not to the next slip.
                If String.IsNullOrEmpty(.Str_CustomerLinkNo) = False Then
                  GoTo Next_KashiRoop
                ElseIf ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu Then
                  ObjLoc_CustomeLinkNo = CloneStringValue(.Str_TokuisakiNameECode)
                End If

              Case 1
                If String.IsNullOrEmpty(.Str_1Code) = False Then
                  GoTo Next_KashiRoop
                ElseIf ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu Then
                  ObjLoc_CustomeLinkNo = CloneStringValue(.Str_1CodeECode)
                End If

              Case 2
                If String.IsNullOrEmpty(.Str_3Code) = False Then
                  GoTo Next_KashiRoop
                ElseIf ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu Then
                  ObjLoc_CustomeLinkNo = CloneStringValue(.Str_3CodeECode)
                End If

              Case 3
                If String.IsNullOrEmpty(.Str_OtodokeCode) = False Then
                  GoTo Next_KashiRoop
                ElseIf ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu Then
                  ObjLoc_CustomeLinkNo = CloneStringValue(.Str_OtodokeCodeECode)
                End If

              Case 4
                If String.IsNullOrEmpty(.Str_ChainCode) = False Then
                  GoTo Next_KashiRoop
                ElseIf ClsVal_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu Then
                  ObjLoc_CustomeLinkNo = CloneStringValue(.Str_ChainCodeECode)
                End If
            End Select
          End With

          '●位置　は　未定義
          If String.IsNullOrEmpty(ObjLoc_CustomeLinkNo) = True Then
          Else
            ' The search does not stop at the first match, so when several buffered customers
            ' share one import code, the last of them in the buffer leaves its values.
            For Int_Loop = 0 To ClsLoc_CustomerBuff.Count - 1
              ClsLoc_CustomerData = CType(ClsLoc_CustomerBuff(Int_Loop), NSD_PG_DaityouDataInfo)
              ObjLoc_WriteValue = Nothing
              Str_Code01 = Nothing
              Str_Code02 = Nothing
              ' Resetting these for each candidate keeps values from the previous customer out of
              ' this comparison and write.
              Date_CheckBuff = CDate(Nothing)
              Tbl_CustomerInfo = CType(ClsLoc_CustomerData.Obj_Data(0), NSDTbl_CustomerCommonInfo)

              ObjLoc_WriteValue = CloneStringValue(Tbl_CustomerInfo.Str_DataTrikomiCode)
              Str_Code01 = CloneStringValue(Tbl_CustomerInfo.Str_RName)  'ふりがな名前：漢字ではない
              Str_Code02 = CloneStringValue(Tbl_CustomerInfo.Str_No)

              ' Customers without an import code are skipped and can never be matched.
              If String.IsNullOrEmpty(ObjLoc_WriteValue) = True Then
                Continue For
              ElseIf ObjLoc_CustomeLinkNo = ObjLoc_WriteValue Then

                'テキスト位置をデフォルトに変える
                TextSet_Index = CType(-1, NSD_Uriage_Header_Kashi_Info_TextIndex)
                '---------------------------------------------------
                '設定すべき位置にデータを書き込む
                '文頭のコードのデータの場所                
                With CType(ClsLoc_DenpyouDataInfo.Cls_HeaerData(0), NSDTbl_Uriage_Header_Kashi_Info)
                  Select Case Int_CustomerLoop
                    Case 0

                      ' The customer slot stores the ID as text and the kana name, not the
                      ' customer number. It sets no TextSet_Index, so no column-indexed text box
                      ' is filled for it.
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo = ClsLoc_CustomerData.Int64_ID.ToString
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName = CloneStringValue(Str_Code01)

                      ' A value of 0 uses Date_Day01 and 1 uses Date_Day02; any other value leaves
                      ' Date_CheckBuff at the default date it was reset to for this candidate.
                      Select Case Cls_DayPcDateInfo.Int_SeikyuTaisyouDay
                        Case 0
                          Date_CheckBuff = .Date_Day01
                        Case 1
                          Date_CheckBuff = .Date_Day02
                      End Select

                      ' A form field rather than a local, so the matched customer's cloned record
                      ' stays available after this method returns; with several matches the last
                      ' one processed remains.
                      ClsPrv_CustomerCommonInfo = Nothing

                      '得意先の情報があれば入れる
                      ClsPrv_CustomerCommonInfo = CType(ClsLoc_CustomerData.Obj_Data(0), NSDTbl_CustomerCommonInfo).Clone

                      ' Passed to GetSeikyuSimeDayInfo together with the chosen date and the
                      ' header's Date_SeikyuDay.
                      Dim bln_limitDayCheck As Boolean
                      bln_limitDayCheck = True

                      ''請求締日の取得
                      Call Me.GetSeikyuSimeDayInfo(Date_CheckBuff, _
                                              ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Date_SeikyuDay, _
                                              bln_limitDayCheck)

                      ' Only the slip currently shown updates the customer text boxes: with
                      ' NUD_ReadData at 3, the slip at index 2 is the displayed one.
                      If CDec(Int_ReadLoopCount) = NUD_ReadData.Value - 1 Then
                        '見えている一番上の行のIDコードを引っ張っておく
                        If Not (ClsVal_DKind.Cls_TextBoxCustomer Is Nothing) Then
                          ClsVal_DKind.Cls_TextBoxCustomer.SetTextBox.Tag = ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerLinkNo
                        End If
                        If Not (ClsVal_DKind.Cls_TextBoxCustomerName Is Nothing) Then
                          ClsVal_DKind.Cls_TextBoxCustomerName.SetTextBox.Text = CStr(ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_CustomerName)
                        End If
                      End If

                    ' Cases 1 to 4 write the ID as text into their slot and pick the text index of
                    ' the matching screen box. That box then receives the customer's Str_No, not
                    ' the ID, and TextBox_LostFocus_Sub runs on it as if the user had left the
                    ' box.
                    Case 1
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_1Code = ClsLoc_CustomerData.Int64_ID.ToString
                      TextSet_Index = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_1Code

                    Case 2
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_3Code = ClsLoc_CustomerData.Int64_ID.ToString
                      TextSet_Index = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_3Code

                    Case 3
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_OtodokeCode = ClsLoc_CustomerData.Int64_ID.ToString
                      TextSet_Index = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_OtodokeCode

                    Case 4
                      ClsLoc_ReadInfo.Cls_DenpyouDataInfo.Cls_HeaerData(0).Str_ChainCode = ClsLoc_CustomerData.Int64_ID.ToString
                      TextSet_Index = NSD_Uriage_Header_Kashi_Info_TextIndex.Txt_ChainCode
                  End Select

                End With

                '---------------------------------------------------
                '表示を設定する必要があるインデックスか？
                If TextSet_Index <> CType(-1, NSD_Uriage_Header_Kashi_Info_TextIndex) Then

                  '設定すべき位置を算出
                  Int_TextBoxIndex = Tbl_UriageColumnIndex.Items(TextSet_Index)
                  '--------------------------------------
                  '値を設定する
                  SetControl_TextValue(ClsVal_DKind _
                                     , Int_TextBoxIndex _
                                     , Str_Code02 _
                                      )
                  '--------------------------------------
                  'ロストフォーカス系の処理を行う

                  TextBox_LostFocus_Sub(ClsVal_DKind.Cls_TextBox(Int_TextBoxIndex))
                  '--------------------------------------
                End If
              End If
            Next
          End If
Next_KashiRoop:
        Next
      Next
      End With

      Exit Try

    Catch ex As Exception
      Throw
    Finally
      ' The buffer is cleared both on normal exit and when an exception is rethrown.
      If ClsLoc_CustomerBuff Is Nothing Then
      Else
        ClsLoc_CustomerBuff.Clear()
        ClsLoc_CustomerBuff = Nothing
      End If
    End Try
  End Sub

End Class
