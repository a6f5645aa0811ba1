''' <summary>
''' 読み込んだデータファイルの移動。チェックしたファイルを移動先フォルダへ移す。
''' FileList：[IN]読み込んだファイル [OUT]移動しなかったファイル（全て移動したら Nothing）
''' MoveFolder：移動先フォルダ
''' </summary>
Public Class Dialog_ReadDataMove
    Inherits Dialog_ReadFileList

    ''' <summary>
    ''' The folder row lives in the base class's P_Top panel, which the base class leaves at height
    ''' 0.
    ''' </summary>
    Private Txt_MoveFolder As New TextBox
    Private WithEvents Btn_Folder As New Button

    Public Property MoveFolder As String
        Get
            Return Txt_MoveFolder.Text
        End Get
        Set(ByVal value As String)
            Txt_MoveFolder.Text = value
        End Set
    End Property

    Public Sub New()
        Dim Lbl_Folder As New Label With {.Text = "移動先フォルダ", .AutoSize = True, .Location = New Point(8, 11)}
        Txt_MoveFolder.SetBounds(100, 8, 310, 20)
        Txt_MoveFolder.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        Btn_Folder.Text = "参照..."
        Btn_Folder.SetBounds(416, 6, 80, 24)
        Btn_Folder.Anchor = AnchorStyles.Right Or AnchorStyles.Top
        ' Growing P_Top to 36 shows the folder row above the docked file list.
        P_Top.Height = 36
        P_Top.Controls.AddRange(New Control() {Lbl_Folder, Txt_MoveFolder, Btn_Folder})
        Text = "読込ファイルの移動"
    End Sub

    Private Sub Btn_Folder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Folder.Click
        Using Dlg As New FolderBrowserDialog
            Dlg.SelectedPath = MoveFolder
            If Dlg.ShowDialog(Me) = DialogResult.OK Then MoveFolder = Dlg.SelectedPath
        End Using
    End Sub

    ''' <summary>OK：チェックしたファイルを移動先へ移す。同名のファイルが移動先にあれば移さない。</summary>
    Protected Overrides Function RunOK() As Boolean
        ' Returning False keeps the dialog open, because the base class sets DialogResult only
        ' when RunOK returns True.
        If String.IsNullOrEmpty(MoveFolder) OrElse Not IO.Directory.Exists(MoveFolder) Then
            Call Mdl_Msg.NSDMsgBox("移動先フォルダが存在しません。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Me)
            Return False
        End If
        Dim StrRest As New List(Of String)
        Dim StrErr As String = Nothing
        ' The checked set is read once. The loop runs over every item, so unchecked files also end
        ' up in StrRest.
        Dim StrChecked As List(Of String) = GetCheckedFiles()
        For Each StrFile As String In Clb_File.Items
            If StrChecked.Contains(StrFile) Then
                Dim StrTo As String = IO.Path.Combine(MoveFolder, IO.Path.GetFileName(StrFile))
                Try
                    ' The target is checked first, and a clash is thrown into the same Catch. A
                    ' clash is then listed in the error message like any other failure.
                    If IO.File.Exists(StrTo) Then Throw New IO.IOException("移動先に同名のファイルがあります。")
                    IO.File.Move(StrFile, StrTo)
                    ' A moved file skips StrRest, so it is not returned.
                    Continue For
                Catch ex As Exception
                    ' StrErr starts as Nothing, and appending to Nothing yields the text. A
                    ' non-Nothing value therefore means at least one failure.
                    StrErr &= StrFile & " : " & ex.Message & vbCrLf
                End Try
            End If
            StrRest.Add(StrFile)
        Next
        If StrErr IsNot Nothing Then
            Call Mdl_Msg.NSDMsgBox("移動できなかったファイルがあります。" & vbCrLf & StrErr, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Me)
        End If
        ' With 3 files, 2 checked and 1 failing, FileList holds the unchecked file and the failed
        ' one. The method still returns True, so the dialog closes with OK.
        FileList = If(StrRest.Count = 0, Nothing, StrRest.ToArray())
        Return True
    End Function

End Class
