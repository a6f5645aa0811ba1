''' <summary>
''' Holds a system name and major, minor and revision version parts as public strings, each
''' initially Nothing.
''' </summary>
Public Class NSDSystemCommon
    Public SystemName As String = Nothing
    '----------------------------------------
    'バージョン情報
    Public VersionMajorNo As String = Nothing
    Public VersionMinorNo As String = Nothing
    Public VersionRevisionNo As String = Nothing
End Class
