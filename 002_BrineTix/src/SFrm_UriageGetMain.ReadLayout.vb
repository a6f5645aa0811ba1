Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '****************************************************************************
    '機能：伝票種類ごとの読込データ構造（初期値と、構造情報フォルダに保存したもの）を用意する
    '備考：項目は伝票の入力テキストボックス（Cls_TextBoxList）の順に１つずつ（位置は NSD_PG_Text_DenpyoInfo.Int_ItemIndex）。
    '      Init_Control の後に呼ぶ。
    '****************************************************************************
    Private Sub Init_DenpyouReadDataInfo()
        ' An exception in any kind ends the loop, so the kinds after it get no read info.
        Try
            For Each ClsDKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo In Cmb_DenpyouKind.Items
                With ClsDKind
                    ' Each kind has its own folder under the setting path. For example, Int_Kind 3
                    ' gives "Kind3".
                    .Str_DenpyoReadStructureInformationFolder = IO.Path.Combine(Mdl_SystemMain.StrPub_DenpyouReadDataSettingPath, "Kind" & CInt(.Int_Kind).ToString)
                    ' The kind's info is read before the item list is built from its text boxes.
                    Call Mdl_SystemMain.Read_DenpyouKindInfo(ClsDKind)
                    Dim ClsLoc_Csv As New NSD_Denpyou_CSV_Info.NSD_CSV_FileInfo With {
                        .Cls_DataChangeInfo = New NSD_DenpyoDataInfo.NSD_DDI_DataChangeInfo With {.Cls_ItemList = GetDenpyouItemList(ClsDKind)}}
                    Call Mdl_SystemMain.Init_SetAutoCalcInfo_MeisaiIndex(ClsLoc_Csv, .Int_Kind)
                    ' The layout dialog edits the header and footer items and the first line's (the
                    ' other lines follow the first, SetReadDataLayoutInfo).
                    ClsLoc_Csv.Int_DataChangeInfoItem_SetDispCount = If(ClsLoc_Csv.IntCls_MaxMeisaiGyouCount > 0, ClsLoc_Csv.IntCls_Meisai_1EndIndex, ClsLoc_Csv.Cls_DataChangeInfo.Cls_ItemList.Length - 1)
                    .Cls_Read_InitFileInfo = New NSD_Denpyo_ReadData_Info With {.IntCls_DenpyouStyle = ClsDKind.Int_Kind, .StrCls_DenpyouName = ClsDKind.Str_Name, .Cls_Csv_Info = ClsLoc_Csv}
                    Dim ClsLoc_Read As NSD_Denpyo_ReadData_Info = Nothing
                    ' The saved structure is used only when it reads and carries CSV info.
                    ' Otherwise a clone of the initial info is used, so Cls_Read_FileInfo is never
                    ' the very object held in Cls_Read_InitFileInfo.
                    If New NSD_DenpyoDataInfo().ReadInfo_DenpyouReadData(.Str_DenpyoReadStructureInformationFolder, ClsLoc_Read, False, False) = False _
                            OrElse ClsLoc_Read.Cls_Csv_Info Is Nothing Then
                        ClsLoc_Read = DirectCast(.Cls_Read_InitFileInfo.Clone, NSD_Denpyo_ReadData_Info)
                    End If
                    .Cls_Read_FileInfo = ClsLoc_Read
                End With
                ' Runs once both infos of this kind are set.
                Call SetReadDataLayoutInfo(ClsDKind)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>伝票の入力項目の一覧（名称は項目の説明から、ヘッダー・明細の別は入力先のテーブルから）</summary>
    Private Function GetDenpyouItemList(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo) As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Dim ClsRet As New List(Of NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)
        ' A kind with no text boxes gets an empty array, so it offers no items.
        If ClsVal_DKind.Cls_TextBoxList Is Nothing Then Return ClsRet.ToArray
        For Each ClsTxt As NSDTextBox In ClsVal_DKind.Cls_TextBoxList
            ' The ID is the item's 0-based place in the returned list, which follows
            ' Cls_TextBoxList.
            Dim ClsItem As New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item With {.IntCls_ID = ClsRet.Count}
            ' InitControl_OneTextBoxItem makes the message "<項目名>の表示。".
            ClsItem.Name = If(ClsTxt.InputCustomMsg, "").Replace("の表示。", "")
            If ClsItem.Name = "" AndAlso ClsTxt.SetLabel IsNot Nothing Then ClsItem.Name = ClsTxt.SetLabel.Text
            ' When neither the message nor the label gives a name, the item gets a 1-based
            ' fallback. For example, the third item becomes 項目3.
            If ClsItem.Name = "" Then ClsItem.Name = "項目" & (ClsRet.Count + 1).ToString
            ' Each item names its box as the readers find it: a line box by its column in
            ' Int_MeisaiTextIndexList (as GetMeisaiIndex maps it), a header or footer box by its
            ' place in Int_HeaderTextCtrlIndexList / Int_FooterTextCtrlIndexList. A box in none
            ' of them (the slip number, the customer boxes) is not offered.
            Dim IntBox As Integer = Array.IndexOf(ClsVal_DKind.Cls_TextBox, ClsTxt)
            Dim IntAt As Integer = -1
            ' The places the lists leave unfilled hold 0, the slip number's box.
            If IntBox <> ClsVal_DKind.IntCls_JisyaDenpyouNo_TextBoxIndex Then
                ' A header hit keeps the default HeaderStyle, and IntAt becomes its place in the
                ' header list.
                If ClsVal_DKind.Int_HeaderTextCtrlIndexList IsNot Nothing Then IntAt = Array.IndexOf(ClsVal_DKind.Int_HeaderTextCtrlIndexList, IntBox)
                If IntAt = -1 AndAlso ClsVal_DKind.Int_FooterTextCtrlIndexList IsNot Nothing Then
                    IntAt = Array.IndexOf(ClsVal_DKind.Int_FooterTextCtrlIndexList, IntBox)
                    If IntAt <> -1 Then ClsItem.HeaderStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                End If
            End If
            ' The loop checks every cell with columns outermost, so a box found in several columns
            ' ends on the largest of them.
            If IntAt = -1 AndAlso ClsVal_DKind.Int_MeisaiTextIndexList IsNot Nothing Then
                For IntCol As Integer = 0 To ClsVal_DKind.Int_MeisaiTextIndexList.GetLength(1) - 1
                    For IntRow As Integer = 0 To ClsVal_DKind.Int_MeisaiTextIndexList.GetLength(0) - 1
                        If ClsVal_DKind.Int_MeisaiTextIndexList(IntRow, IntCol) = IntBox Then IntAt = IntCol
                    Next
                Next
                If IntAt <> -1 Then
                    ClsItem.HeaderStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                    Dim IntCol As Integer = IntAt
                    ' The loop walks downward, so the smallest list index that GetMeisaiIndex maps
                    ' to this column wins. If none maps to it, IntAt stays the column itself.
                    For IntIndex As Integer = ClsVal_DKind.Int_MeisaiTextIndexList.GetLength(1) - 1 To 0 Step -1
                        If GetMeisaiIndex(ClsVal_DKind, IntIndex) = IntCol Then IntAt = IntIndex
                    Next
                End If
            End If
            ' A box found in no list is kept as an item but never shown.
            If IntAt = -1 Then ClsItem.DispStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect
            ' Items that were not found store index 0 instead of -1.
            ClsItem.HeaderStyleCtrlIndex = Math.Max(IntAt, 0)
            ' 見本データ：項目名と行番号（\NO）
            ClsItem.SampleData = ClsItem.Name & "\NO"
            ClsRet.Add(ClsItem)
        Next
        Return ClsRet.ToArray
    End Function

End Class
