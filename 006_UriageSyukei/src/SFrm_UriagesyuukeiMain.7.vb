' Builds the summary rows and data-file search arguments for a sales-total report on a Windows
' form. The search side fills a search-argument object with start and end keys for one of two
' index searches, then runs the data-file search with this form's row handlers attached; during a
' long run, IsStop lets the user confirm a cancel. The total side keeps running amounts in a
' shared total object. When the day or customer key changes it appends a subtotal row to the
' output list. Before a row is appended, CheckBeforeEqualItem compares it with the last row
' already in the list to blank repeated values and adjust the borders between the two rows.
Option Strict Off
Option Explicit On

Imports CYRIBEX

Imports CYRIBEXWinApi

Imports CYRIBEXOutPg
Imports CYRIBEXOutPg.CYRIBEXOut_Print

Imports CYRIBEXValueSetJD

Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    ''*************************************************************************************
    ' 機能      : メンバー変数定義
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************

    '==出力用レイアウト情報==

    '==データ検索用==

    '==検索中止用==

    '==請求対象年月==

    '==顧客ID==

    '==出力時の項目(データとして)印刷の位置管理用==

    '==顧客別小計区分==

    ''*************************************************************************************
    ' 機能      : 出力項目の重複チェック
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************
    Private Sub CheckBeforeEqualItem(ByRef ClsRef_List As ArrayList, ByRef ClsRef_Syuukei As CYRIBEX_PG_UriageSyuukeiInfo)
        Dim IntLoopCnt As Integer
        Dim ClsLoop_Syuukei As CYRIBEX_PG_UriageSyuukeiInfo

        Dim ClsLoop_SortData As CYRIBEXSort.Item_StringSort

        Try

            ' -1 marks "no previous row". A Nothing list and an empty list both leave the method
            ' here, and the new row is left unchanged.
            IntLoopCnt = -1

            If ClsRef_List IsNot Nothing Then
                IntLoopCnt = ClsRef_List.Count - 1
            End If

            If IntLoopCnt = -1 Then
                Exit Sub
            End If

            ' Only the last list entry is compared, because that is the row printed directly above
            ' the new one. Each entry must be an Item_StringSort wrapping a
            ' CYRIBEX_PG_UriageSyuukeiInfo. If the cast fails, the Catch ends the method with
            ' nothing changed.
            ClsLoop_SortData = CType(ClsRef_List.Item(IntLoopCnt), CYRIBEXSort.Item_StringSort)
            ClsLoop_Syuukei = CType(ClsLoop_SortData.Data, CYRIBEX_PG_UriageSyuukeiInfo)

            ' For two rows of the same total style, leading columns whose values repeat are
            ' blanked so they read like merged cells. Example: the previous row has group 3 and
            ' customer 10, and the new row has group 3 and customer 12. The group text is blanked
            ' and the border between the rows is removed; the customer column differs, so it and
            ' every later column get a half-line border.
            If ClsLoop_Syuukei.IntCls_TotalStyle = ClsRef_Syuukei.IntCls_TotalStyle Then
                ' This stays False until the first differing column is met. After that, every
                ' remaining column falls to the Else branch and gets the half-line border.
                Dim BlnLoop_SetEqual As Boolean = False
                '== 行の判定===
                For IntLoopCnt1 As CYRIBEXColumnsNo = CYRIBEXColumnsNo.Columns_GroupName To CYRIBEXColumnsNo.Columns_Money

                    ' The values are chosen through IntCls_SetColDataNo, which maps the display
                    ' position to a data column, while Cls_OutData is indexed by the display
                    ' position itself. For the money column both values stay Nothing and compare
                    ' equal, but the test below excludes money, so amounts are never blanked.
                    Dim StrLoop_Val As String = Nothing
                    Dim StrLoop_BeforeVal As String = Nothing

                    '==比較する値==
                    Select Case IntCls_SetColDataNo(IntLoopCnt1)
                        Case CYRIBEXColumnsNo.Columns_GroupName
                            StrLoop_Val = CType(ClsRef_Syuukei.IntCls_Group, String)
                            StrLoop_BeforeVal = CType(ClsLoop_Syuukei.IntCls_Group, String)

                        Case CYRIBEXColumnsNo.Columns_SeikyuDay
                            ' Dates are compared by their "yyyy/MM/dd" text, so only the year,
                            ' month and day decide equality.
                            StrLoop_Val = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", ClsRef_Syuukei.DateCls_EndDay)
                            StrLoop_BeforeVal = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", ClsLoop_Syuukei.DateCls_EndDay)

                        Case CYRIBEXColumnsNo.Columns_CustomerName
                            StrLoop_Val = CType(ClsRef_Syuukei.IntCls_CustomerID, String)
                            StrLoop_BeforeVal = CType(ClsLoop_Syuukei.IntCls_CustomerID, String)

                        Case CYRIBEXColumnsNo.Columns_Money

                    End Select

                    Dim BlnLoop_DataEqual As Boolean = False
                    ' In VB string comparison, Nothing and an empty string are equal, so two
                    ' missing values count as a repeat.
                    If StrLoop_Val = StrLoop_BeforeVal Then
                        BlnLoop_DataEqual = True
                    End If

                    '==残す部分のチェック==
                    '==値は同じ、かつ属性不一致でOR行XXXの列は削除==
                    If (BlnLoop_DataEqual AndAlso _
                        BlnLoop_SetEqual = False AndAlso _
                        IntLoopCnt1 <> CYRIBEXColumnsNo.Columns_Money) Then
                        '==文字を消す==
                        ClsRef_Syuukei.Cls_OutData(IntLoopCnt1).StrCls_OutData = Nothing
                        '==罫線を外す==
                        ClsRef_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Top = CYRIBEX_Out_BorderStyle.Style_None
                        ' The new row's top border and the previous row's bottom border are both
                        ' cleared, so the blanked cell reads as a continuation of the cell above.
                        ClsLoop_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Bottom = CYRIBEX_Out_BorderStyle.Style_None

                    Else

                        ' When the first difference is at a position value of 2 or more, the loop
                        ' carries on and draws half lines. When it is below 2, the loop exits and
                        ' the remaining columns keep their full borders.
                        If IntLoopCnt1 >= 2 AndAlso _
                            BlnLoop_SetEqual = False Then

                        Else
                            If BlnLoop_SetEqual = False Then
                                '==それ以外の行は削除==
                                Exit For
                            End If
                        End If

                        ' Once set, this flag makes every later column, including money, take the
                        ' half-line border.
                        BlnLoop_SetEqual = True

                        '==罫線を短く==
                        ClsRef_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Top = CYRIBEX_Out_BorderStyle.Style_HalfLine
                        ClsLoop_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Bottom = CYRIBEX_Out_BorderStyle.Style_HalfLine
                    End If

                Next
            Else
                '== 既に登録されている集計データの集計方法(既登録ClsLoop_Syuukei、ClsRef_SyuukeiはOR行は次の行で消される予定)
                Select Case ClsLoop_Syuukei.IntCls_TotalStyle
                    ' Between rows of different total styles, no text is blanked; only the border
                    ' joining the two rows is removed.
                    Case CYRIBEXTotalStyle.Style_DayOrCustomer
                        '== 顧客または日単位小計は、OR行と小計行が一緒に出力されるため、下線を消す必要がある
                        Select Case ClsRef_Syuukei.IntCls_TotalStyle
                            Case CYRIBEXTotalStyle.Style_TotalNothing
                                '== 顧客または日単位小計は、OR行と小計行が一緒に出力されるため、下線を消す必要がある
                                ClsRef_Syuukei.Cls_OutData(IntCls_SetColDataNo(0)).Int_Boder_Top = CYRIBEX_Out_BorderStyle.Style_None
                                ClsLoop_Syuukei.Cls_OutData(IntCls_SetColDataNo(0)).Int_Boder_Bottom = CYRIBEX_Out_BorderStyle.Style_None

                        End Select

                End Select

                ' This records whether the day or customer column has already been passed.
                ' Reaching the second of those columns stops the border clearing.
                Dim BlnLoop_ORDELSetBefore As Boolean = False

                '== 行の判定===
                For IntLoopCnt1 As CYRIBEXColumnsNo = CYRIBEXColumnsNo.Columns_GroupName To CYRIBEXColumnsNo.Columns_Money

                    Select Case ClsRef_Syuukei.IntCls_TotalStyle
                        Case CYRIBEXTotalStyle.Style_DayOrCustomer
                            ' For a day or customer subtotal, borders are cleared column by column
                            ' from the left. Clearing stops when the money column is reached, or
                            ' at the second of the day and customer columns, so only the leading
                            ' key cells join the row above.
                            Select Case IntCls_SetColDataNo(IntLoopCnt1)
                                Case CYRIBEXColumnsNo.Columns_Money
                                    Exit Sub
                            End Select

                            Select Case IntLoopCnt1
                                Case CYRIBEXColumnsNo.Columns_SeikyuDay, CYRIBEXColumnsNo.Columns_CustomerName
                                    If BlnLoop_ORDELSetBefore = True Then
                                        Exit Sub
                                    End If

                                    BlnLoop_ORDELSetBefore = True

                            End Select

                            '==罫線を消す==
                            ClsRef_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Top = CYRIBEX_Out_BorderStyle.Style_None
                            ' The shared border is cleared on both sides, as in the same-style
                            ' case.
                            ClsLoop_Syuukei.Cls_OutData(IntLoopCnt1).Int_Boder_Bottom = CYRIBEX_Out_BorderStyle.Style_None

                        Case CYRIBEXTotalStyle.Style_Group

                            Select Case IntLoopCnt1
                                ' For a group subtotal, only the group-name cell is joined to the
                                ' row above.
                                Case CYRIBEXColumnsNo.Columns_GroupName
                                    '== グループ名の罫線のみを消す
                                    ClsRef_Syuukei.Cls_OutData(IntCls_SetColDataNo(IntLoopCnt1)).Int_Boder_Top = CYRIBEX_Out_BorderStyle.Style_None
                                    ClsLoop_Syuukei.Cls_OutData(IntCls_SetColDataNo(IntLoopCnt1)).Int_Boder_Bottom = CYRIBEX_Out_BorderStyle.Style_None

                            End Select

                    End Select

                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''*************************************************************************************
    ' 機能      : 合計の初期処理
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************
    Private Sub SetInitTotal(ByVal ClsVal_OneInfo As CYRIBEX_PG_UriageSyuukeiInfo, ByRef ClsRef_TotalInfo As CYRIBEX_PG_OutTotalInfo)
        Try
            ' Totals are collected only when RB_Ornament02 is checked. Otherwise none of the
            ' running amounts change.
            If Me.RB_Ornament02.Checked = False Then
                Exit Sub
            End If

            '== 日単位小計の場合==
            Select Case Me.Cmb_Pattern.SelectedIndex
                '==請求年月日順==、'== 顧客別順==
                Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                    '==請求年月日==
                    ClsRef_TotalInfo.Date_BeforeDay = ClsVal_OneInfo.DateCls_EndDay
                ' The record's day or customer ID is kept as the "previous" key for whichever
                ' pattern is selected. AddTotalGroupList compares that key to decide when to emit
                ' a subtotal.
                Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                    '==得意先保存
                    ClsRef_TotalInfo.Int64_BeforeCustomerID = ClsVal_OneInfo.IntCls_CustomerID
            End Select

            ' The same amount is added to all three running totals. The customer amount is reset
            ' at each subtotal, while the group and overall totals keep growing.
            ClsRef_TotalInfo.Int64_CustomerMoney += ClsVal_OneInfo.IntCls_Money   '得意先別金額計
            ClsRef_TotalInfo.Int64_GroupTotalMoney += ClsVal_OneInfo.IntCls_Money '== グループ金額計
            ClsRef_TotalInfo.Int64_TotalMoney += ClsVal_OneInfo.IntCls_Money      '== 総金額計

        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''*************************************************************************************
    ' 機能      : 
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************
    Private Sub AddTotalGroupList(ByVal ClsVal_OneInfo As CYRIBEX_PG_UriageSyuukeiInfo, _
                                  ByRef ClsRef_List As ArrayList, _
                                  ByRef ClsRef_TotalInfo As CYRIBEX_PG_OutTotalInfo, _
                                  ByVal BlnVal_CheckBeforeEqualItem As Boolean)

        ' A date checker is created for each call and released in Finally. The Finally also runs
        ' on every Exit Sub below.
        Dim ClsLoop_DateCheck As NSDDate.NSDDateCheck = Nothing

        Try
            ClsLoop_DateCheck = New NSDDate.NSDDateCheck

            ' The combo-box pattern decides whether a change of billing day or a change of
            ' customer ends a subtotal block. Any other pattern adds nothing.
            Select Case Me.Cmb_Pattern.SelectedIndex
                '==請求年月日順==、'== 顧客別順==
                Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer
                    '==請求年月日==
                    If Cls_Date.IsDateNothing(ClsRef_TotalInfo.Date_BeforeDay) = True Then
                        ' When no previous day is stored yet, this is the first record. Its day is
                        ' stored and no subtotal is written.
                        ClsRef_TotalInfo.Date_BeforeDay = ClsVal_OneInfo.DateCls_EndDay
                        Exit Sub
                    End If

                    ' The days are compared by year, month and day, so records on the same day
                    ' stay in one block.
                    If ClsLoop_DateCheck.DateEqual_YMD(ClsRef_TotalInfo.Date_BeforeDay, ClsVal_OneInfo.DateCls_EndDay) = True Then
                        Exit Sub
                    End If

                    '==小計追加==
                    Call AddTotalList(CYRIBEXTotalStyle.Style_DayOrCustomer, _
                                      ClsRef_TotalInfo, _
                                      ClsRef_List, _
                                      BlnVal_CheckBeforeEqualItem)

                    ' The subtotal above was built from the amounts before this reset. The new day
                    ' becomes the key, and the customer amount restarts at 0 for the new block.
                    ClsRef_TotalInfo.Date_BeforeDay = ClsVal_OneInfo.DateCls_EndDay
                    '== 得意先金額計==
                    ClsRef_TotalInfo.Int64_CustomerMoney = 0

                Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay
                    '==得意先保存
                    If ClsRef_TotalInfo.Int64_BeforeCustomerID = -1 Then
                        ' -1 means no customer has been stored yet, so the first record only sets
                        ' the key. Example: a stored customer of 100 followed by a record for 205
                        ' writes a subtotal of customer 100's amount, then stores 205 and sets the
                        ' amount to 0.
                        ClsRef_TotalInfo.Int64_BeforeCustomerID = ClsVal_OneInfo.IntCls_CustomerID
                        Exit Sub
                    End If

                    If ClsRef_TotalInfo.Int64_BeforeCustomerID = ClsVal_OneInfo.IntCls_CustomerID Then
                        Exit Sub
                    End If

                    '==小計追加==
                    Call AddTotalList(CYRIBEXTotalStyle.Style_DayOrCustomer, _
                                      ClsRef_TotalInfo, _
                                      ClsRef_List, _
                                      BlnVal_CheckBeforeEqualItem)

                    '==得意先保存
                    ClsRef_TotalInfo.Int64_BeforeCustomerID = ClsVal_OneInfo.IntCls_CustomerID
                    '== 得意先金額計==
                    ClsRef_TotalInfo.Int64_CustomerMoney = 0
            End Select

        Catch ex As Exception
        Finally
            ' Setting the checker to Nothing drops this method's reference.
            If ClsLoop_DateCheck IsNot Nothing Then
                ClsLoop_DateCheck = Nothing
            End If
        End Try
    End Sub


    ''*************************************************************************************
    ' 機能      : 小計をリストに追加
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************
    Private Sub AddTotalList(ByVal IntVal_Style As CYRIBEXTotalStyle, _
                             ByVal ClsVal_TotalInfo As CYRIBEX_PG_OutTotalInfo, _
                             ByRef ClsRef_List As ArrayList, _
                             ByVal BlnVal_CheckBeforeEqualItem As Boolean)

        ' Builds one subtotal or grand-total row and appends it to the output list, creating the
        ' list if it is Nothing. Because the list is ByRef, the caller receives the new list.
        Dim ClsLoop_TotalInfo As CYRIBEX_PG_UriageSyuukeiInfo
        Dim IntLoop_Money As Int64
        Dim IntColData As CYRIBEXColumnsNo
        Dim ClsLoop_SortData As CYRIBEXSort.Item_StringSort
        Dim StrLoop_Message As String
        Dim IntLoopCnt As Integer

        Try

            ' The new row carries its style, so CheckBeforeEqualItem can later compare it with the
            ' row that follows.
            ClsLoop_TotalInfo = New CYRIBEX_PG_UriageSyuukeiInfo

            IntColData = CYRIBEXColumnsNo.Columns_GroupName
            StrLoop_Message = Nothing
            IntLoop_Money = 0

            ClsLoop_TotalInfo.IntCls_TotalStyle = IntVal_Style

            '==小計のスタイルの判別==
            Select Case IntVal_Style
                '==顧客別==
                Case CYRIBEXTotalStyle.Style_DayOrCustomer
                    ' The label's column and the amount depend on the style. A style not listed
                    ' here leaves the group-name column, no label and an amount of 0.
                    IntColData = CYRIBEXColumnsNo.Columns_CustomerName
                    StrLoop_Message = "合　計"
                    IntLoop_Money = ClsVal_TotalInfo.Int64_CustomerMoney
                '==グループ単位==
                Case CYRIBEXTotalStyle.Style_Group
                    ' A group total is labelled in the billing-day column and uses the group
                    ' running total.
                    IntColData = CYRIBEXColumnsNo.Columns_SeikyuDay
                    StrLoop_Message = "グループ合計"
                    IntLoop_Money = ClsVal_TotalInfo.Int64_GroupTotalMoney
                    '==総計==
                Case CYRIBEXTotalStyle.Style_Total
                    ' The grand total is labelled in the first column and uses the overall running
                    ' total.
                    IntColData = CYRIBEXColumnsNo.Columns_GroupName
                    StrLoop_Message = "総　合　計"
                    IntLoop_Money = ClsVal_TotalInfo.Int64_TotalMoney
            End Select

            '==データを格納==
            ReDim ClsLoop_TotalInfo.Cls_OutData(NSDColumnsNo.MaxIndex)

            ' ReDim to MaxIndex gives MaxIndex + 1 cells. Every cell gets a fresh object with no
            ' left or right border, so empty cells print as blanks.
            For IntLoopCnt = 0 To ClsLoop_TotalInfo.Cls_OutData.Length - 1

                ClsLoop_TotalInfo.Cls_OutData(IntLoopCnt) = New CYRIBEX_PG_UriageSyuukeiDataInfo
                ClsLoop_TotalInfo.Cls_OutData(IntLoopCnt).Int_Boder_Left = CYRIBEX_Out_BorderStyle.Style_None
                ClsLoop_TotalInfo.Cls_OutData(IntLoopCnt).Int_Boder_Right = CYRIBEX_Out_BorderStyle.Style_None

            Next

            ' IntColData is used directly as the cell index, so the label lands at that column's
            ' position.
            ClsLoop_TotalInfo.Cls_OutData(IntColData).StrCls_OutData = StrLoop_Message

            '== 金額 ==
            ClsLoop_TotalInfo.Cls_OutData(NSDColumnsNo.Columns_Money).StrCls_OutData = IntLoop_Money.ToString("#,0")

            '== OR行と小計行が重複しないようにチェック(残す行は小計行とする(OR行を消す))
            If BlnVal_CheckBeforeEqualItem = True Then
                ' The comparison runs before the Add, so it checks the new row against the row
                ' that is currently last. The new row's own text and borders may be changed here
                ' before it is stored.
                Call CheckBeforeEqualItem(ClsRef_List, ClsLoop_TotalInfo)
            End If

            ' The sort key is Nothing, so the row keeps its place in insertion order rather than
            ' being placed by a key.
            ClsLoop_SortData = New CYRIBEXSort.Item_StringSort(Nothing, ClsLoop_TotalInfo)

            ' Creating the list here lets a first subtotal start an empty output.
            If ClsRef_List Is Nothing Then
                ClsRef_List = New ArrayList
            End If

            ClsRef_List.Add(ClsLoop_SortData)

        Catch ex As Exception
        End Try
    End Sub

