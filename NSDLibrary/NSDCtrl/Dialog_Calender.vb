Namespace NSDCtrl

    Namespace NSDCalendar

        ''' <summary>The month calendar of Dialog_Calender: one date, Enter or a double-click chooses it.</summary>
        Public Class NSDMonthCalendar
            Inherits MonthCalendar

            ''' <summary>
            ''' Raised for Enter or for a double-click on a day. Dialog_Calender handles it like its
            ''' OK button and closes with DialogResult.OK.
            ''' </summary>
            Public Event DateChosen(ByVal sender As Object, ByVal e As EventArgs)

            Public Sub New()
                ' Only one day can be selected, so SelectionStart is the whole choice that
                ' Dialog_Calender.Value reads.
                MaxSelectionCount = 1
                ShowToday = True
            End Sub

            Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
                MyBase.OnMouseDoubleClick(e)
                ' The hit test limits this to a double-click on a day cell. Double-clicks on the
                ' title, the arrows or the today link do not close the dialog.
                If HitTest(e.Location).HitArea = HitArea.Date Then RaiseEvent DateChosen(Me, EventArgs.Empty)
            End Sub

            Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
                MyBase.OnKeyDown(e)
                ' The base handler runs first, so KeyDown subscribers still get the key before the
                ' date is reported.
                If e.KeyCode = Keys.Enter Then RaiseEvent DateChosen(Me, EventArgs.Empty)
            End Sub

        End Class

    End Namespace

    ''' <summary>
    ''' The date dialog that an NSDTextBox opens from its button or help key. OK (or Enter, or a
    ''' double-click on a day) closes it with DialogResult.OK and the chosen day in Value.
    ''' </summary>
    Public Class Dialog_Calender
        Inherits Form

        Private WithEvents Cls_Month As New NSDCalendar.NSDMonthCalendar
        Private WithEvents Btn_OK As New Button
        Private Btn_Cancel As New Button

        Public Sub New()
            Text = "日付選択"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            KeyPreview = True
            Cls_Month.Location = New Point(4, 4)
            ' SingleMonthSize makes the calendar exactly one month. The buttons and the client
            ' size below are laid out from its Bottom and Right.
            Cls_Month.Size = Cls_Month.SingleMonthSize
            Controls.Add(Cls_Month)
            Dim IntTop As Integer = Cls_Month.Bottom + 6
            Btn_OK.Text = "OK"
            Btn_Cancel.Text = "キャンセル"
            ' With this DialogResult the modal dialog closes as Cancel without any handler.
            ' CancelButton below also maps Escape to this button.
            Btn_Cancel.DialogResult = DialogResult.Cancel
            Btn_Cancel.SetBounds(Cls_Month.Right - 75, IntTop, 75, 25)
            ' Cancel is right-aligned with the calendar. OK sits 81 px further left, which is its
            ' own 75 px width plus a 6 px gap.
            Btn_OK.SetBounds(Btn_Cancel.Left - 81, IntTop, 75, 25)
            Controls.Add(Btn_OK)
            Controls.Add(Btn_Cancel)
            CancelButton = Btn_Cancel
            ' Adds a 4 px right margin to match the calendar's left offset and a 6 px margin under
            ' the buttons.
            ClientSize = New Size(Cls_Month.Right + 4, Btn_OK.Bottom + 6)
        End Sub

        ''' <summary>月カレンダー（呼出し元は Tag に置き、閉じた後に破棄する）</summary>
        Public ReadOnly Property Month_Calender As NSDCalendar.NSDMonthCalendar
            Get
                Return Cls_Month
            End Get
        End Property

        ''' <summary>選ばれている日付</summary>
        Public Property Value As Date
            Get
                ' .Date drops any time part, so the caller formats and compares only the day.
                Return Cls_Month.SelectionStart.Date
            End Get
            Set(value As Date)
                Cls_Month.SetDate(value)
            End Set
        End Property

        ''' <summary>
        ''' The OK button and DateChosen both arrive here. Setting DialogResult closes the modal
        ''' form, and the caller reads Value after ShowDialog returns OK.
        ''' </summary>
        Private Sub Choose(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_OK.Click, Cls_Month.DateChosen
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
