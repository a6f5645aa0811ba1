' Builds one queued read entry from a slip whose values sit in the form's text boxes and check
' boxes, and appends it to the Cls_ReadData list of the given slip kind. AddDenpyoList first
' checks that at least one control holds changed input. It then counts the detail rows that carry
' text and may reserve one extra row for fixed CSV text. Next it fills the per-kind header and
' detail buffers through the matching SetControlToBuff routine, clones them out of those buffers,
' and stamps the header by reflection. Finally it wraps the copies with the source file name, seek
' points, record IDs and field-name settings. Shared fields such as IntCls_MaxMeisaiCount,
' Int64Prv_CustomerID, IntCls64_ReadDataID and IntCls64_ReadMeisaiDataID are read or written along
' the way, so their values before the call shape the entry that is built.
Option Strict Off
Option Explicit On

Imports CYRIBEX_DenpyoDataInfo
Imports CYRIBEXDataFile
Imports CYRIBEXSystemTable
Imports CYRIBEXCtrl

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 読み込んだ伝票をリストに追加する
    ''' </summary>
    ''' <param name="ClsRef_DKind">追加する所の伝票情報(結果)</param>
    ''' <param name="StrVal_FileName">追加するデータファイル名</param>
    ''' <param name="IntVal_HeaderStartPoint">追加する伝票データがあるシークポイント(開始)</param>
    ''' <param name="IntVal_HeaderEndPoint">追加する伝票データがあるシークポンイト(終了)</param>
    ''' <param name="BlnVal_GetData">有効データならTRUE</param>
    Private Sub AddDenpyoList(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                              ByVal StrVal_FileName As String, _
                              ByVal IntVal_HeaderStartPoint As Long, _
                              ByVal IntVal_HeaderEndPoint As Long, _
                              ByVal BlnVal_GetData As Boolean)

        ' An exception that the inner Catch does not handle, including one raised before the inner
        ' Try or by the message box itself, ends the call here with no message and no entry added.
        Try

            ' Holds the data-format number from GetDataTypeNo. Every GetTableFieldMaxCount call
            ' below receives it, so the field counts follow this slip's layout and not just its
            ' table.
            Dim IntVal_DenpyouKind As Integer
            ' A single loop counter shared by every loop in the method; each For header resets it,
            ' so no loop depends on the value left by an earlier one.
            Dim IntLoop_I As Integer

            ' IntCls_DenpyouKind is a shared field, not a parameter. When it is zero or negative
            ' the method returns before touching ClsRef_DKind, so nothing is added to
            ' Cls_ReadData.
            If IntCls_DenpyouKind <= 0 Then
                Exit Sub

            End If

            ' Members written with a leading dot inside this block refer to ClsRef_DKind, except
            ' inside the nested With blocks that point them at a text box, the current kind, a
            ' buffer or the new entry.
            With ClsRef_DKind

                ' Any exception from here to the Add at the end is caught and its message is
                ' shown outside a command-line run. The slip is then simply not queued. The Add is the last step, so a
                ' failure part way never leaves a half-built entry in Cls_ReadData.
                Try

                    'データ形式の取得
                    IntVal_DenpyouKind = GetDataTypeNo(ClsRef_DKind)

                    'テーブル種類の取得
                    Dim IntVal_HeaderTableNo As CYRIBEXSystemTable.TableNo = TableNo.Tbl_Unknown
                    ' Both table numbers start as Tbl_Unknown and keep that value when neither
                    ' Select below matches, for example a non-deposit kind whose Int_SaikenStyle
                    ' is none of the four listed styles. In that case the field counts are looked
                    ' up with Tbl_Unknown.
                    Dim IntVal_MeisaiTableNo As CYRIBEXSystemTable.TableNo = TableNo.Tbl_Unknown

                    '再検索タイプ取得
                    Select Case ClsRef_DKind.Int_Kind

                        ' A deposit slip always uses the deposit header and detail tables,
                        ' whatever its Int_SaikenStyle holds.
                        Case NSD_DENPYOU_KIND.D_NyukinDenpyou
                            IntVal_HeaderTableNo = TableNo.Tbl_NyukinDenpyou
                            IntVal_MeisaiTableNo = TableNo.Tbl_NyukinMeisai

                        ' Every other kind takes its header and detail table pair from its
                        ' receivable style: sales, deposit, purchase or payment, each mapped to
                        ' its own pair.
                        Case Else
                            Select Case ClsRef_DKind.Int_SaikenStyle
                                Case CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
                                    IntVal_HeaderTableNo = TableNo.Tbl_UriageDenpyou
                                    IntVal_MeisaiTableNo = TableNo.Tbl_UriageMeisai

                                Case CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                                    IntVal_HeaderTableNo = TableNo.Tbl_NyukinDenpyou
                                    IntVal_MeisaiTableNo = TableNo.Tbl_NyukinMeisai

                                Case CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                                    IntVal_HeaderTableNo = TableNo.Tbl_SiireDenpyou
                                    IntVal_MeisaiTableNo = TableNo.Tbl_SiireMeisai

                                Case CYRIBEXSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                                    IntVal_HeaderTableNo = TableNo.Tbl_SiharaiDenpyou
                                    IntVal_MeisaiTableNo = TableNo.Tbl_SiharaiMeisai

                            End Select
                    End Select


                    '有効データの場合
                    Dim BlnVal_Result As Boolean = False
                    ' Text boxes are scanned in index order, and the scan stops at the first one
                    ' that Is_ChangeInputData reports as changed. After the loop, BlnVal_Result is
                    ' True only if such a box exists; an empty Cls_TextBox array leaves it False.
                    For IntLoop_I = 0 To .Cls_TextBox.Length - 1
                        BlnVal_Result = Is_ChangeInputData(.Cls_TextBox(IntLoop_I))
                        '一つでもユーザーが入力した項目があればブレイクします!
                        If BlnVal_Result = True Then
                            Exit For

                        End If
                    Next

                    ' Check boxes are consulted only when no text box counted and the array
                    ' exists. A Nothing Cls_CheckBox skips this step instead of failing, and the
                    ' slip is then queued only if a text box counted.
                    If BlnVal_Result = False AndAlso Not .Cls_CheckBox Is Nothing Then
                        For IntLoop_I = 0 To .Cls_CheckBox.Length - 1
                            BlnVal_Result = Is_ChangeInputData(.Cls_CheckBox(IntLoop_I))
                            '一つでもユーザーが入力した項目があればブレイクします!
                            If BlnVal_Result = True Then
                                Exit For
                            End If
                        Next
                    End If

                    '一つでも内容があれば
                    If BlnVal_Result = True Then
                        ' When nothing counted, no buffers are filled and no entry is added. The
                        ' method simply returns through the Finally blocks without any message.
                        Dim IntVal_Meisai_Count As Integer = 0      '明細行数のカウント（現在取込んでいる伝票の行数を取得用）
                        Dim IntVal_Meisai_Max As Integer            '行数の最大数を計算
                        Dim IntVal_Meisai_Max_H As Integer          'ヘッダーの項目数を取得
                        Dim IntVal_Meisai_Max_M As Integer          '明細の項目数を取得
                        Dim IntVal_MeisaiRowIndex As Integer

                        IntVal_Meisai_Max = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount( _
                            IntVal_HeaderTableNo, IntVal_DenpyouKind, _
                            CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_All, _
                            CYRIBEXSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

                        ' This is the number of header text boxes. The row scan below treats every
                        ' Cls_TextBox index from this value upward as a detail-area box, so header
                        ' boxes must come first in the array.
                        IntVal_Meisai_Max_H = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount( _
                            IntVal_HeaderTableNo, IntVal_DenpyouKind, _
                            CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                            CYRIBEXSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

                        ' This is the number of text boxes in one detail row, read from the detail
                        ' table. It is the stride that turns a detail box index into a row number.
                        IntVal_Meisai_Max_M = Mdl_Common.ClsPub_SystemTableWrite.GetTableFieldMaxCount( _
                            IntVal_MeisaiTableNo, IntVal_DenpyouKind, _
                            CYRIBEXSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                            CYRIBEXSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

                        '明細の使用行数を取得
                        IntCls_MaxMeisaiCount = .Int_MaxMeisaiCount
                        ' One flag per possible detail row, sized from the slip kind's maximum row
                        ' count. IntCls_MaxMeisaiCount is stored on the form here and reused later
                        ' to size the detail record-number arrays, so this assignment must come
                        ' before that step.
                        Dim BlnVal_UseMeisaiArray(IntCls_MaxMeisaiCount - 1) As Boolean

                        ' Only detail-area boxes are walked. A box with no bound SetTextBox is
                        ' skipped. Only Nothing or empty text is ignored, so a box that holds only
                        ' spaces still marks its row as used.
                        For IntLoop_I = IntVal_Meisai_Max_H To .Cls_TextBox.Length - 1
                            With .Cls_TextBox(IntLoop_I)
                                If .SetTextBox Is Nothing = False Then
                                    '入力されていれば出力行を使用
                                    If Not String.IsNullOrEmpty(.SetTextBox.Text) Then
                                        ' The row number is the offset into the detail area
                                        ' divided by the boxes per row, truncated by Fix. With 10
                                        ' header boxes and 8 per row, box 27 gives (27 - 10) / 8 =
                                        ' 2.125, so row 2. Boxes 10 to 17 all fall in row 0.
                                        IntVal_MeisaiRowIndex = Fix((IntLoop_I - IntVal_Meisai_Max_H) / IntVal_Meisai_Max_M)
                                        BlnVal_UseMeisaiArray(IntVal_MeisaiRowIndex) = True
                                    End If
                                End If
                            End With
                        Next

                        '伝票の明細行数を取得
                        For IntLoop_I = 0 To BlnVal_UseMeisaiArray.Length - 1
                            ' This counts used rows; it does not find the last used row. Input in
                            ' rows 0 and 3 alone gives a count of 2, and later steps use that
                            ' count as the number of detail entries.
                            If BlnVal_UseMeisaiArray(IntLoop_I) = True Then
                                IntVal_Meisai_Count += 1
                            End If
                        Next

                        Dim StrVal_FileData_Header As Object = Nothing
                        Dim StrVal_FileData_Meisai() As Object = Nothing
                        ' This is the number of detail rows the CSV output allows for this slip,
                        ' as returned by GetMeisaiMaxGyouCount.
                        Dim IntVal_CsvMeisaiMaxGyouCount As Integer

                        'csvに書き出しを行う行数
                        '明細行上側固定・明細行数可変データ作成
                        IntVal_CsvMeisaiMaxGyouCount = GetMeisaiMaxGyouCount(ClsRef_DKind)
                        Dim BlnVal_Csv_Space As Boolean = False

                        ' When the CSV settings ask for a spacer row and the counted rows leave
                        ' room, one extra row is added for fixed text. For example, 3 used rows
                        ' against a capacity of 5 becomes 4, and row index 3 later receives the
                        ' Str_SetMeisaiSpace values. At full capacity, such as 5 of 5, no row is
                        ' added and BlnVal_Csv_Space stays False.
                        If ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Bln_SetMeisaiSpace = True AndAlso
                            IntVal_Meisai_Count < IntVal_CsvMeisaiMaxGyouCount Then
                            BlnVal_Csv_Space = True
                            IntVal_Meisai_Count += 1
                        End If

                        '請求日設定処理
                        If Int64Prv_CustomerID <> 0 Then
                            ' When a customer ID is already held, the billing date is refreshed
                            ' through the lost-focus handler of the billing-check box. That box
                            ' belongs to Cls_NowDenpyouKind, the kind currently shown, not to
                            ' ClsRef_DKind.
                            With Cls_NowDenpyouKind
                                TextBox_LostFocus_Sub(.Cls_TextBox(.IntCls_SeikyuCheckDayIndex))
                            End With
                        Else
                            ' With no customer ID held, this branch runs only if the slip kind has
                            ' a billing-check box (index not -1). The customer ID is then read
                            ' from the Tag of the customer box and used for SetSeikyuDay.
                            If ClsRef_DKind.IntCls_SeikyuCheckDayIndex <> -1 Then
                                'インデックスＩＤのセット
                                Select Case ClsRef_DKind.Int_Kind
                                    ' Every listed kind places its customer box at index 1. For a
                                    ' kind not listed here, IntPrv_CustomerIndexNo keeps whatever
                                    ' value it held before this call.
                                    Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Kagu
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Kashi
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Gyousai
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Type_C
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Type_E
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Sports
                                        IntPrv_CustomerIndexNo = 1
                                    Case NSD_DENPYOU_KIND.D_Turnaround
                                        IntPrv_CustomerIndexNo = 1

                                End Select

                                ' The ID is placed in the shared Int64Prv_CustomerID only around
                                ' the SetSeikyuDay call and is cleared to 0 right after. A later
                                ' call therefore starts in this no-ID branch again.
                                Int64Prv_CustomerID = ConvertInt64(ClsRef_DKind.Cls_TextBox(IntPrv_CustomerIndexNo).SetTextBox.Tag)
                                SetSeikyuDay(ClsRef_DKind.Cls_TextBox(ClsRef_DKind.IntCls_SeikyuCheckDayIndex))
                                Int64Prv_CustomerID = 0
                            End If
                        End If

                        ' The kind that drives the buffer fill comes from the combo box selection,
                        ' not from ClsRef_DKind.Int_Kind, so the two can differ. The counterpart
                        ' slip-number field choice further down reads the same selection.
                        Dim IntVal_UriageDenpyouKind As NSD_DENPYOU_KIND = CType(Cmb_DenpyouKind.SelectedItem, NSD_DenpyouKindCtrlInfo).Int_Kind

                        '各伝票ごとの売上データフィールドにデータをセット
                        Select Case IntVal_UriageDenpyouKind
                            ' Every case follows the same pattern. SetControlToBuff fills the
                            ' kind's shared header and detail buffers from the controls, the
                            ' second customer link number takes the first, and the customer name
                            ' comes from the customer-name box. The header and rows are then
                            ' cloned out of the buffers. For a kind not listed, both result
                            ' variables stay Nothing.
                            Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                'データをセット
                                SetControlToBuff_Hyakaten01(ClsPub_UriageDenpyou_Header_Hyakaten01_FileData, _
                                                            ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData)

                                With ClsPub_UriageDenpyou_Header_Hyakaten01_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Hyakaten01_FileData.Clone

                                ' The detail array holds exactly IntVal_Meisai_Count entries,
                                ' spacer row included, and buffer rows 0 to count-1 are taken in
                                ' order. A slip counted only through header boxes gives a count of
                                ' 0, an empty array, and no row loop.
                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData(IntLoop_I)
                                        ' Line numbers are rewritten 1-based from each row's
                                        ' position in the array, so they always run from 1 to the
                                        ' row count.
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    ' SetGoodsReadNo runs before the row is cloned, so any change
                                    ' it makes to this buffer row is carried into the stored copy.
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Hyakaten 01, both spacer texts go into Str_Field_A,
                                        ' joined by vbNewLine, and only on the added last row.
                                        ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData(IntLoop_I).Str_Field_A = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01 & vbNewLine & ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If

                                    ' The stored row is the Clone result, not the buffer row
                                    ' itself, which the next slip's SetControlToBuff call fills
                                    ' again.
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                'データをセット
                                SetControlToBuff_Hyakaten02(ClsPub_UriageDenpyou_Header_Hyakaten02_FileData, _
                                                            ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData)
                                With ClsPub_UriageDenpyou_Header_Hyakaten02_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With
                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Hyakaten02_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Hyakaten 02, the joined spacer texts go into
                                        ' Str_GoodsCode instead of a name field.
                                        ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData(IntLoop_I).Str_GoodsCode = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01 & vbNewLine & ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Kagu
                                'データをセット
                                SetControlToBuff_Kagu(ClsPub_UriageDenpyou_Header_Kagu_FileData, _
                                                      ClsPub_UriageDenpyou_Meisai_Kagu_FileData)

                                With ClsPub_UriageDenpyou_Header_Kagu_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With
                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Kagu_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Kagu, the spacer texts are split: the first goes
                                        ' into Str_HinName and the second into Str_Kikaku, with no
                                        ' line break.
                                        ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01
                                        ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntLoop_I).Str_Kikaku = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Kashi
                                'データをセット
                                SetControlToBuff_Kashi(ClsPub_UriageDenpyou_Header_Kashi_FileData, _
                                                       ClsPub_UriageDenpyou_Meisai_Kashi_FileData)

                                With ClsPub_UriageDenpyou_Header_Kashi_FileData
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text

                                    ' For Kashi, the second link number prefers Str_1Code and
                                    ' falls back to Str_CustomerLinkNo only when Str_1Code is
                                    ' Nothing or empty. The customer name is set before this
                                    ' choice.
                                    If Not String.IsNullOrEmpty(.Str_1Code) Then
                                        .Str_Customer_LinkNo2 = .Str_1Code
                                    Else
                                        .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    End If

                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Kashi_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Kashi, only one spacer text is written into
                                        ' Str_HinName: the first when it is non-empty, otherwise
                                        ' the second.
                                        If Not String.IsNullOrEmpty(ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01) Then
                                            ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01
                                        Else
                                            ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                        End If
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Gyousai
                                'データをセット
                                SetControlToBuff_Gyousai(ClsPub_UriageDenpyou_Header_Gyousai_FileData, _
                                                         ClsPub_UriageDenpyou_Meisai_Gyousai_FileData)

                                With ClsPub_UriageDenpyou_Header_Gyousai_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Gyousai_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Gyousai_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Gyousai, the two spacer texts are joined by a line
                                        ' break in Str_HinName.
                                        ClsPub_UriageDenpyou_Meisai_Gyousai_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01 & vbNewLine & ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Gyousai_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Type_C
                                'データをセット
                                SetControlToBuff_TypeC(ClsPub_UriageDenpyou_Header_TypeC_FileData, _
                                                       ClsPub_UriageDenpyou_Meisai_TypeC_FileData)

                                With ClsPub_UriageDenpyou_Header_TypeC_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_TypeC_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_TypeC_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Type C, the two spacer texts are joined by a line
                                        ' break in Str_HinName, as for Gyousai.
                                        ClsPub_UriageDenpyou_Meisai_TypeC_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01 & vbNewLine & ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_TypeC_FileData(IntLoop_I).Clone
                                Next
                            Case NSD_DENPYOU_KIND.D_Type_E
                                'データをセット
                                SetControlToBuff_TypeE(ClsPub_UriageDenpyou_Header_TypeE_FileData, _
                                                       ClsPub_UriageDenpyou_Meisai_TypeE_FileData)

                                With ClsPub_UriageDenpyou_Header_TypeE_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_TypeE_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_TypeE_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Type E, the joined spacer texts go into Str_OderNo
                                        ' rather than a goods-name field.
                                        ClsPub_UriageDenpyou_Meisai_TypeE_FileData(IntLoop_I).Str_OderNo = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01 & vbNewLine & ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_TypeE_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Sports
                                'データをセット
                                SetControlToBuff_Sports(ClsPub_UriageDenpyou_Header_Sports_FileData, _
                                                       ClsPub_UriageDenpyou_Meisai_Sports_FileData)

                                With ClsPub_UriageDenpyou_Header_Sports_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With

                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Sports_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Sports, the spacer texts are split: the first goes
                                        ' into Str_HinName and the second into Str_HinBan.
                                        ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01
                                        ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntLoop_I).Str_HinBan = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntLoop_I).Clone
                                Next

                            Case NSD_DENPYOU_KIND.D_Turnaround
                                'データをセット
                                SetControlToBuff_Turnaround(ClsPub_UriageDenpyou_Header_Turnaround_FileData, _
                                                       ClsPub_UriageDenpyou_Meisai_Turnaround_FileData)

                                With ClsPub_UriageDenpyou_Header_Turnaround_FileData
                                    .Str_Customer_LinkNo2 = .Str_CustomerLinkNo
                                    .Str_CustomerName = ClsRef_DKind.Cls_TextBoxCustomerName.SetTextBox.Text
                                End With
                                '書込前にデータのID割当を行えるようにするためにコピー
                                StrVal_FileData_Header = ClsPub_UriageDenpyou_Header_Turnaround_FileData.Clone

                                ReDim StrVal_FileData_Meisai(IntVal_Meisai_Count - 1)

                                'データをセット
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    With ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntLoop_I)
                                        .Str_GyouNo = (IntLoop_I + 1).ToString
                                    End With
                                    SetGoodsReadNo(True, ClsRef_DKind, IntLoop_I, IntVal_UriageDenpyouKind)

                                    '最終行の追加行に固定値を追加します。
                                    If BlnVal_Csv_Space AndAlso IntLoop_I = StrVal_FileData_Meisai.Length - 1 Then
                                        ' For Turnaround, the spacer texts are split: the first
                                        ' goes into Str_HinName and the second into Str_Kikaku, as
                                        ' for Kagu.
                                        ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntLoop_I).Str_HinName = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace01
                                        ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntLoop_I).Str_Kikaku = ClsRef_DKind.Cls_Read_FileInfo.Cls_Csv_Info.Str_SetMeisaiSpace02
                                    End If
                                    StrVal_FileData_Meisai(IntLoop_I) = ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntLoop_I).Clone
                                Next
                        End Select

                        ' The header is typed Object here, so the print flag is set by field name
                        ' through reflection. GetField returns Nothing when no public field has
                        ' that exact name, and SetValue then throws into the Catch below. When the
                        ' setting is off, the flag keeps the buffer's value.
                        If ClsPub_PgInfo.Cls_SystemInfo.Bln_ChangeWriteNewPrintData = True Then
                            'summaryから取込んだ場合は印字済みフラグを０に初期化する.
                            StrVal_FileData_Header.GetType.GetField("Str_DenpyouPrint").SetValue(StrVal_FileData_Header, "0")
                        End If

                        ' Every queued header is marked as input data through the same by-name
                        ' lookup, whichever kind it came from.
                        StrVal_FileData_Header.GetType.GetField("Int_DenpyouWriteStyle").SetValue(StrVal_FileData_Header, NSD_DenpyoDataInfo.NSD_DENPYOU_WRITE_DATA_STYLE.STYLE_INPUT_DATA)

                        'リストに追加
                        ClsPub_DataFile.NOTSET_ERR_SUCCESS = True
                        ' The data-file error state and its success flag are reset before the
                        ' entry is built, so an error left by an earlier operation is not seen as
                        ' belonging to this slip.
                        ClsPub_DataFile.ErrNo = NSD_DATAFILE_ERROR_NO.ERR_SUCCESS

                        Dim ClsVal_ReadData As NSD_PG_OneReadDenpyouInfo = New NSD_PG_OneReadDenpyouInfo

                        With ClsVal_ReadData
                            ' The caller's valid-data flag, start and end seek points, and file
                            ' name are stored as given, without checks.
                            .Bln_GetData = BlnVal_GetData
                            .Int64_HeaderStartPoint = IntVal_HeaderStartPoint
                            .Int64_HeaderEndPoint = IntVal_HeaderEndPoint
                            .Str_DataFileName = StrVal_FileName

                            .Cls_DenpyouDataInfo = New NSD_DENPYOU_DATA_STYLE_INFO
                            With .Cls_DenpyouDataInfo

                                ' The header side uses one-element arrays: the header copy, its
                                ' record number from the shared IntCls64_ReadDataID, and the
                                ' header file number of ClsRef_DKind.
                                .Cls_HeaerData = New Object(0) {}
                                .Cls_HeaerData(0) = StrVal_FileData_Header
                                .Int64_HeaderRecodeNo = New Long(0) {}
                                .Int64_HeaderRecodeNo(0) = IntCls64_ReadDataID
                                .Int_HeaderFileNo = New NSD_FILE_NO(0) {}
                                .Int_HeaderFileNo(0) = ClsRef_DKind.Int_HeaderFileNo
                                ' The entry is described as a header with detail rows. The
                                ' header's detail-ID field is named by
                                ' StrPub_Field_Name_DenpyouMeisaiID, and the slip-number field by
                                ' StrPub_Field_Name_JisyaDenpyouNo.
                                .Int_DataStyle = NSD_DENPYOU_DATA_STYLE.STYLE_HEAD_MEISAI
                                .Str_DenpyouNoField = StrPub_Field_Name_JisyaDenpyouNo
                                .Str_HeaderMeisaiId_Field = StrPub_Field_Name_DenpyouMeisaiID
                                ' The slip-number style and the name of its year-month field are
                                ' both taken from Cls_DenpyouNoInfo as it stands at this call.
                                .Int_DenpyouNoStyle = Cls_DenpyouNoInfo.Int_DenpyoNoStyle
                                .Str_DenpyouNoStyleYMField = Cls_DenpyouNoInfo.GetYmdFieldName

                                ' This starts as Nothing and stays Nothing for a deposit slip or
                                ' for any selected kind not listed below.
                                .Str_Aitesaki_DenpyouNo_Field = Nothing

                                '相手先伝票NO配列
                                Select Case CType(Cmb_DenpyouKind.SelectedItem, NSD_DenpyouKindCtrlInfo).Int_Kind
                                    Case NSD_DENPYOU_KIND.D_NyukinDenpyou
                                        '入金伝票にはなし
                                    Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                        ' Most sales kinds name a single counterpart slip-number
                                        ' field, Str_AitesakiDenpyouNo.
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Kagu
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Kashi

                                        ' Kashi names two fields. The first depends on the
                                        ' billing-target day of the purchase day layer:
                                        ' DAY_Tougetsu selects Str_ShiireDenpyouNo, and any other
                                        ' value selects Str_OroshiDenpyouNo. The second is always
                                        ' Str_AitesakiDenpyouNo.
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(1)
                                        Select Case ClsPub_PgInfo.Cls_SystemInfo.Cls_DayPcDateInfo(CYRIBEX_SYSTEM_INFO_PC_DAY_LAYER_INFO.PC_Day_Purchase).Int_SeikyuTaisyouDay
                                            Case CYRIBEX_SEIKYU_TAISYOU_DAY.DAY_Tougetsu
                                                .Str_Aitesaki_DenpyouNo_Field(0) = "Str_ShiireDenpyouNo"
                                            Case Else
                                                .Str_Aitesaki_DenpyouNo_Field(0) = "Str_OroshiDenpyouNo"
                                        End Select
                                        .Str_Aitesaki_DenpyouNo_Field(1) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Gyousai
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Type_C
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Type_E
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"

                                    Case NSD_DENPYOU_KIND.D_Sports
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                    Case NSD_DENPYOU_KIND.D_Turnaround
                                        ReDim .Str_Aitesaki_DenpyouNo_Field(0)

                                        .Str_Aitesaki_DenpyouNo_Field(0) = "Str_AitesakiDenpyouNo"
                                End Select
                                ' The three counterpart-number auto-setting values are copied from
                                ' system info as they stand now. Later changes to the settings do
                                ' not reach an entry that is already queued.
                                .Bln_Aitesaki_DenpyouNoAutoSetting = ClsPub_PgInfo.Cls_SystemInfo.Bln_DenpyouNoAutoSetting
                                .Int_Aitesaki_DenpyouNoAutoSettingKetaNo = ClsPub_PgInfo.Cls_SystemInfo.Int_DenpyouNoAutoSettingKetaNo
                                .Bln_Aitesaki_DenpyouNoAutoSettingZero = ClsPub_PgInfo.Cls_SystemInfo.Bln_DenpyouNoAutoSettingZero

                                If IntCls32_HeaderChangeCount Is Nothing = False Then
                                    ' The change counts are stored as an array clone, so later
                                    ' writes to the shared array do not alter the queued entry.
                                    ' When the shared array is Nothing, the entry keeps whatever
                                    ' default its class gives.
                                    .Int32_HeaderChangeCount = CType(IntCls32_HeaderChangeCount.Clone, Integer())
                                End If

                                '明細部データを設定
                                ReDim .Cls_MeisaiData(StrVal_FileData_Meisai.Length - 1)
                                ' The cloned rows are moved element by element into
                                ' Cls_MeisaiData, so its length equals IntVal_Meisai_Count, spacer
                                ' row included.
                                For IntLoop_I = 0 To StrVal_FileData_Meisai.Length - 1
                                    .Cls_MeisaiData(IntLoop_I) = StrVal_FileData_Meisai(IntLoop_I)
                                Next

                                ' ReDim Preserve resizes the shared detail-ID array to the maximum
                                ' row count and keeps the existing IDs. For example, 4 IDs against
                                ' a maximum of 6 become those 4 followed by two zeros, and 8 IDs
                                ' are cut to 6.
                                ReDim Preserve IntCls64_ReadMeisaiDataID(Me.IntCls_MaxMeisaiCount - 1)
                                ReDim .Int64_MeisaiRecodeNo(Me.IntCls_MaxMeisaiCount - 1)
                                ' Record numbers are copied for every possible row, not just the
                                ' used ones. Int64_MeisaiRecodeNo can therefore be longer than
                                ' Cls_MeisaiData: with a maximum of 6 and 3 used rows, it holds 6
                                ' entries against 3 detail rows.
                                For IntLoop_I = 0 To .Int64_MeisaiRecodeNo.Length - 1
                                    .Int64_MeisaiRecodeNo(IntLoop_I) = IntCls64_ReadMeisaiDataID(IntLoop_I)
                                Next

                                If IntCls32_MeisaiChangeCount Is Nothing = False Then
                                    ' The detail change counts are cloned only when present, the
                                    ' same way as the header change counts above.
                                    .Int32_MeisaiChangeCount = CType(IntCls32_MeisaiChangeCount.Clone, Integer())
                                End If

                                '明細部用ファイルを設定
                                .Int_MeisaiFileNo = New NSD_FILE_NO(0) {}
                                ' The detail file number comes from ClsRef_DKind as a one-element
                                ' array, matching the header file number.
                                .Int_MeisaiFileNo(0) = ClsRef_DKind.Int_MeisaiFileNo

                                .Str_MeisaiHeaderId_Field = StrPub_Field_Name_DenpyouAtamagakiID
                                ' Detail rows name their header-ID field through
                                ' StrPub_Field_Name_DenpyouAtamagakiID, and the link style
                                ' STYLE_HEAD_DATA_IN_MEISAI_ID is paired with that field.
                                .Int_HeaderMeisaiLinkStyle = NSDDataFile.NSD_DENPYOU_DATA_LINK_STYLE.STYLE_HEAD_DATA_IN_MEISAI_ID

                            End With
                        End With

                        '配列最後尾へ追加
                        ClsRef_DKind.Cls_ReadData.Add(ClsVal_ReadData)

                    End If

                Catch ex As Exception
                    If Not Mdl_NSDSystemCommonInformation.BlnPub_Command_Run Then NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
                Finally
                End Try

            End With

        Catch ex As Exception
        End Try

    End Sub
End Class
