Imports Xunit

''' <summary>NSDExcel's cell addresses (006's Excel output is tried through the stand-in in UriageSyukei.Tests).</summary>
Public Class ExcelTest

    <Fact>
    Public Sub A1CoordString_LeavesOutZeroParts()
        Using ClsExcel As New NSDExcel
            Assert.Equal("A1", ClsExcel.A1CoordString(1, 1, 0, 0))
            Assert.Equal("D:D", ClsExcel.A1CoordString(4, 0, 4, 0))
            Assert.Equal("A2:AB5", ClsExcel.A1CoordString(1, 2, 28, 5))
        End Using
    End Sub

End Class
