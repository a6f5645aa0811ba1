' Recalculates a sales-voucher detail form whenever one of its quantity, price or amount text
' boxes changes. Each box carries its own calculation settings in its SetObject.
' TextBox_TextChanged first hands department-store, confectionery, sports and turnaround vouchers
' to their own handlers. It then recalculates the boxes this one feeds, folds the configured
' operands left to right with the configured operators, rounds and length-checks the result into
' the box, and finally calls Calc_Tax. A per-item busy flag stops a box from reprocessing text it
' has already handled. TextBox_TextChanged_Hyakaten_01 locks, unlocks, shows or hides header and
' detail inputs when the department-store voucher subtype code is typed in.
Option Strict Off
Option Explicit On

Imports NSD_DenpyoDataInfo
Imports NSD_DenpyoDataInfo.NSD_DENPYOU_KIND
Imports NSDSystemTable.NSDCustomerGroup_Info

Partial Public Class SFrm_UriageGetMain
	Inherits System.Windows.Forms.Form
	
	'共通クラス   初期表示　専用変数

    '--------------------------------------------------------
    '現在の伝票の種類を保持
    '型　：　NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
    '--------------------------------------------------------

    '------------------------------------------------------------------------
    '入力コントロール特殊処理
    '型　：　NSDD_Ctrl.NSDD_Meisai_Hyakaten01
    '------------------------------------------------------------------------

    '-----------------------------------------------------
    '明細の数量、単価、金額　テキスト変更処理
    '-----------------------------------------------------
    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim BlnBack_CalcSer As Boolean = True

            Dim ClsDenpyou_Text As NSD_PG_Text_DenpyoInfo
            Dim ClsDInfo_Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item '計算を含む日付の転記先コントロールの操作依頼

            Dim IntCnt_AutoIndex As Integer

            ' The sender must be an NSDTextBox; any other sender fails the cast and the outer
            ' Catch silently ends the handler.
            With CType(sender, NSDTextBox)
                ' Boxes without calculation settings attached are ignored entirely.
                If .SetObject IsNot Nothing Then
                    ClsDenpyou_Text = .SetObject

                    ClsDInfo_Item = ClsDenpyou_Text.Cls_Item
                    If ClsDInfo_Item IsNot Nothing Then
                        Try
                            ' Busy guard: if this item is already being processed and its text has
                            ' not changed since then, the call returns at once. This stops
                            ' recursion through source recalculation or through writing the result
                            ' back into the box.
                            If ClsDInfo_Item.Bln_TextBox_TextChanged = True Then
                                ' The early Exit Sub still passes through the inner Finally, which
                                ' clears the busy flag.
                                If ClsDInfo_Item.Str_TextBox_TextChanged = .SetTextBox.Text Then Exit Sub
                            Else
                                ClsDInfo_Item.Bln_TextBox_TextChanged = True
                            End If

                            ' Remembers the text being processed so that a later call with
                            ' identical text can be skipped by the check above.
                            ClsDInfo_Item.Str_TextBox_TextChanged = .SetTextBox.Text

                            '*-----------------------------------*
                            '*個別処理
                            '計算項目などの汎用化設定だけで賄え無かったもの
                            '*-----------------------------------*
                            Select Case Cls_NowDenpyouKind.Int_Kind
                                ' The voucher-specific handlers run before the generic calculation
                                ' and also run while displayed data is being loaded.
                                Case D_Hyakaten_01
                                    TextBox_TextChanged_Hyakaten_01(CType(sender, NSDTextBox), ClsDenpyou_Text)

                                Case D_Kashi
                                    TextBox_TextChanged_Kashi(CType(sender, NSDTextBox), ClsDenpyou_Text)

                                Case D_Sports
                                    TextBox_TextChanged_Sports(CType(sender, NSDTextBox), ClsDenpyou_Text)

                                Case D_Turnaround
                                    TextBox_TextChanged_Turnaround(CType(sender, NSDTextBox), ClsDenpyou_Text)
                            End Select

                            ' While stored voucher data is being loaded for display, only the
                            ' voucher-specific handling runs. Source recalculation,
                            ' auto-calculation and tax calculation are all skipped, and the
                            ' Finally still clears the busy flag.
                            If BlnCls_ReadDispData = True Then Exit Try

                            '先にテキストボックスが変更された場合の処理
                            '計算で転記先が自身となっている場合だけの処理になる
                            '基本は 自身の書込み　書込みの時に入力カウンタが上がりそのコントロールを対象にする
                            '計算を参照する項目が変更されていたら計算もする
                            IntCnt_AutoIndex = 0
                            ' The boxes listed here are recalculated first by calling this handler
                            ' on each of them, so their values are current before this box
                            ' computes from them.
                            If ClsDInfo_Item.Int_AutoCalcSourceIndexNo IsNot Nothing Then
                                Dim TextControlList_AutoCopy As ArrayList = Nothing
                                Dim AutoChangeTextBox As NSDTextBox

                                Try
                                    TextControlList_AutoCopy = New ArrayList

                                    For IntCnt_AutoIndex = 0 To ClsDInfo_Item.Int_AutoCalcSourceIndexNo.Length - 1
                                        AutoChangeTextBox = ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcSourceIndexNo(IntCnt_AutoIndex))
                                        ' The list makes sure each source box is processed only
                                        ' once, even if its index appears several times in the
                                        ' configuration.
                                        If TextControlList_AutoCopy.IndexOf(AutoChangeTextBox) = -1 Then
                                            ' Recursive call with the same event args. The called
                                            ' box's own busy flag guards it against looping back.
                                            TextBox_TextChanged(AutoChangeTextBox, e)

                                            TextControlList_AutoCopy.Add(AutoChangeTextBox)
                                        End If
                                    Next

                                Catch ex As Exception

                                Finally
                                    ' Any exception in the source loop is swallowed. The list is
                                    ' emptied either way, and processing continues with this box's
                                    ' own calculation.
                                    If TextControlList_AutoCopy IsNot Nothing Then
                                        TextControlList_AutoCopy.Clear()
                                        TextControlList_AutoCopy = Nothing
                                    End If
                                End Try
                            End If

                            ''''''''''''''''自動計算''''''''''''''''
                            If ClsDInfo_Item.Bln_AutoCalc = False Then Exit Try

                            ' Reaching here requires Bln_AutoCalc to be set; when it is not, the
                            ' Exit Try above skips the tax step as well. A missing operand list, a
                            ' first operand index of 0, or a missing formula list skips the
                            ' arithmetic but still reaches the tax step.
                            If ClsDInfo_Item.Int_AutoCalcItemIndex Is Nothing Then GoTo TaxCalc_Check

                            '計算するためのコントロールが未入力が判定
                            If ClsDInfo_Item.Int_AutoCalcItemIndex(0) = 0 Then GoTo TaxCalc_Check
                            If ClsDInfo_Item.Int_AutoCalcItemIndex Is Nothing Then GoTo TaxCalc_Check

                            '計算する項目数を確定
                            If ClsDInfo_Item.Int_AutoCalcItemFormulaNo Is Nothing Then GoTo TaxCalc_Check

                            Dim IntCnt_TargetIndex As Integer
                            ' Formula k sits between operand k and operand k+1, so the operands
                            ' run to one past the formula list, capped by the operand list.
                            ' Example: formulas {Multiplication, Plus} and operands {qty, price,
                            ' disc} give TargetIndex 2, so the result is qty * price + disc; "3",
                            ' "1200" and "100" give 3700.
                            IntCnt_TargetIndex = ClsDInfo_Item.Int_AutoCalcItemFormulaNo.Length

                            If IntCnt_TargetIndex > ClsDInfo_Item.Int_AutoCalcItemIndex.Length - 1 Then
                                IntCnt_TargetIndex = ClsDInfo_Item.Int_AutoCalcItemIndex.Length - 1
                            End If

                            Dim ValueOne As Object
                            Dim ValueTwo As Object
                            
                            ' BlnFlg_Nothing stays True only while every operand looked at so far
                            ' is empty. It decides below whether the box is cleared or written.
                            Dim BlnFlg_Nothing As Boolean = True
                            ValueOne = Nothing

                            ' Correction-total items first scan all operands for any value. A
                            ' fixed value from Str_AutoCalcItemValue is used where one exists at
                            ' that position; otherwise the linked box's text is used.
                            If ClsDInfo_Item.Bln_CheckTotalTeisei = True Then
                                For IntCnt_AutoIndex = 0 To IntCnt_TargetIndex
                                    ValueTwo = Nothing
                                    If ClsDInfo_Item.Str_AutoCalcItemValue IsNot Nothing Then
                                        If ClsDInfo_Item.Str_AutoCalcItemValue.Length - 1 >= IntCnt_AutoIndex Then
                                            ValueTwo = ClsDInfo_Item.Str_AutoCalcItemValue(IntCnt_AutoIndex)
                                        End If
                                    End If
                                    If ValueTwo Is Nothing Then
                                        ValueTwo = CType(ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcItemIndex(IntCnt_AutoIndex)), NSDTextBox).SetTextBox.Text
                                    End If
                                    If NSDIsNullOrEmpty(ValueTwo) = False Then
                                        BlnFlg_Nothing = False
                                        Exit For
                                    End If
                                Next

                                ' For turnaround vouchers with automatic correction marking
                                ' enabled, header text box 16 is set to "0" when every operand is
                                ' empty and to "1" otherwise.
                                If Cls_CalcInfo.Bln_Check_AutoSettingTeiseiAri = True Then
                                    Select Case Cls_NowDenpyouKind.Int_Kind
                                        Case D_Turnaround
                                            If Cls_CalcInfo.Bln_AutoSettingTeiseiAri = True Then
                                                If BlnFlg_Nothing = True Then
                                                    NsdD_Head_Turnaround1.Ctrl_Txt(16).Text = "0"
                                                Else
                                                    NsdD_Head_Turnaround1.Ctrl_Txt(16).Text = "1"
                                                End If
                                            End If
                                    End Select
                                End If

                                ' With no operand entered anywhere, the arithmetic is skipped and
                                ' the clear-or-keep decision is made at FixBlnFlg_Comp.
                                If BlnFlg_Nothing = True Then GoTo FixBlnFlg_Comp
                            End If

                            '一旦１つめの計算値に値をセット
                            ValueOne = CType(ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcItemIndex(0)), NSDTextBox).SetTextBox.Text
                            ' The first operand always comes from its text box; a fixed value
                            ' configured at position 0 is not consulted here.
                            If NSDIsNullOrEmpty(ValueOne) = False Then
                                BlnFlg_Nothing = False
                            Else
                                ' For correction-category items an empty first operand ends the
                                ' calculation immediately. The box is then cleared or kept
                                ' according to BlnFlg_Nothing, without touching the later
                                ' operands.
                                If ClsDInfo_Item.Bln_CheckTeiseiKbn = True Then GoTo FixBlnFlg_Comp
                                If ClsDInfo_Item.Bln_CheckTotalTeisei = True Then
                                    ' In the correction-plus-quantity style, an empty first
                                    ' operand falls back to the box at the first sub-item index.
                                    If Cls_CalcInfo.Int_TotalTeiseiCalcStyle = NSD_CalcPrint_TotalTeiseiStyle.Style_TeiseiAndSuu Then
                                        ValueOne = Nothing
                                        ValueOne = CType(ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcSubItemIndex(0)), NSDTextBox).SetTextBox.Text
                                        If NSDIsNullOrEmpty(ValueOne) = False Then
                                            BlnFlg_Nothing = False
                                        End If
                                    End If
                                End If
                            End If
                            ' An empty or non-numeric first operand counts as 0, so the fold below
                            ' can start from a number.
                            If IsNumeric(ValueOne) = False Then ValueOne = 0

                            ' Operand k is combined with the running value using formula k-1, so
                            ' the first formula joins operands 0 and 1.
                            For IntCnt_AutoIndex = 1 To IntCnt_TargetIndex
                                ValueTwo = Nothing
                                If ClsDInfo_Item.Str_AutoCalcItemValue IsNot Nothing Then
                                    If ClsDInfo_Item.Str_AutoCalcItemValue.Length - 1 >= IntCnt_AutoIndex Then
                                        ValueTwo = ClsDInfo_Item.Str_AutoCalcItemValue(IntCnt_AutoIndex)
                                    End If
                                End If
                                ' A fixed configured value at this position wins over the linked
                                ' box's text.
                                If ValueTwo Is Nothing Then
                                    ValueTwo = CType(ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcItemIndex(IntCnt_AutoIndex)), NSDTextBox).SetTextBox.Text
                                    ' Only an empty box triggers the sub-item fallback, and only
                                    ' in the correction-plus-quantity style.
                                    If NSDIsNullOrEmpty(ValueTwo) = True Then
                                        If ClsDInfo_Item.Bln_CheckTotalTeisei = True Then
                                            If Cls_CalcInfo.Int_TotalTeiseiCalcStyle = NSD_CalcPrint_TotalTeiseiStyle.Style_TeiseiAndSuu Then
                                                ValueTwo = Nothing
                                                ValueTwo = CType(ClsDenpyou_Text.Cls_TextList(ClsDInfo_Item.Int_AutoCalcSubItemIndex(IntCnt_AutoIndex)), NSDTextBox).SetTextBox.Text
                                            End If
                                        End If
                                    End If
                                End If

                                ' A non-numeric but non-empty value still counts as input, yet it
                                ' is skipped by the numeric check further down.
                                If NSDIsNullOrEmpty(ValueTwo) = False Then
                                    BlnFlg_Nothing = False

                                Else
                                    '無入力だったら下のif文の判定をスルー
                                    If BlnFlg_Nothing = True Then
                                        ' Empty operands that appear before any input are simply
                                        ' ignored, so an all-empty prefix leaves the running value
                                        ' at 0.
                                        Continue For
                                    End If

                                    ' When an empty operand follows real input, its operator
                                    ' decides the effect. Plus and minus leave the running value
                                    ' unchanged, while multiplication or division discards it.
                                    Select Case ClsDInfo_Item.Int_AutoCalcItemFormulaNo(IntCnt_AutoIndex - 1)
                                        Case NSD_D_DDI_ITEM_FormulaNo.Formula_Plus
                                        Case NSD_D_DDI_ITEM_FormulaNo.Formula_Minus
                                        ' A discarded running value becomes 0 if a later operand
                                        ' is applied through CDec. For example, qty "3" times an
                                        ' empty price, then plus "100", gives 100.
                                        Case NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication
                                            '無入力(未入力)でかけ算をすると計算結果は０になる.
                                            ValueOne = Nothing
                                        Case NSD_D_DDI_ITEM_FormulaNo.Formula_Division
                                            '無入力(未入力)でわり算をするときは計算結果は機能しない
                                            ValueOne = Nothing
                                    End Select

                                End If

                                ' Empty and non-numeric operands stop here, so they never enter
                                ' the arithmetic.
                                If Not IsNumeric(ValueTwo) Then Continue For

                                ' Decimal arithmetic avoids floating-point drift. For example,
                                ' "1.1" + "2.2" gives exactly 3.3.
                                Select Case ClsDInfo_Item.Int_AutoCalcItemFormulaNo(IntCnt_AutoIndex - 1)
                                    Case NSD_D_DDI_ITEM_FormulaNo.Formula_Plus
                                        ValueOne = CDec(ValueOne) + CDec(ValueTwo)

                                    Case NSD_D_DDI_ITEM_FormulaNo.Formula_Minus
                                        ValueOne = CDec(ValueOne) - CDec(ValueTwo)

                                    Case NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication
                                        ValueOne = CDec(ValueOne) * CDec(ValueTwo)

                                    ' A zero divisor raises DivideByZeroException. The inner Catch
                                    ' absorbs it, so the box keeps its old text and Calc_Tax is
                                    ' not called.
                                    Case NSD_D_DDI_ITEM_FormulaNo.Formula_Division
                                        ValueOne = CDec(ValueOne) / CDec(ValueTwo)
                                End Select
                            Next

