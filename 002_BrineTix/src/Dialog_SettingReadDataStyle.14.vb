Partial Class Dialog_SettingReadDataStyle

    '----------------------------------------------------------------------------
    '   機能：読込データ構造に伝票種類のグループ情報（グループ無しの設定）を持たせる
    '   引数：ClsRef_Info 読込データ構造, IntVal_Kind 売上伝票ヘッダーの種類（１～９）
    '   備考：算出印字・取消線の設定はこの写しを編集し、レイアウトと一緒に保存される
    '----------------------------------------------------------------------------
    Private Sub Init_CSVInfo_Group(ByRef ClsRef_Info As NSD_Denpyo_ReadData_Info, ByVal IntVal_Kind As NSD_URIAGE_DENPYOU_HEADER_KIND)
        ' The assignment to Cls_GroupItemInfo is the last step, so any exception leaves the
        ' structure's previous group info in place.
        Try
            Dim ClsItem As New NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info
            ClsItem.Int_CustomerStyle = IntVal_Kind
            Dim ClsNoGroup As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info = Nothing
            ' D_Unknown has no no-group entry. The new item then carries only its kind, with no
            ' name or print settings.
            If IntVal_Kind <> NSD_URIAGE_DENPYOU_HEADER_KIND.D_Unknown Then ClsNoGroup = ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(IntVal_Kind)
            If ClsNoGroup IsNot Nothing Then
                ClsItem.Str_Name = ClsNoGroup.Str_Name
                ClsItem.Cls_CalcPrintInfo = ClsNoGroup.Cls_CalcPrintInfo
                With ClsItem.Cls_PrintStrikethroughInfo
                    .Int_LineStyle = ClsNoGroup.Cls_PrintStrikethroughInfo.Int_LineStyle
                    ' The Boolean flag arrays are cloned, so editing the strikethrough settings in
                    ' this copy does not alter the no-group item's arrays.
                    .Bln_Line_Teisei_NotZero = CType(ClsNoGroup.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero.Clone, Boolean())
                    .Bln_Line_Teisei_Zero = CType(ClsNoGroup.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero.Clone, Boolean())
                End With
            End If
            ClsRef_Info.Cls_GroupItemInfo = ClsItem
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------------------------------
    '   機能：自動計算の列（DGV_2 の２列目）の表示と選んだ値を Cls_AutoCalc_ItemData で対応させる
    '   備考：Mono の DataSource 付きコンボセルは値（Boolean）をそのまま文字で表示し、編集は今の値を
    '         選ばずに始め、選んだ表示文字を Boolean として読めずに確定できない（DataError）
    '----------------------------------------------------------------------------
    Private Sub DGV_2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DGV_2.CellFormatting
        ' Only Boolean values in the AutoCalc column are mapped. All other cells keep the grid's
        ' default formatting.
        If e.ColumnIndex <> CYRIBEXColumnsNo_2.Columns_AutoCalc OrElse Not TypeOf e.Value Is Boolean Then Exit Sub
        For Each RowLoc As System.Data.DataRow In Cls_AutoCalc_ItemData.Rows
            ' Equals compares the boxed Boolean with the row's Value. The matching row's Display
            ' text is shown instead of "True" or "False".
            If RowLoc("Value").Equals(e.Value) Then
                e.Value = RowLoc("Display")
                e.FormattingApplied = True
            End If
        Next
    End Sub

    Private Sub DGV_2_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV_2.EditingControlShowing
        If DGV_2.CurrentCell.ColumnIndex = CYRIBEXColumnsNo_2.Columns_AutoCalc AndAlso TypeOf e.Control Is ComboBox Then
            With DirectCast(e.Control, ComboBox)
                ' 一覧の行の高さは主画面のコンボボックスと同じく文字の高さの２倍（Mono は行より高い日本語の文字を描かない）
                .ItemHeight = .Font.Height * 2
                ' Starts the combo on the cell's current value rather than on no selection.
                .SelectedValue = DGV_2.CurrentCell.Value
            End With
        End If
    End Sub

    Private Sub DGV_2_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_2.DataError
        ' DataError from other columns, or when no combo is editing, is left to the grid's default
        ' handling.
        If e.ColumnIndex <> CYRIBEXColumnsNo_2.Columns_AutoCalc OrElse Not TypeOf DGV_2.EditingControl Is ComboBox Then Exit Sub
        ' 選んだ項目の値を入れて編集を終える
        DGV_2.Rows(e.RowIndex).Cells(CYRIBEXColumnsNo_2.Columns_AutoCalc).Value = DirectCast(DGV_2.EditingControl, ComboBox).SelectedValue
        DGV_2.CancelEdit()
    End Sub

End Class
