''' <summary>
''' Excel の起動・ワークブック作成・セル範囲・罫線・終了（Excel.Application を遅延バインディングで操作）。
''' The column letters (AlphabetNumber, ConvertAlphabetToNumber) are in the other part of this class.
''' </summary>
Partial Public Class NSDExcel
    Implements IDisposable

#Region "Excel の定数（Excel と同じ値）"

    Public Enum XlWBATemplate
        xlWBATWorksheet = -4167
    End Enum

    Public Enum XlHAlign
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDot = -4118
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlMedium = -4138
    End Enum

    ''' <summary>AutoFit の対象</summary>
    Public Enum AUTOFIT_STYLE
        ''' <summary>列幅</summary>
        COL = 0
    End Enum

#End Region

    ''' <summary>起動した Excel.Application（LoadExcel から ExcelEnd まで）</summary>
    Private ObjCls_Excel As Object = Nothing

    ''' <summary>
    ''' Starts a new Excel, hidden until Visible(True). Style 0 is the only one the callers use.
    ''' </summary>
    ''' <returns>True：起動した、False：Excel がない</returns>
    Public Function LoadExcel(ByVal IntVal_Style As Integer) As Boolean
        LoadExcel = False
        Try
            ObjCls_Excel = CreateObject("Excel.Application")
            ObjCls_Excel.Visible = False
            LoadExcel = True
        Catch ex As Exception
            ObjCls_Excel = Nothing
        End Try
    End Function

    ''' <summary>新しいワークブックとその最初のシートを返す</summary>
    Public Function CreateWorkBook(ByRef ObjRef_WorkBook As Object, ByRef ObjRef_WorkSheet As Object, ByVal EnmVal_Template As XlWBATemplate) As Boolean
        CreateWorkBook = False
        Try
            ObjRef_WorkBook = ObjCls_Excel.Workbooks.Add(EnmVal_Template)
            ObjRef_WorkSheet = ObjRef_WorkBook.Worksheets(1)
            CreateWorkBook = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A1 形式の範囲。列または行が 0 の角はその部分を省く：(1,1,0,0) "A1"、(2,0,2,0) "B:B"、
    ''' (1,2,4,5) "A2:D5"。列は 1 から。
    ''' </summary>
    Public Function A1CoordString(ByVal IntVal_Col1 As Integer, ByVal IntVal_Row1 As Integer, ByVal IntVal_Col2 As Integer, ByVal IntVal_Row2 As Integer) As String
        A1CoordString = A1Corner(IntVal_Col1, IntVal_Row1)
        If IntVal_Col2 > 0 OrElse IntVal_Row2 > 0 Then
            A1CoordString &= ":" & A1Corner(IntVal_Col2, IntVal_Row2)
        End If
    End Function

    Private Function A1Corner(ByVal IntVal_Col As Integer, ByVal IntVal_Row As Integer) As String
        Return If(IntVal_Col > 0, AlphabetNumber(IntVal_Col, 1), "") & If(IntVal_Row > 0, IntVal_Row.ToString, "")
    End Function

    ''' <summary>使用範囲の列幅を合わせる</summary>
    Public Sub AutoFit(ByRef ObjRef_WorkSheet As Object, ByVal EnmVal_Style As AUTOFIT_STYLE)
        Select Case EnmVal_Style
            Case AUTOFIT_STYLE.COL
                ObjRef_WorkSheet.UsedRange.Columns.AutoFit()
        End Select
    End Sub

    ''' <summary>Excel を表示する・隠す</summary>
    Public Sub Visible(ByVal BlnVal_Visible As Boolean)
        ObjCls_Excel.Visible = BlnVal_Visible
    End Sub

    ''' <summary>
    ''' Lets go of the workbook and sheet. A finished output stays open in Excel for the user; a
    ''' failed (BlnVal_Result False) or stopped one is closed unsaved.
    ''' </summary>
    Public Sub Close(ByRef ObjRef_WorkBook As Object, ByRef ObjRef_WorkSheet As Object, ByVal BlnVal_Result As Boolean, ByVal BlnVal_Stop As Boolean)
        Try
            If ObjRef_WorkBook IsNot Nothing AndAlso (BlnVal_Stop OrElse Not BlnVal_Result) Then
                ObjRef_WorkBook.Close(False)
            End If
        Catch ex As Exception
        Finally
            ReleaseObject(ObjRef_WorkSheet)
            ReleaseObject(ObjRef_WorkBook)
        End Try
    End Sub

    ''' <summary>
    ''' Quits Excel when BlnVal_Quit or BlnVal_Stop (nothing to show); BlnVal_Release lets go of it,
    ''' so a shown Excel stays with the user.
    ''' </summary>
    Public Sub ExcelEnd(ByVal BlnVal_Quit As Boolean, ByVal BlnVal_Release As Boolean, ByVal BlnVal_Stop As Boolean)
        If ObjCls_Excel Is Nothing Then Exit Sub
        Try
            If BlnVal_Quit OrElse BlnVal_Stop Then
                ObjCls_Excel.Quit()
            End If
        Catch ex As Exception
        Finally
            If BlnVal_Release Then
                ReleaseObject(ObjCls_Excel)
                GC.Collect()
            End If
        End Try
    End Sub

    ''' <summary>セル範囲の一辺に罫線を引く（列・行は 1 から）</summary>
    Public Sub Line(ByRef ObjRef_WorkSheet As Object, ByVal IntVal_Col1 As Integer, ByVal IntVal_Row1 As Integer, ByVal IntVal_Col2 As Integer, ByVal IntVal_Row2 As Integer,
                    ByVal EnmVal_Index As XlBordersIndex, ByVal EnmVal_LineStyle As XlLineStyle, ByVal EnmVal_Weight As XlBorderWeight, ByVal IntVal_Color As Integer)
        Dim ObjWk_Border As Object = ObjRef_WorkSheet.Range(A1CoordString(IntVal_Col1, IntVal_Row1, IntVal_Col2, IntVal_Row2)).Borders(EnmVal_Index)
        ObjWk_Border.LineStyle = EnmVal_LineStyle
        ObjWk_Border.Weight = EnmVal_Weight
        ObjWk_Border.Color = IntVal_Color
        ReleaseObject(ObjWk_Border)
    End Sub

    ''' <summary>COM の参照を解放して Nothing にする（COM でないものは参照を外すだけ）</summary>
    Private Sub ReleaseObject(ByRef ObjRef_Com As Object)
        If ObjRef_Com IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(ObjRef_Com) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(ObjRef_Com)
        End If
        ObjRef_Com = Nothing
    End Sub

    ''' <summary>終わっていない Excel は閉じずに手放す</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Call ExcelEnd(False, True, False)
    End Sub

End Class
