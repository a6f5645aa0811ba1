' Moves the slip-reading settings between this dialog's controls and
' Cls_Denpyo_ReadData_Info.Cls_Csv_Info in either direction, chosen by one Boolean flag. False
' copies the control values into the settings object; True rebuilds the combo boxes and fills
' every control from it. SetCtrl_All handles the slip kind, the customer-name priority, the
' customer group number and the detail-line text options. It then passes the same flag on to
' SetCtrl_All_Customer, SetCtrl_All_Goods and SetCtrl_All_GetDataMark. In the True direction each
' combo item carries the stored enum value as its Data, so a later False pass can write the chosen
' item's Data straight back. Both methods swallow every exception, so a failure partway leaves the
' later controls or fields as they were, with no message.
Option Strict Off
Option Explicit On
Imports NSDDD_Ctrl
Imports NSD_DenpyoDataInfo
Imports NoshPrintLibrary

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "伝票読み込み種類"
    '----------------------------------------------------------------------
    'クラス名 : Dialog_SettingReadDataStyle
    '処理概要 : CSV種類を切り替える(Set)
    '         : 
    '伝票入力種類が切り替わる
    '
    '引数 　　: BlnVal_Set　false=出力の時はチェック状態が欲しい
    '             　　　　　　true=表示の時はチェック状態を設定
    '戻り値　 : 
    '         : 
    '特記事項 : 
    '----------------------------------------------------------------------
    Private Sub SetCtrl_All(ByVal BlnVal_Set As Boolean)
        ' The outer Try wraps both directions and the three follow-up calls. An exception thrown
        ' outside the inner Try ends the method quietly, and in that case the sub-methods at the
        ' end never run.
        Try

            ' False direction: copy the current control state into Cls_Csv_Info. Nothing is
            ' validated here, so whatever the controls hold is stored.
            If BlnVal_Set = False Then

                'データ読込時の設定を取得
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DenpyouStyle = Me.Cmb_DenpyouKind.SelectedIndex                        '伝票種類
                ' Stores the list position of the chosen priority item, not the enum carried as
                ' its Data. On the next True pass this number is compared with each item's enum
                ' value, so the order of the two Case branches below and the enum values must
                ' correspond for the choice to come back selected.
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerNameStyle = Me.Cmb_CustomerPriorityNo.SelectedIndex            '得意先名称優先順番

                '得意先グループ台帳を読み込む情報
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerGroupNo = ConvertInt32(Me.Txt_GroupBox.SetTextBox.Text)                 '取引先台帳登録で使用したグループ番号

                ' The flag and the two strings are stored independently, so the strings are saved
                ' even when the box is unchecked.
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Bln_SetMeisaiSpace = Me.Chk_Meisai.Checked                                 '明細に特定の文字列があれば、出力するか否か
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_SetMeisaiSpace01 = Me.Txt_Meisai01.Text                                '明細に特定の文字列があれば、出力する文字列その１
                Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_SetMeisaiSpace02 = Me.Txt_Meisai02.Text                                '明細に特定の文字列があれば、出力する文字列その２

            ElseIf BlnVal_Set = True Then

                ' True direction: rebuild the slip-kind list and load every control from
                ' Cls_Csv_Info. These two counters are reused afterwards by the customer-name
                ' priority combo. Chk_Meisai_CheckedChanged_Sub is called explicitly only after
                ' the checkbox and both detail texts are loaded, so it sees their final values.
                Dim DenpyouKindCnt As Integer = 0
                Dim SelMDenpyouKind As Integer = 0
                Dim MyDenpyouData As NSD_DenpyoDataInfo = Nothing

                ' This inner Try isolates the slip-kind list. If anything in it throws, the method
                ' still goes on to the priority combo and the remaining controls.
                Try
                    '伝票種類
                    MyDenpyouData = New NSD_DenpyoDataInfo

                    '該当する伝票選択肢をセット
                    Call Me.Cmb_Denpyou.Items.Clear()

                    ' -1 marks that no listed kind has matched the stored slip style yet.
                    SelMDenpyouKind = -1

                    Dim DenpyouKindKey As Integer = -1
                    Dim SetCnt As Integer
                    ' One item is added for each True entry of DenpyouUsedHeader, in index order,
                    ' with the index itself as the item's Data. Example: flags {False, True, True}
                    ' give two items, at positions 0 and 1, carrying keys 1 and 2. If
                    ' Get_DenpyouHeaderKind returns 2 for the stored style, SetCnt is 1 on that
                    ' pass and position 1 is selected.
                    With ClsPub_Table.MyCompanyInfo
                        For i As Integer = 0 To .DenpyouUsedHeader.Length - 1
                            If .DenpyouUsedHeader(i) = True Then
                                Dim SetName As String = Nothing
                                ' The display name comes from the header index, through the helper
                                ' instance created above.
                                SetName = MyDenpyouData.GetDenpyouHeaderKindName(i)
                                DenpyouKindKey = i
                                ' Items.Add returns the new item's position in the list. That
                                ' position, not the key, is what SelectedIndex needs.
                                SetCnt = Me.Cmb_Denpyou.Items.Add(New NSDClass.NSD_CommonItemDataInfo(SetName, DenpyouKindKey))
                                ' Get_DenpyouHeaderKind is evaluated again on every enabled header
                                ' with the same argument. Its result is compared with the header
                                ' index, not with the list position.
                                If DenpyouKindKey = Me.Get_DenpyouHeaderKind(Me.Cls_Denpyo_ReadData_Info.IntCls_DenpyouStyle) Then
                                    SelMDenpyouKind = SetCnt
                                End If
                            End If
                        Next

                        ' With no match, the first listed kind is selected. When no header flag is
                        ' True the list is empty, and setting position 0 on an empty ComboBox
                        ' raises ArgumentOutOfRangeException. The inner Catch absorbs it, and the
                        ' disable step below is then skipped.
                        If SelMDenpyouKind = -1 Then
                            SelMDenpyouKind = 0
                        End If
                    End With

                    Me.Cmb_Denpyou.SelectedIndex = SelMDenpyouKind


                    ' The slip kind is only displayed here; the combo is disabled, so the user
                    ' cannot change it in this dialog.
                    Me.Cmb_Denpyou.Enabled = False

                Catch ex As Exception

                Finally
                    ' Runs in Finally, so the helper instance is dropped whether or not building
                    ' the list succeeded.
                    MyDenpyouData = Nothing
                End Try

                '-------------------------------------------------------------------------------------
                Dim strNAMAE As String

                With Me.Cmb_CustomerPriorityNo
                    Call .Items.Clear()
                    ' The counters are reset because the slip-kind block above left
                    ' SelMDenpyouKind at its chosen position.
                    DenpyouKindCnt = 0
                    SelMDenpyouKind = 0

                    ' The Do loop has no exit condition of its own. DenpyouKindCnt walks 0 and 1,
                    ' and at 2 it reaches Case Else, whose GoTo leaves the loop for
                    ' SelML_Priority. Adding a choice means adding a Case before Case Else.
                    Do
                        strNAMAE = Nothing

                        ' Declared inside the loop but assigned only in Case 0 or Case 1; Case
                        ' Else jumps away before it would be read.
                        Dim NSD_D_FILE_CUSTOMERNAME_STYLE As NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_CUSTOMERNAME_STYLE

                        '該当する伝票名称と拡張子を取得
                        Select Case DenpyouKindCnt
                            Case 0
                                strNAMAE = "管理台帳登録で設定した内容を優先"
                                NSD_D_FILE_CUSTOMERNAME_STYLE = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_CUSTOMERNAME_STYLE.STYLE_KanriTbl

                            Case 1
                                strNAMAE = "読込データの内容を優先"
                                NSD_D_FILE_CUSTOMERNAME_STYLE = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_CUSTOMERNAME_STYLE.STYLE_ReadData

                            Case Else
                                GoTo SelML_Priority
                        End Select

                        Dim IntRtn As Integer

                        ' Each item carries its enum value as Data. The returned position is kept
                        ' when that value equals the stored Int_CustomerNameStyle; otherwise
                        ' position 0 stays the choice.
                        IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_D_FILE_CUSTOMERNAME_STYLE))

                        If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerNameStyle = NSD_D_FILE_CUSTOMERNAME_STYLE Then
                            SelMDenpyouKind = IntRtn
                        End If

                        DenpyouKindCnt = DenpyouKindCnt + 1
                    Loop

