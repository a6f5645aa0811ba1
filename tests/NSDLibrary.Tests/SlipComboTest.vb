Imports Xunit
Imports NSDD_Ctrl

Public Class SlipComboTest

    <Fact>
    Public Sub HeaderComboListRowsHoldTheirJapaneseText()
        Using head As New NSDD_Head_Hyakaten01()
            Dim Cmb As ComboBox = head.Ctrl_Cmb(NSDD_Head_Hyakaten01.NSDCtrlIndex.C_00_DenpyouStyle)
            ' Mono leaves a list row blank when its text is higher than the row.
            Assert.InRange(TextRenderer.MeasureText("百貨店統一伝票", Cmb.Font).Height, 1, Cmb.ItemHeight)
        End Using
    End Sub

End Class
