Imports Xunit

''' <summary>NSDExcel's workbook members, with the Excel stand-in (stubs/ExcelStandIn) as Excel.</summary>
Public Class ExcelTest

    <Fact>
    Public Sub A1CoordString_LeavesOutZeroParts()
        Using ClsExcel As New NSDExcel
            Assert.Equal("A1", ClsExcel.A1CoordString(1, 1, 0, 0))
            Assert.Equal("D:D", ClsExcel.A1CoordString(4, 0, 4, 0))
            Assert.Equal("A2:AB5", ClsExcel.A1CoordString(1, 2, 28, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ShownWorkbook_HoldsThePastedCells()
        Using ClsExcel As New NSDExcel
            Dim ObjBook As Object = Nothing
            Dim ObjSheet As Object = Nothing
            Assert.True(ClsExcel.LoadExcel(0))
            Assert.True(ClsExcel.CreateWorkBook(ObjBook, ObjSheet, NSDExcel.XlWBATemplate.xlWBATWorksheet))
            ObjSheet.Name = "T"
            ObjSheet.Range(ClsExcel.A1CoordString(1, 2, 2, 3)).Value = New Object(,) {{"a", "b"}, {"c", "1,000"}}
            ClsExcel.Line(ObjSheet, 1, 2, 1, 2, NSDExcel.XlBordersIndex.xlEdgeTop, NSDExcel.XlLineStyle.xlContinuous, NSDExcel.XlBorderWeight.xlThin, 0)
            ClsExcel.AutoFit(ObjSheet, NSDExcel.AUTOFIT_STYLE.COL)
            ClsExcel.Visible(True)
            ClsExcel.Close(ObjBook, ObjSheet, True, False)
            ClsExcel.ExcelEnd(False, True, False)
            Assert.Null(ObjBook)
        End Using
        Assert.Equal({"[T]", vbTab, "a" & vbTab & "b", "c" & vbTab & "1,000"}, IO.File.ReadAllLines(ExcelStandIn.Application.StandInFile))
    End Sub

End Class