SelML_Priority:

                    ' Example: a stored value equal to STYLE_ReadData matches the second item, so
                    ' position 1 is selected. A value that matches neither item leaves position 0,
                    ' which prefers the management ledger.
                    .SelectedIndex = SelMDenpyouKind
                End With

                '---------------------------------------------------------------------------------
                '得意先グループ台帳を読み込む情報

                Dim CustomerGroupCount As Integer
                Dim CustomerGroupCountUse As Integer

                ' Both counts start at 0, so if GetTeiseiCount leaves them unchanged, the button
                ' below ends up disabled.
                CustomerGroupCount = 0
                CustomerGroupCountUse = 0

                ' Looks up the customer-group table with the customer style held in
                ' Cls_GroupItemInfo.
                ClsPub_Table.MyCustomerGroupInfo.GetTeiseiCount(Cls_Denpyo_ReadData_Info.Cls_GroupItemInfo.Int_CustomerStyle, CustomerGroupCount, CustomerGroupCountUse)

                ' The button is enabled exactly when CustomerGroupCount is non-zero.
                Me.Btn_Strikethrough.Enabled = CustomerGroupCount <> 0


                '得意先グループ台帳のグループ番号
                Me.Txt_GroupBox.SetTextBox.Text = CStr(Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerGroupNo)
                ' The stored group number is first written as plain text. The box is then handed
                ' to TextBox_LostFocus_Sub, so that routine processes the loaded value just as it
                ' would a typed one. The False direction reads the text back through ConvertInt32.
                Me.TextBox_LostFocus_Sub(Me.Txt_GroupBox)

                '明細に特定の文字列があれば、出力するか否かのチェック状態
                Me.Chk_Meisai.Checked = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Bln_SetMeisaiSpace

                '明細に特定の文字列があれば、出力する文字列その１
                Me.Txt_Meisai01.Text = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_SetMeisaiSpace01

                '明細に特定の文字列があれば、出力する文字列その２
                Me.Txt_Meisai02.Text = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_SetMeisaiSpace02

                'チェックボックス変更時のイベント
                Call Me.Chk_Meisai_CheckedChanged_Sub()

            End If

            ' Runs for both directions after this method's own controls are handled, passing the
            ' same flag down. SetCtrl_All_Customer, below, handles the customer-linking combo; the
            ' goods and data-mark methods take the same flag.
            Call SetCtrl_All_Customer(BlnVal_Set)
            Call SetCtrl_All_Goods(BlnVal_Set)
            Call SetCtrl_All_GetDataMark(BlnVal_Set)

        Catch ex As Exception

        End Try
    End Sub
