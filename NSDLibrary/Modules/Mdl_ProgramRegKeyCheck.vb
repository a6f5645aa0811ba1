''' <summary>
''' The licence state. The key algorithm is not in the files, so no key is accepted and none is
''' made: the programs run in the free tier (Int32_Priority01 = 0) and trial state
''' (BlnPub_SampleProgram = False), and the jobs the programs gate answer with their own message.
''' </summary>
Public Module Mdl_ProgramRegKeyCheck

    ''' <summary>The licence level of the running program.</summary>
    Public ClsPub_PG_RUN_INFO As New NSD_PG_RUN_INFO
    ''' <summary>True only for a registered (licensed) program; False = trial state.</summary>
    Public BlnPub_SampleProgram As Boolean = False
    ''' <summary>The command line (element 0 is the exe) and its element count.</summary>
    Public StrPub_PgCommandLineValue() As String = New String() {}
    Public IntPub_PgCommandLineValueCount As Integer

    ''' <summary>
    ''' Registration-key step at start (キーセット). With no key that can be accepted it sets the free
    ''' tier and the trial state and returns False. BlnVal_InputShow and BlnVal_Option are False in
    ''' every caller and have no effect.
    ''' </summary>
    Public Function Fnc_RegInputShow(ByVal DateVal_Now As Date, ByVal IntVal_SerialNo As Integer, ByVal IntVal_SerialNoDummy As Integer, _
                                     ByVal BlnVal_InputShow As Boolean, ByVal BlnVal_Option As Boolean) As Boolean
        ClsPub_PG_RUN_INFO.Int32_Priority01 = SYSTEM_KIND.SS_Open
        BlnPub_SampleProgram = False
        Return False
    End Function

    ''' <summary>True when the program runs under a debugger; the program then ends (PG起動許可).</summary>
    Public Function Fnc_IsRunDebug() As Boolean
        Return Debugger.IsAttached
    End Function

End Module

''' <summary>ライセンスの区分（Int32_Priority01の値）</summary>
Public Enum SYSTEM_KIND
    ''' <summary>無料版</summary>
    SS_Open = 0
    ''' <summary>簡易版</summary>
    SS_Honbu = 1
    ''' <summary>製品版</summary>
    SS_List = 2
End Enum

Public Class NSD_PG_RUN_INFO
    ''' <summary>0 free, 1 simple, 2 and above paid (SYSTEM_KIND)</summary>
    Public Int32_Priority01 As Integer = SYSTEM_KIND.SS_Open
End Class
