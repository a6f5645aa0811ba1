Namespace NSDCtrl

    ''' <summary>
    ''' Fits the text of a help label (the name shown beside a code box) into the label's size:
    ''' the font shrinks until the text needs no more than the maximum number of lines.
    ''' </summary>
    Public Class NSDLabel
        Implements IDisposable

        Private Lbl_Main As Label
        ''' <summary>
        ''' The number of lines the text may use before the font shrinks.
        ''' </summary>
        Private IntCls_MaxLine As Integer
        ''' <summary>
        ''' The largest font tried. FitText always starts from it, so text that gets shorter can
        ''' grow back to it.
        ''' </summary>
        Private Cls_StdFont As Font
        Private BlnCls_AutoSize As Boolean = False

        ''' <param name="LblVal">対象ラベル</param>
        ''' <param name="IntVal_MinLine">最小行数（ラベルの高さは変えない）</param>
        ''' <param name="IntVal_MaxLine">最大行数</param>
        Public Sub New(ByVal LblVal As Label, ByVal IntVal_MinLine As Integer, ByVal IntVal_MaxLine As Integer)
            Lbl_Main = LblVal
            ' The result is at least 1 and at least the minimum; for example (2, 1) gives 2. The
            ' minimum only raises this floor and is not kept.
            IntCls_MaxLine = Math.Max(Math.Max(1, IntVal_MinLine), IntVal_MaxLine)
            If Lbl_Main IsNot Nothing Then Cls_StdFont = Lbl_Main.Font
        End Sub

        ''' <summary>True の間、文字が変わる度に大きさを合わせる</summary>
        Public Property AutoSizeWHChange As Boolean
            Get
                Return BlnCls_AutoSize
            End Get
            Set(value As Boolean)
                ' No label or the same value leaves everything as is, so the handler is never
                ' added twice.
                If Lbl_Main Is Nothing OrElse value = BlnCls_AutoSize Then Exit Property
                BlnCls_AutoSize = value
                If value Then
                    AddHandler Lbl_Main.TextChanged, AddressOf Label_TextChanged
                Else
                    RemoveHandler Lbl_Main.TextChanged, AddressOf Label_TextChanged
                End If
            End Set
        End Property

        ''' <summary>今のフォントを標準として、文字をラベルに合わせ直す（画面の拡大後に呼ぶ）</summary>
        Public Sub AutoSizeRefresh()
            If Lbl_Main Is Nothing Then Exit Sub
            ' The label's current font becomes the new starting size.
            Cls_StdFont = Lbl_Main.Font
            FitText()
        End Sub

        Private Sub Label_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            FitText()
        End Sub

        Private Sub FitText()
            ' With no standard font or a zero width, e.g. a label not yet laid out, the label is
            ' left as it is.
            If Cls_StdFont Is Nothing OrElse Lbl_Main.Width <= 0 Then Exit Sub
            Dim SngSize As Single = Cls_StdFont.Size
            Dim Cls_Font As Font = Cls_StdFont
            Do
                ' The height of one line in the trial font.
                Dim LineHeight As Integer = TextRenderer.MeasureText("A", Cls_Font).Height
                ' Wrapped at the label width with no height limit, so the height shows how many
                ' lines the text needs.
                Dim Need As Size = TextRenderer.MeasureText(If(Lbl_Main.Text, ""), Cls_Font, New Size(Lbl_Main.Width, Integer.MaxValue), TextFormatFlags.WordBreak)
                ' Stops when the text fits in MaxLine lines or the size has reached 6. From 9 pt
                ' with MaxLine 2, text needing three lines is tried at 8.5, 8 and so on until two
                ' lines suffice.
                If Need.Height <= LineHeight * IntCls_MaxLine OrElse SngSize <= 6 Then Exit Do
                SngSize -= 0.5F
                ' Each step is built from the standard font's family and style, only smaller.
                Cls_Font = New Font(Cls_StdFont.FontFamily, SngSize, Cls_StdFont.Style)
            Loop
            ' Set even when no shrinking was needed, which returns a shortened text to the
            ' standard font.
            Lbl_Main.Font = Cls_Font
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Going through the property removes the TextChanged handler.
            AutoSizeWHChange = False
            Lbl_Main = Nothing
        End Sub

    End Class

End Namespace
