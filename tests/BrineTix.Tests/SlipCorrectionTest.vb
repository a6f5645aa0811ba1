Imports Xunit
Imports BrineTix
Imports NSD_DenpyoDataInfo

''' <summary>読み込んだ伝票の訂正：自動計算、Enter の移動、表示色</summary>
Partial Public Class ReadImportFormTest

    ''' <summary>2行の百貨店伝票（と2番目の伝票）を自分のレイアウトで読み、構造で明細の項目 IntFields（1行目）を自動計算にする</summary>
    Private Shared Function ReadTwoLinesWithAutoCalc(ByVal Frm As SFrm_UriageGetMain, ByVal StrFolder As String, ByVal ParamArray IntFields() As Integer) As NSD_DenpyouKindCtrlInfo
        ' The tests take their numbers from these records. The first slip's first line has
        ' quantity 2 and cost unit 100, and its second line has quantity 3 and cost unit 50. The
        ' second slip's second line has cost unit 110.
        Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
        IO.File.WriteAllLines(StrFile, {"101,9001,2,100,2026/12/15", "101,9002,3,50,2026/12/15", "102,9002,1,100,2026/12/15", "102,9001,4,110,2026/12/15"})
        ReadWithMyLayout(Frm, StrFolder, False, {StrFile},
                         Sub(ClsKind, ClsItems)
                             For Each IntField As Integer In IntFields
                                 ClsItems(ClsKind.Cls_TextBoxList.IndexOf(ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(0, IntField)))).Bln_AutoCalc = True
                             Next
                         End Sub, BlnVal_Match:=True)
        ' The kind now shown, read by name from the form after the read so that it holds the boxes
        ' just filled.
        Return CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
    End Function

    Private Shared Function Box(ByVal ClsKind As NSD_DenpyouKindCtrlInfo, ByVal IntRow As Integer, ByVal IntField As Integer) As TextBox
        ' Rows and fields are zero-based: row 1 is the second line, and the field is the column of
        ' Int_MeisaiTextIndexList.
        Return ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(IntRow, IntField)).SetTextBox
    End Function

    <Fact>
    Public Sub EveryLineCalculatesItsAmountsByTheKindsOwnFormulas()
        WithForm(Sub(Frm, StrFolder)
                     ' As the assertions show, field 7 is the quantity, 11 the cost amount, 13 the
                     ' selling unit price and 15 the selling amount; 11 and 15 are made automatic.
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder, 11, 15)
                     ' 2行目：売価単価を入れると売価金額、数量を変えると原価金額と売価金額（数量 × 単価）
                     Box(ClsKind, 1, 13).Text = "80"
                     ' The second record's quantity 3 times 80 gives 240.
                     Assert.Equal("240", Box(ClsKind, 1, 15).Text)
                     Box(ClsKind, 1, 7).Text = "4"
                     ' One edit of the quantity recalculates both amounts: 4 × 50 = 200 for cost
                     ' and 4 × 80 = 320 for selling.
                     Assert.Equal({"200", "320"}, {Box(ClsKind, 1, 11).Text, Box(ClsKind, 1, 15).Text})
                     ' 明細の項目は条件設定ができる
                     Assert.All(ClsKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList.Where(Function(i) i.HeaderStyle = NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai), Sub(i) Assert.True(i.Bln_SetConditions))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CorrectedAmountFollowsTheCorrectedQuantityAndWithoutItTheQuantity()
        WithForm(Sub(Frm, StrFolder)
                     ' 訂正原価金額 = 原価単価 × 訂正数（合計訂正の計算方法：訂正と数量）
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder, 10)
                     ' Set after the read but before the first edit, so the calculation triggered
                     ' by the edits below uses this style.
                     CType(GetValue(Frm, "Cls_CalcInfo"), NSDSystemTable.NSDCalcPrintInfo).Int_TotalTeiseiCalcStyle = NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle.Style_TeiseiAndSuu
                     Box(ClsKind, 0, 6).Text = "1"
                     ' Field 6 is the correction quantity and field 10 the corrected cost amount:
                     ' 1 × cost unit 100 = 100.
                     Assert.Equal("100", Box(ClsKind, 0, 10).Text)
                     ' 訂正数を空にすると数量（2）で
                     Box(ClsKind, 0, 6).Text = ""
                     Assert.Equal("200", Box(ClsKind, 0, 10).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AmountOfAThousandOrMoreIsWrittenWithItsSeparator()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder, 11, 15)
                     Box(ClsKind, 0, 7).Text = "15"
                     ' 15 × cost unit 100 = 1500, shown with its thousands separator.
                     Assert.Equal("1,500", Box(ClsKind, 0, 11).Text)
                     ' The header tax 150 is 10% of the first line's 1,500 alone, the line that
                     ' carries tax rate 1; under a thousand it shows no separator.
                     Assert.Equal("150", ClsKind.Cls_TextBox(ClsKind.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TaxOfALargeAmountIsNotRoundedToSingle()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder, 11)
                     ' 12,345,678 × 10 = 123,456,780 の 10% は 12,345,678（単精度では 12,345,680）
                     Box(ClsKind, 0, 9).Text = "12345678"
                     ' The unit price is entered first and the quantity second; each edit
                     ' recalculates, so the tax checked is the one after both.
                     Box(ClsKind, 0, 7).Text = "10"
                     ' Separators are stripped so only the digits are compared.
                     Assert.Equal("12345678", ClsKind.Cls_TextBox(ClsKind.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text.Replace(",", ""))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CorrectedQuantityTotalKeepsTwoDecimals()
        WithForm(Sub(Frm, StrFolder)
                     ' No file is read here: the kind shown when the form opens is used.
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
                     ' 訂正納品数の合計は明細の訂正数と同じく小数2桁まで
                     With ClsKind.Cls_TextBox(ClsKind.Int_FooterTextCtrlIndexList(NSDD_Ctrl.NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_401_TeiseiNohinSu))
                         .SetTextBox.Text = "1234.56"
                         ' The lost-focus handling is called directly, so no real focus change is
                         ' needed to trigger the formatting.
                         .SetText_LostFocus()
                         Assert.Equal("1,234.56", .SetTextBox.Text)
                     End With
                 End Sub)
    End Sub

    <Fact>
    Public Sub TwoEmptyLinesBetweenLinesAreClosedUpBeforeWriting()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder)
                     ' 2行目を4行目に移す（2・3行目が空く）
                     Dim IntFields() As Integer = Enumerable.Range(0, ClsKind.Int_MeisaiTextIndexList.GetLength(1)).ToArray
                     ' The second line's texts are kept before the move, to be compared after the
                     ' write check.
                     Dim StrLine() As String = IntFields.Select(Function(c) Box(ClsKind, 1, c).Text).ToArray
                     For Each IntField As Integer In IntFields
                         Box(ClsKind, 3, IntField).Text = Box(ClsKind, 1, IntField).Text
                         Box(ClsKind, 1, IntField).Text = ""
                     Next
                     ' Runs the form's non-public write check with arguments 0 and False; the
                     ' assertion then expects the moved line back in second place, closed up over
                     ' the two empty lines.
                     Run(Frm, "WriteData_Check", 0, False)
                     Assert.Equal(StrLine, IntFields.Select(Function(c) Box(ClsKind, 1, c).Text).ToArray)
                 End Sub)
    End Sub

    <Fact>
    Public Sub BrowsedSlipKeepsItsTaxAsReadAndItsEditTakesItsOwnTaxKinds()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = ReadTwoLinesWithAutoCalc(Frm, StrFolder, 11)
                     ' 2番目の伝票の表示は読んだまま：1番目の伝票の税区分（1行目が税率1）で税を計算しない
                     CType(GetValue(Frm, "Btn_DRight"), Button).PerformClick()
                     Assert.Equal("", ClsKind.Cls_TextBox(ClsKind.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text)
                     ' 数量を変えれば、この伝票の税区分で計算する：2行目の商品A001（税率1の10%）の 5 × 110
                     Box(ClsKind, 1, 7).Text = "5"
                     ' 5 × 110 = 550, and 10% of it gives 55.
                     Assert.Equal("55", ClsKind.Cls_TextBox(ClsKind.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub EnterMovesToTheNextBoxAndShiftEnterBack()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
                     ' OnKeyDown is protected, so it is invoked by reflection to act as a key
                     ' press on the box without a real window message.
                     Dim ClsKeyDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                     ' 空の伝票番号（最初の欄）からも、伝票種類に共通の得意先の欄からも進む
                     For Each IntPos As Integer In {0, 1}
                         Dim CtrlBox As Control = CType(ClsKind.Cls_CtrlMoveInfo.Cls_CtrlList(IntPos), Control)
                         CtrlBox.Focus()
                         ClsKeyDown.Invoke(CtrlBox, {New KeyEventArgs(Keys.Enter)})
                         ' Processes pending messages so that a focus move posted by the key
                         ' handling has happened before Focused is read.
                         Application.DoEvents()
                         Assert.False(CtrlBox.Focused)
                     Next
                     Box(ClsKind, 0, 7).Focus()
                     ClsKeyDown.Invoke(Box(ClsKind, 0, 7), {New KeyEventArgs(Keys.Enter)})
                     Application.DoEvents()
                     ' Enter on the quantity box (field 7) goes to the next field of the same
                     ' line.
                     Assert.True(Box(ClsKind, 0, 8).Focused)
                     ' Shift is combined into the key data, which moves focus back to field 7.
                     ClsKeyDown.Invoke(Box(ClsKind, 0, 8), {New KeyEventArgs(Keys.Enter Or Keys.Shift)})
                     Application.DoEvents()
                     Assert.True(Box(ClsKind, 0, 7).Focused)
                 End Sub)
    End Sub

    <Fact>
    Public Sub FocusColoursComeFromTheColourSettings()
        With Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo
            ' The shared colour settings are saved first so the Finally block can put them back
            ' and later tests see the originals.
            Dim ClsBack As Color = .Color_InputTextBackColor, ClsTitle As Color = .Color_TitleForColor
            .Color_InputTextBackColor = Color.Aqua
            .Color_TitleForColor = Color.Red
            Try
                WithForm(Sub(Frm, StrFolder)
                             Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
                             Dim ClsBox As NSDCtrl.NSDTextBox = ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(0, 7))
                             GetType(Control).GetMethod("OnGotFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ClsBox.SetTextBox, {EventArgs.Empty})
                             ' Compared as ARGB values because Color equality also compares
                             ' whether a colour is a named one.
                             Assert.Equal(Color.Aqua.ToArgb, ClsBox.SetTextBox.BackColor.ToArgb)
                             Assert.Equal(Color.Red.ToArgb, ClsBox.SetLabel.ForeColor.ToArgb)
                         End Sub)
            Finally
                .Color_InputTextBackColor = ClsBack
                .Color_TitleForColor = ClsTitle
            End Try
        End With
    End Sub

End Class
