' Builds the grid setup and the selected slip-item data for the read-data style settings dialog.
' GetEditGridInfo chooses one, two or three DataGridViews, from either the CSV set or the record
' set, plus their item lists, based on the layout radio buttons. Set_All_DenpyouData_SelectedItem
' copies five selected-item arrays from the read-data info into form fields and into a five-slot
' list. DenpyouData_SelectedItemAll_Disposed clears that list and those arrays, either all at once
' or for one section, and ReSet_All_DenpyouData_SelectedItem runs the clear before the copy. The
' Disposed handler releases labels, a font, event handlers and these arrays, and the CSV browse
' button passes a chosen path to Read_CSVFile.
Imports NSDC_Customer.NSDC_CommonClass
Imports NSDG_Goods.NSDG_CommonClass
Imports NSDD_Ctrl.NSDD_ControlInfo.NSD_PG_CtrlInfo
Imports NSDD_Ctrl.NSDD_DrawControlCtrl

Partial Public Class Dialog_SettingReadDataStyle

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills a grid-info object from the current radio-button state. It sets the upper bound, then
    ''' sizes the arrays to that bound, then assigns the grids, then assigns the split positions and
    ''' item lists. Any exception is swallowed, so the caller can receive an object that is only
    ''' partly filled.
    ''' </summary>
    Private Sub GetEditGridInfo(ByRef Ref_GridInfo As CYRIBEX_PG_EditGridInfo)
        ' Nothing in this method changes this flag from True, so the second Select Case branch
        ' below matches whenever the CSV file style is not checked.
        Dim BlnLoc_GetCSV As Boolean = True

        Try
            ' The parameter is ByRef, so when the caller passes Nothing, the caller's own variable
            ' receives this new instance.
            If Ref_GridInfo Is Nothing Then Ref_GridInfo = New CYRIBEX_PG_EditGridInfo

            ' The three layout buttons are tested in a fixed order: style 1 first, then style 2,
            ' then everything else. The same order is repeated in the grid and split-position
            ' blocks, so the three blocks always agree on how many slots are filled.
            With Ref_GridInfo
                '' グリッドの個数を設定する
                '' ヘッダー・フッダー付き明細にチェックされていれば 明細　3
                If Me.RB_HeaderMeisaiStyle1.Checked Then

                    ' Int_DimMax is the upper array bound, not a count: 0 gives one slot, used for
                    ' the undivided layout.
                    .Int_DimMax = 0

                ElseIf Me.RB_HeaderMeisaiStyle2.Checked Then

                    ' A bound of 1 gives two slots, one for the header and one for the detail
                    ' lines.
                    .Int_DimMax = 1

                Else
                    ' A bound of 2 gives three slots, for header, detail lines and footer.
                    .Int_DimMax = 2

                End If

                ' ReDim without Preserve makes new arrays on every call, so grids or lists left
                ' from an earlier call are dropped. For example, with style 2 the bound is 1, and
                ' each array gets indexes 0 and 1.
                ReDim .Cls_DGV(.Int_DimMax)
                ReDim .Int_SetIndex(.Int_DimMax)
                ReDim .Cls_ItemList(.Int_DimMax)
                ReDim .Cls_DItemList(.Int_DimMax)

                '' 用紙種別
                Select Case True
                    ' Select Case True runs the first Case whose expression is True. The CSV grids
                    ' are chosen only when file style 1 is checked.
                    Case Me.RB_FileStyle1.Checked '' CSV
                        If Me.RB_HeaderMeisaiStyle1.Checked Then
                            .Cls_DGV(0) = Me.DGV_CSV_1

                        ElseIf Me.RB_HeaderMeisaiStyle2.Checked Then
                            .Cls_DGV(0) = Me.DGV_CSV_2_Header
                            .Cls_DGV(1) = Me.DGV_CSV_2_Meisai

                        Else
                            .Cls_DGV(0) = Me.DGV_CSV_2_Header
                            .Cls_DGV(1) = Me.DGV_CSV_2_Meisai
                            .Cls_DGV(2) = Me.DGV_CSV_2_Footer

                        End If

                    ' Because BlnLoc_GetCSV is always True here, this Case acts as an Else: any
                    ' selection other than file style 1 gets the record-layout grids.
                    Case BlnLoc_GetCSV '' Recode
                        If Me.RB_HeaderMeisaiStyle1.Checked Then
                            .Cls_DGV(0) = Me.DGV_Recode_1

                        ElseIf Me.RB_HeaderMeisaiStyle2.Checked Then
                            .Cls_DGV(0) = Me.DGV_Recode_2_Header
                            .Cls_DGV(1) = Me.DGV_Recode_2_Meisai

                        Else
                            .Cls_DGV(0) = Me.DGV_Recode_2_Header
                            .Cls_DGV(1) = Me.DGV_Recode_2_Meisai
                            .Cls_DGV(2) = Me.DGV_Recode_2_Footer

                        End If

                End Select

                '' 共通設定
                If Me.RB_HeaderMeisaiStyle1.Checked Then        '' 非分割
                    ' Each Int_SetIndex entry holds a split-position value that goes with the grid
                    ' in the same slot. The undivided layout uses 0 and the whole-slip item list.
                    .Int_SetIndex(0) = 0                            '' データ区切り位置(ヘッダー)
                    .Cls_DItemList(0) = Me.Cls_DenpyouData_ItemInfo

                ElseIf Me.RB_HeaderMeisaiStyle2.Checked Then    '' ヘッダー・明細
                    ' In the header/detail layout, slot 0 takes value 1 with the shared
                    ' header-footer item list, and slot 1 takes value 3 with the detail list.
                    .Int_SetIndex(0) = 1                            '' データ区切り位置(ヘッダー)
                    .Cls_DItemList(0) = Me.Cls_DenpyouData_HeaderFooterItemInfo
                    .Int_SetIndex(1) = 3                            '' データ区切り位置(明細)
                    .Cls_DItemList(1) = Me.Cls_DenpyouData_MeisaiItemInfo

                Else                                            '' ヘッダー・明細・フッダー
                    ' In the three-part layout, the values are 2, 3 and 4 for header, detail and
                    ' footer. Value 3 with the detail list is shared with the two-part layout, so
                    ' detail settings line up between the two.
                    .Int_SetIndex(0) = 2                            '' データ区切り位置(ヘッダー)
                    .Cls_DItemList(0) = Me.Cls_DenpyouData_HeaderItemInfo
                    .Int_SetIndex(1) = 3                            '' データ区切り位置(明細)
                    .Cls_DItemList(1) = Me.Cls_DenpyouData_MeisaiItemInfo
                    .Int_SetIndex(2) = 4                            '' データ区切り位置(フッダー)
                    .Cls_DItemList(2) = Me.Cls_DenpyouData_FooterItemInfo

                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>配列Cls_DenpyouData_SelectedItemInfo() の準備・再設定</summary>
    Private Sub ReSet_All_DenpyouData_SelectedItem()

        ' The order matters. Disposing with None sets Cls_DenpyouDataList to Nothing, so
        ' Set_All_DenpyouData_SelectedItem then takes its creation branch and builds a fresh list.
        Try
            '' データのクリア
            '' 選択された伝票ごとの情報をクリアする
            DenpyouData_SelectedItemAll_Disposed(NSD_DenpyoDataInfo.NSDReadData_Type.None)

            '' 選択された伝票ごとの情報を再設定する
            Set_All_DenpyouData_SelectedItem()

        Catch ex As Exception

        End Try
    End Sub

    '' <summary>配列Cls_DenpyouData_SelectedItemInfo() の設定</summary>
    Private Sub Set_All_DenpyouData_SelectedItem()

        ' Copies each selected-item array from the CSV read info into this form's matching field
        ' and appends the field to the list. The list ends up with five positions: 0 whole slip, 1
        ' header-footer, 2 header, 3 detail, 4 footer.
        Try
            '' 伝票単位にデータを作成する
            If Me.Cls_DenpyouDataList Is Nothing Then
                ' A new ArrayList is made only when none exists. This is the branch reached after
                ' ReSet_All_DenpyouData_SelectedItem has cleared everything.
                Me.Cls_DenpyouDataList = New ArrayList
            Else
                Me.Cls_DenpyouDataList.Clear()
                Me.Cls_DenpyouDataList = Nothing
            End If

            ' The five Add calls below are unconditional, so each position in the list stays tied
            ' to one section even when a source array is missing.
            With Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info
                ' When the source array is Nothing, the field keeps its current value and that
                ' value is still added. After a full reset, that value is Nothing, which an
                ' ArrayList accepts.
                If .Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then _
                  Me.Cls_DenpyouData_SelectedItemInfo = CType(.Cls_DenpyouData_SelectedItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                ' Position 0 holds the whole-slip array. DenpyouData_SelectedItemAll_Disposed uses
                ' the integer value of a read-data type as the index into this list.
                Me.Cls_DenpyouDataList.Add(Me.Cls_DenpyouData_SelectedItemInfo)

                If .Cls_DenpyouData_SelectedHeaderFooterItemInfo IsNot Nothing Then _
                 Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo = CType(.Cls_DenpyouData_SelectedHeaderFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                Me.Cls_DenpyouDataList.Add(Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo)

                If .Cls_DenpyouData_SelectedHeaderItemInfo IsNot Nothing Then _
                 Me.Cls_DenpyouData_SelectedHeaderItemInfo = CType(.Cls_DenpyouData_SelectedHeaderItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                Me.Cls_DenpyouDataList.Add(Me.Cls_DenpyouData_SelectedHeaderItemInfo)

                If .Cls_DenpyouData_SelectedMeisaiItemInfo IsNot Nothing Then _
                 Me.Cls_DenpyouData_SelectedMeisaiItemInfo = CType(.Cls_DenpyouData_SelectedMeisaiItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                Me.Cls_DenpyouDataList.Add(Me.Cls_DenpyouData_SelectedMeisaiItemInfo)

                If .Cls_DenpyouData_SelectedFooterItemInfo IsNot Nothing Then _
                 Me.Cls_DenpyouData_SelectedFooterItemInfo = CType(.Cls_DenpyouData_SelectedFooterItemInfo.Clone(), NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
                Me.Cls_DenpyouDataList.Add(Me.Cls_DenpyouData_SelectedFooterItemInfo)

            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>伝票種類から伝票ヘッダー区分値を取得する
    ''' </summary>
    Public Function Get_DenpyouHeaderKind(ByVal IntVal_Kind As NSD_DenpyoDataInfo.NSD_DENPYOU_KIND) As NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND
        ' The function's return variable starts as D_Unknown. Any slip kind not listed below, or
        ' an exception inside the Try, returns D_Unknown.
        Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Unknown

        Try
            ' Several slip kinds collapse onto one header kind. For example, D_Sports, D_Sports1
            ' and D_Sports2 all return D_Sports.
            Select Case IntVal_Kind
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02

                ' All of these department-store line variants share the D_Hyakaten01 header kind,
                ' the same one D_Hyakaten_01 gets. For example, D_Hyakaten_Itaku_6Line returns
                ' D_Hyakaten01.
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_6Line, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_6Line, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_6Line, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Tegaki6Line
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01

                ' D_Hyakaten_Type2 shares the second department-store header kind with
                ' D_Hyakaten_02.
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Type2
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports1, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports2
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports

                ' Every turnaround variant, including the handwritten ones, maps to the single
                ' D_Turnaround header kind.
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_1, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_2, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Type, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Type_1, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Tegaki, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Tegaki_1, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_3, _
                     NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_4
                    Get_DenpyouHeaderKind = NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround

            End Select

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>Form終了前の処理</summary>
    Private Sub Dialog_SettingReadDataStyle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The flag blocks exactly one close attempt. It is reset right after cancelling, so
            ' the next close goes through unless something sets the flag again.
            If (BlnCls_NotClose = True) Then
                e.Cancel = True
                BlnCls_NotClose = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Form終了後の処理</summary>
    Private Sub Dialog_SettingReadDataStyle_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Dim IntLoc_Cnt As Integer
        Dim LblLoc_Label As NSDLabel
        Dim IntLoc_LBoundIndex As Integer
        Dim StrLoc_OtherFormInfo As NSD_PG_OtherFormRunInfo
        Dim IntLoc_PBoundIndex As Integer

        Try
            ' ヘルプラベルリストのクリア
            If Me.Cls_HelpLabelList IsNot Nothing Then
                ' Each help label is disposed one by one before the list is emptied and dropped.
                ' Clearing the list alone would leave the label controls themselves undisposed.
                For IntLoc_Cnt = 0 To Me.Cls_HelpLabelList.Count - 1
                    LblLoc_Label = CType(Me.Cls_HelpLabelList.Item(IntLoc_Cnt), NSDLabel)
                    LblLoc_Label.Dispose()
                    LblLoc_Label = Nothing
                Next
                Me.Cls_HelpLabelList.Clear()
                Me.Cls_HelpLabelList = Nothing
            End If

            ' ヘルプ表示情報のクリア
            Me.SetHelpList(False)
            ' 他Formランタイム情報のクリア
            Me.SetOtherFormInfo(False)

            '' 入力用コントロール共通クラスのクリア
            If Me.Cls_InpuCommon IsNot Nothing Then
                ' The common input helper is disposed and the reference is dropped, so later code
                ' sees Nothing rather than a disposed object.
                Me.Cls_InpuCommon.Dispose()
                Me.Cls_InpuCommon = Nothing
            End If

            ' フッター用のタブ追加
            If Me.TabControl2.TabCount = 2 Then
                ' When TabControl2 holds only two pages, the stored footer page is added back, so
                ' it belongs to the tab control again.
                Me.TabControl2.TabPages.Add(Me.Cls_FooterTabPage2)
            End If
            ' フッター用のタブ追加
            If Me.TabControl3.TabCount = 2 Then
                ' The same footer-page restore is done for TabControl3 with its own stored page.
                Me.TabControl3.TabPages.Add(Me.Cls_FooterTabPage3)
            End If

            If Me.Cls_DataGridViewComboBox IsNot Nothing Then
                ' The Tag is cleared before the reference is dropped, so the combo box no longer
                ' holds whatever object was stored in it.
                Me.Cls_DataGridViewComboBox.Tag = Nothing
                Me.Cls_DataGridViewComboBox = Nothing
            End If

            If Me.Cls_AutoCalc_ItemData IsNot Nothing Then
                Me.Cls_AutoCalc_ItemData.Dispose()
                Me.Cls_AutoCalc_ItemData = Nothing
            End If

            '' DefaultCellStyle
            If Me.Cls_DefaultCellStyle IsNot Nothing Then
                Me.Cls_DefaultCellStyle = Nothing
            End If

            '' ChangeFontStyle
            If Me.Cls_ChangeFontStyle IsNot Nothing Then
                If Me.Cls_ChangeFontStyle.Font IsNot Nothing Then
                    ' The font is disposed explicitly because a Font holds an unmanaged GDI handle
                    ' that dropping the reference would not free right away.
                    Me.Cls_ChangeFontStyle.Font.Dispose()
                    Me.Cls_ChangeFontStyle.Font = Nothing
                End If

                Me.Cls_ChangeFontStyle = Nothing
            End If

            '' パネルコントロールの配列
            If Me.Cls_P_Std IsNot Nothing Then
                ' Each slot of the panel array is set to Nothing before the array itself is
                ' dropped.
                For IntLoc_PBoundIndex = 0 To Me.Cls_P_Std.Length - 1
                    Me.Cls_P_Std(IntLoc_PBoundIndex) = Nothing
                Next
                Me.Cls_P_Std = Nothing
            End If

            '' ラベル配置ボタンを押下した時にアクティブになっているコントロールのオブジェクト.
            If Me.Txt_GroupBox IsNot Nothing Then
                ' イベント解除
                RemoveHandler Me.Txt_GroupBox.Event_TextLostFocus, AddressOf Me.TextBox_LostFocus
                ' The handlers are removed before the text box is disposed, so the text box and
                ' the other-form button no longer reference this form's methods. The button
                ' handler is looked up through the run-info object stored on the text box.
                If Me.Txt_GroupBox.SetOtherFormObject IsNot Nothing Then
                    StrLoc_OtherFormInfo = CType(Me.Txt_GroupBox.SetOtherFormObject, NSD_PG_OtherFormRunInfo)
                    If StrLoc_OtherFormInfo.Cls_Button IsNot Nothing Then
                        RemoveHandler StrLoc_OtherFormInfo.Cls_Button.Click, AddressOf Me.FromShow_Button_Click
                    End If
                End If

                ' The text box is disposed only after its handlers are detached.
                Me.Txt_GroupBox.Dispose()
                Me.Txt_GroupBox = Nothing
            End If

            '' 伝票データ
            If Me.Cls_Denpyo_ReadData_Info IsNot Nothing Then
                Me.Cls_Denpyo_ReadData_Info = Nothing
            End If

            '' 変更対象のオリジナルデータ
            If Me.Cls_DDI_ChangeInfo IsNot Nothing Then
                Me.Cls_DDI_ChangeInfo = Nothing
            End If

            '' ラベル配置用データ
            If Me.Cls_DenpyouData_ItemInfo IsNot Nothing Then
                ' The label-placement item array is emptied slot by slot, then dropped.
                For IntLoc_LBoundIndex = 0 To Me.Cls_DenpyouData_ItemInfo.Length - 1
                    Me.Cls_DenpyouData_ItemInfo(IntLoc_LBoundIndex) = Nothing
                Next
                Me.Cls_DenpyouData_ItemInfo = Nothing
            End If

            ' 伝票データ
            Me.DenpyouData_SelectedItemAll_Disposed()

        Catch ex As Exception
        End Try
    End Sub


    '' <summary>選択されたデータを破棄する(用途に応じて、全て・項目別と使い分ける)</summary>
    '' <param name="IntVal_ReadDataType"></param>
    Private Sub DenpyouData_SelectedItemAll_Disposed(Optional ByVal IntVal_ReadDataType As NSD_DenpyoDataInfo.NSDReadData_Type = NSD_DenpyoDataInfo.NSDReadData_Type.None)

        '' IntVal_ReadDataType に -1 を指定した場合はすべての情報をクリアする.

        Try
            '' リストのクリア
            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None Then
                ' With None, the whole list is emptied and set to Nothing.
                ' Set_All_DenpyouData_SelectedItem depends on this to make a new list.
                If Me.Cls_DenpyouDataList IsNot Nothing Then
                    Me.Cls_DenpyouDataList.Clear()
                    Me.Cls_DenpyouDataList = Nothing
                End If
            Else
                '' 入力伝票  1件辺りの情報に変更
                If Me.Cls_DenpyouDataList IsNot Nothing AndAlso Me.Cls_DenpyouDataList.Count > CInt(IntVal_ReadDataType) Then
                    ' For one section, only its list slot is blanked, and only if the list is long
                    ' enough. For example, if CInt(type) is 2 and the list has five entries,
                    ' position 2 becomes Nothing and the other four are kept.
                    Me.Cls_DenpyouDataList.Item(CInt(IntVal_ReadDataType)) = Nothing
                End If
            End If

            ' Each block below runs for None or for one matching type. So None clears all five
            ' arrays, while a single type clears only its own array. Type_HeaderMeisaiEqual
            ' selects the whole-slip array.
            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None OrElse _
               IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderMeisaiEqual Then
                ''--- 1レイアウト内の情報の破棄
                '' 選択されたラベル１件ずつの情報をクリアする
                Call Me.DenpyouData_SelectedItemInfo_Disposed()

            End If

            '' ヘッダーフッダー共通が選択されれば
            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None OrElse _
               IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_HeaderFooter Then
                '' 選択されたラベル１件ずつの情報をクリアする
                Call Me.DenpyouData_SelectedHeaderFooterItemInfo_Disposed()

            End If

            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None OrElse _
               IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Header Then
                '' 選択されたラベル１件ずつの情報をクリアする
                Call Me.DenpyouData_SelectedHeaderItemInfo_Disposed()

            End If

            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None OrElse _
               IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Meisai Then
                '' 選択されたラベル１件ずつの情報をクリアする
                Call Me.DenpyouData_SelectedMeisaiItemInfo_Disposed()

            End If

            If IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.None OrElse _
               IntVal_ReadDataType = NSD_DenpyoDataInfo.NSDReadData_Type.Type_Fotter Then
                '' 選択されたラベル１件ずつの情報をクリアする
                Call Me.DenpyouData_SelectedFooterItemInfo_Disposed()

            End If

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>選択されたラベル１件ずつの情報(SelectedItem)をクリアする(ラベル配置での選択された情報)</summary>
    Private Sub DenpyouData_SelectedItemInfo_Disposed()
        ' Used as the loop index over the whole-slip selected-item array.
        Dim IntLoc_DisposeIndex As Integer

        Try
            '' データのクリア
            If Me.Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                ' For each non-empty slot, the item's Data is cleared first and then the slot is
                ' set to Nothing, before the whole array is dropped. Empty slots are skipped, so a
                ' partly filled array is handled.
                For IntLoc_DisposeIndex = 0 To Me.Cls_DenpyouData_SelectedItemInfo.Length - 1
                    If Me.Cls_DenpyouData_SelectedItemInfo(IntLoc_DisposeIndex) IsNot Nothing Then
                        Me.Cls_DenpyouData_SelectedItemInfo(IntLoc_DisposeIndex).Data = Nothing
                        Me.Cls_DenpyouData_SelectedItemInfo(IntLoc_DisposeIndex) = Nothing
                    End If
                Next
                Me.Cls_DenpyouData_SelectedItemInfo = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>選択されたラベル１件ずつの情報(SelectedItem)をクリアする(ラベル配置での選択された情報)</summary>
    Private Sub DenpyouData_SelectedHeaderFooterItemInfo_Disposed()
        Dim IntLoc_DisposeIndex As Integer

        Try
            '' データのクリア
            If Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo IsNot Nothing Then
                ' Same clearing pattern as above for the header-footer array, reached through None
                ' or Type_HeaderFooter.
                For IntLoc_DisposeIndex = 0 To Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo.Length - 1
                    If Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo(IntLoc_DisposeIndex) IsNot Nothing Then
                        Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo(IntLoc_DisposeIndex).Data = Nothing
                        Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo(IntLoc_DisposeIndex) = Nothing
                    End If
                Next
                Me.Cls_DenpyouData_SelectedHeaderFooterItemInfo = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>選択されたラベル１件ずつの情報(SelectedItem)をクリアする(ラベル配置での選択された情報)</summary>
    Private Sub DenpyouData_SelectedHeaderItemInfo_Disposed()
        Dim IntLoc_DisposeIndex As Integer

        Try
            '' データのクリア
            If Me.Cls_DenpyouData_SelectedHeaderItemInfo IsNot Nothing Then
                ' Same clearing pattern for the header array, reached through None or Type_Header.
                For IntLoc_DisposeIndex = 0 To Me.Cls_DenpyouData_SelectedHeaderItemInfo.Length - 1
                    If Me.Cls_DenpyouData_SelectedHeaderItemInfo(IntLoc_DisposeIndex) IsNot Nothing Then
                        Me.Cls_DenpyouData_SelectedHeaderItemInfo(IntLoc_DisposeIndex).Data = Nothing
                        Me.Cls_DenpyouData_SelectedHeaderItemInfo(IntLoc_DisposeIndex) = Nothing
                    End If
                Next
                Me.Cls_DenpyouData_SelectedHeaderItemInfo = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>選択されたラベル１件ずつの情報(SelectedItem)をクリアする(ラベル配置での選択された情報)</summary>
    Private Sub DenpyouData_SelectedMeisaiItemInfo_Disposed()
        Dim IntLoc_DisposeIndex As Integer

        Try
            '' データのクリア
            If Me.Cls_DenpyouData_SelectedMeisaiItemInfo IsNot Nothing Then
                ' Same clearing pattern for the detail array, reached through None or Type_Meisai.
                For IntLoc_DisposeIndex = 0 To Me.Cls_DenpyouData_SelectedMeisaiItemInfo.Length - 1
                    If Me.Cls_DenpyouData_SelectedMeisaiItemInfo(IntLoc_DisposeIndex) IsNot Nothing Then
                        Me.Cls_DenpyouData_SelectedMeisaiItemInfo(IntLoc_DisposeIndex).Data = Nothing
                        Me.Cls_DenpyouData_SelectedMeisaiItemInfo(IntLoc_DisposeIndex) = Nothing
                    End If
                Next
                Me.Cls_DenpyouData_SelectedMeisaiItemInfo = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    '' <summary>選択されたラベル１件ずつの情報(SelectedItem)をクリアする(ラベル配置での選択された情報)</summary>
    Private Sub DenpyouData_SelectedFooterItemInfo_Disposed()
        Dim IntLoc_DisposeIndex As Integer

        Try
            '' データのクリア
            If Me.Cls_DenpyouData_SelectedFooterItemInfo IsNot Nothing Then
                ' Same clearing pattern for the footer array, reached through None or Type_Fotter.
                For IntLoc_DisposeIndex = 0 To Me.Cls_DenpyouData_SelectedFooterItemInfo.Length - 1
                    If Me.Cls_DenpyouData_SelectedFooterItemInfo(IntLoc_DisposeIndex) IsNot Nothing Then
                        Me.Cls_DenpyouData_SelectedFooterItemInfo(IntLoc_DisposeIndex).Data = Nothing
                        Me.Cls_DenpyouData_SelectedFooterItemInfo(IntLoc_DisposeIndex) = Nothing
                    End If
                Next
                Me.Cls_DenpyouData_SelectedFooterItemInfo = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose the input CSV file. On OK, the path goes into Txt_CsvFile and the file
    ''' is read. Cancelling leaves both the text box and the loaded data unchanged.
    ''' </summary>
    Private Sub Btn_R01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_R01.Click
        Try
            '' 入力Csv参照
            Using OfdPrm_File As New OpenFileDialog
                ' The Using block disposes the dialog when the handler finishes, whether or not a
                ' file was chosen.
                With OfdPrm_File
                    '' 選択できるファイル
                    .Filter = "Csv ファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*"

                    '' 複数選択不可
                    .Multiselect = False

                    .ReadOnlyChecked = True

                    '' ダイアログのタイトル
                    .Title = "CSVファイルを選択してください。"

                    ' The current text box path is used as the starting file name, so the dialog
                    ' opens on the previous choice.
                    .FileName = Me.Txt_CsvFile.Text

                    '' ダイアログ表示
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                        ' The text box is updated before the read, so the read step can take its
                        ' path from Txt_CsvFile.
                        Me.Txt_CsvFile.Text = .FileName

                        ' DoEvents handles pending window messages, so the form repaints after the
                        ' dialog closes and before the read starts.
                        Windows.Forms.Application.DoEvents()

                        '' 入力Csvを読み込む
                        Call Read_CSVFile()
                    End If

                End With
            End Using
        Catch ex As Exception
        End Try

    End Sub

End Class
