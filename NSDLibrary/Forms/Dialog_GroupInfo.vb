''' <summary>
''' The customer-group list (取引先グループ一覧): the groups of ClsPub_Table.MyCustomerGroupInfo with
''' their numbers. OK (or Enter, or a double-click) sets SelectGroupNo and SelectGroupName and
''' raises CustomerGroupListResult; the caller writes them into GroupNoCodeTextBox and
''' GroupNameLabel. With NotGroupUsed the list starts with 0 = no group.
''' </summary>
Public Class Dialog_GroupInfo
    Inherits Form

    ''' <summary>
    ''' The only mode: pick one group from the list.
    ''' </summary>
    Public Enum NSD_DGroupInfo_EditStyle
        Style_Select = 0        '一覧から選ぶ
    End Enum

    Public Const StrCst_NoGroupName As String = "グループ指定なし"

    ''' <summary>
    ''' e is the chosen group number. The event is raised after DialogResult is set.
    ''' </summary>
    Public Event CustomerGroupListResult(ByVal sender As Object, ByVal e As Integer)

    Private WithEvents Lst_Group As New ListView
    Private WithEvents Btn_OK As New Button
    Private Btn_Cancel As New Button

    ''' <summary>選んだ番号を書くテキストボックス（開く時はこの番号を選んでおく）</summary>
    Public Property GroupNoCodeTextBox As NSDCtrl.NSDTextBox
    ''' <summary>選んだ名称を書くラベル</summary>
    Public Property GroupNameLabel As Label
    Public Property EditStyle As NSD_DGroupInfo_EditStyle = NSD_DGroupInfo_EditStyle.Style_Select
    ''' <summary>0（グループ指定なし）も選べる</summary>
    Public Property NotGroupUsed As Boolean = True
    Public Property SelectGroupNo As Integer = 0
    Public Property SelectGroupName As String

    Public Sub New()
        Text = "取引先グループ一覧"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 360)
        With Lst_Group
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .SetBounds(8, 8, 304, 306)
            .Columns.Add("No", 50, HorizontalAlignment.Right)
            .Columns.Add("グループ名", 230)
        End With
        Btn_OK.Text = "OK"
        Btn_Cancel.Text = "キャンセル"
        Btn_Cancel.DialogResult = DialogResult.Cancel
        Btn_Cancel.SetBounds(232, 324, 80, 26)
        Btn_OK.SetBounds(146, 324, 80, 26)
        Controls.AddRange(New Control() {Lst_Group, Btn_OK, Btn_Cancel})
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
    End Sub

    ''' <summary>一覧を作り直し、テキストボックスの番号（無ければ前回の番号）の行を選ぶ</summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The number written in the text box wins when there is one. If that text does not parse,
        ' TryParse sets IntNowNo to 0, so the no-group row is chosen when it is present.
        Dim IntNowNo As Integer = SelectGroupNo
        If GroupNoCodeTextBox IsNot Nothing AndAlso GroupNoCodeTextBox.SetTextBox IsNot Nothing Then
            Integer.TryParse(GroupNoCodeTextBox.SetTextBox.Text, IntNowNo)
        End If
        Lst_Group.BeginUpdate()
        Lst_Group.Items.Clear()
        ' Tag holds the group number as an Integer, and the OK handler reads Tag, not the No
        ' column text.
        If NotGroupUsed Then Lst_Group.Items.Add(New ListViewItem(New String() {"0", StrCst_NoGroupName}) With {.Tag = 0})
        Dim ClsItems() As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info = Mdl_Common.ClsPub_Table.MyCustomerGroupInfo.Cls_Item
        ' Starts at 1 because number 0 means no group. Empty or unnamed entries are skipped, so
        ' the listed numbers can have gaps, for example 1, 2, 5.
        For IntNo As Integer = 1 To ClsItems.Length - 1
            If ClsItems(IntNo) Is Nothing OrElse String.IsNullOrEmpty(ClsItems(IntNo).Str_Name) Then Continue For
            Lst_Group.Items.Add(New ListViewItem(New String() {CStr(IntNo), ClsItems(IntNo).Str_Name}) With {.Tag = IntNo})
        Next
        For Each ClsRow As ListViewItem In Lst_Group.Items
            ' Each number appears in one row at most, so at most one row is selected here.
            If CInt(ClsRow.Tag) = IntNowNo Then ClsRow.Selected = True : ClsRow.EnsureVisible()
        Next
        ' When nothing matched, for example number 7 with no group 7, the first row is selected
        ' instead, which is the no-group row when NotGroupUsed is True.
        If Lst_Group.SelectedItems.Count = 0 AndAlso Lst_Group.Items.Count > 0 Then Lst_Group.Items(0).Selected = True
        Lst_Group.EndUpdate()
        ' Gives the list the focus so that the arrow keys and Enter work at once.
        ActiveControl = Lst_Group
    End Sub

    ''' <summary>
    ''' Also runs on a double-click, and Enter reaches it through AcceptButton. With nothing
    ''' selected it returns and the dialog stays open.
    ''' </summary>
    Private Sub Btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_OK.Click, Lst_Group.DoubleClick
        If Lst_Group.SelectedItems.Count = 0 Then Exit Sub
        SelectGroupNo = CInt(Lst_Group.SelectedItems(0).Tag)
        ' Column 1 holds the name. For row 0 this is StrCst_NoGroupName.
        SelectGroupName = Lst_Group.SelectedItems(0).SubItems(1).Text
        DialogResult = DialogResult.OK
        RaiseEvent CustomerGroupListResult(Me, SelectGroupNo)
    End Sub

End Class
