''' <summary>
''' A user control for one input row that exposes its text boxes and three buttons through
''' enum-indexed properties. It holds row values such as money, style, style name and row number,
''' and can paint a solid border around its client area. Focus entry and exit can turn that border
''' on and off and recolor the row-number label, each behind its own flag. Clicks on the Help, Write
''' and DayHelp buttons all go through one handler and are re-raised as control-level events, so a
''' host can serve many rows with one handler per event.
''' </summary>
Public Class CYRIBEXInputLine

    ''' <summary>
    ''' Index values for Ctrl_Txt. Each named member maps to one text box field; any other value
    ''' gets Nothing from the getter and is ignored by the setter.
    ''' </summary>
    Enum CYRIBEXTextIndex
        Index_LinkID = 0
        Index_GyouNo = 1
        Index_KBN = 2
        Index_StyleName = 3
        Index_Money = 4
        Index_Date1 = 5
        Index_Memo = 6
        Index_UseKind = 7
        Index_InputLastDay = 8
    End Enum
    ''' <summary>
    ''' Index values for Ctrl_Btn, with the same Nothing-or-ignored behavior for values outside the
    ''' named members.
    ''' </summary>
    Enum CYRIBEXButtonIndex
        Index_Help = 0
        Index_Write = 1
        Index_DayHelp = 2
    End Enum

    ''' <summary>
    ''' Raised from Btn_Click with this control as sender rather than the clicked button.
    ''' </summary>
    Event Control_Help_ButtonClick As EventHandler
    Event Control_Write_ButtonClick As EventHandler
    Event Control_DayHelp_ButtonClick As EventHandler

#Region "CYRIBEXInputLine  Property"
    ''' <summary>
    ''' When True, Enter and Leave overwrite BlnCls_BorderLine, so a border turned on through
    ''' BorderLine is cleared the first time focus leaves the row.
    ''' </summary>
    Private BlnCls_FocusChangeBorderLine As Boolean = False
    Private BlnCls_BorderLine As Boolean = False
    Private Cls_BorderColor As Color = Color.Black
    ''' <summary>
    ''' When True, Enter and Leave set Lbl_GyouNo's color from the two colors below, replacing any
    ''' color set through GyoNoForColor.
    ''' </summary>
    Private BlnCls_FocusChaneGyoNoColor As Boolean = False
    Private Cls_ActivedGyoNoColor As Color = Color.Blue  '行番号フォーカス時カラー
    Private Cls_DeactivedGyoNoColor As Color = Color.Black '行番号非フォーカス時カラー
    ''' <summary>
    ''' AtamagakiID, GyoNo, Style, Money and StyleName live only in fields. Apart from GyoNo
    ''' updating its label, their setters do not touch any text box, and nothing here copies values
    ''' between them.
    ''' </summary>
    Private IntCls_AtamagakiID As Integer = 0
    Private IntCls_GyoNo As Integer = 0
    Private IntCls_Style As Integer = 0 'KBNのIDを表す
    Private IntCls_Money As Integer = 0
    Private StrCls_StyleName As String = Nothing
