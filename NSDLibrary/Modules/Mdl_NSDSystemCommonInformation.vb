Public Module Mdl_NSDSystemCommonInformation
    ''' <summary>True while the program runs a job from its command line (no messages, no questions).</summary>
    Public BlnPub_Command_Run As Boolean
End Module

''' <summary>
''' Web addresses the menus open in the system's browser; read from the system INI's [Web] section
''' by System_Initialize (empty when not set).
''' </summary>
Public Module Mdl_CYRIBEXSystemCommon
    Public StrCls_Help_Url As String = ""
    Public StrCls_Used_Move_Url As String = ""
End Module

Public Module Mdl_CYRIBEXSystemCommonInformation
    Public StrPub_CYRIBEX_WebAddress As String = ""
End Module
