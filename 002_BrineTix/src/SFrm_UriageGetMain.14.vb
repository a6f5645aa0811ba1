' Copies slip values between the sales form's controls and record objects for several slip kinds.
' The five typed methods each do the same steps for their kind. Each picks that kind's control set
' from the slip-kind combo box and creates a new header. It then sizes a detail array from
' IntCls_MaxMeisaiGyouCount at a fixed per-kind index, fills every slot with an empty detail row,
' and passes everything to SetControlToBuff_DenpyouHeaderMesai in CtrlToBuffer mode with that same
' index. SetControlToBuff_Denpyou is the reflection-based mover: it walks the slip table's field
' numbers, resolves each to a field name and a control index, and either fills text boxes and
' check boxes from the object's public fields or writes control values back into those fields. The
' thread culture is switched to invariant for the whole move and restored afterwards, whatever the
' outcome.
Imports System.Data.SqlClient
Imports CYRIBEXClass
Imports CYRIBEXStrcInfo
Imports CYRIBEXCtrl
Imports CYRIBEXConvert
Imports CYRIBEXUser
Imports NSDDB
Imports CYRIBEX_CompanyInfo
Imports CYRIBEX_CustomerInfo
Imports CYRIBEX_GoodsInfo
Imports CYRIBEX_StaffInfo
Imports CYRIBEXSystemTable
Imports CYRIBEXDataFile
Imports System.Globalization
Imports CYRIBEX_DenpyoDataInfo
Imports CYRIBEXSystemTableWrite
Imports CYRIBEX_PG_CtrlInfo
Imports CYRIBEX_SystemInfo
Imports CYRIBEX_DataControlInfo

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


#Region "メンバー変数"

    '****************************************************************************************************
    'アプリケーション独自のメンバー変数
    '****************************************************************************************************


#End Region

