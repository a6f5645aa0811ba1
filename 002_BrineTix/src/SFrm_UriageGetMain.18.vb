' Event handlers for a sales-slip entry form. Check-box changes are tested against each item's
' stored conditions and hand matching conditions to ChangeCtrlConditions. Check boxes and combo
' boxes have their linked frames recolored on focus changes, and combo boxes keep their selected
' index in their NSD_Combobox_Info entry from Cls_CmbBoxList. Form-show buttons open a master-data
' form from Cls_OtherForm as a modal dialog; customer and goods IDs chosen there are written back
' into the slip described by Cls_NowDenpyouKind, which then reloads. Exceptions are caught and
' discarded inside the handlers, except when customer or goods IDs are being applied, where a
' message box reports the error.
Option Explicit On

Imports System.Windows.Forms

Imports NSDCtrl.NSDButton
Imports NSDCtrl.NSDTextBox
Imports NSDCtrl.NSDGroupBox
Imports NSDCtrl.NSDStatusBar
Imports NSDCtrl.NSDLabel
Imports NSDCtrl.NSDPictureBox
Imports NSDCtrl.NSDTabControl
Imports NSDCtrl.NSDProgressBar
Imports NSDCtrl.NSDFileControl
Imports NSDCtrl.NSDRadioButton
Imports NSDCtrl.NSDCheckBox
Imports NSDCtrl.NSDComboBox

Imports NSDG_Goods.NSDG_Head.NSDG_ItemInfo
Imports NSDC_Customer.NSDC_Head.NSDC_ItemInfo

Imports NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "変数定義"


#End Region

