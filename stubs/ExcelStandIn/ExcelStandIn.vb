' Stand-in for Excel, a host program that is not installed here. CreateObject("Excel.Application")
' makes the Application below (its ProgId). It offers only the members that the programs call
' through late binding (006's Excel output and NSDExcel), keeps the cells in memory, and when the
' Excel window would be shown (Visible = True) writes every open sheet to the file StandInFile:
' ExcelStandIn.tsv in the system temp folder, one "[sheet name]" line and then the rows, cells
' separated by tabs. Formats, borders and colours are kept on the objects but not written.

''' <summary>Excel.Application</summary>
<System.Runtime.InteropServices.ProgId("Excel.Application")>
Public Class Application

    Public ReadOnly Workbooks As New Workbooks
    Private BlnCls_Visible As Boolean = False

    ''' <summary>The file the shown sheets are written to.</summary>
    Public Shared ReadOnly Property StandInFile As String
        Get
            Return IO.Path.Combine(IO.Path.GetTempPath(), "ExcelStandIn.tsv")
        End Get
    End Property

    ''' <summary>Showing Excel writes its open sheets to StandInFile.</summary>
    Public Property Visible As Boolean
        Get
            Return BlnCls_Visible
        End Get
        Set(value As Boolean)
            BlnCls_Visible = value
            If value Then
                Dim StrWk_Out As New Text.StringBuilder
                For Each ClsWk_Book As Workbook In Workbooks.List
                    For Each ClsWk_Sheet As Worksheet In ClsWk_Book.Sheets
                        ClsWk_Sheet.WriteTo(StrWk_Out)
                    Next
                Next
                IO.File.WriteAllText(StandInFile, StrWk_Out.ToString, Text.Encoding.UTF8)
            End If
        End Set
    End Property

    ''' <summary>Ends Excel: open workbooks are dropped unsaved.</summary>
    Public Sub Quit()
        Workbooks.List.Clear()
        BlnCls_Visible = False
    End Sub

End Class

Public Class Workbooks
    Friend ReadOnly List As New List(Of Workbook)

    ''' <summary>A new workbook with one sheet (the xlWBATWorksheet template, the only one the callers pass).</summary>
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        Dim ClsWk_Book As New Workbook(Me)
        List.Add(ClsWk_Book)
        Return ClsWk_Book
    End Function
End Class

Public Class Workbook
    Private ReadOnly Cls_Owner As Workbooks
    Friend ReadOnly Sheets As New List(Of Worksheet) From {New Worksheet With {.Name = "Sheet1"}}

    Friend Sub New(ByVal ClsVal_Owner As Workbooks)
        Cls_Owner = ClsVal_Owner
    End Sub

    ''' <summary>Sheet by 1-based number.</summary>
    Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
        Get
            Return Sheets(Index - 1)
        End Get
    End Property

    Public Sub Close(Optional SaveChanges As Object = Nothing)
        Cls_Owner.List.Remove(Me)
    End Sub
End Class

Public Class Worksheet
    Public Name As String
    Public ReadOnly PageSetup As New PageSetup
    ''' <summary>Cell values by (row, column), both 1-based.</summary>
    Friend ReadOnly Cells As New Dictionary(Of Point, Object)

    ''' <summary>A range by address: "B3", "A2:D4", "A:A" (whole columns) or "$1:$1" (whole rows).</summary>
    Public Function Range(ByVal Address As String) As Range
        Dim StrWk_Part() As String = Address.Replace("$", "").Split(":"c)
        Dim PntWk_From As Point = ParseCell(StrWk_Part(0))
        Dim PntWk_To As Point = If(StrWk_Part.Length > 1, ParseCell(StrWk_Part(1)), PntWk_From)
        Return New Range(Me, PntWk_From.Y, PntWk_From.X, PntWk_To.Y, PntWk_To.X)
    End Function

    Public Function Rows(ByVal Index As Integer) As Range
        Return New Range(Me, Index, 0, Index, 0)
    End Function

    ''' <summary>From the first to the last row and column that hold a value.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            If Cells.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
            Return New Range(Me, Cells.Keys.Min(Function(p) p.Y), Cells.Keys.Min(Function(p) p.X), Cells.Keys.Max(Function(p) p.Y), Cells.Keys.Max(Function(p) p.X))
        End Get
    End Property

    ''' <summary>"AB12" gives column 28 (X), row 12 (Y); a missing part is 0.</summary>
    Private Shared Function ParseCell(ByVal StrVal_Cell As String) As Point
        Dim IntWk_Col As Integer = 0
        Dim IntWk_Pos As Integer = 0
        Do While IntWk_Pos < StrVal_Cell.Length AndAlso Char.IsLetter(StrVal_Cell(IntWk_Pos))
            IntWk_Col = IntWk_Col * 26 + (AscW(Char.ToUpper(StrVal_Cell(IntWk_Pos))) - AscW("A"c) + 1)
            IntWk_Pos += 1
        Loop
        Return New Point(IntWk_Col, If(IntWk_Pos < StrVal_Cell.Length, CInt(StrVal_Cell.Substring(IntWk_Pos)), 0))
    End Function

    Friend Sub WriteTo(ByVal ClsVal_Out As Text.StringBuilder)
        ClsVal_Out.AppendLine("[" & Name & "]")
        If Cells.Count = 0 Then Exit Sub
        For IntWk_Row As Integer = 1 To Cells.Keys.Max(Function(p) p.Y)
            Dim StrWk_Row As New List(Of String)
            For IntWk_Col As Integer = 1 To Cells.Keys.Max(Function(p) p.X)
                Dim ObjWk_Value As Object = Nothing
                Cells.TryGetValue(New Point(IntWk_Col, IntWk_Row), ObjWk_Value)
                StrWk_Row.Add(If(ObjWk_Value Is Nothing, "", ObjWk_Value.ToString))
            Next
            ClsVal_Out.AppendLine(String.Join(vbTab, StrWk_Row))
        Next
    End Sub
