''' <summary>
''' Returns True when a string is null, empty or only whitespace; the result starts as True, so any
''' exception also returns True.
''' </summary>
Module Mdl_String
    Friend Function IsNullOrEmpty_Trim(ByVal StrVal_Data As String) As Boolean
        IsNullOrEmpty_Trim = True
        Try
            If String.IsNullOrEmpty(StrVal_Data) = False AndAlso String.IsNullOrEmpty(StrVal_Data.Trim) = False Then
                IsNullOrEmpty_Trim = False
            End If
        Catch ex As Exception

        End Try
    End Function
End Module
