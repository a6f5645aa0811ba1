''' <summary>
''' CSV reading (line by line into String(), in Encode, with the given delimiter; quoted fields may
''' hold delimiters, line breaks and doubled quotes) and writing (titles, then rows).
''' </summary>
Public Class NSDCsv
    Implements IDisposable

    ''' <summary>読込み・書込みの文字コード</summary>
    Public Encode As Text.Encoding = Text.Encoding.UTF8
    ''' <summary>書込み先のファイル</summary>
    Public Path As String
    ''' <summary>数値の項目も " で囲む</summary>
    Public NumericAddQuote As Boolean
    ''' <summary>先頭が0の数値の項目を " で囲む（表計算で0が消えないように）</summary>
    Public BeforeZeroNumericAddQuote As Boolean

    Private Cls_Reader As FileIO.TextFieldParser
    Private Cls_Writer As IO.StreamWriter
    Private StrCls_Titles(,) As String

#Region "読込み"
    Public Sub DataRead_Init(ByVal StrVal_FileName As String, ByVal StrVal_Delimiters As String)
        DataRead_End()
        Cls_Reader = New FileIO.TextFieldParser(StrVal_FileName, Encode)
        Cls_Reader.SetDelimiters(StrVal_Delimiters)
        Cls_Reader.HasFieldsEnclosedInQuotes = True
        Cls_Reader.TrimWhiteSpace = False
    End Sub

    ''' <summary>Reads the next line into StrRef_Data; False (and Nothing) at the end of the file or on a line that cannot be read.</summary>
    Public Function DataRead_OnwLine(ByRef StrRef_Data() As String) As Boolean
        StrRef_Data = Nothing
        Try
            If Cls_Reader Is Nothing OrElse Cls_Reader.EndOfData Then Return False
            StrRef_Data = Cls_Reader.ReadFields()
            Return StrRef_Data IsNot Nothing
        Catch ex As FileIO.MalformedLineException
            Return False
        End Try
    End Function

    Public Sub DataRead_End()
        If Cls_Reader IsNot Nothing Then Cls_Reader.Close()
        Cls_Reader = Nothing
    End Sub
#End Region

#Region "書込み"
    ''' <summary>Creates Path in Encode (an existing file is replaced). StrVal_Mode is "" in every caller.</summary>
    Public Sub CsvFileOpen(ByVal StrVal_Mode As String)
        CsvFileClose()
        Cls_Writer = New IO.StreamWriter(Path, False, Encode)
    End Sub

    ''' <summary>The title rows (one row per first index) that WriteTitels writes.</summary>
    Public Property Titles(ByVal ObjVal_Index As Object) As String(,)
        Get
            Return StrCls_Titles
        End Get
        Set(ByVal value As String(,))
            StrCls_Titles = value
        End Set
    End Property

    Public Sub WriteTitels()
        If StrCls_Titles Is Nothing Then Exit Sub
        For i As Integer = 0 To StrCls_Titles.GetLength(0) - 1
            Dim StrRow(StrCls_Titles.GetLength(1) - 1) As String
            For j As Integer = 0 To StrRow.Length - 1
                StrRow(j) = StrCls_Titles(i, j)
            Next
            WriteData(Nothing, StrRow, Nothing, 0)
        Next
    End Sub

    ''' <summary>Writes one row. The other arguments are Nothing and 0 in every caller.</summary>
    Public Sub WriteData(ByVal ObjVal_Before As Object, ByVal StrVal_Data() As String, ByVal ObjVal_After As Object, ByVal IntVal_Style As Integer)
        Cls_Writer.WriteLine(String.Join(",", StrVal_Data.Select(AddressOf QuoteField)))
    End Sub

    ''' <summary>Text is quoted; a number only with NumericAddQuote, or when it has a leading 0 and BeforeZeroNumericAddQuote is set.</summary>
    Private Function QuoteField(ByVal StrVal As String) As String
        If StrVal Is Nothing Then StrVal = ""
        Dim BlnNumber As Boolean = StrVal <> "" AndAlso Decimal.TryParse(StrVal, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, Nothing)
        Dim BlnZero As Boolean = StrVal.Length > 1 AndAlso StrVal.StartsWith("0") AndAlso Not StrVal.StartsWith("0.")
        If BlnNumber AndAlso Not NumericAddQuote AndAlso Not (BeforeZeroNumericAddQuote AndAlso BlnZero) Then Return StrVal
        Return """" & StrVal.Replace("""", """""") & """"
    End Function

    Public Sub CsvFileClose()
        If Cls_Writer IsNot Nothing Then Cls_Writer.Close()
        Cls_Writer = Nothing
    End Sub
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        DataRead_End()
        CsvFileClose()
    End Sub
End Class
