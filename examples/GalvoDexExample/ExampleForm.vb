''' <summary>Three CYRIBEXInputLine rows on a form; Write on a row shows that row's number and money.</summary>
Public Class ExampleForm
    Inherits Form

    Public Sub New()
        Text = "CYRIBEXInputLine"
        ClientSize = New Size(770, 110)
        For i As Integer = 1 To 3
            Dim row As New CYRIBEXInputLine()
            ' Rows are stacked 32 pixels apart starting at y=8, so rows 1, 2 and 3 sit at y 8, 40
            ' and 72.
            row.Location = New Point(8, 8 + (i - 1) * 32)
            row.GyoNo = i
            row.BorderLine = True
            row.FocusChangeBorderLine = True
            row.FocusChaneGyoNoColor = True
            ' Each money box starts at the row number times 1000, for example 2000 for row 2.
            row(CYRIBEXInputLine.CYRIBEXTextIndex.Index_Money).Text = CStr(i * 1000)
            ' All three rows share one handler, and Row_Write finds the clicked row from sender.
            AddHandler row.Control_Write_ButtonClick, AddressOf Row_Write
            Controls.Add(row)
        Next
    End Sub

    Private Sub Row_Write(sender As Object, e As EventArgs)
        Dim row As CYRIBEXInputLine = DirectCast(sender, CYRIBEXInputLine)
        MessageBox.Show(row.GyoNo & ": " & row(CYRIBEXInputLine.CYRIBEXTextIndex.Index_Money).Text, Text)
    End Sub

    ''' <summary>
    ''' Windows Forms requires a single-threaded apartment on its UI thread.
    ''' </summary>
    <STAThread>
    Shared Sub Main()
        Application.Run(New ExampleForm())
    End Sub

End Class
