' Lets the user pick one or more items from a list box and appends the picks to a selection array.
' The caller sets the properties before showing the form. Load builds the list from an optional
' dummy entry, an optional data-check entry and the item info array, leaving out any name already
' in the selection array. The OK button and a double-click share one routine: it appends and
' numbers the picks, may open Dialog_ItemProperty for a single pick, and closes with OK only when
' something was appended. When HeaderStyleColor is set, the list is owner-drawn and each row is
' coloured by its header style.
Imports CYRIBEX_DenpyoDataInfo

Public Class Dialog_SelectItem
    Private IntCls_FileStyle As NSD_D_DDI_ITEM_DATA_FILE_STYLE = NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
    ''' <summary>
    ''' Source list for Load. It must be assigned before the form loads: if it is Nothing, the loop
    ''' over it throws, the Catch swallows the error, and the list holds only the dummy and
    ''' data-check entries.
    ''' </summary>
    Private Cls_DenpyouData_ItemInfo As NSD_DDI_DCI_Item() = Nothing
    ''' <summary>
    ''' Serves as both input and output. On load, names already in it are left out of the list. On
    ''' OK, the new picks are appended to it, so it grows across repeated uses of the dialog.
    ''' </summary>
    Private Cls_DenpyouData_SelectedItemInfo As NSD_DDI_DCI_Item() = Nothing
    Private StrCls_DummyName As String = Nothing
    ''' <summary>
    ''' Defaults to True, so a dummy entry named by DummyName heads the list unless the caller turns
    ''' it off.
    ''' </summary>
    Private BlnCls_DummyOk As Boolean = True
    Private StrCls_DataCheckName As String = Nothing
    Private BlnCls_CheckDispStyle As Boolean = False
    Private BlnCls_HeaderStyleColor As Boolean = False
    Private BlnCls_SetColNo As Boolean = False
    ''' <summary>
    ''' Only passed on to Dialog_ItemProperty together with SetColNo. The default of -1 reaches that
    ''' dialog unchanged when the caller never sets it.
    ''' </summary>
    Private IntCls_SetColNo As Integer = -1
    ''' <summary>
    ''' Defaults to True, so picking exactly one non-dummy item opens the item property dialog
    ''' before this one closes.
    ''' </summary>
    Private BlnCls_OkShowItemProperty As Boolean = True

    Private BlnCls_SelectOneItem As Boolean = False

    ''' <summary>
    ''' データファイル形式フラグ(プロパティ)
    ''' </summary>
    Public Property FileStyle() As NSD_D_DDI_ITEM_DATA_FILE_STYLE
        Get
            FileStyle = IntCls_FileStyle
        End Get
        Set(value As NSD_D_DDI_ITEM_DATA_FILE_STYLE)
            IntCls_FileStyle = value
        End Set
    End Property

    ''' <summary>
    ''' 伝票データ情報(項目情報)(プロパティ)
    ''' </summary>
    Public Property DenpyouDataItemInfo() As NSD_DDI_DCI_Item()
        Get
            DenpyouDataItemInfo = Cls_DenpyouData_ItemInfo
        End Get
        Set(value As NSD_DDI_DCI_Item())
            Cls_DenpyouData_ItemInfo = value
        End Set
    End Property

    ''' <summary>
    ''' 伝票データ情報(選択された項目情報の配列)(プロパティ)
    ''' </summary>
    Public Property SelectDenpyouDataItemInfo() As NSD_DDI_DCI_Item()
        Get
            SelectDenpyouDataItemInfo = Cls_DenpyouData_SelectedItemInfo
        End Get
        Set(value As NSD_DDI_DCI_Item())
            Cls_DenpyouData_SelectedItemInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ダミーの項目名(プロパティ)
    ''' </summary>
    Public Property DummyName() As String
        Get
            DummyName = StrCls_DummyName
        End Get
        Set(value As String)
            StrCls_DummyName = value
        End Set
    End Property

    ''' <summary>
    ''' ダミーの項目追加(プロパティ)
    ''' </summary>
    Public Property DummyOk() As Boolean
        Get
            DummyOk = BlnCls_DummyOk
        End Get
        Set(value As Boolean)
            BlnCls_DummyOk = value
        End Set
    End Property

    ''' <summary>
    ''' データチェック型項目の項目名(プロパティ)
    ''' </summary>
    Public Property DataCheckName() As String
        Get
            DataCheckName = StrCls_DataCheckName
        End Get
        Set(value As String)
            StrCls_DataCheckName = value
        End Set
    End Property

    ''' <summary>
    ''' 項目の表示状態による確認(プロパティ)
    ''' </summary>
    Public Property CheckDispStyle() As Boolean
        Get
            CheckDispStyle = BlnCls_CheckDispStyle
        End Get
        Set(value As Boolean)
            BlnCls_CheckDispStyle = value
        End Set
    End Property

    ''' <summary>
    ''' ヘッダースタイルによる着色の有無(プロパティ)
    ''' </summary>
    Public Property HeaderStyleColor() As Boolean
        Get
            HeaderStyleColor = BlnCls_HeaderStyleColor
        End Get
        Set(value As Boolean)
            BlnCls_HeaderStyleColor = value
        End Set
    End Property

    ''' <summary>
    ''' データファイルの列番号の設定の有無(プロパティ)
    ''' </summary>
    Public Property SetColNo() As Boolean
        Get
            SetColNo = BlnCls_SetColNo
        End Get
        Set(value As Boolean)
            BlnCls_SetColNo = value
        End Set
    End Property

    ''' <summary>
    ''' データファイルの列番号(プロパティ)
    ''' </summary>
    Public Property SettingColNo() As Integer
        Get
            SettingColNo = IntCls_SetColNo
        End Get
        Set(value As Integer)
            IntCls_SetColNo = value
        End Set
    End Property

    ''' <summary>
    ''' OK処理後項目プロパティ表示の有無(プロパティ)
    ''' </summary>
    Public Property OkShowItemProperty() As Boolean
        Get
            OkShowItemProperty = BlnCls_OkShowItemProperty
        End Get
        Set(value As Boolean)
            BlnCls_OkShowItemProperty = value
        End Set
    End Property

    ''' <summary>
    ''' is select on item
    ''' </summary>
    ''' <returns>this select on item</returns>
    Public Property SelectOneItem() As Boolean
        Get
            SelectOneItem = BlnCls_SelectOneItem
        End Get
        Set(value As Boolean)
            BlnCls_SelectOneItem = value
        End Set
    End Property

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    Private Sub Dialog_SelectItem_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' The order of adds fixes the list order: the dummy entry first, then the data-check
            ' entry, then the item info entries in array order.
            With Me.LB_Item
                .Items.Clear()
                .DisplayMember = "Name"
                ' OwnerDrawFixed routes painting through LB_Item_DrawItem. In Normal mode that
                ' handler is not used, and the DisplayMember "Name" supplies the text.
                If BlnCls_HeaderStyleColor Then
                    .DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
                Else
                    .DrawMode = Windows.Forms.DrawMode.Normal
                End If

                If BlnCls_DummyOk Then
                    Dim Dmy As New NSD_DDI_DCI_Item
                    With Dmy
                        .ItemDataStyle = NSD_D_DDI_ITEM_DATA_STYLE.Style_Dummy
                        .Name = StrCls_DummyName
                    End With
                    .Items.Add(Dmy)
                End If

                Dim BlnAddOk As Boolean = False
                ' The data-check entry is offered only once. If an item with the same name is
                ' already in the selection array, it is not added again.
                If Not String.IsNullOrEmpty(StrCls_DataCheckName) Then
                    BlnAddOk = True
                    If Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                        For intCntF As Integer = 0 To Cls_DenpyouData_SelectedItemInfo.Length - 1
                            If StrCls_DataCheckName = Cls_DenpyouData_SelectedItemInfo(intCntF).Name Then
                                BlnAddOk = False
                                Exit For
                            End If
                        Next
                    End If

                    If BlnAddOk Then
                        Dim DataCheck As New NSD_DDI_DCI_Item
                        With DataCheck
                            .ItemDataStyle = NSD_D_DDI_ITEM_DATA_STYLE.Style_DataCheck
                            .Name = StrCls_DataCheckName
                        End With
                        .Items.Add(DataCheck)
                    End If
                End If

                For intCntF As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1
                    If BlnCls_CheckDispStyle Then
                        ' With CheckDispStyle on, only items marked Style_NotDispPerfect are
                        ' hidden. Every other display style is still listed.
                        Select Case Cls_DenpyouData_ItemInfo(intCntF).DispStyle
                            Case NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect
                                Continue For
                        End Select
                    End If
                    BlnAddOk = True
                    ' Example: if the selection array holds "A" and the item info array holds "A",
                    ' "B", "C", only "B" and "C" are listed.
                    If Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                        For intCntD As Integer = 0 To Cls_DenpyouData_SelectedItemInfo.Length - 1
                            If Cls_DenpyouData_ItemInfo(intCntF).Name = Cls_DenpyouData_SelectedItemInfo(intCntD).Name Then
                                BlnAddOk = False
                                Exit For
                            End If
                        Next
                    End If

                    If BlnAddOk Then
                        Dim idx As Integer = .Items.Add(Cls_DenpyouData_ItemInfo(intCntF))
                    End If
                Next

                ' Only the single-selection mode is forced here. Otherwise the list keeps the
                ' selection mode it was designed with.
                If BlnCls_SelectOneItem Then
                    .SelectionMode = Windows.Forms.SelectionMode.One
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' フォーム廃棄処理
    ''' </summary>
    Private Sub Dialog_SelectItem_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        Try
            ' The properties hand out these same array objects. A caller that still holds the
            ' array from SelectDenpyouDataItemInfo will see its elements set to Nothing here, so
            ' it must read the items out before the dialog is disposed.
            If Cls_DenpyouData_ItemInfo IsNot Nothing Then
                For intCntF As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1
                    Cls_DenpyouData_ItemInfo(intCntF) = Nothing
                Next
                Cls_DenpyouData_ItemInfo = Nothing
            End If
            If Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                For intCntF As Integer = 0 To Cls_DenpyouData_SelectedItemInfo.Length - 1
                    Cls_DenpyouData_SelectedItemInfo(intCntF) = Nothing
                Next
                Cls_DenpyouData_SelectedItemInfo = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ＯＫボタンクリック時処理
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ＯＫボタンクリック時処理(呼び出し処理)
    ''' </summary>
    Private Sub OK_Button_Click_Sub()
        Dim BlnSelectOk As Boolean = False
        Try
            Dim SelIdx As Integer = 0
            Dim SelCnt As Integer = 0
            With LB_Item
                ' Each pass grows the selection array by one. SelIdx is the current length, or 0
                ' when the array is Nothing, so ReDim Preserve to SelIdx adds exactly one slot.
                ' Example: with 2 entries already present and 3 picks, the picks land at 2, 3 and
                ' 4, and each IntCls_DataStateNo is set to that same position.
                For intCntF As Integer = 0 To .SelectedItems.Count - 1
                    If Cls_DenpyouData_SelectedItemInfo IsNot Nothing Then
                        SelIdx = Cls_DenpyouData_SelectedItemInfo.Length
                    End If
                    ReDim Preserve Cls_DenpyouData_SelectedItemInfo(SelIdx)
                    Cls_DenpyouData_SelectedItemInfo(SelIdx) = .SelectedItems(intCntF)
                    Cls_DenpyouData_SelectedItemInfo(SelIdx).IntCls_DataStateNo = SelIdx
                    SelCnt += 1
                Next
            End With
            BlnSelectOk = (SelCnt > 0)
            If BlnCls_OkShowItemProperty Then
                ' The AndAlso guard means the array is indexed only when exactly one item was
                ' appended. SelIdx then points at that item. The item is skipped when its name
                ' equals DummyName, which is how the dummy entry avoids the property dialog.
                If SelCnt = 1 AndAlso Not Cls_DenpyouData_SelectedItemInfo(SelIdx).StrCls_Name = StrCls_DummyName Then
                    Using ItemProperty As New Dialog_ItemProperty
                        With ItemProperty
                            .FileStyle = IntCls_FileStyle
                            ' CSV files set OtherItem on the property dialog, while record files
                            ' leave it at that dialog's own default.
                            Select Case .FileStyle
                                Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
                                    .OtherItem = True
                                Case NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_Recode
                            End Select
                            .DenpyouDataItemInfo = DenpyouDataItemInfo
                            .DataItemInfo = Cls_DenpyouData_SelectedItemInfo(SelIdx)
                            ' CancelEnabled is False and the result of ShowDialog is not checked.
                            ' Whatever the outcome, the pick remains in the selection array and
                            ' this dialog goes on to close with OK.
                            .StartCheckDataCheck = True
                            .CancelEnabled = False
                            .SetColNo = SetColNo
                            .SettingColNo = SettingColNo
                            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                            End If
                        End With
                    End Using
                End If
            End If
        Catch ex As Exception

        End Try

        ' The dialog closes with OK only when at least one item was appended. Otherwise it stays
        ' open.
        If BlnSelectOk Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' キャンセルボタンクリック時処理
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The selection array is left as it is, so picks appended by earlier OK presses stay in
        ' it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' 項目リストの描画
    ''' </summary>
    Private Sub LB_Item_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LB_Item.DrawItem
        Try
            ' An Index of -1 is raised when the list has no items to paint, so there is nothing to
            ' draw.
            If e.Index = -1 Then
                Exit Sub
            End If
            e.DrawBackground()

            If ((e.State And DrawItemState.Selected) = 0) Then
                Dim Item As NSD_DDI_DCI_Item = Me.LB_Item.Items(e.Index)
                Dim HItemBC As Color
                ' A header style outside these three cases leaves HItemBC at its default empty,
                ' fully transparent colour. The fill then changes nothing, and the standard
                ' background from DrawBackground shows through.
                Select Case Item.HeaderStyle
                    Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                        HItemBC = ClsPub_BackColor_Header
                    Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                        HItemBC = ClsPub_BackColor_Meisai
                    Case NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                        HItemBC = ClsPub_BackColor_Footer
                End Select

                Using BB As New SolidBrush(HItemBC)
                    e.Graphics.FillRectangle(BB, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End Using
            End If

            If ((e.State And DrawItemState.Selected) <> 0) Then
                e.Graphics.FillRectangle(brush:=System.Drawing.SystemBrushes.Highlight, rect:=New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                ' Name is read through late binding on the list entry. Selected rows always use
                ' the system highlight colours, whatever their header style.
                e.Graphics.DrawString(DirectCast(sender, ListBox).Items(e.Index).Name, e.Font, System.Drawing.SystemBrushes.HighlightText, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            Else
                ' The brush follows the list's current ForeColor and is disposed in the Finally
                ' block, even when DrawString fails.
                Dim GB As Brush = New SolidBrush(DirectCast(sender, ListBox).ForeColor)
                Try
                    e.Graphics.DrawString(DirectCast(sender, ListBox).Items(e.Index).Name, e.Font, GB, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                Catch ex As Exception

                Finally
                    GB.Dispose()
                    GB = Nothing
                End Try
            End If
            e.DrawFocusRectangle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ダブルクリック時処理
    ''' </summary>
    Private Sub LB_Item_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LB_Item.MouseDoubleClick
        Try
            ' A double-click is handled like the OK button. If nothing is selected, nothing is
            ' appended and the dialog stays open.
            OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 項目選択変更時処理
    ''' </summary>
    Private Sub LB_Item_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LB_Item.SelectedIndexChanged
        Try
            ' OK can be pressed only while at least one list entry is selected, so the OK button
            ' alone cannot run the append routine with an empty selection.
            OK_Button.Enabled = If(LB_Item.SelectedIndex = -1, False, True)
        Catch ex As Exception

        End Try
    End Sub
End Class
