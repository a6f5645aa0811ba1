Namespace NSDCtrl

    ''' <summary>
    ''' What the input wrappers (NSDTextBox, NSDCheckBox, NSDRadioButton) share: they are not
    ''' controls themselves, they hold one control of the form with its title label and the
    ''' other labels of its group, and colour them and write the status-bar message while the
    ''' control has the focus.
    ''' </summary>
    Public MustInherit Class NSDCtrlBase
        Implements IDisposable

        ''' <summary>コントロール毎の、今働いているラッパー（最後にそのコントロールを設定したもの）</summary>
        Private Shared ReadOnly Cls_ActiveWrapper As New Runtime.CompilerServices.ConditionalWeakTable(Of Control, NSDCtrlBase)

        ''' <summary>
        ''' The wrapped control. It is changed only through MainControl, so the handlers and the
        ''' active-wrapper entry stay in step with it.
        ''' </summary>
        Private Ctrl_Main As Control
        ''' <summary>
        ''' Created by the first AddLabelCtrl call and Nothing until then. The focus handlers check
        ''' for Nothing before looping.
        ''' </summary>
        Private Cls_LabelCtrlList As ArrayList
        ''' <summary>
        ''' Parallel to Cls_LabelCtrlList: entry i is the colour flag of control i. Both lists are
        ''' only added to together.
        ''' </summary>
        Private Cls_LabelColorList As New ArrayList     'AddLabelCtrl の色変更有無
        ''' <summary>
        ''' Keyed by control. It holds the fore colour saved on got focus, and the entry is removed
        ''' once that colour has been restored.
        ''' </summary>
        Private Cls_LabelForeColor As New Hashtable     'フォーカス取得前のラベル文字色
        ''' <summary>
        ''' The back colour saved on got focus. While it is Color.Empty the lost-focus path has
        ''' nothing to restore.
        ''' </summary>
        Private Cls_MainBackColor As Color = Color.Empty
        ''' <summary>
        ''' Set by the focus handlers. Parent_Paint reads it to decide whether to draw the frame.
        ''' </summary>
        Private BlnCls_Focused As Boolean = False

        ''' <summary>呼出し元が自由に使う情報</summary>
        Public Property SetObject As Object
        ''' <summary>入力チェック中の印（呼出し元の再入防止）</summary>
        Public Property SetCheckObject As Object
        ''' <summary>項目名ラベル</summary>
        Public Property SetLabel As Label
        ''' <summary>
        ''' Both are off by default, so a wrapper changes no colours until the caller turns them on.
        ''' </summary>
        Public Property BackColorChange As Boolean = False
        Public Property LabelColorChange As Boolean = False
        ''' <summary>フォーカスのある間、コントロールの周りに枠を描く</summary>
        Public Property PaintBorder As Boolean = False
        Public Property BorderColor As Color = Color.Blue
        Public Property GotFocusColor As Color = Color.LightYellow
        ''' <summary>
        ''' Color.Empty means restore the colour saved on got focus instead of a fixed colour.
        ''' </summary>
        Public Property LostFocusColor As Color = Color.Empty
        Public Property GotFocus_LabelColor As Color = Color.Blue
        ''' <summary>
        ''' Either label may be Nothing; its status text is then simply not written.
        ''' </summary>
        Public Property SetToolStripStatusLabel As ToolStripStatusLabel
        Public Property SetToolStripStatusLabel2 As ToolStripStatusLabel

        ''' <summary>ステータスバーに出す説明</summary>
        Protected MustOverride ReadOnly Property StatusMessage As String
        ''' <summary>ステータスバー2に出す説明</summary>
        Protected Overridable ReadOnly Property StatusMessage2 As String
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>項目のまとまり（グループボックス、ボタン等）の一覧</summary>
        Public ReadOnly Property LabelCtrlList As ArrayList
            Get
                Return Cls_LabelCtrlList
            End Get
        End Property

        Public ReadOnly Property LabelCtrl(ByVal IntVal_Index As Integer) As Control
            Get
                ' The index follows the order of the AddLabelCtrl calls.
                Return CType(Cls_LabelCtrlList(IntVal_Index), Control)
            End Get
        End Property

        ''' <summary>
        ''' 項目のまとまりを追加する。BlnVal_ColorChange が True のものはフォーカス中に文字色を変える。
        ''' </summary>
        Public Sub AddLabelCtrl(ByVal CtrlVal_Label As Control, Optional ByVal BlnVal_ColorChange As Boolean = True)
            ' Nothing and duplicates are ignored. This keeps the colour list aligned with the
            ' control list, so each control is coloured and restored once per focus change.
            If CtrlVal_Label Is Nothing Then Exit Sub
            If Cls_LabelCtrlList Is Nothing Then Cls_LabelCtrlList = New ArrayList
            If Cls_LabelCtrlList.Contains(CtrlVal_Label) Then Exit Sub
            Cls_LabelCtrlList.Add(CtrlVal_Label)
            Cls_LabelColorList.Add(BlnVal_ColorChange)
        End Sub

        ''' <summary>包むコントロール（派生クラスの Set* から設定）</summary>
        Protected Property MainControl As Control
            Get
                Return Ctrl_Main
            End Get
            Set(value As Control)
                ' The old control is unhooked first. Its table entry is removed only if it still
                ' points to this wrapper, so a wrapper that took the control over stays active.
                If Ctrl_Main IsNot Nothing Then
                    If IsActive Then Cls_ActiveWrapper.Remove(Ctrl_Main)
                    RemoveHandler Ctrl_Main.GotFocus, AddressOf Main_GotFocus
                    RemoveHandler Ctrl_Main.LostFocus, AddressOf Main_LostFocus
                    ' The paint handler is tied to the parent the control had when it was set
                    ' here.
                    If Ctrl_Main.Parent IsNot Nothing Then RemoveHandler Ctrl_Main.Parent.Paint, AddressOf Parent_Paint
                End If
                Ctrl_Main = value
                If Ctrl_Main IsNot Nothing Then
                    ' ConditionalWeakTable.Add throws on an existing key. Removing first replaces
                    ' any earlier wrapper and makes this one the active one.
                    Cls_ActiveWrapper.Remove(Ctrl_Main)
                    Cls_ActiveWrapper.Add(Ctrl_Main, Me)
                    AddHandler Ctrl_Main.GotFocus, AddressOf Main_GotFocus
                    AddHandler Ctrl_Main.LostFocus, AddressOf Main_LostFocus
                    If Ctrl_Main.Parent IsNot Nothing Then AddHandler Ctrl_Main.Parent.Paint, AddressOf Parent_Paint
                End If
            End Set
        End Property

        ''' <summary>
        ''' このラッパーが今働いているか。一つのコントロールを幾つものラッパーが包む時（伝票種類毎の
        ''' 伝票番号・得意先の欄）は、最後にそのコントロールを設定したラッパーだけが色を変え、書式を
        ''' 整え、イベントを起こす。
        ''' </summary>
        Protected ReadOnly Property IsActive As Boolean
            Get
                Dim ClsWrapper As NSDCtrlBase = Nothing
                ' A Nothing control, a missing entry, or an entry for another wrapper all give
                ' False.
                Return Ctrl_Main IsNot Nothing AndAlso Cls_ActiveWrapper.TryGetValue(Ctrl_Main, ClsWrapper) AndAlso ClsWrapper Is Me
            End Get
        End Property

        ''' <summary>フォーカス中か</summary>
        Protected ReadOnly Property IsFocused As Boolean
            Get
                Return BlnCls_Focused
            End Get
        End Property

        ''' <summary>フォーカス取得時の色替えとステータス表示</summary>
        Protected Overridable Sub OnCtrlGotFocus(ByVal e As EventArgs)
            ' Set before the colours change, so overrides and RedrawBorder see the focused state.
            BlnCls_Focused = True
            ' A colour already switched (a label or frame shared with another box) is not taken as its own.
            If BackColorChange AndAlso Not IsReadOnly() AndAlso Ctrl_Main.BackColor <> GotFocusColor Then
                Cls_MainBackColor = Ctrl_Main.BackColor
                Ctrl_Main.BackColor = GotFocusColor
            End If
            ' SetLabel is coloured first, then each grouped control whose AddLabelCtrl flag is
            ' True.
            If LabelColorChange Then
                SetLabelColor(SetLabel, True)
                If Cls_LabelCtrlList IsNot Nothing Then
                    For IntLoop As Integer = 0 To Cls_LabelCtrlList.Count - 1
                        If CBool(Cls_LabelColorList(IntLoop)) Then SetLabelColor(LabelCtrl(IntLoop), True)
                    Next
                End If
            End If
            ' The texts come from the derived wrapper, e.g. the checkbox caption, or the input
            ' hints of a text box.
            If SetToolStripStatusLabel IsNot Nothing Then SetToolStripStatusLabel.Text = StatusMessage
            If SetToolStripStatusLabel2 IsNot Nothing Then SetToolStripStatusLabel2.Text = StatusMessage2
            ' Invalidates the area around the control so Parent_Paint draws the frame.
            RedrawBorder()
        End Sub

        ''' <summary>フォーカス喪失時に色を戻す</summary>
        Protected Overridable Sub OnCtrlLostFocus(ByVal e As EventArgs)
            ' Cleared before RedrawBorder, so the repaint it triggers erases the frame.
            BlnCls_Focused = False
            If BackColorChange AndAlso Not IsReadOnly() Then
                ' A fixed LostFocusColor wins. Otherwise the saved colour is put back, and if
                ' nothing was ever saved the current colour stays.
                If LostFocusColor <> Color.Empty Then
                    Ctrl_Main.BackColor = LostFocusColor
                ElseIf Cls_MainBackColor <> Color.Empty Then
                    Ctrl_Main.BackColor = Cls_MainBackColor
                End If
            End If
            If LabelColorChange Then
                SetLabelColor(SetLabel, False)
                If Cls_LabelCtrlList IsNot Nothing Then
                    For IntLoop As Integer = 0 To Cls_LabelCtrlList.Count - 1
                        If CBool(Cls_LabelColorList(IntLoop)) Then SetLabelColor(LabelCtrl(IntLoop), False)
                    Next
                End If
            End If
            ' Both status labels are emptied, not set back to any earlier text.
            If SetToolStripStatusLabel IsNot Nothing Then SetToolStripStatusLabel.Text = Nothing
            If SetToolStripStatusLabel2 IsNot Nothing Then SetToolStripStatusLabel2.Text = Nothing
            RedrawBorder()
        End Sub

        ''' <summary>
        ''' Derived wrappers return True for read-only controls, and the back colour of those is
        ''' then never switched.
        ''' </summary>
        Protected Overridable Function IsReadOnly() As Boolean
            Return False
        End Function

        Private Sub SetLabelColor(ByVal CtrlVal As Control, ByVal BlnVal_GotFocus As Boolean)
            If CtrlVal Is Nothing Then Exit Sub
            If BlnVal_GotFocus Then
                ' A label already in the focus colour, e.g. one shared with another wrapper that
                ' coloured it, is not saved. On lost focus this wrapper then leaves it to the
                ' wrapper that saved it.
                If CtrlVal.ForeColor = GotFocus_LabelColor Then Exit Sub
                Cls_LabelForeColor(CtrlVal) = CtrlVal.ForeColor
                CtrlVal.ForeColor = GotFocus_LabelColor
            ElseIf Cls_LabelForeColor.ContainsKey(CtrlVal) Then
                CtrlVal.ForeColor = CType(Cls_LabelForeColor(CtrlVal), Color)
                Cls_LabelForeColor.Remove(CtrlVal)
            End If
        End Sub

        Private Sub RedrawBorder()
            If PaintBorder AndAlso Ctrl_Main IsNot Nothing AndAlso Ctrl_Main.Parent IsNot Nothing Then
                ' Inflated by 3 to cover the frame drawn 2 px outside the bounds. For bounds
                ' (10,10,100,20) the frame runs from x 8 to 111, and the invalidated area from 7
                ' to 112.
                Ctrl_Main.Parent.Invalidate(Rectangle.Inflate(Ctrl_Main.Bounds, 3, 3))
            End If
        End Sub

        Private Sub Main_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
            ' Focus events of a control that another wrapper has taken over are ignored here.
            If IsActive Then OnCtrlGotFocus(e)
        End Sub

        Private Sub Main_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
            If IsActive Then OnCtrlLostFocus(e)
        End Sub

        ''' <summary>PaintBorder: フォーカス中のコントロールの周りに BorderColor の枠を描く</summary>
        Private Sub Parent_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
            ' The handler sits on the parent, so it runs on every parent repaint. These guards
            ' limit drawing to the focused control.
            If PaintBorder AndAlso BlnCls_Focused AndAlso Ctrl_Main IsNot Nothing Then
                Dim Rect As Rectangle = Rectangle.Inflate(Ctrl_Main.Bounds, 2, 2)
                Using Cls_Pen As New Pen(BorderColor)
                    ' Width and height are reduced by 1 because DrawRectangle covers width + 1
                    ' pixels. Bounds 100x20 at (10,10) give a 104x24 area at (8,8), drawn as
                    ' 103x23.
                    e.Graphics.DrawRectangle(Cls_Pen, Rect.X, Rect.Y, Rect.Width - 1, Rect.Height - 1)
                End Using
            End If
        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            ' Going through the setter removes the focus and paint handlers and the control's
            ' entry in the shared table.
            MainControl = Nothing
            SetLabel = Nothing
            If Cls_LabelCtrlList IsNot Nothing Then Cls_LabelCtrlList.Clear()
            Cls_LabelCtrlList = Nothing
            Cls_LabelColorList.Clear()
            SetObject = Nothing
            SetCheckObject = Nothing
            SetToolStripStatusLabel = Nothing
            SetToolStripStatusLabel2 = Nothing
        End Sub

    End Class

End Namespace
