Public Module Mdl_Msg

    ''' <summary>
    ''' The programs' message box. The title is the system name when StrVal_Title is Nothing; the
    ''' box opens over ObjVal_Owner when one is given.
    ''' </summary>
    Public Function NSDMsgBox(ByVal StrVal_Msg As String, ByVal IntVal_Buttons As MessageBoxButtons, _
                              Optional ByVal StrVal_Title As String = Nothing, _
                              Optional ByVal IntVal_Icon As MessageBoxIcon = MessageBoxIcon.None, _
                              Optional ByVal IntVal_DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                              Optional ByVal ObjVal_Owner As IWin32Window = Nothing) As DialogResult
        If StrVal_Title Is Nothing Then StrVal_Title = StrPub_SystemName
        Return MessageBox.Show(ObjVal_Owner, StrVal_Msg, StrVal_Title, IntVal_Buttons, IntVal_Icon, IntVal_DefaultButton)
    End Function

End Module
