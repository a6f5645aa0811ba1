Imports System.Reflection

''' <summary>
''' 006's main form on a copy of the shipped data, run the way a user runs it. The licence gate of its
''' Load always refuses (no key is accepted), so behind the gate this test's own code does what Load
''' does: it sets the paid tier (and the trial state), then the steps past the gate.
''' Modal windows (messages, the screen output, the help list) are answered by a timer: their text
''' is kept in Shown and they are closed with the next answer in Replies (OK when none is left).
''' </summary>
Friend Class UriageForm
    Implements IDisposable

    Public ReadOnly Form As New UriageSyukei.SFrm_UriagesyuukeiMain
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "UriageSyukei.Tests." & Guid.NewGuid.ToString("N"))
    ''' <summary>Each modal window in order: "title: its texts", or for a grid one line per row, cells joined by "|".</summary>
    Public ReadOnly Shown As New List(Of String)
    Public ReadOnly Replies As New Queue(Of DialogResult)
    ''' <summary>What the user does in the next modal windows before they are answered (e.g. PickRow).</summary>
    Public ReadOnly Picks As New Queue(Of Action(Of Form))
    Private WithEvents Answer As New Timer With {.Interval = 50}

    ''' <summary>Slips of the test: customer record number, billing day, selling total, corrected selling total.</summary>
    Public Sub New(ByVal BlnBehindGate As Boolean, ByVal BlnLicensed As Boolean, ParamArray ObjSlips()() As Object)
        IO.Directory.CreateDirectory(Folder)
        For Each StrFile As String In IO.Directory.GetFiles(IO.Path.Combine(GetAppPath(), "SystemData"))
            IO.File.Copy(StrFile, IO.Path.Combine(Folder, IO.Path.GetFileName(StrFile)))
        Next
        Dim StrLines As New List(Of String)
        For Each ObjSlip As Object() In ObjSlips
            StrLines.Add(String.Join(vbTab, StrLines.Count + 1, 1, "NSDTbl_Uriage_Header_Hyakaten01_Info", "Str_CustomerLinkNo=" & ObjSlip(0),
                                     "Date_SeikyuDay=" & ObjSlip(1) & " 00:00:00", "Str_TotalBaika=" & ObjSlip(2), "Str_TeiseiTotalBaika=" & ObjSlip(3)))
        Next
        IO.File.WriteAllLines(IO.Path.Combine(Folder, "Tbl_UriageDenpyou.txt"), StrLines)

        Answer.Start()
        If Not BlnBehindGate Then
            Form.Show()
            Exit Sub
        End If
        RemoveHandler Form.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), Form, "SFrm_Main_Load"), EventHandler)
        System_Initialize(Form.Text, True)
        StrPub_ProgramIniFileName = IO.Path.Combine(Folder, "UriageSyukei.ini")
        Init_PGControl(Form)
        ClsPub_PG_RUN_INFO.Int32_Priority01 = SYSTEM_KIND.SS_List
        BlnPub_SampleProgram = BlnLicensed
        ClsPub_PgInfo.Str_SystemDataFolder = Folder
        ClsPub_PgInfo.Str_SystemClientDataFolder = Folder
        ClsPub_Table = New NSDSystemTable
        Using ClsInit As New Cls_Main_Init
            ClsInit.InitDataFileInfo(Folder, Folder, Cls_Main_Init.NSD_Program_Style.PG_DataOut)
        End Using
        SetField("Cls_CustomerFileInfo", ClsPub_DataFile.GetFileInfo(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo))
        SetField("Cls_UriageDenpyouHeaderFileInfo", ClsPub_DataFile.GetFileInfo(NSDSystemTable.TableNo.Tbl_UriageDenpyou))
        ClsPub_SystemTableWrite = New TblWrite.CYRIBEXSystemTableWrite
        ClsPub_SystemTableWrite.Init_InputInfo(Nothing, -1, -1)
        CallPrivate("SetHelpList", True)
        SetField("Cls_KeyInfo", New NSDClass.NSD_ControlFKeyInfo With {.ParentForm = Form, .KeyPanel = Ctl(Of Panel)("P_KeyInfo")})
        SetField("Cls_Date", New NSDDate)
        CallPrivate("SetTextBoxInitInfo")
        CallPrivate("SetControl")
        SetField("Cls_ServerTimer", New Timers.Timer)
        Form.Show()
    End Sub

    Public Function Ctl(Of T As Control)(ByVal StrName As String) As T
        Return DirectCast(Form.Controls.Find(StrName, True)(0), T)
    End Function

    ''' <summary>Clicks a menu item as the user does.</summary>
    Public Sub Menu(ByVal StrName As String)
        DirectCast(Form.GetType.GetProperty(StrName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>出力 with a billing-date range and the output target (0 screen, 1 Excel).</summary>
    Public Sub Output(ByVal StrFrom As String, ByVal StrTo As String, ByVal IntTarget As Integer, ByVal BlnTotals As Boolean)
        Ctl(Of TextBox)("Txt_SeikyuDay1").Text = StrFrom
        Ctl(Of TextBox)("Txt_SeikyuDay2").Text = StrTo
        Ctl(Of ComboBox)("Cmb_OutStyle").SelectedIndex = IntTarget
        Ctl(Of RadioButton)(If(BlnTotals, "RB_Ornament02", "RB_Ornament01")).Checked = True
        Menu("TSMI_PrintOut")
    End Sub

    Private Sub Answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answer.Tick
        For Each FrmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray
            If FrmOpen Is Form OrElse Not FrmOpen.Modal Then Continue For
            If Picks.Count > 0 Then Picks.Dequeue()(FrmOpen)
            Dim GrdRows As DataGridView = FrmOpen.Controls.OfType(Of DataGridView).FirstOrDefault
            If GrdRows IsNot Nothing Then
                Shown.Add(String.Join(vbLf, GrdRows.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))))
            Else
                Shown.Add(FrmOpen.Text & ": " & String.Join(" ", FrmOpen.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) f.GetValue(FrmOpen))).Trim)
            End If
            FrmOpen.DialogResult = If(Replies.Count = 0, DialogResult.OK, Replies.Dequeue)
        Next
    End Sub

    ''' <summary>Selects the list row that shows StrText and presses the window's OK.</summary>
    Public Shared Function PickRow(ByVal StrText As String) As Action(Of Form)
        Return Sub(FrmVal As Form)
                   Dim LstRows As ListView = AllControls(FrmVal).OfType(Of ListView).First
                   LstRows.Items.Cast(Of ListViewItem).First(Function(r) r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(c) c.Text = StrText)).Selected = True
                   DirectCast(FrmVal.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Function AllControls(ByVal CtlVal As Control) As IEnumerable(Of Control)
        Return CtlVal.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Sub SetField(ByVal StrName As String, ByVal ObjValue As Object)
        Form.GetType.GetField(StrName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Form, ObjValue)
    End Sub

    Private Sub CallPrivate(ByVal StrName As String, ParamArray ObjArgs() As Object)
        Form.GetType.GetMethod(StrName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, ObjArgs)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
        Form.Dispose()
        IO.Directory.Delete(Folder, True)
    End Sub

End Class
