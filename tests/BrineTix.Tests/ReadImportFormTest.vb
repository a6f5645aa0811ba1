Imports Xunit
Imports BrineTix
Imports NSD_DenpyoDataInfo

''' <summary>002 の読込・閲覧・取込を本体の画面（SFrm_UriageGetMain）で行う</summary>
Public Class ReadImportFormTest

    ''' <summary>
    ''' Looks the name up among public and non-public instance members and takes the first match. An
    ''' unknown name makes the (0) index throw, so a renamed form member fails the test here.
    ''' </summary>
    Private Shared Function Member(ByVal ObjVal As Object, ByVal StrVal_Name As String) As Reflection.MemberInfo
        Return ObjVal.GetType().GetMember(StrVal_Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)(0)
    End Function

    ''' <summary>画面の非公開のフィールド・コントロール</summary>
    Private Shared Function GetValue(ByVal Frm As SFrm_UriageGetMain, ByVal StrVal_Name As String) As Object
        Dim ClsMember As Reflection.MemberInfo = Member(Frm, StrVal_Name)
        ' Properties and fields are told apart because each has its own GetValue. A name that
        ' resolves to anything else, such as a method, fails the cast to FieldInfo.
        If TypeOf ClsMember Is Reflection.PropertyInfo Then Return CType(ClsMember, Reflection.PropertyInfo).GetValue(Frm)
        Return CType(ClsMember, Reflection.FieldInfo).GetValue(Frm)
    End Function

    ''' <summary>画面の非公開の処理</summary>
    Private Shared Function Run(ByVal Frm As SFrm_UriageGetMain, ByVal StrVal_Name As String, ByVal ParamArray ObjVal_Args() As Object) As Object
        ' The ParamArray is handed to Invoke as the argument list as it stands. A caller passing
        ' one array argument (the file list of DataRead) must wrap it in New Object() {…}, or the
        ' array would be taken as the whole argument list.
        Return CType(Member(Frm, StrVal_Name), Reflection.MethodInfo).Invoke(Frm, ObjVal_Args)
    End Function

    Private Shared Function Item(ByVal IntVal_Style As NSD_D_DDI_ITEM_HEADER_STYLE, ByVal IntVal_Index As Integer, Optional ByVal IntVal_Start As Integer = 0, Optional ByVal IntVal_Length As Integer = 0) As NSD_DDI_DCI_Item
        ' Both position values default to 0, so a call with only style and index gives an item at
        ' position 0 with length 0.
        Return New NSD_DDI_DCI_Item With {.HeaderStyle = IntVal_Style, .HeaderStyleCtrlIndex = IntVal_Index, .DataStateNo = IntVal_Start, .DataKetaSuu = IntVal_Length}
    End Function

    ''' <summary>
    ''' 百貨店伝票の自分のレイアウト（伝票の構造から作り、伝票番号で区切る1行1明細：伝票番号、商品コード、数量、原価単価、伝票日付）を
    ''' ファイルに書いて開き、データを読み込む（一括実行と同じくファイル選択の画面は出さない）。ClsVal_Change：構造の自動計算などを変える、
    ''' BlnVal_Match：商品コードの欄はA欄で、読込で商品を照合する
    ''' </summary>
    Private Shared Sub ReadWithMyLayout(ByVal Frm As SFrm_UriageGetMain, ByVal StrVal_Folder As String, ByVal BlnVal_Recode As Boolean, ByVal StrVal_Files() As String,
                                        Optional ByVal ClsVal_Change As Action(Of NSD_DenpyouKindCtrlInfo, NSD_DDI_DCI_Item()) = Nothing, Optional ByVal BlnVal_Match As Boolean = False)
        Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
        ' Starts from the Clone of the shown kind's read settings, so only the settings assigned
        ' below differ from what that kind already had.
        Dim ClsLayout As NSD_Denpyo_ReadData_Info = CType(ClsKind.Cls_Read_FileInfo.Clone, NSD_Denpyo_ReadData_Info)
        With ClsLayout
            ' Fixed-length files are read as 64-byte records and CSV files as CRLF-ended lines.
            ' Both are read as UTF-8, which is also what File.WriteAllLines and WriteAllText write
            ' by default.
            .Int_ReadFileStyle = If(BlnVal_Recode, NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_RecodeType, NSD_Denpyo_ReadData_Info.NSD_Denpyo_ReadFile_Style.Style_Csv)
            .Cls_Encode = Text.Encoding.UTF8
            ' Every line carries both slip-level and line-level fields, and lines sharing a slip
            ' number form one slip. In CsvOfThreeSlipsIsReadAndBrowsed, four lines numbered 101,
            ' 101, 102, 103 give three slips.
            .Cls_Csv_Info.Int_DataStructure = NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_STRUCTURE_STYLE.STYLE_HeaderMeisaiEqualData
            .Cls_Csv_Info.Int_RecodeSize = If(BlnVal_Recode, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_64, NSD_Denpyou_CSV_Info.NSD_D_CSV_FILE_DATA_RECODE_SIZE_STYLE.STYLE_CRLF)
            ' Trace of the fixed-length record starting 201A0010500300: characters 0-2 give slip
            ' 201, 3-6 product A001, 7-8 quantity 05, 9-13 unit cost 00300, and 14-23 hold the
            ' slip date. With BlnVal_Match the product code goes to detail column 3 instead of 2.
            .Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo = {
                Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, 7, 0, 3), Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, If(BlnVal_Match, 3, 2), 3, 4),
                Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 7, 7, 2), Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai, 9, 9, 5),
                Item(NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, 5, 14, 10)}
            ' The slip number is the check item; it is what splits the read lines into slips.
            .Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo(0).DataCheck = True
            If BlnVal_Recode Then
                '固定長の数量・単価は0詰め：0を削る
                .Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo(2).ZeroStyle = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                .Cls_Csv_Info.Cls_DenpyouData_SelectedItemInfo(3).ZeroStyle = NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
            End If
            ' 照合：商品はA欄を取込コードで（出荷時の台帳）
            If BlnVal_Match Then .Cls_Csv_Info.Int_GoodsConvert_Hyakaten01 = NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
            ' The callback changes the item list before the layout is written, so its changes
            ' (such as auto-calculation) are saved into the file and come back when the form opens
            ' it.
            If ClsVal_Change IsNot Nothing Then ClsVal_Change(ClsKind, .Cls_Csv_Info.Cls_DataChangeInfo.Cls_ItemList)
        End With
        ' The file name is fixed because CommandLineRunInTheTrialStateSaysSoAndEnds points /F: at
        ' this same mine.NDLF in the test folder.
        Dim StrLayout As String = IO.Path.Combine(StrVal_Folder, "mine.NDLF")
        Assert.True(New NSD_DenpyoDataInfo().WriteInfo_DenpyouReadData(StrLayout, ClsLayout, True))
        ' The layout only takes effect through the form's own Read_DataLayoutFile. DataRead must
        ' come after it so the records are cut by the new layout.
        Assert.True(CBool(Run(Frm, "Read_DataLayoutFile", StrLayout, False)))
        ' The file list is wrapped in an Object array so Run hands DataRead a single String()
        ' argument.
        Assert.True(CBool(Run(Frm, "DataRead", New Object() {StrVal_Files})))
    End Sub

    ''' <summary>表示中の伝票：伝票番号と各明細の「商品コード 数量 原価単価」</summary>
    Private Shared Function Shown(ByVal Frm As SFrm_UriageGetMain) As String
        Dim ClsKind As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
        ' The first entry is the text of header box 7, the slip number that the layouts here fill.
        Dim StrLines As New List(Of String) From {ClsKind.Cls_TextBox(ClsKind.Int_HeaderTextCtrlIndexList(7)).SetTextBox.Text}
        For IntRow As Integer = 0 To ClsKind.Int_MeisaiTextIndexList.GetLength(0) - 1
            Dim StrCode As String = ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(IntRow, 2)).SetTextBox.Text
            ' Detail rows whose product-code box is empty are skipped, so unused rows add nothing.
            ' Each filled row gives code, quantity and unit cost as the boxes format them, for
            ' example A001 2 100.00.
            If StrCode <> "" Then StrLines.Add(String.Join(" ", {2, 7, 9}.Select(Function(i) ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(IntRow, i)).SetTextBox.Text)))
        Next
        ' Example result for a slip with two lines: 101|A001 2 100.00|A002 3 50.00.
        Return String.Join("|", StrLines)
    End Function

    ''' <summary>ClsVal_Run の間に開いたメッセージ（ダイアログ）に IntVal_Answer で答え、そのメッセージを返す</summary>
    Private Shared Function Answering(ByVal Frm As Form, ByVal IntVal_Answer As DialogResult, ByVal ClsVal_Run As Action) As List(Of String)
        Dim StrShown As New List(Of String)
        ' Only modal forms other than the form under test are answered. This covers the message
        ' boxes and file dialogs the form opens while ClsVal_Run is still running.
        WhileOpen(Function(f) f IsNot Frm AndAlso f.Modal,
                  Sub(ClsForm)
                      Dim ClsText As Reflection.FieldInfo = ClsForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                      ' Message boxes that keep their text in a private msgbox_text field are
                      ' recorded by that text. Other dialogs are recorded by their title, which is
                      ' why the file-list tests expect a dialog caption.
                      StrShown.Add(If(ClsText Is Nothing, ClsForm.Text, CStr(ClsText.GetValue(ClsForm))))
                      '読込ファイルの一覧・移動はその OK ボタンで（選んだファイルを返す・移す）
                      If IntVal_Answer = DialogResult.OK AndAlso TypeOf ClsForm Is Dialog_ReadFileList Then
                          ' The file-list dialog gets its accept button clicked, so it returns or
                          ' moves the chosen files through its own OK handling.
                          ClsForm.AcceptButton.PerformClick()
                      Else
                          ' Setting DialogResult on a modal form closes it, and the code that
                          ' opened it gets that answer.
                          ClsForm.DialogResult = IntVal_Answer
                      End If
                  End Sub, ClsVal_Run)
        Return StrShown
    End Function

    ''' <summary>ClsVal_Run の間、開いて見えている ClsVal_Which の画面ごとに ClsVal_Answer を行う</summary>
    Private Shared Sub WhileOpen(ByVal ClsVal_Which As Func(Of Form, Boolean), ByVal ClsVal_Answer As Action(Of Form), ByVal ClsVal_Run As Action)
        ' A Windows Forms timer ticks on the UI thread. A modal dialog runs its own message loop,
        ' so the ticks still fire while ClsVal_Run is blocked inside the dialog, and that is how
        ' the dialog gets answered.
        Using ClsTimer As New Timer With {.Interval = 100}
            AddHandler ClsTimer.Tick, Sub()
                                          ' The matching forms are copied with ToList first,
                                          ' because answering closes forms and so changes
                                          ' Application.OpenForms during the loop.
                                          For Each ClsForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso ClsVal_Which(f)).ToList()
                                              ClsVal_Answer(ClsForm)
                                          Next
                                      End Sub
            ClsTimer.Start()
            ' ClsVal_Run runs on this thread after the timer starts. Leaving the Using disposes
            ' the timer, so nothing is answered after the action returns.
            ClsVal_Run()
        End Using
    End Sub

    ''' <summary>
    ''' 画面を開いて試す（データは出荷時の台帳の写し）。BlnVal_Command：一括実行として（読込でファイル選択・終了確認を出さない）
    ''' </summary>
    Private Shared Sub WithForm(ByVal ClsVal_Test As Action(Of SFrm_UriageGetMain, String), Optional ByVal BlnVal_Command As Boolean = True)
        ' A fresh GUID-named folder keeps tests apart. The shipped SystemData files are copied
        ' into its data subfolder, so a test can write to the registers without touching the
        ' originals.
        Dim StrFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ReadImportFormTest_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(StrFolder, "data"))
        For Each StrFile As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SystemData"))
            IO.File.Copy(StrFile, IO.Path.Combine(StrFolder, "data", IO.Path.GetFileName(StrFile)))
        Next
        ' Set before the form is created, so the form sees the batch-run setting (no file dialog
        ' on read, no end confirmation) from its start.
        Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = BlnVal_Command
        Try
            Using Frm As New SFrm_UriageGetMain
                Frm.Show()
                Application.DoEvents()
                ' The data file is pointed at the copied data only after the form has been shown
                ' and its pending events handled.
                Mdl_Common.ClsPub_DataFile = New NSDDataFile(IO.Path.Combine(StrFolder, "data"))
                ClsVal_Test(Frm, StrFolder)
            End Using
        Finally
            Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = False
            Mdl_ProgramRegKeyCheck.IntPub_PgCommandLineValueCount = 0
            ' The Finally undoes the shared module state and deletes the folder even when the test
            ' fails. The next test then starts with batch run off and no command-line arguments
            ' counted.
            IO.Directory.Delete(StrFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub CsvOfThreeSlipsIsReadAndBrowsed()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     ' Four lines but three slip numbers, so three slips; the first slip has two
                     ' lines.
                     IO.File.WriteAllLines(StrFile, {"101,A001,2,100,2026/12/15", "101,A002,3,50,2026/12/15", "102,B001,1,8000,2026/12/15", "103,C001,4,1200,2026/12/15"})
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile})
                     Dim NUD As NumericUpDown = CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown)
                     ' The slip selector's maximum equals the number of slips read.
                     Assert.Equal(3D, NUD.Maximum)
                     Assert.Equal("101|A001 2 100.00|A002 3 50.00", Shown(Frm))
                     ' The right and left buttons step one slip at a time, and setting the
                     ' selector's value jumps straight to that slip.
                     CType(GetValue(Frm, "Btn_DRight"), Button).PerformClick()
                     Assert.Equal("102|B001 1 8,000.00", Shown(Frm))
                     NUD.Value = 3
                     Assert.Equal("103|C001 4 1,200.00", Shown(Frm))
                     CType(GetValue(Frm, "Btn_DLeft"), Button).PerformClick()
                     Assert.Equal("102|B001 1 8,000.00", Shown(Frm))
                     ' 次の未取込：取込済みの伝票（3番目）は飛ばして最初に戻る
                     Dim ObjSlip3 As Object = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo).Cls_ReadData(2)
                     ' Bln_GetData is set through reflection on the third read slip (index 2) to
                     ' flag it as taken in.
                     ObjSlip3.GetType().GetField("Bln_GetData").SetValue(ObjSlip3, True)
                     ' From slip 2 the search for the next slip not taken in passes over slip 3,
                     ' finds none after it, and wraps round to slip 1.
                     Run(Frm, "Move_NextNotGetData")
                     Assert.Equal("101|A001 2 100.00|A002 3 50.00", Shown(Frm))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SlipLongerThanTheFormIsSplitOnRequest()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "long.csv")
                     ' Six lines all numbered 101, one more than the detail rows the first slip
                     ' shows.
                     IO.File.WriteAllLines(StrFile, Enumerable.Range(1, 6).Select(Function(i) "101,A00" & i & ",1,100,2026/12/15"))
                     Dim StrShown As List(Of String) = Answering(Frm, DialogResult.No, Sub() ReadWithMyLayout(Frm, StrFolder, False, {StrFile}))
                     Assert.StartsWith("データに明細行を超える伝票が 1 伝票存在します。", Assert.Single(StrShown))
                     ' After the single question is answered No, the sixth line ends up in a
                     ' second slip. The selector goes up to 2, and the first slip shows lines A001
                     ' to A005.
                     Assert.Equal(2D, CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown).Maximum)
                     Assert.Equal("101|A001 1 100.00|A002 1 100.00|A003 1 100.00|A004 1 100.00|A005 1 100.00", Shown(Frm))
                 End Sub)
    End Sub

    <Fact>
    Public Sub FixedLengthFileOfTwoSlipsIsRead()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.dat")
                     ' Each record is padded to 64 characters and ended with CRLF. Two records
                     ' numbered 201 and one numbered 202 make two slips. B001's record gives
                     ' quantity 01 and unit cost 08000, shown as 1 and 8,000.00 after zero
                     ' suppression.
                     IO.File.WriteAllText(StrFile, String.Concat({"201A00105003002026/12/15", "201B00101080002026/12/15", "202C00102012002026/12/15"}.Select(Function(s) s.PadRight(64) & vbCrLf)))
                     ReadWithMyLayout(Frm, StrFolder, True, {StrFile})
                     Assert.Equal(2D, CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown).Maximum)
                     Assert.Equal("201|A001 5 300.00|B001 1 8,000.00", Shown(Frm))
                 End Sub)
    End Sub

    <Fact>
    Public Sub CorrectedQuantityRecalculatesTheAmount()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     IO.File.WriteAllLines(StrFile, {"101,9001,2,100,2026/12/15"})
                     Dim IntQty, IntAmount As Integer
                     ' 原価金額 = 数量 × 原価単価（端数処理、税の計算あり）。数量が変われば原価金額と消費税（商品A001は税率1）を計算し直す
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile},
                                      Sub(ClsKind, ClsItems)
                                          ' Maps a column of the first detail row to its position
                                          ' in the item list, since the layout's items are indexed
                                          ' by the kind's text-box list, not by the row/column
                                          ' table.
                                          Dim IntIndex As Func(Of Integer, Integer) = Function(i) ClsKind.Cls_TextBoxList.IndexOf(ClsKind.Cls_TextBox(ClsKind.Int_MeisaiTextIndexList(0, i)))
                                          ' The box numbers of quantity and amount are kept
                                          ' outside the callback so the test can type into them
                                          ' after the read.
                                          IntQty = ClsKind.Int_MeisaiTextIndexList(0, 7)
                                          IntAmount = ClsKind.Int_MeisaiTextIndexList(0, 11)
                                          ' Quantity names the amount as the item to recalculate
                                          ' when it changes. The amount combines quantity (7) and
                                          ' unit cost (9) with the two formula numbers, with tax
                                          ' and rounding switched on.
                                          ClsItems(IntIndex(7)).Int_AutoCalcSourceIndexNo = {IntIndex(11)}
                                          With ClsItems(IntIndex(11))
                                              .Bln_AutoCalc = True
                                              .Bln_TaxCalc = True
                                              .Bln_CheckHasuu = True
                                              .Int_AutoCalcItemIndex = {IntIndex(7), IntIndex(9)}
                                              .Int_AutoCalcItemFormulaNo = {NSD_D_DDI_ITEM_FormulaNo.Formula_Multiplication, NSD_D_DDI_ITEM_FormulaNo.Formula_Plus}
                                          End With
                                      End Sub, BlnVal_Match:=True)
                     Dim ClsKindNow As NSD_DenpyouKindCtrlInfo = CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo)
                     ClsKindNow.Cls_TextBox(IntQty).SetTextBox.Text = "5"
                     ' Typing 5 into quantity recalculates the amount as 5 × 100 = 500 with no
                     ' further call.
                     Assert.Equal("500", ClsKindNow.Cls_TextBox(IntAmount).SetTextBox.Text)
                     ' 2026/12/15 の税率1は10%（System.ini）
                     Assert.Equal("50", ClsKindNow.Cls_TextBox(ClsKindNow.IntCls_Header_TaxGenkaKin1_Index).SetTextBox.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticModeListsTheFilesAndReadsThem()
        WithForm(Sub(Frm, StrFolder)
                     IO.File.WriteAllLines(IO.Path.Combine(StrFolder, "a.csv"), {"101,A001,2,100,2026/12/15"})
                     IO.File.WriteAllLines(IO.Path.Combine(StrFolder, "b.csv"), {"102,B001,1,8000,2026/12/15"})
                     ' The layout is read with a.csv first; the settings changed next apply to the
                     ' read that follows.
                     ReadWithMyLayout(Frm, StrFolder, False, {IO.Path.Combine(StrFolder, "a.csv")})
                     With CType(GetValue(Frm, "Cls_NowSettingInfo"), NSD_DenpyouSettingFileInfo)
                         ' Auto mode with a wildcard makes DataRead list the files matching *.csv
                         ' in the folder, here a.csv and b.csv.
                         .Int_DataFileStyle = NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile
                         .Str_AutoFileName = IO.Path.Combine(StrFolder, "*.csv")
                     End With
                     ' Batch run is switched off so the file-selection dialog appears and can be
                     ' answered.
                     Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = False
                     ' Passing Nothing as the file list leaves DataRead to find the files itself.
                     ' OK clicks the list's accept button, and both files are read, one slip each.
                     Assert.Equal({"読込ファイルの選択"}, Answering(Frm, DialogResult.OK, Sub() Run(Frm, "DataRead", New Object() {Nothing})))
                     Assert.Equal(2D, CType(GetValue(Frm, "NUD_ReadData"), NumericUpDown).Maximum)
                     Assert.Equal("101|A001 2 100.00", Shown(Frm))
                     ' The move menu is enabled once files have been read.
                     Assert.True(CType(GetValue(Frm, "TSMI_MoveFile"), ToolStripMenuItem).Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ReadFileIsMovedFromTheMenu()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     IO.File.WriteAllLines(StrFile, {"101,A001,2,100,2026/12/15"})
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile})
                     Dim StrDone As String = IO.Path.Combine(StrFolder, "done")
                     IO.Directory.CreateDirectory(StrDone)
                     ' The move folder is set on the live settings object, so the menu uses it
                     ' without reloading a layout.
                     CType(GetValue(Frm, "Cls_NowSettingInfo"), NSD_DenpyouSettingFileInfo).Str_MoveFolderName = StrDone
                     ' The handler is called with a Nothing sender and empty EventArgs. The move
                     ' dialog's accept button then moves the read file into done.
                     Assert.Equal({"読込ファイルの移動"}, Answering(Frm, DialogResult.OK, Sub() Run(Frm, "TSMI_MoveFile_Click", Nothing, EventArgs.Empty)))
                     Assert.True(IO.File.Exists(IO.Path.Combine(StrDone, "slips.csv")))
                     Assert.False(IO.File.Exists(StrFile))
                     ' After the move, the menu is disabled.
                     Assert.False(CType(GetValue(Frm, "TSMI_MoveFile"), ToolStripMenuItem).Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ImportAndRegistersAreRefusedInTheFreeTier()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     IO.File.WriteAllLines(StrFile, {"101,A001,2,100,2026/12/15"})
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile})
                     ' With the licence gate at its default, WriteData shows one refusal and
                     ' writes no slip table into the data copy.
                     Dim StrShown As List(Of String) = Answering(Frm, DialogResult.OK, Sub() Run(Frm, "WriteData"))
                     Assert.StartsWith("現在の使用ライセンスでは、取込機能は使えません。", Assert.Single(StrShown))
                     Assert.False(IO.File.Exists(IO.Path.Combine(StrFolder, "data", "Tbl_UriageDenpyou.txt")))
                     ' 伝票の台帳ボタン（取引先・商品などの登録画面）も同じ
                     StrShown = Answering(Frm, DialogResult.OK, Sub() Run(Frm, "FromShow_Button_Click", New Button, EventArgs.Empty))
                     Assert.StartsWith("現在の使用ライセンスでは、他の台帳登録機能は使えません。", Assert.Single(StrShown))
                 End Sub)
    End Sub

    ''' <summary>固定長の StrVal_File を読み、取引先は百貨店コードを取込コードで照合し、取り込んだ伝票のレコードの64桁目に「*」を書く設定にする</summary>
    Private Shared Sub ReadToImportWithMark(ByVal Frm As SFrm_UriageGetMain, ByVal StrVal_Folder As String, ByVal StrVal_File As String)
        ReadWithMyLayout(Frm, StrVal_Folder, True, {StrVal_File}, BlnVal_Match:=True)
        ' These settings go onto the shown kind's live CSV settings after the layout is read. They
        ' affect the import but are not in the layout file.
        With CType(GetValue(Frm, "Cls_NowDenpyouKind"), NSD_DenpyouKindCtrlInfo).Cls_Read_FileInfo.Cls_Csv_Info
            ' Customers are matched by department-store code in group 1 when importing, while
            ' products were already matched during the read.
            .Int_CustomerConvert_Hyakaten01 = NSD_CONVERT_CUSTOMER_Hyakaten01.Style_HyakatenCode_Torikomi
            .Int_CustomerGroupNo = 1
            .Int_DataGetCheckMarkStyle = NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_Check
            ' Position 64 is the last character of a 64-byte record; the check-mark style has the
            ' import write the mark string there for the slips it takes in.
            .Int_DataGetCheckMark_Recode_State = 64
            .Str_DataGetCheckMark_Recode = "*"
        End With
    End Sub

    <Fact>
    Public Sub ImportBehindTheGateWritesTheSlipsAndMarksTheSource()
        WithForm(Sub(Frm, StrFolder)
                     ' 固定長の2伝票（2番目は伝票日付が空）。商品は読込で、取引先（百貨店コードを取込コードで）は取込で照合する
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.dat")
                     ' First record: slip 101, product 9001, quantity 02, unit cost 00100 and a
                     ' date. Second: slip 102, product 9002, quantity 01, unit cost 00050, and
                     ' blanks where the date would be.
                     IO.File.WriteAllText(StrFile, String.Concat({"101900102001002026/12/15", "10290020100050"}.Select(Function(s) s.PadRight(64) & vbCrLf)))
                     ReadToImportWithMark(Frm, StrFolder, StrFile)
                     ' Priority01 = 2 lifts the licence gate that refuses the import at 0; the
                     ' Finally puts it back so later tests are gated again.
                     Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 2
                     Try
                         Dim StrShown As List(Of String) = Answering(Frm, DialogResult.Yes, Sub() Run(Frm, "WriteData"))
                         ' StrShown(0) is the confirmation answered Yes. The second slip then
                         ' fails for its missing date, and the summary counts one imported slip.
                         Assert.Equal("「伝票日付」を入力してください。", StrShown(1))
                         Assert.Contains("今回取り込んだ伝票数：" & vbTab & vbTab & vbTab & "1", StrShown(2))
                     Finally
                         Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 0
                     End Try
                     ' Only slip 101 reaches the header and detail tables, linked to customer
                     ' record 1 and product record 1 with quantity 2.
                     Dim StrHeader As String = Assert.Single(IO.File.ReadAllLines(IO.Path.Combine(StrFolder, "data", "Tbl_UriageDenpyou.txt")))
                     Assert.Contains(vbTab & "Str_CustomerLinkNo=1" & vbTab, StrHeader)
                     Assert.Contains(vbTab & "Date_DenpyouDay=2026/12/15", StrHeader)
                     Dim StrMeisai As String = Assert.Single(IO.File.ReadAllLines(IO.Path.Combine(StrFolder, "data", "Tbl_UriageMeisai.txt")))
                     Assert.Contains(vbTab & "Str_Goods_LinkNo=1" & vbTab, StrMeisai)
                     Assert.Contains(vbTab & "Str_Suu=2" & vbTab, StrMeisai)
                     ' 取り込んだ伝票のレコードだけ64桁目に取込済みの印
                     Assert.Equal({"*", " "}, IO.File.ReadAllLines(StrFile).Select(Function(s) s.Substring(63, 1)))
                     ' 読み直すと、印のある伝票は取込済み：未取込は2番目だけ
                     Assert.True(CBool(Run(Frm, "DataRead", New Object() {New String() {StrFile}})))
                     ' After the re-read, the marked first slip counts as taken in, and the label
                     ' shows the one slip that is not.
                     Assert.Equal("1", CType(GetValue(Frm, "Lbl_NextNotGetData_Value"), Label).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ImportThatCannotMarkItsSourceSaysWhy()
        WithForm(Sub(Frm, StrFolder)
                     ' 取り込んだ伝票に印を付ける読込ファイルが、読込の後になくなった
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.dat")
                     ' A single record that is read and then deleted, so the import cannot write
                     ' its mark back.
                     IO.File.WriteAllText(StrFile, "101900102001002026/12/15".PadRight(64) & vbCrLf)
                     ReadToImportWithMark(Frm, StrFolder, StrFile)
                     IO.File.Delete(StrFile)
                     Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 2
                     Try
                         ' 確認の後、取込の終了ではなく、止まった訳を出す
                         Dim StrShown As List(Of String) = Answering(Frm, DialogResult.Yes, Sub() Run(Frm, "WriteData"))
                         ' Exactly two messages: the confirmation and one naming slips.dat, with
                         ' no completion summary.
                         Assert.Equal(2, StrShown.Count)
                         Assert.Contains("slips.dat", StrShown(1))
                     Finally
                         Mdl_ProgramRegKeyCheck.ClsPub_PG_RUN_INFO.Int32_Priority01 = 0
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub CommandLineRunInTheTrialStateSaysSoAndEnds()
        WithForm(Sub(Frm, StrFolder)
                     Dim StrFile As String = IO.Path.Combine(StrFolder, "slips.csv")
                     IO.File.WriteAllLines(StrFile, {"101,A001,2,100,2026/12/15"})
                     ReadWithMyLayout(Frm, StrFolder, False, {StrFile})
                     ' Arguments as the program would get them: the executable, /F: with the
                     ' layout saved by ReadWithMyLayout, and /D: with the data file. The count of
                     ' 3 is reset in WithForm's Finally.
                     Mdl_ProgramRegKeyCheck.StrPub_PgCommandLineValue = {"BrineTix.exe", "/F:" & IO.Path.Combine(StrFolder, "mine.NDLF"), "/D:" & StrFile}
                     Mdl_ProgramRegKeyCheck.IntPub_PgCommandLineValueCount = 3
                     Dim StrShown As List(Of String) = Answering(Frm, DialogResult.OK, Sub() Run(Frm, "RunCommandLine"))
                     Assert.Equal({"試用状態で、コマンドライン実行はできません。"}, StrShown)
                     ' The form is no longer visible once the trial-state message is dismissed.
                     Assert.False(Frm.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub EndAsksFirstAndStaysOnNo()
        WithForm(Sub(Frm, StrFolder)
                     Dim ClsEnd As ToolStripMenuItem = CType(GetValue(Frm, "TSMI_End"), ToolStripMenuItem)
                     ' WithForm gets False here, so the end menu asks before closing; No keeps the
                     ' form visible and Yes hides it.
                     Assert.Equal({"プログラムを終了します。" & vbCrLf & "よろしいですか？"}, Answering(Frm, DialogResult.No, Sub() ClsEnd.PerformClick()))
                     Assert.True(Frm.Visible)
                     Answering(Frm, DialogResult.Yes, Sub() ClsEnd.PerformClick())
                     Assert.False(Frm.Visible)
                 End Sub, False)
    End Sub

End Class
