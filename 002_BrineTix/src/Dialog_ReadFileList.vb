''' <summary>
''' 読込ファイルの一覧（自動選択で見つかったファイル）。読み込むファイルにチェックを付けて OK。
''' FileList：[IN]一覧のファイル [OUT]チェックしたファイル（無ければ Nothing）
''' </summary>
Public Class Dialog_ReadFileList
    Inherits Form

    Protected WithEvents Clb_File As New CheckedListBox
    Protected WithEvents OK_Button As New Button
    ''' <summary>
    ''' P_Top is empty and zero high here. Subclasses put their own controls in it and resize it.
    ''' </summary>
    Protected P_Top As New Panel

    Public Property FileList As String()

    Public Sub New()
        Dim P_Button As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        Dim Cancel_Button As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        OK_Button.Text = "OK"
        P_Button.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        Clb_File.Dock = DockStyle.Fill
        Clb_File.CheckOnClick = True
        P_Top.Dock = DockStyle.Top
        P_Top.Height = 0
        ' Docking follows reverse order in the collection. Clb_File, added first, fills whatever
        ' space P_Top and P_Button leave.
        Controls.AddRange(New Control() {Clb_File, P_Top, P_Button})
        Text = "読込ファイルの選択"
        Size = New Size(520, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Clb_File.Items.Clear()
        If FileList IsNot Nothing Then
            For Each StrFile As String In FileList
                ' Every listed file starts checked.
                Clb_File.Items.Add(StrFile, True)
            Next
        End If
        ' Items are filled before the base OnLoad, so Load handlers already see them.
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>チェックの付いたファイル</summary>
    Protected Function GetCheckedFiles() As List(Of String)
        ' Files come back in list order.
        Return Clb_File.CheckedItems.Cast(Of String).ToList()
    End Function

    ''' <summary>OK：チェックしたファイルを FileList に返す</summary>
    Protected Overridable Function RunOK() As Boolean
        Dim StrFiles As List(Of String) = GetCheckedFiles()
        FileList = If(StrFiles.Count = 0, Nothing, StrFiles.ToArray())
        Return True
    End Function

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' OK_Button has no DialogResult of its own. A False from RunOK keeps the dialog open.
        If RunOK() Then DialogResult = DialogResult.OK
    End Sub

End Class
