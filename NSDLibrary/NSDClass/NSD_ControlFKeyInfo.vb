Namespace NSDClass

    ''' <summary>
    ''' The function-key guide of a form (the buttons on P_KeyInfo): one button per key given with
    ''' SeyKeyInfo, showing the key and its caption. A key is usable while it is on (Item, also
    ''' written Key_Bit and Key_Enabled by the forms); clicking a usable key runs the form's job for
    ''' that key, as if the key had been pressed on the form.
    ''' </summary>
    Public Class NSD_ControlFKeyInfo
        Implements IDisposable

        ''' <summary>あるコントロールにフォーカスがある時に有効にするキーの一覧</summary>
        Public Class NSD_ControlFKeyInfo_EnabledInfo
            ''' <summary>
            ''' The entries are read as Keys values by SetKeyEnabled.
            ''' </summary>
            Public Cls_Enabled_True_List As ArrayList
        End Class

        ''' <summary>押してもフォーカスを取らないキーボタン（キーは今フォーカスのあるコントロールへ行く）</summary>
        Private Class KeyButton
            Inherits Button
            Public Sub New()
                ' Because the button cannot be selected, clicking it leaves focus where it was,
                ' and KeyButton_Click can pass the key to that control.
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Private Class KeyInfo
            Public Str_Caption As String
            ''' <summary>
            ''' A newly registered key starts usable.
            ''' </summary>
            Public Bln_Item As Boolean = True
            Public Btn_Key As KeyButton
        End Class

        ''' <summary>
        ''' Sorted by the Keys value, so buttons are laid out left to right in ascending key order,
        ''' F1 before F2.
        ''' </summary>
        Private Cls_KeyList As New SortedDictionary(Of Keys, KeyInfo)
        ''' <summary>
        ''' Holds the list that SetKeyEnabled last switched, so that the next reset can turn those
        ''' keys off again.
        ''' </summary>
        Private Cls_LastEnabledList As ArrayList

        Public Property ParentForm As Form
        ''' <summary>キーボタンの高さ</summary>
        Public Property StdHeight As Integer = 35
        Public Property KeyPanel As Control

        ''' <summary>キーとその表示名を登録する</summary>
        Public Sub SeyKeyInfo(ByVal KeyVal As Keys, ByVal StrVal_Caption As String)
            ' Registering the same key again only replaces its caption.
            If Not Cls_KeyList.ContainsKey(KeyVal) Then Cls_KeyList(KeyVal) = New KeyInfo
            Cls_KeyList(KeyVal).Str_Caption = StrVal_Caption
            ' The text changes at once only if ReSetKeyPanel has already made the button;
            ' otherwise it is set when the panel is laid out.
            If Cls_KeyList(KeyVal).Btn_Key IsNot Nothing Then Cls_KeyList(KeyVal).Btn_Key.Text = ButtonText(KeyVal)
        End Sub

        ''' <summary>登録したキーのボタンを KeyPanel に作る（パネルの高さは StdHeight）</summary>
        Public Sub SetKeyPanel()
            If KeyPanel Is Nothing Then Exit Sub
            ' The height must be set first, because ReSetKeyPanel sizes every button to the
            ' panel's client height.
            KeyPanel.Height = StdHeight
            ReSetKeyPanel(KeyPanel)
        End Sub

        ''' <summary>ボタンを指定のパネルに並べ直す</summary>
        Public Sub ReSetKeyPanel(ByVal CtrlVal_Panel As Control)
            If CtrlVal_Panel Is Nothing Then Exit Sub
            KeyPanel = CtrlVal_Panel
            ' Math.Max keeps the division below from dividing by zero when no key is registered.
            Dim IntCount As Integer = Math.Max(1, Cls_KeyList.Count)
            ' Every button gets the same width by integer division. For example, 800 px and 12
            ' keys give 66 px each, leaving 8 px empty at the right.
            Dim IntWidth As Integer = CtrlVal_Panel.ClientSize.Width \ IntCount
            Dim IntLeft As Integer = 0
            For Each Pair As KeyValuePair(Of Keys, KeyInfo) In Cls_KeyList
                With Pair.Value
                    ' Each button is made once and reused. The Click handler is attached only
                    ' here, so laying the panel out again never attaches it twice.
                    If .Btn_Key Is Nothing Then
                        .Btn_Key = New KeyButton With {.Tag = Pair.Key}
                        AddHandler .Btn_Key.Click, AddressOf KeyButton_Click
                    End If
                    ' Laying out on another panel moves existing buttons into it.
                    If .Btn_Key.Parent IsNot CtrlVal_Panel Then CtrlVal_Panel.Controls.Add(.Btn_Key)
                    .Btn_Key.Text = ButtonText(Pair.Key)
                    .Btn_Key.SetBounds(IntLeft, 0, IntWidth, CtrlVal_Panel.ClientSize.Height)
                    ' The button's Enabled follows the key's usable flag, which Refresh keeps in
                    ' step afterwards.
                    .Btn_Key.Enabled = .Bln_Item
                    IntLeft += IntWidth
                End With
            Next
        End Sub

        ''' <summary>キーの表示名を変える</summary>
        Public Sub ChangeKeyString(ByVal KeyVal As Keys, ByVal StrVal_Caption As String)
            SeyKeyInfo(KeyVal, StrVal_Caption)
        End Sub

        ''' <summary>キーの使用可否</summary>
        Default Public Property Item(ByVal KeyVal As Keys) As Boolean
            Get
                ' Reading an unregistered key gives False and does not add it.
                Return Cls_KeyList.ContainsKey(KeyVal) AndAlso Cls_KeyList(KeyVal).Bln_Item
            End Get
            Set(value As Boolean)
                ' Setting an unregistered key adds it with no caption and no button; the next
                ' ReSetKeyPanel makes a button for it.
                If Not Cls_KeyList.ContainsKey(KeyVal) Then Cls_KeyList(KeyVal) = New KeyInfo
                Cls_KeyList(KeyVal).Bln_Item = value
                Refresh(KeyVal)
            End Set
        End Property

        ''' <summary>
        ''' Same flag as Item.
        ''' </summary>
        Public Property Key_Enabled(ByVal KeyVal As Keys) As Boolean
            Get
                Return Item(KeyVal)
            End Get
            Set(value As Boolean)
                Item(KeyVal) = value
            End Set
        End Property

        ''' <summary>フォーカスのあるコントロールによる使用可否（Item と同じ）</summary>
        Public Property Key_Bit(ByVal KeyVal As Keys) As Boolean
            Get
                Return Item(KeyVal)
            End Get
            Set(value As Boolean)
                Item(KeyVal) = value
            End Set
        End Property

        ''' <summary>
        ''' ClsVal_Ctrl（FKeyInfo に NSD_ControlFKeyInfo_EnabledInfo を持つもの）のキーを
        ''' BlnVal_Enabled にする。BlnVal_Reset の時は、前のコントロールのキーを先に切る（False）。
        ''' </summary>
        Public Sub SetKeyEnabled(ByVal ClsVal_Ctrl As Object, ByVal BlnVal_Reset As Boolean, ByVal BlnVal_Enabled As Boolean)
            ' The previous control's keys are turned off before the new ones are set, so a key
            ' found in both lists ends as BlnVal_Enabled.
            If BlnVal_Reset AndAlso Cls_LastEnabledList IsNot Nothing Then
                For Each KeyVal As Keys In Cls_LastEnabledList
                    Key_Bit(KeyVal) = False
                Next
            End If
            ' Cleared before the lookup, so that after a control with no key list the next reset
            ' turns nothing off.
            Cls_LastEnabledList = Nothing
            Dim ClsInfo As NSD_ControlFKeyInfo_EnabledInfo = Nothing
            Try
                ' FKeyInfo is read by late binding. A control without that member throws
                ' MissingMemberException, which is caught and treated as having no key list.
                ClsInfo = TryCast(ClsVal_Ctrl.FKeyInfo, NSD_ControlFKeyInfo_EnabledInfo)
            Catch ex As MissingMemberException
            End Try
            If ClsInfo Is Nothing OrElse ClsInfo.Cls_Enabled_True_List Is Nothing Then Exit Sub
            For Each KeyVal As Keys In ClsInfo.Cls_Enabled_True_List
                Key_Bit(KeyVal) = BlnVal_Enabled
            Next
            ' Kept for the next call with BlnVal_Reset.
            Cls_LastEnabledList = ClsInfo.Cls_Enabled_True_List
        End Sub

        Private Function ButtonText(ByVal KeyVal As Keys) As String
            ' For example, Keys.F5 with the caption "Save" shows "F5 Save".
            Return KeyVal.ToString & " " & Cls_KeyList(KeyVal).Str_Caption
        End Function

        Private Sub Refresh(ByVal KeyVal As Keys)
            With Cls_KeyList(KeyVal)
                ' Before the panel is laid out there is no button, and only the flag is kept.
                If .Btn_Key IsNot Nothing Then .Btn_Key.Enabled = .Bln_Item
            End With
        End Sub

        ''' <summary>
        ''' 押されたキーのボタン：そのキーが押された時と同じに、KeyPreview のフォーム（またはフォーカスの
        ''' 無い時のフォーム）、次にフォーカスのあるコントロールのキー押下処理を呼ぶ。
        ''' </summary>
        Private Sub KeyButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The Tag holds the Keys value given to the button when it was made.
            Dim KeyVal As Keys = CType(CType(sender, Button).Tag, Keys)
            If Not Item(KeyVal) OrElse ParentForm Is Nothing Then Exit Sub
            Dim Ctrl As Control = ParentForm.ActiveControl
            ' Steps down through nested container controls to the innermost active control, which
            ' is the one that has focus.
            Do While TypeOf Ctrl Is ContainerControl AndAlso CType(Ctrl, ContainerControl).ActiveControl IsNot Nothing
                Ctrl = CType(Ctrl, ContainerControl).ActiveControl
            Loop
            Dim KeyArgs As New KeyEventArgs(KeyVal)
            ' As with a real key press, the form sees the key first when KeyPreview is on. With no
            ' focused control, the form gets it in any case.
            If ParentForm.KeyPreview OrElse Ctrl Is Nothing Then RaiseKeyDown(ParentForm, KeyArgs)
            ' If the form marks the key Handled, the focused control never receives it. Both calls
            ' share one KeyEventArgs.
            If Not KeyArgs.Handled AndAlso Ctrl IsNot Nothing Then RaiseKeyDown(Ctrl, KeyArgs)
        End Sub

        Private Shared Sub RaiseKeyDown(ByVal CtrlVal As Control, ByVal e As KeyEventArgs)
            ' OnKeyDown is protected, so it is called by reflection. This raises only the KeyDown
            ' event; no KeyPress or KeyUp follows.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(CtrlVal, New Object() {e})
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Each button's handler is removed before the button is disposed. The list is cleared
            ' afterwards, so a later SetKeyPanel starts with no keys.
            For Each ClsInfo As KeyInfo In Cls_KeyList.Values
                If ClsInfo.Btn_Key IsNot Nothing Then
                    RemoveHandler ClsInfo.Btn_Key.Click, AddressOf KeyButton_Click
                    ClsInfo.Btn_Key.Dispose()
                End If
            Next
            Cls_KeyList.Clear()
            ParentForm = Nothing
            KeyPanel = Nothing
        End Sub

    End Class

End Namespace
