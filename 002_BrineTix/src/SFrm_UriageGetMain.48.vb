Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    'フォーカスアウト処理中のテキストボックス（条件設定の連鎖で同じボックスへ戻らない為）
    Private Cls_LostFocusRunList As New ArrayList

#Region "テキストボックス　フォーカスアウト"

    ''' <summary>
    ''' Exceptions from the shared lost-focus work are caught here so the focus change itself goes
    ''' on.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            TextBox_LostFocus_Sub(sender)
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：テキストボックスのフォーカスアウト処理（値を設定した後にも呼ばれる）
    '　　　表示形式の整え、項目の条件設定、日付／得意先に連なる請求日と編集ロック
    '********************************************************************************
    Private Sub TextBox_LostFocus_Sub(ByVal sender As Object)
        ' Declared outside Try so that Finally can still take the box off the running list.
        Dim ClsLoc_TextBox As NSDTextBox = Nothing
        Try
            ClsLoc_TextBox = CType(sender, NSDTextBox)
            ' A box already in the list is skipped. Finally removes it even after an exception, so
            ' the guard never blocks a later lost-focus of the same box.
            If Cls_LostFocusRunList.Contains(ClsLoc_TextBox) Then Exit Sub
            Cls_LostFocusRunList.Add(ClsLoc_TextBox)

            With ClsLoc_TextBox
                ' When the box has flagged a data change, SetText_LostFocus reformats its
                ' displayed text.
                If .LostFocusDataChange Then .SetText_LostFocus(.SetTextBox)

                '項目の条件設定（値が一覧に有る／無い時に他の項目を設定する）
                If .SetObject IsNot Nothing Then
                    Dim ClsLoc_Info As NSD_PG_Text_DenpyoInfo = CType(.SetObject, NSD_PG_Text_DenpyoInfo)
                    If ClsLoc_Info.Cls_Item IsNot Nothing AndAlso ClsLoc_Info.Cls_Item.Cls_Conditions IsNot Nothing Then
                        ' A Nothing text is treated as empty before trimming, so the comparison
                        ' below never meets Nothing.
                        Dim StrLoc_Text As String = If(.SetTextBox.Text, "").Trim
                        For Each ClsLoc_Cond As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions In ClsLoc_Info.Cls_Item.Cls_Conditions
                            If ClsLoc_Cond Is Nothing Then Continue For
                            Dim BlnLoc_Found As Boolean = False
                            ' Str_Value is a comma-separated list compared after trimming. For
                            ' example, "1, 2,3" matches the text "2", and an empty Str_Value
                            ' matches only empty text.
                            For Each StrLoc_Value As String In If(ClsLoc_Cond.Str_Value, "").Split(","c)
                                If StrLoc_Value.Trim = StrLoc_Text Then BlnLoc_Found = True : Exit For
                            Next
                            ' Each condition is tested on its own and applied in list order;
                            ' formula numbers other than Equal and NotEqual do nothing.
                            Select Case ClsLoc_Cond.Int_FormulaNo
                                Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_Equal
                                    If BlnLoc_Found Then ChangeCtrlConditions(ClsLoc_Info, ClsLoc_Cond)
                                Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_NotEqual
                                    If Not BlnLoc_Found Then ChangeCtrlConditions(ClsLoc_Info, ClsLoc_Cond)
                            End Select
                        Next
                    End If
                End If
            End With

            ' The customer and the date boxes decide the billing day and the edit lock.
            If Cls_NowDenpyouKind IsNot Nothing Then
                With Cls_NowDenpyouKind
                    ' The customer box always triggers the billing-day update.
                    Dim BlnLoc_Day As Boolean = Object.Equals(ClsLoc_TextBox, .Cls_TextBoxCustomer)
                    ' A negative index means this slip kind has no such box, so it is not
                    ' compared.
                    For Each IntLoc_Index As Integer In New Integer() {.IntCls_SeikyuDayIndex, .IntCls_SeikyuCheckDayIndex, .IntCls_SetDay_TextBoxIndex}
                        If IntLoc_Index >= 0 AndAlso Object.Equals(ClsLoc_TextBox, .Cls_TextBox(IntLoc_Index)) Then BlnLoc_Day = True
                    Next
                    For Each IntLoc_List() As Integer In New Integer()() {.IntCls_SetDay2_TextBoxIndex, .IntCls_SetDay3_TextBoxIndex}
                        ' These lists hold IndexNo values, which are array positions in
                        ' Cls_TextBox. A list left as Nothing is skipped.
                        If IntLoc_List IsNot Nothing AndAlso Array.IndexOf(IntLoc_List, ClsLoc_TextBox.IndexNo) >= 0 Then BlnLoc_Day = True
                    Next
                    If BlnLoc_Day Then TextBox_LostFocus_Sub_SetSeikyuDay(ClsLoc_TextBox)
                End With
            End If
        Catch ex As Exception
        Finally
            If ClsLoc_TextBox IsNot Nothing Then Cls_LostFocusRunList.Remove(ClsLoc_TextBox)
        End Try
    End Sub

#End Region

#Region "テキストボックス　変更時の個別処理（貸衣裳・スポーツ・ターンアラウンド）"

    '********************************************************************************
    '機能：貸衣裳伝票の明細の入力から数量・単価・金額を求める
    '備考：明細１行のテキストは行の先頭から +7 ～ +38 の位置。得意先の計算方式はテキスト17
    '********************************************************************************
    Private Sub TextBox_TextChanged_Kashi(ByRef ClsRef_TxtBox As NSDTextBox, ByVal ClsVal_DInfo As NSD_PG_Text_DenpyoInfo)
        ' Any failure, including a bad row or offset, ends the calculation without the refresh at
        ' the end.
        Try
            ' Only detail-line fields recalculate. Changes made while a stored slip is being shown
            ' are also ignored, so the loaded figures stay as read.
            If ClsVal_DInfo.Cls_FieldInfo.Int_HeaderMeisaiStyle <> NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Meisai Then Exit Sub
            If BlnCls_ReadDispData Then Exit Sub

            Dim ListLoc As ArrayList = Cls_NowDenpyouKind.Cls_TextBoxList
            ' Line numbers start at 1; the offsets below count from the first box of that line.
            Dim IntTop As Integer = Cls_NowDenpyouKind.Cls_MeisaiInfo(ClsVal_DInfo.Int_GyouNo - 1).IntCls_StartIndex
            ' Box casts the list entry at the given line offset. Num reads its text through
            ' ConvertDecial, and SetNum writes through Double, so a value such as 1.50 is shown as
            ' "1.5".
            Dim Box = Function(IntOffset As Integer) CType(ListLoc(IntTop + IntOffset), NSDTextBox)
            Dim Num = Function(IntOffset As Integer) Mdl_LowLevelFunction.ConvertDecial(Box(IntOffset).SetTextBox.Text)
            Dim SetNum = Sub(IntOffset As Integer, DecVal As Decimal) Box(IntOffset).SetTextBox.Text = CDbl(DecVal).ToString()
            Dim ClearBox = Sub(IntOffset As Integer)
                               Dim ClsLoc_Clear As NSDTextBox = Box(IntOffset)
                               InitCtrol_TextBoxValue(ClsLoc_Clear)
                           End Sub

            ' Index 17 is an absolute position in the list, not a line offset. Its value is
            ' rounded to a whole number before it is cast to the calculation style.
            Dim IntStyle As NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE = _
                CType(CInt(Math.Round(Mdl_LowLevelFunction.ConvertDecial(CType(ListLoc(17), NSDTextBox).SetTextBox.Text))), NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE)
            Dim BlnUnit As Boolean = (IntStyle = NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_UNIT)
            Dim BlnBara As Boolean = (IntStyle = NSDSystemTable.NSDTbl_CustomerKashiInfo.NSD_CALC_STYLE.STYLE_BARA)
            ' The administrator's slip-entry setting lets the user enter quantity and price, and
            ' turns the automatic calculation of both off.
            Dim BlnAutoCalc As Boolean = Not ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi).Bln_KashiDenpyouTankaChange
            ' BlnCalc stays True unless an input is empty, so unmatched fields and the
            ' auto-calculated case 15/17 still refresh offsets 16 and 18.
            Dim BlnCalc As Boolean = True
            Dim DecInput As Decimal = Mdl_LowLevelFunction.ConvertDecial(ClsRef_TxtBox.SetTextBox.Text)
            Dim DecValue As Decimal
            Dim DecSuu As Decimal
            Dim DecUri As Decimal

            Select Case ClsVal_DInfo.Cls_FieldInfo.Int_FieldNo
                Case 7, 9
                    ' 7 and 9 are the two unit-style inputs; each clears the other.
                    If NSDIsNullOrEmpty(ClsRef_TxtBox.SetTextBox.Text) Then BlnCalc = False : Exit Select
                    Dim BlnField7 As Boolean = (ClsVal_DInfo.Cls_FieldInfo.Int_FieldNo = 7)
                    If BlnUnit Then
                        ClearBox(If(BlnField7, 9, 7))
                        ' Worked example with a fixed quantity of 0: input 3 in field 7, offset 32
                        ' = 0, 33 = 4, 35 = 2 gives a multiplier of 8. With 29 = 0 and 30 = 5 the
                        ' count is 40, so offset 10 gets 120.
                        DecValue = DecInput
                        DecSuu = Num(If(BlnField7, 36, 37))
                        If DecSuu = 0 Then
                            ' No fixed quantity: the input is scaled by the derived count.
                            Dim DecKake As Decimal = Num(32)
                            If DecKake = 0 Then
                                DecKake = Num(33)
                                If DecKake <> 0 AndAlso Num(35) <> 0 Then DecKake *= Num(35)
                            End If
                            If BlnField7 Then
                                ' Field 7 counts pieces first (29), else per case (30) times the multiplier.
                                Dim DecKosuu As Decimal = Num(29)
                                If DecKosuu = 0 Then DecKosuu = Num(30) * DecKake
                                DecValue = DecInput * DecKosuu
                            Else
                                DecValue = DecInput * DecKake
                            End If
                            DecSuu = Num(38)
                            DecUri = Num(34)
                            SetNum(10, DecValue)
                        Else
                            ClearBox(10)
                            ' With a fixed quantity, the direct value at offset 10 is cleared and
                            ' the sales price comes from 28 for field 7 or from 31 for field 9.
                            DecUri = Num(If(BlnField7, 28, 31))
                        End If
                        ' Both unit-style branches end here: quantity at 15, price at 17, and
                        ' their products with the unit value at 16 and 18.
                        SetNum(15, DecSuu)
                        SetNum(17, DecUri)
                        SetNum(16, DecValue * DecSuu)
                        SetNum(18, DecValue * DecUri)
                    ElseIf BlnBara Then
                        If BlnField7 Then
                            ' Offset 30 serves as the purchase unit price in bara style.
                            If Num(30) = 0 Then
                                ClearBox(9)
                                SetNum(10, Num(29) * DecInput)
                            Else
                                SetNum(9, Num(30) * DecInput)
                            End If
                        Else
                            ' In bara style, offsets 16 and 18 are not written here, but the
                            ' refresh at the end still reformats them.
                            SetNum(10, Num(33) * DecInput)
                        End If
                        SetNum(15, Num(38))
                        SetNum(17, Num(34))
                    End If

                Case 10
                    ' A direct value; in unit style it replaces inputs 7 and 9.
                    If NSDIsNullOrEmpty(ClsRef_TxtBox.SetTextBox.Text) Then BlnCalc = False : Exit Select
                    ' Outside unit style, boxes 7 and 9 keep their values and only the totals
                    ' follow the direct value.
                    If BlnUnit Then ClearBox(7) : ClearBox(9)
                    DecSuu = Num(38)
                    DecUri = Num(34)
                    SetNum(15, DecSuu)
                    SetNum(17, DecUri)
                    SetNum(16, DecInput * DecSuu)
                    SetNum(18, DecInput * DecUri)

                Case 15, 17
                    ' Entered quantity or sales price recompute their totals only when the automatic
                    ' calculation is off.
                    If BlnAutoCalc Then Exit Select
                    ' The unit price defaults to the direct value at offset 10. In unit style, a
                    ' filled box 7 is used first, then box 9.
                    Dim IntTanka As Integer = 10
                    If BlnUnit Then
                        If Not NSDIsNullOrEmpty(Box(7).SetTextBox.Text.Trim) Then
                            IntTanka = 7
                        ElseIf Not NSDIsNullOrEmpty(Box(9).SetTextBox.Text.Trim) Then
                            IntTanka = 9
                        End If
                    End If
                    ' CDec throws on empty or non-numeric text, and the Catch then ends the method
                    ' before the refresh.
                    Dim DecTanka As Decimal = CDec(Box(IntTanka).SetTextBox.Text)
                    SetNum(16, DecTanka * CDec(Box(15).SetTextBox.Text))
                    SetNum(18, DecTanka * CDec(Box(17).SetTextBox.Text))
            End Select

            ' The lost-focus refresh formats the written figures; quantity and price only when this
            ' code wrote them.
            If BlnCalc Then
                ' Offsets 15 and 17 are reformatted only when the automatic calculation wrote
                ' them; with manual entry they keep the user's text.
                If BlnAutoCalc Then Box(15).SetText_LostFocus()
                Box(16).SetText_LostFocus()
                If BlnAutoCalc Then Box(17).SetText_LostFocus()
                Box(18).SetText_LostFocus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：スポーツ伝票　見出し項目３（伝票の型）の変更で画面を切り替える
    '********************************************************************************
    Private Sub TextBox_TextChanged_Sports(ByRef ClsRef_TxtBox As NSDTextBox, ByVal ClsVal_DInfo As NSD_PG_Text_DenpyoInfo)
        Try
            ' Only header field 3 switches the layout; every other field change is ignored.
            If ClsVal_DInfo.Cls_FieldInfo.Int_FieldNo = 3 AndAlso _
               ClsVal_DInfo.Cls_FieldInfo.Int_HeaderMeisaiStyle = NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header Then
                ChangeCtrl_Sports()
            End If
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：スポーツ伝票の型（見出し項目３）に合わせてサイズ別数量の欄を表示／非表示にする
    '備考：型２（D_Sports2）がサイズ１～４の欄を使う
    '********************************************************************************
    Private Sub ChangeCtrl_Sports()
        Try
            Dim ClsLoc_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
            ' The sports entry is found in the slip-kind combo box, and the first match is used.
            ' Without one, nothing changes.
            For Each ClsLoc_Item As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo In Cmb_DenpyouKind.Items
                If ClsLoc_Item.Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports Then ClsLoc_DKind = ClsLoc_Item : Exit For
            Next
            If ClsLoc_DKind Is Nothing Then Exit Sub

            ' The slip's sub-kind box holds the layout number (header field 3).
            Dim IntStyle As NSD_PG_D_Sports_DKind = CType(Mdl_LowLevelFunction.ConvertInt32( _
                ClsLoc_DKind.Cls_TextBoxDenpyouSubKind.SetTextBox.Text), NSD_PG_D_Sports_DKind)
            ' Only layout 2 shows the size columns; every other or unreadable value hides them.
            Dim BlnSize As Boolean = (IntStyle = NSD_PG_D_Sports_DKind.D_Sports2)

            For Each LblLoc As Label In New Label() {Lbl_Sport2_Size1, Lbl_Sport2_Suu1, Lbl_Sport2_Size2, Lbl_Sport2_Suu2, _
                                                    Lbl_Sport2_Size3, Lbl_Sport2_Suu3, Lbl_Sport2_Size4, Lbl_Sport2_Suu4}
                LblLoc.Visible = BlnSize
            Next
            ' The size columns of every detail line follow their labels; the line boxes are
            ' numbered by the detail table's field numbers.
            For Each ClsLoc_Line As NSDD_Ctrl.NSDD_Meisai_Sport In Cls_InputMeisai_Sports
                ' The loop relies on Txt_Size1 to Txt_Size4 being consecutive numbers. Disabling
                ' the hidden boxes as well keeps them from taking input.
                For IntCol As Integer = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size1 To NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size4
                    ClsLoc_Line.Ctrl_Txt(IntCol).Visible = BlnSize
                    ClsLoc_Line.Ctrl_Txt(IntCol).Enabled = BlnSize
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    '機能：ターンアラウンド伝票　見出し項目３（伝票の型）で見出し・フッターの入力可否と明細の列を切り替える
    '備考：売上伝票テーブルの形式番号９。表の項目番号と画面のコントロール番号は別
    '********************************************************************************
    Private Sub TextBox_TextChanged_Turnaround(ByRef ClsRef_TxtBox As NSDTextBox, ByVal ClsVal_DInfo As NSD_PG_Text_DenpyoInfo)
        Try
            ' Only header field 3 changes the layout; other fields return at once.
            If ClsVal_DInfo.Cls_FieldInfo.Int_FieldNo <> 3 OrElse _
               ClsVal_DInfo.Cls_FieldInfo.Int_HeaderMeisaiStyle <> NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header Then Exit Sub

            ' Text that is not a layout number gives a value that reaches Case Else below. The
            ' header and footer boxes have already been made editable by then.
            Dim IntStyle As NSD_PG_D_Turnaround_DKind = CType(Mdl_LowLevelFunction.ConvertInt32(ClsRef_TxtBox.SetTextBox.Text), NSD_PG_D_Turnaround_DKind)
            ' {table field, control index} of the header boxes and of the footer boxes.
            Dim IntHead(,) As Integer = {{18, 16}, {19, 17}, {20, 15}, {8, 18}}
            Dim IntFoot(,) As Integer = {{25, 34}, {26, 35}, {27, 36}, {28, 33}, {29, 37}}
            ' Each table row is {table field, control index}. IntFrom and IntTo are row numbers in
            ' that table, inclusive.
            Dim SetHeadFoot = Sub(IntList(,) As Integer, BlnFoot As Boolean, IntFrom As Integer, IntTo As Integer, BlnReadOnly As Boolean)
                                  For IntLoop As Integer = IntFrom To IntTo
                                      ' Only boxes the initial setting leaves editable change.
                                      If IsInitReadOnly(NSDSystemTable.TableNo.Tbl_UriageDenpyou, 9, IntList(IntLoop, 0)) Then Continue For
                                      If BlnFoot Then
                                          SetTextReadOnly(NsdD_Footer_Turnaround1.Ctrl_Txt(IntList(IntLoop, 1)), BlnReadOnly)
                                      Else
                                          SetTextReadOnly(NsdD_Head_Turnaround1.Ctrl_Txt(IntList(IntLoop, 1)), BlnReadOnly)
                                      End If
                                  Next
                              End Sub

            '見出しとフッターの項目を入力可にする
            SetHeadFoot(IntHead, False, 0, 3, False)
            SetHeadFoot(IntFoot, True, 0, 4, False)
            ' Every box is first made editable, so switching away from a locking layout releases
            ' what the previous layout locked.
            Select Case IntStyle
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_Type, NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki
                    ' Type and handwritten layouts lock all four header and all five footer
                    ' entries.
                    SetHeadFoot(IntHead, False, 0, 3, True)
                    SetHeadFoot(IntFoot, True, 0, 4, True)
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_Type_1, NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki_1
                    ' Header field 8 and footer fields 25 to 28 stay editable.
                    SetHeadFoot(IntHead, False, 0, 2, True)
                    SetHeadFoot(IntFoot, True, 4, 4, True)
            End Select

            '明細の列：０～５は常に表示。６以降は型２で６～８、型３で６～９、型４で全部
            Dim IntLast As Integer
            Select Case IntStyle
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_1, NSD_PG_D_Turnaround_DKind.D_Turnaround_Type, NSD_PG_D_Turnaround_DKind.D_Turnaround_Type_1, _
                     NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki, NSD_PG_D_Turnaround_DKind.D_Turnaround_Tegaki_1
                    ' Layouts 1, type and handwritten show detail columns 0 to 5 only.
                    IntLast = 5
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_2
                    IntLast = 8
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_3
                    IntLast = 9
                Case NSD_PG_D_Turnaround_DKind.D_Turnaround_4
                    ' Layout 4 shows every detail column.
                    IntLast = Cls_InputMeisai_Turnaround.Length - 1
                Case Else
                    Exit Sub
            End Select
            Dim IntLine As Integer
            ' Columns 0 to 5 are never changed here. For example, layout 2 sets IntLast to 8, so
            ' columns 6 to 8 are shown and enabled and any beyond are hidden and disabled.
            For IntLine = 6 To Cls_InputMeisai_Turnaround.Length - 1
                Cls_InputMeisai_Turnaround(IntLine).Enabled = (IntLine <= IntLast)
                Cls_InputMeisai_Turnaround(IntLine).Visible = (IntLine <= IntLast)
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
