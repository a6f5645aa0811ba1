''' <summary>
''' Holds two assembly-wide integer fields; they are writable, not constants.
''' </summary>
Module Mdl_Pg_Init
    Friend IntPub_ProgramSerialNo As Integer = 76348539
    Friend IntPub_ProgramSerialNoDummy As Integer = 34684753
End Module
