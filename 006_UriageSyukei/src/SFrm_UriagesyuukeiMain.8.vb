' Exports the grouped sales totals held in Cls_GroupTotalList to a new Excel worksheet, and also
' holds the form's progress-bar, wait-animation, search-stop and menu handlers.
' OutSearchDataToExcel drives the export: it counts the rows, starts Excel through NSDExcel, names
' the sheet with GetOutName and writes the heading row with SetOutTitle. It then pastes each group
' as one block with OutPasteDataToExcel and, when RB_Ornament02 is checked, draws per-cell borders
' with OutKeisen and finishes with OutOrning. IsStop is polled between steps, and a stop changes
' the flags passed to the cleanup calls. The stop handlers share BlnCls_SearchStopCheck,
' BlnCls_SearchStop and ClsPub_DataFile.SearchStop, so a pending stop request becomes a confirmed
' stop only after a Yes/No prompt.
Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form


#Region "Excel出力"

    ''' <summary>
    ''' Excel出力(売上集計表)
    ''' </summary>
    ''' <returns>True：正常終了、False：エラー</returns>
    Private Function OutSearchDataToExcel() As Boolean
        ' The result stays False until the export completes, so every early exit or swallowed
        ' exception reports failure.
        OutSearchDataToExcel = False

        Dim BlnWk_Result As Boolean
        Dim ClsWk_Date As NSDDate.NSDDateCheck      '日付ｸﾗｽ

        Dim IntWk_GtListIdx As Integer              'ｸﾞﾙｰﾌﾟ集計ﾘｽﾄのﾙｰﾌﾟｶｳﾝﾀｰ
        Dim IntWk_OutputLine As Integer             '現在何行目のデータを出力しているかを示す（ﾀｲﾄﾙ行は数に入れない）
        Dim IntWk_ListCount As Integer              '全ﾘｽﾄの数（ﾀｲﾄﾙ行は数に入れない）
        Dim IntWk_TotalListIdx As Integer
        Dim IntWk_DataIdx As Integer
        Dim IntWk_OutDataIdx As Integer
        Dim IntWk_RowsIdx As Integer
        Dim IntWk_ENDLine As Integer
        Dim IntWk_KeisenLineTop As Integer

        Dim objWorkSheet As Object
        Dim objWorkBook As Object
        Dim StrWk_Filename As String
        Dim objOutData(,) As Object

        Dim ObjWk_TotalData As NSDSort.Item_StringSort
        Dim ClsWk_OutData As NSD_PG_UriageSyuukeiInfo
        Dim RowWrk_Data As DataGridViewRow
        Try
            IntWk_OutDataIdx = 0
            IntWk_GtListIdx = 0
            IntWk_RowsIdx = 0
            ClsWk_Date = New NSDDate.NSDDateCheck
            IntWk_ListCount = 0
            ' Totals the rows of all groups first, skipping groups that are Nothing or empty; a
            ' stop here leaves through the outer Finally, which still clears the status label and
            ' progress bar.
            For IntWk_GtListIdx = 0 To Cls_GroupTotalList.Length - 1
                If IsStop() = True Then
                    Exit Function
                End If
                If Not (Cls_GroupTotalList(IntWk_GtListIdx) Is Nothing) AndAlso Cls_GroupTotalList(IntWk_GtListIdx).Count > 0 Then
                    IntWk_ListCount += Cls_GroupTotalList(IntWk_GtListIdx).Count
                End If
            Next IntWk_GtListIdx

            ' The Using block disposes the Excel wrapper even when an inner step exits early or
            ' throws.
            Using Excel As New NSDExcel

                objWorkBook = Nothing
                objWorkSheet = Nothing
                StrWk_Filename = Nothing
                objOutData = Nothing

                Try

                    ' The timestamped name becomes the worksheet name.
                    Call GetOutName(StrWk_Filename)         'ファイル名取得

                    Call SetStatusLabel("Excel起動中...")
                    ' Each failed step shows a message and uses Exit Try, so control passes
                    ' straight to the Finally that ends Excel.
                    If Excel.LoadExcel(0) = False Then
                        Call Mdl_Msg.NSDMsgBox("Excelの起動に失敗しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                        Exit Try
                    End If

                    If IsStop() = True Then
                        Exit Try
                    End If

                    Call SetStatusLabel("ワークブックの作成中...")
                    If Excel.CreateWorkBook(objWorkBook, objWorkSheet, NSDExcel.XlWBATemplate.xlWBATWorksheet) = False Then
                        Call Mdl_Msg.NSDMsgBox("ワークブックの作成に失敗しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                        Exit Try
                    End If

                    If IsStop() = True Then
                        Exit Try
                    End If

                    Try

                        'シート名の設定
                        objWorkSheet.Name = StrWk_Filename
                        Call SetStatusLabel("タイトルの設定中...")
                        If SetOutTitle(Excel, objWorkSheet) = False Then
                            Call Mdl_Msg.NSDMsgBox("出力項目のタイトルが設定できません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                            Exit Try
                        End If

                        If IsStop() = True Then
                            Exit Try
                        End If

                        ReDim objOutData(IntWk_ListCount - 1, NSDColumnsNo.Columns_Money)

                        IntWk_DataIdx = 0
                        IntWk_OutputLine = 0
                        ' IntWk_ENDLine holds the last sheet row written so far; it starts at 1
                        ' because row 1 holds the titles, so the first data block begins on row 2.
                        IntWk_ENDLine = 1
                        Call SetStatusLabel("データの設定中...")
                        ' Groups are written one after another with no blank rows between them;
                        ' for example, groups of 3 and 2 rows land on sheet rows 2-4 and 5-6.
                        For IntWk_TotalListIdx = 0 To Cls_GroupTotalList.Length - 1

                            If Not (Cls_GroupTotalList(IntWk_TotalListIdx) Is Nothing) AndAlso Cls_GroupTotalList(IntWk_TotalListIdx).Count > 0 Then

                                ' The buffer is sized to the current group only, so each group
                                ' goes to the sheet as its own single block paste.
                                ReDim objOutData(Cls_GroupTotalList(IntWk_TotalListIdx).Count - 1, NSDColumnsNo.Columns_Money)

                                IntWk_RowsIdx = 0
                                IntWk_DataIdx = 0
                                For i As Integer = 0 To Cls_GroupTotalList(IntWk_TotalListIdx).Count - 1
                                    If IsStop() = True Then
                                        Exit Try
                                    End If

                                    ' Each list entry wraps an NSD_PG_UriageSyuukeiInfo in its
                                    ' Data property; the loop copies the already-formatted display
                                    ' string of every column from Columns_GroupName through
                                    ' Columns_Money into one buffer row.
                                    ObjWk_TotalData = CType(Cls_GroupTotalList(IntWk_TotalListIdx).Item(i), NSDSort.Item_StringSort)
                                    ClsWk_OutData = CType(ObjWk_TotalData.Data, NSD_PG_UriageSyuukeiInfo)
                                    RowWrk_Data = New DataGridViewRow
                                    For j As NSDColumnsNo = NSDColumnsNo.Columns_GroupName To NSDColumnsNo.Columns_Money
                                        objOutData(IntWk_RowsIdx, j) = ClsWk_OutData.Cls_OutData(j).StrCls_OutData
                                    Next j
                                    IntWk_RowsIdx += 1
                                    IntWk_DataIdx += 1
                                Next i

                                ' Keeps the row just before this block, because the paste call
                                ' advances IntWk_ENDLine to the block's last row; adding 1 gives
                                ' the block's first row for the borders.
                                IntWk_KeisenLineTop = IntWk_ENDLine
                                Call OutPasteDataToExcel(Excel, objWorkSheet, IntWk_ENDLine, IntWk_DataIdx, objOutData)

                                If IsStop() = True Then
                                    Exit Try
                                End If

                                '罫線
                                If RB_Ornament02.Checked = True Then
                                    Call OutKeisen(Excel, objWorkSheet, IntWk_KeisenLineTop + 1, Cls_GroupTotalList(IntWk_TotalListIdx))
                                End If

                            End If
                        Next IntWk_TotalListIdx

                        ' Outer frame, heading shading and print titles are added only after all
                        ' groups and their cell borders are in place.
                        If RB_Ornament02.Checked = True Then
                            Call SetStatusLabel("装飾処理中...")

                            If OutOrning(Excel, objWorkSheet) = False Then
                                Call Mdl_Msg.NSDMsgBox("装飾処理に失敗しました。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing)
                                Exit Try
                            End If
                        End If

                        ' Column widths are fitted after all data is written, and only then is
                        ' Excel shown to the user.
                        Call Excel.AutoFit(objWorkSheet, NSDExcel.AUTOFIT_STYLE.COL)
                        Call Excel.Visible(True)

                        BlnWk_Result = True

                    Catch ex As Exception
                    Finally
                        ' A stop and a normal finish pass different flags to Close; on a normal
                        ' finish the export result is passed on.
                        If IsStop() = True Then
                            Call Excel.Close(objWorkBook, objWorkSheet, True, True)         '終了処理
                        Else
                            Call Excel.Close(objWorkBook, objWorkSheet, BlnWk_Result, False)         '終了処理
                        End If
                    End Try

                    ' The function value must be set here, before the outer Finally, because
                    ' ExcelEnd receives its negation; if an exception skips this line, the value
                    ' stays False.
                    OutSearchDataToExcel = BlnWk_Result

                Catch ex As Exception
                Finally
                    If IsStop() = True Then
                        Call Excel.ExcelEnd(True, True, True)          'Excel終了
                    Else
                        Call Excel.ExcelEnd(Not OutSearchDataToExcel, True, False)          'Excel終了
                    End If
                End Try

            End Using

        Catch ex As Exception
        Finally
            ClsWk_Date = Nothing
            ToolStripStatusLabel1.Text = ""
            ' Runs on every exit path, including a stop during the row count, so the status bar
            ' and progress bar are always reset.
            PBar_Out.Value = PBar_Out.Minimum
        End Try
    End Function

    ''' <summary>
    ''' 出力ファイル名取得
    ''' </summary>
    ''' <param name="StrRef_Name">ファイル名</param>
    Private Sub GetOutName(ByRef StrRef_Name As String)
        Try
            ' The name is this fixed prefix followed by the 14-digit current timestamp, 19
            ' characters in total, which fits Excel's 31-character sheet-name limit.
            StrRef_Name = "売上集計表"
            Dim ClsWk_Date As New NSDDate

            Try
                ' If formatting fails, the exception is swallowed and the name stays as the bare
                ' prefix.
                StrRef_Name &= ClsWk_Date.DateFormat(Now, "yyyyMMddHHmmss")
            Catch ex As Exception
            Finally
                ClsWk_Date = Nothing
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the row-1 headings and sets number format and alignment for each output column; the
    ''' sheet column is the enum value plus one.
    ''' </summary>
    Private Function SetOutTitle(ByRef ClsRef_Excel As NSDExcel, ByRef ObjRef_Sheet As Object) As Boolean
        SetOutTitle = False
        Try

            Dim StrWk_Title As String
            Dim BlnWk_Result As Boolean
            Dim StrWk_Type As String
            Dim EnmWk_HAlign As NSDExcel.XlHAlign
            Dim EnmWK_VAlign As NSDExcel.XlVAlign
            Dim StrWK_A1Coord As String

            For EnmWk_ColNo As Dialog_UriagesyuukeiOutData.NSDColumnsNo = Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_GroupName To Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_Money
                StrWk_Title = Nothing
                BlnWk_Result = False
                StrWk_Type = Nothing
                EnmWk_HAlign = NSDExcel.XlHAlign.xlHAlignLeft
                EnmWK_VAlign = NSDExcel.XlVAlign.xlVAlignCenter

                Select Case EnmWk_ColNo
                    Case Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_GroupName
                        StrWk_Title = "グループ名"
                    Case Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_SeikyuDay
                        ' The two middle columns trade headings according to the selected pattern:
                        ' the column flagged here is titled 〆日, and the other one falls through to
                        ' the customer-style title below.
                        Select Case Cmb_Pattern.SelectedIndex
                            Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer      '得意先集計
                                BlnWk_Result = True
                            ' With this pattern the SeikyuDay column gets no 〆日 flag and so takes
                            ' the customer heading; for example, with Style_Chain it reads チェーン店
                            ' while the CustomerName column reads 〆日.
                            Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay      '請求先集計
                        End Select
                    Case Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_CustomerName
                        Select Case Cmb_Pattern.SelectedIndex
                            Case NSD_PG_OutColNo.ColNo_Group_SeikyuDay_Customer      '得意先集計
                            Case NSD_PG_OutColNo.ColNo_Group_Customer_SeikyuDay      '請求先集計
                                BlnWk_Result = True
                        End Select
                    Case Dialog_UriagesyuukeiOutData.NSDColumnsNo.Columns_Money
                        StrWk_Title = "金額"
                        ' "@" is Excel's text number format, so amounts keep the exact strings
                        ' copied from the list; they are also right-aligned to read as figures.
                        StrWk_Type = "@"
                        EnmWk_HAlign = NSDExcel.XlHAlign.xlHAlignRight
                End Select

                If BlnWk_Result = True Then
                    StrWk_Title = "〆日"
                ElseIf StrWk_Title Is Nothing Then
                    ' Reached for any column without a fixed title, including both middle columns
                    ' when the pattern matches neither case; an unmatched style leaves the heading
                    ' empty.
                    Select Case IntCls_CustomerTotalStyle
                        Case NSD_PG_CustomerTotalStyle.Style_Tokuisaki
                            StrWk_Title = "得意先"
                        Case NSD_PG_CustomerTotalStyle.Style_Seikyusaki
                            StrWk_Title = "一次店"
                        Case NSD_PG_CustomerTotalStyle.Style_3Jiten
                            StrWk_Title = "三次店"
                        Case NSD_PG_CustomerTotalStyle.Style_Otodoke
                            StrWk_Title = "お届先"
                        Case NSD_PG_CustomerTotalStyle.Style_Chain
                            StrWk_Title = "チェーン店"
                    End Select
                End If

                StrWK_A1Coord = ClsRef_Excel.A1CoordString(EnmWk_ColNo + 1, 1, 0, 0)
                ObjRef_Sheet.Range(ClsRef_Excel.A1CoordString(EnmWk_ColNo + 1, 1, 0, 0)).Value = StrWk_Title

                If Not String.IsNullOrEmpty(StrWk_Type) Then
                    ' Format and alignment are applied through the coordinate built with row
                    ' arguments 0, not to the single title cell written above.
                    ObjRef_Sheet.Range(ClsRef_Excel.A1CoordString(EnmWk_ColNo + 1, 0, EnmWk_ColNo + 1, 0)).NumberFormatLocal = StrWk_Type
                End If

                ObjRef_Sheet.Range(ClsRef_Excel.A1CoordString(EnmWk_ColNo + 1, 0, EnmWk_ColNo + 1, 0)).HorizontalAlignment = EnmWk_HAlign
                ObjRef_Sheet.Range(ClsRef_Excel.A1CoordString(EnmWk_ColNo + 1, 0, EnmWk_ColNo + 1, 0)).VerticalAlignment = EnmWK_VAlign

            Next EnmWk_ColNo

            SetOutTitle = True
        Catch ex As Exception
        End Try
    End Function

    Private Function OutPasteDataToExcel(ByRef ClsRefExcel As NSDExcel, _
                                       ByRef ObjRef_Sheet As Object, _
                                       ByRef IntRef_StartLine As Integer, _
                                       ByVal IntVal_DataCount As Integer, _
                                       ByVal ObjVal_Data(,) As Object) As Boolean
        OutPasteDataToExcel = False

        Try
            ' The target range spans columns 1 to the buffer's second upper bound plus one and
            ' rows StartLine+1 to StartLine+DataCount, which matches the buffer's shape; for
            ' example, start 1 and 3 rows fill rows 2-4.
            ObjRef_Sheet.Range(ClsRefExcel.A1CoordString(1, IntRef_StartLine + 1, UBound(ObjVal_Data, 2) + 1, IntRef_StartLine + IntVal_DataCount)).Value = ObjVal_Data
            ' Passed ByRef so the caller's end row advances; in the example above it becomes 4,
            ' ready for the next group.
            IntRef_StartLine = IntRef_StartLine + IntVal_DataCount
            OutPasteDataToExcel = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Draws each cell's four edges from the border settings stored per column in each list item;
    ''' IntVal_StartLine is the sheet row of the list's first item.
    ''' </summary>
    Private Function OutKeisen(ByRef ClsRefExcel As NSDExcel, _
                               ByRef ObjRef_Sheet As Object, _
                               ByVal IntVal_StartLine As Integer, _
                               ByVal ClsVal_List As ArrayList) As Boolean
        OutKeisen = False

        Dim EnmWk_BorderPos As NSDExcel.XlBordersIndex
        Dim EnmWk_LineStyle As NSDExcel.XlLineStyle
        Dim ObjWk_RangeBorder As Object = Nothing
        Dim EnmWk_Border As NSDExcel.XlBorderWeight
        Dim IntWk_Color As Integer
        Dim EnmWk_LineType As NSDOutPg.NSD_Out_BorderStyle

        Try

            EnmWk_Border = NSDExcel.XlBorderWeight.xlMedium
            IntWk_Color = 0

            For IntWk_GridIdx As Integer = 0 To ClsVal_List.Count - 1

                If IsStop() = True Then
                    Exit For
                End If

                Dim ObjWk_TotalData As NSDSort.Item_StringSort = CType(ClsVal_List(IntWk_GridIdx), NSDSort.Item_StringSort)
                Dim ClsWk_OutData As NSD_PG_UriageSyuukeiInfo = CType(ObjWk_TotalData.Data, NSD_PG_UriageSyuukeiInfo)
                Dim RowWrk_Data As New DataGridViewRow

                For j As NSDColumnsNo = NSDColumnsNo.Columns_GroupName To NSDColumnsNo.Columns_Money

                    ' Sides 0 to 3 map to the top, left, right and bottom edges, each read from
                    ' the matching Int_Boder_ value.
                    For IntWk_Side As Integer = 0 To 3
                        If IsStop() = True Then
                            ' This leaves only the side loop; the check at the top of the item
                            ' loop ends the whole walk when the next item starts.
                            Exit For
                        End If

                        Select Case IntWk_Side
                            Case 0
                                EnmWk_BorderPos = NSDExcel.XlBordersIndex.xlEdgeTop
                                EnmWk_LineType = ClsWk_OutData.Cls_OutData(j).Int_Boder_Top
                            Case 1
                                EnmWk_BorderPos = NSDExcel.XlBordersIndex.xlEdgeLeft
                                EnmWk_LineType = ClsWk_OutData.Cls_OutData(j).Int_Boder_Left
                            Case 2
                                EnmWk_BorderPos = NSDExcel.XlBordersIndex.xlEdgeRight
                                EnmWk_LineType = ClsWk_OutData.Cls_OutData(j).Int_Boder_Right
                            Case 3
                                EnmWk_BorderPos = NSDExcel.XlBordersIndex.xlEdgeBottom
                                EnmWk_LineType = ClsWk_OutData.Cls_OutData(j).Int_Boder_Bottom
                        End Select


                        Select Case EnmWk_LineType
                            ' With no border the style is set to none, so the drawing call below
                            ' is skipped for that edge.
                            Case NSDOutPg.NSD_Out_BorderStyle.Style_None
                                EnmWk_LineStyle = NSDExcel.XlLineStyle.xlLineStyleNone
                                EnmWk_Border = CType(0, NSDExcel.XlBorderWeight)
                            Case NSDOutPg.NSD_Out_BorderStyle.Style_Line
                                EnmWk_LineStyle = NSDExcel.XlLineStyle.xlContinuous
                                EnmWk_Border = NSDExcel.XlBorderWeight.xlThin
                                ' Only solid lines set the colour explicitly; dotted lines use
                                ' whatever colour is already held, which starts as 0.
                                IntWk_Color = RGB(0, 0, 0)
                            Case NSDOutPg.NSD_Out_BorderStyle.Style_HalfLine
                                EnmWk_LineStyle = NSDExcel.XlLineStyle.xlDot
                                EnmWk_Border = NSDExcel.XlBorderWeight.xlThin
                        End Select

                        If EnmWk_LineStyle <> NSDExcel.XlLineStyle.xlLineStyleNone Then
                            ' Rows and columns stay Integer, so rows past 32767 are drawn as well.
                            Call ClsRefExcel.Line(ObjRef_Sheet, j + 1, IntWk_GridIdx + IntVal_StartLine, j + 1, IntWk_GridIdx + IntVal_StartLine, EnmWk_BorderPos, EnmWk_LineStyle, EnmWk_Border, IntWk_Color)
                        End If

                    Next IntWk_Side
                Next j
            Next IntWk_GridIdx

            OutKeisen = True

        Catch ex As Exception
        Finally
            If Not ObjWk_RangeBorder Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(ObjWk_RangeBorder) Then
                Call System.Runtime.InteropServices.Marshal.ReleaseComObject(ObjWk_RangeBorder)
            End If
            ObjWk_RangeBorder = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Adds the sheet-level decoration: a thin frame around the used range, a line under the
    ''' heading row, grey heading fill and a repeating print title.
    ''' </summary>
    Private Function OutOrning(ByRef ClsRefExcel As NSDExcel, _
                           ByRef ObjRef_Sheet As Object) As Boolean

        OutOrning = False
        Dim ObjWk_Range As Object = Nothing

        Try

            ' UsedRange covers the heading row and all pasted groups, so the frame encloses the
            ' whole table.
            ObjWk_Range = ObjRef_Sheet.UsedRange                                '使用済セルの範囲取得

            '前段で罫線を設定する場合、外枠の指定をすると罫線の指定もすることになり、その後の罫線指定が無効になる可能性がある。
            ObjWk_Range.BorderAround(NSDExcel.XlLineStyle.xlContinuous, NSDExcel.XlBorderWeight.xlThin)

            ' The range covers rows 1-2, so its inside horizontal border is the single line
            ' between the headings and the first data row.
            Dim objBorders As Object = ObjRef_Sheet.Range(ClsRefExcel.A1CoordString(1, 1, CInt(ObjWk_Range.Columns.Count), 2)).Borders(NSDExcel.XlBordersIndex.xlInsideHorizontal)
            objBorders.LineStyle = NSDExcel.XlLineStyle.xlContinuous
            objBorders.Weight = NSDExcel.XlBorderWeight.xlThin
            objBorders = Nothing

            '色を設定
            ObjRef_Sheet.Range(ClsRefExcel.A1CoordString(1, 1, CInt(ObjWk_Range.Columns.Count), 1)).Interior.Color = RGB(217, 217, 217)


            '上下に罫線を引く場合シートに対し印刷タイトル(固定行)を設定する　これで改ページにも対応
            ObjRef_Sheet.PageSetup.PrintTitleRows = ObjRef_Sheet.Rows(1).Address

            OutOrning = True

        Catch ex As Exception
        Finally
            ' The UsedRange COM reference is released explicitly so it does not keep Excel alive
            ' after ExcelEnd.
            If Not ObjWk_Range Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(ObjWk_Range) Then
                Call System.Runtime.InteropServices.Marshal.ReleaseComObject(ObjWk_Range)
            End If
            ObjWk_Range = Nothing
        End Try

    End Function

#End Region

#Region "その他"

    ''' <summary>
    ''' ﾌﾟﾛｸﾞﾚｽﾊﾞｰの値を設定する
    ''' </summary>
    ''' <param name="IntVal_Value">設定値</param>
    ''' <param name="IntVal_Maximum">最大件数</param>
    Private Sub SetProgressBar(ByVal IntVal_Value As Integer, Optional ByVal IntVal_Maximum As Integer = -1)
        ' -1 is the sentinel for an update: any other maximum resets the bar to the range
        ' 0..maximum. A value outside the bar's range raises an exception, which is swallowed
        ' here.
        Try

            If IntVal_Maximum = -1 Then
                'プログレスバーの値を設定
                PBar_Out.Value = IntVal_Value
            Else
                'プログレスバーの値を初期化
                With PBar_Out
                    .Value = 0
                    .Minimum = 0
                    .Maximum = IntVal_Maximum
                End With
            End If
            'イベントを優先的に行う（これがないと更新されない）
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "検索中断処理"
    ''' <summary>
    ''' 検索中断処理
    ''' </summary>
    Private Sub SearchOneDataCheckEventHandler(ByRef sender As Object, _
                                           ByRef ObjRef_SearchOneDataCheckInfo As NSDDataFile.NSD_SEARCH_ONE_DATA_CHECK_INFO)
        ' Called during the search for each checked record. BlnCls_SearchStopCheck marks a pending
        ' stop request, and BlnCls_SearchStop marks a stop already confirmed.
        Try
            'イベントを優先的に行う（これがないと更新されない）
            System.Windows.Forms.Application.DoEvents()

            'Escキーが押されていない、かつ、中止処理中でなければ
            If BlnCls_SearchStop = False AndAlso _
               BlnCls_SearchStopCheck = True Then
                ' Pauses only the animation timer while the prompt is open; the control stays
                ' visible and restarts on No.
                Call SetWaiteAnimeStop(False)
                ' Clearing the request before the prompt keeps a timer tick from opening another
                ' one, and after No keeps it from returning until a new stop request sets it again.
                BlnCls_SearchStopCheck = False

                'メッセージボックスの表示
                If Mdl_Msg.NSDMsgBox("検索を中止します。" & vbCrLf & "よろしいですか？", _
                      MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = DialogResult.Yes Then
                    '検索中断可能な状態にする
                    ClsPub_DataFile.SearchStop = True
                    ' Besides the shared flags, this handler also sets Bln_Stop on the ByRef info,
                    ' so the caller can end the search at this record.
                    BlnCls_SearchStop = True
                    'キャンセル有りなら
                    ObjRef_SearchOneDataCheckInfo.Bln_Stop = True
                Else
                    Call SetWaiteAnimeStop(True)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' キーリスト取得中断処理
    ''' </summary>
    Private Sub SearchGetOneDataEventHandler(ByRef sender As Object, _
                                           ByRef ObjRef_SearchKeyInfo As NSDDataFile.NSD_DATA_SearchKeyInfo)
        ' Same prompt as the record-check handler, but it neither pauses the animation nor sets a
        ' flag on the key info; a Yes acts only through ClsPub_DataFile.SearchStop and
        ' BlnCls_SearchStop.
        Try
            'Escキーが押されていない、かつ、中止処理中でなければ
            If BlnCls_SearchStop = False AndAlso BlnCls_SearchStopCheck = True Then
                BlnCls_SearchStopCheck = False
                'メッセージボックスの表示
                If Mdl_Msg.NSDMsgBox("検索を中止します。" & vbCrLf & "よろしいですか？", _
                      MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = DialogResult.Yes Then
                    '検索中断可能な状態にする
                    ClsPub_DataFile.SearchStop = True
                    BlnCls_SearchStop = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' キーリスト取得中断処理　得意先別
    ''' </summary>
    Private Sub SearchGetCustomerOneDataEventHandler(ByRef sender As Object, _
                                           ByRef ObjRef_SearchKeyInfo As NSDDataFile.NSD_DATA_SearchKeyInfo)
        ' Identical to the key-list handler above, but wired to the per-customer key retrieval.
        Try
            'Escキーが押されていない、かつ、中止処理中でなければ
            If BlnCls_SearchStop = False AndAlso BlnCls_SearchStopCheck = True Then
                BlnCls_SearchStopCheck = False
                'メッセージボックスの表示
                If Mdl_Msg.NSDMsgBox("検索を中止します。" & vbCrLf & "よろしいですか？", _
                      MessageBoxButtons.YesNo, Nothing, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, Nothing) = DialogResult.Yes Then
                    '検索中断可能な状態にする
                    ClsPub_DataFile.SearchStop = True
                    BlnCls_SearchStop = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' ウェイトアニメの設定
    ''' </summary>
    Private Sub SetWaiteAnime(ByVal BlnVal_OnOff As Boolean)
        ' Enabled, timer and visibility always change together, so the animation is either running
        ' and shown or stopped and hidden.
        Try
            WA_01.Enabled = BlnVal_OnOff                '処理許可
            WA_01.TimerEnabled = BlnVal_OnOff           'ｱﾆﾒ開始
            WA_01.Visible = BlnVal_OnOff                '表示
            WA_01.PaintEllipseStyle = WA_01.PaintEllipseStyle          '再描画
            Me.Refresh()                                '再描画
            'イベントを優先的に行う（これがないと更新されない）
            Application.DoEvents()
        Catch ex As System.Exception

        End Try

    End Sub
    ''' <summary>
    ''' ウェイトアニメの設定
    ''' </summary>
    Private Sub SetWaiteAnimeStop(ByVal BlnVal_OnOff As Boolean)
        ' Changes only the timer, so the animation freezes in place instead of disappearing.
        Try
            WA_01.TimerEnabled = BlnVal_OnOff           'ｱﾆﾒ開始
        Catch ex As System.Exception

        End Try

    End Sub

#End Region

#Region " ﾒﾆｭｰｸﾘｯｸｲﾍﾞﾝﾄ "

    ''' <summary>
    ''' The menu item shares the print-out button's routine, so both take the same path.
    ''' </summary>
    Private Sub TSMI_Out_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_PrintOut.Click
        Try

            Call Btn_PrintOut_Click_Sub()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TSMI_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_End.Click
        Try

            '終了処理
            Call PgEnd()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Closing the form runs the form's normal closing events; any exception is swallowed.
    ''' </summary>
    Private Sub PgEnd()
        Try

            Call Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Delegates to SetChecked_TSMI_Visible_Info to refresh the check marks on the display-item
    ''' menu entries.
    ''' </summary>
    Private Sub TSMI_Visible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Visible.Click
        Try
            '選択時、表示する情報項目にチェックを入れる
            Call SetChecked_TSMI_Visible_Info()
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