#Region "検索処理関連"
    ''*************************************************************************************
    ' 機能      : データ検索、選択行をセット
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '*************************************************************************************
    Private Function Search_Denpyou(ByRef ClsRef_DenpyouAInfo As CYRIBEX_PG_SetSearchArgumentInfo) As Boolean

        ' The function stays False unless the search below reports success. An exception also
        ' leaves it False.
        Search_Denpyou = False

        Try
            Dim IntLoopCnt As Integer = 0
            Dim IntLoopCnt2 As Integer

            Dim IntLoop_Length As Integer = 0

            '== 表示するデータを取得 ==
            If IntCls_CustomerID <> 0 AndAlso _
                IntCls_CustomerTotalStyle = CYRIBEX_PG_CustomerTotalStyle.Style_Tokuisaki Then

                ' With a customer selected and per-customer totals chosen, the search uses search
                ' info 8 with three key fields. The three start and end values must line up with
                ' that search's field names.
                With ClsRef_DenpyouAInfo

                    ' SetSearchArgumentInfo reads the field names of this search number, so this
                    ' value and Cls_FileInfo must be set before it is called.
                    .IntCls_SearchInfoNo = 8

                    '== 請求年月日を設定 ==
                    '== ファイル情報設定 ==
                    .Cls_FileInfo = Cls_UriageDenpyouHeaderFileInfo

                    '== 得意先ID、請求年月日、() ==
                    IntLoop_Length = 3

                    ' The start key is the customer, the first billing date and an empty third
                    ' field. The end key is the same customer, the last billing date and
                    ' "2999/12/31" as the upper value of the third field.
                    ReDim .StrCls_StartData(IntLoop_Length - 1)
                    .StrCls_StartData(0) = CStr(IntCls_CustomerID)
                    .StrCls_StartData(1) = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", DateCls_SeikyuYMD(0), True)
                    .StrCls_StartData(2) = Nothing

                    ReDim .StrCls_EndData(IntLoop_Length - 1)
                    .StrCls_EndData(0) = CStr(IntCls_CustomerID)
                    .StrCls_EndData(1) = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", DateCls_SeikyuYMD(1), True)
                    .StrCls_EndData(2) = "2999/12/31"

                End With


                '== データ取得(INPUT) ==
                Call SetSearchArgumentInfo(ClsRef_DenpyouAInfo)

                ' These get styles must be set after SetSearchArgumentInfo, which ReDims
                ' IntCls_GetStyle to all "greater or equal". The customer field matches exactly,
                ' and the later fields are read from their start value upward.
                With ClsRef_DenpyouAInfo
                    For IntLoopCnt = 0 To .IntCls_GetStyle.Length - 1
                        Select Case IntLoopCnt
                            Case 0
                                .IntCls_GetStyle(IntLoopCnt) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_EQUAL
                            Case Else
                                .IntCls_GetStyle(IntLoopCnt) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_GT_EQUAL
                        End Select
                    Next

                    '== 終了条件の取得状態指定 ==
                    ReDim .IntCls_GetEndStyle(.IntCls_GetStyle.Length - 1)

                    ' The end condition keeps the customer field equal and bounds each later field
                    ' by "less or equal", so the read stops after the last billing date.
                    For IntLoopCnt2 = 0 To .IntCls_GetStyle.Length - 1
                        Select Case IntLoopCnt2
                            Case 0
                                .IntCls_GetEndStyle(IntLoopCnt2) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_EQUAL
                            Case Else
                                .IntCls_GetEndStyle(IntLoopCnt2) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_LT_EQUAL

                        End Select
                    Next
                End With
            Else
                '== 開始、終了のみ  ==

                With ClsRef_DenpyouAInfo

                    ' Otherwise, search info 5 is used with a single key: the billing-date range.
                    .IntCls_SearchInfoNo = 5

                    '== 請求年月日を設定 ==
                    '== ファイル情報設定 ==
                    .Cls_FileInfo = Cls_UriageDenpyouHeaderFileInfo

                    IntLoop_Length = 1

                    ReDim .StrCls_StartData(IntLoop_Length - 1)
                    .StrCls_StartData(0) = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", DateCls_SeikyuYMD(0), True)

                    ReDim .StrCls_EndData(IntLoop_Length - 1)
                    .StrCls_EndData(0) = Cls_Date.GetDay_DateFormat("yyyy/MM/dd", DateCls_SeikyuYMD(1), True)

                End With

                '== データ取得(INPUT) ==
                Call SetSearchArgumentInfo(ClsRef_DenpyouAInfo)

                With ClsRef_DenpyouAInfo

                    ' The date is read from the start date upward until the end date inclusive.
                    .IntCls_GetStyle(0) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_GT_EQUAL

                    '== 終了条件の取得状態指定 ==
                    ReDim .IntCls_GetEndStyle(.IntCls_GetStyle.Length - 1)

                    .IntCls_GetEndStyle(0) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_LT_EQUAL

                End With

            End If

            '== データ取得(SEARCH) ==
            If GetOneSearchList(ClsRef_DenpyouAInfo, 0) = False Then
                ' A False result, including a stopped or failed search, makes the function return
                ' False.
                Exit Function
            End If

            ' True means the search call returned True without an exception.
            Search_Denpyou = True

        Catch ex As Exception
        Finally
        End Try

    End Function

    ''' <summary>
    ''' 検索を中止するかどうかのフラグ
    ''' </summary>
    ''' <returns>検索中止フラグ</returns>
    ''' <remarks></remarks>
    Private Function IsStop() As Boolean
        ' Returns the form's stop flag after letting the user's clicks be processed. Search and
        ' print loops can call it repeatedly.
        Dim blnRetVal As Boolean = False
        Try
            ' DoEvents processes pending window messages, so a cancel-button click made during the
            ' long loop sets its flag before the check below.
            System.Windows.Forms.Application.DoEvents()

            '検索中止フラグが取得されており、かつ、検索中止チェックフラグが立っている場合(キャンセルボタンが押下されている場合)
            If Me.BlnCls_SearchStop = False AndAlso Me.BlnCls_SearchStopCheck = True Then
                '印刷キャンセル確認メッセージを出し中止するなら中止フラグをたてる。中止しないならチェックフラグを下ろす
                'アニメーション一旦停止
                Me.SetWaiteAnimeStop(False)
                ' The prompt appears only after cancel is pressed and before a stop is confirmed.
                ' Yes stops both the data file search and the output. The request is cleared
                ' before the prompt, so a timer tick while it is open does not open another one,
                ' and after No the prompt is not shown again until cancel is pressed again.
                Me.BlnCls_SearchStopCheck = False
                ' Yes sets both stop flags. Once BlnCls_SearchStop is True, the first condition
                ' fails, so the prompt is not repeated.
                If NSDMsgBox("出力を中止します。" & vbCrLf & "よろしいですか？", MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = Windows.Forms.DialogResult.Yes Then
                    ClsPub_DataFile.SearchStop = True       '== データ取得の中止 ==
                    Me.BlnCls_SearchStop = True             '== 印刷処理の中止 ==
                Else
                    'アニメーション再開
                    Call Me.SetWaiteAnimeStop(True)
                End If
            End If

            ' Nothing in this method clears the stop flag, so once True it stays True for every
            ' later call.
            blnRetVal = Me.BlnCls_SearchStop

        Catch ex As Exception

        Finally
        End Try

        Return blnRetVal
    End Function

    ''*************************************************************************************
    ' 機能      : データの検索を行う
    '
    ' 返り値    : なし
    '
    ' 機能説明  : 指定された条件からデータ検索を行う
    '
    ' 備考      : 
    '*************************************************************************************
    Private Function GetOneSearchList(ByRef ClsRef_AInfo As CYRIBEX_PG_SetSearchArgumentInfo, ByVal IntVal_GetCount As Integer) As Boolean

        ' Runs one data-file search with this form's row handlers attached. The result is what
        ' GetInputSearchKeyData returns, or False if an exception occurs.
        GetOneSearchList = False

        Try

            With ClsRef_AInfo

                '== イベント用既定の処理を追加 ==
                AddHandler ClsPub_DataFile.Event_SearchOneDataCheck, New NSDDataFile.SearchOneDataCheckEventHandler(AddressOf SearchOneDataCheckEventHandler)
                ' The handlers are added just for this search, so rows are delivered to this form
                ' only while it runs.
                AddHandler ClsPub_DataFile.Event_SearchGetOneData, New NSDDataFile.SearchGetOneDataEventHandler(AddressOf SearchGetOneDataEventHandler)

                Try

                    '== データ抽出(ファイルデータより抽出)  ==
                    GetOneSearchList = ClsPub_DataFile.GetInputSearchKeyData(.Cls_SearchArgumentInfo, .IntCls_GetStyle, .IntCls_GetEndStyle, .Cls_FSearchInfo, .IntCls_SearchInfoNo, .Cls_SearchKeyList, IntVal_GetCount, NSDDataFile.NSD_SEARCH_GET_STYLE_LARGE_SAMLL.STYLE_SMALL)

                Catch ex As Exception
                Finally
                    '== イベント用既定の処理を解除 ==
                    RemoveHandler ClsPub_DataFile.Event_SearchGetOneData, New NSDDataFile.SearchGetOneDataEventHandler(AddressOf SearchGetOneDataEventHandler)
                    ' Removal in Finally detaches the handlers even when the search throws, so
                    ' repeated searches do not stack handlers and fire each row twice. A new
                    ' delegate instance can remove the earlier one because .NET delegates compare
                    ' equal by target and method.
                    RemoveHandler ClsPub_DataFile.Event_SearchOneDataCheck, New NSDDataFile.SearchOneDataCheckEventHandler(AddressOf SearchOneDataCheckEventHandler)
                End Try
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' 検索引数として使用する検索情報を設定する
    ''' </summary>
    ''' <param name="ClsRef_AInfo">検索引数の設定クラス</param>
    ''' <remarks></remarks>
    Private Sub SetSearchArgumentInfo(ByRef ClsRef_AInfo As CYRIBEX_PG_SetSearchArgumentInfo, Optional BlnVal_SetEnd As Boolean = True)
        Try
            ' Index 1 holds the end key. When BlnVal_SetEnd is False, only the start key (index 0)
            ' is built.
            Dim IntWk_EndIndex As Integer = 1

            If BlnVal_SetEnd = False Then
                IntWk_EndIndex = 0
            End If

            Dim IntSearchFieldLen As Integer
            Dim ClsLoop_Data() As NSDDataFile.NSD_SEARCH_KEY_FIELDS_INFO
            Dim IntLoopCnt As Integer
            Dim Cls_UseKindKeyCode As NSDDataFile.NSD_DATA_USE_KIND
            Dim IntLoop_UseKind As Integer
            Dim Ary_SetFSearch() As Object
            Dim StrLoop_UseKind() As String

            With ClsRef_AInfo

                ' The number of key fields comes from the chosen search info. StrCls_StartData and
                ' StrCls_EndData are read by the same index, so each must have at least that many
                ' entries.
                IntSearchFieldLen = .Cls_FileInfo.SearchInfo(.IntCls_SearchInfoNo).FieldNames.Length
                .Cls_FSearchInfo = .Cls_FileInfo.SearchInfo(.IntCls_SearchInfoNo)

                '== 取得条件 ==
                ReDim .IntCls_GetStyle(IntSearchFieldLen - 1)
                ' Every field defaults to "greater or equal". Callers such as Search_Denpyou
                ' overwrite these afterwards.
                For IntLoopCnt = 0 To .IntCls_GetStyle.Length - 1
                    .IntCls_GetStyle(IntLoopCnt) = NSDDataFile.NSD_SEARCH_GET_STYLE.GET_GT_EQUAL
                Next

                '== 利用区分の取得 ==
                Cls_UseKindKeyCode = NSDDataFile.NSD_DATA_USE_KIND.USE_OK

                ' The use-kind code stays USE_OK when the file class is Nothing or has a field
                ' with the name StrPub_Field_Name_UseKind. When the field is missing, the code
                ' becomes USE_UNKNOWN.
                If .Cls_FileInfo.FileClass IsNot Nothing Then

                    Dim sLoop_UseKind As Reflection.FieldInfo = Nothing

                    ' For an array file class, only the first element's type is inspected.
                    If IsArray(.Cls_FileInfo.FileClass) = True Then
                        '== 配列の場合 ==
                        sLoop_UseKind = .Cls_FileInfo.FileClass(0).GetType.GetField(StrPub_Field_Name_UseKind)
                    Else
                        sLoop_UseKind = .Cls_FileInfo.FileClass.GetType.GetField(StrPub_Field_Name_UseKind)
                    End If

                    If sLoop_UseKind IsNot Nothing Then
                        Cls_UseKindKeyCode = NSDDataFile.NSD_DATA_USE_KIND.USE_OK

                    Else
                        Cls_UseKindKeyCode = NSDDataFile.NSD_DATA_USE_KIND.USE_UNKNOWN
                    End If
                End If

                '== 利用区分(利用可能のコード(01)、利用可能のコード(02))をセット ==
                ReDim StrLoop_UseKind(1 + IntWk_EndIndex - 1)
                ' The code is written as two digits and prefixed to every key. The end-key entry
                ' is the next code, so a code of 5 gives "05" and "06".
                StrLoop_UseKind(0) = CStr(Cls_UseKindKeyCode).PadLeft(2, "0")

                If BlnVal_SetEnd = True Then
                    StrLoop_UseKind(IntWk_EndIndex) = CStr(Cls_UseKindKeyCode + 1).PadLeft(2, "0")
                End If

                '== データをセットする ==
                ReDim ClsLoop_Data(IntWk_EndIndex)
                ' One key set is built per bound, each with one item per search field and a single
                ' search value.
                For IntLoopCnt = 0 To ClsLoop_Data.Length - 1
                    '== フィールド数分セット ==
                    ClsLoop_Data(IntLoopCnt) = New NSDDataFile.NSD_SEARCH_KEY_FIELDS_INFO
                    ReDim ClsLoop_Data(IntLoopCnt).Item(IntSearchFieldLen - 1)

                    For IntLoop_UseKind = 0 To IntSearchFieldLen - 1
                        ClsLoop_Data(IntLoopCnt).Item(IntLoop_UseKind) = New NSDDataFile.NSD_SEARCH_KEY_FIELD_INFO

                        With ClsLoop_Data(IntLoopCnt).Item(IntLoop_UseKind)

                            .FieldName = CStr(ClsRef_AInfo.Cls_FSearchInfo.FieldNames(IntLoop_UseKind).Clone)

                            ReDim .SearchData(0)

                            ' When BlnVal_SetEnd is False, IntWk_EndIndex is also 0, but Case 0
                            ' matches first, so only start data is written.
                            Select Case IntLoopCnt
                                Case 0
                                    '== 先頭データ ==
                                    .SearchData(0) = StrLoop_UseKind(IntLoopCnt)
                                    .SearchData(0) &= CloneStringValue(ClsRef_AInfo.StrCls_StartData(IntLoop_UseKind))

                                ' If StrCls_EndData is Nothing, the end items keep no search
                                ' value.
                                Case IntWk_EndIndex
                                    '== 終端データ  ==
                                    If ClsRef_AInfo.StrCls_EndData IsNot Nothing Then
                                        If String.IsNullOrEmpty(ClsRef_AInfo.StrCls_EndData(IntLoop_UseKind)) = False Then
                                            ' A field with an end value gets the start code plus
                                            ' that value. An empty end value gets only the next
                                            ' use-kind code, so that field's bound is the next
                                            ' code rather than a value.
                                            .SearchData(0) = StrLoop_UseKind(0) + CloneStringValue(ClsRef_AInfo.StrCls_EndData(IntLoop_UseKind))
                                        Else
                                            '== 利用区分の終端のみをセット ==
                                            .SearchData(0) = StrLoop_UseKind(IntLoopCnt)
                                        End If
                                    End If

                            End Select

                        End With
                    Next
                Next

                '== フィールド情報をセット ==
                ReDim Ary_SetFSearch(IntWk_EndIndex)
                '== データクラスから検索用データを設定 ==
                Ary_SetFSearch(0) = ClsPub_DataFile.SetDataClassSearchKeyData(.Cls_FileInfo, ClsLoop_Data(0))

                ' Each key set is converted into the file's search-key form, and the end key is
                ' converted only when one was built.
                If BlnVal_SetEnd = True Then
                    Ary_SetFSearch(IntWk_EndIndex) = ClsPub_DataFile.SetDataClassSearchKeyData(.Cls_FileInfo, ClsLoop_Data(IntWk_EndIndex))
                End If

                '== フィールド情報 ==
                .Cls_SearchArgumentInfo = New NSDDataFile.NSD_SEARCH_ARGUMENT_INFO
                If BlnVal_SetEnd = True Then
                    ' The start key and either the end key or Nothing are combined with the search
                    ' number and field info into the argument that GetOneSearchList passes to the
                    ' data file.
                    .Cls_SearchArgumentInfo = ClsPub_DataFile.GetArgumentInfo(.Cls_FileInfo, .IntCls_SearchInfoNo, 0, Ary_SetFSearch(0), .Cls_FSearchInfo, Ary_SetFSearch(IntWk_EndIndex), -1)
                Else
                    .Cls_SearchArgumentInfo = ClsPub_DataFile.GetArgumentInfo(.Cls_FileInfo, .IntCls_SearchInfoNo, 0, Ary_SetFSearch(0), .Cls_FSearchInfo, Nothing, -1)
                End If


            End With
        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
