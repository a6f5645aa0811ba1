' Holds a system name and major, minor and revision version numbers as strings, each initially
' Nothing.
Imports System.IO     'ファイルの入出力

Public Class CYRIBEXSystemCommon
    Public SystemName As String = Nothing           'システム名
    Public VersionMajorNo As String = Nothing        'バージョンメジャー番号
    Public VersionMinorNo As String = Nothing       'バージョンマイナー番号
    Public VersionRevisionNo As String = Nothing    'リビジョン番号

End Class