' Shared by the full fold and by the early jumps, where ValueOne may still be Nothing.
FixBlnFlg_Comp:
                            If BlnFlg_Nothing = True Then
                                ' When no operand had input, the box is reset only if the item
                                ' asks for it; otherwise its current text stays.
                                If ClsDInfo_Item.Bln_CalcAllNothingClearData = True Then
                                    Call InitCtrol_TextBoxValue(CType(sender, NSDTextBox))
                                End If
                            Else
                                ' Rounding applies only to items marked for it, using the
                                ' form-wide rounding style in Cls_CalcInfo.
                                If ClsDInfo_Item.Bln_CheckHasuu = True Then
                                    If ValueOne IsNot Nothing Then
                                        If IsNumeric(ValueOne) Then
                                            Dim DecValueOne As Decimal

                                            ' Implicit conversion to Decimal, which is possible
                                            ' because Option Strict is Off.
                                            DecValueOne = ValueOne
                                            '端数処理
                                            Select Case Cls_CalcInfo.Int_HasuuStyle
                                                ' Truncates toward zero: 12.7 becomes 12, and -12.7
                                                ' becomes -12.
                                                Case NSD_CalcPrint_HasuuStyle.Style_Cut
                                                    DecValueOne = Fix(DecValueOne)

                                                ' Rounds half away from zero: 12.5 becomes 13, 12.4
                                                ' becomes 12, and -12.5 becomes -13.
                                                Case NSD_CalcPrint_HasuuStyle.Style_4Down5Up
                                                    If DecValueOne >= 0 Then
                                                        DecValueOne = Fix(DecValueOne + 0.5)
                                                    Else
                                                        DecValueOne = Fix(DecValueOne - 0.5)
                                                    End If

                                                ' Rounds any fraction away from zero: 12.1 becomes
                                                ' 13, -12.1 becomes -13, and 12 stays 12.
                                                Case NSD_CalcPrint_HasuuStyle.Style_Up
                                                    If Fix(DecValueOne) <> DecValueOne Then
                                                        If DecValueOne >= 0 Then
                                                            DecValueOne = Fix(DecValueOne + 1)
                                                        Else
                                                            DecValueOne = Fix(DecValueOne - 1)
                                                        End If
                                                    End If
                                            End Select

                                            ' Writes the rounded Decimal back as text, converted
                                            ' implicitly.
                                            CType(sender, NSDTextBox).SetTextBox.Text = DecValueOne

                                            ' When overflow checking is on, a result longer than
                                            ' the box's MaxLength is blanked rather than shown
                                            ' truncated. For example, 123456 in a box with
                                            ' MaxLength 5 becomes empty.
                                            Select Case Cls_CalcInfo.Bln_OverFlow
                                                Case True
                                                    If CType(sender, NSDTextBox).SetTextBox.Text IsNot Nothing Then
                                                        If CType(sender, NSDTextBox).SetTextBox.Text.Length > CType(sender, NSDTextBox).SetTextBox.MaxLength Then

                                                            CType(sender, NSDTextBox).SetTextBox.Text = Nothing
                                                        End If
                                                    End If
                                                Case False
                                            End Select
                                        End If
                                    Else
                                        ' A discarded or non-numeric result clears the box instead
                                        ' of leaving a stale value.
                                        If String.IsNullOrEmpty(CType(sender, NSDTextBox).SetTextBox.Text) = False Then

                                            CType(sender, NSDTextBox).SetTextBox.Text = Nothing
                                        End If
                                    End If
                                Else
                                    '端数処理が無ければそのまま転記
                                    CType(sender, NSDTextBox).SetTextBox.Text = ValueOne
                                    ' Same length check as the rounded path. Here a Nothing result
                                    ' is assigned directly, leaving the box empty.
                                    Select Case Cls_CalcInfo.Bln_OverFlow
                                        Case True
                                            If CType(sender, NSDTextBox).SetTextBox.Text IsNot Nothing Then
                                                If CType(sender, NSDTextBox).SetTextBox.Text.Length > CType(sender, NSDTextBox).SetTextBox.MaxLength Then

                                                    CType(sender, NSDTextBox).SetTextBox.Text = Nothing
                                                End If
                                            End If
                                        Case False
                                    End Select
                                End If
                            End If

                            ' Boxes whose data is normally committed on leaving focus get that
                            ' commit run now. This happens only on the auto-calculation path, not
                            ' when the arithmetic is skipped.
                            If CType(sender, NSDTextBox).LostFocusDataChange Then

                                CType(sender, NSDTextBox).SetText_LostFocus(CType(sender, NSDTextBox).SetTextBox)
                            End If

