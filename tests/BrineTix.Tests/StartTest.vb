Imports Xunit

''' <summary>
''' 002 starts as the program does (its main form, shown, runs the Load with the shipped settings
''' and data), and choosing a slip kind shows that kind's panel alone.
''' </summary>
Public Class StartTest

    Private Shared Function Find(Of T As Control)(ByVal Frm As Form, ByVal StrName As String) As T
        Return CType(Frm.Controls.Find(StrName, True)(0), T)
    End Function

    Private Shared Function Descendants(ByVal Ctrl As Control) As IEnumerable(Of Control)
        Return Ctrl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    <Fact>
    Public Sub Start_ListsTheCompanysKinds_AndTheKindSwitchShowsThatPanel()
        ' The program asks before it closes; a command-line run does not.
        Dim BlnRun As Boolean = Mdl_NSDSystemCommonInformation.BlnPub_Command_Run
        Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = True
        Try
            Using Frm As New BrineTix.SFrm_UriageGetMain
                Frm.Show()
                Application.DoEvents()

                ' The shipped company data uses the department-store (both headers), rental,
                ' Type C and turnaround slips.
                Dim Cmb As ComboBox = Find(Of ComboBox)(Frm, "Cmb_DenpyouKind")
                Dim IntKinds As New List(Of Integer)
                For Each ObjItem As Object In Cmb.Items
                    IntKinds.Add(CInt(ObjItem.Int_Kind))
                Next
                Assert.Equal(New Integer() {
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01, NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02,
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi, NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C,
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround}, IntKinds.ToArray())
                Assert.True(Cmb.Enabled)

                Dim StrPanels() As String = {"GB_Hyakaten01", "GB_Hyakaten02", "GB_Kashi", "GB_TypeC", "GB_Turnaround"}
                For Each IntIndex As Integer In {3, 0, 4}
                    Cmb.SelectedIndex = IntIndex
                    Application.DoEvents()
                    For IntPanel As Integer = 0 To StrPanels.Length - 1
                        Assert.Equal(IntPanel = IntIndex, Find(Of Control)(Frm, StrPanels(IntPanel)).Visible)
                    Next
                Next
                ' The line rows of the shown kind are made at start.
                Assert.NotEmpty(Find(Of Panel)(Frm, "P_Meisai_Turnaround").Controls)
                ' Its header and footer boxes (the named labels; a line's row number has none) are captioned with their fields' Japanese names, and only the boxes that hold a field show.
                Dim ClsLabels As List(Of Label) = Descendants(Find(Of Control)(Frm, "GB_Turnaround")).OfType(Of Label).Where(Function(l) TypeOf l.Parent Is NSDD_Ctrl.NSDD_Ctrl AndAlso l.Visible AndAlso l.Name <> "").ToList
                Assert.Equal(45, ClsLabels.Count)
                Assert.All(ClsLabels, Sub(l) Assert.Matches("[^\x00-\x7F]", l.Text))

                Frm.Close()
            End Using
        Finally
            Mdl_NSDSystemCommonInformation.BlnPub_Command_Run = BlnRun
        End Try
    End Sub

End Class
