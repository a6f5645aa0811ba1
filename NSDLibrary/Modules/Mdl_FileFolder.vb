Public Module Mdl_FileFolder

    Public Function IsFile(ByVal StrVal_FileName As String) As Boolean
        Return Not String.IsNullOrEmpty(StrVal_FileName) AndAlso IO.File.Exists(StrVal_FileName)
    End Function

    ''' <summary>The first file (or folder) dropped, into StrRef_FileName; False when no file was dropped.</summary>
    Public Function DragDropFileName(ByVal e As DragEventArgs, ByRef StrRef_FileName As String) As Boolean
        Dim StrFiles() As String = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
        If StrFiles Is Nothing OrElse StrFiles.Length = 0 Then Return False
        StrRef_FileName = StrFiles(0)
        Return True
    End Function

    ''' <summary>
    ''' Allows a drop of one file with the extension StrVal_Extension (or one folder), and refuses
    ''' anything else.
    ''' </summary>
    Public Sub DragEnterFileName(ByVal IntVal_Style As FileOrFolder, ByVal e As DragEventArgs, ByVal StrVal_Extension As String)
        Dim StrFiles() As String = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
        e.Effect = DragDropEffects.None
        If StrFiles Is Nothing OrElse StrFiles.Length <> 1 Then Exit Sub
        Select Case IntVal_Style
            Case FileOrFolder.File
                If IO.File.Exists(StrFiles(0)) AndAlso String.Equals(IO.Path.GetExtension(StrFiles(0)).TrimStart("."c), StrVal_Extension, StringComparison.OrdinalIgnoreCase) Then
                    e.Effect = DragDropEffects.Copy
                End If
            Case FileOrFolder.Folder
                If IO.Directory.Exists(StrFiles(0)) Then e.Effect = DragDropEffects.Copy
        End Select
    End Sub

End Module

Public Enum FileOrFolder
    File
    Folder
End Enum

''' <summary>File helpers used through a Using block.</summary>
Public Class NSDFile
    Implements IDisposable

    Public Function IsFile(ByVal StrVal_FileName As String) As Boolean
        Return Mdl_FileFolder.IsFile(StrVal_FileName)
    End Function

    ''' <summary>Size in bytes; 0 when the file is missing.</summary>
    Public Function GetFileSize(ByVal StrVal_FileName As String) As Long
        If Not IsFile(StrVal_FileName) Then Return 0
        Return New IO.FileInfo(StrVal_FileName).Length
    End Function

    ''' <summary>Clears the read-only attribute so the file can be written.</summary>
    Public Sub RemovedReadOnlyAttributes(ByVal StrVal_FileName As String)
        Dim Attr As IO.FileAttributes = IO.File.GetAttributes(StrVal_FileName)
        If (Attr And IO.FileAttributes.ReadOnly) <> 0 Then IO.File.SetAttributes(StrVal_FileName, Attr And Not IO.FileAttributes.ReadOnly)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
