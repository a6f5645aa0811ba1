Namespace NSDCtrl

    ''' <summary>A GroupBox whose frame is drawn in BorderColor (the focus frame of the forms).</summary>
    Public Class NSDGroupBox
        Inherits GroupBox

        Private Cls_BorderColor As Color = Color.White

        Public Property BorderColor As Color
            Get
                Return Cls_BorderColor
            End Get
            Set(value As Color)
                Cls_BorderColor = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using pen As New Pen(Cls_BorderColor)
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

    End Class

End Namespace
