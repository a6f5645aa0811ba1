''' <summary>Spreadsheet column letters (1 = A, 27 = AA); the workbook members and Dispose are in the other part.</summary>
Partial Public Class NSDExcel

    ''' <summary>The letters of column IntVal_Col (1-based); IntVal_Base is 1 in every caller.</summary>
    Public Function AlphabetNumber(ByVal IntVal_Col As Integer, ByVal IntVal_Base As Integer) As String
        Dim StrRtn As String = ""
        Dim IntNo As Integer = IntVal_Col - IntVal_Base + 1
        Do While IntNo > 0
            StrRtn = ChrW(AscW("A"c) + (IntNo - 1) Mod 26) & StrRtn
            IntNo = (IntNo - 1) \ 26
        Loop
        Return StrRtn
    End Function

    ''' <summary>The 1-based column number of letters ("C" = 3, "aa" = 27); 0 when the text is not letters.</summary>
    Public Function ConvertAlphabetToNumber(ByVal StrVal_Col As String) As Integer
        Dim IntRtn As Integer = 0
        If String.IsNullOrEmpty(StrVal_Col) Then Return 0
        For Each ChrVal As Char In StrVal_Col.Trim.ToUpperInvariant
            If ChrVal < "A"c OrElse ChrVal > "Z"c Then Return 0
            IntRtn = IntRtn * 26 + (AscW(ChrVal) - AscW("A"c) + 1)
        Next
        Return IntRtn
    End Function
End Class
