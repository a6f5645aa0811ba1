''' <summary>Prepares the data files of a program at its start.</summary>
Public Class Cls_Main_Init
    Implements IDisposable

    ''' <summary>The kind of program being started.</summary>
    Public Enum NSD_Program_Style
        PG_DataOut
    End Enum

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
