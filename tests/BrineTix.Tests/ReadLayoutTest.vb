Imports Xunit
Imports BrineTix
Imports NSD_DenpyoDataInfo

''' <summary>読込レイアウトの項目と伝票のボックス、レイアウトファイルの記憶</summary>
Partial Public Class ReadImportFormTest

    ''' <summary>
    ''' Finds the kind among the kind combo box's items by Int_Kind; First throws if the form offers
    ''' no such kind.
    ''' </summary>
    Private Shared Function Kind(ByVal Frm As SFrm_UriageGetMain, ByVal IntVal_Kind As NSD_DENPYOU_KIND) As NSD_DenpyouKindCtrlInfo
        Return CType(GetValue(Frm, "Cmb_DenpyouKind"), ComboBox).Items.Cast(Of NSD_DenpyouKindCtrlInfo).First(Function(k) k.Int_Kind = IntVal_Kind)
    End Function

    ''' <summary>
    ''' 表示中の伝票種類の項目一覧（レイアウトの画面が出すもの）から、ボックス IntVal_Boxes の項目を順に列（固定長は IntVal_Widths の桁）に置いた
    ''' 自分のレイアウトを保存して開き、StrVal_Lines（改行区切り、最後の行の後に改行なし）を読み込む
    ''' </summary>
    Private Shared Sub ReadByItems(ByVal Frm As SFrm_UriageGetMain, ByVal StrVal_Folder As String, ByVal IntVal_Boxes() As Integer, ByVal StrVal_Lines() As String,
                                   Optional ByVal IntVal_Widths() As Integer = Nothing, Optional ByVal ClsVal_Change As Action(Of NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo) = Nothing)
        Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
        Dim ClsLayout As NSD_Denpyo_ReadData_Info = CType(ClsKind.Cls_Read_FileInfo.Clone, NSD_Denpyo_ReadData_Info)
        Dim ClsItems As New List(Of NSD_DDI_DCI_Item)
        Dim IntStart As Integer = 0
        For IntCol As Integer = 0 To IntVal_Boxes.Length - 1
            ' Each column starts from a Clone of the kind's own item for that box, found through
            ' the box's position in Cls_TextBoxList. It thus keeps the box's header style and
            ' index.
            Dim ClsItem As NSD_DDI_DCI_Item = CType(ClsLayout.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList(ClsKind.Cls_TextBoxList.IndexOf(ClsKind.Cls_TextBox(IntVal_Boxes(IntCol)))).Clone, NSD_DDI_DCI_Item)
            ' CSV items take their column number; fixed-length items take the running start.
            ' Widths {3, 4, 4} give starts 0, 3 and 7.
            ClsItem.DataStateNo = If(IntVal_Widths Is Nothing, IntCol, IntStart)
            ' The colon puts both statements under the single-line If, so the length is set and
            ' the start advanced only for fixed-length reads.
            If IntVal_Widths IsNot Nothing Then ClsItem.DataKetaSuu = IntVal_Widths(IntCol) : IntStart += IntVal_Widths(IntCol)
            ClsItems.Add(ClsItem)
        Next
        ' The first column is the check item that splits the lines into slips.
        ClsItems(0).DataCheck = True
        With ClsLayout
            .Int_ReadFileStyle = If(IntVal_Widths Is Nothing, NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv, NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType)
            .Cls_Encode = Text.Encoding.UTF8
            .Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
            ' CRLF-ended records are the default for both styles; ClsVal_Change may override this
            ' and any other CSV setting.
            .Cls_Csv_Info.Int_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF
            .Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo = ClsItems.ToArray
            If ClsVal_Change IsNot Nothing Then ClsVal_Change(.Cls_Csv_Info)
        End With
        Dim StrLayout As String = IO.Path.Combine(StrVal_Folder, "items.NDLF")
        Assert.True(New NSD_DenpyoDataInfo().WriteInfo_DenpyouReadData(StrLayout, ClsLayout, True))
        Assert.True(CBool(Run(Frm, "Read_DataLayoutFile", StrLayout, False)))
        Dim StrFile As String = IO.Path.Combine(StrVal_Folder, "slips.txt")
        ' The lines are joined with CRLF and have no break after the last, so a file can end on a
        ' record's final byte.
        IO.File.WriteAllText(StrFile, String.Join(vbCrLf, StrVal_Lines))
        Assert.True(CBool(Run(Frm, "DataRead", New Object() {New String() {StrFile}})))
    End Sub

    Private Shared Function Box(ByVal Frm As SFrm_UriageGetMain, ByVal IntVal_Box As Integer) As String
        ' Reads a box of the shown kind by its box number, not by its position in the item list.
        Return CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo).Cls_TextBox(IntVal_Box).SetTextBox.Text
    End Function

    <Fact>
    Public Sub EachColumnGoesToTheBoxItsItemNames()
        WithForm(Sub(Frm, StrFolder)
                     ' 百貨店1：取引先の取込コード（見出し7）、伝票日付（見出し5）、請求日（フッター）、商品コード・数量・原価単価（明細）
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = Kind(Frm, NSD_DENPYOU_KIND.D_Hyakaten_01)
                     ' Columns in order: customer import code, slip date, billing date, product
                     ' code, quantity, unit cost.
                     Dim IntBoxes() As Integer = {ClsKind.Int_HeaderTextCtrlIndexList(7), ClsKind.Int_HeaderTextCtrlIndexList(5), ClsKind.Int_FooterTextCtrlIndexList(1),
                                                  ClsKind.Int_MeisaiTextIndexList(0, 2), ClsKind.Int_MeisaiTextIndexList(0, 7), ClsKind.Int_MeisaiTextIndexList(0, 9)}
                     ' 入れる先のないボックス（自社伝票番号・得意先）は項目に出ない
                     Dim ClsList() As NSD_DDI_DCI_Item = ClsKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList
                     ' Both boxes are hidden entirely in the item list the layout screen offers.
                     Assert.Equal({NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect, NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect},
                                  {ClsList(ClsKind.Cls_TextBoxList.IndexOf(ClsKind.Cls_TextBox(ClsKind.IntCls_JisyaDenpyouNo_TextBoxIndex))).DispStyle, ClsList(ClsKind.Cls_TextBoxList.IndexOf(ClsKind.Cls_TextBoxCustomer)).DispStyle})
                     ReadByItems(Frm, StrFolder, IntBoxes, {"101,2026/12/15,2026/12/31,A001,2,100", "101,2026/12/15,2026/12/31,A002,3,50"},
                                 ClsVal_Change:=Sub(c)
                                                    c.Int_CustomerConvert_Hyakaten01 = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
                                                    c.Int_CustomerGroupNo = 1
                                                End Sub)
                     ' The first line fills all six boxes, with unit cost shown as 100.00. The
                     ' second line's product A002 lands in detail row 1 of the same slip.
                     Assert.Equal({"101", "2026/12/15", "2026/12/31", "A001", "2", "100.00", "A002"},
                                  IntBoxes.Select(Function(b) Box(Frm, b)).Concat({Box(Frm, ClsKind.Int_MeisaiTextIndexList(1, 2))}))
                     ' 取引先は取込コードで照合され、得意先の欄に入る。伝票番号の欄には何も入らない
                     Assert.Equal({"1001", ""}, {ClsKind.Cls_TextBoxCustomer.SetTextBox.Text, Box(Frm, ClsKind.IntCls_JisyaDenpyouNo_TextBoxIndex)})
                 End Sub)
    End Sub

    <Fact>
    Public Sub TypeCOffersItsLineItemsAndReadsThemIntoTheLines()
        WithForm(Sub(Frm, StrFolder)
                     Dim Cmb As ComboBox = CType(GetValue(Frm, "Cmb_DenpyouKind"), ComboBox)
                     ' Selecting Type C in the combo box makes it the shown kind, whose settings
                     ' ReadByItems starts from.
                     Cmb.SelectedItem = Kind(Frm, NSD_DENPYOU_KIND.D_Type_C)
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = Kind(Frm, NSD_DENPYOU_KIND.D_Type_C)
                     Assert.Contains(ClsKind.Cls_Read_FileInfo.Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList, Function(it) it.HeaderStyle = NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai)
                     ' 伝票日付（見出し）、数量・原価単価（明細）
                     Dim IntBoxes() As Integer = {ClsKind.Int_HeaderTextIndexList(4), ClsKind.Int_MeisaiTextIndexList(0, 4), ClsKind.Int_MeisaiTextIndexList(0, 6), ClsKind.Int_MeisaiTextIndexList(1, 4)}
                     ' Only the first three boxes define columns. The fourth, quantity in detail
                     ' row 1, is checked to see the second line land there.
                     ReadByItems(Frm, StrFolder, IntBoxes.Take(3).ToArray, {"2026/12/15,4,100", "2026/12/15,6,50"})
                     ' Type C shows the unit cost as 100, where the department-store kind shows
                     ' 100.00.
                     Assert.Equal({"2026/12/15", "4", "100", "6"}, IntBoxes.Select(Function(b) Box(Frm, b)))
                 End Sub)
    End Sub

    <Fact>
    Public Sub LayoutOpenedForAnotherKindIsKeptUnderThatKindAcrossARestart()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrIni As String = Mdl_SystemMain.StrPub_ProgramIniFileName
                     ' The program's ini file is saved before the test and restored afterwards, or
                     ' deleted if it did not exist, because opening a layout records its name
                     ' there.
                     Dim StrIniKept As String = If(IO.File.Exists(StrIni), IO.File.ReadAllText(StrIni), Nothing)
                     Try
                         Dim ClsLayout As NSD_Denpyo_ReadData_Info = CType(Kind(Frm, NSD_DENPYOU_KIND.D_Type_C).Cls_Read_FileInfo.Clone, NSD_Denpyo_ReadData_Info)
                         ' The layout file states that it belongs to Type C, though it is opened
                         ' while another kind is shown.
                         ClsLayout.IntCls_DenpyouStyle = NSD_DENPYOU_KIND.D_Type_C
                         Dim StrLayout As String = IO.Path.Combine(StrFolder, "typec.NDLF")
                         Assert.True(New NSD_DenpyoDataInfo().WriteInfo_DenpyouReadData(StrLayout, ClsLayout, True))
                         ' 百貨店1を表示中に、ファイル ▸ 開く で Type C のレイアウトを開く
                         Kind(Frm, NSD_DENPYOU_KIND.D_Hyakaten_01).Str_DenpyoReadDataLayoutFileName = StrLayout
                         ' ファイル選択の画面は始めから前回のファイルを選んでいる：開くボタン
                         Using ClsTimer As New Timer With {.Interval = 100}
                             ' Every modal form other than the main one gets its accept button
                             ' clicked.
                             AddHandler ClsTimer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot Frm AndAlso f.Modal).ToList.ForEach(Sub(f) f.AcceptButton.PerformClick())
                             ClsTimer.Start()
                             Run(Frm, "TSMI_Read_DataLayoutFile_Click", Nothing, EventArgs.Empty)
                         End Using
                         ' Opening a layout of another kind switches the shown kind to that kind.
                         Assert.Equal(NSD_DENPYOU_KIND.D_Type_C, CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo).Int_Kind)
                         ' 起動し直すと、Type C にそのファイル名が戻る（百貨店1には記録されない）
                         Using Frm2 As New SFrm_UriageGetMain
                             Frm2.Show()
                             Application.DoEvents()
                             ' A second form reads the names back: Type C has the path, and the
                             ' kind shown when the file was opened has none.
                             Assert.Equal({StrLayout, Nothing}, {Kind(Frm2, NSD_DENPYOU_KIND.D_Type_C).Str_DenpyoReadDataLayoutFileName, Kind(Frm2, NSD_DENPYOU_KIND.D_Hyakaten_01).Str_DenpyoReadDataLayoutFileName})
                         End Using
                     Finally
                         If StrIniKept Is Nothing Then IO.File.Delete(StrIni) Else IO.File.WriteAllText(StrIni, StrIniKept)
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub MissingLayoutFileGetsTheProgramsMessage()
        WithForm(Sub(Frm, StrFolder)
                     ' With True as the second argument, failing to open a missing file is
                     ' reported in a message box and also returned as False.
                     Dim StrShown As List(Of String) = Answering(Frm, DialogResult.OK, Sub() Assert.False(CBool(Run(Frm, "Read_DataLayoutFile", IO.Path.Combine(StrFolder, "gone.NDLF"), True))))
                     Assert.StartsWith("データレイアウトファイルが正しく読み込めません。", Assert.Single(StrShown))
                 End Sub)
    End Sub

    <Fact>
    Public Sub HeaderRecordsLongerThanTheOthersAreReadAtTheirSize()
        WithForm(Sub(Frm, StrFolder)
                     ' 見出しは128バイト（H・伝票番号）、明細は64バイト（D・商品コード・数量・原価単価）、レコードの種類は1桁目で見分ける
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = Kind(Frm, NSD_DENPYOU_KIND.D_Hyakaten_01)
                     Dim Check As Func(Of NSD_D_DDI_ITEM_HEADER_STYLE, Integer, String, NSD_DDI_DCI_Item) =
                         Function(s, i, v)
                             ' A one-character item at position 0 whose DataCheckData is the
                             ' expected letter identifies the record type.
                             Dim ClsItem As NSD_DDI_DCI_Item = Item(s, i, 0, 1)
                             ClsItem.DataCheck = True
                             ClsItem.DataCheckData = v
                             Return ClsItem
                         End Function
                     ReadByItems(Frm, StrFolder, {ClsKind.Int_HeaderTextCtrlIndexList(7)},
                                 {"H201".PadRight(128), "DA001050300".PadRight(64), "DB001018000".PadRight(64), "H202".PadRight(128), "DC001021200".PadRight(64)}, {3},
                                 Sub(c)
                                     c.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiData
                                     c.Int_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_Header128_Other64
                                     ' With STYLE_HeaderMeisaiData, header and detail fields come
                                     ' from their own item lists set here.
                                     c.Cls_DenpyouData_SelectedHeaderFooterItemInfo = {Check(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, 7, "H"), Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, 7, 1, 3)}
                                     ' Trace: DA001050300 gives product A001, quantity 05 and unit
                                     ' cost 0300, shown as 5 and 300.00. The two H records make
                                     ' two slips.
                                     c.Cls_DenpyouData_SelectedMeisaiItemInfo = {Check(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 2, "D"), Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 2, 1, 4),
                                                                                 Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 7, 5, 2), Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 9, 7, 4)}
                                     c.Cls_DenpyouData_SelectedMeisaiItemInfo(2).ZeroStyle = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                                     c.Cls_DenpyouData_SelectedMeisaiItemInfo(3).ZeroStyle = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                                 End Sub)
                     Assert.Equal(2D, CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown).Maximum)
                     Assert.Equal("201|A001 5 300.00|B001 1 8,000.00", Shown(Frm))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TakenInMarkEndingTheFileIsSeen()
        WithForm(Sub(Frm, StrFolder)
                     ' 64バイトのレコード（改行なし）の64桁目が取込済みの印：2番目の伝票の印はファイルの最後のバイト
                     ReadByItems(Frm, StrFolder, {Kind(Frm, NSD_DENPYOU_KIND.D_Hyakaten_01).Int_HeaderTextCtrlIndexList(7)}, {"201".PadRight(64) & "202".PadRight(63) & "*"}, {3},
                                 Sub(c)
                                     ' With no line breaks, records are cut by size alone. The
                                     ' file is 128 characters, and the mark of slip 202 is its
                                     ' last one.
                                     c.Int_RecodeSize = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64
                                     c.Int_CrlfCode = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_CRLF_CODE_STYLE.STYLE_Nothing
                                     c.Int_DataGetCheckMarkStyle = NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_Check
                                     c.Int_DataGetCheckMark_Recode_State = 64
                                     c.Str_DataGetCheckMark_Recode = "*"
                                 End Sub)
                     ' Two slips, of which one (201) is not yet taken in.
                     Assert.Equal({"2", "1"}, {CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown).Maximum.ToString, CType(GetValue(Frm, "Lbl_NextNotGetData_Value"), Label).Text})
                 End Sub)
    End Sub

    <Fact>
    Public Sub RecordLinesKeepTheFieldThatEndsTheLine()
        WithForm(Sub(Frm, StrFolder)
                     ' 改行区切りの固定長：伝票番号3桁、商品コード4桁、原価単価4桁（行末）
                     Dim ClsKind As NSD_DenpyouKindCtrlInfo = Kind(Frm, NSD_DENPYOU_KIND.D_Hyakaten_01)
                     ' Lines are 11 characters: slip 3, product 4 and unit cost 4. The unit cost
                     ' is the last four characters of each line (0300 and 8000), shown as 300.00
                     ' and 8,000.00.
                     ReadByItems(Frm, StrFolder, {ClsKind.Int_HeaderTextCtrlIndexList(7), ClsKind.Int_MeisaiTextIndexList(0, 2), ClsKind.Int_MeisaiTextIndexList(0, 9)}, {"201A0010300", "201B0018000"},
                                 {3, 4, 4})
                     Assert.Equal({"300.00", "8,000.00"}, {Box(Frm, ClsKind.Int_MeisaiTextIndexList(0, 9)), Box(Frm, ClsKind.Int_MeisaiTextIndexList(1, 9))})
                 End Sub)
    End Sub

End Class
