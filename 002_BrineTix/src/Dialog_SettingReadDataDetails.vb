''' <summary>
''' 項目データ詳細：読み込むファイルの文字コード（ReadDataInfo.Cls_Encode）を選ぶ。
''' Opened by Dialog_SettingReadDataStyle (Btn_FDetail) with a copy of its ReadDataInfo; the
''' caller takes it back on OK only.
''' </summary>
Public Class Dialog_SettingReadDataDetails
    Inherits System.Windows.Forms.Form

    Private WithEvents Cmb_Encode As New ComboBox
    Private Lbl_Encode As New Label
    Private WithEvents OK_Button As New Button
    Private WithEvents Cancel_Button As New Button
    ' Code pages offered for the data files: Shift-JIS, JIS, EUC-JP, UTF-8, UTF-16 (LE, BE).
    Private Shared ReadOnly IntCst_CodePages() As Integer = {932, 50220, 51932, 65001, 1200, 1201}

    ''' <summary>
    ''' Changed in place only by OK. Cancel leaves it untouched.
    ''' </summary>
    Public Property ReadDataInfo As NSD_Denpyo_ReadData_Info

    Public Sub New()
        Me.Text = "項目データ詳細"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 100)
        Lbl_Encode.Text = "ファイルの文字コード"
        Lbl_Encode.SetBounds(12, 15, 120, 20)
        Cmb_Encode.DropDownStyle = ComboBoxStyle.DropDownList
        Cmb_Encode.SetBounds(140, 12, 208, 24)
        OK_Button.Text = "OK" : OK_Button.SetBounds(172, 62, 84, 26)
        Cancel_Button.Text = "キャンセル" : Cancel_Button.SetBounds(264, 62, 84, 26)
        Me.AcceptButton = OK_Button : Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {Lbl_Encode, Cmb_Encode, OK_Button, Cancel_Button})
    End Sub

    Private Sub Dialog_SettingReadDataDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cmb_Encode.Items.Clear()
        ' Each listed code page is tried in order. Every entry keeps its Encoding object in the
        ' item's Data, and OK reads it back from there.
        For Each IntPage As Integer In IntCst_CodePages
            Try
                Dim ClsEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding(IntPage)
                Dim IntItem As Integer = Cmb_Encode.Items.Add(New NSDClass.NSD_CommonItemDataInfo(ClsEncode.EncodingName, ClsEncode))
                ' Preselects the entry whose code page matches the current Cls_Encode. With no
                ' current encoding nothing matches here.
                If ReadDataInfo IsNot Nothing AndAlso ReadDataInfo.Cls_Encode IsNot Nothing AndAlso ReadDataInfo.Cls_Encode.CodePage = IntPage Then
                    Cmb_Encode.SelectedIndex = IntItem
                End If
            Catch ex As Exception
                ' A code page the runtime does not provide is not offered.
            End Try
        Next
        ' With no match, the first offered entry is selected. Pressing OK then sets that encoding,
        ' which is Shift-JIS whenever the runtime provides it.
        If Cmb_Encode.SelectedIndex < 0 AndAlso Cmb_Encode.Items.Count > 0 Then Cmb_Encode.SelectedIndex = 0
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' When no code page could be offered, OK keeps the existing Cls_Encode.
        If ReadDataInfo IsNot Nothing AndAlso Cmb_Encode.SelectedItem IsNot Nothing Then
            ReadDataInfo.Cls_Encode = CType(CType(Cmb_Encode.SelectedItem, NSDClass.NSD_CommonItemDataInfo).Data, System.Text.Encoding)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
