' Provides the dialog for editing one read-data condition rule. The rule has a condition value, an
' equal or not-equal test, a target item with a change value, and a setting style that controls
' how the value is placed relative to existing contents. The caller sets ItemName,
' DenpyouDataItemInfo and, when editing, ItemConditions before showing the form, because Load
' reads all three to fill the controls. OK validates the controls, writes them into the condition
' object and closes with DialogResult.OK, and the caller then reads ItemConditions. Target combo
' entries are wrapped in the nested class so each selection maps back to its position in the
' caller's item array.
Imports CYRIBEX_DenpyoDataInfo

Public Class Dialog_SettingReadDataConditions

    '呼び出し元より指定　項目名　２０１３/０７/２０
    Dim StrCls_ItemName As String = Nothing

    '項目情報
    Dim Cls_DenpyouData_ItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item = Nothing

    '条件
    Dim Cls_Item_Conditions As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions = Nothing

    ''' <summary>
    ''' Checks run in this order: the condition value and change value may not both be blank, though
    ''' either one alone may be blank; then a formula must be chosen; then a target item must be
    ''' chosen. Each failure shows a message and keeps the dialog open. When a condition object was
    ''' passed in, it is updated in place, so a reference the caller already holds sees the new
    ''' values.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try

            ' Trim is only used for the blank test; the untrimmed text is what gets stored below.
            If String.IsNullOrEmpty(Txt_Condition.Text.Trim()) AndAlso
                String.IsNullOrEmpty(Txt_ChangeValue.Text.Trim()) Then
                Call NSDMsgBox("条件値、変更値が入力されていません。",
                                MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                Exit Sub
            End If

            If Cmb_Calc.SelectedIndex = -1 Then
                Call NSDMsgBox(
                    "条件式が選択されていません。",
                    MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                Exit Sub
            End If

            If Cmb_ChangeItem.SelectedIndex = -1 Then
                Call NSDMsgBox(
                    "変更先が選択されていません。",
                    MessageBoxButtons.OK, Nothing, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, Me)
                Exit Sub
            End If

            ' Nothing here means the dialog was opened for adding, so the result object is created
            ' only now, after validation has passed.
            If Cls_Item_Conditions Is Nothing Then
                Cls_Item_Conditions = New NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions
            End If

            With Cls_Item_Conditions
                .Str_Value = Txt_Condition.Text

                ' Index positions follow the order the entries were added in Load: 0 is equal and
                ' 1 is not equal. Any other index leaves Int_FormulaNo unchanged.
                Select Case Cmb_Calc.SelectedIndex
                    Case 0
                        .Int_FormulaNo = NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_Equal
                    Case 1
                        .Int_FormulaNo = NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_NotEqual
                End Select


                ' Stores the item's position in the full DenpyouDataItemInfo array, not the combo
                ' position. The two differ once hidden items are skipped: if array item 1 is
                ' hidden, combo entry 1 holds Index 2.
                With Cmb_ChangeItem
                    Cls_Item_Conditions.Int_Change_No = CType(.Items(.SelectedIndex),
                         CYRIBEX_PG_CMB_CHANGE_INFO).Index
                End With

                .Str_ChangeValue = Txt_ChangeValue.Text

                ' The selected data-setting entry's value is fetched through a helper that the
                ' Using block disposes afterwards, and the value is cast back to the setting-style
                ' enum.
                Dim Com_Combo As New NSDClass.NSD_CommonItemData
                Using (Com_Combo)
                    .IntCls_SettingStyle = CType(Com_Combo.GetDataValue(Cmb_DataSetting),
                                                 NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE)
                End Using

            End With

            ' Callers of ShowDialog should read ItemConditions only on OK; the Cancel path below
            ' writes nothing back into the condition object.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

            Exit Sub
        Catch ex As Exception

        End Try

    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    'プロパティー 項目名
    Public Property ItemName() As String
        Get
            ItemName = StrCls_ItemName
        End Get
        Set(ByVal value As String)
            StrCls_ItemName = value
        End Set
    End Property

    'プロパティー 項目情報
    Public Property DenpyouDataItemInfo() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item()
        Get
            DenpyouDataItemInfo = Cls_DenpyouData_ItemInfo
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item())
            Cls_DenpyouData_ItemInfo = value
        End Set
    End Property

    'プロパティ 　Item_Condisions
    Public Property ItemConditions() As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions
        Get
            ItemConditions = Cls_Item_Conditions
        End Get
        Set(ByVal value As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item_Conditions)
            Cls_Item_Conditions = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the formula, target-item and data-setting combos, then, when a condition exists,
    ''' selects the entries that match its stored values and marks the title as a change instead of
    ''' an add.
    ''' </summary>
    Private Sub Dialog_SettingReadDataConditions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Mono は TextRenderer で測ると枠を日本語の行より低くし、文字を描かない：Graphics で測って描く
            Lbl_NameValue.UseCompatibleTextRendering = True
            '項目名                  2013/07/20 
            Lbl_NameValue.Text = StrCls_ItemName

            ' OK_Button_Click maps formulas by position, so the order of these two entries must
            ' match it.
            With Cmb_Calc
                '初期化
                .Items.Clear()
                '追加
                .Items.Add("同じ(=)")
                .Items.Add("違う(<>)")
            End With

            Dim Int_Loop As Integer = 0 'LOOP

            '項目情報読み込み　展開する時は、ブレークポイントに設定しながら検索
            With Cmb_ChangeItem
                '初期化
                .Items.Clear()
                ' The Name property of the nested class supplies the text, and the DrawItem
                ' handler below paints each row from the item object.
                .DisplayMember = "Name"
                If Cls_DenpyouData_ItemInfo IsNot Nothing Then

                    '項目 検索
                    For Int_Loop = 0 To Cls_DenpyouData_ItemInfo.Length - 1

                        '非表示なら次と比較
                        Select Case Cls_DenpyouData_ItemInfo(Int_Loop).DispStyle()
                            ' Fully hidden items are not offered as targets, but each added entry
                            ' keeps its original array position Int_Loop, so later positions stay
                            ' aligned with the array.
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DISP_STYLE.Style_NotDispPerfect
                                Continue For
                            Case Else
                                .Items.Add(New CYRIBEX_PG_CMB_CHANGE_INFO(Cls_DenpyouData_ItemInfo(Int_Loop).Name(), Int_Loop, Cls_DenpyouData_ItemInfo(Int_Loop)))

                        End Select

                    Next Int_Loop
                End If
            End With

            '************************
            'データ処理　データ設定
            '***********************
            Dim Int_AddIndex As Integer = 0
            Dim Int_SelectIndex As Integer = 0

            With Cmb_DataSetting
                '初期化
                .Items.Clear()

                ' Int_SelectIndex stays 0 unless a stored style matches. A new rule, or an unmatched
                ' style, therefore selects the first entry, set data as is.
                Int_AddIndex = 0
                Int_SelectIndex = 0
                ' The bound matches the five cases, so Case Else is reached only if the bound is
                ' raised without a new case.
                For Int_Loop = 0 To 4

                    Dim Str_DataSetting As String = Nothing
                    Dim DDI_DataSettingStyle As NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE

                    Select Case Int_Loop

                        Case 0
                            Str_DataSetting = "そのままのデータをセット"
                            DDI_DataSettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData
                        Case 1
                            Str_DataSetting = "既に有る内容の前にデータをセット"
                            DDI_DataSettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before

                        Case 2
                            Str_DataSetting = "既に有る内容の前にデータ+改行をセット"
                            DDI_DataSettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_Before_AddCrLf

                        Case 3
                            Str_DataSetting = "既に有る内容の後にデータをセット"
                            DDI_DataSettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After

                        Case 4
                            Str_DataSetting = "既に有る内容の後に改行+データをセット"
                            DDI_DataSettingStyle = NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_SETTING_STYLE.Style_SetData_After_AddCrLf

                        Case Else
                            Exit For
                    End Select

                    ' Items.Add returns the new entry's position. When the stored style equals
                    ' this entry's style, that position becomes the selection; a stored
                    ' Style_SetData_After, for example, matches at loop 3 and selects index 3.
                    Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_DataSetting, DDI_DataSettingStyle))
                    If Me.Cls_Item_Conditions IsNot Nothing Then
                        With Me.Cls_Item_Conditions
                            If .IntCls_SettingStyle = DDI_DataSettingStyle Then
                                Int_SelectIndex = Int_AddIndex
                            End If
                        End With
                    End If

                Next Int_Loop
                .SelectedIndex = Int_SelectIndex
            End With


            '条件設定が設定されている場合は、条件設定情報を表示
            If Cls_Item_Conditions Is Nothing Then
                '新規
                Me.Text = Me.Text & "(追加)"
            Else
                ' Edit mode: the stored values are pushed back into the controls.
                Me.Text = Me.Text & "(変更)"

                With Cls_Item_Conditions
                    Txt_Condition.Text = .Str_Value

                    ' A formula other than equal or not-equal leaves Cmb_Calc unselected, so OK
                    ' refuses until one is chosen.
                    Select Case .Int_FormulaNo
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_Equal
                            Cmb_Calc.SelectedIndex = 0
                        Case NSD_DenpyoDataInfo.NSD_D_DDI_FORMULA_NO.NO_NotEqual
                            Cmb_Calc.SelectedIndex = 1
                    End Select

                    With Cmb_ChangeItem
                        ' Searches for the entry whose stored array position equals the saved
                        ' target. If that item is now fully hidden or beyond the array, nothing
                        ' matches and the target stays unselected, so OK forces a new choice.
                        For Int_Loop = 0 To .Items.Count - 1
                            If CType(.Items(Int_Loop), CYRIBEX_PG_CMB_CHANGE_INFO).Index = Cls_Item_Conditions.Int_Change_No Then
                                .SelectedIndex = Int_Loop
                                Exit For
                            End If
                        Next Int_Loop

                    End With

                    Txt_ChangeValue.Text = .Str_ChangeValue
                    Cmb_DataSetting.SelectedIndex = Int_SelectIndex
                End With

            End If

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the form is disposed. The array is the same object the caller assigned, so
    ''' clearing its elements here also empties the caller's array. ItemConditions must be read
    ''' before disposal, since it returns Nothing afterwards.
    ''' </summary>
    Private Sub Dialog_SettingReadDataConditions_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Try

            '項目情報
            If Cls_DenpyouData_ItemInfo IsNot Nothing Then
                For Int_Loop As Integer = 0 To Cls_DenpyouData_ItemInfo.Length - 1
                    Cls_DenpyouData_ItemInfo(Int_Loop) = Nothing
                Next Int_Loop
                Cls_DenpyouData_ItemInfo = Nothing
            End If

            'Item_Conditions
            If Cls_Item_Conditions Is Nothing Then
            Else
                Cls_Item_Conditions = Nothing
            End If

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selected rows are painted in the system highlight colors. Other rows get a background chosen
    ''' by the item's header style (header, detail or footer), with text in the control's fore
    ''' color.
    ''' </summary>
    Private Sub Cmb_ChangeItem_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Cmb_ChangeItem.DrawItem

        Try

            e.DrawBackground()

            If e.Index <> -1 Then

                ' Data() is called late-bound on the entry object, so every entry in
                ' Cmb_ChangeItem must be the nested class.
                Dim Work_CYRIBEX_DDI_DCI_Item As NSD_DenpyoDataInfo.NSD_DDI_DCI_Item =
                    CType(CType(sender, ComboBox).Items(e.Index).Data(),
                          NSD_DenpyoDataInfo.NSD_DDI_DCI_Item)

                If (e.State And DrawItemState.Selected) <> 0 Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight,
                                             New RectangleF(e.Bounds.X,
                                                            e.Bounds.Y,
                                                            e.Bounds.Width,
                                                            e.Bounds.Height))

                    e.Graphics.DrawString(Work_CYRIBEX_DDI_DCI_Item.Name,
                                          e.Font,
                                          SystemBrushes.HighlightText,
                                          New RectangleF(e.Bounds.X,
                                                         e.Bounds.Y,
                                                         e.Bounds.Width,
                                                         e.Bounds.Height))
                Else
                    ' A HeaderStyle outside the three cases leaves this Color at its default empty
                    ' value for the background brush.
                    Dim ClsWork_BackColor As System.Drawing.Color = Nothing

                    With Work_CYRIBEX_DDI_DCI_Item
                        Select Case .HeaderStyle

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Header
                                ClsWork_BackColor = ClsPub_BackColor_Header

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Meisai
                                ClsWork_BackColor = ClsPub_BackColor_Meisai

                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_HEADER_STYLE.Style_Footer
                                ClsWork_BackColor = ClsPub_BackColor_Footer

                        End Select
                    End With

                    Using Brush_BackColor As New SolidBrush(ClsWork_BackColor)
                        e.Graphics.FillRectangle(Brush_BackColor,
                                                 New RectangleF(e.Bounds.X,
                                                                e.Bounds.Y,
                                                                e.Bounds.Width,
                                                                e.Bounds.Height))

                    End Using

                    Using Brush_ForeColor As New SolidBrush(e.ForeColor)
                        e.Graphics.DrawString(Work_CYRIBEX_DDI_DCI_Item.Name,
                                              e.Font,
                                              Brush_ForeColor,
                                              New RectangleF(e.Bounds.X,
                                                             e.Bounds.Y,
                                                             e.Bounds.Width,
                                                             e.Bounds.Height))
                    End Using
                End If
            End If

            e.DrawFocusRectangle()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Combo entry that pairs the display name, the item's position in the caller's array and the
    ''' item object. OK stores Index, Load matches on Index, and DrawItem reads Data for coloring.
    ''' </summary>
    Public Class CYRIBEX_PG_CMB_CHANGE_INFO

        '名称
        Public StrCls_Name As String = Nothing
        Public Property Name() As String
            Get
                Return StrCls_Name
            End Get
            Set(ByVal value As String)
                StrCls_Name = value
            End Set
        End Property

        'インデックス
        Public IntCls_Index As Integer = -1
        Public Property Index() As Integer
            Get
                Return IntCls_Index
            End Get
            Set(ByVal value As Integer)
                IntCls_Index = value
            End Set
        End Property

        'データ
        Public ObjCls_Object As Object = Nothing
        Public Property Data() As Object
            Get
                Return ObjCls_Object
            End Get
            Set(ByVal value As Object)
                ObjCls_Object = value
            End Set
        End Property

        Public Sub New(ByVal StrVal_Name As String,
                        ByVal IntVal_Index As Integer,
                        ByVal ObjVal_Object As Object)

            Try

                StrCls_Name = StrVal_Name
                IntCls_Index = IntVal_Index
                ObjCls_Object = ObjVal_Object

            Catch ex As Exception
            End Try
        End Sub

    End Class


End Class
