Module Mdl_Pg_Init
    ''' <summary>
    ''' The serial numbers this program passes to Fnc_RegInputShow; the files give no others than 002's,
    ''' and no key is accepted either way.
    ''' </summary>
    Friend IntPub_ProgramSerialNo As Integer = 76348539
    Friend IntPub_ProgramSerialNoDummy As Integer = 34684753
End Module
