Namespace NSDCtrl

    ''' <summary>A GroupBox whose frame is drawn in BorderColor (the focus frame of the forms).</summary>
    Public Class NSDGroupBox
        Inherits GroupBox

        ''' <summary>見出し文字の背景</summary>
        Public Enum NSDGroupBox_TextBackStyle
            Transparent = 0
            Color = 1           'GBBackColor で塗る
        End Enum

        ''' <summary>
        ''' The colour of the flat border on all four sides. It is unused while Border3D is True.
        ''' </summary>
        Private Cls_BorderColor As Color = Color.White
        ''' <summary>
        ''' Fills the framed area. The strip above the frame's top line keeps BackColor.
        ''' </summary>
        Private Cls_GBBackColor As Color = SystemColors.Control
        ''' <summary>
        ''' The setter keeps this at 0 or more. With 0 and Border3D False, no border is drawn.
        ''' </summary>
        Private Int_BorderWidth As Integer = 1
        Private Cls_BorderStyle As ButtonBorderStyle = ButtonBorderStyle.Solid
        Private Bln_Border3D As Boolean = False
        Private Cls_Border3DStyle As Border3DStyle = Border3DStyle.Adjust
        Private Cls_TextBackStyle As NSDGroupBox_TextBackStyle = NSDGroupBox_TextBackStyle.Transparent

        Public Sub New()
            ' UserPaint with AllPaintingInWmPaint hands the whole drawing to OnPaint, and double
            ' buffering avoids flicker. ResizeRedraw repaints on size changes, because the frame
            ' depends on Width and Height.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property BorderColor As Color
            Get
                Return Cls_BorderColor
            End Get
            Set(value As Color)
                Cls_BorderColor = value
                ' Each setter invalidates so the new look shows at once.
                Invalidate()
            End Set
        End Property

        ''' <summary>枠の内側の背景色</summary>
        Public Property GBBackColor As Color
            Get
                Return Cls_GBBackColor
            End Get
            Set(value As Color)
                Cls_GBBackColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return Int_BorderWidth
            End Get
            Set(value As Integer)
                ' Negative widths become 0.
                Int_BorderWidth = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        Public Shadows Property BorderStyle As ButtonBorderStyle
            Get
                Return Cls_BorderStyle
            End Get
            Set(value As ButtonBorderStyle)
                ' The dash style used for all four flat border sides.
                Cls_BorderStyle = value
                Invalidate()
            End Set
        End Property

        ''' <summary>True: 枠を Border3DStyle の立体線で描く</summary>
        Public Property Border3D As Boolean
            Get
                Return Bln_Border3D
            End Get
            Set(value As Boolean)
                Bln_Border3D = value
                Invalidate()
            End Set
        End Property

        Public Property Border3DStyle As Border3DStyle
            Get
                Return Cls_Border3DStyle
            End Get
            Set(value As Border3DStyle)
                Cls_Border3DStyle = value
                Invalidate()
            End Set
        End Property

        Public Property TextBackStyle As NSDGroupBox_TextBackStyle
            Get
                Return Cls_TextBackStyle
            End Get
            Set(value As NSDGroupBox_TextBackStyle)
                Cls_TextBackStyle = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' Text may be Nothing, hence the fallback to an empty string for measuring.
            Dim TextSize As Size = TextRenderer.MeasureText(If(Text, ""), Font)
            ' The frame's top line runs through the middle of the caption; a caption 16 px high
            ' puts it at y = 8. With no caption the frame starts at the top.
            Dim IntTop As Integer = If(String.IsNullOrEmpty(Text), 0, TextSize.Height \ 2)
            Dim Frame As New Rectangle(0, IntTop, Width, Height - IntTop)
            ' With UserPaint nothing else draws the background, so the whole control is cleared
            ' first.
            e.Graphics.Clear(BackColor)
            Using Cls_Brush As New SolidBrush(Cls_GBBackColor)
                e.Graphics.FillRectangle(Cls_Brush, Frame)
            End Using
            If Bln_Border3D Then
                ' The 3D style replaces the flat border. BorderColor, BorderWidth and BorderStyle
                ' are then not used.
                ControlPaint.DrawBorder3D(e.Graphics, Frame, Cls_Border3DStyle)
            ElseIf Int_BorderWidth > 0 Then
                ' The same colour, width and style on all four sides.
                ControlPaint.DrawBorder(e.Graphics, Frame, Cls_BorderColor, Int_BorderWidth, Cls_BorderStyle,
                                        Cls_BorderColor, Int_BorderWidth, Cls_BorderStyle,
                                        Cls_BorderColor, Int_BorderWidth, Cls_BorderStyle,
                                        Cls_BorderColor, Int_BorderWidth, Cls_BorderStyle)
            End If
            If Not String.IsNullOrEmpty(Text) Then
                ' The caption sits 8 px from the left. Its filled background cuts the frame line
                ' behind the text.
                Dim TextRect As New Rectangle(8, 0, TextSize.Width, TextSize.Height)
                ' The Color style matches the inside fill. Transparent uses BackColor, the same
                ' colour as the strip above the frame.
                Dim TextBack As Color = If(Cls_TextBackStyle = NSDGroupBox_TextBackStyle.Color, Cls_GBBackColor, BackColor)
                Using Cls_Brush As New SolidBrush(TextBack)
                    e.Graphics.FillRectangle(Cls_Brush, TextRect)
                End Using
                ' A disabled box draws its caption in the system grey.
                TextRenderer.DrawText(e.Graphics, Text, Font, TextRect, If(Enabled, ForeColor, SystemColors.GrayText))
            End If
        End Sub

    End Class

End Namespace
