''' <summary>
''' Holds four public string fields, a system name and major, minor and revision version numbers,
''' all starting as Nothing.
''' </summary>
Public Class CYRIBEXSystemCommon

    Public SystemName As String = Nothing
    Public VersionMajorNo As String = Nothing
    Public VersionMinorNo As String = Nothing
    Public VersionRevisionNo As String = Nothing

End Class
