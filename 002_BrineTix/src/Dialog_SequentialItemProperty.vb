' A dialog for editing the extraction settings of one slip item: which digits to take, zero
' suppression, value conversion, and how many line breaks go before the item. The caller sets
' DataItemInfo and DenpyouDataItemInfo before showing the form. Load clones the item for display,
' builds an ID-sorted list of all items, and calls SetCtrl(True) to fill and size the controls. OK
' runs SetCtrl(False), which writes the control values straight into the object passed in
' DataItemInfo, then closes with DialogResult.OK. Cancel closes without writing, so the caller's
' object stays unchanged.
Option Explicit On
Option Strict On

Public Class Dialog_SequentialItemProperty
#Region "メンバー"
    ''' <summary>
    ''' Stays CSV unless the caller assigns FileStyle before showing the dialog.
    ''' </summary>
    Private IntCls_FileStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE.Style_CSV
    ''' <summary>
    ''' Every item of the slip. Load reads its Length, so it must be assigned before the form is
    ''' shown.
    ''' </summary>
    Private Cls_DenpyouData_ItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing '伝票の項目チェックに使用する
    ''' <summary>
    ''' Rebuilt on each Load from Cls_DenpyouData_ItemInfo, then cleared and released in FormClosed.
    ''' </summary>
    Private Cls_ItemList As ArrayList = Nothing '順序番号ソートに使用するArrayList
    ''' <summary>
    ''' The caller's own object. Export in SetCtrl assigns the edited values into this same
    ''' instance, so the caller sees them through DataItemInfo after OK.
    ''' </summary>
    Private Cls_SelectedItemInfo As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing '画面表示情報
    ''' <summary>
    ''' A clone taken in Load and read during import for the title, the data-style layout switch and
    ''' the digit count. Nothing writes edits back into it.
    ''' </summary>
    Private Cls_SelectedItemInfoTmp As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing '画面表示情報（設定ファイル用）
    Private BlnCls_SetColNo As Boolean = False 'カラム番号使用時はTrue
    Private IntCls_SetColNo As Integer = -1 'カラム番号
    ''' <summary>
    ''' Pixel top applied to the P_Data panel during import. The client height is derived from it.
    ''' </summary>
    Private IntCls_Top As Integer = 12 '上ガイド
    ''' <summary>
    ''' Copied to Cancel_Button.Enabled once, at the end of Load. Changing CancelEnabled after the
    ''' form has loaded does not affect the button.
    ''' </summary>
    Private BlnCls_CancelEnabled As Boolean = True 'キャンセルボタン操作可能フラグ

#End Region

#Region "ボタンイベント"
    'OKボタン
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any exception from the sub is discarded here, so the click never raises one to the
        ' caller.
        Try

            OK_Button_Click_Sub()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub OK_Button_Click_Sub()
        ' SetCtrl catches its own exceptions. The dialog therefore still closes with OK if a
        ' control read fails partway, and fields assigned before the failure keep their new
        ' values.
        Try
            'コントロール設定export
            SetCtrl(False)
            ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    'キャンセル
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Cancel_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Cancel_Button_Click_Sub()
        ' The selected item is not touched on this path, so the caller's object keeps its values
        ' from before the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

#End Region

#Region "プロパティ"
    Public Property FileStyle() As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE
        Get
            Return IntCls_FileStyle
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_FILE_STYLE)
            IntCls_FileStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Must be non-null before the form is shown, because Load iterates it.
    ''' </summary>
    Public Property DenpyouDataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get
            Return Cls_DenpyouData_ItemInfo
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
            Cls_DenpyouData_ItemInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form is shown, because Load calls Clone on it. After OK, the same
    ''' reference carries the edited settings.
    ''' </summary>
    Public Property DataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item
        Get
            Return Cls_SelectedItemInfo
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

            Cls_SelectedItemInfo = value

        End Set
    End Property

    ''' <summary>
    ''' Read only once, at the end of Load.
    ''' </summary>
    Public Property CancelEnabled() As Boolean
        Get
            Return BlnCls_CancelEnabled
        End Get
        Set(ByVal value As Boolean)
            BlnCls_CancelEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned as given. No code in this form reads it.
    ''' </summary>
    Public Property SetColNo() As Boolean
        Get
            Return BlnCls_SetColNo
        End Get
        Set(ByVal value As Boolean)
            BlnCls_SetColNo = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to -1 and is stored and returned unchanged by this form.
    ''' </summary>
    Public Property SettingColNo() As Integer
        Get
            Return IntCls_SetColNo
        End Get
        Set(ByVal value As Integer)
            IntCls_SetColNo = value
        End Set
    End Property
#End Region

#Region "イベント"
    'ロード時
    Private Sub Dialog_ItemProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim i As Integer

            ' Building the display from a copy means the caller's object changes only when OK
            ' exports.
            Cls_SelectedItemInfoTmp = DirectCast(Cls_SelectedItemInfo.Clone, NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

            Me.Text = "[" & Cls_SelectedItemInfoTmp.Name & "]のプロパティ"

            'ArrayListのクリア
            If Cls_ItemList IsNot Nothing Then
                Cls_ItemList.Clear()
            Else
                Cls_ItemList = New ArrayList
            End If

            'ArrayListに値を代入
            For i = 0 To Cls_DenpyouData_ItemInfo.Length - 1
                'ID
                Dim Item_SortData As New CYRIBEXSort.Item_StringSort(Cls_DenpyouData_ItemInfo(i).IntCls_ID.ToString.PadLeft(5, "0"c), Cls_DenpyouData_ItemInfo(i))
                ' The sort key is the ID left-padded with zeros to five characters, so string
                ' order matches numeric order. For example, 42 becomes "00042" and sorts before
                ' "00123", while "42" would sort after "123". PadLeft never truncates, so the two
                ' orders agree only for IDs up to 99999.
                Cls_ItemList.Add(Item_SortData)
            Next

            'ソート
            Using Cls_Sort As New NSDSort.NSDArrayListDataSort
                With Cls_Sort
                    .List = Cls_ItemList
                    ' Sorts Cls_ItemList in place by the padded ID key stored in each entry.
                    .ShellSort_ItemStringSort()
                End With
            End Using


            'コントロールの設定
            SetCtrl(True)

            'キャンセルボタンの操作ができるのかを設定
            Cancel_Button.Enabled = Me.BlnCls_CancelEnabled

        Catch ex As Exception

        End Try
    End Sub

    'フォームクローズ時
    Private Sub Dialog_ItemProperty_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' Clearing and dropping the list lets a later Load start from a fresh ArrayList.
            If Cls_ItemList IsNot Nothing Then
                Cls_ItemList.Clear()
                Cls_ItemList = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "関数"
    '************************************************************************************************
    '機能    : コントロールに値を設定・取得
    '************************************************************************************************
    Private Sub SetCtrl(ByVal BlnVal_Set As Boolean)
        ' The flag selects the direction. True fills the controls from the item, and False copies
        ' them back. Import must run before export, because the combo boxes are populated only in
        ' the import branch.
        Try

            If BlnVal_Set = False Then
                '---------------------------------------------------------------------------
                'Export
                '---------------------------------------------------------------------------
                Using Cls_cmnItem As New NSDClass.NSD_CommonItemData
                    ' Each combo's items were built during import, pairing a label with its enum
                    ' value. The value read from the selected entry is cast back to the matching
                    ' enum.
                    Cls_SelectedItemInfo.GetNoStyle = CType(Cls_cmnItem.GetDataValue(Cmb_GetNoStyle), NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE)
                    Cls_SelectedItemInfo.GetNo = Convert.ToInt32(Me.NUD_GetNo.Value)
                    Cls_SelectedItemInfo.ZeroStyle = CType(Cls_cmnItem.GetDataValue(Cmb_ZeroStyle), NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE)
                    Cls_SelectedItemInfo.GetDataStyle = CType(Cls_cmnItem.GetDataValue(Cmb_GetDataStyle), NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE)
                    ' The spinner's value becomes the number of line breaks added before this
                    ' item.
                    Cls_SelectedItemInfo.IntCls_AddBeforeCrLf = Convert.ToInt32(Me.NUD_AddCrLf.Value)
                End Using

            ElseIf BlnVal_Set = True Then
                '---------------------------------------------------------------------------
                'Import
                '---------------------------------------------------------------------------

                Dim Top As Integer = 0

                'データ設定
                Select Case Cls_SelectedItemInfoTmp.IntCls_ItemDataStyle

                    ' Case Else is the only branch, so every item data style gets the same layout.
                    Case Else
                        Top = IntCls_Top
                        With Me.P_Data
                            .Top = Top
                            .Enabled = True
                            .Visible = True
                            Dim Cls_S_ClientSize As System.Drawing.Size
                            Cls_S_ClientSize = Me.ClientSize
                            ' Height is the panel bottom plus a 45-pixel margin. For example, Top
                            ' 12 and a panel height of 200 give a client height of 257.
                            Cls_S_ClientSize.Height = .Top + .Height + 45
                            Me.ClientSize = New System.Drawing.Size(Cls_S_ClientSize.Width, Cls_S_ClientSize.Height)
                        End With
                End Select

                '-------------------------------------------------------------------------------
                ' 取得桁スタイル（Cmb_GetNoStyle）
                '-------------------------------------------------------------------------------
                Dim j As Integer = 0
                ' IntLoop walks the Select Case numbers in order until Case Else exits the loop,
                ' so each entry's combo index equals its case number. j stays 0 when no style
                ' matches, which selects the first entry.
                Dim IntLoop As Integer = 0
                With Cmb_GetNoStyle
                    .Items.Clear()
                    IntLoop = 0
                    j = 0
                    Do
                        Dim StrName As String = Nothing
                        Dim EumGetNoStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE
                        Select Case IntLoop
                            Case 0
                                StrName = "内容を全て取得"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AllGet
                            Case 1
                                StrName = "先頭から指定桁取得"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectNo
                            Case 2
                                StrName = "後方から指定桁取得"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectNo
                            Case 3
                                StrName = "先頭から指定桁を除いた値を取得"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectCutNo
                            Case 4
                                StrName = "後方から指定桁を除いた値を取得"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_AfterSelectCutNo
                            Case 5
                                StrName = "先頭から指定桁で改行追加"
                                EumGetNoStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_NO_STYLE.Style_BeforeSelectAddCrlf
                            Case Else
                                Exit Do
                        End Select
                        ' Items.Add returns the index of the new entry. The match test records it
                        ' as the index to select.
                        Dim k As Integer = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrName, EumGetNoStyle))
                        ' The comparison uses the caller's item, while the digit count below comes
                        ' from the clone.
                        If Cls_SelectedItemInfo.GetNoStyle = EumGetNoStyle Then
                            j = k
                        End If
                        IntLoop = IntLoop + 1
                    Loop
                    ' SelectedIndexChanged fires only when the index actually changes. The
                    ' explicit call at the end of import sets the enable state in every case.
                    .SelectedIndex = j
                End With

                '取得桁
                Me.NUD_GetNo.Value = CDec(Cls_SelectedItemInfoTmp.GetNo)

                '-------------------------------------------------------------------------------
                ' ゼロサプレス（Cmb_ZeroStyle）
                '-------------------------------------------------------------------------------
                With Cmb_ZeroStyle
                    .Items.Clear()
                    IntLoop = 0
                    ' The same build pattern applies to zero suppression, with case numbers 0 to 3
                    ' mapping directly to combo indices.
                    j = 0
                    Do
                        Dim StrName As String = Nothing
                        Dim EumZeroStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE
                        Select Case IntLoop
                            Case 0
                                StrName = "ゼロサプレスなし"
                                EumZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_NoChange
                            Case 1
                                StrName = "ゼロサプレスあり"
                                EumZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress
                            Case 2
                                StrName = "ゼロサプレスあり(全てゼロはデータなし)"
                                EumZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppress2
                            Case 3
                                StrName = "ゼロサプレスあり(スペースで変換)"
                                EumZeroStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_ZERO_STYLE.Style_ZeroSuppressSpace
                            Case Else
                                Exit Do
                        End Select
                        Dim k As Integer = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrName, EumZeroStyle))
                        ' This reads the IntCls_ZeroStyle field directly, while export assigns
                        ' through the ZeroStyle property.
                        If Cls_SelectedItemInfo.IntCls_ZeroStyle = EumZeroStyle Then
                            j = k
                        End If
                        IntLoop = IntLoop + 1
                    Loop
                    .SelectedIndex = j
                End With

                '-------------------------------------------------------------------------------
                ' 変換スタイル（Cmb_GetDataStyle）
                '-------------------------------------------------------------------------------
                With Cmb_GetDataStyle
                    .Items.Clear()
                    IntLoop = 0
                    ' The conversion style list has fifteen entries, indices 0 to 14. Case 15
                    ' reaches Case Else and ends the loop.
                    j = 0
                    Do
                        Dim StrName As String = Nothing
                        Dim EumDataStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE
                        Select Case IntLoop
                            Case 0
                                StrName = "無変換取得"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_NoChange
                            Case 1
                                StrName = "年月日変換①(YYYY/MM/DD)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD1
                            Case 2
                                StrName = "年月日変換②(YY/MM/DD)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_YMD2
                            Case 3
                                StrName = "月日変換(MM/DD)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_MD
                            Case 4
                                StrName = "時刻変換①(HH:NN:SS)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME1
                            Case 5
                                StrName = "時刻変換②(HH:NN)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME2
                            Case 6
                                StrName = "時刻変換③(HH)"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_TIME3
                            Case 7
                                StrName = "固定値を前に追加"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix1
                            Case 8
                                StrName = "固定値を後に追加"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix1
                            Case 9
                                StrName = "固定値+スペース(1個)を前に追加"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddBeforeFix2
                            Case 10
                                StrName = "スペース(1個)+固定値を後に追加"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_AddAfterFix2
                            Case 11
                                StrName = "前方スペースを削除"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutBeforeSpace
                            Case 12
                                StrName = "後方スペースを削除"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutAfterSpace
                            Case 13
                                StrName = "前後スペースを削除"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutSpace
                            Case 14
                                StrName = "住所分割を行う"
                                EumDataStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_GET_DATA_STYLE.Style_CutAddress
                            Case Else
                                Exit Do
                        End Select
                        Dim k As Integer = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(StrName, EumDataStyle))
                        ' An item whose conversion style is not among the fifteen listed falls
                        ' back to index 0, "無変換取得".
                        If Cls_SelectedItemInfo.GetDataStyle = EumDataStyle Then
                            j = k
                        End If

                        IntLoop = IntLoop + 1
                    Loop
                    .SelectedIndex = j
                End With
                '前方に追加する改行数
                Me.NUD_AddCrLf.Value = CDec(Cls_SelectedItemInfo.IntCls_AddBeforeCrLf)

                ' This runs after all combos are filled, so the digit-count controls match the
                ' final selection even when no change event fired.
                Cmb_GetNoStyle_SelectedIndexChanged_Sub()
            Else

            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub Cmb_GetNoStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_GetNoStyle.SelectedIndexChanged
        Try
            ' Also reached directly from the import branch, so the enable logic lives in one
            ' place.
            Cmb_GetNoStyle_SelectedIndexChanged_Sub()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Cmb_GetNoStyle_SelectedIndexChanged_Sub()
        Try
            Dim Ele_Enabled As Boolean = True
            With Cmb_GetNoStyle
                ' Index 0 is "内容を全て取得", where a digit count does not apply, so the label and
                ' spinner are disabled. Any other index, including -1 when nothing is selected,
                ' enables them.
                If .SelectedIndex = 0 Then
                    Ele_Enabled = False
                End If
            End With
            Lbl_GetNo.Enabled = Ele_Enabled
            NUD_GetNo.Enabled = Ele_Enabled
        Catch ex As Exception

        End Try
    End Sub

End Class
