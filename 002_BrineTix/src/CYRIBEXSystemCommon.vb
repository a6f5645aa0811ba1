' Plain holder for the system name, version number parts and program name, kept as public string
' fields with no logic.
Option Strict Off
Option Explicit On
Public Class CYRIBEXSystemCommon
    Public SystemName As String 'システム名称(EDI)
    Public VersionMajorNo As String 'メジャーバージョン番号
    Public VersionMinorNo As String 'マイナーバージョン№
    Public VersionRevisionNo As String 'リビジョンバージョン№
    Public PGName As String 'プログラム名
End Class