#Region "コントロール値をオブジェクトにセット(更新用)"

    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Header">伝票ヘッダーの参照変数</param>
    ''' <param name="ClsRef_Meisai">伝票の明細の参照変数</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Gyousai(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info, ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info)
        ' Builds the header and detail rows for the D_Gyousai slip kind from the form's current
        ' control values; the caller receives fresh objects through both ByRef parameters.
        Dim ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim IntVal_CmbItemNo As Integer
        Dim IntVal_Maxcount As Integer
        Dim IntVal_lp As Integer
        Try

            ' Maps the slip kind to its position in Cmb_DenpyouKind, and the item there holds the
            ' text box and check box sets the generic routine reads from.
            IntVal_CmbItemNo = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Gyousai)
            ClsVal_DKind = DirectCast(Cmb_DenpyouKind.Items(IntVal_CmbItemNo), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            IntVal_Maxcount = ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai, 0)
            ' Any header the caller passed in is replaced, so no earlier values carry over into
            ' the new record.
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Gyousai_Info
            ' ReDim without Preserve discards the incoming array; with a count of 10 at index 5
            ' the bounds become 0 to 9, and a count of 0 gives an empty array so the loop below
            ' does nothing.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(5) - 1)
            For IntVal_lp = 0 To ClsRef_Meisai.Length - 1
                ' After the ReDim every slot is Nothing, so each slot gets a new detail object and
                ' the later code can write fields without null checks.
                If ClsRef_Meisai(IntVal_lp) Is Nothing Then
                    ClsRef_Meisai(IntVal_lp) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Gyousai_Info
                End If
            Next

            SetControlToBuff_DenpyouHeaderMesai(NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ClsRef_Header, ClsRef_Meisai, ClsVal_DKind, 5)

        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace, so the caller
            ' sees where the failure really happened.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Header">伝票ヘッダーの参照変数</param>
    ''' <param name="ClsRef_Meisai">伝票の明細の参照変数</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_TypeC(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info, ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info)
        ' Same construction as the D_Gyousai version, for the D_TypeC slip kind, using layout
        ' index 6.
        Dim ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim IntVal_CmbItemNo As Integer
        Dim IntVal_Maxcount As Integer
        Dim IntVal_lp As Integer
        Try

            IntVal_CmbItemNo = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_TypeC)
            ClsVal_DKind = DirectCast(Cmb_DenpyouKind.Items(IntVal_CmbItemNo), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            IntVal_Maxcount = ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C, 0)
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_TypeC_Info
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(6) - 1)
            For IntVal_lp = 0 To ClsRef_Meisai.Length - 1
                If ClsRef_Meisai(IntVal_lp) Is Nothing Then
                    ' Fills each empty slot so every detail row exists before the controls are
                    ' copied in.
                    ClsRef_Meisai(IntVal_lp) = New NSDSystemTable.NSDTbl_Uriage_Meisai_TypeC_Info
                End If
            Next

            SetControlToBuff_DenpyouHeaderMesai(NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ClsRef_Header, ClsRef_Meisai, ClsVal_DKind, 6)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Header">伝票ヘッダーの参照変数</param>
    ''' <param name="ClsRef_Meisai">伝票の明細の参照変数</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_TypeE(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info, ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info)
        ' Same construction for the D_TypeE slip kind, using layout index 7 for both the detail
        ' row count and the data number.
        Dim ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim IntVal_CmbItemNo As Integer
        Dim IntVal_Maxcount As Integer
        Dim IntVal_lp As Integer
        Try

            IntVal_CmbItemNo = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_TypeE)
            ClsVal_DKind = DirectCast(Cmb_DenpyouKind.Items(IntVal_CmbItemNo), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            IntVal_Maxcount = ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E, 0)
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_TypeE_Info
            ' A count of N at index 7 yields N detail rows, indexed 0 to N-1.
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(7) - 1)
            For IntVal_lp = 0 To ClsRef_Meisai.Length - 1
                If ClsRef_Meisai(IntVal_lp) Is Nothing Then
                    ClsRef_Meisai(IntVal_lp) = New NSDSystemTable.NSDTbl_Uriage_Meisai_TypeE_Info
                End If
            Next

            ' Hands the assembled objects to the shared routine in CtrlToBuffer mode, so data
            ' flows from the controls into the new objects.
            SetControlToBuff_DenpyouHeaderMesai(NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ClsRef_Header, ClsRef_Meisai, ClsVal_DKind, 7)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Header">伝票ヘッダーの参照変数</param>
    ''' <param name="ClsRef_Meisai">伝票の明細の参照変数</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Sports(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info, ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info)
        ' Same construction for the D_Sports slip kind, using layout index 8.
        Dim ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim IntVal_CmbItemNo As Integer
        Dim IntVal_Maxcount As Integer
        Dim IntVal_lp As Integer
        Try

            IntVal_CmbItemNo = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Sports)
            ClsVal_DKind = DirectCast(Cmb_DenpyouKind.Items(IntVal_CmbItemNo), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            IntVal_Maxcount = ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports, 0)
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Sports_Info
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(8) - 1)
            For IntVal_lp = 0 To ClsRef_Meisai.Length - 1
                If ClsRef_Meisai(IntVal_lp) Is Nothing Then
                    ' New detail objects start with default field values until the shared routine
                    ' overwrites them.
                    ClsRef_Meisai(IntVal_lp) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Sports_Info
                End If
            Next

            SetControlToBuff_DenpyouHeaderMesai(NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ClsRef_Header, ClsRef_Meisai, ClsVal_DKind, 8)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Header">伝票ヘッダーの参照変数</param>
    ''' <param name="ClsRef_Meisai">伝票の明細の参照変数</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Turnaround(ByRef ClsRef_Header As NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info, ByRef ClsRef_Meisai() As NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info)
        ' Same construction for the D_Turnaround slip kind, using layout index 9.
        Dim ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim IntVal_CmbItemNo As Integer
        Dim IntVal_Maxcount As Integer
        Dim IntVal_lp As Integer
        Try

            IntVal_CmbItemNo = GetDenpyouItemNo(NSD_PG_DenpyouKind_Cmb_Style.D_Turnaround)
            ClsVal_DKind = DirectCast(Cmb_DenpyouKind.Items(IntVal_CmbItemNo), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
            IntVal_Maxcount = ClsPub_SystemTableWrite.GetMaxMeisaiCount(NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround, 0)
            ClsRef_Header = New NSDSystemTable.NSDTbl_Uriage_Header_Turnaround_Info
            ReDim ClsRef_Meisai(IntCls_MaxMeisaiGyouCount(9) - 1)
            For IntVal_lp = 0 To ClsRef_Meisai.Length - 1
                If ClsRef_Meisai(IntVal_lp) Is Nothing Then
                    ClsRef_Meisai(IntVal_lp) = New NSDSystemTable.NSDTbl_Uriage_Meisai_Turnaround_Info
                End If
            Next

            ' Any exception from the control copy propagates to the caller through the rethrow
            ' below.
            SetControlToBuff_DenpyouHeaderMesai(NSD_PG_SetCtrlBuffStyle.CtrlToBuffer, ClsRef_Header, ClsRef_Meisai, ClsVal_DKind, 9)

        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' コントロール値をオブジェクトにセット
    ''' </summary>
    ''' <param name="ClsRef_Obj">参照変数、 オブジェクト</param>
    ''' <param name="ClsVal_DKind">伝票コントロール情報</param>
    ''' <param name="IntVal_DataNo">データ行No</param>
    ''' <remarks></remarks>
    Private Sub SetControlToBuff_Denpyou(ByVal IntVal_Style As NSD_PG_SetCtrlBuffStyle, ByRef ClsRef_Obj As Object, _
                                                                  ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                                  ByVal IntVal_DataNo As Integer)

        ' Saves the caller's culture so the Finally block can put it back even when the copy
        ' fails.
        Dim ClsVcn_CultureInfo As CultureInfo = CultureInfo.CurrentCulture
        Try

            ' Under the invariant culture, IsNumeric, CLng, IsDate, CDate, Format and the implicit
            ' conversions below parse and print the same way on every user locale.
            System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

            Dim ClsVal_CYRIBEX_CalcInfo As New NSDClass.NSD_CalcInfo

            Dim TableNo As CYRIBEXSystemTable.TableNo
            Dim IntVal_TableFieldMaxCount As Integer = 0
            Dim IntVal_TableFieldIndex As Integer = 0
            Dim ClsVal_TableItemIndexInfo As CYRIBEXSystemTableWrite.NSDTableItemIndexInfo
            Dim ClsVal_CYRIBEXStrcInfo As New CYRIBEXStrcInfo
            Dim IntVal_ControlNo As Integer

            TableNo = CYRIBEXSystemTable.TableNo.Tbl_UriageDenpyou
            ' The loops below run from 0 to this value inclusive, so a maximum of 12 means 13
            ' field numbers are visited.
            IntVal_TableFieldMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(TableNo, IntVal_DataNo, CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, CYRIBEXSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' Maps each field number to the index of its control inside ClsVal_DKind's text box or
            ' check box arrays.
            ClsVal_TableItemIndexInfo = ClsPub_SystemTableWrite.get_TableCtrlIndex(TableNo, IntVal_DataNo) '2011,11,11 追加

            IntVal_ControlNo = 0

            Select Case IntVal_Style

                Case NSD_PG_SetCtrlBuffStyle.BufferToCtrl

                    Dim ClsVal_CYRIBEXDate As New CYRIBEXDate

                    ' Buffer-to-control direction: each field of the record object is pushed into
                    ' its control.
                    For IntVal_ControlNo = 0 To IntVal_TableFieldMaxCount

                        Dim ClsVal_CYRIBEX_PG_TableFieldInfo As CYRIBEXSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                        ' Returns the field name and also fills the field's metadata through the
                        ' ByRef argument; an empty name means the number has no field and is
                        ' skipped below.
                        Dim Str_FieldName As String = ClsPub_SystemTableWrite.GetTableFieldName(TableNo, IntVal_ControlNo, ClsVal_CYRIBEX_PG_TableFieldInfo, IntVal_DataNo)
                        Dim IntVal_CtrlIndex As Integer

                        ' This lookup runs before the empty-name check, so Items must hold an
                        ' entry for every number from 0 to the maximum.
                        IntVal_CtrlIndex = ClsVal_TableItemIndexInfo.Items(IntVal_ControlNo)

                        If Not String.IsNullOrEmpty(Str_FieldName) Then

                            Select Case ClsVal_CYRIBEX_PG_TableFieldInfo.Int_ControlKind

                                Case NSD_INPUT_CONTROL_KIND.Kind_TextBox '--------------------------------------------------------

                                    ' A bit test on the style flags, so a field with several
                                    ' special styles still takes this branch when the combo flag
                                    ' is set.
                                    If (ClsVal_CYRIBEX_PG_TableFieldInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue) Then

                                        Dim CmbVal_ItemList As ComboBox = ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetComboBox
                                        Dim IntVal_ItemNo As Integer
                                        For IntVal_ItemNo = 0 To CmbVal_ItemList.Items.Count - 1
                                            ' Selects the first combo item whose Int_UseKind
                                            ' equals the field value; if none matches, the combo's
                                            ' current selection is left as it was.
                                            If DirectCast(CmbVal_ItemList.Items(IntVal_ItemNo), NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind = ClsRef_Obj.GetType().GetField(Str_FieldName).GetValue(ClsRef_Obj) Then
                                                CmbVal_ItemList.SelectedIndex = IntVal_ItemNo
                                                Exit For
                                            End If
                                        Next
                                        ' Only clears the local reference; the combo box itself is
                                        ' unchanged.
                                        CmbVal_ItemList = Nothing
                                    ElseIf (ClsVal_CYRIBEX_PG_TableFieldInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue) Then

                                        Dim Obj_Act As Object = Nothing
                                        Dim Lng_Value As Long = 0
                                        ' The field holds a key into another table; Nothing or a
                                        ' non-numeric value is treated as key 0.
                                        Dim Obj_Value As Object = ClsRef_Obj.GetType().GetField(Str_FieldName).GetValue(ClsRef_Obj)
                                        If Obj_Value IsNot Nothing Then
                                            If IsNumeric(Obj_Value) Then
                                                Lng_Value = CLng(Obj_Value)
                                            End If
                                        End If
                                        ' Key 0 means no linked record, so the text box is reset
                                        ' instead of looked up.
                                        If Lng_Value = 0 Then
                                            InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex))
                                        Else
                                            'テーブルから読む
                                            Dim IntVal_Version As Integer = 0
                                            Dim IntVal_FileNo As NSDDataFile.NSD_FILE_NO
                                            ' Resolves the file number of the linked table named
                                            ' in the field metadata, so the record can be read by
                                            ' key.
                                            IntVal_FileNo = DirectCast(ClsPub_DataFile.UseTableName(ClsVal_CYRIBEX_PG_TableFieldInfo.Int_LinkTableNo), NSDDataFile.NSD_DataFileInfoName).FileNo
                                            ' If the read fails, the text box keeps whatever it
                                            ' showed before.
                                            If ClsPub_DataFile.Read_DataFile(Obj_Act, IntVal_Version, IntVal_FileNo, Lng_Value, Nothing) Then
                                                ' The key goes into Tag and the display text into
                                                ' Text; the control-to-buffer branch later writes
                                                ' Tag, not Text, back into the record.
                                                ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetTextBox.Tag = Lng_Value
                                                Dim Str_FieldNo As String = ClsPub_SystemTableWrite.GetTableFieldName(ClsVal_CYRIBEX_PG_TableFieldInfo.Int_LinkTableNo, ClsVal_CYRIBEX_PG_TableFieldInfo.Str_LinkFieldNo, -1)
                                                ' Shows the linked record's chosen field, read by
                                                ' reflection, rather than the raw key.
                                                ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetTextBox.Text() = Obj_Act.GetType().GetField(Str_FieldNo).GetValue(Obj_Act)
                                            End If
                                        End If
                                    ElseIf (ClsVal_CYRIBEX_PG_TableFieldInfo.Txt_InputString = NSDTextBox.INPUT_STRING.DateNo) Then
                                        ' Date fields may be stored as either a String or a Date,
                                        ' so both forms are handled.
                                        Dim DateTime_Obj As Object = ClsRef_Obj.GetType().GetField(Str_FieldName).GetValue(ClsRef_Obj)
                                        If TypeOf DateTime_Obj Is String Then
                                            If String.IsNullOrEmpty(DateTime_Obj) Then
                                                InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex))
                                            Else
                                                ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetTextBox.Text() = ClsVal_CYRIBEXDate.DateFormat(DateTime_Obj, "yyyy/MM/dd")
                                            End If
                                        Else
                                            ' #12:00:00 AM# is the default Date value, so an unset
                                            ' date clears the box instead of showing the default
                                            ' date.
                                            If DateTime_Obj = #12:00:00 AM# Then
                                                InitCtrol_TextBoxValue(ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex))
                                            Else
                                                ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetTextBox.Text() = ClsVal_CYRIBEXDate.DateFormat(DateTime_Obj, "yyyy/MM/dd")
                                            End If
                                        End If
                                    Else
                                        ' Other text fields are assigned through late binding, so
                                        ' numbers and other values become their text form under
                                        ' the invariant culture.
                                        ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex).SetTextBox.Text() = ClsRef_Obj.GetType().GetField(Str_FieldName).GetValue(ClsRef_Obj)
                                    End If

                                    ' Extra step for text boxes listed as goods ID boxes.
                                    If (ClsVal_DKind.Cls_GoodsIDTextBoxList.IndexOf(ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex)) <> -1) Then
                                        With ClsVal_DKind.Cls_TextBox(IntVal_CtrlIndex)
                                            If (.SetOtherFormObject IsNot Nothing) AndAlso (.GeneralStyleNo IsNot Nothing) Then

                                                Dim ClsVal_SetOtherFormObject As NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo = DirectCast(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                                                If (ClsVal_SetOtherFormObject.Cls_Button IsNot Nothing) Then
                                                    ' The linked button is enabled only while the record
                                                    ' number in the box's style object is 0, so it is
                                                    ' disabled once the box refers to a saved record.
                                                    ClsVal_SetOtherFormObject.Cls_Button.Enabled = (DirectCast(.GeneralStyleNo, SFrm_UriageGetMain.NSD_PG_TextBoxGeneralStyleNo).Int64_DataRecodeNo = 0)
                                                End If

                                            End If
                                        End With
                                    End If

                                Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox '--------------------------------------------------------
                                    Dim CbxVal_FiledInfo As System.Reflection.FieldInfo = ClsRef_Obj.GetType().GetField(Str_FieldName)
                                    Dim ObjVal_ChangeValueType As Object
                                    ObjVal_ChangeValueType = CbxVal_FiledInfo.GetValue(ClsRef_Obj)
                                    ' ChangeValueType receives the field's metadata along with the
                                    ' stored value, and CBool turns the result into the checked
                                    ' state.
                                    ClsVal_DKind.Cls_CheckBox(IntVal_CtrlIndex).SetCheckBox.Checked() = CBool(ChangeValueType(CbxVal_FiledInfo, ObjVal_ChangeValueType, False))
                            End Select
                        End If
                    Next
                    ' Only clears the local reference; the date helper is used only in this
                    ' direction.
                    ClsVal_CYRIBEXDate = Nothing

                ' Control-to-buffer direction: each control's value is written into the matching
                ' public field of the record object.
                Case NSD_PG_SetCtrlBuffStyle.CtrlToBuffer

                    For IntVal_ControlNo = 0 To IntVal_TableFieldMaxCount
                        Dim ClsVal_CYRIBEX_PG_TableFieldInfo As CYRIBEXSystemTableWrite.NSD_PG_TableFieldInfo = Nothing

                        Dim Str_FieldName As String = ClsPub_SystemTableWrite.GetTableFieldName(TableNo, IntVal_ControlNo, ClsVal_CYRIBEX_PG_TableFieldInfo, IntVal_DataNo)

                        ' The same field-number-to-control mapping as the other direction, so a
                        ' field reads from the control it was displayed in.
                        IntVal_TableFieldIndex = ClsVal_TableItemIndexInfo.Items(IntVal_ControlNo)

                        If Not String.IsNullOrEmpty(Str_FieldName) Then


                            Select Case ClsVal_CYRIBEX_PG_TableFieldInfo.Int_ControlKind
                                Case NSD_INPUT_CONTROL_KIND.Kind_TextBox '--------------------------------------------------------

                                    ' 追加?UpDate
                                    If (ClsVal_CYRIBEX_PG_TableFieldInfo.Int_Specially_InputStyle And NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue) Then
                                        ' For combo-style fields the stored value is the selected
                                        ' item's Int_UseKind code, not the text shown.
                                        ClsRef_Obj.GetType().GetField(Str_FieldName).SetValue(ClsRef_Obj, _
                                                                            DirectCast(ClsVal_DKind.Cls_TextBox(IntVal_TableFieldIndex).SetComboBox.SelectedItem, NSD_PG_CtrlInfo.NSD_PG_HelpList_UseKindInfo).Int_UseKind)

                                        ' Skips the generic text handling below, since the combo
                                        ' value has already been stored.
                                        Continue For
                                    End If
                                    Dim Obj_Value As Object = ClsVal_DKind.Cls_TextBox(IntVal_TableFieldIndex).SetTextBox.Text
                                    ' Date input is normalized to yyyy/MM/dd when IsDate accepts
                                    ' it; any text it rejects becomes Nothing rather than raising
                                    ' an error.
                                    If ClsVal_CYRIBEX_PG_TableFieldInfo.Txt_InputString = NSDTextBox.INPUT_STRING.DateNo Then
                                        If Obj_Value IsNot Nothing Then
                                            If IsDate(Obj_Value) Then
                                                Obj_Value = Format(CDate(Obj_Value), "yyyy/MM/dd")
                                            Else
                                                Obj_Value = Nothing
                                            End If
                                        End If
                                    End If
                                    ' Unlike the bit test above, Select Case matches the style
                                    ' value exactly, so a field with combined style flags matches
                                    ' neither case and keeps its text value.
                                    Select Case ClsVal_CYRIBEX_PG_TableFieldInfo.Int_Specially_InputStyle
                                        Case NSD_INPUT_SPECIALLY_STYLE.Style_SetComboBoxValue
                                            Dim Str_ComboBoxContents As String = ClsVal_CYRIBEX_PG_TableFieldInfo.Str_ComboBoxContents
                                            If Obj_Value Is Nothing Then
                                                Obj_Value = 0
                                            ElseIf IsNumeric(Obj_Value) Then
                                                ' ﾃｷｽﾄﾎﾞｯｸｽに数値が表示されているとき
                                                Obj_Value = Convert.ToInt32(Obj_Value)
                                            End If
                                        Case NSD_INPUT_SPECIALLY_STYLE.Style_SetIDValue
                                            ' 他のテーブルから値を読み込みテーブルに値を挿入するタイプのコントロール
                                            Obj_Value = ClsVal_DKind.Cls_TextBox(IntVal_TableFieldIndex).SetTextBox.Tag    ' 他のテーブルの参照キー値を読み込む
                                    End Select


                                    Dim CbxVal_FiledInfo As System.Reflection.FieldInfo = ClsRef_Obj.GetType().GetField(Str_FieldName)
                                    ' The field's FieldInfo goes to ChangeValueType with the
                                    ' value, so the value can be shaped for that field before
                                    ' SetValue, which throws when the value's type does not fit
                                    ' the field.
                                    Obj_Value = ChangeValueType(CbxVal_FiledInfo, Obj_Value, False)
                                    CbxVal_FiledInfo.SetValue(ClsRef_Obj, Obj_Value)

                                Case NSD_INPUT_CONTROL_KIND.Kind_CheckBox '--------------------------------------------------------
                                    Dim Obj_Value As Object = Nothing
                                    ' A check box always gives a Boolean, which is then passed
                                    ' through the same field-aware conversion before storing.
                                    Obj_Value = ClsVal_DKind.Cls_CheckBox(IntVal_TableFieldIndex).SetCheckBox.Checked
                                    Dim CbxVal_FiledInfo As System.Reflection.FieldInfo = ClsRef_Obj.GetType().GetField(Str_FieldName)
                                    Obj_Value = ChangeValueType(CbxVal_FiledInfo, Obj_Value, False)
                                    CbxVal_FiledInfo.SetValue(ClsRef_Obj, Obj_Value)
                            End Select

                        End If
                    Next

            End Select

            ClsVal_CYRIBEXStrcInfo = Nothing

        Catch ex As Exception
            ' Rethrows unchanged; the Finally block still runs and restores the culture first.
            Throw
        Finally
            ' Restores the saved culture on every exit path, so the invariant culture never leaks
            ' to later code on this thread.
            System.Threading.Thread.CurrentThread.CurrentCulture = ClsVcn_CultureInfo
        End Try
    End Sub

#End Region


End Class
