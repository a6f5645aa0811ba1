Namespace CYRIBEXCtrl

    ''' <summary>A DataGridView that can draw one cell's text across the following columns (ColSpan).</summary>
    Public Class CYRIBEXDataGridView
        Inherits DataGridView

        ''' <summary>
        ''' One span: the row, the starting column, and how many columns to its right the text
        ''' covers.
        ''' </summary>
        Private Class ColSpanInfo
            Public Int_Row As Integer
            Public Int_Col As Integer
            Public Int_Span As Integer
            Public Cls_Flags As TextFormatFlags
        End Class

        Private Cls_SpanList As New List(Of ColSpanInfo)
        Private Bln_ColSpan As Boolean = False

        ''' <summary>ちらつき防止（ダブルバッファ）</summary>
        Public Property DBuffered As Boolean
            Get
                Return DoubleBuffered
            End Get
            Set(value As Boolean)
                DoubleBuffered = value
            End Set
        End Property

        ''' <summary>True で AddColSpanInfo の結合描画を行う</summary>
        Public Property ColSpan As Boolean
            Get
                Return Bln_ColSpan
            End Get
            Set(value As Boolean)
                Bln_ColSpan = value
                ' Repaints so that turning spans on or off shows at once.
                Invalidate()
            End Set
        End Property

        ''' <summary>行 IntVal_Row の列 IntVal_Col の文字を、右の IntVal_Span 列まで続けて描く</summary>
        Public Sub AddColSpanInfo(ByVal IntVal_Row As Integer, ByVal IntVal_Col As Integer, ByVal IntVal_Span As Integer, ByVal ClsVal_Flags As TextFormatFlags)
            ' Adding a span at a cell that already has one replaces it, so spans never stack on
            ' the same cell.
            Cls_SpanList.RemoveAll(Function(x) x.Int_Row = IntVal_Row AndAlso x.Int_Col = IntVal_Col)
            Cls_SpanList.Add(New ColSpanInfo With {.Int_Row = IntVal_Row, .Int_Col = IntVal_Col, .Int_Span = IntVal_Span, .Cls_Flags = ClsVal_Flags})
        End Sub

        Protected Overrides Sub OnRowsRemoved(e As DataGridViewRowsRemovedEventArgs)
            ' All spans are dropped once no rows remain.
            If RowCount = 0 Then Cls_SpanList.Clear()
            MyBase.OnRowsRemoved(e)
        End Sub

        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            ' The base call runs first, so CellPainting event handlers still run for every cell.
            MyBase.OnCellPainting(e)
            ' Header cells, with row or column -1, are never spanned.
            If Not Bln_ColSpan OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            For Each Info As ColSpanInfo In Cls_SpanList
                If Info.Int_Row <> e.RowIndex Then Continue For
                ' For example, a span at column 2 of 3 columns marks columns 3, 4 and 5 handled
                ' without drawing them, since column 2 paints over them.
                If e.ColumnIndex > Info.Int_Col AndAlso e.ColumnIndex <= Info.Int_Col + Info.Int_Span Then
                    e.Handled = True            '結合された列は先頭の列が描く
                ElseIf e.ColumnIndex = Info.Int_Col Then
                    Dim Rect As Rectangle = e.CellBounds
                    ' Math.Min stops at the last column. A column that is not displayed has an
                    ' empty display rectangle and adds no width.
                    For IntCol As Integer = Info.Int_Col + 1 To Math.Min(ColumnCount - 1, Info.Int_Col + Info.Int_Span)
                        Rect.Width += GetColumnDisplayRectangle(IntCol, False).Width
                    Next
                    ' Default painting is skipped for the whole span, so the background and the
                    ' bottom and right grid lines are drawn here.
                    Using Cls_Back As New SolidBrush(e.CellStyle.BackColor), Cls_Line As New Pen(GridColor)
                        e.Graphics.FillRectangle(Cls_Back, Rect)
                        e.Graphics.DrawLine(Cls_Line, Rect.Left, Rect.Bottom - 1, Rect.Right - 1, Rect.Bottom - 1)
                        e.Graphics.DrawLine(Cls_Line, Rect.Right - 1, Rect.Top, Rect.Right - 1, Rect.Bottom - 1)
                    End Using
                    ' Only the starting cell's value is drawn across the widened rectangle, placed
                    ' by the span's flags.
                    TextRenderer.DrawText(e.Graphics, Convert.ToString(e.Value), e.CellStyle.Font, Rect, e.CellStyle.ForeColor, Info.Cls_Flags)
                    e.Handled = True
                End If
            Next
        End Sub

    End Class

End Namespace
