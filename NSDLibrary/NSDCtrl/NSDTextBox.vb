Namespace NSDCtrl

    ''' <summary>
    ''' The input wrapper of one TextBox of a form (not a control itself): it binds the box with
    ''' its label, "..." button and combo box, filters the keys by InputString, formats the text
    ''' when the focus leaves (dates yyyy/MM/dd, money with the thousands separator), opens the
    ''' dialog form handed to it (calendar, group list, help list) from the button or the help
    ''' key, and raises the box's events with itself as sender.
    ''' </summary>
    Public Class NSDTextBox
        Inherits NSDCtrlBase

        Public Enum NSD_TEXT_INPUT_STYLE
            INPUT_NORMAL = 0
        End Enum

        ''' <summary>入力中の文字サイズ（FontSizeRate の添字）</summary>
        Public Enum NSD_TEXT_INPUT_TEXT_SIZE
            SIZE_NORMAL = 0
            SIZE_01
            SIZE_02
            SIZE_03
            SIZE_04
            SIZE_05
        End Enum

        ''' <summary>ボタン・ヘルプキーで開くもの</summary>
        Public Enum NSD_TEXT_HELP_STYLE
            Style_Dialog = 0            'SetDialogForm（カレンダー等）
            Style_HelpList = 1          '一覧から選ぶ（SetDialogForm の一覧画面）
        End Enum

        Public Enum NSD_TEXT_BUTTON
            ''' <summary>
            ''' Button_Click opens SetDialogForm only for RUN_HELP; the other value does nothing
            ''' here.
            ''' </summary>
            RUN_HELP = 0
            RUN_CHANGE_ZIP_TO_ADDRESS = 1
        End Enum

        Public Enum NSD_TEXT_CHANGE_OTHER_TEXT_STYLE
            ''' <summary>
            ''' Only STYLE_AddressToZipCode is acted on here: typing clears the boxes added by
            ''' AddChangeGetTextBox.
            ''' </summary>
            STYLE_ZipCodeToAddress = 0
            STYLE_AddressToZipCode = 1
        End Enum

        ''' <summary>入力できる文字（テーブル項目の Txt_InputString と同じ値）</summary>
        Public Enum INPUT_STRING
            ALL = 0                     '制限なし
            Number = 1                  '数字・小数点・符号・桁区切り
            DateNo = 2                  '日付（数字と /）
        End Enum

        ''' <summary>
        ''' Every event has this wrapper as sender, not the TextBox.
        ''' </summary>
        Public Event Event_TextGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_TextLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Event_TextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public Event Event_TextPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        ''' <summary>SetDialogForm を閉じた後</summary>
        Public Event Event_SubFormClose(ByVal sender As Object)

        Private Txt_Main As TextBox
        Private Btn_Help As Button
        Private Cmb_Select As ComboBox
        ''' <summary>
        ''' The combo back colour saved on got focus and put back on lost focus.
        ''' </summary>
        Private Cls_ComboBackColor As Color = Color.Empty
        ''' <summary>
        ''' The font and width the box has without focus, as recorded by ResetStdFont. The width
        ''' stays -1 until a TextBox is set.
        ''' </summary>
        Private Cls_StdFont As Font
        Private IntCls_StdWidth As Integer = -1
        ''' <summary>
        ''' The text before the latest change, used to ignore changes that only add or remove
        ''' separators.
        ''' </summary>
        Private StrCls_LastText As String

        '--- 呼出し元の情報 ---
        Public Property IndexNo As Integer = -1
        ''' <summary>
        ''' StyleNo through SetOtherFormObject are held for the caller; nothing in this class reads
        ''' them.
        ''' </summary>
        Public Property StyleNo As Integer = -1
        Public Property GeneralStyleNo As Object
        Public Property TableInfo As Object
        Public Property ParentInfo As Object
        Public Property FKeyInfo As Object
        Public Property SetInputCheckObject As Object
        Public Property SetLinkInfoObject As Object
        Public Property SetOtherFormObject As Object
        ''' <summary>
        ''' Opened by ShowDialogForm. A Dialog_Calender is filled and read here; any other form only
        ''' gets a Caller.
        ''' </summary>
        Public Property SetDialogForm As Form
        Public Property HelpStyle As NSD_TEXT_HELP_STYLE = NSD_TEXT_HELP_STYLE.Style_Dialog
        ''' <summary>ヘルプ（SetDialogForm）を開くキー。Keys.None で無効。</summary>
        Public Property HelpOnKey As Keys = Keys.None
        Public Property RunButton As NSD_TEXT_BUTTON = NSD_TEXT_BUTTON.RUN_HELP
        Public Property RunButtonHelpOnOff As Boolean = False
        Public Property IME_KanaFilePath As String

        '--- 他のテキストボックスとの連動 ---
        Public Property SetOtherTextBox As TextBox
        Public Property SetOtherTextBoxs As TextBox()
        ''' <summary>
        ''' Read in Text_TextChanged together with OtherTextChangeStyle.
        ''' </summary>
        Public Property ChangeOtherTextString As Boolean = False
        Public Property ChangeOtherTextNotInputString As Boolean = False
        Public Property OtherTextChangeStyle As NSD_TEXT_CHANGE_OTHER_TEXT_STYLE = NSD_TEXT_CHANGE_OTHER_TEXT_STYLE.STYLE_ZipCodeToAddress
        ''' <summary>
        ''' Filled by AddChangeGetTextBox. These boxes are cleared while this box is typed in under
        ''' STYLE_AddressToZipCode.
        ''' </summary>
        Private Cls_ChangeGetTextBoxList As New ArrayList

        '--- 入力規則 ---
        Public Property InputString As INPUT_STRING = INPUT_STRING.ALL
        ''' <summary>
        ''' Treats the text as a number for formatting and change detection even when InputString is
        ''' ALL. Separators are added only when MoneyChangeFormat is empty.
        ''' </summary>
        Public Property MoneySetKanma As Boolean = False
        ''' <summary>フォーカス喪失時の数値書式（"#,0" 等）</summary>
        Public Property MoneyChangeFormat As String
        ''' <summary>フォーカス喪失時に書式を整える（SetText_LostFocus）</summary>
        Public Property LostFocusDataChange As Boolean = False
        ''' <summary>True の間はフォーカス喪失時の処理を行わない</summary>
        Public Property SkipLostFocus As Boolean = False
        ''' <summary>
        ''' The key at index n selects combo item n.
        ''' </summary>
        Public Property SelectKeyCodes As Keys()

        '--- 表示 ---
        Public Property InputCustomMsg As String
        Public Property InputCustomMsg2 As String
        Public Property GotFocusSelectedText As Boolean = False
        Public Property GotFocus_ComboBoxColor As Color = Color.Empty
        Public Property TextBoxForColor As Color = Color.Empty
        ''' <summary>
        ''' Widens the box on focus by FontSizeRate(InputTextSize); a standard width of 80 and a
        ''' rate of 1.5 give 120.
        ''' </summary>
        Public Property InputTextChangeWidth As Boolean = False
        Public Property InputTextSize As NSD_TEXT_INPUT_TEXT_SIZE = NSD_TEXT_INPUT_TEXT_SIZE.SIZE_NORMAL
        ''' <summary>文字サイズ毎の幅の比率（SIZE_NORMAL = 1）</summary>
        Public Property FontSizeRate As Single()
        ''' <summary>入力中の文字フォント</summary>
        Public Property SetInputFont As Font
        ''' <summary>フォーカス喪失時に標準の大きさへ戻す</summary>
        Public Property LostFocusSizeReturn As Boolean = False

        Public Property SetTextBox As TextBox
            Get
                Return Txt_Main
            End Get
            Set(value As TextBox)
                ' The four handlers move from the old box to the new one, so a wrapper never
                ' listens to two boxes.
                If Txt_Main IsNot Nothing Then
                    RemoveHandler Txt_Main.KeyDown, AddressOf Text_KeyDown
                    RemoveHandler Txt_Main.KeyPress, AddressOf Text_KeyPress
                    RemoveHandler Txt_Main.PreviewKeyDown, AddressOf Text_PreviewKeyDown
                    RemoveHandler Txt_Main.TextChanged, AddressOf Text_TextChanged
                End If
                Txt_Main = value
                MainControl = value
                If Txt_Main IsNot Nothing Then
                    AddHandler Txt_Main.KeyDown, AddressOf Text_KeyDown
                    AddHandler Txt_Main.KeyPress, AddressOf Text_KeyPress
                    AddHandler Txt_Main.PreviewKeyDown, AddressOf Text_PreviewKeyDown
                    AddHandler Txt_Main.TextChanged, AddressOf Text_TextChanged
                    ' The new box's current text is the baseline for separator-only change
                    ' detection.
                    StrCls_LastText = Txt_Main.Text
                    ' The font and width at binding time become the size to return to on lost
                    ' focus.
                    ResetStdFont()
                End If
            End Set
        End Property

        ''' <summary>ヘルプ（SetDialogForm）を開くボタン</summary>
        Public Property SetButton As Button
            Get
                Return Btn_Help
            End Get
            Set(value As Button)
                ' Swapping the handler keeps exactly one Click handler from this wrapper per
                ' button.
                If Btn_Help IsNot Nothing Then RemoveHandler Btn_Help.Click, AddressOf Button_Click
                Btn_Help = value
                If Btn_Help IsNot Nothing Then AddHandler Btn_Help.Click, AddressOf Button_Click
            End Set
        End Property

        ''' <summary>コード入力と対になるコンボボックス（SelectKeyCodes の n 番目のキーで n 番目を選ぶ）</summary>
        Public Property SetComboBox As ComboBox
            Get
                Return Cmb_Select
            End Get
            Set(value As ComboBox)
                ' The same swap for the combo's SelectedIndexChanged.
                If Cmb_Select IsNot Nothing Then RemoveHandler Cmb_Select.SelectedIndexChanged, AddressOf Combo_SelectedIndexChanged
                Cmb_Select = value
                If Cmb_Select IsNot Nothing Then AddHandler Cmb_Select.SelectedIndexChanged, AddressOf Combo_SelectedIndexChanged
            End Set
        End Property

        ''' <summary>住所から郵便番号の方式で、入力時にクリアする連動テキストボックスを追加</summary>
        Public Sub AddChangeGetTextBox(ByVal ClsVal_TextBox As NSDTextBox)
            ' Nothing and the wrapper itself are skipped, so a box never clears its own text.
            If ClsVal_TextBox IsNot Nothing AndAlso ClsVal_TextBox IsNot Me Then Cls_ChangeGetTextBoxList.Add(ClsVal_TextBox)
        End Sub

        Protected Overrides ReadOnly Property StatusMessage As String
            Get
                ' Both messages are joined; a Nothing part counts as empty for &.
                Return InputCustomMsg & InputCustomMsg2
            End Get
        End Property

        Protected Overrides ReadOnly Property StatusMessage2 As String
            Get
                ' A hint for the second status label that depends on the input rule.
                Select Case InputString
                    Case INPUT_STRING.Number
                        Return "数字を入力"
                    Case INPUT_STRING.DateNo
                        Return "日付を入力 (年/月/日)"
                End Select
                Return Nothing
            End Get
        End Property

        Protected Overrides Function IsReadOnly() As Boolean
            ' Read-only boxes keep their back colour on focus.
            Return Txt_Main IsNot Nothing AndAlso Txt_Main.ReadOnly
        End Function

        ''' <summary>今のフォントと幅を標準（フォーカスの無い時の大きさ）として覚え直す</summary>
        Public Sub ResetStdFont()
            If Txt_Main Is Nothing Then Exit Sub
            Cls_StdFont = Txt_Main.Font
            IntCls_StdWidth = Txt_Main.Width
        End Sub

