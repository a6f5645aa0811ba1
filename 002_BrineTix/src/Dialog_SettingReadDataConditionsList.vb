''' <summary>
''' 項目の条件設定の一覧。１件ずつ Dialog_SettingReadDataConditions で追加・変更し、削除する。
''' Opened by Dialog_SettingReadDataStyle (DGV_2, column 3) with a copy of the item's conditions;
''' the caller takes ItemConditionList back on OK only.
''' </summary>
Public Class Dialog_SettingReadDataConditionsList
    Inherits System.Windows.Forms.Form

    Private WithEvents LB_List As New ListBox
    Private WithEvents Btn_Add As New Button
    Private WithEvents Btn_Edit As New Button
    Private WithEvents Btn_Delete As New Button
    Private WithEvents OK_Button As New Button
    Private WithEvents Cancel_Button As New Button
    ''' <summary>
    ''' Working copy of the conditions. Add, edit and delete change only this list, and the caller
    ''' sees it only through ItemConditionList after OK.
    ''' </summary>
    Private Cls_List As New List(Of NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions)

    ''' <summary>条件を設定する項目の名前</summary>
    Public Property ItemName As String
    ''' <summary>設定先に選べる項目</summary>
    Public Property DenpyouDataItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()

    ''' <summary>条件の一覧（無い時は Nothing）</summary>
    Public Property ItemConditionList As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions()
        Get
            ' An empty list is returned as Nothing, not as an empty array. So deleting every
            ' condition and pressing OK hands the caller Nothing.
            If Cls_List.Count = 0 Then Return Nothing
            Return Cls_List.ToArray
        End Get
        Set(value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions())
            ' The setter replaces the whole list; Nothing leaves it empty. The elements are added
            ' as they are, so the edit path passes EditOne a clone rather than the stored element.
            Cls_List.Clear()
            If value IsNot Nothing Then Cls_List.AddRange(value)
        End Set
    End Property

    Public Sub New()
        Me.Text = "条件設定一覧"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 260)
        LB_List.SetBounds(12, 12, 300, 236)
        Dim IntTop As Integer = 12
        ' Buttons stack 34 apart, with a 110 gap after Delete, so the tops are 12, 46, 80, 190 and
        ' 224. Cancel ends at 250, inside the 260 client height.
        For Each BtnLoc As Button In New Button() {Btn_Add, Btn_Edit, Btn_Delete, OK_Button, Cancel_Button}
            BtnLoc.SetBounds(324, IntTop, 84, 26)
            IntTop += If(BtnLoc Is Btn_Delete, 110, 34)
        Next
        Btn_Add.Text = "追加" : Btn_Edit.Text = "変更" : Btn_Delete.Text = "削除"
        OK_Button.Text = "OK" : Cancel_Button.Text = "キャンセル"
        Me.AcceptButton = OK_Button : Me.CancelButton = Cancel_Button
        Me.Controls.AddRange(New Control() {LB_List, Btn_Add, Btn_Edit, Btn_Delete, OK_Button, Cancel_Button})
    End Sub

    Private Sub Dialog_SettingReadDataConditionsList_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not String.IsNullOrEmpty(ItemName) Then Me.Text = "条件設定一覧：" & ItemName
        ' Index 0 selects the first condition when there is one. With no conditions, ShowList
        ' leaves Edit and Delete disabled.
        ShowList(0)
    End Sub

    ''' <summary>一覧の表示：「値が 1,2 の時（=） 項目名 に 値 を設定」</summary>
    Private Sub ShowList(ByVal IntVal_Select As Integer)
        LB_List.Items.Clear()
        For Each ClsCond As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions In Cls_List
            Dim StrTarget As String = ClsCond.Int_Change_No.ToString
            ' Int_Change_No is an index into DenpyouDataItemInfo. When it is out of range, or no
            ' items were given, the raw number is shown instead of a name.
            If DenpyouDataItemInfo IsNot Nothing AndAlso ClsCond.Int_Change_No >= 0 AndAlso ClsCond.Int_Change_No < DenpyouDataItemInfo.Length Then
                StrTarget = DenpyouDataItemInfo(ClsCond.Int_Change_No).Name
            End If
            ' Any Int_FormulaNo other than NO_Equal is shown as "以外の時".
            LB_List.Items.Add(String.Format("値が {0} {1} → {2} に {3}", ClsCond.Str_Value, _
                              If(ClsCond.Int_FormulaNo = NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_Equal, "の時", "以外の時"), StrTarget, ClsCond.Str_ChangeValue))
        Next
        ' The requested index is clamped to the rebuilt list. For example, after deleting index 2
        ' of 3, ShowList(2) finds 2 rows and selects index 1. An empty list gets no selection.
        If LB_List.Items.Count > 0 Then LB_List.SelectedIndex = Math.Min(Math.Max(IntVal_Select, 0), LB_List.Items.Count - 1)
        ' Set here as well as in SelectedIndexChanged, because an emptied list makes no new
        ' selection.
        Btn_Edit.Enabled = (LB_List.SelectedIndex >= 0)
        Btn_Delete.Enabled = (LB_List.SelectedIndex >= 0)
    End Sub

    ''' <summary>１件の条件を Dialog_SettingReadDataConditions で編集する（Nothing は新規）</summary>
    Private Function EditOne(ByVal ClsVal_Cond As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions) As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions
        Using DlgLoc As New Dialog_SettingReadDataConditions
            DlgLoc.ItemName = ItemName
            ' A copy of the array: the dialog empties the one it is given when it is disposed.
            DlgLoc.DenpyouDataItemInfo = CType(DenpyouDataItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
            DlgLoc.ItemConditions = ClsVal_Cond
            ' Cancel returns Nothing, which Add and Edit both treat as "no change".
            If DlgLoc.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
            Return DlgLoc.ItemConditions
        End Using
    End Function

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim ClsNew As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions = EditOne(Nothing)
        If ClsNew Is Nothing Then Exit Sub
        Cls_List.Add(ClsNew)
        ShowList(Cls_List.Count - 1)
    End Sub

    ''' <summary>
    ''' Double-clicking a row edits it the same way as the Edit button.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click, LB_List.DoubleClick
        Dim IntIndex As Integer = LB_List.SelectedIndex
        If IntIndex < 0 Then Exit Sub
        Dim ClsNew As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions = _
            EditOne(CType(Cls_List(IntIndex).Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions))
        If ClsNew Is Nothing Then Exit Sub
        Cls_List(IntIndex) = ClsNew
        ShowList(IntIndex)
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim IntIndex As Integer = LB_List.SelectedIndex
        If IntIndex < 0 Then Exit Sub
        Cls_List.RemoveAt(IntIndex)
        ' Reselects the same index, which is now the row that moved up, or the new last row when
        ' the deleted row was last.
        ShowList(IntIndex)
    End Sub

    Private Sub LB_List_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LB_List.SelectedIndexChanged
        Btn_Edit.Enabled = (LB_List.SelectedIndex >= 0)
        Btn_Delete.Enabled = (LB_List.SelectedIndex >= 0)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' DialogResult OK is what makes the caller read ItemConditionList back.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
