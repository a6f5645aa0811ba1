Option Strict Off
Option Explicit On
Public Class CYRIBEXSystemCommon
	
	Public SystemName As String
	
	''' <summary>
	''' Version parts are plain strings, so nothing checks that they hold numbers.
	''' </summary>
	Public VersionMajorNo As String
	
	Public VersionMinorNo As String
	
	Public VersionRevisionNo As String
End Class
