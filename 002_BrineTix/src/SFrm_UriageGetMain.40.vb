' Builds the output text for one field of a read CSV row or fixed-width record line, driven by one
' field setting. A base value from Get_DataRead_SettingOneData gets, for each add-style in turn, a
' prefix and a slice of the source data appended, each slice passed through the GetNo, zero and
' get-data style helpers. The result may then be given a minus sign taken from a separate source
' field, and may be replaced by a macro result. Before the macro runs, the text box chosen by the
' selected Cmb_DenpyouKind item is written into the caller's shared variable list as "$DAY". For
' the CSV style, StrVal_SourceData holds the CSV items; for the record style, element 0 holds the
' whole line.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''     データ読込時の設定毎の文字列作成
    ''' </summary>
    ''' <param name="IntVal_CsvOrRecode">CSV OR RECODE</param>
    ''' <param name="StrVal_ReadData">読み込んだデータ</param>
    ''' <param name="ClsVal_Info">設定情報</param>
    ''' <param name="ClsVal_Items">セットした結果の設定明細情報</param>
    ''' <param name="StrVal_SourceData">読み込んだソースデータ(CSV or LineData)</param>
    ''' <param name="StrRef_ValueString">マクロ実行時の文字列定数データ(返り値)</param>
    ''' <param name="ClsRef_ValueList">マクロ実行時の変数情報(返り値)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_DataRead_SettingData(ByVal IntVal_CsvOrRecode As NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style, ByVal StrVal_ReadData As String,
            ByVal ClsVal_Info As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item, ByVal ClsVal_Items() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item,
            ByVal StrVal_SourceData() As String, ByRef StrRef_ValueString() As String, ByRef ClsRef_ValueList() As ArrayList) As String
        ' True only when the current add-style is the free selected string; that string is
        ' appended once, while every other prefix is repeated AddDataStyleCount times.
        Dim BlnLoop_AddStyleSelectString As Boolean
        Dim IntLoop_AddStyle As Integer
        Dim ClsLoop_AddStyle As CYRIBEX_DenpyoDataInfo.ItemInfo_ADDSTYLE
        Dim StrData_AddBefore As String
        Dim StrData_AddBeforeTemp As String
        Dim StrLoop_SetData As String
        Dim IntLoop_SetCnt As Integer
        Dim StrLoop_SetData1 As String
        Dim StrLoop_SetData2 As String
        Dim BlnSign As Boolean
        Dim StrSign As String
        Dim IntLoop_Plus_Minus As Integer
        Dim StrWork_Split_Plus() As String
        Dim StrWork_Split_Minus() As String
        Dim IntLoop_ReadItem_Cnt As Integer
        Dim StrWork_Macro As String
        Dim StrWork_MacroString() As String
        Dim ClsWork_DenpyouControlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
        Dim ClsWork_NowDayPcInfo As ClsSystemMain.NSDPgSystemInfo_DenpyouStyle
        Dim ClsWork_DenpyouHeaderKind As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND
        Dim IntWork_DayStyleNo As Integer
        Dim StrWork_Day As String
        Dim ClsWork_Valulable As NSDClass.NSDMacro.NSDVariableInfo
        Dim ClsWork_Valulable1 As NSDClass.NSDMacro.NSDVariableInfo
        Dim BlnWork_Find As Boolean
        Dim IntLoop As Integer
        Dim IntLoop1 As Integer

        ' Steps run in a fixed order: base value, each add-style appended, sign, macro, then
        ' leading line breaks. Any exception is passed to the caller.
        Get_DataRead_SettingData = StrVal_ReadData
        Try

            '基本のデータを取得
            Get_DataRead_SettingData = Get_DataRead_SettingOneData(Get_DataRead_SettingData, ClsVal_Info)

            '付加スタイルがあるかチェック
            If ClsVal_Info.Cls_AddStyle IsNot Nothing Then

                ' Add-styles are processed in array order and each appends to the return value, so
                ' the order of Cls_AddStyle is the order of the output pieces.
                For IntLoop_AddStyle = 0 To ClsVal_Info.Cls_AddStyle.Length - 1

                    'スタイル情報を取得
                    ClsLoop_AddStyle = ClsVal_Info.Cls_AddStyle(IntLoop_AddStyle)
                    ' Reset for each add-style so no prefix or flag carries over from the previous
                    ' one; in VB, concatenating Nothing gives an empty string.
                    StrData_AddBefore = Nothing
                    StrData_AddBeforeTemp = Nothing
                    BlnLoop_AddStyleSelectString = False

                    'データの前方に付加するデータを作成
                    Select Case ClsLoop_AddStyle.AddDataStyle

                        ' Leaves the temp prefix Nothing, so the repeat loop below appends nothing
                        ' and no prefix appears.
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_No

                            '何もしない

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Space

                            'スペース
                            StrData_AddBeforeTemp = Space(1)

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Minus

                            'マイナス
                            StrData_AddBeforeTemp = "-"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Plus

                            'プラス
                            StrData_AddBeforeTemp = "+"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Asterisk

                            '*
                            StrData_AddBeforeTemp = "*"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Slash

                            '/
                            StrData_AddBeforeTemp = "/"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_CenterDot

                            '・（中点）
                            StrData_AddBeforeTemp = "･"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_UnderBar

                            '_（アンダーバー）
                            StrData_AddBeforeTemp = "_"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Equal

                            '=
                            StrData_AddBeforeTemp = "="

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Koron

                            ':（コロン）
                            StrData_AddBeforeTemp = ":"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SemiKoron

                            '；（セミコロン）
                            StrData_AddBeforeTemp = ";"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Dot

                            '.（ピリオド）
                            StrData_AddBeforeTemp = "."

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Kanma
                            '、（カンマ）
                            StrData_AddBeforeTemp = ","

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_And

                            '&
                            StrData_AddBeforeTemp = "&"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Dollar

                            '＄
                            StrData_AddBeforeTemp = "$"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_En

                            '半角 \
                            StrData_AddBeforeTemp = "\"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Pasent

                            '%
                            StrData_AddBeforeTemp = "%"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Atto

                            '＠（あっと）
                            StrData_AddBeforeTemp = "@"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_Question

                            '?（クエッション）
                            StrData_AddBeforeTemp = "?"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SingleQuotation

                            'シングルコーテーション
                            StrData_AddBeforeTemp = "'"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_DubleQuotation

                            'ダブルコーテーション
                            StrData_AddBeforeTemp = """"

                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_CrLf

                            '改行
                            StrData_AddBeforeTemp = vbCrLf

                        ' The selected string comes from AddDataString and is used whole;
                        ' AddDataStyleCount is not applied to it.
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ADD_DATA_BEFORESTYLE.Style_BeforeAdd_SelectString

                            '選択文字列
                            StrData_AddBeforeTemp = CloneStringValue(ClsLoop_AddStyle.AddDataString)
                            BlnLoop_AddStyleSelectString = True

                    End Select

                    ' Example: Style_BeforeAdd_Asterisk with AddDataStyleCount 3 gives "***"; a
                    ' count of 0 or less runs no iterations and leaves the prefix Nothing.
                    If BlnLoop_AddStyleSelectString = False Then
                        'そのデータをくり返してセットする
                        For IntLoop_SetCnt = 0 To ClsLoop_AddStyle.AddDataStyleCount - 1
                            StrData_AddBefore &= StrData_AddBeforeTemp
                        Next IntLoop_SetCnt
                    ElseIf BlnLoop_AddStyleSelectString = True Then
                        '追加データを追加する
                        StrData_AddBefore &= CloneStringValue(StrData_AddBeforeTemp)
                    End If

                    '追加するデータを取得
                    StrLoop_SetData = Nothing
                    ' For CSV, DataStateNo is an item index; for record type it is a zero-based
                    ' character offset read with DataKetaSuu characters. Any other file style
                    ' leaves the slice Nothing.
                    Select Case IntVal_CsvOrRecode

                        ' The index is not range-checked here, so a DataStateNo past the last CSV
                        ' item raises IndexOutOfRangeException, which is rethrown to the caller.
                        Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv

                            'CSVファイル時はStrVal_ReadDataデータがCSV項目の配列
                            StrLoop_SetData = StrVal_SourceData(ClsLoop_AddStyle.DataStateNo)

                        Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType

                            'レコードタイプの場合は、StrVal_ReadDataの１行データから
                            If StrVal_SourceData(0) IsNot Nothing AndAlso StrVal_SourceData(0).Length >= ClsLoop_AddStyle.DataStateNo + ClsLoop_AddStyle.DataKetaSuu Then
                                ' The length check above means a line that is too short, or a
                                ' Nothing line, gives a Nothing slice instead of a Substring
                                ' exception.
                                StrLoop_SetData = StrVal_SourceData(0).Substring(ClsLoop_AddStyle.DataStateNo, ClsLoop_AddStyle.DataKetaSuu)
                                ' DecimalSuu inserts a decimal point counted from the right:
                                ' "012345" with 2 becomes "0123" & "." & "45" = "0123.45". A slice
                                ' no longer than DecimalSuu, such as "45" with 2, is left without
                                ' a point.
                                If ClsLoop_AddStyle.DecimalSuu > 0 Then
                                    StrLoop_SetData1 = Nothing
                                    StrLoop_SetData2 = Nothing
                                    If StrLoop_SetData.Length > ClsLoop_AddStyle.DecimalSuu Then
                                        StrLoop_SetData1 = StrLoop_SetData.Substring(0, StrLoop_SetData.Length - ClsLoop_AddStyle.DecimalSuu)
                                        StrLoop_SetData2 = StrLoop_SetData.Substring(StrLoop_SetData.Length - ClsLoop_AddStyle.DecimalSuu)
                                        StrLoop_SetData = StrLoop_SetData1 & "." & StrLoop_SetData2
                                    End If
                                End If
                            End If

                    End Select

                    '追加するデータのスタイルによる変換処理
                    StrLoop_SetData = Get_DataRead_SettingOneData_GetNoStyle(StrLoop_SetData, ClsLoop_AddStyle.GetNoStyle, ClsLoop_AddStyle.GetNo)
                    ' Conversions run in a fixed order on the slice: GetNo style first, then zero
                    ' style, then get-data style with Nothing as the third argument.
                    StrLoop_SetData = Get_DataRead_SettingOneData_ZeroStyle(StrLoop_SetData, ClsLoop_AddStyle.ZeroStyle)
                    StrLoop_SetData = Get_DataRead_SettingOneData_GetDataStyle(StrLoop_SetData, ClsLoop_AddStyle.GetDataStyle, Nothing)

                    'データを取得するスタイルにより、何も取得しない場合は"付加データ"もクリアする
                    Select Case ClsLoop_AddStyle.GetDataStyle

                        ' For the space-cutting styles, if the slice ended up empty and the prefix
                        ' is made only of whitespace (spaces or line breaks, which Trim removes),
                        ' the prefix is dropped too. A prefix such as "-" or a selected string
                        ' with visible characters stays even when the slice is empty.
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutBeforeSpace, _
                             NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutSpace

                            If Not String.IsNullOrEmpty(StrData_AddBefore) AndAlso String.IsNullOrEmpty(StrData_AddBefore.Trim) AndAlso String.IsNullOrEmpty(StrLoop_SetData) Then
                                StrData_AddBefore = Nothing
                            End If
                    End Select

                    '付加データと追加データを結合
                    Get_DataRead_SettingData = Get_DataRead_SettingData & StrData_AddBefore & StrLoop_SetData

                Next IntLoop_AddStyle

            End If

            ' The sign is considered only when the flag is set and the built value is non-empty,
            ' numeric and not zero, so a zero amount never receives a minus.
            If ClsVal_Info.BlnCls_SetNumberSign AndAlso Not String.IsNullOrEmpty(Get_DataRead_SettingData) Then

                '金額
                If IsNumeric(Get_DataRead_SettingData) AndAlso ConvertDecial(Get_DataRead_SettingData) <> 0 Then

                    ' BlnSign starts True, so a sign field that matches neither list, or matches
                    ' the plus list, leaves the value positive.
                    BlnSign = True
                    StrSign = Nothing
                    Select Case IntVal_CsvOrRecode

                        ' In CSV mode IntCls_SetNumberSign_StartNo is an item index; it is not
                        ' range-checked.
                        Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv

                            'CSVファイル時はStrVal_ReadDataデータがCSV項目の配列
                            '金額を取得
                            StrSign = CloneStringValue(StrVal_SourceData(ClsVal_Info.IntCls_SetNumberSign_StartNo))

                        ' A record line shorter than start plus length leaves StrSign Nothing,
                        ' which skips the whole sign step below, including the zero suppression.
                        Case NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType

                            'レコードタイプの場合は、StrVal_ReadDataの１行データから
                            If StrVal_SourceData(0) IsNot Nothing AndAlso StrVal_SourceData(0).Length >= ClsVal_Info.IntCls_SetNumberSign_StartNo + ClsVal_Info.IntCls_SetNumberSign_KetaSuu Then
                                '金額を取得
                                StrSign = StrVal_SourceData(0).Substring(ClsVal_Info.IntCls_SetNumberSign_StartNo, ClsVal_Info.IntCls_SetNumberSign_KetaSuu)
                            End If

                    End Select

                    ' The sign is compared as an exact string, not trimmed or case-folded.
                    If Not String.IsNullOrEmpty(StrSign) Then

                        Using NClsWork_StringInfo As New NSDClass.NSD_StringInfo()
                            ' Each setting is a comma-separated list of sign codes; empty entries
                            ' after the split are skipped during matching. Example: Plus "0" and
                            ' Minus "1,-" with a sign field of "1" makes BlnSign False.
                            StrWork_Split_Plus = NClsWork_StringInfo.NSDSplit(ClsVal_Info.StrCls_SetNumberSign_Plus & ",", ",")
                            StrWork_Split_Minus = NClsWork_StringInfo.NSDSplit(ClsVal_Info.StrCls_SetNumberSign_Minus & ",", ",")

                            'プラス、マイナス符号で判定
                            'プラス判定
                            For IntLoop_Plus_Minus = 0 To StrWork_Split_Plus.Length - 1

                                ' The plus list is checked first, so a code that appears in both
                                ' lists counts as plus.
                                If Not String.IsNullOrEmpty(StrWork_Split_Plus(IntLoop_Plus_Minus)) AndAlso StrWork_Split_Plus(IntLoop_Plus_Minus) = StrSign Then

                                    BlnSign = True
                                    ' Jumping out of the Using block still disposes
                                    ' NClsWork_StringInfo, as VB does on any exit from Using.
                                    GoTo Label_SignCheckEnd

                                End If
                            Next

                            'マイナス判定
                            For IntLoop_Plus_Minus = 0 To StrWork_Split_Minus.Length - 1
                                If Not String.IsNullOrEmpty(StrWork_Split_Minus(IntLoop_Plus_Minus)) AndAlso StrWork_Split_Minus(IntLoop_Plus_Minus) = StrSign Then

                                    BlnSign = False
                                    Exit For

                                End If
                            Next
                        End Using

' Reached both by the GoTo on a plus match and by falling through after the minus search.
Label_SignCheckEnd:
                        ' Zero suppression is applied to the whole built value before the sign is
                        ' added, so the minus is placed in front of whatever Style_ZeroSuppress
                        ' returns.
                        Get_DataRead_SettingData = Get_DataRead_SettingOneData_ZeroStyle(Get_DataRead_SettingData, NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress)

                        If Not BlnSign AndAlso Not String.IsNullOrEmpty(Get_DataRead_SettingData) Then
                            ' A value that already starts with "-" is left as is, so the minus is
                            ' never doubled.
                            If Not Get_DataRead_SettingData.StartsWith("-") Then
                                Get_DataRead_SettingData = "-" & Get_DataRead_SettingData
                            End If
                        End If

                    End If

                End If

            End If

            'マクロ表記がある場合
            If ClsVal_Info.BlnCls_Macro AndAlso Not String.IsNullOrEmpty(ClsVal_Info.StrCls_Macro) Then

                '表記情報
                StrWork_Macro = CloneStringValue(ClsVal_Info.StrCls_Macro)

                ' A new macro object is created on each call; it is given the caller's variable
                ' list and constant strings rather than copies being built here.
                Using NClsWork_CYRIBEXMacro As New NSDClass.NSDMacro()
                    NClsWork_CYRIBEXMacro.ClearVariableList()

                    NClsWork_CYRIBEXMacro.All_VariableList = ClsRef_ValueList
                    NClsWork_CYRIBEXMacro.All_VariableStartString = StrRef_ValueString

                    ' DirectCast throws if the selected item has another type; a Nothing selection
                    ' makes the first member access inside With throw. Either way the exception
                    ' goes to the caller.
                    ClsWork_DenpyouControlInfo = DirectCast(Cmb_DenpyouKind.SelectedItem, NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
                    With ClsWork_DenpyouControlInfo

                        ' Voucher kinds not listed below keep D_Unknown, and that value is still
                        ' used as the index into Cls_DayPcDateInfo.
                        ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown

                        Select Case .Int_Kind
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                ClsWork_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround
                        End Select

                        ClsWork_NowDayPcInfo = New ClsSystemMain.NSDPgSystemInfo_DenpyouStyle

                        ' IntCls_SetDay_TextBoxIndex chooses which of this kind's text boxes
                        ' supplies the day text.
                        IntWork_DayStyleNo = ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(ClsWork_DenpyouHeaderKind).IntCls_SetDay_TextBoxIndex
                        StrWork_Day = .Cls_TextBox(IntWork_DayStyleNo).SetTextBox.Text

                        BlnWork_Find = False
                        ' Only element 1 of ClsRef_ValueList is searched. An existing "$DAY" entry
                        ' is updated in place, so repeated calls never add a second entry. The
                        ' name must match exactly.
                        For IntLoop = 0 To ClsRef_ValueList(1).Count - 1
                            ClsWork_Valulable = DirectCast(ClsRef_ValueList(1)(IntLoop), NSDClass.NSDMacro.NSDVariableInfo)
                            If ClsWork_Valulable.StrCls_Name = "$DAY" Then
                                ClsWork_Valulable.ObjCls_Value = StrWork_Day
                                BlnWork_Find = True
                                Exit For
                            End If
                        Next
                        ' Because ArrayList is a reference type, the added entry stays in the
                        ' caller's list after this call returns.
                        If Not BlnWork_Find Then
                            ClsWork_Valulable1 = New NSDClass.NSDMacro.NSDVariableInfo()
                            ClsWork_Valulable1.StrCls_Name = "$DAY"
                            ClsWork_Valulable1.ObjCls_Value = StrWork_Day
                            ClsRef_ValueList(1).Add(ClsWork_Valulable1)
                        End If

                        ' GetMacros receives the macro text, the source data and vbCrLf. Each
                        ' string it returns is run through Calc_UsedSelect in order.
                        StrWork_MacroString = NClsWork_CYRIBEXMacro.GetMacros(StrWork_Macro, StrVal_SourceData, vbCrLf)

                        If StrWork_MacroString IsNot Nothing AndAlso StrWork_MacroString.Length > 0 Then

                            '変数の設定
                            For IntLoop1 = 0 To StrWork_MacroString.Length - 1
                                Call NClsWork_CYRIBEXMacro.Calc_UsedSelect(StrWork_MacroString(IntLoop1))
                            Next IntLoop1

                            ' GetValue replaces the result built by the add-style and sign steps.
                            ' With no macro strings returned, the earlier result is kept.
                            Get_DataRead_SettingData = NClsWork_CYRIBEXMacro.GetValue

                        End If

                    End With
                End Using

            End If

            ' Line breaks are added after the macro step, so they survive a macro result. Example:
            ' IntCls_AddBeforeCrLf 2 gives vbCrLf & vbCrLf & value; 0 or less adds none.
            For IntLoop_ReadItem_Cnt = 0 To ClsVal_Info.IntCls_AddBeforeCrLf - 1
                Get_DataRead_SettingData = vbCrLf & Get_DataRead_SettingData
            Next IntLoop_ReadItem_Cnt

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception and keeps its original stack
            ' trace.
            Throw
        Finally
            '後処理
        End Try

    End Function

End Class