End Class

''' <summary>A block of cells; row or column 0 means the whole row or column.</summary>
Public Class Range
    Private ReadOnly Cls_Sheet As Worksheet
    Private ReadOnly IntCls_Row1, IntCls_Col1, IntCls_Row2, IntCls_Col2 As Integer
    Public NumberFormatLocal As Object
    Public HorizontalAlignment As Object
    Public VerticalAlignment As Object
    Public ReadOnly Interior As New Interior
    Private ReadOnly Cls_Borders As New Dictionary(Of Integer, Border)

    Friend Sub New(ByVal ClsVal_Sheet As Worksheet, ByVal IntVal_Row1 As Integer, ByVal IntVal_Col1 As Integer, ByVal IntVal_Row2 As Integer, ByVal IntVal_Col2 As Integer)
        Cls_Sheet = ClsVal_Sheet
        IntCls_Row1 = IntVal_Row1 : IntCls_Col1 = IntVal_Col1 : IntCls_Row2 = IntVal_Row2 : IntCls_Col2 = IntVal_Col2
    End Sub

    ''' <summary>One value fills every cell of a bounded range; a 2-D array goes cell by cell from the top left.</summary>
    Public WriteOnly Property Value As Object
        Set(value As Object)
            Dim ObjWk_Array As Object(,) = TryCast(value, Object(,))
            For IntWk_Row As Integer = IntCls_Row1 To IntCls_Row2
                For IntWk_Col As Integer = IntCls_Col1 To IntCls_Col2
                    Dim ObjWk_Cell As Object = value
                    If ObjWk_Array IsNot Nothing Then
                        ObjWk_Cell = ObjWk_Array(IntWk_Row - IntCls_Row1, IntWk_Col - IntCls_Col1)
                    End If
                    If ObjWk_Cell Is Nothing Then
                        Cls_Sheet.Cells.Remove(New Point(IntWk_Col, IntWk_Row))
                    Else
                        Cls_Sheet.Cells(New Point(IntWk_Col, IntWk_Row)) = ObjWk_Cell
                    End If
                Next
            Next
        End Set
    End Property

    Public ReadOnly Property Address As String
        Get
            If IntCls_Col1 = 0 Then Return "$" & IntCls_Row1 & ":$" & IntCls_Row2
            Throw New NotSupportedException("Address of a cell range")
        End Get
    End Property

    Public ReadOnly Property Columns As Columns
        Get
            Return New Columns With {.Count = IntCls_Col2 - IntCls_Col1 + 1}
        End Get
    End Property

    Public ReadOnly Property Borders(ByVal Index As Integer) As Border
        Get
            If Not Cls_Borders.ContainsKey(Index) Then Cls_Borders(Index) = New Border
            Return Cls_Borders(Index)
        End Get
    End Property

    ''' <summary>The outer frame: the four edges (xlEdgeLeft 7 to xlEdgeRight 10).</summary>
    Public Sub BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing)
        For IntWk_Edge As Integer = 7 To 10
            Borders(IntWk_Edge).LineStyle = LineStyle
            Borders(IntWk_Edge).Weight = Weight
        Next
    End Sub
End Class

Public Class Columns
    Public Count As Integer

    ''' <summary>Column widths are not kept, so there is nothing to fit.</summary>
    Public Sub AutoFit()
    End Sub
End Class

Public Class Border
    Public LineStyle As Object
    Public Weight As Object
    Public Color As Object
End Class

Public Class Interior
    Public Color As Object
End Class

Public Class PageSetup
    Public PrintTitleRows As String
End Class
