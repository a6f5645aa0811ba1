''' <summary>The version box: the running program's title, version, description and copyright, from its assembly.</summary>
Public Class SFrm_About
    Inherits Form

    Public Sub New()
        ' GetEntryAssembly can return Nothing, for example when the code is not started from a
        ' managed program. In that case this library's assembly is used.
        Dim Asm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(SFrm_About).Assembly)
        Dim Name As Reflection.AssemblyName = Asm.GetName()
        ' Falls back to the assembly's simple name when no title attribute is set.
        Dim StrTitle As String = AsmText(Of Reflection.AssemblyTitleAttribute)(Asm, Function(a) a.Title, Name.Name)
        Text = StrTitle & " のバージョン情報"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 190)
        Dim StrLines() As String = {
            StrTitle,
            "バージョン " & Name.Version.ToString,
            AsmText(Of Reflection.AssemblyDescriptionAttribute)(Asm, Function(a) a.Description, ""),
            AsmText(Of Reflection.AssemblyCopyrightAttribute)(Asm, Function(a) a.Copyright, "")}
        Dim IntTop As Integer = 14
        For Each StrLine As String In StrLines
            If String.IsNullOrEmpty(StrLine) Then Continue For
            Controls.Add(New Label With {.Text = StrLine, .AutoSize = False, .Bounds = New Rectangle(16, IntTop, 328, 24)})
            IntTop += 30
        Next
        Dim Btn_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(264, 150, 80, 26)}
        Controls.Add(Btn_OK)
        AcceptButton = Btn_OK
        ' OK serves both Enter and Esc.
        CancelButton = Btn_OK
    End Sub

    ''' <summary>
    ''' Returns the attribute text through Getter, or StrDefault when the attribute is missing or
    ''' its text is empty.
    ''' </summary>
    Private Shared Function AsmText(Of T As Attribute)(ByVal Asm As Reflection.Assembly, ByVal Getter As Func(Of T, String), ByVal StrDefault As String) As String
        Dim Attr As T = CType(Attribute.GetCustomAttribute(Asm, GetType(T)), T)
        If Attr Is Nothing OrElse String.IsNullOrEmpty(Getter(Attr)) Then Return StrDefault
        Return Getter(Attr)
    End Function

End Class
