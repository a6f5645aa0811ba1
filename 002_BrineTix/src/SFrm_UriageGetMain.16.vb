' Part of a Windows Forms entry form that handles three jobs: converting raw input to the type of
' a reflected field, reacting when one of its custom text boxes gains focus, and recording each
' text box's text before it is edited. ChangeValueType asks NSDStrcInfo for a field's type code
' and converts a value to match, yielding Nothing whenever the conversion fails. TextBox_GotFocus
' decides whether a function key should be enabled from the current slip kind's settings, applies
' that through Cls_KeyInfo, scrolls the focused row's detail panel into view, and then updates the
' border colour. SetTextBoxChangeBeforeValue works from the slip kind selected in Cmb_DenpyouKind
' and stores each box's current text in SetInputCheckObject, so a later comparison has a baseline.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


    ''' <summary>データをタイプ別のデータに変換</summary>
    ''' <param name="Val_Field">新しいデータのクラスを作るコントロールのフィールド情報</param>
    ''' <param name="ObjVal_Data">更新元データ</param>
    ''' <param name="BlnVal_DateChangeString">日付型の場合に文字列に変換するか否か</param>
    ''' <returns>指定された型に変換したデータ</returns>
    Private Function ChangeValueType(ByRef Val_Field As System.Reflection.FieldInfo, ByVal ObjVal_Data As Object, Optional ByVal BlnVal_DateChangeString As Boolean = False) As Object
        ' Stays Nothing unless a case assigns it, so an unlisted type code or any conversion that
        ' throws makes the function return Nothing rather than raise an error.
        Dim RtnObj As Object = Nothing
        Dim ClsLc_FieldTypeInfo As NSDStrcInfo = Nothing
        Try
            ClsLc_FieldTypeInfo = New NSDStrcInfo
            ' The type code comes from a fresh NSDStrcInfo for each call; every numeric branch
            ' below follows the same pattern, where a null or empty string becomes zero of the
            ' target type and anything else goes straight to Convert.
            Select Case ClsLc_FieldTypeInfo.GetOneFieldType(Val_Field)
                ' Unknown types are treated the same as Byte, as is Type_Enum below, so the result
                ' is always a Byte. A value outside 0 to 255, such as "300", throws
                ' OverflowException, is caught, and comes back as Nothing.
                Case NSDStrcInfo.NSD_FieldType.Type_Unknown
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        ' IsNullOrEmpty is only reached once the value is known to be a String, so
                        ' "" becomes zero here, while a non-numeric string such as "abc" throws
                        ' FormatException in the Else branch and the caller receives Nothing.
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToByte("0")
                        Else
                            RtnObj = Convert.ToByte(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToByte(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Enum
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToByte("0")
                        Else
                            RtnObj = Convert.ToByte(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToByte(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Byte
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToByte("0")
                        Else
                            RtnObj = Convert.ToByte(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToByte(ObjVal_Data)
                    End If
                ' Same shape as Byte but signed: "-5" converts to -5, and "200" overflows SByte
                ' and ends as Nothing.
                Case NSDStrcInfo.NSD_FieldType.Type_SByte
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToSByte("0")
                        Else
                            RtnObj = Convert.ToSByte(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToSByte(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_UShort
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt16("0")
                        Else
                            RtnObj = Convert.ToUInt16(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt16(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Short
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt16("0")
                        Else
                            RtnObj = Convert.ToInt16(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt16(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_UInteger
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt32("0")
                        Else
                            RtnObj = Convert.ToUInt32(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt32(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Integer
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt32("0")
                        Else
                            RtnObj = Convert.ToInt32(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt32(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_ULong
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt64("0")
                        Else
                            RtnObj = Convert.ToUInt64(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt64(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Long
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt64("0")
                        Else
                            RtnObj = Convert.ToInt64(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt64(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Single
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToSingle("0")
                        Else
                            RtnObj = Convert.ToSingle(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToSingle(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Double
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToDouble("0")
                        Else
                            RtnObj = Convert.ToDouble(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToDouble(ObjVal_Data)
                    End If
                ' Unlike the numeric cases there is no empty-string guard here, so "" throws in
                ' Convert.ToChar and the result is Nothing.
                Case NSDStrcInfo.NSD_FieldType.Type_Char
                    RtnObj = Convert.ToChar(ObjVal_Data)
                Case NSDStrcInfo.NSD_FieldType.Type_String
                    RtnObj = Convert.ToString(ObjVal_Data)
                ' Boolean conversion is delegated to the class's IsBool helper, with False passed
                ' as its second argument.
                Case NSDStrcInfo.NSD_FieldType.Type_Boolean
                    RtnObj = IsBool(ObjVal_Data, False)
                ' With BlnVal_DateChangeString set, the date is first parsed with
                ' Convert.ToDateTime and then returned as a formatted string instead of a
                ' DateTime, so callers must expect either type depending on the flag.
                Case NSDStrcInfo.NSD_FieldType.Type_Date
                    If BlnVal_DateChangeString = True Then
                        Dim ClsLc_Date As New NSDDate
                        ' Date-only fields use a format with no time part; a value of 2 March at
                        ' 14:05 would come back as the yyyy/MM/dd text for that day.
                        RtnObj = ClsLc_Date.DateFormat(Convert.ToDateTime(ObjVal_Data), "yyyy/MM/dd")
                        ClsLc_Date = Nothing
                    Else
                        RtnObj = Convert.ToDateTime(ObjVal_Data)
                    End If

                ' Date-and-time fields follow the same flag rule but keep hours, minutes and
                ' seconds in the string form.
                Case NSDStrcInfo.NSD_FieldType.Type_Datetime
                    If BlnVal_DateChangeString = True Then
                        Dim ClsLc_Date As New NSDDate
                        RtnObj = ClsLc_Date.DateFormat(Convert.ToDateTime(ObjVal_Data), "yyyy/MM/dd HH:mm:ss")
                        ClsLc_Date = Nothing
                    Else
                        RtnObj = Convert.ToDateTime(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Decimal
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToDecimal("0")
                        Else
                            RtnObj = Convert.ToDecimal(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToDecimal(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Int16
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt16("0")
                        Else
                            RtnObj = Convert.ToInt16(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt16(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Int32
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt32("0")
                        Else
                            RtnObj = Convert.ToInt32(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt32(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_Int64
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToInt64("0")
                        Else
                            RtnObj = Convert.ToInt64(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToInt64(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_UInt16
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt16("0")
                        Else
                            RtnObj = Convert.ToUInt16(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt16(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_UInt32
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt32("0")
                        Else
                            RtnObj = Convert.ToUInt32(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt32(ObjVal_Data)
                    End If
                Case NSDStrcInfo.NSD_FieldType.Type_UInt64
                    'Byte型は数字のみで作成している為、通常文字列で入ってくる値をByteに変換出来ないので対応
                    If TypeOf ObjVal_Data Is String Then
                        If String.IsNullOrEmpty(ObjVal_Data) Then
                            RtnObj = Convert.ToUInt64("0")
                        Else
                            RtnObj = Convert.ToUInt64(ObjVal_Data)
                        End If
                    Else
                        RtnObj = Convert.ToUInt64(ObjVal_Data)
                    End If
                ' Pointer-sized types are passed through with no conversion, so the caller gets
                ' back whatever object was supplied.
                Case NSDStrcInfo.NSD_FieldType.Type_Intptr
                    RtnObj = ObjVal_Data
                Case NSDStrcInfo.NSD_FieldType.Type_UIntptr
                    RtnObj = ObjVal_Data
                ' Any other type code leaves RtnObj as Nothing.
                Case Else
                    Exit Select
            End Select
        Catch ex As Exception

        Finally
            ' The helper instance is released whether or not a conversion threw.
            ClsLc_FieldTypeInfo = Nothing
        End Try
        Return RtnObj
    End Function
    ''' <summary>
    ''' Runs when a custom text box receives focus. It first works out BlnLc_Enable through a chain
    ''' of checks that jump to SetKeyEnabled_Start as soon as one decides the answer, then applies
    ''' the key state, scrolls, and recolours the border. If none of the checks matches, the key
    ''' stays enabled.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim BlnLc_Enable As Boolean = True
            ' If the sender is not an NSDTextBox this cast throws, and the empty Catch means
            ' nothing else in the handler runs.
            Dim TextBox As NSDTextBox = CType(sender, NSDTextBox)

            ' Focus on the customer-number box is handled separately from every other box, and the
            ' goods and account checks below are skipped for it.
            If Cls_NowDenpyouKind.Cls_TextBoxCustomer IsNot Nothing AndAlso Object.Equals(TextBox, Me.Cls_NowDenpyouKind.Cls_TextBoxCustomer) = True Then
                'お客様番号のファンクションキーを有効にする為のイベント
                'お客様番号のボタンが無効の時のみfalseになる
                BlnLc_Enable = Btn_Write_Customer.Enabled
                ' The local TextBox is replaced by Cls_FKeyInfo_CustomerNo, so SetKeyEnabled acts
                ' on that object and not on the box that fired the event; this is why the
                ' scrolling code below reads sender instead of TextBox.
                TextBox = Nothing
                TextBox = Cls_FKeyInfo_CustomerNo
            Else
                '商品検索が無効になる様に設定する
                If Cls_NowDenpyouKind.Cls_GoodsIDTextBoxList IsNot Nothing Then
                    ' Goods-ID boxes take their key state from the button in their other-form run
                    ' info. The decision is only made when SetOtherFormObject, GeneralStyleNo and
                    ' that button are all present; otherwise control falls through to the
                    ' slip-kind check.
                    If Cls_NowDenpyouKind.Cls_GoodsIDTextBoxList.IndexOf(TextBox) <> -1 Then
                        With TextBox
                            If .SetOtherFormObject IsNot Nothing Then
                                If .GeneralStyleNo IsNot Nothing Then
                                    Dim ClsLc_OtherForm As NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo = CType(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                                    If ClsLc_OtherForm.Cls_Button IsNot Nothing Then
                                        BlnLc_Enable = ClsLc_OtherForm.Cls_Button.Enabled
                                        ' GoTo skips the remaining checks, so a goods-ID box with
                                        ' a button never reaches the D_Kashi scan.
                                        GoTo SetKeyEnabled_Start
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If

                ' For the D_Kashi slip kind, the key state depends on header fields 11 to 14 in
                ' Cls_TextBoxList rather than on the focused box itself.
                If Cls_NowDenpyouKind.Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi Then
                    If Cls_NowDenpyouKind.Cls_TextBoxList IsNot Nothing Then
                        ' The first box in list order that has a SetObject, is a header-style
                        ' field, and has field number 11, 12, 13 or 14 decides the result and ends
                        ' the scan; boxes that fail any of these tests are passed over.
                        For i_Cnt As Integer = 0 To Cls_NowDenpyouKind.Cls_TextBoxList.Count - 1 Step 1
                            Dim TB As NSDTextBox = CType(Cls_NowDenpyouKind.Cls_TextBoxList(i_Cnt), NSDTextBox)
                            With TB
                                If .SetObject IsNot Nothing Then
                                    Dim ClsLc_PG As NSD_PG_Text_DenpyoInfo = CType(.SetObject, NSD_PG_Text_DenpyoInfo)
                                    Select Case ClsLc_PG.Cls_FieldInfo.Int_HeaderMeisaiStyle
                                        Case NSDControlMove.NSD_CM_HEADER_MEISAI_STYLE.Style_Header
                                            Select Case ClsLc_PG.Cls_FieldInfo.Int_FieldNo
                                                Case 11, 12, 13, 14
                                                    '貸方科目IDから貸方科目テキストボックス(名)が空かどうか確認
                                                    If String.IsNullOrEmpty(TB.SetTextBox.Text) = True Then
                                                        BlnLc_Enable = False
                                                        GoTo SetKeyEnabled_Start
                                                    Else
                                                        ' A box whose inner text is filled and whose Tag is
                                                        ' also set and non-empty disables the key; filled
                                                        ' text with no Tag enables it. For example, Text
                                                        ' "A01" with Tag Nothing gives True, and the same
                                                        ' text with a non-empty Tag gives False.
                                                        If TB.SetTextBox.Tag IsNot Nothing AndAlso String.IsNullOrEmpty(TB.SetTextBox.Tag) = False Then
                                                            BlnLc_Enable = False
                                                            GoTo SetKeyEnabled_Start
                                                        Else
                                                            BlnLc_Enable = True
                                                            GoTo SetKeyEnabled_Start
                                                        End If
                                                    End If
                                            End Select

                                    End Select
                                End If
                            End With
                        Next
                    End If
                End If
            End If

' Every branch above arrives here, whether by GoTo or by falling through, so the key state is
' applied exactly once per focus event.
SetKeyEnabled_Start:
            ' TextBox is either the focused box or, for the customer field,
            ' Cls_FKeyInfo_CustomerNo; the last argument is the enable decision worked out above.
            Cls_KeyInfo.SetKeyEnabled(TextBox, True, BlnLc_Enable)

            'テキストボックスの例外処理
            Select Case Cls_NowDenpyouKind.Int_Kind

                ' Each slip kind has its own array of detail-row containers and its own scrolling
                ' panel. The focused box's inner TextBox parent is compared against each row, and
                ' the first match is scrolled into view in that kind's panel.
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                    If Cls_InputMeisai_Hyakaten01 IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Hyakaten01.Length - 1
                            ' The parent of the inner TextBox is compared, not the NSDTextBox
                            ' itself, because the arrays hold row containers; a box not placed in
                            ' any row of the array causes no scrolling.
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Hyakaten01(i)) Then
                                P_Meisai_Hyakaten01.ScrollControlIntoView(Cls_InputMeisai_Hyakaten01(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                    If Cls_InputMeisai_Hyakaten02 IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Hyakaten02.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Hyakaten02(i)) Then
                                P_Meisai_Hyakaten02.ScrollControlIntoView(Cls_InputMeisai_Hyakaten02(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    If Cls_InputMeisai_Kagu IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Kagu.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Kagu(i)) Then
                                P_Meisai_Kagu.ScrollControlIntoView(Cls_InputMeisai_Kagu(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    If Cls_InputMeisai_Kashi IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Kashi.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Kashi(i)) Then
                                P_Meisai_Kashi.ScrollControlIntoView(Cls_InputMeisai_Kashi(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                    If Cls_InputMeisai_Gyousai IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Gyousai.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Gyousai(i)) Then
                                P_Meisai_Gyousai.ScrollControlIntoView(Cls_InputMeisai_Gyousai(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                    If Cls_InputMeisai_TypeC IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_TypeC.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_TypeC(i)) Then
                                P_Meisai_TypeC.ScrollControlIntoView(Cls_InputMeisai_TypeC(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                    If Cls_InputMeisai_TypeE IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_TypeE.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_TypeE(i)) Then
                                P_Meisai_TypeE.ScrollControlIntoView(Cls_InputMeisai_TypeE(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                    If Cls_InputMeisai_Sports IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Sports.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Sports(i)) Then
                                ' The Sports rows scroll within P_Meisai_Sport, a panel named
                                ' differently from the array.
                                P_Meisai_Sport.ScrollControlIntoView(Cls_InputMeisai_Sports(i))
                                Exit For
                            End If
                        Next
                    End If

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                    If Cls_InputMeisai_Turnaround IsNot Nothing Then
                        For i As Integer = 0 To Cls_InputMeisai_Turnaround.Length - 1
                            If CType(sender, NSDTextBox).SetTextBox.Parent.Equals(Cls_InputMeisai_Turnaround(i)) Then
                                P_Meisai_Turnaround.ScrollControlIntoView(Cls_InputMeisai_Turnaround(i))
                                Exit For
                            End If
                        Next
                    End If

            End Select
            ' The border is updated last and receives the original sender. An exception in any
            ' earlier step, such as SetKeyEnabled, is swallowed, so this call and the scrolling
            ' are skipped.
            TextBox_BorderColor(sender, True, False)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' コントロールに入力前の値を持たせる
    ''' </summary>
    Private Sub SetTextBoxChangeBeforeValue()
        ' Stores each text box's current text in SetInputCheckObject for the slip kind selected in
        ' Cmb_DenpyouKind, giving a before-value that later input checks can compare against.
        Try
            Dim Cls As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo = Nothing
            ' CType throws if the selected item is of another type, and the empty Catch then
            ' leaves every stored value as it was.
            Cls = CType(Cmb_DenpyouKind.SelectedItem, NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

            ' When nothing is selected, or the selected kind has no text box array, Exit Try ends
            ' the method without touching any stored value.
            If Cls Is Nothing Then Exit Try
            If Cls.Cls_TextBox Is Nothing Then Exit Try

            ' Null entries in the array are skipped, so arrays with gaps do not break the loop.
            For i_Cnt As Integer = 0 To Cls.Cls_TextBox.Length - 1
                If Cls.Cls_TextBox(i_Cnt) IsNot Nothing Then
                    With Cls.Cls_TextBox(i_Cnt)
                        ' The old value is cleared first, so a box with no inner TextBox ends up
                        ' holding Nothing instead of a stale earlier snapshot.
                        .SetInputCheckObject = Nothing
                        If .SetTextBox IsNot Nothing Then
                            ' String.Clone returns the same string instance, which is enough here
                            ' because strings are immutable and later edits assign a new Text
                            ' value instead of changing this one.
                            .SetInputCheckObject = .SetTextBox.Text.Clone
                        End If
                    End With
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
