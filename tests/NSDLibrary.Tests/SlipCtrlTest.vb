Imports Xunit
Imports NSDD_Ctrl

Public Class SlipCtrlTest

    <Fact>
    Public Sub LineBoxesAreDistinctAndKeepTheirText()
        Using row As New NSDD_Meisai_Kagu()
            Dim Boxes As New List(Of TextBox)
            For Each i As NSDD_Meisai_Kagu.NSDCtrlIndex In [Enum].GetValues(GetType(NSDD_Meisai_Kagu.NSDCtrlIndex))
                row.Ctrl_Txt(i).Text = "T" & CInt(i)
                Boxes.Add(row.Ctrl_Txt(i))
            Next
            Assert.Equal(23, Boxes.Distinct().Count())
            Assert.Equal("T13", row.Ctrl_Txt(NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_BaikaKingaku).Text)
            Assert.Same(row, row.Ctrl_Txt(NSDD_Meisai_Kagu.NSDCtrlIndex.Ctrl_BaikaKingaku).Parent)
        End Using
    End Sub

    <Fact>
    Public Sub GyoNoShowsOnTheRow()
        Using row As New NSDD_Meisai_Hyakaten02()
            row.GyoNo = 7
            Assert.Contains(row.Controls.Cast(Of Control)(), Function(c) TypeOf c Is Label AndAlso c.Visible AndAlso c.Text = "7")
        End Using
    End Sub

    <Fact>
    Public Sub PlainNumbersAndUnknownIndexes()
        Using foot As New NSDD_Footer_Hyakaten01()
            ' 23 to 25 are boxes of their own; Ctrl_Day is the billing date box; an index without
            ' a box gives Nothing, and so does its button.
            Assert.NotSame(foot.Ctrl_Txt(23), foot.Ctrl_Txt(24))
            Assert.Same(foot.Ctrl_Txt(NSDD_Footer_Hyakaten01.NSDCtrlIndex.C_1_SeikyuDate), foot.Ctrl_Txt(NSDD_Footer_Hyakaten01.NSDCtrlIndex.Ctrl_Day))
            Assert.Null(foot.Ctrl_Txt(22))
            Assert.Null(foot.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.DateButton, 22))
        End Using
    End Sub

    <Fact>
    Public Sub HelpAndWriteButtonsOfALineAreTwoButtonsWhatEverTheirSpelling()
        Using row As New NSDD_Meisai_TypeE()
            Dim Help As Button = row.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Help, 2)
            Assert.Same(row.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2), row.Ctrl_Button(3, 2))
            Assert.NotSame(Help, row.Ctrl_Button(NSDD_Ctrl.NSDD_Ctrl.NSDButtonKind.Write, 2))
            Assert.Same(row, Help.Parent)
        End Using
    End Sub

End Class
