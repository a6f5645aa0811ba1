''' <summary>
''' Holds two public integer settings, defaulting to 5 and 10, shared program-wide.
''' </summary>
Module Mdl_SystemFileCommon
    Public IntPub_FileReadWriteRetryCount As Integer = 5
    Public IntPub_FileReadWriteRetryTime As Integer = 10

    Sub setCodePagesEncodingProvider()
    End Sub
End Module
