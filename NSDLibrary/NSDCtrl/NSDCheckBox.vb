Namespace NSDCtrl

    ''' <summary>The input wrapper of one CheckBox (focus colours, border, status text, events with itself as sender).</summary>
    Public Class NSDCheckBox
        Inherits NSDCtrlBase

        ''' <summary>
        ''' Every event below has this wrapper as sender, not the CheckBox, so one handler can serve
        ''' many wrappers.
        ''' </summary>
        Public Event Event_CheckGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_CheckLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_CheckKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        ''' <summary>
        ''' The wrapped CheckBox. It is set only through SetCheckBox, which keeps its three handlers
        ''' attached.
        ''' </summary>
        Private Chk_Main As CheckBox

        ''' <summary>矢印キーもキー押下イベントで受け取る（フォーカス移動に使う）</summary>
        Public Property GetCursorKeyEvents As Boolean = False

        ''' <summary>
        ''' The handlers move from the old box to the new one before MainControl is set, so one
        ''' wrapper never listens to two boxes. Assigning Nothing only detaches them.
        ''' </summary>
        Public Property SetCheckBox As CheckBox
            Get
                Return Chk_Main
            End Get
            Set(value As CheckBox)
                If Chk_Main IsNot Nothing Then
                    RemoveHandler Chk_Main.CheckedChanged, AddressOf Check_CheckedChanged
                    RemoveHandler Chk_Main.KeyDown, AddressOf Check_KeyDown
                    RemoveHandler Chk_Main.PreviewKeyDown, AddressOf Check_PreviewKeyDown
                End If
                Chk_Main = value
                ' The base registers this wrapper as the active one for the box and hooks the
                ' focus and parent-paint handlers.
                MainControl = value
                If Chk_Main IsNot Nothing Then
                    AddHandler Chk_Main.CheckedChanged, AddressOf Check_CheckedChanged
                    AddHandler Chk_Main.KeyDown, AddressOf Check_KeyDown
                    AddHandler Chk_Main.PreviewKeyDown, AddressOf Check_PreviewKeyDown
                End If
            End Set
        End Property

        Protected Overrides ReadOnly Property StatusMessage As String
            Get
                ' The checkbox's own caption becomes the status-bar text.
                Return If(Chk_Main Is Nothing, Nothing, Chk_Main.Text)
            End Get
        End Property

        Protected Overrides Sub OnCtrlGotFocus(ByVal e As EventArgs)
            MyBase.OnCtrlGotFocus(e)
            ' Raised after the base has switched the colours and written the status text.
            RaiseEvent Event_CheckGotFocus(Me, e)
        End Sub

        Protected Overrides Sub OnCtrlLostFocus(ByVal e As EventArgs)
            MyBase.OnCtrlLostFocus(e)
            RaiseEvent Event_CheckLostFocus(Me, e)
        End Sub

        Private Sub Check_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' When several wrappers share one CheckBox, only the one that set it last forwards the
            ' change.
            If Not IsActive Then Exit Sub
            RaiseEvent Event_CheckedChanged(Me, e)
        End Sub

        Private Sub Check_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Not IsActive Then Exit Sub
            RaiseEvent Event_CheckKeyDown(Me, e)
        End Sub

        Private Sub Check_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                    ' Arrow keys normally move focus on the form and never reach KeyDown. Marking
                    ' them as input keys sends them to Check_KeyDown while GetCursorKeyEvents is
                    ' True.
                    If GetCursorKeyEvents Then e.IsInputKey = True
            End Select
        End Sub

        Public Overrides Sub Dispose()
            ' Assigning Nothing runs the setter, which detaches this class's handlers and, through
            ' MainControl, the base's focus and paint handlers.
            SetCheckBox = Nothing
            MyBase.Dispose()
        End Sub

    End Class

End Namespace