#Region "入力規則"
        ''' <summary>この文字を InputString が受け付けるか（制御文字は常に可）</summary>
        Public Function IsInputChar(ByVal ChrVal As Char) As Boolean
            ' Control characters such as Backspace always pass, so editing works under every rule.
            If Char.IsControl(ChrVal) Then Return True
            Select Case InputString
                Case INPUT_STRING.Number
                    ' Only single characters are checked, not their order, so "1,234.5" and "-3"
                    ' can be typed but so can "--1". Letters are blocked.
                    Return Char.IsDigit(ChrVal) OrElse "-.,".IndexOf(ChrVal) >= 0
                Case INPUT_STRING.DateNo
                    Return Char.IsDigit(ChrVal) OrElse ChrVal = "/"c
            End Select
            ' ALL and any other value accept every character.
            Return True
        End Function

        ''' <summary>
        ''' フォーカス喪失時の書式：日付は yyyy/MM/dd、金額・数値は MoneyChangeFormat（桁区切りは "#,0"）。
        ''' 日付・数値にならない入力は受け付けずに消す。
        ''' </summary>
        Public Sub SetText_LostFocus(Optional ByVal TxtVal As TextBox = Nothing)
            ' Defaults to the wrapped box; another box can be formatted by the same rules.
            If TxtVal Is Nothing Then TxtVal = Txt_Main
            ' Empty text stays empty; nothing is formatted.
            If TxtVal Is Nothing OrElse String.IsNullOrEmpty(TxtVal.Text) Then Exit Sub
            ' Parsing uses the trimmed text, while the comparison at the end uses the raw text.
            Dim StrVal As String = TxtVal.Text.Trim
            Dim StrNew As String = TxtVal.Text
            If InputString = INPUT_STRING.DateNo Then
                Dim DateVal As Date
                ' Any form ParseDate accepts is rewritten with a four-digit year and two-digit
                ' month and day. Text that is no date becomes empty.
                StrNew = If(ParseDate(StrVal, DateVal), DateVal.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "")
            ElseIf InputString = INPUT_STRING.Number OrElse MoneySetKanma Then
                Dim DecVal As Decimal
                ' Separators are stripped first. NumberStyles.Number allows a sign, a decimal
                ' point and surrounding spaces, and the invariant culture makes "." the decimal
                ' point, so "1,234.50" parses as 1234.50.
                If Not Decimal.TryParse(StrVal.Replace(",", ""), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, DecVal) Then
                    StrNew = ""
                ElseIf Not String.IsNullOrEmpty(MoneyChangeFormat) Then
                    ' MoneyChangeFormat takes precedence over MoneySetKanma; "#,0" turns 1234 into
                    ' "1,234".
                    StrNew = DecVal.ToString(MoneyChangeFormat, Globalization.CultureInfo.InvariantCulture)
                ElseIf MoneySetKanma Then
                    ' Keeps up to ten decimals without trailing zeros, so 1234.50 gives "1,234.5".
                    StrNew = DecVal.ToString("#,0.##########", Globalization.CultureInfo.InvariantCulture)
                End If
            End If
            ' With neither format set, a valid number keeps its typed text. The text is written
            ' only when it differs, which avoids a TextChanged for equal text.
            If StrNew <> TxtVal.Text Then TxtVal.Text = StrNew
        End Sub

        ''' <summary>yyyy/M/d, M/d（今年）, yyyyMMdd, yyMMdd, MMdd（今年）を日付にする</summary>
        Private Shared Function ParseDate(ByVal StrVal As String, ByRef DateRef As Date) As Boolean
            ' Three parts separated by "/" are y/M/d, and two parts are M/d in the current year.
            ' With no "/", the length picks yyyyMMdd, yyMMdd or MMdd.
            Dim Parts() As String = StrVal.Split("/"c)
            Dim IntY As Integer = Today.Year, IntM As Integer, IntD As Integer
            Try
                If Parts.Length = 3 Then
                    IntY = CInt(Parts(0)) : IntM = CInt(Parts(1)) : IntD = CInt(Parts(2))
                    ' A year of one or two digits is taken as 2000 plus it, so 5 becomes 2005.
                    If Parts(0).Length <= 2 Then IntY += 2000
                ElseIf Parts.Length = 2 Then
                    IntM = CInt(Parts(0)) : IntD = CInt(Parts(1))
                ElseIf StrVal.Length = 8 Then
                    IntY = CInt(StrVal.Substring(0, 4)) : IntM = CInt(StrVal.Substring(4, 2)) : IntD = CInt(StrVal.Substring(6, 2))
                ElseIf StrVal.Length = 6 Then
                    ' Six digits always fall into the 2000s.
                    IntY = 2000 + CInt(StrVal.Substring(0, 2)) : IntM = CInt(StrVal.Substring(2, 2)) : IntD = CInt(StrVal.Substring(4, 2))
                ElseIf StrVal.Length = 4 Then
                    IntM = CInt(StrVal.Substring(0, 2)) : IntD = CInt(StrVal.Substring(2, 2))
                Else
                    Return False
                End If
                ' The range is checked before New Date, so an impossible day returns False instead
                ' of throwing. DaysInMonth allows day 29 of month 2 only in leap years.
                If IntY < 1 OrElse IntY > 9999 OrElse IntM < 1 OrElse IntM > 12 OrElse IntD < 1 OrElse IntD > Date.DaysInMonth(IntY, IntM) Then Return False
                DateRef = New Date(IntY, IntM, IntD)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region

