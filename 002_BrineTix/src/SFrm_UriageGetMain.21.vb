' Backs a sales-slip form. It disposes and replaces calendar pop-ups attached to text boxes, and
' writes conditional values into slip controls. It also sets up header calculation slots, computes
' tax per rate slot from detail amounts, and prints the loaded slips. Calc_Tax reads the kind
' selected in Cmb_DenpyouKind and fills that kind's header boxes, rounding each amount through
' GetTaxHasuuCheckValue. Btn_Print_Click_Sub works on Cls_NowDenpyouKind and hands work to the
' shared Mdl_SystemMain.ClsPub_DenpyouPrint object. When BlnPub_Command_Run is True, every prompt
' and message is skipped. Most methods catch and discard exceptions, so a failure part-way stops
' the method without notice.
Imports MainLibrary
Imports GlobalItemCode

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets a text box's calendar pop-up. Only when the dialog's Tag holds a month calendar are
    ''' the old dialog and calendar disposed and replaced by a new Dialog_Calender, whose Tag then
    ''' points at that dialog's own Month_Calender. A sender that is not an NSDTextBox throws on the
    ''' cast and is swallowed.
    ''' </summary>
    Private Sub SubFormClose(ByVal sender As Object)
        Try
            With CType(sender, NSDTextBox)
                If .SetDialogForm IsNot Nothing AndAlso .SetDialogForm.Tag IsNot Nothing AndAlso TypeOf .SetDialogForm.Tag Is NSDCtrl.NSDCalendar.NSDMonthCalendar Then
                    Dispose_SubForm(CType(sender, NSDTextBox))
                    ' Setting Tag to the new dialog's calendar keeps the same shape the check on
                    ' this method's first condition looks for, so the next call can reset it
                    ' again.
                    .SetDialogForm = New NSDCtrl.Dialog_Calender
                    .SetDialogForm.Tag = CType(.SetDialogForm, NSDCtrl.Dialog_Calender).Month_Calender
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the calendar held in Tag before the dialog itself, then clears both references on
    ''' the text box. A text box with no dialog is left untouched.
    ''' </summary>
    Private Sub Dispose_SubForm(ByRef ClsRef_TextBox As NSDTextBox)
        Try
            With ClsRef_TextBox
                If .SetDialogForm IsNot Nothing Then
                    If .SetDialogForm.Tag IsNot Nothing AndAlso TypeOf ClsRef_TextBox.SetDialogForm.Tag Is NSDCtrl.NSDCalendar.NSDMonthCalendar Then
                        Dim ClsMonthCalendar As NSDCtrl.NSDCalendar.NSDMonthCalendar = CType(.SetDialogForm.Tag, NSDCtrl.NSDCalendar.NSDMonthCalendar)
                        ClsMonthCalendar.Dispose()
                        ClsMonthCalendar = Nothing
                        .SetDialogForm.Tag = Nothing
                    End If
                    ' The dialog is disposed and cleared even when its Tag held something other
                    ' than a month calendar.
                    .SetDialogForm.Dispose()
                    .SetDialogForm = Nothing
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unpacks one condition record into the control number, value and setting style, and forwards
    ''' them to the overload below.
    ''' </summary>
    Private Sub ChangeCtrlConditions(ByRef ClsRef_DInfo As NSD_PG_Text_DenpyoInfo, ByVal ClsVal_OneConditions As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions)
        Try
            With ClsVal_OneConditions
                ChangeCtrlConditions(ClsRef_DInfo, .Int_Change_No, .Str_ChangeValue, .IntCls_SettingStyle)
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the control at IntVal_ChangeNo in Cls_TextList and writes the value according to
    ''' its type. Text boxes take the value by the setting style. Check boxes take CBoolean of the
    ''' raw value, and the style is ignored for them. Any other control type, or an index outside
    ''' the list, leaves everything unchanged.
    ''' </summary>
    Private Sub ChangeCtrlConditions(ByRef ClsRef_DInfo As NSD_PG_Text_DenpyoInfo, ByVal IntVal_ChangeNo As Integer, ByVal StrVal_ChangeValue As String, ByVal IntVal_SettingStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE)
        Dim ObjCtrl As Object
        Dim ClsTextBox As NSDTextBox
        Dim StrValue As String
        Dim ClsCheckBox As NSDCheckBox
        Dim ClsCalc As NSDClass.NSD_CalcInfo
        Try
            ObjCtrl = ClsRef_DInfo.Cls_TextList(IntVal_ChangeNo)
            If TypeOf ObjCtrl Is NSDTextBox Then
                ClsTextBox = CType(ClsRef_DInfo.Cls_TextList(IntVal_ChangeNo), NSDTextBox)
                ' The value is copied so that adding line breaks below does not touch the caller's
                ' string.
                StrValue = Mdl_LowLevelFunction.CloneStringValue(StrVal_ChangeValue)
                Select Case IntVal_SettingStyle
                    ' The CrLf goes on the side that meets the existing text. For existing "A" and
                    ' value "B", Before_AddCrLf gives "B" CrLf "A", and After_AddCrLf gives "A"
                    ' CrLf "B".
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf
                        StrValue &= vbCrLf
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf
                        StrValue = vbCrLf & StrValue
                End Select
                ' Style_SetData replaces the text. Any style not listed here leaves the text as it
                ' was.
                Select Case IntVal_SettingStyle
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData
                        ClsTextBox.SetTextBox.Text = StrValue
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf
                        ClsTextBox.SetTextBox.Text = StrValue & ClsTextBox.SetTextBox.Text
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf
                        ClsTextBox.SetTextBox.Text &= StrValue
                End Select
                ' TextBox_LostFocus_Sub runs after every text box change, including styles that
                ' left the text as it was.
                TextBox_LostFocus_Sub(ClsTextBox)
                Exit Sub
            End If
            If TypeOf ObjCtrl Is NSDCheckBox Then
                ClsCalc = New NSDClass.NSD_CalcInfo
                ClsCheckBox = CType(ObjCtrl, NSDCheckBox)
                ClsCheckBox.SetCheckBox.Checked = ClsCalc.CBoolean(StrVal_ChangeValue)
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ReDim with IntVal_MaxIndex gives IntVal_MaxIndex + 1 slots, so 2 gives slots 0 to 2. Each
    ''' slot gets a fresh NSD_DenpyouCalcInfo, and any previous slots are discarded. The two setters
    ''' below index into these slots, so this must run first.
    ''' </summary>
    Private Sub Init_Calc_HeaderInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_MaxIndex As Integer)
        Dim IntLoop As Integer
        Try
            ReDim ClsRef_DKind.Cls_HeaderClacInfo(IntVal_MaxIndex)
            For IntLoop = 0 To IntVal_MaxIndex
                ClsRef_DKind.Cls_HeaderClacInfo(IntLoop) = New NSD_DenpyoDataInfo.NSD_DenpyouCalcInfo
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Records the text box that receives the total for slot IntVal_Style. A style outside the
    ''' slots created by Init_Calc_HeaderInfo fails silently.
    ''' </summary>
    Private Sub Init_Calc_SetHeaderTotalTextInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_Style As Integer, ByRef ClsRef_TextBox As NSDTextBox)
        Try
            ClsRef_DKind.Cls_HeaderClacInfo(IntVal_Style).Cls_TotalText = ClsRef_TextBox
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a text box to the items summed by slot IntVal_Style, with the same slot requirement as
    ''' the total setter.
    ''' </summary>
    Private Sub Init_Calc_SetHeaderAddItemTextInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_Style As Integer, ByRef ClsRef_TextBox As NSDTextBox)
        Try
            ClsRef_DKind.Cls_HeaderClacInfo(IntVal_Style).AddCalcItem(ClsRef_TextBox)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes tax for up to three rate slots over two amount groups and writes six rounded tax
    ''' values into header boxes. It can also write a tax total and a header-amount-minus-tax value.
    ''' </summary>
    Private Sub Calc_Tax()
        Dim ClsDate As NSDDate = Nothing
        Dim ClsDateDiff As NSDDate.NSDDateDiff = Nothing
        Try
            Dim ClsDKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim ClsTaxItem As ClsSystemMain.NSDPgSystemTaxItemInfo
            Dim DecMoney1 As Decimal
            Dim DecMoney2 As Decimal
            Dim DecTaxMoney(,) As Decimal
            Dim DecTaxTotal() As Decimal
            Dim IntTaxHasuu As NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle
            Dim DtCheckDay As DateTime
            Dim StrCheckDay As String
            Dim IntLoop As Integer
            Dim DtTaxDay As DateTime
            Dim IntRituLoop As Integer
            Dim StrMoney1 As String
            Dim StrMoney2 As String
            Dim StrHeaderMoney2 As String
            Dim StrHeaderMoney1 As String

            ClsDate = New NSDDate
            ClsDateDiff = New NSDDate.NSDDateDiff
            ' Uses the kind selected in the combo box. This may differ from Cls_NowDenpyouKind,
            ' which the print routine uses.
            ClsDKind = CType(Cmb_DenpyouKind.SelectedItem, NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            ClsTaxItem = New ClsSystemMain.NSDPgSystemTaxItemInfo

            ' Truncation is the default rounding style unless customer settings are loaded.
            IntTaxHasuu = NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Cut
            If ClsPrv_CustomerCommonInfo IsNot Nothing Then
                IntTaxHasuu = ClsPrv_CustomerCommonInfo.Int_TaxHasuu
            End If

            ' A nonzero customer rate sets only slot 1. Slots 2 and 3 are not assigned on this
            ' path.
            If ClsPrv_CustomerCommonInfo IsNot Nothing AndAlso ClsPrv_CustomerCommonInfo.Sng_TaxRitu <> 0 Then
                ClsTaxItem.Sng_Ritu1 = ClsPrv_CustomerCommonInfo.Sng_TaxRitu
            Else
                ' Otherwise the rates come from the system tax table, keyed on the date typed in
                ' the box at IntCls_TaxCheckDayIndex. An invalid date leaves the rates unset from
                ' the table.
                StrCheckDay = ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxCheckDayIndex).SetTextBox.Text
                If ClsDate.IsDateData(StrCheckDay) Then
                    DtCheckDay = ClsDate.GetDateTime(StrCheckDay)
                    ' Every table entry dated on or before the check day overwrites all three
                    ' rates. The last such entry in array order wins, whatever the order of its
                    ' date among the others.
                    For IntLoop = 0 To Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_TaxInfo.Cls_Item.Length - 1
                        With Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_TaxInfo.Cls_Item(IntLoop)
                            If ClsDate.IsDateData(.Str_YMD) Then
                                DtTaxDay = ClsDate.GetDateTime(.Str_YMD)
                                ' A difference of zero or more days from the entry date to the
                                ' check day means the entry date is not after the check day.
                                If ClsDateDiff.DateDiff(DateInterval.Day, DtTaxDay, DtCheckDay, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
                                    ClsTaxItem.Sng_Ritu1 = .Sng_Ritu1
                                    ClsTaxItem.Sng_Ritu2 = .Sng_Ritu2
                                    ClsTaxItem.Sng_Ritu3 = .Sng_Ritu3
                                End If
                            End If
                        End With
                    Next
                End If
            End If

            ' Row 0 sums the first amount of each detail line and row 1 the second. Columns 0 to 2
            ' are rate slots 1 to 3, and DecTaxTotal holds one total per row.
            DecTaxMoney = New Decimal(1, 2) {}
            DecTaxTotal = New Decimal(1) {}
            DecMoney1 = 0
            DecMoney2 = 0
            ' Entries whose rate number is -1 are skipped. Both amounts are reset to zero for each
            ' entry, so a missing box counts as zero.
            For IntRituLoop = 0 To ClsDKind.IntCls_TaxRituNo.Length - 1
                If ClsDKind.IntCls_TaxRituNo(IntRituLoop) <> -1 Then
                    DecMoney1 = 0
                    DecMoney2 = 0
                    ' When a second index is set and its text is numeric, it overrides the first
                    ' box's value. A non-numeric second box keeps the first value. The second box
                    ' is only read when the first index is set.
                    If ClsDKind.IntCls_MeisaiTaxMoneyIndex1_1(IntRituLoop) <> -1 Then
                        StrMoney1 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_MeisaiTaxMoneyIndex1_1(IntRituLoop)).SetTextBox.Text
                        If IsNumeric(StrMoney1) Then
                            DecMoney1 = CDec(StrMoney1)
                        End If
                        If ClsDKind.IntCls_MeisaiTaxMoneyIndex1_2(IntRituLoop) <> -1 Then
                            StrMoney1 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_MeisaiTaxMoneyIndex1_2(IntRituLoop)).SetTextBox.Text
                            If IsNumeric(StrMoney1) Then
                                DecMoney1 = CDec(StrMoney1)
                            End If
                        End If
                    End If
                    If ClsDKind.IntCls_MeisaiTaxMoneyIndex2_1(IntRituLoop) <> -1 Then
                        StrMoney2 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_MeisaiTaxMoneyIndex2_1(IntRituLoop)).SetTextBox.Text
                        If IsNumeric(StrMoney2) Then
                            DecMoney2 = CDec(StrMoney2)
                        End If
                        If ClsDKind.IntCls_MeisaiTaxMoneyIndex2_2(IntRituLoop) <> -1 Then
                            StrMoney2 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_MeisaiTaxMoneyIndex2_2(IntRituLoop)).SetTextBox.Text
                            If IsNumeric(StrMoney2) Then
                                DecMoney2 = CDec(StrMoney2)
                            End If
                        End If
                    End If
                    ' Rate numbers 11, 12 and 13 accumulate into columns 0, 1 and 2. Any other
                    ' number contributes nothing.
                    Select Case ClsDKind.IntCls_TaxRituNo(IntRituLoop)
                        Case 11
                            DecTaxMoney(0, 0) += DecMoney1
                            DecTaxMoney(1, 0) += DecMoney2
                        Case 12
                            DecTaxMoney(0, 1) += DecMoney1
                            DecTaxMoney(1, 1) += DecMoney2
                        Case 13
                            DecTaxMoney(0, 2) += DecMoney1
                            DecTaxMoney(1, 2) += DecMoney2
                    End Select
                End If
            Next

            ' Applies the rate as a percentage. Example: a sum of 1234 at rate 8 gives 98.72,
            ' which cutting turns into 98. When the rate or the sum is zero, the sum passes to
            ' rounding unchanged.
            If ClsTaxItem.Sng_Ritu1 <> 0 Then
                If DecTaxMoney(0, 0) <> 0 Then
                    DecTaxMoney(0, 0) = CDec(DecTaxMoney(0, 0) * CDec(ClsTaxItem.Sng_Ritu1) / 100)
                End If
            End If
            ' Rounding happens per slot before totalling, so the total is a sum of already rounded
            ' values.
            DecTaxMoney(0, 0) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(0, 0))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text = CStr(DecTaxMoney(0, 0))
            DecTaxTotal(0) += DecTaxMoney(0, 0)

            If ClsTaxItem.Sng_Ritu2 <> 0 Then
                If DecTaxMoney(0, 1) <> 0 Then
                    DecTaxMoney(0, 1) = CDec(DecTaxMoney(0, 1) * CDec(ClsTaxItem.Sng_Ritu2) / 100)
                End If
            End If
            DecTaxMoney(0, 1) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(0, 1))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxGenkaKin2_Index).SetTextBox.Text = CStr(DecTaxMoney(0, 1))
            DecTaxTotal(0) += DecTaxMoney(0, 1)

            If ClsTaxItem.Sng_Ritu3 <> 0 Then
                If DecTaxMoney(0, 2) <> 0 Then
                    DecTaxMoney(0, 2) = CDec(DecTaxMoney(0, 2) * CDec(ClsTaxItem.Sng_Ritu3) / 100)
                End If
            End If
            DecTaxMoney(0, 2) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(0, 2))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxGenkaKin3_Index).SetTextBox.Text = CStr(DecTaxMoney(0, 2))
            DecTaxTotal(0) += DecTaxMoney(0, 2)

            ' The same steps are repeated for row 1, using the second amount group and the same
            ' three rates.
            If ClsTaxItem.Sng_Ritu1 <> 0 Then
                If DecTaxMoney(1, 0) <> 0 Then
                    DecTaxMoney(1, 0) = CDec(DecTaxMoney(1, 0) * CDec(ClsTaxItem.Sng_Ritu1) / 100)
                End If
            End If
            DecTaxMoney(1, 0) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(1, 0))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxBaikaKin1_Index).SetTextBox.Text = CStr(DecTaxMoney(1, 0))
            DecTaxTotal(1) += DecTaxMoney(1, 0)

            If ClsTaxItem.Sng_Ritu2 <> 0 Then
                If DecTaxMoney(1, 1) <> 0 Then
                    DecTaxMoney(1, 1) = CDec(DecTaxMoney(1, 1) * CDec(ClsTaxItem.Sng_Ritu2) / 100)
                End If
            End If
            DecTaxMoney(1, 1) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(1, 1))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxBaikaKin2_Index).SetTextBox.Text = CStr(DecTaxMoney(1, 1))
            DecTaxTotal(1) += DecTaxMoney(1, 1)

            If ClsTaxItem.Sng_Ritu3 <> 0 Then
                If DecTaxMoney(1, 2) <> 0 Then
                    DecTaxMoney(1, 2) = CDec(DecTaxMoney(1, 2) * CDec(ClsTaxItem.Sng_Ritu3) / 100)
                End If
            End If
            DecTaxMoney(1, 2) = GetTaxHasuuCheckValue(IntTaxHasuu, DecTaxMoney(1, 2))
            ClsDKind.Cls_TextBox(ClsDKind.IntCls_Header_TaxBaikaKin3_Index).SetTextBox.Text = CStr(DecTaxMoney(1, 2))
            DecTaxTotal(1) += DecTaxMoney(1, 2)

            ' The tax total shown comes from row 1 when the kind has a second header amount box,
            ' and from row 0 otherwise.
            If ClsDKind.IntCls_TaxDispIndex <> -1 AndAlso ClsDKind.BlnCls_SetTaxDispIndex Then
                If ClsDKind.IntCls_HeaderTaxMoneyIndex2_1 <> -1 Then
                    ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxDispIndex).SetTextBox.Text = CStr(DecTaxTotal(1))
                Else
                    ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxDispIndex).SetTextBox.Text = CStr(DecTaxTotal(0))
                End If
                ' When the box reports LostFocusDataChange, its own lost-focus setter is run on
                ' its inner text box.
                If ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxDispIndex).LostFocusDataChange Then
                    ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxDispIndex).SetText_LostFocus(ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxDispIndex).SetTextBox)
                End If
            End If

            ' Shows the header amount minus its row's tax total. For example, a header of 10800
            ' with tax of 800 shows 10000. A numeric second header box overrides the first. If
            ' neither header index is set, 0 is shown.
            If ClsDKind.IntCls_TaxCutDispIndex <> -1 AndAlso ClsDKind.BlnCls_SetTaxCutDispIndex Then
                DecMoney1 = 0
                If ClsDKind.IntCls_HeaderTaxMoneyIndex2_1 <> -1 Then
                    StrHeaderMoney2 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_HeaderTaxMoneyIndex2_1).SetTextBox.Text
                    If IsNumeric(StrHeaderMoney2) Then
                        DecMoney1 = CDec(StrHeaderMoney2)
                    End If
                    If ClsDKind.IntCls_HeaderTaxMoneyIndex2_2 <> -1 Then
                        StrHeaderMoney2 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_HeaderTaxMoneyIndex2_2).SetTextBox.Text
                        If IsNumeric(StrHeaderMoney2) Then
                            DecMoney1 = CDec(StrHeaderMoney2)
                        End If
                    End If
                    DecMoney1 -= DecTaxTotal(1)
                ElseIf ClsDKind.IntCls_HeaderTaxMoneyIndex1_1 <> -1 Then
                    StrHeaderMoney1 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_HeaderTaxMoneyIndex1_1).SetTextBox.Text
                    If IsNumeric(StrHeaderMoney1) Then
                        DecMoney1 = CDec(StrHeaderMoney1)
                    End If
                    If ClsDKind.IntCls_HeaderTaxMoneyIndex1_2 <> -1 Then
                        StrHeaderMoney1 = ClsDKind.Cls_TextBox(ClsDKind.IntCls_HeaderTaxMoneyIndex1_2).SetTextBox.Text
                        If IsNumeric(StrHeaderMoney1) Then
                            DecMoney1 = CDec(StrHeaderMoney1)
                        End If
                    End If
                    DecMoney1 -= DecTaxTotal(0)
                End If
                ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxCutDispIndex).SetTextBox.Text = CStr(DecMoney1)
                If ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxCutDispIndex).LostFocusDataChange Then
                    ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxCutDispIndex).SetText_LostFocus(ClsDKind.Cls_TextBox(ClsDKind.IntCls_TaxCutDispIndex).SetTextBox)
                End If
            End If
        Catch ex As Exception
        Finally
            ' Clearing the date helpers in Finally runs on both the normal and the exception
            ' paths.
            ClsDate = Nothing
            ClsDateDiff = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rounds a tax amount to a whole number by style. Any style not matched, including Style_Cut,
    ''' truncates toward zero.
    ''' </summary>
    Private Function GetTaxHasuuCheckValue(ByVal IntVal_TaxHasuu As NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle, ByVal DecVal_Value As Decimal) As Decimal
        Dim DecRet As Decimal = 0
        Try
            Select Case IntVal_TaxHasuu
                Case NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_4Down5Up
                    ' Adds 0.5 and truncates in Double, so 98.5 gives 99 and 98.49 gives 98. For
                    ' negatives, -2.7 becomes -2.2 and then -2.
                    DecRet = CDec(Fix(CDbl(DecVal_Value) + 0.5))
                Case NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Up
                    ' Rounds up only when there is a fraction. For example, 98.2 gives 99 and 98
                    ' stays 98. A negative value such as -98.2 gives -97.
                    If Fix(DecVal_Value) <> DecVal_Value Then
                        DecRet = Fix(DecVal_Value) + 1
                    Else
                        DecRet = DecVal_Value
                    End If
                Case Else
                    DecRet = Fix(DecVal_Value)
            End Select
        Catch ex As Exception
        End Try
        Return DecRet
    End Function

    ''' <summary>
    ''' Prints the slips loaded for the current kind. It checks for data, confirms with the user,
    ''' checks the printer, asks for a page range, then hands off to the shared print object, either
    ''' once per slip or in one job.
    ''' </summary>
    Private Sub Btn_Print_Click_Sub()
        Dim ClsDenpyoDataInfo As NSD_DenpyoDataInfo = Nothing
        Try
            Dim BlnPrintUnitOneData As Boolean
            Dim ClsDKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
            Dim ClsPrintInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo.NSD_PrintInfo
            Dim IntEndNo As Integer
            Dim IntStartNo As Integer
            Dim StrMsg As String
            Dim IntLoop As Integer

            ' IntCls_DenpyouExclusiveNo is read after this call. It selects the run and print info
            ' entries used below.
            SetDenpyouExclusiveNo(False)
            ClsDKind = Cls_NowDenpyouKind

            ' With no loaded slips nothing is printed. A message appears only in interactive mode.
            If ClsDKind.Cls_ReadData.Count = 0 Then
                Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
                    Case False
                        Mdl_Msg.NSDMsgBox("印刷する伝票がありません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Me)
                    Case True
                End Select
                Exit Sub
            End If

            ClsDKind.Int_DenpyouExclusiveNo = IntCls_DenpyouExclusiveNo

            Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
                Case False
                    StrMsg = "伝票を印刷します。" & vbCrLf & "よろしいですか？"
                    ' The kind name is added to the prompt only when the combo offers more than
                    ' one kind.
                    If Cmb_DenpyouKind.Items.Count <> 1 Then
                        StrMsg = "伝票種類：" & ClsDKind.Str_Name & vbCrLf & vbCrLf & StrMsg
                    End If
                    If Mdl_Msg.NSDMsgBox(StrMsg, MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Me) = DialogResult.No Then
                        Exit Sub
                    End If
                Case True
            End Select

            ' The chosen pattern is stored in the run info first, because the one-slip-per-job
            ' flag below is looked up through it.
            ClsDKind.Cls_RunInfo.Cls_RunInfo(IntCls_DenpyouExclusiveNo).Int_PatternNo = Cmb_PrintPattern.SelectedIndex

            ' If no printer is set, the user may open the printer settings. Printing continues
            ' whichever answer is given.
            If Not Mdl_SystemMain.ClsPub_DenpyouPrint.IsSettingOkPrinter(ClsDKind, Cmb_PrintPattern.SelectedIndex) Then
                Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
                    Case False
                        If Mdl_Msg.NSDMsgBox("印刷するプリンターが設定されていません。" & vbCrLf & "プリンターを設定しますか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Me) = DialogResult.Yes Then
                            TSMI_SerPrinter_Click_Sub(ClsDKind)
                        End If
                    Case True
                End Select
            End If

            ' Pages run from 1 to the slip count. The range dialog appears only when more than one
            ' slip is loaded, and cancelling it ends the print.
            IntStartNo = 1
            IntEndNo = ClsDKind.Cls_ReadData.Count

            Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
                Case False
                    If IntStartNo <> IntEndNo Then
                        Using ClsDialog As New Dialog_SelectPrintPage
                            With ClsDialog
                                .StartNo = IntStartNo
                                .EndNo = IntEndNo
                                If .ShowDialog(Me) = DialogResult.OK Then
                                    IntStartNo = .StartNo
                                    IntEndNo = .EndNo
                                Else
                                    Exit Sub
                                End If
                            End With
                        End Using
                    End If
                Case True
            End Select

            ' The start page becomes zero-based while the end stays inclusive. Choosing pages 2 to
            ' 4 gives PrintPageNo 1 and PrintEndPageNo 4.
            IntCls_PrintPageNo = IntStartNo - 1
            IntCls_PrintEndPageNo = IntEndNo

            ClsPrintInfo = ClsDKind.Cls_PrintInfo(IntCls_DenpyouExclusiveNo)
            BlnPrintUnitOneData = ClsPrintInfo.Cls_Printer_SettingInfoList(ClsDKind.Cls_RunInfo.Cls_RunInfo(IntCls_DenpyouExclusiveNo).Int_PatternNo).Bln_PrintUnitOneData

            With Mdl_SystemMain.ClsPub_DenpyouPrint
                ClsDenpyoDataInfo = New NSD_DenpyoDataInfo
                ' Converts the kind number into the header kind the print object expects.
                .DenpyouKind = ClsDenpyoDataInfo.GetNO_DenpyouKindToUriageDenpyouHeaderKind(ClsDKind.Int_Kind)
                If .KeysList IsNot Nothing Then
                    .KeysList.Clear()
                    .KeysList = Nothing
                End If
                .KeysList = New ArrayList
                ' KeysList receives a shallow copy of the loaded keys, so clearing it afterwards
                ' does not empty Cls_ReadData.
                .KeysList = CType(ClsDKind.Cls_ReadData.Clone, ArrayList)
                .PrintPageNo = IntCls_PrintPageNo
                .PrintEndPageNo = IntCls_PrintEndPageNo
                .SkipAutoCountPrintPageNo = True

                ' In one-slip mode each print call gets a single zero-based page. For pages 2 to 4
                ' that means calls for pages 1, 2 and 3.
                If BlnPrintUnitOneData Then
                    For IntLoop = IntCls_PrintPageNo To IntCls_PrintEndPageNo - 1
                        .PrintPageNo = IntLoop
                        .PrintEndPageNo = IntLoop
                        .DispDenpyou_Print(ClsDKind, Cmb_PrintPattern.SelectedIndex)
                    Next
                Else
                    ' In one-job mode the print object raises Event_PrintReadData while printing.
                    ' The handler is attached only for this call, and Finally detaches it even on
                    ' error, so repeated prints do not stack handlers. The exception is then
                    ' rethrown to the outer Catch.
                    .PrintMaxPageNo = .KeysList.Count
                    AddHandler Mdl_SystemMain.ClsPub_DenpyouPrint.Event_PrintReadData, AddressOf Event_PrintReadData
                    Try
                        Mdl_SystemMain.ClsPub_DenpyouPrint.DispDenpyou_Print(ClsDKind, Cmb_PrintPattern.SelectedIndex)
                    Catch exPrint As Exception
                        Throw
                    Finally
                        RemoveHandler Mdl_SystemMain.ClsPub_DenpyouPrint.Event_PrintReadData, AddressOf Event_PrintReadData
                    End Try
                End If

                Select Case Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
                    Case False
                        Mdl_Msg.NSDMsgBox("印刷しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                    Case True
                End Select

                ' This cleanup is skipped when printing throws, because control jumps straight to
                ' the outer Catch.
                If .KeysList IsNot Nothing Then
                    .KeysList.Clear()
                    .KeysList = Nothing
                End If
            End With
        Catch ex As Exception
            ' Errors reach the user only in interactive mode. In command-run mode they are
            ' dropped.
            If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        Finally
            ClsDenpyoDataInfo = Nothing
        End Try
    End Sub

End Class
