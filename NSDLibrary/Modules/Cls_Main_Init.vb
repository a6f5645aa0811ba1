''' <summary>Prepares the data files of a program at its start.</summary>
Public Class Cls_Main_Init
    Implements IDisposable

    ''' <summary>The kind of program being started.</summary>
    Public Enum NSD_Program_Style
        PG_DataOut
    End Enum

    ''' <summary>
    ''' Opens the system data files (ClsPub_DataFile). The data files all live in the system data
    ''' folder; the client folder holds no data file of the programs.
    ''' </summary>
    Public Sub InitDataFileInfo(ByVal StrVal_SystemDataFolder As String, ByVal StrVal_ClientDataFolder As String, ByVal IntVal_Style As NSD_Program_Style)
        ClsPub_DataFile = New NSDDataFile(StrVal_SystemDataFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
