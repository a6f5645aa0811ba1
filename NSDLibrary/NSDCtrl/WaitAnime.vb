Namespace NSDCtrl

    ''' <summary>
    ''' The "please wait" animation: a ring of pie pieces (or circles) where one piece at a time is
    ''' drawn in BrushColor and the highlight moves round on each tick of its timer.
    ''' </summary>
    Public Class WaitAnime
        Inherits UserControl

        ''' <summary>
        ''' Rotation lights only the piece whose number equals Int_Step; Blink lights every piece
        ''' together on even steps and none on odd steps.
        ''' </summary>
        Public Enum PAINT_STYLE
            Rotation = 0            '一つずつ回る
            Blink = 1               '全体が点滅する
        End Enum

        Public Enum PAINT_ELLIPSE_STYLE
            FillEllipse = 0         '塗った円
            DrawEllipse = 1         '線の円
            FillPie = 2             '扇形
        End Enum

        Public Enum NSD_TIMER_STYLE
            NSD_TIMER_NORMAL = 0    'TimerInterval 毎
            ''' <summary>
            ''' FAST halves TimerInterval when it is applied to the timer, with a floor of 1 ms.
            ''' </summary>
            NSD_TIMER_FAST = 1      'TimerInterval の半分毎
        End Enum

        Private WithEvents Cls_Timer As New Timer
        ''' <summary>
        ''' Index of the lit piece, kept between 0 and the piece count minus 1 by the tick handler,
        ''' and reset to 0 when the animation stops.
        ''' </summary>
        Private Int_Step As Integer = 0
        Private Cls_BrushColor As Color = Color.Black
        Private Cls_PieBackColor As Color = Color.White
        ''' <summary>
        ''' 36 degrees gives 360 \ 36 = 10 pieces.
        ''' </summary>
        Private Int_SweepAngle As Integer = 36
        Private Cls_PaintStyle As PAINT_STYLE = PAINT_STYLE.Rotation
        Private Cls_EllipseStyle As PAINT_ELLIPSE_STYLE = PAINT_ELLIPSE_STYLE.FillEllipse
        Private Cls_TimerStyle As NSD_TIMER_STYLE = NSD_TIMER_STYLE.NSD_TIMER_NORMAL
        Private Int_Interval As Integer = 100

        Public Sub New()
            ' Double buffering stops flicker on each tick, and ResizeRedraw repaints the whole
            ' ring so it stays centred after a resize.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            ' Only the interval is set here; nothing moves until TimerEnabled is set True.
            Cls_Timer.Interval = Int_Interval
        End Sub

        Public Property BrushColor As Color
            Get
                Return Cls_BrushColor
            End Get
            Set(value As Color)
                Cls_BrushColor = value
                Invalidate()
            End Set
        End Property

        Public Property PieBackColor As Color
            Get
                Return Cls_PieBackColor
            End Get
            Set(value As Color)
                Cls_PieBackColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>一片の角度（360 を割った数が片の数）</summary>
        Public Property SweepAngle As Integer
            Get
                Return Int_SweepAngle
            End Get
            Set(value As Integer)
                ' The value is clamped to 1..360. Integer division then sets the piece count: 100
                ' gives 3 pieces and leaves a 60-degree gap.
                Int_SweepAngle = Math.Max(1, Math.Min(360, value))
                Invalidate()
            End Set
        End Property

        Public Property PaintStyle As PAINT_STYLE
            Get
                Return Cls_PaintStyle
            End Get
            Set(value As PAINT_STYLE)
                Cls_PaintStyle = value
                Invalidate()
            End Set
        End Property

        Public Property PaintEllipseStyle As PAINT_ELLIPSE_STYLE
            Get
                Return Cls_EllipseStyle
            End Get
            Set(value As PAINT_ELLIPSE_STYLE)
                Cls_EllipseStyle = value
                Invalidate()
            End Set
        End Property

        Public Property TimerStyle As NSD_TIMER_STYLE
            Get
                Return Cls_TimerStyle
            End Get
            Set(value As NSD_TIMER_STYLE)
                Cls_TimerStyle = value
                ' The stored interval is applied again, so the new halving rule reaches the timer
                ' at once.
                TimerInterval = Int_Interval
            End Set
        End Property

        Public Property TimerInterval As Integer
            Get
                Return Int_Interval
            End Get
            Set(value As Integer)
                Int_Interval = Math.Max(1, value)
                ' For example, 100 with FAST gives 50, and 1 with FAST gives 1 \ 2 = 0, which is
                ' raised to 1.
                Cls_Timer.Interval = If(Cls_TimerStyle = NSD_TIMER_STYLE.NSD_TIMER_FAST, Math.Max(1, Int_Interval \ 2), Int_Interval)
            End Set
        End Property

        ''' <summary>アニメーションの開始・停止</summary>
        Public Property TimerEnabled As Boolean
            Get
                Return Cls_Timer.Enabled
            End Get
            Set(value As Boolean)
                Cls_Timer.Enabled = value
                ' With the timer stopped, OnPaint draws every piece in PieBackColor, and a restart
                ' begins again at the first piece.
                If Not value Then Int_Step = 0
                Invalidate()
            End Set
        End Property

        Private Sub Cls_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Cls_Timer.Tick
            ' This is the same count formula OnPaint uses. With an odd count, Blink's step wraps
            ' from one even number to another. With 120 degrees the steps run 0,1,2,0 and show on,
            ' off, on, on.
            Int_Step = (Int_Step + 1) Mod Math.Max(1, 360 \ Int_SweepAngle)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim IntCount As Integer = Math.Max(1, 360 \ Int_SweepAngle)
            ' The side is the smaller client dimension less 1, so the square ring fits inside the
            ' control.
            Dim IntSide As Integer = Math.Min(ClientSize.Width, ClientSize.Height) - 1
            If IntSide <= 4 Then Exit Sub
            Dim Center As New PointF(ClientSize.Width / 2.0F, ClientSize.Height / 2.0F)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For IntPiece As Integer = 0 To IntCount - 1
                Dim BlnOn As Boolean
                If Cls_PaintStyle = PAINT_STYLE.Rotation Then
                    BlnOn = (IntPiece = Int_Step)
                Else
                    BlnOn = (Int_Step Mod 2 = 0)
                End If
                Dim PieceColor As Color = If(BlnOn AndAlso TimerEnabled, Cls_BrushColor, Cls_PieBackColor)
                ' GDI+ angles run clockwise from three o'clock, so the -90 offset puts piece 0 at
                ' the top. With 36 degrees, piece 1 starts at -54.
                Dim Angle As Single = IntPiece * Int_SweepAngle - 90
                ' A new brush and pen are made for each piece and disposed at End Using.
                Using Cls_Brush As New SolidBrush(PieceColor), Cls_Pen As New Pen(Cls_BrushColor)
                    If Cls_EllipseStyle = PAINT_ELLIPSE_STYLE.FillPie Then
                        ' Two degrees are taken off each sweep, which leaves a thin gap between
                        ' neighbouring pieces.
                        e.Graphics.FillPie(Cls_Brush, Center.X - IntSide / 2.0F, Center.Y - IntSide / 2.0F, IntSide, IntSide, Angle, Int_SweepAngle - 2)
                    Else
                        ' The dot is a sixth of the side. Its centre sits at radius side/2 -
                        ' dot/2, on the middle angle of its piece, so the dot touches the ring's
                        ' outer edge. With a side of 60, the dot is 10 wide at radius 25, and
                        ' piece 0 at 36 degrees has its centre at -72 degrees.
                        Dim Dot As Single = IntSide / 6.0F
                        Dim Radian As Double = (Angle + Int_SweepAngle / 2.0) * Math.PI / 180
                        Dim X As Single = CSng(Center.X + (IntSide / 2.0F - Dot / 2) * Math.Cos(Radian)) - Dot / 2
                        Dim Y As Single = CSng(Center.Y + (IntSide / 2.0F - Dot / 2) * Math.Sin(Radian)) - Dot / 2
                        e.Graphics.FillEllipse(Cls_Brush, X, Y, Dot, Dot)
                        ' The outline always uses BrushColor, so unlit dots stay visible as rings.
                        If Cls_EllipseStyle = PAINT_ELLIPSE_STYLE.DrawEllipse Then e.Graphics.DrawEllipse(Cls_Pen, X, Y, Dot, Dot)
                    End If
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The timer is released only on an explicit dispose, not during finalization.
            If disposing Then Cls_Timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