#Region "ヘルプ（他フォーム）"
        ''' <summary>
        ''' SetDialogForm を開く。カレンダーは今の日付を選んで開き、選ばれた日付を書く（選ばずに閉じた時、
        ''' LostFocusDataChange なら消す）。他のフォームには Caller としてこのテキストボックスを渡す。
        ''' </summary>
        Public Sub ShowDialogForm()
            Dim Frm As Form = SetDialogForm
            ' A disabled help button also blocks the help key, since Text_KeyDown calls this
            ' method too.
            If Txt_Main Is Nothing OrElse (Btn_Help IsNot Nothing AndAlso Not Btn_Help.Enabled) Then Exit Sub
            If Frm Is Nothing Then Exit Sub
            ' The modal owner is the box's form, or Nothing when the box is not on a form.
            Dim Owner As Form = Txt_Main.FindForm
            If TypeOf Frm Is Dialog_Calender Then
                Dim Cal As Dialog_Calender = CType(Frm, Dialog_Calender)
                Dim DateVal As Date
                ' The calendar opens on the box's date, or on today when the text is not a date.
                Cal.Value = If(ParseDate(Txt_Main.Text.Trim, DateVal), DateVal, Today)
                Cal.StartPosition = FormStartPosition.Manual
                ' Placed just below the box, in screen coordinates.
                Cal.Location = Txt_Main.PointToScreen(New Point(0, Txt_Main.Height))
                If Cal.ShowDialog(Owner) = DialogResult.OK Then
                    Txt_Main.Text = Cal.Value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
                ElseIf LostFocusDataChange Then
                    Txt_Main.Text = Nothing
                End If
            Else
                Try
                    ' Late binding sets a Caller member if the form has one. A form without it
                    ' raises MissingMemberException, which is ignored.
                    CObj(Frm).Caller = Me
                Catch ex As MissingMemberException
                End Try
                ' Only the default position is changed; a position the form set itself is kept.
                If Frm.StartPosition = FormStartPosition.WindowsDefaultLocation Then Frm.StartPosition = FormStartPosition.CenterParent
                Frm.ShowDialog(Owner)
            End If
            ' Focus returns to the box before Event_SubFormClose is raised.
            Txt_Main.Focus()
            RaiseEvent Event_SubFormClose(Me)
        End Sub

        Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Only the active wrapper of the box opens the dialog.
            If IsActive AndAlso RunButton = NSD_TEXT_BUTTON.RUN_HELP Then ShowDialogForm()
        End Sub
