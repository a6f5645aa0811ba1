' Helpers for reading fields out of transferred slip records and shaping each field before it is
' used. Get_DataRead_Recode cuts a field by 0-based start and digit count and can insert a decimal
' point. IsGetData_Recode decides from a marker inside the record whether the record is used at
' all. Get_DataRead_SettingOneData then runs one field through three stages in a fixed order:
' position cut, leading-zero handling, and date, fixed-value or trim handling. GetMeisaiIndex
' remaps detail-line indexes for two slip kinds. None of these functions read or write form
' fields, so each result depends only on its arguments.
Option Strict Off
Option Explicit On

Imports BrineTix.NSD_DenpyoDataInfo


'**************************************
' 転送データ解析処理群 NSD_GetDataMainモジュール内関係
'**************************************
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "伝票データの設定 各処理群"

#Region "データセット用関数（CSV,レコードデータで共通化出来る部分）"

    ''--------------------------------------------------
    ''機能：捨てる荷物数の場合使用する明細インデックスの取得処理
    ''引数：ClsRef_DKind    :対象伝票種コントロールクラス
    ''　　：IntVal_Index : 取得したIndex
    ''戻値：使用する明細インデックス
    ''機能説明：通常ほとんど各デフォルト設定で設定されている明細インデックスを実際使用する
    ''　　　　：物に設定する
    ''　　　　：荷物数が半端数明細の場合他の明細にインデックスをシフトする
    ''備考：
    ''--------------------------------------------------
    Private Function GetMeisaiIndex(ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, _
                                        ByVal IntVal_Index As Integer) As Integer

        ' The input index is the default result, so kinds other than the two below, unlisted
        ' indexes and any exception all return the index unchanged.
        GetMeisaiIndex = IntVal_Index
        Try

            '荷物数の場合半端数項目の場合使用するインデックスをシフトする
            '（金額の場合を伝票種を設定調整した）

            Select Case ClsRef_DKind.Int_Kind
                ' For D_Kashi, indexes 6–12 rotate: 6 and 7 move to 11 and 12, and 8–12 each move
                ' down two (9 becomes 7). Indexes 14–17 each move up one and 18 wraps to 14, while
                ' 13 is left as is.
                Case NSD_DENPYOU_KIND.D_Kashi
                    Select Case IntVal_Index
                        Case 6              '（記録用）総枚数（ここから）
                            GetMeisaiIndex = 11
                        Case 7
                            GetMeisaiIndex = 12
                        Case 8
                            GetMeisaiIndex = 6
                        Case 9
                            GetMeisaiIndex = 7
                        Case 10
                            GetMeisaiIndex = 8
                        Case 11
                            GetMeisaiIndex = 9
                        Case 12
                            GetMeisaiIndex = 10
                        Case 14
                            GetMeisaiIndex = 15
                        Case 15
                            GetMeisaiIndex = 16
                        Case 16
                            GetMeisaiIndex = 17
                        Case 17
                            GetMeisaiIndex = 18
                        Case 18
                            GetMeisaiIndex = 14
                    End Select

                ' For D_Sports the block 6–14 rotates by one: 6 moves to 14 and 7–14 each move
                ' down one, so 10 becomes 9.
                Case NSD_DENPYOU_KIND.D_Sports
                    '
                    ' *** 大会伝票の場合、ここでは一行抜ける ***
                    '
                    Select Case IntVal_Index
                        Case 6              'まとめ項目       No
                            GetMeisaiIndex = 14
                        Case 7              '          規定枚数   No
                            GetMeisaiIndex = 6
                        Case 8              '          合計枚数   No
                            GetMeisaiIndex = 7
                        Case 9              '          請求金額   No
                            GetMeisaiIndex = 8
                        Case 10             '          枚数      No
                            GetMeisaiIndex = 9
                        Case 11             '          単価      No
                            GetMeisaiIndex = 10
                        Case 12             '          第三種割増単価    No
                            GetMeisaiIndex = 11
                        Case 13             '          金額        No
                            GetMeisaiIndex = 12
                        Case 14             '          内申込数    No
                            GetMeisaiIndex = 13
                    End Select
            End Select
        Catch ex As Exception
        End Try

    End Function


    ''--------------------------------------------------
    ''機能：取得データがGETをしていいデータか確認チェックして
    ''		使用出来るデータか判定する処理
    ''引数：ClsVal_CSV_FileInfo    :対象ＣＳＶファイルデータ
    ''　　：StrVal_Data            :対象データ値
    ''戻値：True:データをセット使用する/False:データをセット使用しない
    ''機能説明：データの有無をチェックして使用か不使用かを決定する
    ''備考：
    ''--------------------------------------------------
    Private Function IsGetData_Recode(ByVal ClsVal_CSV_FileInfo As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo, _
                                      ByVal StrVal_Data As String) As Boolean

        ' Only the Style_Check path can set True. Style_NotCheck, any other style, a Nothing
        ' settings object, a position of zero or less, or an empty mark all return False.
        IsGetData_Recode = False
        Try

            With ClsVal_CSV_FileInfo

                Select Case .Int_DataGetCheckMarkStyle

                    Case NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_NotCheck

                    Case NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_Check
                        ' The mark position is 1-based. The data must hold at least position minus
                        ' one plus mark length characters, and the comparison starts at position minus
                        ' one. With position 3 and a two-character mark, the data needs four characters
                        ' and the characters at index 2 and 3 must match.
                        If .Int_DataGetCheckMark_Recode_State > 0 AndAlso Not String.IsNullOrEmpty(.Str_DataGetCheckMark_Recode) Then
                            ' Keeps any Substring failure a plain False, so the outer result stays
                            ' unchanged.
                            Try
                                ' AndAlso short-circuits, so the length test runs before Substring
                                ' and data that is too short returns False instead of throwing.
                                If Not String.IsNullOrEmpty(StrVal_Data) AndAlso _
                                    StrVal_Data.Length >= (.Int_DataGetCheckMark_Recode_State - 1 + .Str_DataGetCheckMark_Recode.Length) AndAlso _
                                    StrVal_Data.Substring(.Int_DataGetCheckMark_Recode_State - 1, .Str_DataGetCheckMark_Recode.Length) = .Str_DataGetCheckMark_Recode Then
                                    IsGetData_Recode = True
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                End Select

            End With

        Catch ex As Exception
        End Try

    End Function



    ''--------------------------------------------------
    ''機能：指定データから指定桁数（長さ)のデータを取得する処理
    ''引数：StrVal_ReadData     対象読込対象文字列
    ''　　：ClsVal_Mark         　指定マークデータ　（設定データ）
    ''戻値：必要データ文字列
    ''機能説明：指定なしのデータには　Nothing(Null)が返る
    ''　　　　：それ以外には該当データ部分が返る
    ''　　　　：小数点項目が設定された場合それが反映されている
    ''　　　　：Index > 0    ：データ開始位置
    ''　　　　：DataSuu > 0  ：データ桁数
    ''備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_Recode(ByVal StrVal_ReadData As String, _
                                         ByVal ClsVal_Mark As NSD_DDI_DCI_Item) As String

        ' The result stays Nothing unless every condition below holds. The Exit Function lines
        ' return whatever has been assigned so far.
        Get_DataRead_Recode = Nothing

        Try
            ' The start position is 0-based, and the data must hold start plus digit count
            ' characters: a 5-digit field from position 2 needs at least 7 characters. Anything
            ' shorter, a negative start or a zero digit count yields Nothing.
            If Not StrVal_ReadData Is Nothing AndAlso _
               StrVal_ReadData.Length >= (ClsVal_Mark.IntCls_DataStateNo + ClsVal_Mark.IntCls_DataKetaSuu) AndAlso _
               ClsVal_Mark.IntCls_DataStateNo >= 0 AndAlso _
               ClsVal_Mark.IntCls_DataKetaSuu > 0 Then
                'マーク読込の場合マーク対象データの読込
                Get_DataRead_Recode = StrVal_ReadData.Substring(ClsVal_Mark.IntCls_DataStateNo, ClsVal_Mark.IntCls_DataKetaSuu)
                '
                '小数点が指定されているか確認
                '
                If ClsVal_Mark.IntCls_DecimalSuu > 0 Then
                    Dim StrNo1 As String = Nothing
                    Dim StrNo2 As String = Nothing
                    StrNo2 = Nothing
                    ' The last DecimalSuu characters become the fraction: "12345" with 2 decimals
                    ' splits into "123" and "45" and returns "123.45". If the field is not longer
                    ' than the decimal count, such as "45" with 2, no point is inserted and the
                    ' cut field is returned as is.
                    If Get_DataRead_Recode.Length > ClsVal_Mark.IntCls_DecimalSuu Then
                        StrNo1 = Get_DataRead_Recode.Substring(0, Get_DataRead_Recode.Length - ClsVal_Mark.IntCls_DecimalSuu)
                        StrNo2 = Get_DataRead_Recode.Substring(Get_DataRead_Recode.Length - ClsVal_Mark.IntCls_DecimalSuu)
                        Get_DataRead_Recode = StrNo1 & "." & StrNo2
                    End If
                End If

            End If
            Exit Function

        Catch ex As Exception
            Exit Function
        End Try

        Exit Function


    End Function


    ''--------------------------------------------------
    ''機能：取得データをコントロール項目毎に整形を行う処理（１データ単位用）
    ''　　：指定ｸﾗｽのコントロールに対し初期値に従って設定データで加工して返す
    ''引数：StrVal_ReadData     対象読込対象文字列
    ''　　：ClsVal_Info         　コントロールデータ
    ''戻値：戻値となるデータ文字列
    ''機能説明：１レコードを保持する項目に対し、その設定値からデータの取得加工を行う
    ''　　　　：取得位置指定、前ゼロ除去、データ取得方法の順に設定を反映する
    ''　　　　：備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_SettingOneData(ByVal StrVal_ReadData As String, _
                                                 ByVal ClsVal_Info As NSD_DDI_DCI_Item) As String

        ' The result starts as the raw input, so a Nothing settings object makes the catch return
        ' the input untouched. Each stage works on the previous stage's output. Zero handling
        ' therefore sees only the part kept by the position cut, and a fixed value added in the
        ' last stage is never zero-stripped. Each stage catches its own errors and returns what it
        ' held at that point.
        Get_DataRead_SettingOneData = StrVal_ReadData

        Try

            With ClsVal_Info

                '該当データに関しすべての設定を行う
                Get_DataRead_SettingOneData = Get_DataRead_SettingOneData_GetNoStyle(Get_DataRead_SettingOneData, _
                                                                                     .IntCls_GetNoStyle, _
                                                                                     .IntCls_GetNo)

                '該当データに関し前ゼロ除去設定を行う
                Get_DataRead_SettingOneData = Get_DataRead_SettingOneData_ZeroStyle(Get_DataRead_SettingOneData, _
                                                                                    .IntCls_ZeroStyle)

                '該当データに関しデータ取得方法設定を行う
                Get_DataRead_SettingOneData = Get_DataRead_SettingOneData_GetDataStyle(Get_DataRead_SettingOneData, _
                                                                                       .IntCls_GetDataStyle, _
                                                                                       ClsVal_Info.Str_FixValue)

            End With

        Catch ex As Exception
            Exit Function
        End Try
        Exit Function

    End Function

    ''--------------------------------------------------
    ''機能：指定データの値に対し取得データStyle指定に従ったデータ項目を抽出する
    ''　　：データが存在しない場合Nothing(null)が返る
    ''引数：StrVal_ReadData     対象読込対象文字列
    ''　　：IntVal_GetNoStyle       取得データStyle
    ''　　：IntVal_GetNo            指定位置数
    ''戻値：戻値となるデータ文字列
    ''備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_SettingOneData_GetNoStyle(ByVal StrVal_ReadData As String, _
                                                            ByVal IntVal_GetNoStyle As NSD_D_DDI_ITEM_GET_NO_STYLE, _
                                                            ByVal IntVal_GetNo As Integer) As String

        ' Nothing or an empty string is returned unchanged whatever the style. Styles not listed
        ' below also leave the data unchanged.
        Get_DataRead_SettingOneData_GetNoStyle = StrVal_ReadData
        Try

            If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_GetNoStyle) Then
                Select Case IntVal_GetNoStyle
                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet
                        'そのままのデータを返す

                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectNo
                        '（指定位置数まで）
                        '
                        If IntVal_GetNo <= 0 Then
                            ' For both take styles a count of zero or less returns Nothing.
                            Get_DataRead_SettingOneData_GetNoStyle = Nothing
                            Exit Function
                        End If
                        ' Keeps the first N characters: "ABCDE" with 3 gives "ABC". Data of N
                        ' characters or fewer is returned whole.
                        If Get_DataRead_SettingOneData_GetNoStyle.Length > IntVal_GetNo Then
                            Get_DataRead_SettingOneData_GetNoStyle = Get_DataRead_SettingOneData_GetNoStyle.Substring(0, IntVal_GetNo)
                        End If

                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectNo
                        '（指定位置数から）
                        '
                        If IntVal_GetNo <= 0 Then
                            Get_DataRead_SettingOneData_GetNoStyle = Nothing
                            Exit Function
                        End If
                        ' Keeps the last N characters: "ABCDE" with 3 starts at 2 and gives "CDE".
                        If Get_DataRead_SettingOneData_GetNoStyle.Length > IntVal_GetNo Then
                            Dim IntVal_Pos As Integer
                            IntVal_Pos = Get_DataRead_SettingOneData_GetNoStyle.Length - IntVal_GetNo
                            Get_DataRead_SettingOneData_GetNoStyle = Get_DataRead_SettingOneData_GetNoStyle.Substring(IntVal_Pos, IntVal_GetNo)
                        End If


                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectCutNo
                        '（指定位置数までをカット）
                        '
                        If IntVal_GetNo <= 0 Then Exit Function
                        ' For both cut styles a count of zero or less has already returned the
                        ' input unchanged, not Nothing. Data of N characters or fewer would be cut
                        ' away entirely, so Nothing is returned.
                        If Get_DataRead_SettingOneData_GetNoStyle.Length <= IntVal_GetNo Then
                            Get_DataRead_SettingOneData_GetNoStyle = Nothing
                            Exit Function
                        End If
                        ' Drops the first N characters: "ABCDE" with 2 gives "CDE".
                        Get_DataRead_SettingOneData_GetNoStyle = _
                            Get_DataRead_SettingOneData_GetNoStyle.Substring(IntVal_GetNo)

                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectCutNo
                        '（指定位置数からをカット）
                        '
                        If IntVal_GetNo <= 0 Then Exit Function
                        If Get_DataRead_SettingOneData_GetNoStyle.Length <= IntVal_GetNo Then
                            Get_DataRead_SettingOneData_GetNoStyle = Nothing
                            Exit Function
                        End If
                        ' Drops the last N characters: "ABCDE" with 2 keeps 3 and gives "ABC".
                        ' Shorter data has already left, so IntVal is at least 1 here.
                        Dim IntVal As Integer
                        IntVal = Get_DataRead_SettingOneData_GetNoStyle.Length - IntVal_GetNo
                        If IntVal >= 0 Then
                            Get_DataRead_SettingOneData_GetNoStyle = _
                                Get_DataRead_SettingOneData_GetNoStyle.Substring(0, IntVal)
                        End If

                    Case NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectAddCrlf
                        '（指定位置数で改行を挿入）
                        '
                        If IntVal_GetNo <= 0 Then
                            ' A count of zero or less returns Nothing for the line-break style.
                            Get_DataRead_SettingOneData_GetNoStyle = Nothing
                        Else
                            ' Inserts a CRLF after the first N characters: "ABCDE" with 2 gives
                            ' "AB", CRLF, "CDE". Data of N characters or fewer is returned without
                            ' a break. Because the length exceeds N, the nested checks below
                            ' always pass.
                            If Get_DataRead_SettingOneData_GetNoStyle.Length > IntVal_GetNo Then
                                If Get_DataRead_SettingOneData_GetNoStyle.Length > IntVal_GetNo Then
                                    Dim IntVal As Integer
                                    IntVal = Get_DataRead_SettingOneData_GetNoStyle.Length - IntVal_GetNo - 1
                                    If IntVal >= 0 Then
                                        Get_DataRead_SettingOneData_GetNoStyle = Get_DataRead_SettingOneData_GetNoStyle.Substring(0, IntVal_GetNo) _
                                                        & vbCrLf & _
                                                        Get_DataRead_SettingOneData_GetNoStyle.Substring(IntVal_GetNo)
                                    End If
                                End If
                            End If
                        End If

                End Select
            End If

        Catch ex As Exception
            Exit Function
        End Try
        Exit Function

    End Function

    ''--------------------------------------------------
    ''機能：指定データの値に対しゼロの除去設定の指定に従ったデータ項目を抽出する
    ''　　：データが存在しない場合Nothing(null)が返る
    ''引数：StrVal_ReadData  対象読込対象文字列
    ''　　：IntVal_ZeroStyle       ゼロ除去スタイル指定
    ''戻値：戻値となるデータ文字列
    ''機能説明：
    ''　　　　：1：ゼロ除去不使用　そのままを返す（ゼロが入っていればデータとして返される）
    ''　　　　：2：前２位まで続き（０１などの場合前ゼロを除去し　１が返る
    ''　　　　：  但し、"０"は　0　が返る
    ''　　　　：3：前２位まで続き（０１などの場合前ゼロを除去し　１が返る
    ''　　　　：  但し、"０"は　Nothing(null)　が返る
    ''　　　　：4：前２位まで続き（０１などの場合前ゼロを除去し　空白１が返る
    ''　　　　：  但し、"0"は　0　が返る
    ''　　　　：5：全てが０の場合 Nothing(Null)
    ''　　　　：  全てが０でない場合 そのままのデータ
    ''備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_SettingOneData_ZeroStyle(ByVal StrVal_ReadData As String, _
                                                           ByVal IntVal_ZeroStyle As NSD_D_DDI_ITEM_ZERO_STYLE) As String

        ' Style_NoChange returns the input as is. Every other value, including ones the inner
        ' Select does not name, gets leading zeros stripped first. Nothing or empty input is
        ' returned unchanged.
        Get_DataRead_SettingOneData_ZeroStyle = StrVal_ReadData

        Try

            Select Case IntVal_ZeroStyle
                Case NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange
                    'そのままのデータを返す

                Case Else

                    If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_ZeroStyle) Then
                        Dim StrVal_OneData As String
                        Dim IntVal_Start As Integer
                        Dim IntVal_ZeroCounter As Integer

                        '
                        'まず先頭がZeroかどうかチェック
                        '
                        IntVal_Start = -1
                        IntVal_ZeroCounter = 0
                        ' The scan stops before the last character, so at least one character
                        ' always survives: "000" becomes "0" with two zeros counted, and "0012"
                        ' becomes "12" with two counted. Only "0" characters are stripped, so a
                        ' leading space or sign stops the scan. IntVal_Start stays -1 when the
                        ' first character is not zero or the data is one character long.
                        For IntVal_Pos As Integer = 0 To Get_DataRead_SettingOneData_ZeroStyle.Length - 2
                            StrVal_OneData = Get_DataRead_SettingOneData_ZeroStyle.Substring(IntVal_Pos, 1)
                            If Not StrVal_OneData = "0" Then
                                Exit For
                            Else
                                IntVal_Start = IntVal_Pos + 1
                                IntVal_ZeroCounter += 1
                            End If
                        Next
                        If Not IntVal_Start = -1 Then
                            ' IntVal_Start is at most Length-1, so once a zero has been found this
                            ' test always holds.
                            If Get_DataRead_SettingOneData_ZeroStyle.Length > IntVal_Start Then
                                Get_DataRead_SettingOneData_ZeroStyle = Get_DataRead_SettingOneData_ZeroStyle.Substring(IntVal_Start)
                            End If
                        End If


                        Select Case IntVal_ZeroStyle

                            ' The stripped value is kept as is, so "000" gives "0" and "0012"
                            ' gives "12".
                            Case NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                                '前２位まで続き（０１などの場合前ゼロを除去し　
                                '１が返る　
                                '但し、"０"は　0　が返る

                            Case NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2
                                '前２位まで続き（０１などの場合前ゼロを除去し
                                '１が返る
                                '但し、"０"は　Nothing(null)　が返る
                                If Get_DataRead_SettingOneData_ZeroStyle = "0" Then
                                    ' After stripping, "0", "00" and "000" all compare equal to
                                    ' "0" here and return Nothing.
                                    Get_DataRead_SettingOneData_ZeroStyle = Nothing
                                End If

                            Case NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppressSpace
                                '前２位まで続き（０１などの場合前ゼロを除去し
                                '空白１が返る
                                '但し、"0"は　0　が返る
                                If Not IntVal_ZeroCounter = 0 Then
                                    ' Puts back one space per stripped zero so the width is kept:
                                    ' "0012" gives two spaces then "12", and "000" gives two
                                    ' spaces then "0". A lone "0" counts no zeros and stays "0".
                                    Get_DataRead_SettingOneData_ZeroStyle = Space(IntVal_ZeroCounter) & Get_DataRead_SettingOneData_ZeroStyle
                                End If

                            Case NSD_D_DDI_ITEM_ZERO_STYLE.Style_AllZeroDataNothing
                                '全てが０の場合 Nothing(Null)
                                '全てが０でない場合 そのままのデータ
                                If Get_DataRead_SettingOneData_ZeroStyle = "0" Then
                                    ' An all-zero field such as "000" has been reduced to "0" and
                                    ' returns Nothing.
                                    Get_DataRead_SettingOneData_ZeroStyle = Nothing
                                Else
                                    ' Any other field returns the original unstripped input, so
                                    ' "0012" stays "0012".
                                    Get_DataRead_SettingOneData_ZeroStyle = StrVal_ReadData
                                End If

                        End Select

                    End If

            End Select

        Catch ex As Exception
            Exit Function
        End Try
        Exit Function

    End Function


    ''--------------------------------------------------
    ''機能：指定データの値に対しデータ取得方法が設定されていた場合の処理を行う
    ''　　：データが存在しない場合Nothing(null)が返る
    ''引数：StrVal_ReadData         対象読込対象文字列
    ''　　：IntVal_GetDataStyle     取得データStyle
    ''　　：StrVal_FixValue         固定値
    ''戻値：戻値となるデータ文字列
    ''機能説明：日付取得の場合、設定に従い「年月日」「月日」「時分秒」などの日付を抽出する
    ''　　　　：固定値の付加、スペースの除去も行う
    ''備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_SettingOneData_GetDataStyle(ByVal StrVal_ReadData As String, _
                                                              ByVal IntVal_GetDataStyle As NSD_D_DDI_ITEM_GET_DATA_STYLE, _
                                                              ByVal StrVal_FixValue As String) As String

        ' Date and time styles rebuild the value as a formatted date, fixed-value styles join
        ' StrVal_FixValue before or after it, and trim styles remove spaces. Style_NoChange and
        ' unlisted styles return the input.
        Get_DataRead_SettingOneData_GetDataStyle = StrVal_ReadData
        Try

            Select Case IntVal_GetDataStyle
                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange
                    'そのままのデータを返す

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD1, _
                     NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD2, _
                     NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_MD, _
                     NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME1, _
                     NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME2, _
                     NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME3

                    ' Empty or Nothing input skips date handling and is returned as is.
                    If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_GetDataStyle) Then

                        Dim ClsDate As NSDDate
                        Dim TmeVal_Date As Date
                        Try
                            ClsDate = New NSDDate

                                TmeVal_Date = Nothing
                                ' When NSDDate's IsDateData accepts the text, its GetDateTime
                                ' converts it directly. Otherwise the text is split into year,
                                ' month and day by length.
                                If ClsDate.IsDateData(Get_DataRead_SettingOneData_GetDataStyle) Then
                                    TmeVal_Date = ClsDate.GetDateTime(Get_DataRead_SettingOneData_GetDataStyle)
                                Else

                                    Dim StrVal_AddData As String
                                    Dim IntVal_Year As Integer
                                    Dim IntVal_Month As Integer
                                    Dim IntVal_Day As Integer
                                    Dim IntVal_Pos As Integer

                                    '
                                    'その他の設定を考慮し取得する処理を行う
                                    StrVal_AddData = Get_DataRead_SettingOneData_GetDataStyle.Clone

                                    IntVal_Year = 0
                                    IntVal_Month = 0
                                    IntVal_Day = 0
                                    Dim IntVal_Hour As Integer = 0
                                    Dim IntVal_Minute As Integer = 0
                                    Dim IntVal_Second As Integer = 0
                                    Dim StrVal_Year As String = Nothing
                                    Dim StrVal_Month As String = Nothing
                                    Dim StrVal_Day As String = Nothing

                                    ''-------------------------------------------------------
                                    '年月日を見る必要あり
                                    '
                                    While Not String.IsNullOrEmpty(StrVal_AddData)

                                        ' Each pass uses the remaining length to decide what to
                                        ' take from the left. Over 8 characters, only the first 8
                                        ' are kept. With 5–8 characters, the leading length-4
                                        ' characters are the year. With 3–4, the leading length-2
                                        ' are the month. With 1–2, the rest is the day. Six digits
                                        ' split 2/2/2, eight split 4/2/2, and four give only month
                                        ' and day.
                                        Select Case StrVal_AddData.Length
                                            Case 1, 2
                                                StrVal_Day = StrVal_AddData
                                                StrVal_AddData = Nothing

                                            Case 3, 4
                                                IntVal_Pos = StrVal_AddData.Length - 2
                                                StrVal_Month = StrVal_AddData.Substring(0, IntVal_Pos)
                                                StrVal_AddData = StrVal_AddData.Substring(IntVal_Pos)

                                            Case 5, 6, 7, 8
                                                IntVal_Pos = StrVal_AddData.Length - 4
                                                StrVal_Year = StrVal_AddData.Substring(0, IntVal_Pos)
                                                StrVal_AddData = StrVal_AddData.Substring(IntVal_Pos)

                                            Case Is >= 9
                                                StrVal_AddData = StrVal_AddData.Substring(0, 8)
                                        End Select

                                    End While

                                    ' Convert.ToInt32 turns a Nothing part into 0, so a missing
                                    ' year becomes 0. Non-numeric text throws into the catch below
                                    ' and the input is returned unchanged.
                                    IntVal_Year = Convert.ToInt32(StrVal_Year)
                                    IntVal_Month = Convert.ToInt32(StrVal_Month)
                                    IntVal_Day = Convert.ToInt32(StrVal_Day)

                                    ' Year 0 becomes the current year. Years 80–99 gain 1900. Any
                                    ' other year below 1000 gains 2000, so 5 becomes 2005 and 123
                                    ' becomes 2123. Four-digit years pass through unchanged.
                                    Select Case IntVal_Year

                                        Case 0
                                            IntVal_Year = Now.Year

                                        Case 80 To 99
                                            IntVal_Year = 1900 + IntVal_Year
                                        Case Is < 1000
                                            IntVal_Year = 2000 + IntVal_Year

                                    End Select

                                    TmeVal_Date = ClsDate.GetDateTime(IntVal_Year.ToString & "/" & _
                                                                      IntVal_Month.ToString & "/" & _
                                                                      IntVal_Day.ToString)

                                End If

                            ' The style only chooses the format string passed to
                            ' GetDay_DateFormat. The result is replaced only here, so a failure
                            ' anywhere earlier leaves the input text as the return value.
                            Select Case IntVal_GetDataStyle
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD1
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("yyyy/MM/dd", TmeVal_Date, True)
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD2
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("yy/MM/dd", TmeVal_Date, True)
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_MD
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("MM/dd", TmeVal_Date, True)
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME1
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("HH:NN:SS", TmeVal_Date, True)
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME2
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("HH:NN", TmeVal_Date, True)
                                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME3
                                    Get_DataRead_SettingOneData_GetDataStyle = ClsDate.GetDay_DateFormat("HH", TmeVal_Date, True)
                            End Select

                        Catch ex As Exception
                            ' On any date failure the return value still holds the unchanged
                            ' input.
                            ClsDate = Nothing
                        End Try

                    End If

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix1
                    ' The fixed-value styles read StrVal_ReadData, which still equals the current
                    ' value. VB concatenation treats Nothing as empty, so Nothing data with fixed
                    ' value "X" gives "X".
                    Get_DataRead_SettingOneData_GetDataStyle = StrVal_FixValue & StrVal_ReadData

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix1
                    Get_DataRead_SettingOneData_GetDataStyle = StrVal_ReadData & StrVal_FixValue

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix2
                    ' The Fix2 variants put exactly one space between the parts: fixed "No" before
                    ' "12" gives "No 12".
                    Get_DataRead_SettingOneData_GetDataStyle = StrVal_FixValue & " " & StrVal_ReadData

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix2
                    Get_DataRead_SettingOneData_GetDataStyle = StrVal_ReadData & " " & StrVal_FixValue

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutBeforeSpace
                    '前に有るスペースを除去
                    If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_GetDataStyle) Then
                        ' TrimStart, TrimEnd and Trim remove whitespace from the start, the end or
                        ' both. Empty or Nothing values skip trimming.
                        Get_DataRead_SettingOneData_GetDataStyle = _
                                                        Get_DataRead_SettingOneData_GetDataStyle.TrimStart()
                    End If

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutAfterSpace
                    '後ろに有るスペースを除去
                    If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_GetDataStyle) Then
                        Get_DataRead_SettingOneData_GetDataStyle = _
                         Get_DataRead_SettingOneData_GetDataStyle.TrimEnd()
                    End If

                Case NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutSpace
                    '前後に有るスペースを除去
                    If Not String.IsNullOrEmpty(Get_DataRead_SettingOneData_GetDataStyle) Then
                        Get_DataRead_SettingOneData_GetDataStyle = _
                                Get_DataRead_SettingOneData_GetDataStyle.Trim()
                    End If

            End Select

        Catch ex As Exception
            Exit Function
        End Try
        Exit Function

    End Function

