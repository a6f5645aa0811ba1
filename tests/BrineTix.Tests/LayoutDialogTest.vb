Imports System.Reflection
Imports Xunit
Imports NSD_DenpyoDataInfo

''' <summary>
''' The read-data structure dialog as the main form opens it (TSMI_ReadDataStructure), on one slip
''' kind whose items are: header slip no., date, customer; line goods, quantity, price. The windows
''' it opens are answered by a timer: each takes the next action of Acts (none left: OK).
''' </summary>
Public Class LayoutDialogTest
    Implements IDisposable

    Private ReadOnly Dlg As New BrineTix.Dialog_SettingReadDataStyle
    Private ReadOnly Acts As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A Windows Forms Timer ticks through the UI thread's message loop, so it keeps firing while a
    ''' modal window opened by a click is blocking the test code inside PerformClick; every 50 ms it
    ''' gets a chance to answer that window.
    ''' </summary>
    Private WithEvents Answer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' NewLayout turns these into items 0 to 5: indices 0 to 2 become header items and 3 to 5 line
    ''' items, so the quantity is item 4 and the price item 5.
    ''' </summary>
    Private Shared ReadOnly StrItems() As String = {"伝票番号", "伝票日付", "得意先コード", "商品コード", "数量", "単価"}

    Public Sub New()
        System_Initialize("LayoutDialogTest", False)
        ClsPub_Table = New NSDSystemTable
        Dlg.HeaderKind = NSD_DENPYOU_HEADER_KIND.D_Kagu
        ' NewLayout is called twice so the working layout and the initial layout are separate
        ' object graphs, and edits made through one leave the other as built.
        Dlg.ReadDataInfo = NewLayout()
        Dlg.ReadDataInitInfo = NewLayout()
        Answer.Start()
        Dlg.Show()
        ' Every test starts on the second tab, where the column grid DGV_CSV_1 is searched; the
        ' condition and auto-calc tests switch to the third tab themselves.
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Builds six items whose ID is their index and whose sample is "S" plus the index. For
    ''' example, IntLoop = 3 gives a line item with no auto-calc indices, and IntLoop = 4 or 5 gives
    ''' a line item carrying {4}.
    ''' </summary>
    Private Shared Function NewLayout() As NSD_Denpyo_ReadData_Info
        Dim ClsItems(StrItems.Length - 1) As NSD_DDI_DCI_Item
        For IntLoop As Integer = 0 To ClsItems.Length - 1
            ClsItems(IntLoop) = New NSD_DDI_DCI_Item With {.IntCls_ID = IntLoop, .Name = StrItems(IntLoop), .SampleData = "S" & IntLoop,
                .HeaderStyle = If(IntLoop < 3, NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header, NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai),
                .Int_AutoCalcItemIndex = If(IntLoop >= 4, {4}, Nothing)}
        Next
        ' The display count is Length - 1, which is 5 for the six items.
        Dim ClsCsv As New NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo With {.Int_DataChangeInfoItem_SetDispCount = ClsItems.Length - 1,
            .Cls_DataChangeInfo = New NSD_DDI_DataChangeInfo With {.Cls_ItemList = ClsItems}}
        Return New NSD_Denpyo_ReadData_Info With {.IntCls_DenpyouStyle = NSD_DENPYOU_KIND.D_Kagu, .Cls_Csv_Info = ClsCsv}
    End Function

    ''' <summary>
    ''' Searches all nested controls of CtlIn, or of Dlg when none is given, and takes the first
    ''' match. With no match, indexing (0) throws, and a control of another type makes DirectCast
    ''' throw.
    ''' </summary>
    Private Function Ctl(Of T As Control)(ByVal StrName As String, Optional ByVal CtlIn As Control = Nothing) As T
        Return DirectCast(If(CtlIn, Dlg).Controls.Find(StrName, True)(0), T)
    End Function

    Private Sub Click(ByVal StrName As String)
        ' PerformClick runs the handler on this thread; if the handler opens a modal window, the
        ' call returns only after Answer_Tick has answered it.
        Ctl(Of Button)(StrName).PerformClick()
        ' Lets messages queued by the handler run before the caller reads the grid.
        Application.DoEvents()
    End Sub

    Private ReadOnly Property Grid As DataGridView
        Get
            Return Ctl(Of DataGridView)("DGV_CSV_1")
        End Get
    End Property

    ''' <summary>列追加: picks the item in the list, then OK in the list and in the item's properties.</summary>
    Private Sub AddColumn(ByVal StrItem As String)
        ' The action must be queued before the click, because the click opens the item list
        ' modally and does not return until it is answered.
        Acts.Enqueue(Sub(FrmVal)
                         Dim LstItems As ListBox = Ctl(Of ListBox)("LB_Item", FrmVal)
                         ' FindIndex gives -1 when no item has that name, and -1 clears the
                         ' selection.
                         LstItems.SelectedIndex = LstItems.Items.Cast(Of NSD_DDI_DCI_Item).ToList.FindIndex(Function(it) it.Name = StrItem)
                         ' The properties window that opens next gets the default OK from
                         ' Answer_Tick, as long as nothing else is queued behind this action.
                         Ctl(Of Button)("OK_Button", FrmVal).PerformClick()
                     End Sub)
        Click("Btn_AddCol")
    End Sub

    Private Sub SelectColumn(ByVal StrHeader As String)
        ' Clears the selection first so that only the named column is selected; First throws if no
        ' header matches.
        Grid.ClearSelection()
        Grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = StrHeader).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>The column headers as shown, left to right.</summary>
    Private Function Headers() As String
        ' Sorting by DisplayIndex gives the order on screen, whether the dialog moves a column by
        ' DisplayIndex or by its place in Columns.
        Return String.Join(",", Grid.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText))
    End Function

    ''' <summary>OK of the dialog; the layout it hands back.</summary>
    Private Function PressOK() As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo
        Dim ClsRet As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = Nothing
        ' Closing a window that is not modal disposes it, and the dialog lets its data go then.
        AddHandler Dlg.FormClosed, Sub() ClsRet = Dlg.ReadDataInfo.Cls_Csv_Info
        ' If the OK handler closes the form, FormClosed fires inside this click and ClsRet is
        ' filled by the time it is returned; otherwise Nothing comes back.
        Click("OK_Button")
        Return ClsRet
    End Function

    Private Sub Answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answer.Tick
        ' While an action is posted but has not run yet, later ticks must not dequeue a second
        ' action for the same window.
        If BlnActing Then Exit Sub
        ' The window opened last is the one that waits for an answer.
        Dim FrmTop As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot Dlg AndAlso f.Modal)
        ' With no modal window open, nothing is dequeued, so queued actions wait for the window
        ' they belong to.
        If FrmTop Is Nothing Then Exit Sub
        ' An empty queue answers OK; setting DialogResult on a modal form closes it.
        Dim ActNext As Action(Of Form) = If(Acts.Count > 0, Acts.Dequeue(), Sub(f) f.DialogResult = DialogResult.OK)
        BlnActing = True
        ' Run after the tick: the action may open a window of its own.
        FrmTop.BeginInvoke(Sub()
                               ' The flag is cleared before the action runs. If the action opens
                               ' another modal window (as 追加 in the condition test does), ticks
                               ' can answer that window while ActNext is still blocked.
                               BlnActing = False
                               ActNext(FrmTop)
                           End Sub)
    End Sub
    Private BlnActing As Boolean = False

    <Fact>
    Public Sub AddColumn_ShowsTheItemAndOKKeepsIt()
        AddColumn("商品コード")
        Assert.Equal("商品コード", Headers())
        Dim ClsCsv As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = PressOK()
        Assert.Equal({"商品コード"}, ClsCsv.Cls_DenpyouData_SelectedItemInfo.Select(Function(it) it.Name))
    End Sub

    <Fact>
    Public Sub MoveRightThenDelete_OKKeepsTheColumnsInTheirShownOrder()
        ' Adding the three columns gives the order 伝票番号, 商品コード, 数量.
        For Each StrItem As String In {"伝票番号", "商品コード", "数量"}
            AddColumn(StrItem)
        Next
        SelectColumn("伝票番号")
        ' Moving 伝票番号 one place right swaps it with 商品コード.
        Click("Btn_MoveRightCol")
        Assert.Equal("商品コード,伝票番号,数量", Headers())
        SelectColumn("商品コード")
        ' Queued before the delete click, so that the window the delete opens is answered Yes
        ' instead of the default OK.
        Acts.Enqueue(Sub(f) f.DialogResult = DialogResult.Yes)
        Click("Btn_DelCol")
        Assert.Equal("伝票番号,数量", Headers())
        Dim ClsCsv As NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo = PressOK()
        ' A CSV line is read by the item's place in this list.
        Assert.Equal({"伝票番号", "数量"}, ClsCsv.Cls_DenpyouData_SelectedItemInfo.Select(Function(it) it.Name))
    End Sub

    <Fact>
    Public Sub MoveLeft_TwoColumnsPickedRightFirst_KeepTheirOrder()
        For Each StrItem As String In {"伝票番号", "商品コード", "数量"}
            AddColumn(StrItem)
        Next
        SelectColumn("数量")
        ' Selected without ClearSelection, so both columns stay selected: 数量 first, then 商品コード.
        Grid.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "商品コード").Selected = True
        Click("Btn_MoveLeftCol")
        ' Each selected column moves one place left and the two keep their relative order:
        ' 伝票番号,商品コード,数量 becomes 商品コード,数量,伝票番号.
        Assert.Equal("商品コード,数量,伝票番号", Headers())
    End Sub

    <Fact>
    Public Sub Condition_QuantityZeroSetsThePrice()
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 2
        Dim StrListed As String = Nothing, StrName As String = Nothing
        ' Answers the condition list window. Its 追加 click blocks until the second action has
        ' answered the editor, so the list text read afterwards already holds the new condition.
        Acts.Enqueue(Sub(f)
                         f.Controls.OfType(Of Button).First(Function(b) b.Text = "追加").PerformClick()
                         StrListed = String.Join(vbLf, f.Controls.OfType(Of ListBox).Single.Items.Cast(Of String))
                         f.DialogResult = DialogResult.OK
                     End Sub)
        Acts.Enqueue(Sub(f)
                         ' The name as drawn: dark pixels along the middle of the box.
                         With Ctl(Of Label)("Lbl_NameValue", f)
                             Using BmpName As New Bitmap(.Width, .Height)
                                 .DrawToBitmap(BmpName, New Rectangle(Point.Empty, .Size))
                                 ' Samples the middle row from x = 2 to x = Width - 3 (Range gives
                                 ' Width - 4 values). StrName is set only if some pixel there has
                                 ' brightness below 0.5, that is, only if the label's text is
                                 ' actually drawn.
                                 If Enumerable.Range(2, .Width - 4).Any(Function(x) BmpName.GetPixel(x, .Height \ 2).GetBrightness < 0.5) Then StrName = .Text
                             End Using
                         End With
                         Ctl(Of TextBox)("Txt_Condition", f).Text = "0"
                         Ctl(Of ComboBox)("Cmb_Calc", f).SelectedIndex = 0
                         With Ctl(Of ComboBox)("Cmb_ChangeItem", f)
                             ' Index is read late-bound on each item; the entry with Index 5 is
                             ' the price item.
                             .SelectedIndex = .Items.Cast(Of Object).ToList.FindIndex(Function(it) it.Index = 5)
                         End With
                         Ctl(Of TextBox)("Txt_ChangeValue", f).Text = "100"
                         Ctl(Of Button)("OK_Button", f).PerformClick()
                     End Sub)
        ' The 条件設定 button of the quantity row; the dialogs measure their text as the program's start sets.
        Application.SetCompatibleTextRenderingDefault(False)
        Try
            ' Calls the private handler directly, with column 3 and row 4 (the quantity item). Any
            ' window it opens is answered by the two queued actions before Invoke returns.
            Dlg.GetType.GetMethod("DGV_2_CellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Dlg, {Ctl(Of DataGridView)("DGV_2"), New DataGridViewCellEventArgs(3, 4)})
        Finally
            ' Finally restores the setting even if the handler throws.
            Application.SetCompatibleTextRenderingDefault(True)
        End Try
        Assert.Equal("値が 0 の時 → 単価 に 100", StrListed)
        Assert.Equal("数量", StrName)
        ' Single throws unless the quantity item holds exactly one condition; Int_Change_No 5 is
        ' the price item's index.
        With PressOK().Cls_DataChangeInfo.Cls_ItemList(4).Cls_Conditions.Single
            Assert.Equal("0", .Str_Value)
            Assert.Equal(NSD_D_DDI_FORMULA_NO.NO_Equal, .Int_FormulaNo)
            Assert.Equal(5, .Int_Change_No)
            Assert.Equal("100", .Str_ChangeValue)
        End With
    End Sub

    <Fact>
    Public Sub AutoCalc_PickedInTheGrid_ShownAndKeptByOK()
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 2
        Dim DGV As DataGridView = Ctl(Of DataGridView)("DGV_2")
        ' Edits only row 5 (price); row 4 (quantity) is expected to still show しない afterwards.
        DGV.CurrentCell = DGV.Rows(5).Cells(2)
        DGV.BeginEdit(True)
        ' BeginEdit creates the combo box editing control; index 1 is the second choice, shown as
        ' する, and EndEdit commits it to the cell.
        DirectCast(DGV.EditingControl, ComboBox).SelectedIndex = 1
        DGV.EndEdit()
        Assert.Equal({"しない", "する"}, {DGV.Rows(4).Cells(2).FormattedValue, DGV.Rows(5).Cells(2).FormattedValue})
        With PressOK().Cls_DataChangeInfo
            Assert.Equal({False, True}, {.Cls_ItemList(4).Bln_AutoCalc, .Cls_ItemList(5).Bln_AutoCalc})
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first, which stops it, so no tick can run against the dialog after
        ' it is disposed.
        Answer.Dispose()
        Dlg.Dispose()
    End Sub

End Class

''' <summary>The settings list and the command-line settings of the Tool menu.</summary>
Public Class SettingsDialogTest

    <Fact>
    Public Sub SettingList_MovedAndDeleted_TheStartSettingFollows()
        ' The start setting is index 1, which is B.
        Dim ClsList As New NSD_DenpyouSettingFileListInfo With {.IntCls_StartItemNo = 1,
            .Cls_ItemList = {New NSD_DenpyouSettingFileInfo With {.Str_Name = "A", .Str_SettingInfoFileName = "a.NDLF"},
                             New NSD_DenpyouSettingFileInfo With {.Str_Name = "B", .Str_SettingInfoFileName = "b.NDLF"},
                             New NSD_DenpyouSettingFileInfo With {.Str_Name = "C", .Str_SettingInfoFileName = "c.NDLF"}}}
        Using DlgList As New BrineTix.Dialog_SettingFileList With {.SettingFileList = ClsList}
            DlgList.Show()
            Dim LstNames As ListBox = DlgList.Controls.OfType(Of ListBox).Single
            Dim BtnOf = Function(StrText As String) DlgList.Controls.OfType(Of Button).First(Function(b) b.Text = StrText)
            LstNames.SelectedIndex = 1
            ' Moving B up gives B, A, C, and the start index follows B from 1 to 0.
            BtnOf("↑").PerformClick()
            LstNames.SelectedIndex = 2
            ' Deleting C at index 2 leaves B, A; the start setting is still B at 0.
            BtnOf("削除").PerformClick()
            With DlgList.SettingFileList
                Assert.Equal({"B", "A"}, .Cls_ItemList.Select(Function(it) it.Str_Name))
                Assert.Equal(0, .IntCls_StartItemNo)
            End With
            LstNames.SelectedIndex = 0
            ' This deletes B, the start setting itself, so no start setting is left and the index
            ' becomes -1.
            BtnOf("削除").PerformClick()
            Assert.Equal(-1, DlgList.SettingFileList.IntCls_StartItemNo)
        End Using
    End Sub

End Class
