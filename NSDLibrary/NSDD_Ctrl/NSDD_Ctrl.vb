Namespace NSDD_Ctrl

    ''' <summary>
    ''' Base of the slip header, line (明細) and footer controls. Each control names its boxes in
    ''' its own NSDCtrlIndex enum; one text box with its label is made for every value of that enum
    ''' that is not negative and for each plain number the control lists, laid out in index order.
    ''' A header or footer lays them out in a grid with the label on the left of each box; a line
    ''' lays them out in one row behind its row number (GyoNo).
    ''' Buttons, combo boxes and help labels are made the first time the form asks for one, beside
    ''' the box of the same index. Boxes and buttons are reached by index as in CYRIBEXInputLine.
    ''' </summary>
    Public Class NSDD_Ctrl
        Inherits UserControl

        ''' <summary>
        ''' The button beside a box. The files name the same button in several ways: one calendar
        ''' button, one help button (the drop-down button of a line, hidden by the form) and one write
        ''' button (the data-kind button of a line, moved onto the help button's place by the form), which
        ''' is the button the form gives the register (Set_HelpList; the line's … button).
        ''' </summary>
        Enum NSDButtonKind
            '日付（カレンダー）ボタン
            DateButton = 2
            Btn_Calendar = DateButton
            Btn_Date = DateButton
            DayButtonKind = DateButton
            Kind_Fdate = DateButton
            Btn_ctrl = DateButton
            'ヘルプ（ドロップダウン）ボタン
            Help = 1
            NSDButtonKind_DropDown = Help
            Ctl_StockButton01 = Help
            '更新（データ区分）ボタン：台帳の一覧・登録
            Write = 3
            HelpButton = Write
            Btn_Help = Write
            Btn_HelpList = Write
            Btn_MeisaiHelpList = Write
            HelpListButtonKind = Write
            Kind_HELPList = Write
            GoodsHelpButtonKind = Write
            CustomerInfo = Write
            NSDButtonKind_CanelDataKind = Write
            Btn_Kensaku = Write
            Ctl_StockButton02 = Write
        End Enum

        Private Const IntCls_RowHeight As Integer = 24
        Private Const IntCls_LabelWidth As Integer = 160
        Private Const IntCls_HeadTextWidth As Integer = 90
        Private Const IntCls_LineTextWidth As Integer = 56
        Private Const IntCls_CellWidth As Integer = 370
        Private Const IntCls_ButtonWidth As Integer = 17
        Private Const IntCls_Columns As Integer = 3

        Private BlnCls_Line As Boolean
        Private Cls_Txt As New Dictionary(Of Integer, TextBox)
        Private Cls_Label As New Dictionary(Of Integer, Label)
        Private Cls_Button As New Dictionary(Of String, Button)
        Private Cls_Cmb As New Dictionary(Of Integer, ComboBox)
        Private Cls_LabelHelp As New Dictionary(Of Integer, Label)
        Private Lbl_GyouNo As Label

        Private BlnCls_FocusChangeBorderLine As Boolean = False
        Private BlnCls_BorderLine As Boolean = False
        Private Cls_BorderColor As Color = Color.Black
        Private BlnCls_FocusChaneGyoNoColor As Boolean = False
        Private Cls_ActivedGyoNoColor As Color = Color.Blue  '行番号フォーカス時カラー
        Private Cls_DeactivedGyoNoColor As Color = Color.Black '行番号非フォーカス時カラー
        Private IntCls_GyoNo As Integer = 0

        ''' <summary>
        ''' Makes the boxes of the enum IndexEnum (the control's NSDCtrlIndex) and of the plain
        ''' numbers IntVal_Extra. BlnVal_Line makes a line row; otherwise a header or footer.
        ''' </summary>
        Protected Sub New(ByVal IndexEnum As Type, ByVal BlnVal_Line As Boolean, ByVal ParamArray IntVal_Extra() As Integer)
            BlnCls_Line = BlnVal_Line
            Dim Names As New SortedDictionary(Of Integer, String)
            ' Declaration order, so a box is named by the first name given to its index (the form captions it with its field's name).
            For Each Field As Reflection.FieldInfo In IndexEnum.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Dim IntIndex As Integer = CInt(Field.GetValue(Nothing))
                If IntIndex >= 0 AndAlso Not Names.ContainsKey(IntIndex) Then Names.Add(IntIndex, Field.Name)
            Next
            For Each IntIndex As Integer In IntVal_Extra
                If Not Names.ContainsKey(IntIndex) Then Names.Add(IntIndex, CStr(IntIndex))
            Next

            Me.SuspendLayout()
            Dim IntLeft As Integer = 0
            If BlnCls_Line Then
                Lbl_GyouNo = New Label With {.AutoSize = False, .Location = New Point(2, 5), .Size = New Size(28, 14),
                                             .Font = New Font(Me.Font, FontStyle.Bold), .Text = "0"}
                Me.Controls.Add(Lbl_GyouNo)
                IntLeft = 32
            End If
            Dim IntCell As Integer = 0
            For Each Item As KeyValuePair(Of Integer, String) In Names
                Dim Lbl As New Label With {.AutoSize = False, .Text = Item.Value, .Name = "Lbl_" & Item.Value}
                Dim Txt As New TextBox With {.Name = "Txt_" & Item.Value}
                If BlnCls_Line Then
                    ' A line has no room for labels; they stay hidden and the form's column titles
                    ' name the boxes.
                    Lbl.Visible = False
                    Txt.SetBounds(IntLeft, 2, IntCls_LineTextWidth, 19)
                    IntLeft += IntCls_LineTextWidth + 1
                Else
                    Dim X As Integer = (IntCell Mod IntCls_Columns) * IntCls_CellWidth
                    Dim Y As Integer = (IntCell \ IntCls_Columns) * IntCls_RowHeight
                    Lbl.SetBounds(X + 2, Y + 3, IntCls_LabelWidth - 4, 19)
                    Txt.SetBounds(X + IntCls_LabelWidth, Y + 2, IntCls_HeadTextWidth, 19)
                    ' Shown once the form gives the box a field, captioned with the field's name (SFrm_UriageGetMain.12.vb).
                    Lbl.Visible = False : Txt.Visible = False
                End If
                Txt.TabIndex = IntCell
                Me.Controls.Add(Lbl)
                Me.Controls.Add(Txt)
                Cls_Label.Add(Item.Key, Lbl)
                Cls_Txt.Add(Item.Key, Txt)
                IntCell += 1
            Next
            If BlnCls_Line Then
                Me.Size = New Size(IntLeft + 2, IntCls_RowHeight)
            Else
                Me.Size = New Size(IntCls_CellWidth * IntCls_Columns,
                                   ((IntCell + IntCls_Columns - 1) \ IntCls_Columns) * IntCls_RowHeight + 2)
            End If
            Me.ResumeLayout(False)
        End Sub

#Region "NSDD_Ctrl  Property"
        Property FocusChaneGyoNoColor() As Boolean
            Get
                Return BlnCls_FocusChaneGyoNoColor
            End Get
            Set(ByVal value As Boolean)
                BlnCls_FocusChaneGyoNoColor = value
            End Set
        End Property
        ''' <summary>The row number, shown at the left of a line.</summary>
        Property GyoNo() As Integer
            Get
                Return IntCls_GyoNo
            End Get
            Set(ByVal value As Integer)
                IntCls_GyoNo = value
                If Lbl_GyouNo IsNot Nothing Then Lbl_GyouNo.Text = CStr(value)
            End Set
        End Property
        Property GyoNoForColor() As Color
            Get
                If Lbl_GyouNo Is Nothing Then Return Cls_DeactivedGyoNoColor
                Return Lbl_GyouNo.ForeColor
            End Get
            Set(ByVal value As Color)
                If Lbl_GyouNo IsNot Nothing Then Lbl_GyouNo.ForeColor = value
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
#End Region

        ''' <summary>
        ''' The text box of an index, or Nothing for an index the control has no box for. Setting
        ''' it only swaps the reference kept for that index, as in CYRIBEXInputLine.
        ''' </summary>
        Default Public Property Ctrl_Txt(ByVal IntVal_Index As Integer) As TextBox
            Get
                Dim Txt As TextBox = Nothing
                Cls_Txt.TryGetValue(IntVal_Index, Txt)
                Return Txt
            End Get
            Set(ByVal value As TextBox)
                Cls_Txt(IntVal_Index) = value
            End Set
        End Property

        ''' <summary>The label in front of the box of an index (hidden on a line).</summary>
        Public ReadOnly Property Ctrl_Label(ByVal IntVal_Index As Integer) As Label
            Get
                Dim Lbl As Label = Nothing
                Cls_Label.TryGetValue(IntVal_Index, Lbl)
                Return Lbl
            End Get
        End Property

        ''' <summary>
        ''' The button of a kind beside the box of an index; the calendar and help buttons sit on
        ''' the right end of the box, and so does the write button until the form moves it.
        ''' </summary>
        Public ReadOnly Property Ctrl_Button(ByVal IntVal_Kind As NSDButtonKind, ByVal IntVal_Index As Integer) As Button
            Get
                Dim StrKey As String = CInt(IntVal_Kind) & ":" & IntVal_Index
                Dim Btn As Button = Nothing
                If Not Cls_Button.TryGetValue(StrKey, Btn) Then
                    Dim Txt As TextBox = Ctrl_Txt(IntVal_Index)
                    If Txt Is Nothing Then Return Nothing
                    Btn = New Button With {.Name = "Btn_" & StrKey, .UseVisualStyleBackColor = True,
                                           .BackgroundImageLayout = ImageLayout.Stretch}
                    Btn.SetBounds(Txt.Right - IntCls_ButtonWidth, Txt.Top, IntCls_ButtonWidth, Txt.Height)
                    Me.Controls.Add(Btn)
                    Btn.BringToFront()
                    Cls_Button.Add(StrKey, Btn)
                End If
                Return Btn
            End Get
        End Property

        ''' <summary>The combo box of an index, to the right of its box.</summary>
        Public ReadOnly Property Ctrl_Cmb(ByVal IntVal_Index As Integer) As ComboBox
            Get
                Dim Cmb As ComboBox = Nothing
                If Not Cls_Cmb.TryGetValue(IntVal_Index, Cmb) Then
                    Dim Txt As TextBox = Ctrl_Txt(IntVal_Index)
                    If Txt Is Nothing Then Return Nothing
                    ' ItemHeight as the main form's combos: Mono draws no text in a list row lower than the Japanese font's line.
                    Cmb = New ComboBox With {.Name = "Cmb_" & IntVal_Index, .DropDownStyle = ComboBoxStyle.DropDownList, .ItemHeight = 28}
                    Cmb.SetBounds(Txt.Right + 2, Txt.Top, IntCls_CellWidth - IntCls_LabelWidth - IntCls_HeadTextWidth - 8, Txt.Height)
                    Me.Controls.Add(Cmb)
                    Cls_Cmb.Add(IntVal_Index, Cmb)
                End If
                Return Cmb
            End Get
        End Property

        ''' <summary>The label to the right of the box of an index that shows what its help list found.</summary>
        Public ReadOnly Property Ctrl_Label_Help(ByVal IntVal_Index As Integer) As Label
            Get
                Dim Lbl As Label = Nothing
                If Not Cls_LabelHelp.TryGetValue(IntVal_Index, Lbl) Then
                    Dim Txt As TextBox = Ctrl_Txt(IntVal_Index)
                    If Txt Is Nothing Then Return Nothing
                    Lbl = New Label With {.Name = "Lbl_Help_" & IntVal_Index, .AutoSize = False}
                    Lbl.SetBounds(Txt.Right + 2, Txt.Top + 3, IntCls_CellWidth - IntCls_LabelWidth - IntCls_HeadTextWidth - 8, 14)
                    Me.Controls.Add(Lbl)
                    Cls_LabelHelp.Add(IntVal_Index, Lbl)
                End If
                Return Lbl
            End Get
        End Property

        Private Sub NSDD_Ctrl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
            If BlnCls_BorderLine Then
                ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Cls_BorderColor, ButtonBorderStyle.Solid)
            End If
        End Sub

        Private Sub NSDD_Ctrl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
            If BlnCls_FocusChangeBorderLine Then
                BlnCls_BorderLine = True
                Me.Refresh()
            End If
            If BlnCls_FocusChaneGyoNoColor Then GyoNoForColor = Cls_ActivedGyoNoColor
        End Sub

        Private Sub NSDD_Ctrl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
            If BlnCls_FocusChangeBorderLine Then
                BlnCls_BorderLine = False
                Me.Refresh()
            End If
            If BlnCls_FocusChaneGyoNoColor Then GyoNoForColor = Cls_DeactivedGyoNoColor
        End Sub

    End Class

End Namespace