#End Region


    ''--------------------------------------------------
    ''機能：取得データをコントロール項目毎に整形を行う処理（１データ単位+固定値行用）
    ''　　：指定ｸﾗｽのコントロールに対し初期値に従って設定データで加工して返す
    ''引数：IntVal_CsvOrRecode    ：ＣＳＶ/Recodeの指定
    ''　　：StrVal_ReadData     対象読込対象文字列
    ''　　：ClsVal_Info             編集設定行データ行（１項目データ）
    ''　　：ClsVal_Items        　編集設定単位行データ（全項目データ）
    ''　　：StrVal_SourceData   　全データ
    ''　　：StrRef_ValueString　　　項目データStringデータの戻し用Object数配列
    ''　　：ClsRef_ValueList　　　　項目データList（ArrayList形式）の戻し用Object数配列
    ''戻値：戻値となるデータ文字列
    ''機能説明：全データを１要素の配列にして配列版の処理を呼び出す
    ''　　　　：備考：
    ''--------------------------------------------------
    Private Function Get_DataRead_SettingData(ByVal IntVal_CsvOrRecode As NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style, _
                                              ByVal StrVal_ReadData As String, _
                                              ByVal ClsVal_Info As NSD_DDI_DCI_Item, _
                                              ByVal ClsVal_Items() As NSD_DDI_DCI_Item, _
                                              ByVal StrVal_SourceData As String, _
                                              ByRef StrRef_ValueString() As String, _
                                              ByRef ClsRef_ValueList() As ArrayList) As String

        ' If the call throws, the exception is passed to the caller.
        Get_DataRead_SettingData = StrVal_ReadData
        ' Wraps the full source text into a one-element array and calls the overload that takes a
        ' String array. The ByRef result arrays pass straight through, so whatever that overload
        ' assigns to them reaches this caller. Its return value replaces the initial one.
        Try

            Dim Str_SourceData() As String
            ReDim Str_SourceData(0)
            Str_SourceData(0) = StrVal_SourceData

            Get_DataRead_SettingData = Get_DataRead_SettingData(IntVal_CsvOrRecode, StrVal_ReadData, _
                                                                ClsVal_Info, ClsVal_Items, _
                                                                Str_SourceData, _
                                                                StrRef_ValueString, _
                                                                ClsRef_ValueList)

        Catch ex As Exception
            Throw
        End Try
        Exit Function

    End Function


#End Region


End Class
