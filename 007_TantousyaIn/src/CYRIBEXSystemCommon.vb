''' <summary>
''' Holds four public string fields for a system name and its version parts, with no behavior.
''' </summary>
Public Class CYRIBEXSystemCommon
    Public SystemName As String
    Public VersionMajorNo As String
    Public VersionMinorNo As String
    Public VersionRevisionNo As String

End Class
