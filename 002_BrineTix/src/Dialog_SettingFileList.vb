''' <summary>
''' 設定一覧：読込設定（名称、データレイアウトファイル、読込ファイルの選び方、移動先、印刷パターン）を
''' 追加・変更・削除・並べ替えし、起動時に選ぶ設定を決める。
''' The main form (TSMI_SettingFileList) passes a copy of the list and takes SettingFileList back
''' on OK only; an empty list comes back as Nothing.
''' </summary>
Public Class Dialog_SettingFileList
    Inherits System.Windows.Forms.Form

    Private WithEvents LB_List As New ListBox
    Private WithEvents Btn_Add As New Button
    Private WithEvents Btn_Delete As New Button
    Private WithEvents Btn_Up As New Button
    Private WithEvents Btn_Down As New Button
    Private GB_Item As New GroupBox
    Private WithEvents Txt_Name As New TextBox
    Private WithEvents Txt_LayoutFile As New TextBox
    Private WithEvents Btn_LayoutFile As New Button
    Private WithEvents Cmb_DataFileStyle As New ComboBox
    Private WithEvents Txt_AutoFile As New TextBox
    Private WithEvents Btn_AutoFile As New Button
    Private WithEvents Txt_MoveFolder As New TextBox
    Private WithEvents Btn_MoveFolder As New Button
    Private WithEvents Cmb_PrintPattern As New ComboBox
    Private WithEvents Chk_Start As New CheckBox
    Private WithEvents OK_Button As New Button
    Private Cancel_Button As New Button

    ''' <summary>
    ''' This is the working list. Edits change these item objects in place, so the caller's copy is
    ''' the one edited.
    ''' </summary>
    Private Cls_List As New List(Of NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo)
    ''' <summary>
    ''' This is the index in Cls_List of the setting chosen at start, or -1 for none. Delete and
    ''' move keep it pointing at the same setting.
    ''' </summary>
    Private IntCls_StartItemNo As Integer = -1
    ''' <summary>選択した設定を画面に写している間は編集内容を書き戻さない</summary>
    Private BlnCls_Showing As Boolean = False

    ''' <summary>設定一覧（空の時は Nothing）</summary>
    Public Property SettingFileList As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo
        Get
            If Cls_List.Count = 0 Then Return Nothing
            Dim ClsRet As New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo
            ' ToArray makes a new array holding the same item objects.
            ClsRet.Cls_ItemList = Cls_List.ToArray
            ClsRet.IntCls_StartItemNo = IntCls_StartItemNo
            Return ClsRet
        End Get
        Set(value As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileListInfo)
            Cls_List.Clear()
            IntCls_StartItemNo = -1
            If value Is Nothing OrElse value.Cls_ItemList Is Nothing Then Exit Property
            Cls_List.AddRange(value.Cls_ItemList)
            ' A start index not below Count is dropped to -1. A negative one, such as -1, is kept
            ' as given.
            If value.IntCls_StartItemNo < Cls_List.Count Then IntCls_StartItemNo = value.IntCls_StartItemNo
        End Set
    End Property

    Public Sub New()
        Me.Text = "設定一覧"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False : Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(720, 300)
        LB_List.SetBounds(12, 12, 200, 244)
        Dim IntLeft As Integer = 12
        For Each BtnLoc As Button In New Button() {Btn_Add, Btn_Delete, Btn_Up, Btn_Down}
            ' The four buttons are 47 px wide with a 4 px gap, at x = 12, 63, 114 and 165.
            BtnLoc.SetBounds(IntLeft, 262, 47, 26)
            IntLeft += 51
        Next
        Btn_Add.Text = "追加" : Btn_Delete.Text = "削除" : Btn_Up.Text = "↑" : Btn_Down.Text = "↓"
        GB_Item.Text = "選択した設定"
        GB_Item.SetBounds(222, 6, 486, 250)
        AddCaptionedRows(GB_Item, 10, 22, 476, New Object() {"設定名", Txt_Name, Nothing}, _
                         New Object() {"データレイアウト", Txt_LayoutFile, Btn_LayoutFile}, New Object() {"読込方法", Cmb_DataFileStyle, Nothing}, _
                         New Object() {"自動読込ファイル", Txt_AutoFile, Btn_AutoFile}, New Object() {"読込後の移動先", Txt_MoveFolder, Btn_MoveFolder}, _
                         New Object() {"印刷パターン", Cmb_PrintPattern, Nothing})
        Chk_Start.Text = "起動時にこの設定を選ぶ"
        ' The start checkbox sits under the captioned rows, lined up with their input column.
        Chk_Start.SetBounds(124, 214, 300, 20)
        GB_Item.Controls.Add(Chk_Start)
        Cmb_DataFileStyle.DropDownStyle = ComboBoxStyle.DropDownList
        ' NSD_DENPYOU_READ_DATA_FILE_STYLE の順
        Cmb_DataFileStyle.Items.AddRange(New Object() {"１ファイルを選んで読込", "複数ファイルを選んで読込", "自動読込ファイルをすべて読込"})
        Cmb_PrintPattern.DropDownStyle = ComboBoxStyle.DropDownList
        ' The main form's print-pattern combo holds patterns 0 to 10.
        AddStdPatternNames(Cmb_PrintPattern)
        OK_Button.Text = "OK" : OK_Button.SetBounds(532, 262, 84, 26)
        Cancel_Button.Text = "キャンセル" : Cancel_Button.SetBounds(624, 262, 84, 26)
        ' OK_Button gets no DialogResult and there is no AcceptButton. OK closes only after
        ' OK_Button_Click has checked every setting.
        Cancel_Button.DialogResult = DialogResult.Cancel
        Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {LB_List, Btn_Add, Btn_Delete, Btn_Up, Btn_Down, GB_Item, OK_Button, Cancel_Button})
    End Sub

    Private Sub Dialog_SettingFileList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load selects the first setting, or disables the edit area when the list is empty.
        ShowList(0)
    End Sub

    ''' <summary>一覧を作り直し、IntVal_Select 番目を選ぶ</summary>
    Private Sub ShowList(ByVal IntVal_Select As Integer)
        ' Clearing and reselecting can raise SelectedIndexChanged and run ShowItem. The final
        ' ShowItem covers the empty list, where no selection event follows.
        LB_List.Items.Clear()
        For Each ClsItem As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo In Cls_List
            ' Appending "" turns a Nothing name into an empty line, so every item still gets a
            ' row.
            LB_List.Items.Add(ClsItem.Str_Name & "")
        Next
        ' The index is clamped to the list. Deleting the last of 3 settings (index 2) calls
        ' ShowList(2), which selects index 1.
        If LB_List.Items.Count > 0 Then LB_List.SelectedIndex = Math.Min(Math.Max(IntVal_Select, 0), LB_List.Items.Count - 1)
        ShowItem()
    End Sub

    ''' <summary>選択中の設定を右側に写す（無ければ空にして使えなくする）</summary>
    Private Sub ShowItem()
        Dim IntIndex As Integer = LB_List.SelectedIndex
        ' While the flag is set, the change events raised by filling the controls skip
        ' Item_Changed. Otherwise they would write half-filled values back into the item.
        BlnCls_Showing = True
        Try
            GB_Item.Enabled = (IntIndex >= 0)
            Btn_Delete.Enabled = (IntIndex >= 0)
            Btn_Up.Enabled = (IntIndex > 0)
            Btn_Down.Enabled = (IntIndex >= 0 AndAlso IntIndex < Cls_List.Count - 1)
            ' With nothing selected, a fresh item supplies default values that clear the controls.
            Dim ClsItem As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo = If(IntIndex >= 0, Cls_List(IntIndex), New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo)
            Txt_Name.Text = ClsItem.Str_Name
            Txt_LayoutFile.Text = ClsItem.Str_SettingInfoFileName
            Cmb_DataFileStyle.SelectedIndex = ClsItem.Int_DataFileStyle
            Txt_AutoFile.Text = ClsItem.Str_AutoFileName
            Txt_MoveFolder.Text = ClsItem.Str_MoveFolderName
            ' A pattern number outside the combo's range is shown as the first pattern.
            Cmb_PrintPattern.SelectedIndex = If(ClsItem.Int_PrinterPatternNo >= 0 AndAlso ClsItem.Int_PrinterPatternNo < Cmb_PrintPattern.Items.Count, ClsItem.Int_PrinterPatternNo, 0)
            ' Only the setting at IntCls_StartItemNo shows as checked.
            Chk_Start.Checked = (IntIndex >= 0 AndAlso IntIndex = IntCls_StartItemNo)
            SetAutoFileEnabled()
        Finally
            ' Finally clears the flag even if filling a control throws, so later edits are saved
            ' again.
            BlnCls_Showing = False
        End Try
    End Sub

    Private Sub SetAutoFileEnabled()
        ' The auto-read file can be edited only when the style is to read every auto-read file.
        Dim BlnAuto As Boolean = (Cmb_DataFileStyle.SelectedIndex = NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE.Style_Read_Auto_AnyFile)
        Txt_AutoFile.Enabled = BlnAuto
        Btn_AutoFile.Enabled = BlnAuto
    End Sub

    ''' <summary>右側の入力を選択中の設定に書き戻す</summary>
    Private Sub Item_Changed(sender As Object, e As EventArgs) Handles Txt_Name.TextChanged, Txt_LayoutFile.TextChanged, Cmb_DataFileStyle.SelectedIndexChanged, _
            Txt_AutoFile.TextChanged, Txt_MoveFolder.TextChanged, Cmb_PrintPattern.SelectedIndexChanged, Chk_Start.CheckedChanged
        Dim IntIndex As Integer = LB_List.SelectedIndex
        ' Nothing is written while ShowItem is filling the controls, or when no setting is
        ' selected.
        If BlnCls_Showing OrElse IntIndex < 0 Then Exit Sub
        With Cls_List(IntIndex)
            .Str_Name = Txt_Name.Text
            .Str_SettingInfoFileName = Txt_LayoutFile.Text
            ' Math.Max turns an unselected combo (-1) into the first style or pattern.
            .Int_DataFileStyle = CType(Math.Max(Cmb_DataFileStyle.SelectedIndex, 0), NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo.NSD_DENPYOU_READ_DATA_FILE_STYLE)
            .Str_AutoFileName = Txt_AutoFile.Text
            .Str_MoveFolderName = Txt_MoveFolder.Text
            .Int_PrinterPatternNo = Math.Max(Cmb_PrintPattern.SelectedIndex, 0)
        End With
        ' Only one setting can be the start setting. Checking this one moves the mark here, and
        ' unchecking it clears the mark only if it was here.
        If Chk_Start.Checked Then
            IntCls_StartItemNo = IntIndex
        ElseIf IntCls_StartItemNo = IntIndex Then
            IntCls_StartItemNo = -1
        End If
        ' This runs again because the change may have come from the read style combo.
        SetAutoFileEnabled()
        If sender Is Txt_Name Then
            ' The flag stops a selection event caused by replacing the list entry from running
            ' ShowItem while the name is being typed.
            BlnCls_Showing = True
            LB_List.Items(IntIndex) = Txt_Name.Text
            BlnCls_Showing = False
        End If
    End Sub

    Private Sub LB_List_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LB_List.SelectedIndexChanged
        If Not BlnCls_Showing Then ShowItem()
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim ClsNew As New NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo
        ' New names are numbered by count: with 2 settings the new one is "設定3". After deletions
        ' this can repeat an existing name.
        ClsNew.Str_Name = "設定" & (Cls_List.Count + 1).ToString
        Cls_List.Add(ClsNew)
        ' The new setting is last, so it is the one selected and shown.
        ShowList(Cls_List.Count - 1)
        Txt_Name.Focus()
        Txt_Name.SelectAll()
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim IntIndex As Integer = LB_List.SelectedIndex
        If IntIndex < 0 Then Exit Sub
        Cls_List.RemoveAt(IntIndex)
        ' The start setting keeps pointing at the same setting, or at none when it is the one removed.
        If IntCls_StartItemNo = IntIndex Then
            IntCls_StartItemNo = -1
        ElseIf IntCls_StartItemNo > IntIndex Then
            ' The start index follows its setting. With the start at 3, deleting index 1 moves it
            ' to 2.
            IntCls_StartItemNo -= 1
        End If
        ShowList(IntIndex)
    End Sub

    Private Sub Btn_UpDown_Click(sender As Object, e As EventArgs) Handles Btn_Up.Click, Btn_Down.Click
        Dim IntIndex As Integer = LB_List.SelectedIndex
        Dim IntTo As Integer = If(sender Is Btn_Up, IntIndex - 1, IntIndex + 1)
        ' Up on the first setting and Down on the last do nothing.
        If IntIndex < 0 OrElse IntTo < 0 OrElse IntTo >= Cls_List.Count Then Exit Sub
        Dim ClsItem As NSD_DenpyoDataInfo.NSD_DenpyouSettingFileInfo = Cls_List(IntIndex)
        Cls_List(IntIndex) = Cls_List(IntTo)
        Cls_List(IntTo) = ClsItem
        ' The start mark follows the setting it marks. Moving the start at index 2 up sets 1, and
        ' if the start was the swapped neighbour, it moves the other way.
        If IntCls_StartItemNo = IntIndex Then
            IntCls_StartItemNo = IntTo
        ElseIf IntCls_StartItemNo = IntTo Then
            IntCls_StartItemNo = IntIndex
        End If
        ShowList(IntTo)
    End Sub

    Private Sub Btn_LayoutFile_Click(sender As Object, e As EventArgs) Handles Btn_LayoutFile.Click, Btn_AutoFile.Click
        ' One handler serves both browse buttons. The sender decides the text box, the filter and
        ' the file check.
        Dim TxtLoc As TextBox = If(sender Is Btn_LayoutFile, Txt_LayoutFile, Txt_AutoFile)
        Using OpDia As New OpenFileDialog
            OpDia.Filter = If(sender Is Btn_LayoutFile, "データレイアウトファイル (*.NDLF)|*.NDLF|", "") & "すべてのファイル (*.*)|*.*"
            ' Only the layout file must exist. For the auto-read file, just its folder and
            ' extension are kept.
            OpDia.CheckFileExists = (sender Is Btn_LayoutFile)
            OpDia.FileName = TxtLoc.Text
            If OpDia.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' 自動読込は選んだファイルのフォルダの同じ拡張子のファイルすべて（例 C:\Data\*.csv）
            TxtLoc.Text = If(sender Is Btn_LayoutFile, OpDia.FileName, IO.Path.Combine(IO.Path.GetDirectoryName(OpDia.FileName), "*" & IO.Path.GetExtension(OpDia.FileName)))
        End Using
    End Sub

    Private Sub Btn_MoveFolder_Click(sender As Object, e As EventArgs) Handles Btn_MoveFolder.Click
        Using FolderDia As New FolderBrowserDialog
            FolderDia.SelectedPath = Txt_MoveFolder.Text
            ' The new folder is kept only on OK in the folder dialog.
            If FolderDia.ShowDialog(Me) = DialogResult.OK Then Txt_MoveFolder.Text = FolderDia.SelectedPath
        End Using
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Every setting needs a name (the setting combo shows it) and its layout file.
        For IntLoop As Integer = 0 To Cls_List.Count - 1
            If String.IsNullOrEmpty(Cls_List(IntLoop).Str_Name) OrElse String.IsNullOrEmpty(Cls_List(IntLoop).Str_SettingInfoFileName) Then
                ' Selecting the incomplete setting shows it in the edit area while the message is
                ' up.
                LB_List.SelectedIndex = IntLoop
                NSDMsgBox("設定名とデータレイアウトファイルを指定してください。", MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                Exit Sub
            End If
        Next
        ' Setting DialogResult closes the form. The caller then reads SettingFileList.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