#End Region

#Region "テキストボックスのイベント"
        Protected Overrides Sub OnCtrlGotFocus(ByVal e As EventArgs)
            ' The base runs first and switches the back colour, the labels and the status text.
            ' The text-box specifics follow.
            MyBase.OnCtrlGotFocus(e)
            If TextBoxForColor <> Color.Empty Then Txt_Main.ForeColor = TextBoxForColor
            If Cmb_Select IsNot Nothing AndAlso GotFocus_ComboBoxColor <> Color.Empty Then
                ' Saved on each focus, so lost focus can put it back.
                Cls_ComboBackColor = Cmb_Select.BackColor
                Cmb_Select.BackColor = GotFocus_ComboBoxColor
            End If
            If InputTextChangeWidth Then
                If SetInputFont IsNot Nothing Then Txt_Main.Font = SetInputFont
                ' The index must lie inside the array and the rate must be above 1, so a smaller
                ' rate never shrinks the box.
                If FontSizeRate IsNot Nothing AndAlso InputTextSize >= 0 AndAlso InputTextSize < FontSizeRate.Length AndAlso FontSizeRate(InputTextSize) > 1 Then
                    Txt_Main.Width = CInt(IntCls_StdWidth * FontSizeRate(InputTextSize))
                End If
            End If
            ' Selects all the text so typing replaces it.
            If GotFocusSelectedText Then Txt_Main.SelectAll()
            RaiseEvent Event_TextGotFocus(Me, e)
        End Sub

        Protected Overrides Sub OnCtrlLostFocus(ByVal e As EventArgs)
            ' Formatting runs before the colours are reset and before Event_TextLostFocus, so
            ' listeners see the formatted text. Only this step depends on SkipLostFocus.
            If Not SkipLostFocus AndAlso LostFocusDataChange Then SetText_LostFocus()
            MyBase.OnCtrlLostFocus(e)
            If Cmb_Select IsNot Nothing AndAlso Cls_ComboBackColor <> Color.Empty Then Cmb_Select.BackColor = Cls_ComboBackColor
            ' The font and width go back to the values recorded by ResetStdFont.
            If LostFocusSizeReturn AndAlso Cls_StdFont IsNot Nothing Then
                Txt_Main.Font = Cls_StdFont
                Txt_Main.Width = IntCls_StdWidth
            End If
            RaiseEvent Event_TextLostFocus(Me, e)
        End Sub

        Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If Not IsActive Then Exit Sub
            ' Handled drops the character, so a letter typed into a Number box never appears.
            If Not IsInputChar(e.KeyChar) Then e.Handled = True
        End Sub

        Private Sub Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Not IsActive Then Exit Sub
            ' The help key opens the dialog and goes no further. Combo selection and
            ' Event_TextKeyDown are skipped for it.
            If HelpOnKey <> Keys.None AndAlso e.KeyCode = HelpOnKey AndAlso (SetDialogForm IsNot Nothing OrElse HelpStyle = NSD_TEXT_HELP_STYLE.Style_HelpList) Then
                e.Handled = True
                ShowDialogForm()
                Exit Sub
            End If
            If Cmb_Select IsNot Nothing AndAlso SelectKeyCodes IsNot Nothing Then
                ' A key's position in SelectKeyCodes selects the same combo index. Keys beyond the
                ' item count pass through.
                Dim IntIndex As Integer = Array.IndexOf(SelectKeyCodes, e.KeyCode)
                If IntIndex >= 0 AndAlso IntIndex < Cmb_Select.Items.Count Then
                    ' SuppressKeyPress keeps the key's character out of the box.
                    ' Combo_SelectedIndexChanged then writes the index as the text.
                    e.SuppressKeyPress = True
                    Cmb_Select.SelectedIndex = IntIndex
                End If
            End If
            RaiseEvent Event_TextKeyDown(Me, e)
        End Sub

        Private Sub Text_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
            If Not IsActive Then Exit Sub
            RaiseEvent Event_TextPreviewKeyDown(Me, e)
        End Sub

        Private Sub Text_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' 区切りを付けた・外しただけの数（"1000" と "1,000"）は変更ではない
            Dim StrLast As String = StrCls_LastText
            ' The baseline is updated even for an inactive wrapper, so it is current when that
            ' wrapper becomes active.
            StrCls_LastText = Txt_Main.Text
            If Not IsActive Then Exit Sub
            ' Applies only under Number or MoneySetKanma. SetText_LostFocus turning "1000" into
            ' "1,000" therefore raises no Event_TextChanged.
            If (InputString = INPUT_STRING.Number OrElse MoneySetKanma) AndAlso StrLast IsNot Nothing AndAlso StrLast.Replace(",", "") = Txt_Main.Text.Replace(",", "") Then Exit Sub
            ' Only while focused, so text set by code without focus never clears the linked boxes.
            If ChangeOtherTextString AndAlso IsFocused AndAlso OtherTextChangeStyle = NSD_TEXT_CHANGE_OTHER_TEXT_STYLE.STYLE_AddressToZipCode Then
                For Each ClsOther As NSDTextBox In Cls_ChangeGetTextBoxList
                    If ClsOther.SetTextBox IsNot Nothing Then ClsOther.SetTextBox.Text = Nothing
                Next
            End If
            RaiseEvent Event_TextChanged(Me, e)
        End Sub

        ''' <summary>コンボボックスで選んだ番号をテキストに書く</summary>
        Private Sub Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The text becomes the index itself, so the third item writes "2". That write in turn
            ' raises Text_TextChanged.
            If IsActive AndAlso Cmb_Select.SelectedIndex >= 0 Then Txt_Main.Text = CStr(Cmb_Select.SelectedIndex)
        End Sub
#End Region

        Public Overrides Sub Dispose()
            ' The setters detach every handler, and SetTextBox also clears MainControl in the
            ' base.
            SetTextBox = Nothing
            SetButton = Nothing
            SetComboBox = Nothing
            SetDialogForm = Nothing
            SetOtherFormObject = Nothing
            SetLinkInfoObject = Nothing
            Cls_ChangeGetTextBoxList.Clear()
            ' The base is cleaned last, after all text-box handlers are gone.
            MyBase.Dispose()
        End Sub

    End Class

End Namespace
