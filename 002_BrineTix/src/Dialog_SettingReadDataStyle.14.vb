Partial Class Dialog_SettingReadDataStyle

    ''' <summary>
    ''' Creates the controls the designer files declare (Mdl_DesignerCtrl). Their placement on the
    ''' dialog is not in these files.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        CreateDeclaredCtrls(Me)
    End Sub

End Class
