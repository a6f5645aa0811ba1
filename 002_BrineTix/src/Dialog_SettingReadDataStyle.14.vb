Partial Class Dialog_SettingReadDataStyle

    '----------------------------------------------------------------------------
    '   機能：読込データ構造に伝票種類のグループ情報（グループ無しの設定）を持たせる
    '   引数：ClsRef_Info 読込データ構造, IntVal_Kind 売上伝票ヘッダーの種類（１～９）
    '   備考：算出印字・取消線の設定はこの写しを編集し、レイアウトと一緒に保存される
    '----------------------------------------------------------------------------
    Private Sub Init_CSVInfo_Group(ByRef ClsRef_Info As NSD_Denpyo_ReadData_Info, ByVal IntVal_Kind As NSD_URIAGE_DENPYOU_HEADER_KIND)
        Try
            Dim ClsItem As New NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info
            ClsItem.Int_CustomerStyle = IntVal_Kind
            Dim ClsNoGroup As NSDSystemTable.NSDCustomerGroup_Info.NSDCustomerGroupItem_Info = Nothing
            If IntVal_Kind <> NSD_URIAGE_DENPYOU_HEADER_KIND.D_Unknown Then ClsNoGroup = ClsPub_Table.MyCustomerGroupInfo.Cls_NoGroupItem(IntVal_Kind)
            If ClsNoGroup IsNot Nothing Then
                ClsItem.Str_Name = ClsNoGroup.Str_Name
                ClsItem.Cls_CalcPrintInfo = ClsNoGroup.Cls_CalcPrintInfo
                With ClsItem.Cls_PrintStrikethroughInfo
                    .Int_LineStyle = ClsNoGroup.Cls_PrintStrikethroughInfo.Int_LineStyle
                    .Bln_Line_Teisei_NotZero = CType(ClsNoGroup.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero.Clone, Boolean())
                    .Bln_Line_Teisei_Zero = CType(ClsNoGroup.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero.Clone, Boolean())
                End With
            End If
            ClsRef_Info.Cls_GroupItemInfo = ClsItem
        Catch ex As Exception
        End Try
    End Sub

End Class