TaxCalc_Check:
                            ' The tax recalculation runs after this box's value is final, so it
                            ' sees the new amount.
                            If ClsDInfo_Item.Bln_TaxCalc = True Then

                                Call Calc_Tax()
                            End If

                        Catch ex As Exception
                        Finally
                            ' Clearing the busy flag on every exit lets the next genuine edit of
                            ' this box be processed.
                            ClsDInfo_Item.Bln_TextBox_TextChanged = False
                        End Try
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    '明細のテキストボックス値変更時の処理　百貨店伝票_01
    Private Sub TextBox_TextChanged_Hyakaten_01(ByRef ClsRef_TxtBox As NSDTextBox, ByVal ClsVal_DInfo As NSD_PG_Text_DenpyoInfo)


        ' Handles the department-store voucher when header field 3, the voucher subtype code,
        ' changes. It sets which header fields 12 to 14 are editable and whether detail input 5 is
        ' shown. Other fields, and codes that match no subtype listed here, change nothing.
        ' Exceptions are swallowed.
        Try
            Dim IntVal_ToKind As NSDSystemTable.TableNo
            Dim IntVal_HeadMeisaiStyle As Integer
            Dim IntVal_FieldNo As Integer

            ' The sales voucher table and style value 1 are passed to IsInitReadOnly, together
            ' with a field number, to ask whether that field is configured read-only from the
            ' start.
            IntVal_ToKind = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            IntVal_HeadMeisaiStyle = 1
            IntVal_FieldNo = 0

            With ClsRef_TxtBox
                ' Only header-style fields are considered; detail fields fall through without
                ' effect.
                Select Case ClsVal_DInfo.Cls_FieldInfo.Int_HeaderMeisaiStyle
                    Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                        Select Case ClsVal_DInfo.Cls_FieldInfo.Int_FieldNo
                            Case 3
                                Dim ClsHeadCtrl As NSDD_Ctrl.NSDD_Head_Hyakaten01 '百貨店伝票ヘッダ
                                Dim IntVal_HTeika As NSD_PG_D_Hyakaten01_DKind

                                ' The typed code is converted to an integer and treated as a
                                ' voucher subtype.
                                IntVal_HTeika = CType(Mdl_LowLevelFunction.ConvertInt32(.SetTextBox.Text), NSD_PG_D_Hyakaten01_DKind)

                                ClsHeadCtrl = NsdD_Head_Hyakaten01
                                Select Case IntVal_HTeika
                                    ' For these subtypes, field 12 is unlocked only when field 11
                                    ' is not initially read-only. Fields 13 and 14 are always
                                    ' locked.
                                    Case NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_6Line, _
                                            NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing, _
                                            NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_6Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Tegaki6Line

                                        '返品
                                        IntVal_FieldNo = 11
                                        If Not IsInitReadOnly(IntVal_ToKind, IntVal_HeadMeisaiStyle, IntVal_FieldNo) Then
                                            IntVal_FieldNo = 12
                                            With ClsHeadCtrl
                                                Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), False)
                                            End With
                                        End If

                                        ' Fields 13 and 14 are locked even if the configuration
                                        ' would allow editing them.
                                        IntVal_FieldNo = 13
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With

                                        IntVal_FieldNo = 14
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With


                                    ' This subtype locks all three fields 12 to 14, whatever their
                                    ' initial configuration.
                                    Case NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji
                                        IntVal_FieldNo = 12
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With

                                        IntVal_FieldNo = 13
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With

                                        IntVal_FieldNo = 14
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With

                                    ' Field 12 is locked, then fields 13 and 14 are unlocked in a
                                    ' chain. Each unlocks only if the previous field is not
                                    ' initially read-only by configuration, whatever its current
                                    ' state.
                                    Case NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_6Line
                                        IntVal_FieldNo = 12
                                        With ClsHeadCtrl
                                            Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), True)
                                        End With

                                        ' The check uses field 12's configured initial state, not
                                        ' the read-only flag just applied to it.
                                        IntVal_FieldNo = 12
                                        If Not IsInitReadOnly(IntVal_ToKind, IntVal_HeadMeisaiStyle, IntVal_FieldNo) Then
                                            IntVal_FieldNo = 13
                                            With ClsHeadCtrl
                                                Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), False)
                                            End With
                                        End If

                                        IntVal_FieldNo = 13
                                        If Not IsInitReadOnly(IntVal_ToKind, IntVal_HeadMeisaiStyle, IntVal_FieldNo) Then
                                            IntVal_FieldNo = 14
                                            With ClsHeadCtrl
                                                Call SetTextReadOnly(.Ctrl_Txt(IntVal_FieldNo), False)
                                            End With
                                        End If
                                End Select

                                '「内摘要」
                                Select Case IntVal_HTeika
                                    ' Five-line subtypes have no inner-description line, so detail
                                    ' input 5 is disabled and hidden.
                                    Case NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line, _
                                            NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing, _
                                            NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_5Line_GaiMoji
                                        '「内摘要」非表示
                                        Cls_InputMeisai_Hyakaten01(5).Enabled = False
                                        Cls_InputMeisai_Hyakaten01(5).Visible = False

                                    ' Six-line subtypes use the inner-description line, so detail
                                    ' input 5 is enabled and shown again. This covers the case
                                    ' where a five-line code was entered before.
                                    Case NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Itaku_6Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Kaitori_6Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_6Line, NSD_PG_D_Hyakaten01_DKind.D_Hyakaten_Tegaki6Line
                                        '「内摘要」表示
                                        Cls_InputMeisai_Hyakaten01(5).Enabled = True
                                        Cls_InputMeisai_Hyakaten01(5).Visible = True

                                End Select
                        End Select
                End Select

            End With


        Catch ex As Exception

        End Try

    End Sub
End Class
