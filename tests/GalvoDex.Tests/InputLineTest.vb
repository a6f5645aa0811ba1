Imports Xunit

Public Class InputLineTest

    <Fact>
    Public Sub WriteClickRaisesRowEventAlsoAfterButtonSwap()
        Using row As New CYRIBEXInputLine()
            Dim senders As New List(Of Object)
            AddHandler row.Control_Write_ButtonClick, Sub(s, e) senders.Add(s)
            row.Ctrl_Btn(CYRIBEXInputLine.CYRIBEXButtonIndex.Index_Write).PerformClick()
            Dim newButton As New Button()
            ' Replacing the write button through Ctrl_Btn must move the click wiring to the new
            ' button: the click before the swap and the one after both reach
            ' Control_Write_ButtonClick with the row as sender.
            row.Ctrl_Btn(CYRIBEXInputLine.CYRIBEXButtonIndex.Index_Write) = newButton
            newButton.PerformClick()
            Assert.Equal(2, senders.Count)
            Assert.All(senders, Sub(s) Assert.Same(row, s))
        End Using
    End Sub

End Class
