''' <summary>
''' コマンドラインの設定：データレイアウトファイルと伝票データファイルを選び、読込んで印刷して終わる
''' コマンドライン（/F: レイアウト /D: データ [/P: 印刷パターン]、RunCommandLine が読む形）を作り、
''' バッチファイルに保存する。The main form keeps the two file names (TSMI_CommandLineBat) on OK.
''' </summary>
Public Class Dialog_CommandLineBat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The path boxes and the pattern combo are WithEvents so that any edit rebuilds the read-only
    ''' command line through CommandLine_Changed.
    ''' </summary>
    Private WithEvents Txt_DataLayoutFileName As New TextBox
    Private WithEvents Btn_DataLayoutFileName As New Button
    Private WithEvents Txt_DataFile As New TextBox
    Private WithEvents Btn_DataFile As New Button
    Private WithEvents Cmb_PrintPattern As New ComboBox
    Private Txt_CommandLine As New TextBox
    Private WithEvents Btn_SaveBat As New Button
    Private OK_Button As New Button
    Private Cancel_Button As New Button

    ''' <summary>データレイアウトファイル（/F:）</summary>
    Public Property DataLayoutFileName As String
        Get
            Return Txt_DataLayoutFileName.Text
        End Get
        Set(value As String)
            Txt_DataLayoutFileName.Text = value
        End Set
    End Property

    ''' <summary>伝票データファイル（/D:）</summary>
    Public Property DataFile As String
        Get
            Return Txt_DataFile.Text
        End Get
        Set(value As String)
            Txt_DataFile.Text = value
        End Set
    End Property

    Public Sub New()
        Me.Text = "コマンドラインの設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False : Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(600, 210)
        ' Each row is a caption, the input control, and its browse button. Rows without a browse
        ' button pass Nothing.
        AddCaptionedRows(Me, 12, 12, 588, New Object() {"データレイアウト", Txt_DataLayoutFileName, Btn_DataLayoutFileName}, _
                         New Object() {"伝票データ", Txt_DataFile, Btn_DataFile}, New Object() {"印刷パターン", Cmb_PrintPattern, Nothing}, _
                         New Object() {"コマンドライン", Txt_CommandLine, Nothing})
        Txt_CommandLine.Multiline = True
        Txt_CommandLine.ReadOnly = True
        Txt_CommandLine.Height = 44
        Cmb_PrintPattern.DropDownStyle = ComboBoxStyle.DropDownList
        ' Index 0 means no pattern, and the standard patterns follow it. Pattern n therefore sits
        ' at combo index n + 1.
        Cmb_PrintPattern.Items.Add("指定しない")
        AddStdPatternNames(Cmb_PrintPattern)
        ' Setting the index here raises SelectedIndexChanged (from -1 to 0). That fills
        ' Txt_CommandLine with the executable part even before any file is chosen.
        Cmb_PrintPattern.SelectedIndex = 0
        Btn_SaveBat.Text = "バッチファイルに保存..." : Btn_SaveBat.SetBounds(12, 174, 180, 26)
        OK_Button.Text = "OK" : OK_Button.SetBounds(412, 174, 84, 26)
        Cancel_Button.Text = "キャンセル" : Cancel_Button.SetBounds(504, 174, 84, 26)
        ' Because these buttons carry DialogResult, they close the modal dialog without their own
        ' handlers. The caller then reads DataLayoutFileName and DataFile.
        OK_Button.DialogResult = DialogResult.OK : Cancel_Button.DialogResult = DialogResult.Cancel
        Me.AcceptButton = OK_Button : Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {Btn_SaveBat, OK_Button, Cancel_Button})
    End Sub

    ''' <summary>このプログラムを、選んだレイアウトとデータで起動するコマンドライン</summary>
    Private Function GetCommandLine() As String
        ' Each switch is quoted together with its path, e.g. "/F:C:\My Data\a.NDLF". This keeps
        ' paths with spaces as one argument each.
        Dim StrRet As String = """" & Application.ExecutablePath & """ ""/F:" & DataLayoutFileName & """ ""/D:" & DataFile & """"
        ' The pattern number is the combo index minus one. The third item (index 2) gives " /P:1".
        ' It is left unquoted because it is only digits.
        If Cmb_PrintPattern.SelectedIndex > 0 Then StrRet &= " /P:" & (Cmb_PrintPattern.SelectedIndex - 1).ToString
        Return StrRet
    End Function

    Private Sub CommandLine_Changed(sender As Object, e As EventArgs) Handles Txt_DataLayoutFileName.TextChanged, Txt_DataFile.TextChanged, Cmb_PrintPattern.SelectedIndexChanged
        Txt_CommandLine.Text = GetCommandLine()
    End Sub

    Private Sub Btn_File_Click(sender As Object, e As EventArgs) Handles Btn_DataLayoutFileName.Click, Btn_DataFile.Click
        ' One handler serves both browse buttons. The sender decides which text box is filled and
        ' which filter is offered.
        Dim TxtLoc As TextBox = If(sender Is Btn_DataFile, Txt_DataFile, Txt_DataLayoutFileName)
        Using OpDia As New OpenFileDialog
            ' Each specific filter pair ends in "|" so the shared all-files pair can be appended
            ' to it.
            OpDia.Filter = If(sender Is Btn_DataFile, "CSVファイル (*.csv)|*.csv|テキストファイル (*.txt)|*.txt|", "データレイアウトファイル (*.NDLF)|*.NDLF|") & "すべてのファイル (*.*)|*.*"
            ' Starting from the current text reopens the dialog on the file already chosen.
            OpDia.FileName = TxtLoc.Text
            If OpDia.ShowDialog(Me) = DialogResult.OK Then TxtLoc.Text = OpDia.FileName
        End Using
    End Sub

    Private Sub Btn_SaveBat_Click(sender As Object, e As EventArgs) Handles Btn_SaveBat.Click
        ' RunCommandLine does nothing unless both files exist.
        If Not (IO.File.Exists(DataLayoutFileName) AndAlso IO.File.Exists(DataFile)) Then
            NSDMsgBox("データレイアウトファイルと伝票データファイルを指定してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
            Exit Sub
        End If
        Using SvDia As New SaveFileDialog
            SvDia.Filter = "バッチファイル (*.bat)|*.bat"
            ' The suggested batch name follows the layout file, e.g. Sales.NDLF gives Sales.bat.
            SvDia.FileName = IO.Path.GetFileNameWithoutExtension(DataLayoutFileName) & ".bat"
            If SvDia.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                ' The file holds the single command line ended by CRLF. A write failure is only
                ' reported, and the dialog stays open.
                IO.File.WriteAllText(SvDia.FileName, GetCommandLine() & vbCrLf, System.Text.Encoding.Default)
            Catch ex As Exception
                NSDMsgBox("バッチファイルを保存できませんでした。" & vbNewLine & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
            End Try
        End Using
    End Sub

End Class
