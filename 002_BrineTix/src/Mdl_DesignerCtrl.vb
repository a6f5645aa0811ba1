Module Mdl_DesignerCtrl
    ''' <summary>
    ''' Names and captions a control (no name or caption: Nothing) and puts it on its parent; H -1 keeps its own height.
    ''' </summary>
    Public Function NewCtrl(Of T As Control)(ByVal Ctrl As T, ByVal StrName As String, ByVal StrText As String, _
                                             ByVal Parent As Control, ByVal X As Integer, ByVal Y As Integer, _
                                             ByVal W As Integer, ByVal H As Integer) As T
        If StrName IsNot Nothing Then Ctrl.Name = StrName
        If StrText IsNot Nothing Then Ctrl.Text = StrText
        Ctrl.SetBounds(X, Y, W, If(H < 0, Ctrl.Height, H))
        Parent.Controls.Add(Ctrl)
        Return Ctrl
    End Function

    ''' <summary>
    ''' Rows of a settings dialog, 32 apart from IntVal_Top: each {caption, box, "参照..." button or
    ''' Nothing}. The box runs from IntVal_Left + 114 to IntVal_Right, the button's room left out.
    ''' </summary>
    Public Sub AddCaptionedRows(ByVal CtlVal_Parent As Control, ByVal IntVal_Left As Integer, ByVal IntVal_Top As Integer, _
                                ByVal IntVal_Right As Integer, ByVal ParamArray ObjVal_Rows As Object()())
        For Each ObjRow As Object() In ObjVal_Rows
            NewCtrl(New Label, Nothing, CStr(ObjRow(0)), CtlVal_Parent, IntVal_Left, IntVal_Top + 3, 110, 16)
            Dim IntRight As Integer = IntVal_Right
            If ObjRow(2) IsNot Nothing Then
                NewCtrl(CType(ObjRow(2), Button), Nothing, "参照...", CtlVal_Parent, IntVal_Right - 56, IntVal_Top - 1, 56, 24)
                IntRight -= 60
            End If
            NewCtrl(CType(ObjRow(1), Control), Nothing, Nothing, CtlVal_Parent, IntVal_Left + 114, IntVal_Top, IntRight - IntVal_Left - 114, 24)
            IntVal_Top += 32
        Next
    End Sub

    ''' <summary>The print patterns of the main form's pattern combo (0 to 10), by their standard names.</summary>
    Public Sub AddStdPatternNames(ByVal CmbVal As ComboBox)
        Using ClsPattern As New NSDClass.NSD_PrinterInfo.NSD_PrinterLayoutStdInfo
            For IntLoop As Integer = 0 To 10
                CmbVal.Items.Add(ClsPattern.GetStdPattenName(IntLoop))
            Next
        End Using
    End Sub
End Module