#End Region

    Property AtamagakiID() As Integer
        Get
            Return IntCls_AtamagakiID
        End Get
        Set(ByVal value As Integer)
            IntCls_AtamagakiID = value
        End Set
    End Property
    Property Money() As Integer
        Get
            Return IntCls_Money
        End Get
        Set(ByVal value As Integer)
            IntCls_Money = value
        End Set
    End Property
    Property Style() As Integer
        Get
            Return IntCls_Style
        End Get
        Set(ByVal value As Integer)
            IntCls_Style = value
        End Set
    End Property
    Property StyleName() As String
        Get
            Return StrCls_StyleName
        End Get
        Set(ByVal value As String)
            StrCls_StyleName = value
        End Set
    End Property
    Property FocusChaneGyoNoColor() As Boolean
        Get
            Return BlnCls_FocusChaneGyoNoColor
        End Get
        Set(ByVal value As Boolean)
            BlnCls_FocusChaneGyoNoColor = value
        End Set
    End Property
    Property ActivedGyoNoColor() As Color
        Get
            Return Cls_ActivedGyoNoColor
        End Get
        Set(ByVal value As Color)
            Cls_ActivedGyoNoColor = value
        End Set
    End Property
    Property DeactivedGyoNoColor() As Color
        Get
            Return Cls_DeactivedGyoNoColor
        End Get
        Set(ByVal value As Color)
            Cls_DeactivedGyoNoColor = value
        End Set
    End Property
    Property GyoNo() As Integer
        Get
            Return IntCls_GyoNo
        End Get
        Set(ByVal value As Integer)
            ' The integer is converted implicitly to text for the label, so 12 shows as "12".
            ' Txt_GyouNo is left unchanged.
            IntCls_GyoNo = value
            Lbl_GyouNo.Text = IntCls_GyoNo

        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the label color directly; ActivedGyoNoColor and DeactivedGyoNoColor are not
    ''' changed.
    ''' </summary>
    Property GyoNoForColor() As Color
        Get
            Return Lbl_GyouNo.ForeColor
        End Get
        Set(ByVal value As Color)
            Lbl_GyouNo.ForeColor = value
        End Set
    End Property
    Property BorderLine() As Boolean
        Get
            Return BlnCls_BorderLine
        End Get
        Set(ByVal value As Boolean)
            ' No repaint is requested here, so the change appears on the next paint, such as after
            ' a move or a focus change.
            BlnCls_BorderLine = value
        End Set
    End Property
    Property BorderColor() As Color
        Get
            Return Cls_BorderColor
        End Get
        Set(ByVal value As Color)
            Cls_BorderColor = value
        End Set
    End Property
    Property FocusChangeBorderLine() As Boolean
        Get
            Return BlnCls_FocusChangeBorderLine
        End Get
        Set(ByVal value As Boolean)
            BlnCls_FocusChangeBorderLine = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so a row can be indexed as row(CYRIBEXTextIndex.Index_Money). The setter
    ''' only replaces the field reference: the new box is not added to the Controls collection, and
    ''' the old one stays where it was.
    ''' </summary>
    Default Public Property Ctrl_Txt(ByVal IntVal_Index As CYRIBEXTextIndex) As TextBox
        Get
            Select Case IntVal_Index
                Case CYRIBEXTextIndex.Index_LinkID
                    Return Txt_LinkID
                Case CYRIBEXTextIndex.Index_GyouNo
                    Return Txt_GyouNo
                Case CYRIBEXTextIndex.Index_KBN
                    Return Txt_Kbn
                Case CYRIBEXTextIndex.Index_StyleName
                    Return Txt_StyleName
                Case CYRIBEXTextIndex.Index_Money
                    Return Txt_Money
                Case CYRIBEXTextIndex.Index_Date1
                    Return Txt_Day1
                Case CYRIBEXTextIndex.Index_Memo
                    Return Txt_Memo
                Case CYRIBEXTextIndex.Index_UseKind
                    Return Txt_UseKind
                Case CYRIBEXTextIndex.Index_InputLastDay
                    Return Txt_DataInputLastDay
            End Select
            ' Reached only for a value outside the enum's named members.
            Return Nothing
        End Get
        Set(ByVal value As TextBox)
            Select Case IntVal_Index
                Case CYRIBEXTextIndex.Index_LinkID
                    Txt_LinkID = value
                Case CYRIBEXTextIndex.Index_GyouNo
                    Txt_GyouNo = value
                Case CYRIBEXTextIndex.Index_KBN
                    Txt_Kbn = value
                Case CYRIBEXTextIndex.Index_StyleName
                    Txt_StyleName = value
                Case CYRIBEXTextIndex.Index_Money
                    Txt_Money = value
                Case CYRIBEXTextIndex.Index_Date1
                    Txt_Day1 = value
                Case CYRIBEXTextIndex.Index_Memo
                    Txt_Memo = value
                Case CYRIBEXTextIndex.Index_UseKind
                    Txt_UseKind = value
                Case CYRIBEXTextIndex.Index_InputLastDay
                    Txt_DataInputLastDay = value
            End Select
        End Set
    End Property

    Public Property Ctrl_Btn(ByVal IntVal_Index As CYRIBEXButtonIndex) As Button
        Get
            Select Case IntVal_Index
                Case CYRIBEXButtonIndex.Index_Help
                    Return Btn_Help
                Case CYRIBEXButtonIndex.Index_Write
                    Return Btn_Write
                Case CYRIBEXButtonIndex.Index_DayHelp
                    Return Btn_DayHelp

            End Select
            Return Nothing
        End Get
        Set(ByVal value As Button)
            ' Because Btn_Click is wired with Handles on these fields, assigning a new button here
            ' moves that Click wiring from the old button to the new one.
            Select Case IntVal_Index
                Case CYRIBEXButtonIndex.Index_Help
                    Btn_Help = value
                Case CYRIBEXButtonIndex.Index_Write
                    Btn_Write = value
                Case CYRIBEXButtonIndex.Index_DayHelp
                    Btn_DayHelp = value
            End Select

        End Set
    End Property
    ''' <summary>
    ''' Draws a solid border along the client rectangle in Cls_BorderColor while BlnCls_BorderLine
    ''' is set. Any drawing exception is swallowed, so a failure just leaves the border undrawn.
    ''' </summary>
    Private Sub CYRIBEXInputLine_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            If BlnCls_BorderLine Then
                Dim BorderRect As Rectangle = Me.ClientRectangle
                Dim ButtonStatus As ButtonBorderStyle = ButtonBorderStyle.Solid
                ControlPaint.DrawBorder(e.Graphics, BorderRect, Cls_BorderColor, ButtonStatus)
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CYRIBEXInputLine_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        Try
            If BlnCls_BorderLine Then
                ' Refresh repaints immediately, so the border is drawn again after the control is
                ' relocated.
                Me.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CYRIBEXInputLine_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        Try
            If BlnCls_FocusChangeBorderLine Then
                ' Sets the field directly rather than through BorderLine, then refreshes so Paint
                ' draws the border while the row has focus.
                BlnCls_BorderLine = True
                Me.Refresh()
            End If
            If BlnCls_FocusChaneGyoNoColor Then
                Lbl_GyouNo.ForeColor = Cls_ActivedGyoNoColor
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub CYRIBEXInputLine_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Try
            If BlnCls_FocusChangeBorderLine Then
                ' Cleared even if the host had set BorderLine to True, so a permanent border
                ' cannot coexist with FocusChangeBorderLine.
                BlnCls_BorderLine = False
                Me.Refresh()
            End If
            If BlnCls_FocusChaneGyoNoColor Then
                Lbl_GyouNo.ForeColor = Cls_DeactivedGyoNoColor
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Help.Click, Btn_Write.Click, Btn_DayHelp.Click
        Try
            ' Compares references to pick the event. A button swapped in through Ctrl_Btn still
            ' matches, because the field now points to it.
            If sender Is Btn_Help Then
                ' Me is passed as sender so one host handler can tell which row was clicked.
                ' Exceptions thrown by host handlers are caught here and shown to the user.
                RaiseEvent Control_Help_ButtonClick(Me, e)
            ElseIf sender Is Btn_Write Then
                RaiseEvent Control_Write_ButtonClick(Me, e)
            ElseIf sender Is Btn_DayHelp Then
                RaiseEvent Control_DayHelp_ButtonClick(Me, e)

            End If

        Catch ex As Exception
            ' The error box is titled with the control's Text.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
