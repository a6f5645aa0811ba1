Imports Xunit
Imports NSDCtrl
Imports NSDClass

'WinForms under Mono is not safe for controls built on several threads at once
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class CtrlTest

    ''' <summary>Calls a control's protected On* method, as the window would on focus or a key.</summary>
    Private Shared Sub Raise(ByVal Ctrl As Control, ByVal StrMethod As String, ByVal e As EventArgs)
        ' Looked up on Control by name; invoking the base virtual method through reflection still
        ' dispatches to any override and runs the same event raising a real focus or key would.
        GetType(Control).GetMethod(StrMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Ctrl, New Object() {e})
    End Sub

    Private Shared Function NewBox(ByVal Input As NSDTextBox.INPUT_STRING) As NSDTextBox
        ' LostFocusDataChange is on so the lost-focus formatting runs; the test with it off shows
        ' nothing is formatted.
        Return New NSDTextBox With {.SetTextBox = New TextBox, .InputString = Input, .LostFocusDataChange = True}
    End Function

    ''' <summary>
    ''' Eight digits gain slashes, and a one-digit month or day is padded to two. An impossible day
    ''' or a five-digit entry is cleared to an empty string.
    ''' </summary>
    <Theory>
    <InlineData("20240105", "2024/01/05")>
    <InlineData("2024/2/9", "2024/02/09")>
    <InlineData("2024/02/30", "")>
    <InlineData("12345", "")>
    Public Sub DateIsFormattedOrRefusedOnLostFocus(ByVal StrTyped As String, ByVal StrShown As String)
        Using Box As NSDTextBox = NewBox(NSDTextBox.INPUT_STRING.DateNo)
            Dim StrSeen As String = Nothing
            Dim Sender As Object = Nothing
            AddHandler Box.Event_TextLostFocus, Sub(s, e)
                                                    Sender = s
                                                    ' Read inside the handler, so the text asserted is
                                                    ' the one the box holds when Event_TextLostFocus
                                                    ' fires, already formatted.
                                                    StrSeen = Box.SetTextBox.Text
                                                End Sub
            Box.SetTextBox.Text = StrTyped
            Raise(Box.SetTextBox, "OnLostFocus", EventArgs.Empty)
            ' The sender is the wrapper, not the inner TextBox.
            Assert.Same(Box, Sender)
            Assert.Equal(StrShown, StrSeen)
        End Using
    End Sub

    <Theory>
    <InlineData("1234567", "#,0", "1,234,567")>
    <InlineData("12a", "#,0", "")>
    Public Sub MoneyIsFormattedOrRefusedOnLostFocus(ByVal StrTyped As String, ByVal StrFormat As String, ByVal StrShown As String)
        ' ALL input, so the key rule plays no part and only the money formatting is tested: "#,0"
        ' turns 1234567 into 1,234,567, and non-numeric text is cleared.
        Using Box As NSDTextBox = NewBox(NSDTextBox.INPUT_STRING.ALL)
            Box.MoneySetKanma = True
            Box.MoneyChangeFormat = StrFormat
            Box.SetTextBox.Text = StrTyped
            Raise(Box.SetTextBox, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(StrShown, Box.SetTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NoFormattingWithoutLostFocusDataChange()
        Using Box As NSDTextBox = NewBox(NSDTextBox.INPUT_STRING.DateNo)
            Box.LostFocusDataChange = False
            Box.SetTextBox.Text = "20240105"
            Raise(Box.SetTextBox, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("20240105", Box.SetTextBox.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Handled set True drops the key. A Number box takes digits but not letters, a DateNo box
    ''' takes a slash but not a hyphen, and ALL accepts letters.
    ''' </summary>
    <Theory>
    <InlineData(NSDTextBox.INPUT_STRING.Number, "5"c, False)>
    <InlineData(NSDTextBox.INPUT_STRING.Number, "a"c, True)>
    <InlineData(NSDTextBox.INPUT_STRING.DateNo, "/"c, False)>
    <InlineData(NSDTextBox.INPUT_STRING.DateNo, "-"c, True)>
    <InlineData(NSDTextBox.INPUT_STRING.ALL, "a"c, False)>
    Public Sub KeyOutsideTheInputRuleIsRefused(ByVal Input As NSDTextBox.INPUT_STRING, ByVal ChrKey As Char, ByVal BlnRefused As Boolean)
        Using Box As NSDTextBox = NewBox(Input)
            Dim e As New KeyPressEventArgs(ChrKey)
            Raise(Box.SetTextBox, "OnKeyPress", e)
            Assert.Equal(BlnRefused, e.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub FocusColoursTheBoxAndLabelAndRestoresThem()
        ' The label starts Black and no lost-focus label colour is set, yet the last assertion
        ' expects Black back, so the wrapper returns to the colour it had before focus.
        Using Box As NSDTextBox = NewBox(NSDTextBox.INPUT_STRING.ALL), Lbl As New Label With {.ForeColor = Color.Black}
            Box.SetLabel = Lbl
            Box.BackColorChange = True
            Box.LabelColorChange = True
            Box.GotFocusColor = Color.Yellow
            Box.LostFocusColor = Color.White
            Box.GotFocus_LabelColor = Color.Blue
            Raise(Box.SetTextBox, "OnGotFocus", EventArgs.Empty)
            Assert.Equal(Color.Yellow, Box.SetTextBox.BackColor)
            Assert.Equal(Color.Blue, Lbl.ForeColor)
            Raise(Box.SetTextBox, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(Color.White, Box.SetTextBox.BackColor)
            Assert.Equal(Color.Black, Lbl.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub OfTwoWrappersOfOneBoxTheLastBoundActs()
        Using Txt As New TextBox, Kind1 As New NSDTextBox With {.SetTextBox = Txt}, Kind2 As New NSDTextBox With {.SetTextBox = Txt}
            Dim Senders As New List(Of Object)
            AddHandler Kind1.Event_TextGotFocus, Sub(s, e) Senders.Add(s)
            AddHandler Kind2.Event_TextGotFocus, Sub(s, e) Senders.Add(s)
            ' Each raise yields one sender only: binding a wrapper to the box takes its focus
            ' event from the wrapper bound before. First Kind2 acts over Kind1, then Kind1 again.
            Raise(Txt, "OnGotFocus", EventArgs.Empty)
            Kind1.SetTextBox = Txt              'the slip kind switched back to kind 1
            Raise(Txt, "OnGotFocus", EventArgs.Empty)
            Assert.Equal(New Object() {Kind2, Kind1}, Senders.ToArray())
        End Using
    End Sub

    ''' <summary>A form whose KeyDown does the job of each key (as 002 and 006 do), recording the key.</summary>
    Private Class KeyForm
        Inherits Form
        Public Jobs As New List(Of Keys)
        Private Sub KeyForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            ' KeyCode is recorded in arrival order, so the assertions also check the order of the
            ' clicks.
            Jobs.Add(e.KeyCode)
        End Sub
    End Class

    Private Shared Function KeyButton(ByVal Panel As Panel, ByVal KeyVal As Keys) As Button
        ' Buttons are matched by the Keys value in their Tag; Single fails if no button or more
        ' than one holds the key.
        Return Panel.Controls.OfType(Of Button)().Single(Function(b) CType(b.Tag, Keys) = KeyVal)
    End Function

    <Fact>
    Public Sub KeyPanelRunsTheJobOfTheKeyClicked()
        Using Frm As New KeyForm, Pnl As New Panel With {.Width = 400}, FKey As New NSD_ControlFKeyInfo
            FKey.ParentForm = Frm
            FKey.KeyPanel = Pnl
            FKey.SeyKeyInfo(Keys.F5, "[ 出力 ]")
            FKey.SeyKeyInfo(Keys.F12, "[ 終了 ]")
            FKey.SetKeyPanel()
            Assert.Equal(35, Pnl.Height)
            Assert.Contains("[ 出力 ]", KeyButton(Pnl, Keys.F5).Text)
            Raise(KeyButton(Pnl, Keys.F12), "OnClick", EventArgs.Empty)
            Raise(KeyButton(Pnl, Keys.F5), "OnClick", EventArgs.Empty)
            ' Clicking a key's button raises the form's KeyDown with that key, F12 first because
            ' it was clicked first.
            Assert.Equal({Keys.F12, Keys.F5}, Frm.Jobs.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SwitchedOffKeyRunsNothing()
        Using Frm As New KeyForm, Pnl As New Panel With {.Width = 400}, FKey As New NSD_ControlFKeyInfo
            FKey.ParentForm = Frm
            FKey.KeyPanel = Pnl
            FKey.SeyKeyInfo(Keys.F4, "[ 一覧 ]")
            FKey.SetKeyPanel()
            ' The default property and Key_Bit act on the same key state: switching F4 off here
            ' disables its button and blocks the job, and Key_Bit turns both back on.
            FKey(Keys.F4) = False
            Raise(KeyButton(Pnl, Keys.F4), "OnClick", EventArgs.Empty)
            Assert.Empty(Frm.Jobs)
            Assert.False(KeyButton(Pnl, Keys.F4).Enabled)
            FKey.Key_Bit(Keys.F4) = True            'the focused box turns it on again
            Raise(KeyButton(Pnl, Keys.F4), "OnClick", EventArgs.Empty)
            Assert.Equal({Keys.F4}, Frm.Jobs.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub FocusedBoxSwitchesItsKeysAndTheLastBoxsKeysOff()
        Using FKey As New NSD_ControlFKeyInfo
            FKey.SeyKeyInfo(Keys.F4, "[ 一覧 ]")
            Dim BoxWithKey As New NSDTextBox With {.FKeyInfo = New NSD_ControlFKeyInfo.NSD_ControlFKeyInfo_EnabledInfo With {.Cls_Enabled_True_List = New ArrayList From {Keys.F4}}}
            ' With the third argument False, the box's listed F4 stays off; with True it is
            ' switched on.
            FKey.SetKeyEnabled(BoxWithKey, True, False)
            Assert.False(FKey(Keys.F4))
            FKey.SetKeyEnabled(BoxWithKey, True, True)
            Assert.True(FKey(Keys.F4))
            ' A box with no key list switches off the keys the last box turned on.
            FKey.SetKeyEnabled(New NSDTextBox, True, True)
            Assert.False(FKey(Keys.F4))
        End Using
    End Sub

    <Fact>
    Public Sub DisplaySizeScalesTheFormButNotThePeculiarTypes()
        Using Frm As New Form With {.ClientSize = New Size(200, 100)}, State As New NSD_ControlStateInfo
            Dim Btn As New Button With {.Bounds = New Rectangle(10, 10, 100, 20), .Font = New Font(FontFamily.GenericSansSerif, 10)}
            Dim Anime As New WaitAnime With {.Bounds = New Rectangle(120, 10, 40, 40), .Font = New Font(FontFamily.GenericSansSerif, 10)}
            Frm.Controls.AddRange({Btn, Anime})
            State.UsePeculiarType = {GetType(WaitAnime)}
            State.GetInitState(Frm)
            ' GetInitState must come first, since both styles work from the sizes it records. The
            ' large style scales by 1.5: 10, 100 and 20 become 15, 150 and 30, and the 200 × 100
            ' client area becomes 300 × 150.
            State.SetStateStyle(NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_LARGE)
            Assert.Equal(New Rectangle(15, 15, 150, 30), Btn.Bounds)
            Assert.Equal(15.0F, Btn.Font.Size, 2)
            ' The WaitAnime, listed in UsePeculiarType, is moved and sized by the same 1.5 (120 →
            ' 180, 40 → 60) but keeps its 10-point font.
            Assert.Equal(New Rectangle(180, 15, 60, 60), Anime.Bounds)
            Assert.Equal(10.0F, Anime.Font.Size, 2)
            Assert.Equal(New Size(300, 150), Frm.ClientSize)
            State.SetStateStyle(NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_NORMAL)
            Assert.Equal(New Rectangle(10, 10, 100, 20), Btn.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub MoveOrderSkipsTheRestOfAnEmptyLineAndHiddenBoxes()
        Dim Boxes() As TextBox = Enumerable.Range(0, 5).Select(Function(i) New TextBox).ToArray()
        Dim Ends As New Panel
        Dim Move As New NSDControlMove.NSD_C_MoveInfo With {.Cls_LastNextCtrl = Ends, .Cls_FirstBeforeCtrl = Ends}
        Move.AddCtrl(Boxes(0))
        Move.AddCtrl(Boxes(1))
        Move.AddCtrl(Boxes(2), 1)          'one line: its first box empty skips the rest of the line
        Move.AddCtrl(Boxes(3), 1)
        Move.AddCtrl(Boxes(4))
        ' SetSkipList is called after every AddCtrl so that the line group of boxes 2 and 3 is
        ' known when moves are asked.
        Move.SetSkipList()
        Assert.Same(Boxes(2), Move.GetMoveCtrl(Boxes(1)))
        ' Box 2 is empty, so the rest of its line, box 3, is skipped and the move goes to box 4.
        Assert.Same(Boxes(4), Move.GetMoveCtrl(Boxes(2)))
        Boxes(2).Text = "A01"
        Assert.Same(Boxes(3), Move.GetMoveCtrl(Boxes(2)))
        Boxes(3).Enabled = False
        ' With text in box 2, box 3 is next until it is disabled; then box 4 is.
        Assert.Same(Boxes(4), Move.GetMoveCtrl(Boxes(2)))
        ' Moving back from box 4 also passes over the disabled box 3.
        Assert.Same(Boxes(2), Move.GetMoveCtrl(Boxes(4), True))
        ' Past either end the move goes to Cls_LastNextCtrl or Cls_FirstBeforeCtrl, both Ends
        ' here.
        Assert.Same(Ends, Move.GetMoveCtrl(Boxes(4)))
        Assert.Same(Ends, Move.GetMoveCtrl(Boxes(0), True))
    End Sub

End Class
