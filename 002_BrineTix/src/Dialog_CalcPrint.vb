''' <summary>
''' 算出印字詳細設定：取引先グループの計算の決まり（SelectGroupItem.Cls_CalcPrintInfo）を編集する。
''' 端数の処理、桁あふれの消去、訂正合計の計算方法、訂正の有無の自動設定。Like
''' Dialog_StrikethroughInfo, OK writes into the object the caller passed.
''' </summary>
Public Class Dialog_CalcPrint
    Inherits System.Windows.Forms.Form

    Private Cmb_Hasuu As New ComboBox
    Private Cmb_TotalTeisei As New ComboBox
    Private Chk_OverFlow As New CheckBox
    Private WithEvents Chk_AutoTeisei As New CheckBox
    Private Chk_TeiseiAri As New CheckBox
    Private Lbl_Info As New Label
    Private WithEvents OK_Button As New Button
    Private WithEvents Cancel_Button As New Button

    Public Property SelectGroupItem As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info
    Public Property InfoText As String = ""

    Public Sub New()
        Me.Text = "算出印字詳細設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(440, 250)
        ' IntTop is the running top edge of each row. The two combo rows sit at 12 and 44. The
        ' checkboxes follow at 76, 102 and 128. Lbl_Info then lands at 158 and ends at 194, just
        ' above the buttons at 214.
        Dim IntTop As Integer = 12
        ' Each pair is a caption and its combo. The label goes 3 px lower so its text lines up
        ' with the text inside the combo.
        For Each ObjLoc As Object() In New Object()() {New Object() {"端数の処理", Cmb_Hasuu}, New Object() {"訂正合計の計算", Cmb_TotalTeisei}}
            Dim LblLoc As New Label With {.Text = CStr(ObjLoc(0))}
            LblLoc.SetBounds(12, IntTop + 3, 120, 20)
            CType(ObjLoc(1), ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            CType(ObjLoc(1), ComboBox).SetBounds(140, IntTop, 288, 24)
            Me.Controls.AddRange(New Control() {LblLoc, CType(ObjLoc(1), Control)})
            IntTop += 32
        Next
        ' The order of these items is the value that gets stored. SelectedIndex goes straight into
        ' Int_HasuuStyle and Int_TotalTeiseiCalcStyle, and Load sets it straight back from them,
        ' so each list must follow the value order of its enum.
        Cmb_Hasuu.Items.AddRange(New Object() {"切り捨て", "四捨五入", "切り上げ", "伝票種類の設定に従う"})
        Cmb_TotalTeisei.Items.AddRange(New Object() {"訂正数で計算", "訂正数が空なら数量で計算"})
        Chk_OverFlow.Text = "計算結果が桁数を超えたら消す"
        Chk_AutoTeisei.Text = "訂正の有無を自動で設定する"
        Chk_TeiseiAri.Text = "訂正有りとする"
        For Each ChkLoc As CheckBox In New CheckBox() {Chk_OverFlow, Chk_AutoTeisei, Chk_TeiseiAri}
            ' Chk_TeiseiAri is indented 20 px more than the others because it only applies when
            ' the auto-setting check above it is on.
            ChkLoc.SetBounds(If(ChkLoc Is Chk_TeiseiAri, 32, 12), IntTop, 400, 22)
            IntTop += 26
        Next
        Lbl_Info.SetBounds(12, IntTop + 4, 416, 36)
        OK_Button.Text = "OK" : OK_Button.SetBounds(252, 214, 84, 26)
        Cancel_Button.Text = "キャンセル" : Cancel_Button.SetBounds(344, 214, 84, 26)
        Me.AcceptButton = OK_Button : Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {Chk_OverFlow, Chk_AutoTeisei, Chk_TeiseiAri, Lbl_Info, OK_Button, Cancel_Button})
    End Sub

    Private Sub Dialog_CalcPrint_Load(sender As Object, e As EventArgs) Handles Me.Load
        Lbl_Info.Text = InfoText
        ' With an explanation to show, OK is the button that keeps the settings.
        If InfoText <> "" Then OK_Button.Text = "設定を保存"
        ' With no group item or no calc info, the controls keep their defaults (both combos
        ' unselected). OK then closes without writing anything.
        If SelectGroupItem Is Nothing OrElse SelectGroupItem.Cls_CalcPrintInfo Is Nothing Then Exit Sub
        With SelectGroupItem.Cls_CalcPrintInfo
            Cmb_Hasuu.SelectedIndex = .Int_HasuuStyle
            Cmb_TotalTeisei.SelectedIndex = .Int_TotalTeiseiCalcStyle
            Chk_OverFlow.Checked = .Bln_OverFlow
            Chk_AutoTeisei.Checked = .Bln_Check_AutoSettingTeiseiAri
            Chk_TeiseiAri.Checked = .Bln_AutoSettingTeiseiAri
        End With
        ' This is set by hand because assigning Checked raises CheckedChanged only when the value
        ' changes. If the stored value is False, the handler never runs, and Chk_TeiseiAri would
        ' stay enabled.
        Chk_TeiseiAri.Enabled = Chk_AutoTeisei.Checked
    End Sub

    Private Sub Chk_AutoTeisei_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_AutoTeisei.CheckedChanged
        Chk_TeiseiAri.Enabled = Chk_AutoTeisei.Checked
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If SelectGroupItem IsNot Nothing AndAlso SelectGroupItem.Cls_CalcPrintInfo IsNot Nothing Then
            ' Edited as a whole and set back, so the group keeps it whether the property hands
            ' out the group's own object or a copy.
            Dim ClsInfo As NSDSystemTable.NSDCalcPrintInfo = SelectGroupItem.Cls_CalcPrintInfo
            With ClsInfo
                .Int_HasuuStyle = CType(Cmb_Hasuu.SelectedIndex, NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle)
                .Int_TotalTeiseiCalcStyle = CType(Cmb_TotalTeisei.SelectedIndex, NSDSystemTable.NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle)
                .Bln_OverFlow = Chk_OverFlow.Checked
                .Bln_Check_AutoSettingTeiseiAri = Chk_AutoTeisei.Checked
                .Bln_AutoSettingTeiseiAri = Chk_TeiseiAri.Checked
            End With
            SelectGroupItem.Cls_CalcPrintInfo = ClsInfo
        End If
        ' DialogResult is set before Close so that ShowDialog returns OK. The Cancel path returns
        ' Cancel and leaves the group's object untouched.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
