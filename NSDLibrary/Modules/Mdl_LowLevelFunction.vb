''' <summary>
''' Conversions that never throw (a value that is not a number gives 0) and small copy helpers.
''' </summary>
Public Module Mdl_LowLevelFunction

    ''' <summary>A number in text or a numeric object as Decimal; 0 when it is none or too large.</summary>
    Public Function ConvertDecial(ByVal ObjVal_Data As Object) As Decimal
        Try
            If ObjVal_Data Is Nothing OrElse IsDBNull(ObjVal_Data) OrElse Not IsNumeric(ObjVal_Data) Then Return 0
            Return CDec(ObjVal_Data)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>The whole part of a number as Integer; 0 when it is no number or out of range.</summary>
    Public Function ConvertInt32(ByVal ObjVal_Data As Object) As Integer
        Dim DecVal As Decimal = Decimal.Truncate(ConvertDecial(ObjVal_Data))
        If DecVal < Integer.MinValue OrElse DecVal > Integer.MaxValue Then Return 0
        Return CInt(DecVal)
    End Function

    ''' <summary>The whole part of a number as Long; 0 when it is no number or out of range.</summary>
    Public Function ConvertInt64(ByVal ObjVal_Data As Object) As Long
        Dim DecVal As Decimal = Decimal.Truncate(ConvertDecial(ObjVal_Data))
        If DecVal < Long.MinValue OrElse DecVal > Long.MaxValue Then Return 0
        Return CLng(DecVal)
    End Function

    ''' <summary>
    ''' Boolean of a setting value: True/False, a number (0 = False) or a Boolean; BlnVal_Default
    ''' when the value is empty or none of these.
    ''' </summary>
    Public Function CBool2(ByVal ObjVal_Data As Object, ByVal BlnVal_Default As Boolean) As Boolean
        If ObjVal_Data Is Nothing OrElse IsDBNull(ObjVal_Data) Then Return BlnVal_Default
        If TypeOf ObjVal_Data Is Boolean Then Return CBool(ObjVal_Data)
        If IsNumeric(ObjVal_Data) Then Return ConvertDecial(ObjVal_Data) <> 0
        Dim BlnRtn As Boolean
        If Boolean.TryParse(ObjVal_Data.ToString.Trim, BlnRtn) Then Return BlnRtn
        Return BlnVal_Default
    End Function

    ''' <summary>The same as CBool2 (002 calls it under this name).</summary>
    Public Function IsBool(ByVal ObjVal_Data As Object, ByVal BlnVal_Default As Boolean) As Boolean
        Return CBool2(ObjVal_Data, BlnVal_Default)
    End Function

    ''' <summary>A copy of the text (Nothing stays Nothing).</summary>
    Public Function CloneStringValue(ByVal StrVal_Data As String) As String
        If StrVal_Data Is Nothing Then Return Nothing
        Return String.Copy(StrVal_Data)
    End Function

    ''' <summary>A copy of the array (Nothing stays Nothing).</summary>
    Public Function CloneInt32s(ByVal IntVal_Data() As Integer) As Integer()
        If IntVal_Data Is Nothing Then Return Nothing
        Return CType(IntVal_Data.Clone, Integer())
    End Function

    ''' <summary>
    ''' Copies up to IntVal_Count bytes of BytVal_Source from IntVal_Start into a new BytRef_Copy and
    ''' returns how many were copied (fewer at the end of the source, 0 past it).
    ''' </summary>
    Public Function NSDCopyBytes(ByVal BytVal_Source() As Byte, ByVal IntVal_Start As Integer, ByRef BytRef_Copy() As Byte, ByVal IntVal_Count As Integer) As Integer
        Dim IntCount As Integer = 0
        If BytVal_Source IsNot Nothing AndAlso IntVal_Start >= 0 AndAlso IntVal_Count > 0 Then
            IntCount = Math.Max(0, Math.Min(IntVal_Count, BytVal_Source.Length - IntVal_Start))
        End If
        BytRef_Copy = New Byte(IntCount - 1) {}
        If IntCount > 0 Then Array.Copy(BytVal_Source, IntVal_Start, BytRef_Copy, 0, IntCount)
        Return IntCount
    End Function

    ''' <summary>
    ''' Part of a text from IntVal_Start; IntVal_Length 0 (or beyond the end) takes the rest. A start
    ''' past the end or no text gives "".
    ''' </summary>
    Public Function NSDSubstring(ByVal StrVal_Data As String, ByVal IntVal_Start As Integer, ByVal IntVal_Length As Integer) As String
        If StrVal_Data Is Nothing OrElse IntVal_Start < 0 OrElse IntVal_Start >= StrVal_Data.Length Then Return ""
        If IntVal_Length <= 0 OrElse IntVal_Start + IntVal_Length > StrVal_Data.Length Then Return StrVal_Data.Substring(IntVal_Start)
        Return StrVal_Data.Substring(IntVal_Start, IntVal_Length)
    End Function

End Module
