Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "伝票の画面データ"

    '********************************************************************************
    '機能：新規（画面を空にして入力を始める）
    '引数：BlnVal_Msg 確認してから行う（メニュー・キー）, BlnVal_FixData 決まった値を入れる（空にした行には行番号も入らないので、ここでは何もしない）,
    '      BlnVal_ClearReadData 読込済みの伝票一覧も捨てる
    '備考：読込済みの伝票を表示する前にも呼ばれ（コントロールの初期化）、前の伝票の明細行を残さない
    '********************************************************************************
    Private Sub Btn_New_Click_Sub(ByVal BlnVal_Msg As Boolean, ByVal BlnVal_FixData As Boolean, ByVal BlnVal_ClearReadData As Boolean)
        ' Any call that arrives while a previous call is still running returns at once. The
        ' Finally block clears BlnCls_NewClick again, so a later call can run.
        If BlnCls_NewClick Then Exit Sub
        BlnCls_NewClick = True
        Try
            ' The question is asked only for a menu or key call, when BlnCls_NewMessageSkip is
            ' off, and when not in command-run mode. Answering No leaves by Exit Try, which still
            ' runs the Finally block, so nothing on screen or in the read list is touched.
            If BlnVal_Msg AndAlso Not BlnCls_NewMessageSkip AndAlso Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then
                If Mdl_Msg.NSDMsgBox("入力中の内容を破棄して新規にします。" & vbCrLf & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, _
                                     MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, Me) = DialogResult.No Then Exit Try
            End If

            ' Without a current slip kind there are no controls to clear, so nothing is reset, not
            ' even the edit lock or the read ID.
            Dim ClsLoc_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Cls_NowDenpyouKind
            If ClsLoc_DKind Is Nothing Then Exit Try

            ' Emptying the boxes is not an edit: the formulas and the kind rules stay still.
            BlnCls_ReadDispData = True
            ' The inner Finally puts BlnCls_ReadDispData back to False in every case. Without it,
            ' later typing would still be handled as a screen load.
            Try
                ' An index of -1 clears every text box and every check box of the slip, headers
                ' and all detail rows.
                ClearAllDenpyouCtrl(ClsLoc_DKind, -1)
            Finally
                BlnCls_ReadDispData = False
            End Try

            ' A read ID of 0 marks the screen as a new slip. SetLbl_EditKind and the locks below
            ' depend on it.
            IntCls64_ReadDataID = 0
            BlnCls_EditLock = False
            BlnCls_ReadEditLock = False
            ' A slip shown from the read list keeps its number, so moving on stores the screen in it.
            If Not BlnCls_NotClearDispDataNo Then IntCls_BeforeNUDReadDataNo = -1
            ' The keep-number flag lasts for one call only. It is reset here, so the next New
            ' clears the number unless a caller sets the flag again.
            BlnCls_NotClearDispDataNo = False

            ' The read list is dropped only on request. The display number is then forced to -1
            ' even if BlnCls_NotClearDispDataNo had kept it above, and the counter label shows
            ' "/0".
            If BlnVal_ClearReadData Then
                ClsLoc_DKind.Cls_ReadData.Clear()
                ClsLoc_DKind.Cls_ReadDataFileName.Clear()
                BlnCls_ReadDispOk = False
                IntCls_BeforeNUDReadDataNo = -1
                Cls_ClsTextBox_ReadFileName.SetTextBox.Text = Nothing
                Lbl_DispDataCount.Text = "/0"
                SetNotGetDataCount(ClsLoc_DKind)
                ' The print button state is set again now that the read list is empty.
                SetEnabled_PrintButton()
            End If

            ' This runs after the ID and lock reset, so it sees EditLock False and ID 0 and shows
            ' 新規.
            SetLbl_EditKind()
            ' What is on screen now is the "before" value that Is_ChangeInputData compares with.
            SetTextBoxChangeBeforeValue()

            ' Focus goes to the first control in the input order only for menu or key calls. When
            ' called to prepare for showing a read slip, focus is left where it is.
            If BlnVal_Msg AndAlso ClsLoc_DKind.Cls_CtrlMoveInfo IsNot Nothing AndAlso ClsLoc_DKind.Cls_CtrlMoveInfo.Cls_CtrlList.Count > 0 Then
                CType(ClsLoc_DKind.Cls_CtrlMoveInfo.Cls_CtrlList(0), Control).Focus()
            End If
        Catch ex As Exception
        Finally
            BlnCls_NewClick = False
        End Try
    End Sub

    '********************************************************************************
    '機能：伝票のコントロールを空にする
    '引数：IntVal_GyouIndex 明細行（０から）。-1 は伝票全体
    '********************************************************************************
    Private Sub ClearAllDenpyouCtrl(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouIndex As Integer)
        Try
            ' By default the range is the whole text box array. A row index of 0 or more narrows
            ' it to that detail row through GetStartEndNo.
            Dim IntStart As Integer = 0
            Dim IntEnd As Integer = ClsRef_DKind.Cls_TextBox.Length - 1
            If IntVal_GyouIndex >= 0 Then
                GetStartEndNo(NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox, ClsRef_DKind, IntVal_GyouIndex, IntStart, IntEnd)
            End If
            Dim IntLoop As Integer
            For IntLoop = IntStart To IntEnd
                ' Slots for fields that are not text boxes are never filled at setup and stay
                ' Nothing, so they are skipped.
                If ClsRef_DKind.Cls_TextBox(IntLoop) IsNot Nothing Then InitCtrol_TextBoxValue(ClsRef_DKind.Cls_TextBox(IntLoop))
            Next

            ' Slip kinds with no check box array end here, after the text boxes.
            If ClsRef_DKind.Cls_CheckBox Is Nothing Then Exit Sub
            IntStart = 0
            IntEnd = ClsRef_DKind.Cls_CheckBox.Length - 1
            ' For one row, the check box range comes from the table counts (see GetStartEndNo),
            ' not from stored row indices.
            If IntVal_GyouIndex >= 0 Then
                GetStartEndNo(NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_CheckBox, ClsRef_DKind, IntVal_GyouIndex, IntStart, IntEnd)
            End If
            For IntLoop = IntStart To IntEnd
                If ClsRef_DKind.Cls_CheckBox(IntLoop) IsNot Nothing Then ClsRef_DKind.Cls_CheckBox(IntLoop).SetCheckBox.Checked = False
            Next
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：伝票の決まった値（明細の行番号）を入れる
    '引数：IntVal_GyouIndex 明細行（０から）。-1 は全行, BlnVal_Clear 先に行を空にする,
    '      BlnVal_EmptyOnly 空の欄にだけ入れる
    '********************************************************************************
    Private Sub SetFixData(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouIndex As Integer, _
                           ByVal BlnVal_Clear As Boolean, ByVal BlnVal_EmptyOnly As Boolean)
        Try
            ' A row index of 0 or more works on that row alone. A negative index covers rows 0 to
            ' MaxCount-1.
            Dim IntFrom As Integer = IntVal_GyouIndex
            Dim IntTo As Integer = IntVal_GyouIndex
            If IntVal_GyouIndex < 0 Then
                IntFrom = 0
                IntTo = ClsRef_DKind.Cls_MeisaiInfo.MaxCount - 1
            End If
            For IntRow As Integer = IntFrom To IntTo
                ' After the row is cleared, the scan below finds no data, so its line-number box
                ' is emptied as well.
                If BlnVal_Clear Then ClearAllDenpyouCtrl(ClsRef_DKind, IntRow)
                ' The line-number box (SetGyouNoText) of a row that holds data carries the row's number; an empty
                ' row stays empty, since WriteData_Check counts a row with any text as a detail line.
                Dim ClsLoc_GyouNo As NSDTextBox = ClsRef_DKind.Cls_MeisaiInfo(IntRow).Cls_GyouNoText
                If ClsLoc_GyouNo Is Nothing Then Continue For
                ' With EmptyOnly set, a row that already shows a number keeps it.
                If BlnVal_EmptyOnly AndAlso Not String.IsNullOrEmpty(ClsLoc_GyouNo.SetTextBox.Text) Then Continue For
                Dim BlnLoc_Data As Boolean = False
                ' The row's own line-number box is left out of the scan. Otherwise a number, once
                ' written, would count as data and never be removed.
                For IntIndex As Integer = ClsRef_DKind.Cls_MeisaiInfo(IntRow).IntCls_StartIndex To ClsRef_DKind.Cls_MeisaiInfo(IntRow).IntCls_EndIndex
                    Dim ClsLoc_Text As NSDTextBox = ClsRef_DKind.Cls_TextBox(IntIndex)
                    If ClsLoc_Text IsNot ClsLoc_GyouNo AndAlso ClsLoc_Text IsNot Nothing AndAlso ClsLoc_Text.SetTextBox IsNot Nothing AndAlso
                       Not String.IsNullOrEmpty(ClsLoc_Text.SetTextBox.Text) Then BlnLoc_Data = True
                Next
                ' For example, row index 0 with a filled goods box gets "1", and row index 4 with
                ' every box empty gets its number cleared.
                ClsLoc_GyouNo.SetTextBox.Text = If(BlnLoc_Data, (IntRow + 1).ToString, Nothing)
            Next
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：明細１行のコントロール番号の範囲（最初と最後）
    '備考：チェックボックスは見出しの後に、明細が行ごとに同じ数ずつ並ぶ
    '********************************************************************************
    Private Sub GetStartEndNo(ByVal IntVal_CtrlKind As NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND, _
                              ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                              ByVal IntVal_GyouIndex As Integer, _
                              ByRef IntRef_StartNo As Integer, ByRef IntRef_EndNo As Integer)
        Try
            ' Text boxes use the first and last indices stored for the row when the slip was set
            ' up.
            If IntVal_CtrlKind = NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then
                ' The text boxes of each row are registered when the slip's controls are set up.
                IntRef_StartNo = ClsVal_DKind.Cls_MeisaiInfo(IntVal_GyouIndex).IntCls_StartIndex
                IntRef_EndNo = ClsVal_DKind.Cls_MeisaiInfo(IntVal_GyouIndex).IntCls_EndIndex
                Exit Sub
            End If
            ' Check boxes are counted from the table definitions: the header's check boxes come
            ' first, then an equal block for each detail row.
            Dim IntStyle As NSDSystemTableWrite.NSD_MAX_INDEX_STYLE = NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_CheckBoxCount
            Dim IntDataNo As Integer = GetDataTypeNo(ClsVal_DKind)
            ' The slips of this program are sales slips.
            Dim IntHeader As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageDenpyou, IntDataNo, IntStyle, _
                                                                                     NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            Dim IntMeisai As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(NSDSystemTable.TableNo.Tbl_UriageMeisai, IntDataNo, IntStyle, _
                                                                                     NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' For example, with 3 header check boxes and 2 per row, row index 1 gives start 3 +
            ' 2×1 = 5 and end 5 + 2 − 1 = 6.
            IntRef_StartNo = IntHeader + IntMeisai * IntVal_GyouIndex
            IntRef_EndNo = IntRef_StartNo + IntMeisai - 1
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：テキストボックスの値を項目の型で取り出す
    '********************************************************************************
    Private Function GetControl_TextValue(ByVal IntVal_FieldType As NSDStrcInfo.NSD_FieldType, _
                                          ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                          ByVal IntVal_Index As Integer) As Object
        ' Nothing is the result when the slot is empty or any conversion throws, because the Catch
        ' returns without a value.
        GetControl_TextValue = Nothing
        Try
            ' An index whose slot was never filled raises an exception here, so the result is
            ' Nothing.
            Dim StrLoc_Text As String = ClsVal_DKind.Cls_TextBox(IntVal_Index).SetTextBox.Text
            Select Case IntVal_FieldType
                Case NSDStrcInfo.NSD_FieldType.Type_String, NSDStrcInfo.NSD_FieldType.Type_Char
                    Return StrLoc_Text
                Case NSDStrcInfo.NSD_FieldType.Type_Boolean
                    Return CBool2(StrLoc_Text, False)
                Case NSDStrcInfo.NSD_FieldType.Type_Date, NSDStrcInfo.NSD_FieldType.Type_Datetime
                    ' Text that IsDate rejects, including an empty box, gives Nothing rather than
                    ' an exception.
                    If IsDate(StrLoc_Text) Then Return CDate(StrLoc_Text)
                    Return Nothing
                ' Every small integer type, and Enum, passes through the Int32 conversion, so the
                ' boxed result is an Integer whatever the field type.
                Case NSDStrcInfo.NSD_FieldType.Type_Int16, NSDStrcInfo.NSD_FieldType.Type_Short, NSDStrcInfo.NSD_FieldType.Type_Int32, _
                     NSDStrcInfo.NSD_FieldType.Type_Integer, NSDStrcInfo.NSD_FieldType.Type_Byte, NSDStrcInfo.NSD_FieldType.Type_Enum
                    Return Mdl_LowLevelFunction.ConvertInt32(StrLoc_Text)
                Case NSDStrcInfo.NSD_FieldType.Type_Int64, NSDStrcInfo.NSD_FieldType.Type_Long
                    Return Mdl_LowLevelFunction.ConvertInt64(StrLoc_Text)
                Case Else
                    ' Decimal, Single and Double figures (the money and quantity boxes carry commas).
                    Return Mdl_LowLevelFunction.ConvertDecial(StrLoc_Text)
            End Select
        Catch ex As Exception
        End Try
    End Function

    '********************************************************************************
    '機能：ユーザーが入力したか（新規の時点の値から変わったか）
    '********************************************************************************
    Private Function Is_ChangeInputData(ByVal ClsVal_TextBox As NSDTextBox) As Boolean
        Is_ChangeInputData = False
        Try
            If ClsVal_TextBox Is Nothing OrElse ClsVal_TextBox.SetTextBox Is Nothing Then Exit Function
            ' A missing before-value counts as "". A Nothing text also counts as "", so Nothing
            ' compared with empty is not a change.
            Dim StrBefore As String = If(ClsVal_TextBox.SetInputCheckObject Is Nothing, "", ClsVal_TextBox.SetInputCheckObject.ToString)
            Is_ChangeInputData = (If(ClsVal_TextBox.SetTextBox.Text, "") <> StrBefore)
        Catch ex As Exception
        End Try
    End Function

    Private Function Is_ChangeInputData(ByVal ClsVal_CheckBox As NSDCheckBox) As Boolean
        Is_ChangeInputData = False
        Try
            ' New leaves every check box off, so a ticked box was entered.
            If ClsVal_CheckBox IsNot Nothing AndAlso ClsVal_CheckBox.SetCheckBox IsNot Nothing Then
                Is_ChangeInputData = ClsVal_CheckBox.SetCheckBox.Checked
            End If
        Catch ex As Exception
        End Try
    End Function

    '********************************************************************************
    '機能：画面の伝票を読込データ（見出し１件と明細の配列）へ書き込む
    '備考：Nothing の所は伝票の形式のデータを新しく作る
    '********************************************************************************
    Private Sub SetDispDataToBuffer(ByRef ObjRef_Header As Object, ByRef ObjRef_Meisai() As Object)
        Try
            ' The data type number picks the nested row class. Any number outside 1–9 leaves both
            ' buffers exactly as passed in.
            Dim IntDataNo As Integer = GetDataTypeNo(Cls_NowDenpyouKind)
            Dim StrKind As String = Nothing
            Select Case IntDataNo
                Case 1 : StrKind = "Hyakaten01"
                Case 2 : StrKind = "Hyakaten02"
                Case 3 : StrKind = "Kagu"
                Case 4 : StrKind = "Kashi"
                Case 5 : StrKind = "Gyousai"
                Case 6 : StrKind = "TypeC"
                Case 7 : StrKind = "TypeE"
                Case 8 : StrKind = "Sports"
                Case 9 : StrKind = "Turnaround"
                Case Else : Exit Sub
            End Select
            ' The row classes are NSDSystemTable.NSDTbl_Uriage_Header_<kind>_Info and _Meisai_<kind>_Info.
            Dim TypTable As Type = GetType(NSDSystemTable)
            If ObjRef_Header Is Nothing Then
                ' The class is found by name through reflection. If no nested type has that name,
                ' CreateInstance throws and the Catch leaves the buffers unchanged.
                ObjRef_Header = Activator.CreateInstance(TypTable.GetNestedType("NSDTbl_Uriage_Header_" & StrKind & "_Info"))
            End If
            ' The detail array must be sized by the caller, one slot per row. Only Nothing slots
            ' get a new object; existing objects are reused and overwritten.
            If ObjRef_Meisai IsNot Nothing Then
                Dim TypMeisai As Type = TypTable.GetNestedType("NSDTbl_Uriage_Meisai_" & StrKind & "_Info")
                For IntLoop As Integer = 0 To ObjRef_Meisai.Length - 1
                    If ObjRef_Meisai(IntLoop) Is Nothing Then ObjRef_Meisai(IntLoop) = Activator.CreateInstance(TypMeisai)
                Next
            End If
            ' CtrlToBuffer copies from the screen into the objects, using the current kind's
            ' controls and the same data number.
            SetControlToBuff_DenpyouHeaderMesai(NSDClass.NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ObjRef_Header, ObjRef_Meisai, Cls_NowDenpyouKind, IntDataNo)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "伝票排他番号・編集ロック"

    '********************************************************************************
    '機能：伝票排他番号（印刷の型の番号）を伝票の型（副種類）から決める
    '引数：BlnRef_Change 伝票の種類に型が複数有り、使う側で選ばせる必要が有る時 True
    '********************************************************************************
    Private Sub SetDenpyouExclusiveNo(ByRef BlnRef_Change As Boolean)
        Try
            ' The flag is cleared first, so every early exit reports that no choice is needed.
            BlnRef_Change = False
            ' While the selection dialog is open the number it chose stays.
            If BlnCls_NotSetDenpyouExclusiveNo Then Exit Sub
            If Cls_NowDenpyouKind Is Nothing Then Exit Sub

            Dim ClsLoc_Info As New NSD_DenpyoDataInfo
            Dim ClsLoc_Names As ArrayList = ClsLoc_Info.GetDenpyouExclusiveName(Cls_NowDenpyouKind.Get_DenpyouHeaderKind(), False)
            Dim IntNo As Integer = 0
            If Cls_NowDenpyouKind.Cls_TextBoxDenpyouSubKind IsNot Nothing Then
                ' The sub-kind box text is used as an index into the name list. A kind without
                ' that box uses 0.
                IntNo = Mdl_LowLevelFunction.ConvertInt32(Cls_NowDenpyouKind.Cls_TextBoxDenpyouSubKind.SetTextBox.Text)
            End If
            ' An out-of-range value falls back to 0. For example, "3" with two names gives 0.
            If ClsLoc_Names Is Nothing OrElse IntNo < 0 OrElse IntNo >= ClsLoc_Names.Count Then IntNo = 0
            IntCls_DenpyouExclusiveNo = IntNo
            ' A choice is asked for only when the header kind has two or more names.
            BlnRef_Change = (ClsLoc_Names IsNot Nothing AndAlso ClsLoc_Names.Count > 1)
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：編集ロックを設定する（請求締め済みの伝票は書き込めない）
    '********************************************************************************
    Private Sub SetEditStyle(ByVal Int64Val_ReadDataID As Long, ByVal IntVal_Style As NSD_SaikenTable.NSD_SAIKEN_EDIT_STYLE)
        Try
            ' Only EDIT_LOCK locks the slip; every other style leaves it writable. The label is
            ' updated at once.
            BlnCls_EditLock = (IntVal_Style = NSD_SaikenTable.NSD_SAIKEN_EDIT_STYLE.EDIT_LOCK)
            SetLbl_EditKind()
        Catch ex As Exception
        End Try
    End Sub

    '引数：Int64Val_CustomerID 得意先（又は請求残）のID, ObjVal_SeikyuDay 請求日（文字列か日付）
    Private Sub SetEditStyle(ByVal Int64Val_ReadDataID As Long, ByVal Int64Val_CustomerID As Long, ByVal ObjVal_SeikyuDay As Object)
        Try
            Dim StrDay As String = Nothing
            ' Date.MinValue counts as no date, so StrDay stays Nothing. Other dates are passed as
            ' yyyy/MM/dd text.
            If TypeOf ObjVal_SeikyuDay Is Date Then
                If CDate(ObjVal_SeikyuDay) <> Date.MinValue Then StrDay = CDate(ObjVal_SeikyuDay).ToString("yyyy/MM/dd")
            ElseIf ObjVal_SeikyuDay IsNot Nothing Then
                StrDay = ObjVal_SeikyuDay.ToString
            End If
            ' Cls_Saiken.CheckEditData decides the style from the customer and the billing day.
            ' The first overload then applies it.
            SetEditStyle(Int64Val_ReadDataID, Cls_Saiken.CheckEditData(Int64Val_CustomerID, StrDay))
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：ステータスバーの書込ラベル（新規／修正／編集不可）
    '********************************************************************************
    Private Sub SetLbl_EditKind()
        Try
            ' The lock is checked first, so a read slip that is locked shows 編集不可, not 修正.
            If BlnCls_EditLock Then
                Lbl_EditKind.Text = "編集不可"
            ElseIf IntCls64_ReadDataID <> 0 Then
                Lbl_EditKind.Text = "修正"
            Else
                Lbl_EditKind.Text = "新規"
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "得意先の登録画面との受け渡し"

    '********************************************************************************
    '機能：伝票の得意先を、得意先登録画面の初期データにする
    '引数：ClsRef_Obj 登録データ（0:共通）, IntRef_TableNo そのテーブル
    '********************************************************************************
    Private Sub GetControl_CustomerInfo(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                        ByRef ClsRef_Obj() As Object, ByRef IntRef_TableNo() As NSDSystemTable.TableNo)
        Try
            Dim StrCode As String = Nothing
            ' The code is Nothing when the kind has no customer box.
            If ClsVal_DKind.Cls_TextBoxCustomer IsNot Nothing Then StrCode = ClsVal_DKind.Cls_TextBoxCustomer.SetTextBox.Text
            GetControl_CustomerInfo_Set(ClsVal_DKind, StrCode, ClsRef_Obj, IntRef_TableNo)
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：貸衣裳伝票　押されたボタンの欄（得意先・種類名１・商品・単価）の値を登録画面の初期データにする
    '********************************************************************************
    Private Sub GetControl_CustomerInfo_Kashi_Sub(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                  ByRef ClsRef_Obj() As Object, ByRef IntRef_TableNo() As NSDSystemTable.TableNo, _
                                                  ByVal IntVal_CtrlIndex As Integer)
        Try
            ' The text of the Kashi header box at the given control index is passed as the code.
            GetControl_CustomerInfo_Set(ClsVal_DKind, NsdD_Head_Kashi1.Ctrl_Txt(IntVal_CtrlIndex).Text, ClsRef_Obj, IntRef_TableNo)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GetControl_CustomerInfo_Set(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal StrVal_Code As String, _
                                            ByRef ClsRef_Obj() As Object, ByRef IntRef_TableNo() As NSDSystemTable.TableNo)
        ' Both arrays are replaced by new one-element arrays, so whatever the caller passed in is
        ' discarded.
        ReDim ClsRef_Obj(0)
        ReDim IntRef_TableNo(0)
        Dim ClsLoc_Customer As New NSDSystemTable.NSDTbl_CustomerCommonInfo
        With ClsLoc_Customer
            ' The code read from the slip becomes the import code, so the next read matches it.
            .Str_DataTrikomiCode = StrVal_Code
            If ClsVal_DKind.Cls_TextBoxCustomerName IsNot Nothing Then .Str_Name = ClsVal_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
            ' The new customer's standard style is taken from the current slip kind's number.
            .Int_StdCustomerStyle = ClsVal_DKind.Int_Kind
        End With
        ClsRef_Obj(0) = ClsLoc_Customer
        IntRef_TableNo(0) = NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
    End Sub

    '********************************************************************************
    '機能：得意先登録画面で書き込まれた得意先を表示中の伝票へ入れる
    '引数：ClsVa_IDList 書き込まれた得意先のID（最初の１件を使う）
    '********************************************************************************
    Private Sub SetDenpyou_CustomerID(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal ClsVa_IDList As ArrayList)
        Try
            ' An empty or missing ID list leaves the slip unchanged.
            If ClsVa_IDList Is Nothing OrElse ClsVa_IDList.Count = 0 Then Exit Sub
            If ClsVal_DKind.Cls_TextBoxCustomer Is Nothing Then Exit Sub
            ' Only the first ID is used. A value that CLng cannot convert throws, and the error
            ' reaches the caller through the Throw below.
            Dim Int64ID As Long = CLng(ClsVa_IDList(0))
            Dim ObjData() As Object = Nothing
            ' If the customer cannot be read, the slip is left unchanged.
            If Not OneDataRead(NSD_PG_GoodsOrCustomer.Style_Customer, Int64ID, ObjData) Then Exit Sub

            With CType(ObjData(0), NSDSystemTable.NSDTbl_CustomerCommonInfo)
                ' The Tag holds the customer ID as text, while the box shows the customer number.
                ClsVal_DKind.Cls_TextBoxCustomer.SetTextBox.Tag = Int64ID.ToString
                ClsVal_DKind.Cls_TextBoxCustomer.SetTextBox.Text = .Str_No
                If ClsVal_DKind.Cls_TextBoxCustomerName IsNot Nothing Then ClsVal_DKind.Cls_TextBoxCustomerName.SetTextBox.Text = .Str_Name
            End With
            ' A clone of the customer row read here is kept in ClsPrv_CustomerCommonInfo.
            ClsPrv_CustomerCommonInfo = CType(ObjData(0), NSDSystemTable.NSDTbl_CustomerCommonInfo).Clone
            ' The customer box's lost-focus handling is run now, because the value was set in code
            ' rather than typed.
            TextBox_LostFocus_Sub(ClsVal_DKind.Cls_TextBoxCustomer)
        Catch ex As Exception
            ' Unlike the other methods here, errors are passed on to the caller rather than ended
            ' quietly.
            Throw
        End Try
    End Sub

#End Region

End Class
