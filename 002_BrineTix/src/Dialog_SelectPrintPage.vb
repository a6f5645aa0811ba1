''' <summary>印刷する伝票の範囲（何枚目から何枚目まで）を選ぶ。StartNo・EndNo に最初と最後を入れて開き、OK で選んだ範囲が入る</summary>
Public Class Dialog_SelectPrintPage
    Inherits Form

    ''' <summary>
    ''' Until StartNo and EndNo are set, both boxes keep NumericUpDown's default range of 0 to 100.
    ''' </summary>
    Private ReadOnly NUD_Start As New NumericUpDown With {.Location = New Point(90, 12), .Width = 70}
    Private ReadOnly NUD_End As New NumericUpDown With {.Location = New Point(90, 40), .Width = 70}

    Public Sub New()
        Text = "印刷範囲"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 110)
        Dim Btn_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(90, 74)}
        Dim Btn_Cancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(172, 74)}
        Controls.AddRange(New Control() {New Label With {.Text = "開始伝票", .Location = New Point(12, 15), .AutoSize = True}, NUD_Start,
                                         New Label With {.Text = "終了伝票", .Location = New Point(12, 43), .AutoSize = True}, NUD_End, Btn_OK, Btn_Cancel})
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
    End Sub

    ''' <summary>最初の伝票（開く前の値が選べる最小）</summary>
    Public Property StartNo As Integer
        Get
            ' Min and Max keep a reversed entry usable. Start 8 with end 3 gives StartNo 3 and
            ' EndNo 8.
            Return CInt(Math.Min(NUD_Start.Value, NUD_End.Value))
        End Get
        Set(ByVal value As Integer)
            ' Both boxes get the new lower bound. Raising Minimum also raises a Value below it.
            NUD_Start.Minimum = value
            NUD_End.Minimum = value
            NUD_Start.Value = value
        End Set
    End Property

    ''' <summary>最後の伝票（開く前の値が選べる最大）</summary>
    Public Property EndNo As Integer
        Get
            Return CInt(Math.Max(NUD_Start.Value, NUD_End.Value))
        End Get
        Set(ByVal value As Integer)
            ' Both boxes get the new upper bound. Lowering Maximum also lowers a Value above it.
            NUD_Start.Maximum = value
            NUD_End.Maximum = value
            NUD_End.Value = value
        End Set
    End Property

End Class