#End Region

'取引先の設定をするユーザコントロール
#Region "取引先の設定をするユーザコントロール"


    'クラス名 : Dialog_SettingReadDataStyle
    '処理概要 : CSV種類を切り替える(Set)
    '         : 
    '伝票入力種類が切り替わる
    '
    '引数 　　: BlnVal_Set　false=出力の時はチェック状態が欲しい
    '             　　　　　true=表示の時はチェック状態を設定
    '戻り値　 : 
    '         : 
    '特記事項 : 
    '----------------------------------------------------------------------
    Private Sub SetCtrl_All_Customer(ByVal BlnVal_Set As Boolean)
        ' The outer Try covers both directions. An exception, including one caused by an empty
        ' selection, ends the method and changes nothing further.
        Try

            ' False direction: write the chosen item's Data into the field that belongs to the
            ' current header kind. A header kind without a Case stores nothing.
            If BlnVal_Set = False Then

                '選択している情報を取得
                Dim SelectItem As NSDClass.NSD_CommonItemDataInfo
                ' If nothing is selected, SelectedItem is Nothing. For a header kind listed below,
                ' reading SelectItem.Data then raises NullReferenceException, which the outer
                ' Catch absorbs, leaving the field as it was.
                SelectItem = CType(Me.Cmb_GetCustomer.SelectedItem, NSDClass.NSD_CommonItemDataInfo)
                'データ読込時の設定を取得
                Select Case IntCls_HeaderKind
                    ' Only this branch converts with CType. The other branches rely on Option
                    ' Strict Off to convert the Object Data to each field's type at run time.
                    Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Hyakaten01 = CType(SelectItem.Data, NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01)
                    Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Hyakaten02 = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Kagu
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Kagu = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Kashi
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Kashi = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Gyousai
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Gyousai = SelectItem.Data

                    Case NSD_DENPYOU_HEADER_KIND.D_Type_C
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_TypeC = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Type_E
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_TypeE = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Sports
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Sports = SelectItem.Data
                    Case NSD_DENPYOU_HEADER_KIND.D_Turnaround
                        'データ読込時の設定を取得
                        Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Turnaround = SelectItem.Data
                End Select

            ElseIf BlnVal_Set = True Then

                ' True direction: rebuild Cmb_GetCustomer with the linking choices for the current
                ' header kind, then select the item whose enum equals the stored field for that
                ' kind.
                Dim DenpyouKindCnt As Integer = 0
                Dim SelMDenpyouKind As Integer = 0
                Dim strNAMAE As String
                With Me.Cmb_GetCustomer
                    'CSV写像状況

                    Call .Items.Clear()

                    ' Every Case follows one pattern. A counter-driven Do loop adds one item per
                    ' choice, with the enum value as Data, and the GoTo in Case Else jumps to the
                    ' label that closes that Case. In every branch choice 0 is "連動なし" (no
                    ' linking), which is also the default selection.
                    Select Case IntCls_HeaderKind
                        ' Five choices, counters 0 to 4; counter 5 leaves the loop.
                        Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten01

                            Dim NSD_CONVERT_CUSTOMER_Hyakaten01 As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            ' strNAMAE is cleared and the enum variable is set only inside a Case,
                            ' so Case Else jumps out before either could be added with a stale
                            ' value.
                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Hyakaten01 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01.Style_NotGet

                                    Case 1
                                        strNAMAE = "伝票の百貨店 = 取引先台帳の百貨店コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten01 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode

                                    Case 2
                                        strNAMAE = "伝票の店別 = 取引先台帳の店別"
                                        NSD_CONVERT_CUSTOMER_Hyakaten01 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu

                                        '20090204
                                    Case 3
                                        strNAMAE = "伝票の百貨店 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten01 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi

                                    Case 4
                                        strNAMAE = "伝票の店別 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten01 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten01.Style_MiseBetu_Torikomi

                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Hyakaten01

                                End Select
                                Dim IntRtn As Integer
                                ' Items.Add returns the position used for selection. If no item
                                ' matches the stored Hyakaten01 setting, SelMDenpyouKind stays 0
                                ' and "連動なし" is selected.
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Hyakaten01))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Hyakaten01 = NSD_CONVERT_CUSTOMER_Hyakaten01 Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop

