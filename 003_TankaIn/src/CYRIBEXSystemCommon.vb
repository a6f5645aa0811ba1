''' <summary>
''' Plain data holder for a system name and its major, minor and revision numbers, all stored as
''' unchecked strings.
''' </summary>
Public Class CYRIBEXSystemCommon
   Public SystemName As String           'システム名
   Public VersionMajorNo As String            'メジャーバージョン番号
   Public VersionMinorNo As String            'マイナーバージョン番号
   Public VersionRevisionNo As String         'リビジョン番号
End Class
