' Validates and saves the slip entered on this form, made of a header block followed by a grid of
' detail rows. WriteData_Check runs first: it checks the required header fields, finds which
' detail rows hold any text, and moves filled rows up so no empty row sits between them. It then
' checks the required fields of each filled row and returns that row count through its ByRef
' argument. WriteData_Sub takes that count to size the detail buffer and builds one
' NSD_DENPYOU_DATA_STYLE_INFO from the screen buffers, the record IDs and the change counters. It
' writes that object through Mdl_Common.ClsPub_DataFile and passes it back to the caller.
' IntCls_MaxMeisaiCount is set by the check and read by the write, so the check must run before
' the write.
Imports NSD_DenpyoDataInfo


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "データ登録関係"

#Region "データ登録入力チェック"
    ''' <summary>
    ''' Returns True only when every check passes. When BlnVal_Msg is False, a missing required
    ''' field neither shows a message nor stops the check, so a silent call fails only when no slip
    ''' kind is chosen, when no detail row holds data, or when an exception occurs. Row compaction
    ''' rewrites the on-screen text in both modes.
    ''' </summary>
    Private Function WriteData_Check(ByRef IntRef_MeisaiCount As Integer, ByVal BlnVal_Msg As Boolean) As Boolean

        ' False is the default, so every Exit Function and the swallowed exception in the Catch
        ' report failure.
        WriteData_Check = False

        Try

            ' Reset first, so the caller gets 0 on every failure path; the real count is assigned
            ' only after all checks pass.
            IntRef_MeisaiCount = 0

            Dim IntLoopCounter As Integer

            Dim Cls_DenpyouInfo As NSD_DenpyouKindCtrlInfo
            ' A kind value of zero or less means no slip kind is selected, so the function returns
            ' False before touching any table.
            If IntCls_DenpyouKind > 0 Then
                Cls_DenpyouInfo = Cls_NowDenpyouKind
            Else
                Exit Function
            End If

            'max meisai counter
            IntCls_MaxMeisaiCount = Cls_DenpyouInfo.Int_MaxMeisaiCount

            ' IntCls_MaxMeisaiCount, set just above from the kind, is form state that also sizes
            ' the record-number arrays in WriteData_Sub.
            Dim IntTableNo As Integer
            IntTableNo = GetDataTypeNo(Cls_DenpyouInfo)

            ' If Int_SaikenStyle matches none of the four styles below, both table numbers stay
            ' Tbl_Unknown and every lookup below uses that value.
            Dim Int_HeaderTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown
            Dim Int_MeisaiTableNo As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_Unknown

            ' A Nyukin slip kind always uses the Nyukin tables, whatever its Int_SaikenStyle says.
            If Cls_DenpyouInfo.Int_Kind = NSD_DENPYOU_KIND.D_NyukinDenpyou Then
                Int_HeaderTableNo = NSDSystemTable.TableNo.Tbl_NyukinDenpyou
                Int_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_NyukinMeisai
            Else
                ' For every other kind, the receivable/payable style picks the header and detail
                ' table pair.
                Select Case Cls_DenpyouInfo.Int_SaikenStyle
                    Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
                        Int_HeaderTableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
                        Int_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
                    Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                        Int_HeaderTableNo = NSDSystemTable.TableNo.Tbl_NyukinDenpyou
                        Int_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_NyukinMeisai
                    Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                        Int_HeaderTableNo = NSDSystemTable.TableNo.Tbl_SiireDenpyou
                        Int_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_SiireMeisai
                    Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                        Int_HeaderTableNo = NSDSystemTable.TableNo.Tbl_SiharaiDenpyou
                        Int_MeisaiTableNo = NSDSystemTable.TableNo.Tbl_SiharaiMeisai
                End Select
            End If

            ' Counts the detail rows that contain at least one non-empty text box.
            Dim IntMeisaiRowCount As Integer = 0                'exist data count

            'check fild input Necessary


            '●ヘッダ部分●

            Dim IntHeaderEndNo As Integer               'header last no
            Dim IntMeisaiStartNo As Integer             'meisai start no

            ' IntHeaderEndNo is the inclusive upper bound for the header item loop.
            ' IntMeisaiStartNo is the header's text box count, which the code below uses as the
            ' index of the first detail control in Cls_TextBox.
            IntHeaderEndNo = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_HeaderTableNo, IntTableNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            IntMeisaiStartNo = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_HeaderTableNo, IntTableNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)


            Dim Cls_SystemTableItemWrite As NSDSystemTableWrite.NSDTableItemInputInfo_Entry
            ' Header item index k is checked against Cls_TextBox(k), so the header definitions and
            ' the first controls must stay in the same order.
            For IntLoopCounter = 0 To IntHeaderEndNo
                'get one item info
                Cls_SystemTableItemWrite = Mdl_Common.ClsPub_SystemTableWrite(Int_HeaderTableNo, IntTableNo).Items(IntLoopCounter)
                'check Necessary
                Select Case Cls_SystemTableItemWrite.Int_NecessaryInput
                    ' Only Style_ON and Style_FixON items are required; all other necessity styles
                    ' pass without a check.
                    Case NSDSystemTableWrite.NSD_NecessaryInput_Style.Style_ON, NSDSystemTableWrite.NSD_NecessaryInput_Style.Style_FixON
                        'check input data
                        If (Cls_SystemTableItemWrite.Int_Specially_InputStyle And NSDSystemTableWrite.NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue) <> 0 Then        'combo

                            ' An item flagged as a combo but with no combo box attached is treated
                            ' as filled.
                            If Not Cls_DenpyouInfo.Cls_TextBox(IntLoopCounter).SetComboBox Is Nothing Then
                                If Cls_DenpyouInfo.Cls_TextBox(IntLoopCounter).SetComboBox.SelectedIndex = -1 Then
                                    'not set
                                    If BlnVal_Msg = True Then
                                        Call Mdl_Msg.NSDMsgBox("「" & Cls_SystemTableItemWrite.Str_Name & "」を選択してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                                        Cls_DenpyouInfo.Cls_TextBox(IntLoopCounter).SetComboBox.Focus()
                                        Exit Function
                                    End If
                                End If
                            End If

                        Else                                                                    'text

                            ' Empty or Nothing text counts as not entered.
                            If String.IsNullOrEmpty(Cls_DenpyouInfo.Cls_TextBox(IntLoopCounter).SetTextBox.Text) Then
                                'not set
                                If BlnVal_Msg = True Then
                                    Call Mdl_Msg.NSDMsgBox("「" & Cls_SystemTableItemWrite.Str_Name & "」を入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                                    Cls_DenpyouInfo.Cls_TextBox(IntLoopCounter).SetTextBox.Focus()
                                    Exit Function
                                End If
                            End If

                        End If

                End Select

            Next

            '●明細部分●

            Dim IntMeisaiFieldCount As Integer      'field count
            ' Number of text boxes per detail row. Detail controls are laid out row after row with
            ' this stride, and every row index computed below depends on it.
            IntMeisaiFieldCount = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_MeisaiTableNo, IntTableNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount,
                                                                                           NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            Dim BlnExistMeisaiLine() As Boolean         'meisai line has data 
            ' One flag per possible detail row, indexes 0 to IntCls_MaxMeisaiCount - 1.
            ReDim BlnExistMeisaiLine(IntCls_MaxMeisaiCount - 1)

            Dim IntTextLoopCounter As Integer           'TextBox no
            Dim IntMeisaiCounter As Integer             'counter of exist meisai

            '明細行にデータがあるかチェック
            For IntTextLoopCounter = IntMeisaiStartNo To Cls_DenpyouInfo.Cls_TextBox.Length - 1
                With Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter)
                    ' Controls without a text box never mark their row as filled.
                    If Not .SetTextBox Is Nothing Then
                        If Not String.IsNullOrEmpty(.SetTextBox.Text) Then
                            ' Maps a control index to its row. Example: with IntMeisaiStartNo 10
                            ' and 5 fields per row, control 23 gives (23 - 10) / 5 = 2.6, and Fix
                            ' truncates this to row 2.
                            IntMeisaiCounter = Fix((IntTextLoopCounter - IntMeisaiStartNo) / IntMeisaiFieldCount)
                            BlnExistMeisaiLine(IntMeisaiCounter) = True
                        End If
                    End If
                End With
            Next

            '行カウント
            For IntLoopCounter = 0 To BlnExistMeisaiLine.Length - 1
                ' Counts the flagged rows, not the last flagged row. With flags T,F,T the count is
                ' 2 even though row 1 is empty; the loop below closes that gap.
                If BlnExistMeisaiLine(IntLoopCounter) = True Then
                    IntMeisaiRowCount += 1
                End If
            Next

            'data count check------------------------------------------------------

            If IntMeisaiRowCount = 0 Then
                ' An empty grid fails even in silent mode; the message is shown only when
                ' BlnVal_Msg is True.
                If BlnVal_Msg = True Then
                    Call Mdl_Msg.NSDMsgBox("明細行を入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                End If
                Exit Function
            End If

            'empty line == 1 line-------------------------------------------------------------

            For IntLoopCounter = 0 To IntMeisaiRowCount - 1

                ' Moves filled rows up so rows 0 to count-1 are all filled. Example: flags T,F,T,F
                ' with count 2. At row 1 the text of rows 2 and 3 moves up one row and the flags
                ' become T,T,F,F. The loop then checks row 1 again, finds it filled, and ends.
                ' Because exactly count rows are flagged, a filled row always arrives at the
                ' position being checked.
                If BlnExistMeisaiLine(IntLoopCounter) = False Then
                    Dim IntBaseRowNo As Integer
                    ' Index of the first control of the empty row.
                    IntBaseRowNo = IntMeisaiStartNo + (IntMeisaiFieldCount * IntLoopCounter)
                    'empty line
                    For IntTextLoopCounter = IntBaseRowNo To Cls_DenpyouInfo.Cls_TextBox.Length - 1 - IntMeisaiFieldCount
                        ' Copies each text box from the same field one row below, stopping one
                        ' stride short of the end so the source index stays in range. Only text
                        ' moves; combo selections are not copied.
                        Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetTextBox.Text = Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter + IntMeisaiFieldCount).SetTextBox.Text
                    Next
                    ' Shifts the row flags by one in the same way, so they still match the moved
                    ' text.
                    For IntTextLoopCounter = IntLoopCounter To BlnExistMeisaiLine.Length - 2
                        BlnExistMeisaiLine(IntTextLoopCounter) = BlnExistMeisaiLine(IntTextLoopCounter + 1)
                    Next
                    ' After the shift the last row is empty, so it is cleared and given its fixed
                    ' default values again. Decrementing the counter then makes the loop check the
                    ' same row again.
                    BlnExistMeisaiLine(BlnExistMeisaiLine.Length - 1) = False
                    '最終行クリア
                    Call Me.ClearAllDenpyouCtrl(Cls_DenpyouInfo, BlnExistMeisaiLine.Length - 1)
                    Call Me.SetFixData(Cls_DenpyouInfo, BlnExistMeisaiLine.Length - 1, False, True)
                    '同じ行を再チェック
                    IntLoopCounter -= 1
                End If

            Next

            Dim IntStartNo As Integer
            Dim IntEndNo As Integer

            '明細行の未入力チェック

            For IntLoopCounter = 0 To IntMeisaiRowCount - 1
                'get one meisai's start no , last no
                IntStartNo = 0
                IntEndNo = 0
                ' GetStartEndNo gives the inclusive control index range of detail row
                ' IntLoopCounter.
                Call Me.GetStartEndNo(NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox, Cls_DenpyouInfo, IntLoopCounter, IntStartNo, IntEndNo)
                'field no
                IntMeisaiFieldCount = 0

                ' IntMeisaiFieldCount is reused here as the field position within the row, so the
                ' k-th control of the row is checked against Items(k) of the detail table
                ' definition.
                For IntTextLoopCounter = IntStartNo To IntEndNo
                    'get one item info
                    Cls_SystemTableItemWrite = Mdl_Common.ClsPub_SystemTableWrite(Int_MeisaiTableNo, IntTableNo).Items(IntMeisaiFieldCount)
                    'check Necessary
                    Select Case Cls_SystemTableItemWrite.Int_NecessaryInput
                        Case NSDSystemTableWrite.NSD_NecessaryInput_Style.Style_ON, NSDSystemTableWrite.NSD_NecessaryInput_Style.Style_FixON
                            'check input data
                            If (Cls_SystemTableItemWrite.Int_Specially_InputStyle And NSDSystemTableWrite.NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue) <> 0 Then        'combo

                                If Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetComboBox IsNot Nothing Then
                                    If Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetComboBox.SelectedIndex = -1 Then
                                        'not set
                                        If BlnVal_Msg = True Then
                                            Call Mdl_Msg.NSDMsgBox("「" & Cls_SystemTableItemWrite.Str_Name & "」を選択してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                                            Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetComboBox.Focus()
                                            Exit Function
                                        End If
                                    End If
                                End If

                            Else                                                                    'text

                                If String.IsNullOrEmpty(Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetTextBox.Text) Then
                                    'not set
                                    If BlnVal_Msg = True Then
                                        Call Mdl_Msg.NSDMsgBox("「" & Cls_SystemTableItemWrite.Str_Name & "」を入力してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                                        Cls_DenpyouInfo.Cls_TextBox(IntTextLoopCounter).SetTextBox.Focus()
                                        Exit Function
                                    End If
                                End If

                            End If

                    End Select

                    ' Moves to the next field definition together with the next control.
                    IntMeisaiFieldCount += 1

                Next

            Next

            ' The row count is published only on the success path.
            IntRef_MeisaiCount = IntMeisaiRowCount
            WriteData_Check = True

        Catch ex As Exception

        End Try

    End Function
#End Region

#Region "データ登録入力実行"
    ''' <summary>
    ''' データファイル書込処理
    ''' </summary>
    Private Function WriteData_Sub(ByVal IntVal_InputMeisaiGyouCount As Integer, ByRef ClsRef_OneDenpyouInfo As NSD_PG_OneReadDenpyouInfo) As Boolean

        ' Writes the slip and returns the result of Write_DenpyouFile. On success it fills
        ' ClsRef_OneDenpyouInfo with the written data. Any exception is swallowed and leaves
        ' False.
        WriteData_Sub = False

        Try
            Dim Cls_NewDenpyou As NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
            Dim Cls_DenpyouInfo As NSD_DenpyouKindCtrlInfo
            Dim IntTableNo As Integer
            Cls_DenpyouInfo = Cls_NowDenpyouKind
            ' Same kind and type index that WriteData_Check used, taken from the current form
            ' state.
            IntTableNo = GetDataTypeNo(Cls_DenpyouInfo)

            Dim Cls_HeaderData As Object
            Dim Cls_MeisaiData As Object
            Dim ObjCls_MeisaiData_Ary() As Object

            Cls_HeaderData = Nothing
            Cls_MeisaiData = Nothing
            ObjCls_MeisaiData_Ary = Nothing

            ' Sized from the validated row count. A count of 0 gives ReDim(-1), which is an empty
            ' array.
            ReDim ObjCls_MeisaiData_Ary(IntVal_InputMeisaiGyouCount - 1)
            '画面からデータバッファに値をセット
            Call SetDispDataToBuffer(Cls_MeisaiData, ObjCls_MeisaiData_Ary)

            ' SetDispDataToBuffer fills Cls_MeisaiData, which becomes the header record below.
            ' These flags are set by reflection because the buffer is typed Object, so its runtime
            ' type must declare public fields with exactly these names.
            Cls_MeisaiData.GetType.GetField("Str_DenpyouPrint").SetValue(Cls_MeisaiData, "1")
            Cls_MeisaiData.GetType.GetField("Int_DenpyouWriteStyle").SetValue(Cls_MeisaiData, NSD_DENPYOU_WRITE_DATA_STYLE.STYLE_GET_DATA)

            ' Clears the shared data file error state before the write, so an earlier error does
            ' not carry over into this write's result.
            Mdl_Common.ClsPub_DataFile.NOTSET_ERR_SUCCESS = True
            Mdl_Common.ClsPub_DataFile.ErrNo = NSDDataFile.NSD_DATAFILE_ERROR_NO.ERR_SUCCESS

            ' Keeps the on-screen customer name while the header temporarily carries the link
            ' number in that field during the write.
            Dim StrCustomerName As String = ""

            '伝票ファイル書込----------------------------------------------------
            Cls_NewDenpyou = New NSDDataFile.NSD_DENPYOU_DATA_STYLE_INFO
            With Cls_NewDenpyou
                '伝票ヘッダ部
                ReDim .Cls_HeaerData(0)
                ' The buffer filled by SetDispDataToBuffer is written as the single header record.
                .Cls_HeaerData(0) = Cls_MeisaiData                                  'ヘッダ書込データ
                ReDim .Int64_HeaderRecodeNo(0)
                .Int64_HeaderRecodeNo(0) = IntCls64_ReadDataID                      'ヘッダ存在する場合IDセット
                ReDim .Int_HeaderFileNo(0)
                .Int_HeaderFileNo(0) = Cls_DenpyouInfo.Int_HeaderFileNo 'ヘッダファイルNo
                ' Header and detail records are written together in one call.
                .Int_DataStyle = NSDDataFile.NSD_DENPYOU_DATA_STYLE.STYLE_HEAD_MEISAI   'ヘッダと明細書き込み
                .Str_DenpyouNoField = Mdl_Common.StrPub_Field_Name_JisyaDenpyouNo       '自社伝票番号フィールド名
                .Str_HeaderMeisaiId_Field = Mdl_Common.StrPub_Field_Name_DenpyouMeisaiID
                '自動採番
                .Int_DenpyouNoStyle = Cls_DenpyouNoInfo.Int_DenpyoNoStyle
                ' The automatic slip-number settings come from Cls_DenpyouNoInfo, including the
                ' date field name used for numbering by period.
                .Str_DenpyouNoStyleYMField = Cls_DenpyouNoInfo.GetYmdFieldName()
                ' Nothing means no counterpart slip-number fields; each kind below that numbers
                ' counterpart slips sets its own list.
                .Str_Aitesaki_DenpyouNo_Field = Nothing
                ' For each listed kind the header is cast to that kind's type, the customer name
                ' is saved, and the link number is put in its place. The Nyukin case and Case Else
                ' leave the header unchanged.
                Select Case CType(Me.Cmb_DenpyouKind.SelectedItem, NSD_DenpyouKindCtrlInfo).Int_Kind
                    Case Is = NSD_DENPYOU_KIND.D_NyukinDenpyou
                    Case Is = NSD_DENPYOU_KIND.D_Hyakaten_01
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Hyakaten_02
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Kagu
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Kashi
                        ' Two counterpart number fields; the order of the first is chosen from the
                        ' daily settings just below.
                        ReDim .Str_Aitesaki_DenpyouNo_Field(1)

                        ' Kashi writes two counterpart number fields. Which field goes first
                        ' depends on whether Int_SeikyuTaisyouDay of the D_Kashi entry is 0.
                        Dim IntSeikyuTaisyouDay As Integer = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi).Int_SeikyuTaisyouDay
                        If IntSeikyuTaisyouDay = 0 Then
                            .Str_Aitesaki_DenpyouNo_Field(0) = "Str_ShiireDenpyouNo"
                        Else
                            .Str_Aitesaki_DenpyouNo_Field(0) = "Str_OroshiDenpyouNo"
                        End If
                        .Str_Aitesaki_DenpyouNo_Field(1) = "Str_AitesakiDenpyouNo"

                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Gyousai
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Type_C
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Type_E
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Sports
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Is = NSD_DENPYOU_KIND.D_Turnaround
                        .Str_Aitesaki_DenpyouNo_Field = New String() {"Str_AitesakiDenpyouNo"}
                        With DirectCast(.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info)
                            StrCustomerName = .Str_CustomerName
                            .Str_CustomerName = .Str_CustomerLinkNo
                        End With
                    Case Else
                        '相手先伝票no自動採番しない
                End Select

                ' Counterpart numbering options, such as the digit count and the zero setting, are
                ' taken from the system settings for all kinds.
                .Bln_Aitesaki_DenpyouNoAutoSetting = ClsPub_PgInfo.Cls_SystemInfo.Bln_DenpyouNoAutoSetting
                .Int_Aitesaki_DenpyouNoAutoSettingKetaNo = ClsPub_PgInfo.Cls_SystemInfo.Int_DenpyouNoAutoSettingKetaNo
                .Bln_Aitesaki_DenpyouNoAutoSettingZero = ClsPub_PgInfo.Cls_SystemInfo.Bln_DenpyouNoAutoSettingZero

                ' A copy is stored, so later changes to the form's counter array do not change the
                ' object being written.
                If Not Me.IntCls32_HeaderChangeCount Is Nothing Then
                    .Int32_HeaderChangeCount = DirectCast(Me.IntCls32_HeaderChangeCount.Clone(), Int32())
                End If

                '伝票明細部
                ReDim .Cls_MeisaiData(ObjCls_MeisaiData_Ary.Length - 1)          'データ数分
                Dim IntLoopCounter As Integer

                ' Copies each row buffer into the slip's detail array in row order.
                For IntLoopCounter = 0 To ObjCls_MeisaiData_Ary.Length - 1  ' data

                    .Cls_MeisaiData(IntLoopCounter) = ObjCls_MeisaiData_Ary(IntLoopCounter)

                Next

                ' ReDim Preserve keeps the IDs of rows already read and sizes the array to the
                ' maximum row count; new slots start at 0.
                ReDim Preserve Me.IntCls64_ReadMeisaiDataID(IntCls_MaxMeisaiCount - 1)
                ' Record numbers cover every possible row, not just the filled ones, so their
                ' length can differ from the detail data array.
                ReDim .Int64_MeisaiRecodeNo(IntCls_MaxMeisaiCount - 1)
                For IntLoopCounter = 0 To .Int64_MeisaiRecodeNo.Length - 1
                    .Int64_MeisaiRecodeNo(IntLoopCounter) = Me.IntCls64_ReadMeisaiDataID(IntLoopCounter)  'レコードNo
                Next
                If Not Me.IntCls32_MeisaiChangeCount Is Nothing Then
                    ' Copied for the same reason as the header change counters.
                    .Int32_MeisaiChangeCount = DirectCast(Me.IntCls32_MeisaiChangeCount.Clone(), Int32())
                End If
                ReDim .Int_MeisaiFileNo(0)
                ' Detail file number of the current slip kind.
                .Int_MeisaiFileNo(0) = Cls_DenpyouInfo.Int_MeisaiFileNo '明細ファイルNo
                .Str_MeisaiHeaderId_Field = Mdl_Common.StrPub_Field_Name_DenpyouAtamagakiID
                ' Links detail records to the header by storing the header ID in each detail
                ' record, under the field named just above.
                .Int_HeaderMeisaiLinkStyle = NSDDataFile.NSD_DENPYOU_DATA_LINK_STYLE.STYLE_HEAD_DATA_IN_MEISAI_ID
            End With

            ' The return value of the write becomes the method's result; the rest of the method
            ' uses it only to decide whether to publish.
            WriteData_Sub = Mdl_Common.ClsPub_DataFile.Write_DenpyouFile(Cls_NewDenpyou, IntTableNo)

            'データの検索用に名前を戻す
            Select Case CType(Me.Cmb_DenpyouKind.SelectedItem, NSD_DenpyouKindCtrlInfo).Int_Kind
                ' Puts the saved customer name back into the header object so it can be used for
                ' searching. This runs whether the write succeeded or not, using the same kind
                ' cases as the swap before the write.
                Case Is = NSD_DENPYOU_KIND.D_NyukinDenpyou
                Case Is = NSD_DENPYOU_KIND.D_Hyakaten_01
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten01_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Hyakaten_02
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Hyakaten02_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Kagu
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kagu_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Kashi
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Kashi_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Gyousai
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Type_C
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Type_E
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Sports
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Is = NSD_DENPYOU_KIND.D_Turnaround
                    With DirectCast(Cls_NewDenpyou.Cls_HeaerData(0), NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info)
                        .Str_CustomerName = StrCustomerName
                    End With
                Case Else
                    '相手先伝票no自動採番しない
            End Select

            ' Only a successful write updates the caller's slip info; on failure the ByRef object
            ' is left unchanged.
            If WriteData_Sub = True Then
                '伝票情報セット
                ClsRef_OneDenpyouInfo.Int64_HeaderID = Cls_NewDenpyou.Int64_HeaderRecodeNo(0)
                ' The old data reference is dropped before the newly written slip object is
                ' attached.
                ClsRef_OneDenpyouInfo.Cls_DenpyouDataInfo = Nothing
                ClsRef_OneDenpyouInfo.Cls_DenpyouDataInfo = Cls_NewDenpyou
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region

#End Region

End Class