JMP_SetCtrl_All_Cts_Hyakaten01:

                        ' Seven choices, counters 0 to 6. Example: a stored Style_MiseCode matches
                        ' at counter 3, where Items.Add returns 3, so SelMDenpyouKind becomes 3.
                        ' The loop still runs on to counter 7, where Case Else jumps to the label,
                        ' and position 3 is selected at the end.
                        Case NSD_DENPYOU_HEADER_KIND.D_Hyakaten02

                            Dim NSD_CONVERT_CUSTOMER_Hyakaten02 As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_NotGet
                                    Case 1
                                        strNAMAE = "伝票のIDコード = 取引先台帳のIDコード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_IDCode
                                    Case 2
                                        strNAMAE = "伝票の百貨店 = 取引先台帳の百貨店コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_HyakatenCode
                                    Case 3
                                        strNAMAE = "伝票の店 = 取引先台帳の店コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_MiseCode

                                        '20090204
                                    Case 4
                                        strNAMAE = "伝票のIDコード = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_IDCode_Torikomi
                                    Case 5
                                        strNAMAE = "伝票の百貨店 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_HyakatenCode_Torikomi
                                    Case 6
                                        strNAMAE = "伝票の店 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Hyakaten02 = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Hyakaten02.Style_MiseCode_Torikomi

                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Hyakaten02
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Hyakaten02))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Hyakaten02 = NSD_CONVERT_CUSTOMER_Hyakaten02 Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_Hyakaten02:

                        ' Three choices: no linking, customer name against customer name, and
                        ' customer name against the ledger's import code.
                        Case NSD_DENPYOU_HEADER_KIND.D_Kagu
                            Dim NSD_CONVERT_CUSTOMER_Kagu As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kagu

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Kagu = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kagu.Style_NotGet
                                    Case 1
                                        strNAMAE = "伝票の得意先名 = 取引先台帳の得意先名"
                                        NSD_CONVERT_CUSTOMER_Kagu = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kagu.Style_TName
                                    Case 2
                                        strNAMAE = "伝票の得意先名 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Kagu = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kagu.Style_TName_Torikomi
                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Kagu
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Kagu))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Kagu = NSD_CONVERT_CUSTOMER_Kagu Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_Kagu:

                        ' Only two choices: no linking, or the slip's E code against the ledger's
                        ' import code. Counter 2 leaves the loop.
                        Case NSD_DENPYOU_HEADER_KIND.D_Kashi
                            Dim NSD_CONVERT_CUSTOMER_Kashi As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kashi

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Kashi = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kashi.Style_NotGet
                                        '20090204
                                    Case 1
                                        strNAMAE = "伝票のEコード = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Kashi = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Kashi.Style_ECode_Torikomi

                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Kashi
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Kashi))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Kashi = NSD_CONVERT_CUSTOMER_Kashi Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_Kashi:

                        ' The same three choices as the Kagu branch, but read from and compared
                        ' with the Gyousai field.
                        Case NSD_DENPYOU_HEADER_KIND.D_Gyousai
                            Dim NSD_CONVERT_CUSTOMER_Gyousai As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Gyousai

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Gyousai = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Gyousai.Style_NotGet
                                    Case 1
                                        strNAMAE = "伝票の得意先名 = 取引先台帳の得意先名"
                                        NSD_CONVERT_CUSTOMER_Gyousai = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Gyousai.Style_TName
                                    Case 2
                                        strNAMAE = "伝票の得意先名 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Gyousai = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Gyousai.Style_TName_Torikomi
                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Gyousai
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Gyousai))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Gyousai = NSD_CONVERT_CUSTOMER_Gyousai Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_Gyousai:

                        ' Three choices matched against the TypeC field. Counter 3 jumps to
                        ' SetCtrl_All_Cts_TypeC, which, unlike most exit labels here, has no JMP_
                        ' prefix.
                        Case NSD_DENPYOU_HEADER_KIND.D_Type_C
                            Dim NSD_CONVERT_CUSTOMER_TypeC As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeC

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_TypeC = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeC.Style_NotGet

                                    Case 1
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のお得意先"
                                        NSD_CONVERT_CUSTOMER_TypeC = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeC.Style_TName


                                    Case 2
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_TypeC = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeC.Style_TName_Torikomi

                                    Case Else
                                        GoTo SetCtrl_All_Cts_TypeC
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_TypeC))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_TypeC = NSD_CONVERT_CUSTOMER_TypeC Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
SetCtrl_All_Cts_TypeC:

                        ' Five choices. Each pairs either the customer or the ordering-store code
                        ' with the ledger's matching field or with its import code. Counter 5
                        ' leaves the loop.
                        Case NSD_DENPYOU_HEADER_KIND.D_Type_E
                            Dim NSD_CONVERT_CUSTOMER_TypeE As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_TypeE = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE.Style_NotGet

                                    Case 1
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のお得意先"
                                        NSD_CONVERT_CUSTOMER_TypeE = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE.Style_TName

                                    Case 2
                                        strNAMAE = "伝票の発注店コード = 取引先台帳の発注店コード"
                                        NSD_CONVERT_CUSTOMER_TypeE = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE.Style_OderCode

                                    Case 3
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_TypeE = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE.Style_TName_Torikomi

                                    Case 4
                                        strNAMAE = "伝票の発注店コード = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_TypeE = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_TypeE.Style_OderCode_Torikomi

                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_TypeE
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_TypeE))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_TypeE = NSD_CONVERT_CUSTOMER_TypeE Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_TypeE:

                        ' Three choices with the same layout as the TypeC branch, compared with
                        ' the Sports field. Counter 3 jumps to SetCtrl_All_Cts_Sports.
                        Case NSD_DENPYOU_HEADER_KIND.D_Sports
                            Dim NSD_CONVERT_CUSTOMER_Sports As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Sports

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Sports = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Sports.Style_NotGet

                                    Case 1
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のお得意先"
                                        NSD_CONVERT_CUSTOMER_Sports = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Sports.Style_TName

                                    Case 2
                                        strNAMAE = "伝票のお得意先 = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Sports = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Sports.Style_TName_Torikomi

                                    Case Else
                                        GoTo SetCtrl_All_Cts_Sports
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Sports))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Sports = NSD_CONVERT_CUSTOMER_Sports Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
SetCtrl_All_Cts_Sports:

                        ' Three choices based on the store code, compared with the Turnaround
                        ' field. Counter 3 leaves the loop.
                        Case NSD_DENPYOU_HEADER_KIND.D_Turnaround
                            Dim NSD_CONVERT_CUSTOMER_Turnaround As NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Turnaround

                            DenpyouKindCnt = 0
                            SelMDenpyouKind = 0

                            Do
                                strNAMAE = Nothing

                                '該当する伝票名称と拡張子を取得
                                Select Case DenpyouKindCnt
                                    Case 0
                                        strNAMAE = "連動なし"
                                        NSD_CONVERT_CUSTOMER_Turnaround = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Turnaround.Style_NotGet

                                    Case 1
                                        strNAMAE = "伝票の店コード = 取引先台帳の店コード"
                                        NSD_CONVERT_CUSTOMER_Turnaround = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Turnaround.Style_MiseCode

                                        '20090204
                                    Case 2
                                        strNAMAE = "伝票の店コード = 取引先台帳のデータ取込コード"
                                        NSD_CONVERT_CUSTOMER_Turnaround = NSD_DenpyoDataInfo.NSD_CONVERT_CUSTOMER_Turnaround.Style_MiseCode_Torikomi

                                    Case Else
                                        GoTo JMP_SetCtrl_All_Cts_Turnaround
                                End Select
                                Dim IntRtn As Integer
                                IntRtn = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(strNAMAE, NSD_CONVERT_CUSTOMER_Turnaround))
                                If Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_CustomerConvert_Turnaround = NSD_CONVERT_CUSTOMER_Turnaround Then
                                    SelMDenpyouKind = IntRtn
                                End If

                                DenpyouKindCnt = DenpyouKindCnt + 1
                            Loop
JMP_SetCtrl_All_Cts_Turnaround:

                    End Select

                    ' Applied once, after the Select Case. For a header kind with no Case the list
                    ' stays empty, and setting position 0 on an empty ComboBox raises
                    ' ArgumentOutOfRangeException, which the outer Catch absorbs.
                    .SelectedIndex = SelMDenpyouKind
                End With

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
