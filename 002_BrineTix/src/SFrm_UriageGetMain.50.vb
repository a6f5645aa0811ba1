Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "伝票コントロール初期処理（Type C・スポーツ）"

    ''' <summary>
    ''' Type C uses data number 6, the same number SetDispDataToBuffer maps to "TypeC", with the
    ''' Type C header, footer and detail parts.
    ''' </summary>
    Private Sub InitControl_TypeC(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        InitControl_FieldCtrl(ClsRef_DKind, 6, NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Type_C, NsdD_Head_TypeC1, NsdD_Footer_TypeC1, _
                              Cls_InputMeisai_TypeC, GB_Head_TypeC, GB_Meisai_TypeC, GB_Footer_TypeC, P_End_TypeC)
    End Sub

    ''' <summary>
    ''' Sports uses data number 8, the same number SetDispDataToBuffer maps to "Sports".
    ''' </summary>
    Private Sub InitControl_Sports(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        InitControl_FieldCtrl(ClsRef_DKind, 8, NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO.D_Sports, NsdD_Head_Sport1, NsdD_Footer_Sport1, _
                              Cls_InputMeisai_Sports, GB_Head_Sport, GB_Meisai_Sport, GB_Footer_Sport, P_End_Sports)
    End Sub

    '****************************************************************************
    '機能：伝票のテキストボックスを作り、売上伝票・明細テーブルの項目と画面のボックスを結ぶ
    '引数：IntVal_DataNo 伝票の形式番号, CtrlVal_Head/Foot/Meisai 項目番号で並ぶボックスを持つ伝票部品,
    '      CtrlVal_End 入力移動の最後
    '備考：見出しの項目０～２（自社伝票番号・得意先・得意先名）はフォーム共通のボックス
    '****************************************************************************
    Private Sub InitControl_FieldCtrl(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_DataNo As Integer, _
                                      ByVal IntVal_LargeKind As NSD_DenpyoDataInfo.NSD_EXCLUSIVE_DENPYOU_LARGE_KIND_NO, _
                                      ByVal CtrlVal_Head As NSDD_Ctrl.NSDD_Ctrl, ByVal CtrlVal_Foot As NSDD_Ctrl.NSDD_Ctrl, ByVal CtrlVal_Meisai() As NSDD_Ctrl.NSDD_Ctrl, _
                                      ByVal GBVal_Head As NSDGroupBox, ByVal GBVal_Meisai As NSDGroupBox, ByVal GBVal_Foot As NSDGroupBox, _
                                      ByVal CtrlVal_End As Control)
        Try
            Dim TblHead As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            Dim TblMeisai As NSDSystemTable.TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
            Dim IntNormal As NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE = NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal
            ' The TextBoxCount style gives the number of box slots per table. The All style gives
            ' the last field number, used below as an inclusive loop bound.
            Dim IntHeadBoxes As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TblHead, IntVal_DataNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, IntNormal)
            Dim IntMeisaiBoxes As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TblMeisai, IntVal_DataNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, IntNormal)
            Dim IntHeadLast As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TblHead, IntVal_DataNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, IntNormal)
            Dim IntMeisaiLast As Integer = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TblMeisai, IntVal_DataNo, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, IntNormal)
            ' The number of detail rows equals the number of detail parts passed in.
            Dim IntRows As Integer = CtrlVal_Meisai.Length
            Dim ClsHeadInput As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(TblHead, IntVal_DataNo)
            Dim ClsMeisaiInput As NSDSystemTableWrite.NSDTableItemInputInfo = ClsPub_SystemTableWrite(TblMeisai, IntVal_DataNo)
            ' These maps give each field's slot within the header block or within one detail row.
            Dim ClsHeadIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(TblHead, IntVal_DataNo)
            Dim ClsMeisaiIndex As NSDSystemTableWrite.NSDTableItemIndexInfo = ClsPub_SystemTableWrite.TableCtrlIndex(TblMeisai, IntVal_DataNo)

            ' Day settings start from defaults. They are replaced from the system info only when
            ' the header kind is known.
            Dim ClsSysInfo As New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
            If ClsRef_DKind.Get_DenpyouHeaderKind <> NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown Then
                ClsSysInfo = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(ClsRef_DKind.Get_DenpyouHeaderKind)
            End If
            For Each GBLoc As Control In New Control() {GBVal_Head, GBVal_Meisai, GBVal_Foot}
                InitCtrol_SetForeColorBlack(GBLoc)
            Next

            With ClsRef_DKind
                .Int_MaxMeisaiCount = IntRows
                ' For example, 10 header boxes, 8 boxes per row and 5 rows give slots 0 to 49: the
                ' header first, then one block of 8 per row.
                ReDim .Cls_TextBox(IntHeadBoxes + IntMeisaiBoxes * IntRows - 1)
                If .Cls_TextBoxList Is Nothing Then .Cls_TextBoxList = New ArrayList
                If .Cls_GoodsIDTextBoxList Is Nothing Then .Cls_GoodsIDTextBoxList = New ArrayList
                ' These lists are indexed by field number, so they hold IntHeadLast + 1 entries.
                ReDim .Int_HeaderTextIndexList(IntHeadLast)
                ReDim .Int_HeaderTextCtrlIndexList(IntHeadLast)
                ReDim .Int_FooterTextCtrlIndexList(IntHeadLast)
                InitControl_MeisaiReDim(ClsRef_DKind, IntRows, IntMeisaiLast)
                .Cls_MeisaiInfo = New NSD_DenpyoDataInfo.NSD_DenpyouMeisaiCtrlInfo(IntRows)
            End With

            '見出し・フッター
            Dim IntField As Integer
            ' Only text-box fields get a box. Other fields leave their slot Nothing.
            For IntField = 0 To IntHeadLast
                If ClsHeadInput.Items(IntField).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then Continue For
                Dim IntIndex As Integer = ClsHeadIndex.Items(IntField)
                Dim ClsField As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing
                ClsPub_SystemTableWrite.GetTableFieldName(TblHead, IntField, ClsField, IntVal_DataNo)
                ClsRef_DKind.Cls_TextBox(IntIndex) = New NSDTextBox
                InitControl_OneTextBox(ClsRef_DKind, IntIndex, IntField, IntVal_DataNo, TblHead)
                ClsRef_DKind.Int_HeaderTextIndexList(IntField) = IntIndex
                Dim BlnFormCtrl As Boolean = (IntField <= 2)
                With ClsRef_DKind.Cls_TextBox(IntIndex)
                    Select Case IntField
                        Case 0
                            .SetTextBox = Txt_JisyaDenpyouNo : .SetLabel = Lbl_DenpyouNo
                            ClsRef_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex = IntIndex
                        Case 1
                            .SetTextBox = Txt_Customer : .SetLabel = Lbl_Customer
                            ' The customer help list is attached to the shared customer box. The
                            ' flag passed in records whether that has already been done.
                            Set_HelpList(ClsRef_DKind, IntIndex, NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, NSDSystemTable.TableNo.Tbl_Unknown, Nothing, _
                                         Btn_Write_Customer, True, True, NSDSystemTable.TableNo.Tbl_Unknown, BlnCls_SetCustomerHelpList)
                            ' The customer box is shared by all slip kinds, so the help F-key is
                            ' bound only the first time any kind is set up.
                            If Not BlnCls_SetCustomerHelpList Then
                                SetFKey(ClsRef_DKind.Cls_TextBox(IntIndex), Cls_FKey.Int_Key_HELPList)
                                Cls_FKeyInfo_CustomerNo = ClsRef_DKind.Cls_TextBox(IntIndex)
                                BlnCls_SetCustomerHelpList = True
                            End If
                            ClsRef_DKind.Cls_TextBoxCustomer = ClsRef_DKind.Cls_TextBox(IntIndex)
                        Case 2
                            .SetTextBox = Txt_CustomerName : .SetLabel = Lbl_Customer
                            ClsRef_DKind.Cls_TextBoxCustomerName = ClsRef_DKind.Cls_TextBox(IntIndex)
                        Case Else
                            ' The slip parts number their boxes by the field numbers of the table.
                            If CtrlVal_Head.Ctrl_Txt(IntField) IsNot Nothing Then
                                .SetTextBox = CtrlVal_Head.Ctrl_Txt(IntField) : .SetLabel = CtrlVal_Head.Ctrl_Label(IntField)
                                .AddLabelCtrl(GBVal_Head, False)
                                ClsRef_DKind.Int_HeaderTextCtrlIndexList(IntField) = IntIndex
                            Else
                                .SetTextBox = CtrlVal_Foot.Ctrl_Txt(IntField) : .SetLabel = CtrlVal_Foot.Ctrl_Label(IntField)
                                .AddLabelCtrl(GBVal_Foot, False)
                                ClsRef_DKind.Int_FooterTextCtrlIndexList(IntField) = IntIndex
                            End If
                    End Select
                    .LostFocusDataChange = True
                    Select Case ClsField.Str_InsideName
                        Case "Str_DenpyouSubKind"
                            ClsRef_DKind.Cls_TextBoxDenpyouSubKind = ClsRef_DKind.Cls_TextBox(IntIndex)
                        Case "Date_DenpyouDay"
                            ClsSysInfo.IntCls_SetDay_TextBoxIndex = IntIndex
                            ' When no separate billing or tax day is set (value 0), those checks
                            ' use the slip day box.
                            If ClsSysInfo.Int_SeikyuTaisyouDay = 0 Then ClsSysInfo.Int_SeikyuCheckDayIndex = IntIndex
                            If ClsSysInfo.Int_TaxTaisyouDay = 0 Then ClsSysInfo.Int_TaxCheckDayIndex = IntIndex
                        Case "Date_SeikyuDay"
                            ClsSysInfo.Int_SeikyuDayIndex = IntIndex
                    End Select
                End With
                InitControl_OneTextBoxItem(ClsRef_DKind, IntIndex, IntField, ClsHeadInput, False)
                ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))
                InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(IntIndex))
                InitControl_SetCommonTextBoxInfo(ClsRef_DKind, BlnFormCtrl, IntIndex)
            Next
            ' The day settings are stored only after every header field has been seen, so the
            ' indices above are complete.
            InitControl_SetDayPcDateInfo(ClsRef_DKind, ClsSysInfo)

            '明細：行ごとに同じ項目が並ぶ
            Dim IntRow As Integer
            For IntRow = 0 To IntRows - 1
                For IntField = 0 To IntMeisaiLast
                    If ClsMeisaiInput.Items(IntField).Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then Continue For
                    ' For example, a field at row slot 3, with 10 header boxes and 8 per row,
                    ' lands at 3 + 10 + 8×2 = 29 in row index 2. GetStartEndNo and
                    ' ClearAllDenpyouCtrl rely on this layout.
                    Dim IntIndex As Integer = ClsMeisaiIndex.Items(IntField) + IntHeadBoxes + IntMeisaiBoxes * IntRow
                    Dim ClsField As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing
                    ClsPub_SystemTableWrite.GetTableFieldName(TblMeisai, IntField, ClsField, IntVal_DataNo)
                    ClsRef_DKind.Cls_TextBox(IntIndex) = New NSDTextBox
                    InitControl_OneTextBox(ClsRef_DKind, IntIndex, IntField, IntVal_DataNo, TblMeisai)
                    ClsRef_DKind.Int_MeisaiTextIndexList(IntRow, IntField) = IntIndex
                    With ClsRef_DKind.Cls_TextBox(IntIndex)
                        .SetTextBox = CtrlVal_Meisai(IntRow).Ctrl_Txt(IntField)
                        .AddLabelCtrl(GBVal_Meisai, False)
                        .LostFocusDataChange = True
                    End With
                    With ClsRef_DKind.Cls_MeisaiInfo
                        ' A row's start and end are recorded only when field 0 and the last field
                        ' are text boxes, because other fields were skipped above.
                        If IntField = 0 Then .SetStartText(IntRow, IntIndex, ClsRef_DKind.Cls_TextBox(IntIndex))
                        If IntField = IntMeisaiLast Then .SetEndText(IntRow, IntIndex, ClsRef_DKind.Cls_TextBox(IntIndex))
                        Select Case ClsField.Str_InsideName
                            ' SetFixData writes the row number into this box.
                            Case "Str_GyouNo"
                                .SetGyouNoText(IntRow, ClsRef_DKind.Cls_TextBox(IntIndex))
                            ' The goods link box marks where input starts in the row, and it is
                            ' also collected in the goods ID list.
                            Case "Str_Goods_LinkNo"
                                .SetInputStartText(IntRow, ClsRef_DKind.Cls_TextBox(IntIndex))
                                ClsRef_DKind.Cls_GoodsIDTextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))
                        End Select
                    End With
                    InitControl_OneTextBoxItem(ClsRef_DKind, IntIndex, IntField, ClsMeisaiInput, False)
                    ClsRef_DKind.Cls_TextBoxList.Add(ClsRef_DKind.Cls_TextBox(IntIndex))
                    InitControl_TextBox_SetStdInfo(ClsRef_DKind.Cls_TextBox(IntIndex))
                    InitControl_SetCommonTextBoxInfo(ClsRef_DKind, False, IntIndex)
                Next
            Next

            '入力移動の順番（テーブルの移動情報の順）
            If ClsRef_DKind.Cls_CtrlMoveInfo Is Nothing Then ClsRef_DKind.Cls_CtrlMoveInfo = New NSDControlMove.NSD_C_MoveInfo
            If ClsRef_DKind.Cls_CtrlList Is Nothing Then ClsRef_DKind.Cls_CtrlList = New ArrayList
            Dim ClsSetting As New NSD_PG_DenpyouCtrlSettingInfo
            ClsSetting.Cls_DKind = ClsRef_DKind
            ' The move list gives the input order for this large kind and the sales style.
            Dim ClsMoveList As NSDControlMove.NSD_CM_MoveInfo_List = ClsPub_SystemTableWrite.DenpyouMeisaiMoveInfo(IntVal_LargeKind, NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage, 0)
            ' This keeps one counter per detail field number, counting how many times that field
            ' has appeared in the move list.
            Dim IntSeen(IntMeisaiLast) As Integer
            For Each ClsMove As NSDControlMove.NSD_CM_MoveInfo In ClsMoveList.List
                Dim BlnMeisai As Boolean = (ClsMove.IntCls_HeaderMeisaiStyle = NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai)
                Dim ClsField As NSDSystemTableWrite.NSD_PG_TableFieldInfo = Nothing
                ClsPub_SystemTableWrite.GetTableFieldName(If(BlnMeisai, TblMeisai, TblHead), ClsMove.IntCls_IndexNo, ClsField, IntVal_DataNo)
                If ClsField.Int_ControlKind <> NSDSystemTableWrite.NSD_INPUT_CONTROL_KIND.Kind_TextBox Then Continue For
                Dim IntGyouNo As Integer = 0
                If BlnMeisai Then
                    ' Each time a detail field comes again in the list it is the next row.
                    IntSeen(ClsMove.IntCls_IndexNo) += 1
                    ' For example, the third time detail field 4 appears, it maps to row 3, which
                    ' is row index 2.
                    IntGyouNo = IntSeen(ClsMove.IntCls_IndexNo)
                    ' Entries beyond the number of detail rows on screen are ignored.
                    If IntGyouNo > IntRows Then Continue For
                    ClsSetting.Int_TxtBoxIndex = ClsRef_DKind.Int_MeisaiTextIndexList(IntGyouNo - 1, ClsMove.IntCls_IndexNo)
                Else
                    ClsSetting.Int_TxtBoxIndex = ClsRef_DKind.Int_HeaderTextIndexList(ClsMove.IntCls_IndexNo)
                End If
                ClsSetting.Int_CStyle = NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                ClsSetting.Int_SkipGroupNo = ClsField.Int_SkipGroupNo
                ClsSetting.Int_SIndex = ClsMove.IntCls_IndexNo
                ClsSetting.Int_AfterMoveCount1 = ClsMove.IntCls_AfterMoveCount
                ClsSetting.Cls_CM_MInfo = ClsMove
                ' Each entry is registered in list order, so the move order follows the table, not
                ' the screen layout.
                InitControl_SetDenpyouCtrlInfo(ClsSetting, ClsField, IntGyouNo)
            Next
            With ClsRef_DKind.Cls_CtrlMoveInfo
                ' Moving back from the first control goes to the slip number box. Moving on from
                ' the last goes to CtrlVal_End and then returns.
                .Cls_FirstBeforeCtrl = Txt_JisyaDenpyouNo
                .Cls_LastNextCtrl = CtrlVal_End
                .BlnCls_LastNextCtrl_MoveAndReturn = True
                ' The skip list is built only after every control has been added.
                .SetSkipList()
            End With
        Catch ex As Exception
            ' The error text is shown only outside command-run mode. The slip may then be only
            ' partly set up.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

#End Region

End Class