#Region "チェックボックスに関する処理"
    ''' <summary>
    ''' チェックボックスのチェック状態が変わったときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub CheckBox_CheckedChanged_Sub(ByVal sender As Object)

        ' Any failure in the cast or the rule checks is discarded here, so a bad sender only means
        ' no condition is applied.
        Try

            ' The sender must be an NSDCheckBox. Its SetObject carries the slip text info that
            ' owns the item's condition list.
            Dim Cls_Check As NSDCheckBox = DirectCast(sender, NSDCheckBox)

            ' A check box with no SetObject has no rules attached and is left alone.
            If Not Cls_Check.SetObject Is Nothing Then
                Dim Cls_TextInfo As NSD_PG_Text_DenpyoInfo = DirectCast(Cls_Check.SetObject, NSD_PG_Text_DenpyoInfo)

                ' Cls_Item holds the array of display conditions that this handler scans.
                Dim Cls_DenpyoKintInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Cls_TextInfo.Cls_Item

                Dim Intmain As Integer

                Try
                    ' Intmain is reused below as the index into the condition array.
                    Intmain = 0

                    If Not Cls_DenpyoKintInfo.Cls_Conditions Is Nothing Then

                        ' SetCheckObject works as a busy flag. It is set before the scan and
                        ' cleared in the Finally block, so a call arriving while it is set does
                        ' nothing and each scan runs at most once at a time.
                        If Cls_Check.SetCheckObject Is Nothing Then

                            ' One calculator instance is made per scan and used only to turn
                            ' condition values into Booleans.
                            Dim Cls_CalcInfo As New NSDClass.NSD_CalcInfo

                            Try
                                ' The flag is raised before any condition is applied, so calls
                                ' made while ChangeCtrlConditions runs see it and return.
                                Cls_Check.SetCheckObject = CstIntCls_ConditionsCheck

                                Dim Blncheck As Boolean
                                Dim Blncheck2 As Boolean

                                Blncheck = False

                                Dim ClsItemConditions As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions

                                Dim StrArry() As String

                                Dim i As Integer

                                ' Conditions are checked in array order, and every matching one is
                                ' applied, not just the first. Nothing entries are skipped.
                                For Intmain = 0 To Cls_DenpyoKintInfo.Cls_Conditions.Length - 1

                                    ClsItemConditions = Cls_DenpyoKintInfo.Cls_Conditions(Intmain)
                                    If ClsItemConditions Is Nothing Then Continue For

                                    ' The match flag is reset for each condition so that one match
                                    ' does not carry over to the next.
                                    Blncheck = False

                                    ' A condition value may list several values separated by
                                    ' commas, for example "1,0" becomes two entries. An empty or
                                    ' missing value gives a one-element array holding Nothing, so
                                    ' the loops below still run once.
                                    If Mdl_Common.NSDIsNullOrEmpty(ClsItemConditions.Str_Value) Then
                                        ReDim StrArry(0)
                                    Else
                                        StrArry = ClsItemConditions.Str_Value.Split(",")
                                    End If

                                    i = 0

                                    ' Only the Equal and NotEqual formula numbers are handled. Any
                                    ' other formula number leaves Blncheck False, so its condition
                                    ' is never applied.
                                    Select Case ClsItemConditions.Int_FormulaNo

                                        ' Equal matches when any listed value, converted with
                                        ' CBoolean, equals the box's current Checked state. With
                                        ' "1,0" and a Checked box, the first entry that converts
                                        ' to True matches and the scan stops.
                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_Equal

                                            For i = 0 To StrArry.Length - 1

                                                If Cls_CalcInfo.CBoolean(StrArry(i)) = Cls_Check.SetCheckBox.Checked Then
                                                    Blncheck = True
                                                    Exit For
                                                End If

                                            Next

                                        ' NotEqual is the reverse of Equal. Blncheck2 records
                                        ' whether any listed value equals the Checked state, and
                                        ' the condition is applied only when none does.
                                        Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_NotEqual

                                            Blncheck2 = False

                                            For i = 0 To StrArry.Length - 1

                                                If Cls_CalcInfo.CBoolean(StrArry(i)) = Cls_Check.SetCheckBox.Checked Then
                                                    Blncheck2 = True
                                                    Exit For
                                                End If

                                            Next

                                            If Not Blncheck2 Then
                                                Blncheck = True
                                            End If

                                    End Select

                                    ' Applying a condition means passing the owning text info and
                                    ' that condition to ChangeCtrlConditions.
                                    If Blncheck Then
                                        Call ChangeCtrlConditions(Cls_TextInfo, ClsItemConditions)
                                    End If

                                Next

                            Catch ex As Exception
                                '2014/10/20 キャッチした例外をコメント化していた
                            Finally
                                ' Clearing the busy flag here, even after an exception, keeps the
                                ' check box able to evaluate its rules on the next change.
                                Cls_Check.SetCheckObject = Nothing
                                Cls_CalcInfo = Nothing
                            End Try
                        End If
                    End If

                Catch ex As Exception

                Finally

                End Try
            End If

            Cls_Check = Nothing

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' フォーカスが変わったら
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CheckBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving the check box resets its group-box frames to the unfocused color.
        Try
            Dim Cls_CheckBox As NSDCheckBox = DirectCast(sender, NSDCheckBox)
            Call CheckBoxChange_BorderColor(Cls_CheckBox, False)
            sender = Cls_CheckBox
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' チェックボックスの枠の色を変更する
    ''' </summary>
    ''' <param name="ClsRef_CheckBox"></param>
    ''' <param name="BlnVal_GotFocus"></param>
    ''' <remarks></remarks>
    Private Sub CheckBoxChange_BorderColor(ByRef ClsRef_CheckBox As NSDCheckBox, _
                                           ByVal BlnVal_GotFocus As Boolean)
        ' The frame color is applied to each NSDGroupBox in the check box's LabelCtrlList. Entries
        ' of other control types are passed over.
        Try

            Dim Cls_CheckBox As NSDCheckBox = ClsRef_CheckBox

            Dim intmain As Integer


            ' A check box without a label list has nothing to recolor.
            If Not Cls_CheckBox.LabelCtrlList Is Nothing Then

                For intmain = 0 To Cls_CheckBox.LabelCtrlList.Count - 1
                    If TypeOf Cls_CheckBox.LabelCtrlList(intmain) Is NSDGroupBox Then
                        Dim Cls_GroupBox As NSDGroupBox = DirectCast(Cls_CheckBox.LabelCtrlList(intmain), NSDGroupBox)

                        ' When focused, the frame takes the check box's own GotFocus_LabelColor.
                        ' Otherwise it returns to white, which is the same unfocused color the
                        ' combo-box handlers use.
                        If BlnVal_GotFocus Then
                            Cls_GroupBox.BorderColor = ClsRef_CheckBox.GotFocus_LabelColor
                        Else
                            Cls_GroupBox.BorderColor = Color.White
                        End If

                        ' Update repaints the group box at once, so the new border shows before
                        ' later processing runs.
                        Cls_GroupBox.Update()
                        Cls_GroupBox = Nothing
                    End If
                Next

            End If


            Cls_CheckBox = Nothing

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "コンボックスに関する処理"
    ''' <summary>
    ''' コンボボックスにフォーカスが来たとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is found by a linear search of Cls_CmbBoxList, comparing each entry's Cls_Cmb
        ' with Equals. A combo box that is not in the list is ignored.
        Try

            If Not Cls_CmbBoxList Is Nothing Then
                Dim intMain As Integer
                Dim Cls_CmbInfo As NSDClass.NSD_Combobox_Info
                For intMain = 0 To Cls_CmbBoxList.Count - 1
                    Cls_CmbInfo = DirectCast(Cls_CmbBoxList(intMain), NSDClass.NSD_Combobox_Info)
                    If sender.Equals(Cls_CmbInfo.Cls_Cmb) Then
                        Try
                            ' Entries without a border-color control have nothing to highlight,
                            ' and errors in the recolor step are contained to this entry.
                            If Not Cls_CmbInfo.Cls_BColorChangeCtrl Is Nothing Then

                                ' The highlight uses the system title color from the program
                                ' settings, and Refresh redraws the frame right away.
                                Cls_CmbInfo.Cls_BColorChangeCtrl.BorderColor = ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TitleForColor
                                Cls_CmbInfo.Cls_BColorChangeCtrl.Refresh()
                            End If
                        Catch ex As Exception
                        End Try

                        ' Only the first matching entry is handled, so a combo box listed twice is
                        ' recolored once.
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックスからフォーカスが離れたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Mirrors Cmb_GotFocus, finding the entry the same way but restoring a white border on the
        ' matched entry's frame.
        Try

            If Not Cls_CmbBoxList Is Nothing Then

                Dim intMain As Integer
                Dim Cls_CmbInfo As NSDClass.NSD_Combobox_Info

                For intMain = 0 To Cls_CmbBoxList.Count - 1

                    Cls_CmbInfo = DirectCast(Cls_CmbBoxList(intMain), NSDClass.NSD_Combobox_Info)

                    If sender.Equals(Cls_CmbInfo.Cls_Cmb) Then

                        Try

                            If Not Cls_CmbInfo.Cls_BColorChangeCtrl Is Nothing Then

                                ' White is the unfocused color also used for check-box frames.
                                Cls_CmbInfo.Cls_BColorChangeCtrl.BorderColor = Color.White
                                Cls_CmbInfo.Cls_BColorChangeCtrl.Refresh()

                            End If

                        Catch ex As Exception

                        End Try

                        Exit For

                    End If

                Next

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' コンボボックスのコントロールの選択インデックスが変わった時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Looks up the combo box's entry in Cls_CmbBoxList the same way as the focus handlers.
        Try
            If Not Cls_CmbBoxList Is Nothing Then
                Dim intMain As Integer
                Dim Cls_CmbInfo As NSDClass.NSD_Combobox_Info
                Dim StrCmbIndex As Integer
                For intMain = 0 To Cls_CmbBoxList.Count - 1
                    Cls_CmbInfo = DirectCast(Cls_CmbBoxList(intMain), NSDClass.NSD_Combobox_Info)
                    If sender.Equals(Cls_CmbInfo.Cls_Cmb) Then
                        Try
                            ' SelectedIndex is -1 when nothing is selected, and that value is
                            ' stored as given.
                            StrCmbIndex = DirectCast(sender, ComboBox).SelectedIndex
                            If Not Cls_CmbInfo.Int_BeforeSelectedIndex = StrCmbIndex Then
                                'ここに入ることはない（コンボボックスの追加はもうやめた）
                            End If
                            ' The before and current index fields are both set to the new index,
                            ' so after this handler they always agree.
                            Cls_CmbInfo.Int_BeforeSelectedIndex = StrCmbIndex
                            Cls_CmbInfo.Int_SelectedIndex = StrCmbIndex

                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' コンボボックスのコントロールのキーが押された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Pressing the key configured as the help-list key opens the combo box's drop-down list.
        ' Other keys pass through untouched.
        Try
            Select Case e.KeyCode
                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    Dim SetCmb As ComboBox = DirectCast(sender, ComboBox)
                    SetCmb.DroppedDown = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "他のフォームを表示するためのコンポーネントにおける処理"
    ''' <summary>
    ''' 他のフォームを表示するためのコンポーネントを押したときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FromShow_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The license level is checked before anything else. Levels 0 and 1 show the upgrade
        ' message and return without opening any form.
        Dim Str_ShowMsg As String
        Try
            Select Case Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01
                Case 0 '無料版
                    Str_ShowMsg = "現在の使用ライセンスでは、他の台帳登録機能は使えません。"
                    Str_ShowMsg &= vbNewLine
                    Str_ShowMsg &= "他の台帳登録機能を使用するには、アップグレード用のライセンスキーをご購入してアップグレードを行ってください。"
                    Call Mdl_Msg.NSDMsgBox(Str_ShowMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                    Exit Sub
                Case 1 '簡易版
                    Str_ShowMsg = "現在の使用ライセンスでは、他の台帳登録機能は使えません。"
                    Str_ShowMsg &= vbNewLine
                    Str_ShowMsg &= "他の台帳登録機能を使用するには、アップグレード用のライセンスキーをご購入してアップグレードを行ってください。"
                    Call Mdl_Msg.NSDMsgBox(Str_ShowMsg, MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                    Exit Sub
                ' Levels of 2 or more and any other value, including negatives, fall through and
                ' continue to the form-opening code.
                Case Is >= 2 '言葉の定義上有料ソフトは等号を不等号でやる必要がある。
                Case Else
            End Select

            Dim Cls_FormShowBtnInfo As NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo
            Dim IntTableNo As NSDSystemTable.TableNo


            ' The sender must be a Button. Its Tag holds the write-button info naming the target
            ' table and the text box to refocus.
            With DirectCast(sender, Button)

                '押されたボタンが表示するためのボタンの場合の処理
                If Not .Tag Is Nothing Then
                    Cls_FormShowBtnInfo = DirectCast(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo)

                    IntTableNo = NSDSystemTable.TableNo.Tbl_Unknown

                    ' Holding Ctrl while clicking opens the button's alternate table, but only
                    ' when one is set. Otherwise the main table is used. For example, a button
                    ' with Int_TableNo Tbl_Tanka and Int_CtrlTableNo Tbl_Unknown opens Tbl_Tanka
                    ' whether or not Ctrl is held.
                    If (Control.ModifierKeys And Keys.Control) <> 0 AndAlso Cls_FormShowBtnInfo.Int_CtrlTableNo <> NSDSystemTable.TableNo.Tbl_Unknown Then
                        IntTableNo = Cls_FormShowBtnInfo.Int_CtrlTableNo
                    Else
                        IntTableNo = Cls_FormShowBtnInfo.Int_TableNo
                    End If


                    ' Every form-opening branch needs both an Cls_OtherForm entry for the table
                    ' and a form in it. Without them the click does nothing.
                    Select Case IntTableNo

                        ' No form is opened for the server and client management tables.
                        Case NSDSystemTable.TableNo.Tbl_ServerKanri, NSDSystemTable.TableNo.Tbl_ClientKanri

                        Case NSDSystemTable.TableNo.Tbl_OtodokeInfo
                            If Not Cls_OtherForm(IntTableNo) Is Nothing AndAlso Not Cls_OtherForm(IntTableNo).Cls_Form Is Nothing Then

                                ' The notification form is told it was opened from another form
                                ' and given the customer record ID currently read, then shown
                                ' modally over this form.
                                Dim Cls_MainForm As SFrm_ReceiveMain = DirectCast(Cls_OtherForm(IntTableNo).Cls_Form, SFrm_ReceiveMain)
                                Cls_MainForm.CallOtherIn = True
                                Cls_MainForm.CustomerRecodeNo = Int64Cls_CustomerReadDataID
                                Cls_MainForm.ShowDialog(Me)

                                ' After the dialog closes, focus goes back to the text box linked
                                ' to the button.
                                CType(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Cls_TextBox.SetTextBox.Focus()
                                Cls_MainForm = Nothing

                            End If

                        Case NSDSystemTable.TableNo.Tbl_CustomerCommonInfo
                            If Not Cls_OtherForm(IntTableNo) Is Nothing AndAlso Not Cls_OtherForm(IntTableNo).Cls_Form Is Nothing Then

                                ' ArryObj and ArryTableNo start as Nothing and are passed to a
                                ' gathering routine, then handed to the customer form as its
                                ' starting data.
                                Dim ArryObj() As Object = Nothing
                                Dim ArryTableNo As NSDSystemTable.TableNo() = Nothing
                                Dim BlnGetButtonsCtrl As Boolean
                                Dim IntIndex As Int32

                                BlnGetButtonsCtrl = False

                                '2016/06/30 機能拡張
                                Select Case Cls_NowDenpyouKind.Int_Kind
                                    ' For rental slips the header control has several customer
                                    ' buttons. The loop compares the sender with the button at
                                    ' each of four header indexes and gathers data for the slot
                                    ' that matches.
                                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                        Dim NsdD_Head_Kashi1 As NSDD_Ctrl.NSDD_Head_Kashi = Me.NsdD_Head_Kashi1
                                        Dim Int32CtrlIndex As NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex
                                        For IntIndex = 0 To 3
                                            Select Case IntIndex
                                                Case 0
                                                    Int32CtrlIndex = NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex.Index_CustomerID
                                                Case 1
                                                    Int32CtrlIndex = NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex.Index_TypeName1
                                                Case 2
                                                    Int32CtrlIndex = NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex.Index_NSDGR08_GoodsID
                                                Case 3
                                                    Int32CtrlIndex = NSDD_Ctrl.NSDD_Head_Kashi.NSDCtrlIndex.Index_UnitPrice

                                                Case Else
                                                    Exit For
                                            End Select

                                            ' A match calls the rental-specific gatherer for that
                                            ' index and sets BlnGetButtonsCtrl, which skips the
                                            ' general gatherer below.
                                            If Object.Equals(sender, NsdD_Head_Kashi1.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.CustomerInfo, Int32CtrlIndex)) Then
                                                '得意先ボタンを押した場合
                                                Call GetControl_CustomerInfo_Kashi_Sub(Cls_NowDenpyouKind, ArryObj, ArryTableNo, Int32CtrlIndex)
                                                BlnGetButtonsCtrl = True
                                                Exit For
                                            End If

                                        Next

                                End Select


                                ' Used for every other slip kind, and for a rental slip when the
                                ' sender was not one of the four header buttons.
                                If Not BlnGetButtonsCtrl Then
                                    Call GetControl_CustomerInfo(Cls_NowDenpyouKind, ArryObj, ArryTableNo)
                                End If


                                ' The customer form is set to start from the gathered values
                                ' before it is shown.
                                Dim Cls_MainForm As SFrm_CustomerMain = DirectCast(Cls_OtherForm(IntTableNo).Cls_Form, SFrm_CustomerMain)
                                Cls_MainForm.CallDenpyouIn = True
                                Cls_MainForm.SetInitData = True
                                Cls_MainForm.InitCustomerInfo = ArryObj
                                Cls_MainForm.InitCustomerTableNo = ArryTableNo
                                Dim Cls_ArrListReadID As ArrayList = Nothing
                                Dim Cls_ArrListWriteID As ArrayList = Nothing
                                Try

                                    ' A fresh ArrayList is handed to the dialog as WriteIDList.
                                    ' After the dialog closes, a non-empty list means customer IDs
                                    ' were chosen and must be written into the slip.
                                    Cls_ArrListReadID = New ArrayList
                                    Cls_MainForm.WriteIDList = Cls_ArrListReadID

                                    Cls_MainForm.ShowDialog(Me)

                                    If Cls_MainForm.WriteIDList.Count > 0 Then
                                        Select Case Cls_NowDenpyouKind.Int_Kind
                                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                ' Rental slips use their own write routine. All
                                                ' other kinds use the general one.
                                                Call SetDenpyou_CustomerID_Kashi(Cls_NowDenpyouKind, Cls_MainForm.WriteIDList)
                                            Case Else
                                                Call SetDenpyou_CustomerID(Cls_NowDenpyouKind, Cls_MainForm.WriteIDList)
                                        End Select

                                        ' 請求書備考欄をセットする
                                        If Cls_NowDenpyouKind.IntCls_SeikyuCheckDayIndex <> -1 Then ' i021 2016/07/20
                                            ' The listed slip kinds all set the customer text-box
                                            ' index to 1. Any other kind keeps the value
                                            ' IntPrv_CustomerIndexNo already had.
                                            Select Case Cls_NowDenpyouKind.Int_Kind
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                                    IntPrv_CustomerIndexNo = 1
                                                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                                    IntPrv_CustomerIndexNo = 1
                                            End Select

                                            ' The customer ID is read from the Tag of the customer
                                            ' text box, and the billing day is then set from the
                                            ' text box at IntCls_SeikyuCheckDayIndex. The whole
                                            ' step is skipped when that index is -1.
                                            Int64Prv_CustomerID = ConvertInt64(Cls_NowDenpyouKind.Cls_TextBox(IntPrv_CustomerIndexNo).SetTextBox.Tag)
                                            Call SetSeikyuDay(Cls_NowDenpyouKind.Cls_TextBox(Cls_NowDenpyouKind.IntCls_SeikyuCheckDayIndex))
                                        End If

                                        ' The slip reloads only when IDs were returned, so closing
                                        ' the dialog without a choice leaves the slip unchanged.
                                        Call NUD_ReadData_ValueChanged_Sub()
                                    End If

                                Catch ex As Exception
                                    ' Unlike the other handlers here, errors while applying the
                                    ' returned IDs are shown to the user.
                                    Call Mdl_Msg.NSDMsgBox("得意先情報の反映中にエラーが発生しました。" & vbNewLine & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                                Finally
                                    ' The returned ID list is emptied and released whether or not
                                    ' the write succeeded.
                                    If Not Cls_ArrListReadID Is Nothing Then
                                        Cls_ArrListReadID.Clear()
                                        Cls_ArrListReadID = Nothing
                                    End If
                                End Try

                                ' Focus returns to the button's text box even after an error,
                                ' because the error was already caught inside the inner Try.
                                CType(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Cls_TextBox.SetTextBox.Focus()
                                Cls_MainForm = Nothing
                            End If

                        Case NSDSystemTable.TableNo.Tbl_GoodsCommonInfo

                            If Not Cls_OtherForm(IntTableNo) Is Nothing AndAlso Not Cls_OtherForm(IntTableNo).Cls_Form Is Nothing Then

                                Dim ArryObj() As Object = Nothing
                                Dim ArryTableNo As NSDSystemTable.TableNo() = Nothing
                                Dim intMain As Integer
                                Dim intGoodsNo As Integer

                                ' The detail row defaults to 0. It becomes the index of the row
                                ' whose entry equals the button's text box, searching up to
                                ' MaxCount, and stays 0 when no row matches.
                                intGoodsNo = 0

                                With Cls_NowDenpyouKind
                                    For intMain = 0 To .Cls_MeisaiInfo.MaxCount - 1
                                        If .Cls_MeisaiInfo(intMain).Equals(Cls_FormShowBtnInfo.Cls_TextBox) Then
                                            intGoodsNo = intMain
                                            Exit For
                                        End If
                                    Next
                                End With

                                ' Goods data for the chosen row is gathered as the goods form's
                                ' starting values.
                                Call GetControl_GoodsInfo(Cls_NowDenpyouKind, intGoodsNo, ArryObj, ArryTableNo)

                                Dim Cls_MainForm As SFrm_GoodsMain = DirectCast(Cls_OtherForm(IntTableNo).Cls_Form, SFrm_GoodsMain)
                                Cls_MainForm.CallDenpyouIn = True
                                Cls_MainForm.SetInitData = True
                                Cls_MainForm.InitGoodsInfo = ArryObj
                                Cls_MainForm.InitGoodsTableNo = ArryTableNo
                                Dim Cls_ArrListReadID As ArrayList = Nothing
                                Dim Cls_ArrListWriteID As ArrayList = Nothing
                                Try

                                    ' Same hand-off as the customer branch. Goods IDs returned in
                                    ' WriteIDList are written into the slip, and the slip reloads
                                    ' only when at least one came back.
                                    Cls_ArrListReadID = New ArrayList
                                    Cls_MainForm.WriteIDList = Cls_ArrListReadID

                                    Cls_MainForm.ShowDialog(Me)

                                    If Cls_MainForm.WriteIDList.Count > 0 Then
                                        Call SetDenpyou_GoodsID(Cls_NowDenpyouKind, Cls_MainForm.WriteIDList)
                                        Call NUD_ReadData_ValueChanged_Sub()
                                    End If

                                Catch ex As Exception
                                    Call Mdl_Msg.NSDMsgBox("商品情報の反映中にエラーが発生しました。" & vbNewLine & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                                Finally
                                    ' The ID list is cleared and released in every case, as in the
                                    ' customer branch.
                                    If Not Cls_ArrListReadID Is Nothing Then
                                        Cls_ArrListReadID.Clear()
                                        Cls_ArrListReadID = Nothing
                                    End If
                                End Try

                                CType(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Cls_TextBox.SetTextBox.Focus()
                                Cls_MainForm = Nothing
                            End If

                        Case NSDSystemTable.TableNo.Tbl_Tanka
                            If Not Cls_OtherForm(IntTableNo) Is Nothing AndAlso Not Cls_OtherForm(IntTableNo).Cls_Form Is Nothing Then

                                ' The unit-price form is only marked as opened from a slip and
                                ' shown. Nothing is read back from it.
                                Dim Cls_MainForm As SFrm_Tanka = DirectCast(Cls_OtherForm(IntTableNo).Cls_Form, SFrm_Tanka)
                                Cls_MainForm.CallDenpyouIn = True
                                Cls_MainForm.ShowDialog(Me)
                                CType(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Cls_TextBox.SetTextBox.Focus()
                                Cls_MainForm = Nothing
                            End If

                        Case NSDSystemTable.TableNo.Tbl_Tantousya
                            If Not Cls_OtherForm(IntTableNo) Is Nothing AndAlso Not Cls_OtherForm(IntTableNo).Cls_Form Is Nothing Then

                                ' The staff form is handled like the unit-price form, showing it
                                ' modally and then refocusing the linked text box.
                                Dim Cls_MainForm As SFrm_TantousyaMain = DirectCast(Cls_OtherForm(IntTableNo).Cls_Form, SFrm_TantousyaMain)
                                Cls_MainForm.CallDenpyouIn = True
                                Cls_MainForm.ShowDialog(Me)
                                CType(CType(sender, Button).Tag, NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo).Cls_TextBox.SetTextBox.Focus()
                                Cls_MainForm = Nothing
                            End If

                        ' No form is opened for the sales-slip table.
                        Case NSDSystemTable.TableNo.Tbl_UriageDenpyou
                    End Select
                End If

            End With

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
