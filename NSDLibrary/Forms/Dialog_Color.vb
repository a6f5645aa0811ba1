''' <summary>
''' The display colours (表示色) of the program: the background of the box being typed in, the
''' item-title colour and the text colour. Each row shows its colour and opens a colour chooser;
''' OK stores them in ClsPub_PgInfo and the program INI. The forms take them when they start.
''' </summary>
Public Class Dialog_Color
    Inherits Form

    ''' <summary>
    ''' The row order 0 background, 1 title and 2 text is the same in Pnl_Color, in the colours read
    ''' in New and in the colours written in Btn_OK_Click.
    ''' </summary>
    Private Shared ReadOnly StrCst_Names() As String = {"入力中の背景色", "項目名の文字色", "入力文字の色"}
    ''' <summary>
    ''' Each panel's BackColor holds the chosen colour until OK, so Cancel leaves the settings
    ''' unchanged.
    ''' </summary>
    Private Pnl_Color(2) As Panel

    Public Sub New()
        Text = "表示色の設定"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(330, 190)
        With Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo
            ' Same order as StrCst_Names.
            Dim Colors() As Color = {.Color_InputTextBackColor, .Color_TitleForColor, .Color_TextForColor}
            For IntRow As Integer = 0 To 2
                ' Rows are 36 pixels apart, with tops at 14, 50 and 86, which leaves room for the
                ' notice at 122.
                Dim IntTop As Integer = 14 + IntRow * 36
                Controls.Add(New Label With {.Text = StrCst_Names(IntRow), .Bounds = New Rectangle(14, IntTop + 4, 130, 20)})
                Pnl_Color(IntRow) = New Panel With {.BackColor = Colors(IntRow), .BorderStyle = BorderStyle.FixedSingle, .Bounds = New Rectangle(150, IntTop, 70, 26)}
                ' Tag carries the row number so that one handler serves all three buttons.
                Dim Btn_Change As New Button With {.Text = "変更...", .Tag = IntRow, .Bounds = New Rectangle(230, IntTop, 86, 26)}
                AddHandler Btn_Change.Click, AddressOf Btn_Change_Click
                Controls.Add(Pnl_Color(IntRow))
                Controls.Add(Btn_Change)
            Next
        End With
        Controls.Add(New Label With {.Text = "次の起動から反映されます。", .Bounds = New Rectangle(14, 122, 300, 20)})
        Dim Btn_OK As New Button With {.Text = "OK", .Bounds = New Rectangle(144, 152, 80, 26)}
        Dim Btn_Cancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(236, 152, 80, 26)}
        AddHandler Btn_OK.Click, AddressOf Btn_OK_Click
        Controls.Add(Btn_OK)
        Controls.Add(Btn_Cancel)
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
    End Sub

    Private Sub Btn_Change_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag holds an Integer row number from 0 to 2, which indexes Pnl_Color.
        Dim Pnl As Panel = Pnl_Color(CInt(CType(sender, Button).Tag))
        ' Opens the colour chooser at the row's current colour. Only OK changes the panel.
        Using Dlg As New ColorDialog With {.Color = Pnl.BackColor, .FullOpen = True}
            If Dlg.ShowDialog(Me) = DialogResult.OK Then Pnl.BackColor = Dlg.Color
        End Using
    End Sub

    ''' <summary>設定ファイルを読み直して色だけを変え、書き込む</summary>
    Private Sub Btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Without an INI file the settings already in memory are used unchanged.
            If IO.File.Exists(Mdl_SystemMain.StrPub_ProgramIniFileName) Then
                Mdl_SystemMain.ReadProgramIni(Mdl_SystemMain.StrPub_ProgramIniFileName, Mdl_SystemMain.StrPub_SystemIniFileName, Mdl_Common.ClsPub_PgInfo)
            End If
            With Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo
                .Color_InputTextBackColor = Pnl_Color(0).BackColor
                .Color_TitleForColor = Pnl_Color(1).BackColor
                .Color_TextForColor = Pnl_Color(2).BackColor
            End With
            ' With no INI file name, the colours change only in memory.
            If Not String.IsNullOrEmpty(Mdl_SystemMain.StrPub_ProgramIniFileName) Then
                Mdl_SystemMain.WriteProgramIni(Mdl_Common.ClsPub_PgInfo, Mdl_SystemMain.StrPub_ProgramIniFileName, Mdl_SystemMain.StrPub_SystemIniFileName, True)
            End If
            ' Set only after the write succeeds. An exception shows a message and keeps the dialog
            ' open.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            Mdl_Msg.NSDMsgBox("表示色を保存できませんでした。" & vbCrLf & ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Me)
        End Try
    End Sub

End Class
