Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '訂正数のテキストボックス → 同じ行の数量のテキストボックス
    Private Cls_TeiseiSuuList As New Dictionary(Of NSDTextBox, NSDTextBox)

#Region "コントロール初期設定（共通）"

    '****************************************************************************
    '機能：テキストボックスにフォームのイベントを設定する
    '引数：ClsRef_TextBox 対象テキストボックス
    '備考：外すのは Dispose_Control_TextBox_Event（同じイベントの組）
    '****************************************************************************
    Private Sub InitControl_TextBox_SetStdInfo(ByRef ClsRef_TextBox As NSDTextBox)
        ' Any exception ends the setup silently, so handlers that come after the failing step stay
        ' unattached.
        Try
            ' Removing first keeps one subscription per box when a box is set up again, and when
            ' several slip kinds wrap the same text box of the form (slip number, customer).
            Dispose_Control_TextBox_Event(ClsRef_TextBox)
            With ClsRef_TextBox
                ' Only the wrapper's own events are used for focus and text changes, so the form
                ' handlers see the NSDTextBox and not the inner TextBox.
                AddHandler .Event_TextGotFocus, AddressOf TextBox_GotFocus
                AddHandler .Event_TextChanged, AddressOf TextBox_TextChanged
                AddHandler .Event_TextLostFocus, AddressOf TextBox_LostFocus
                ' Two key paths are wired: the inner TextBox's KeyDown goes straight to
                ' TextBox_KeyDown, and the wrapper's own key event goes to TextKeyDown.
                AddHandler .SetTextBox.KeyDown, AddressOf TextBox_KeyDown
                AddHandler .Event_TextKeyDown, AddressOf Me.TextKeyDown
                AddHandler .Event_TextPreviewKeyDown, AddressOf TextBox_PreviewKeyDown
                AddHandler .Event_SubFormClose, AddressOf Me.SubFormClose
                ' 得意先の欄は全伝票種類で同じボックス：台帳登録は最初に設定した種類のもの（Cls_FKeyInfo_CustomerNo）を使う
                If .SetOtherFormObject Is Nothing AndAlso Cls_FKeyInfo_CustomerNo IsNot Nothing AndAlso Cls_FKeyInfo_CustomerNo.SetTextBox Is .SetTextBox Then
                    ' The per-kind wrapper takes the registration object of the wrapper first set
                    ' up for this box, but only when it has none of its own, so the customer box
                    ' opens the same ledger whichever slip kind is shown.
                    .SetOtherFormObject = Cls_FKeyInfo_CustomerNo.SetOtherFormObject
                End If
                ' 台帳登録ボタン（…・登録）：押されたボタンの Tag から開く台帳とテキストボックスを知る（外すのは Dispose_Control_TextBox_SetStdInfo）
                Dim Cls_PgInfo As NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo = TryCast(.SetOtherFormObject, NSD_PG_CtrlInfo.NSD_PG_OtherFormRunInfo)
                ' Boxes whose SetOtherFormObject is absent, of another type, or has no button skip
                ' the button wiring.
                If Cls_PgInfo IsNot Nothing AndAlso Cls_PgInfo.Cls_Button IsNot Nothing Then
                    ' The Tag is rebuilt on every call and points at this wrapper. When several
                    ' slip kinds share one button, the last one set up decides which box the
                    ' ledger result returns to.
                    Cls_PgInfo.Cls_Button.Tag = New NSD_PG_CtrlInfo.NSD_PG_WriteButtonInfo With {.Int_TableNo = Cls_PgInfo.Int_Form_TableNo, .Int_CtrlTableNo = Cls_PgInfo.Int_Form_CtrlTableNo, .Cls_TextBox = ClsRef_TextBox}
                    ' Removing before adding keeps exactly one Click subscription on the button,
                    ' even if several boxes or repeated setups reach it.
                    RemoveHandler Cls_PgInfo.Cls_Button.Click, AddressOf FromShow_Button_Click
                    AddHandler Cls_PgInfo.Cls_Button.Click, AddressOf FromShow_Button_Click
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：テキストボックスの伝票内の位置と伝票項目情報を設定する
    '引数：ClsRef_DKind 伝票種類, BlnVal_FormCtrl フォーム共通の見出しコントロールか（自社伝票番号・得意先、
    '      全伝票種類で同じボックス。設定は他と同じ）, IntVal_Index Cls_TextBox 内の位置
    '****************************************************************************
    Private Sub InitControl_SetCommonTextBoxInfo(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                 ByVal BlnVal_FormCtrl As Boolean, _
                                                 ByVal IntVal_Index As Integer)
        ' An index outside Cls_TextBox throws here, and the Catch leaves the box without position
        ' information.
        Try
            With ClsRef_DKind.Cls_TextBox(IntVal_Index)
                ' The event code compares IndexNo with the Cls_TextBox positions kept on the slip
                ' kind (billing day, slip number), so it is the array position here.
                .IndexNo = IntVal_Index
                ' ParentInfo lets the event handlers get from a single box back to its slip kind.
                .ParentInfo = ClsRef_DKind
                ' An existing info object is reused, so field data set by
                ' InitControl_SetDenpyouCtrlInfo survives whichever of the two runs first.
                If .SetObject Is Nothing Then .SetObject = New NSD_PG_Text_DenpyoInfo
                With CType(.SetObject, NSD_PG_Text_DenpyoInfo)
                    .Int_TextIndex = IntVal_Index
                    ' The list is shared by reference, not copied, so later additions to
                    ' Cls_TextBoxList are seen through every box.
                    .Cls_TextList = ClsRef_DKind.Cls_TextBoxList
                    ' The layout items and the formulas address the boxes by their place in
                    ' Cls_TextBoxList.
                    .Int_ItemIndex = ClsRef_DKind.Cls_TextBoxList.IndexOf(ClsRef_DKind.Cls_TextBox(IntVal_Index))
                End With
            End With
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：明細のテキスト位置表を行数×項目数で作り直す
    '****************************************************************************
    Private Sub InitControl_MeisaiReDim(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                        ByVal IntVal_GyouCount As Integer, _
                                        ByVal IntVal_MaxFieldNo As Integer)
        ' A failure leaves the tables as far as they were built; the Catch reports nothing.
        Try
            ' The callers index it by row (0 To rows - 1) and by field number (0 To the last
            ' field number, inclusive).
            ReDim ClsRef_DKind.Int_MeisaiTextIndexList(IntVal_GyouCount - 1, IntVal_MaxFieldNo)
            Dim IntRow As Integer
            Dim IntCol As Integer
            For IntRow = 0 To IntVal_GyouCount - 1
                For IntCol = 0 To IntVal_MaxFieldNo
                    ' -1 marks a row/field pair that has no text box; readers must test for it
                    ' before indexing Cls_TextBox.
                    ClsRef_DKind.Int_MeisaiTextIndexList(IntRow, IntCol) = -1
                Next
            Next
            '行ごとの税率別金額の位置と商品の税区分（-1 は無し。Calc_Tax が読み、読込伝票の表示で商品から入る）
            With ClsRef_DKind
                ' Each per-row array gets one entry per row, all -1, replacing the earlier arrays.
                ' It must be rebuilt whenever the row count changes, or row indexes run past the
                ' end.
                .IntCls_TaxRituNo = Enumerable.Repeat(-1, IntVal_GyouCount).ToArray()
                .IntCls_MeisaiTaxMoneyIndex1_1 = Enumerable.Repeat(-1, IntVal_GyouCount).ToArray()
                .IntCls_MeisaiTaxMoneyIndex1_2 = Enumerable.Repeat(-1, IntVal_GyouCount).ToArray()
                .IntCls_MeisaiTaxMoneyIndex2_1 = Enumerable.Repeat(-1, IntVal_GyouCount).ToArray()
                .IntCls_MeisaiTaxMoneyIndex2_2 = Enumerable.Repeat(-1, IntVal_GyouCount).ToArray()
            End With
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：１行の訂正数と数量のテキストボックスを結び付ける
    '引数：IntVal_TeiseiIndex 訂正数の位置, IntVal_SuuIndex 数量の位置（未設定は -1）
    '備考：合計訂正の計算で訂正数が空の時に代わりに使う数量。自動計算の Int_AutoCalcSubItemIndex は
    '      Init_SetAutoCalcInfo_MeisaiIndex が同じ組を伝票種類の明細の項目名（TeiseiSuu・Suu）から作る
    '****************************************************************************
    Private Sub InitControl_SetTeiseiSuu(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                         ByVal IntVal_TeiseiIndex As Integer, _
                                         ByVal IntVal_SuuIndex As Integer)
        ' Errors, such as an index outside Cls_TextBox, are swallowed and leave the row unlinked.
        Try
            ' The callers run this after every box of a row; only once both boxes of the row exist
            ' is there a pair to link.
            If IntVal_TeiseiIndex < 0 OrElse IntVal_SuuIndex < 0 Then Exit Sub
            ' Assigning through the indexer instead of Add makes a repeated call for the same
            ' correction box overwrite its pair instead of throwing.
            Cls_TeiseiSuuList(ClsRef_DKind.Cls_TextBox(IntVal_TeiseiIndex)) = ClsRef_DKind.Cls_TextBox(IntVal_SuuIndex)
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：移動順に並ぶ１つのコントロールに伝票項目情報を設定し、移動リストへ加える
    '引数：ClsVal_Setting 移動情報, ClsVal_FieldInfo 項目の定義, IntVal_GyouNo 明細行（１から、見出しは０）
    '****************************************************************************
    Private Sub InitControl_SetDenpyouCtrlInfo(ByVal ClsVal_Setting As NSD_PG_DenpyouCtrlSettingInfo, _
                                               ByVal ClsVal_FieldInfo As NSDSystemTableWrite.NSD_PG_TableFieldInfo, _
                                               ByVal IntVal_GyouNo As Integer)
        ' Any failure leaves the control out of the move list and the control list.
        Try
            ' The wrapper is held as Object, so the SetObject accesses below bind late to
            ' whichever wrapper type was chosen.
            Dim ObjLoc_Wrapper As Object = Nothing
            Dim CtrlLoc_Ctrl As Control = Nothing
            Dim IntLoc_Index As Integer = -1

            With ClsVal_Setting
                ' Only text boxes and check boxes are registered; any other style returns with
                ' nothing added.
                Select Case .Int_CStyle
                    Case NSDControlMove.NSD_CM_Ctrl_Style.Style_TextBox
                        IntLoc_Index = .Int_TxtBoxIndex
                        ObjLoc_Wrapper = .Cls_DKind.Cls_TextBox(IntLoc_Index)
                        CtrlLoc_Ctrl = .Cls_DKind.Cls_TextBox(IntLoc_Index).SetTextBox
                    Case NSDControlMove.NSD_CM_Ctrl_Style.Style_CheckBox
                        IntLoc_Index = .Int_CheckBoxIndex
                        ObjLoc_Wrapper = .Cls_DKind.Cls_CheckBox(IntLoc_Index)
                        CtrlLoc_Ctrl = .Cls_DKind.Cls_CheckBox(IntLoc_Index).SetCheckBox
                    Case Else
                        Exit Sub
                End Select

                ' The info object is shared with InitControl_SetCommonTextBoxInfo, so either
                ' method may create it first.
                If ObjLoc_Wrapper.SetObject Is Nothing Then ObjLoc_Wrapper.SetObject = New NSD_PG_Text_DenpyoInfo
                With CType(ObjLoc_Wrapper.SetObject, NSD_PG_Text_DenpyoInfo)
                    .Cls_FieldInfo = ClsVal_FieldInfo
                    .Int_GyouNo = IntVal_GyouNo
                    ' The text list, text index and item index are filled only while unset
                    ' (Nothing or -1), so values from InitControl_SetCommonTextBoxInfo take
                    ' priority.
                    If .Cls_TextList Is Nothing Then .Cls_TextList = ClsVal_Setting.Cls_DKind.Cls_TextBoxList
                    ' Conditions that set a check box reach it through the slip's control list.
                    .Cls_CtrlList = ClsVal_Setting.Cls_DKind.Cls_CtrlList
                    If .Int_TextIndex = -1 Then .Int_TextIndex = IntLoc_Index
                    ' A check-box wrapper is normally not in the text box list, so IndexOf gives
                    ' -1 again and its item index stays unset.
                    If .Int_ItemIndex = -1 AndAlso .Cls_TextList IsNot Nothing Then .Int_ItemIndex = .Cls_TextList.IndexOf(ObjLoc_Wrapper)
                End With

                ' The move list holds the form controls in input order with their skip group; the
                ' Enter key on the last enabled one writes the slip (TextBox_KeyDown).
                With .Cls_DKind.Cls_CtrlMoveInfo
                    ' The order of calls to this method sets the input order, and the IndexOf
                    ' guard keeps a control that is registered again from appearing twice.
                    If .Cls_CtrlList.IndexOf(CtrlLoc_Ctrl) = -1 Then .AddCtrl(CtrlLoc_Ctrl, ClsVal_Setting.Int_SkipGroupNo)
                End With
                ' The control list is created on first use, and each wrapper is added once.
                If .Cls_DKind.Cls_CtrlList Is Nothing Then .Cls_DKind.Cls_CtrlList = New ArrayList
                If .Cls_DKind.Cls_CtrlList.IndexOf(ObjLoc_Wrapper) = -1 Then .Cls_DKind.Cls_CtrlList.Add(ObjLoc_Wrapper)
            End With
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：コンボボックスの文字の大きさとフォーカス時の枠の色を設定する
    '引数：CmbRef_Cmb 対象, ClsVal_BorderBox フォーカスで枠の色を変えるグループ,
    '      CtrlVal_FontCtrl 文字を合わせるコントロール（Nothing は入力文字の大きさ）
    '備考：外すのは FormClosed（Cls_CmbBoxList の４つのイベント）
    '****************************************************************************
    Private Sub InitControl_ComboBox(ByRef CmbRef_Cmb As ComboBox, _
                                     ByVal ClsVal_BorderBox As NSDGroupBox, _
                                     Optional ByVal CtrlVal_FontCtrl As Control = Nothing)
        ' A failure leaves the combo box without handlers and without an entry in Cls_CmbBoxList.
        Try
            If CtrlVal_FontCtrl Is Nothing Then
                ' Only the family is kept from the current font; the size comes from
                ' GetTextFontSize and the style falls back to regular.
                CmbRef_Cmb.Font = New Drawing.Font(CmbRef_Cmb.Font.FontFamily, GetTextFontSize())
            Else
                CmbRef_Cmb.Font = CtrlVal_FontCtrl.Font
            End If
            ' 一覧の行の高さは文字に合わせる（設計の 28 は標準の 9pt の文字の高さの２倍）
            CmbRef_Cmb.ItemHeight = CmbRef_Cmb.Font.Height * 2

            ' The list is created on first use. Its entries are what FormClosed walks to detach
            ' the handlers added below.
            If Cls_CmbBoxList Is Nothing Then Cls_CmbBoxList = New ArrayList
            Dim ClsLoc_Info As NSDClass.NSD_Combobox_Info
            ' The font and item height above are still applied when a combo box is set up again;
            ' only the registration is skipped.
            For Each ClsLoc_Info In Cls_CmbBoxList
                ' A combo set up again keeps its one entry and its one set of handlers.
                If ClsLoc_Info.Cls_Cmb Is CmbRef_Cmb Then Exit Sub
            Next
            ClsLoc_Info = New NSDClass.NSD_Combobox_Info
            With ClsLoc_Info
                .Cls_Cmb = CmbRef_Cmb
                .Cls_BColorChangeCtrl = ClsVal_BorderBox
                ' Both indexes start at the current selection, so the first SelectedIndexChanged
                ' compares against the value the box was loaded with.
                .Int_SelectedIndex = CmbRef_Cmb.SelectedIndex
                .Int_BeforeSelectedIndex = CmbRef_Cmb.SelectedIndex
            End With
            Cls_CmbBoxList.Add(ClsLoc_Info)

            ' GotFocus has two handlers. Cmb_GotFocus is added first and is called before the
            ' drop-down width is fitted.
            AddHandler CmbRef_Cmb.GotFocus, AddressOf Me.Cmb_GotFocus
            AddHandler CmbRef_Cmb.LostFocus, AddressOf Me.Cmb_LostFocus
            AddHandler CmbRef_Cmb.SelectedIndexChanged, AddressOf Me.Cmb_SelectedIndexChanged
            AddHandler CmbRef_Cmb.KeyDown, AddressOf Me.Cmb_KeyDown
            AddHandler CmbRef_Cmb.GotFocus, AddressOf Me.Cmb_SetDropDownWidth
            ' Mono は枠の高さ（英字の文字の高さ）を超える日本語の行を枠に描かない：文字はここで描く
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                ' OwnerDrawFixed draws every row at the ItemHeight set above, twice the font
                ' height.
                CmbRef_Cmb.DrawMode = DrawMode.OwnerDrawFixed
                AddHandler CmbRef_Cmb.DrawItem, AddressOf Me.Cmb_DrawItem
            End If
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：コンボボックスの枠と一覧の１行を描く（InitControl_ComboBox が Mono で使う）
    '****************************************************************************
    Private Sub Cmb_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' DrawBackground paints the selection highlight when e.State has it, so only the text is
        ' drawn by hand.
        e.DrawBackground()
        ' The index is -1 when the edit area shows no item; then only the background and focus
        ' frame are drawn.
        If e.Index >= 0 Then
            With DirectCast(sender, ComboBox)
                ' GetItemText follows DisplayMember. NoPrefix shows "&" literally, and SingleLine
                ' with VerticalCenter centres the text in a row twice the font height.
                TextRenderer.DrawText(e.Graphics, .GetItemText(.Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End With
        End If
        e.DrawFocusRectangle()
    End Sub

    '****************************************************************************
    '機能：コンボボックスの一覧の幅を一番長い項目の文字に合わせる（大きな文字でも項目名を全て見せる）
    '備考：一覧を開く前のフォーカスを得た時に合わせる（Mono は DropDown を一覧を開いた後に起こす）
    '****************************************************************************
    Private Sub Cmb_SetDropDownWidth(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The width only grows. For example, items measuring 120 and 180 pixels with a 17-pixel
        ' scroll bar raise the width to 197 if it was smaller, but removing items never shrinks
        ' it.
        With DirectCast(sender, ComboBox)
            For Each ObjItem As Object In .Items
                .DropDownWidth = Math.Max(.DropDownWidth, TextRenderer.MeasureText(.GetItemText(ObjItem), .Font).Width + SystemInformation.VerticalScrollBarWidth)
            Next
        End With
    End Sub

    '****************************************************************************
    '機能：テキストボックスの読取専用を切り替える（読取専用は灰色の背景）
    '****************************************************************************
    Private Sub SetTextReadOnly(ByRef TxtRef_Text As TextBox, ByVal BlnVal_ReadOnly As Boolean)
        ' Errors are swallowed, so a failing call leaves the previous ReadOnly state and colour.
        Try
            TxtRef_Text.ReadOnly = BlnVal_ReadOnly
            If BlnVal_ReadOnly Then
                ' RGB gives an OLE colour value, and FromOle turns it into the light grey used for
                ' read-only boxes.
                TxtRef_Text.BackColor = ColorTranslator.FromOle(RGB(241, 241, 241))
            Else
                ' Editable boxes always get white, whatever colour they had before.
                TxtRef_Text.BackColor = Color.White
            End If
        Catch ex As Exception
        End Try
    End Sub

    '****************************************************************************
    '機能：項目が入力テーブルの初期設定で読取専用か
    '引数：IntVal_TableNo テーブル, IntVal_DataNo 伝票の形式番号（１～９）, IntVal_FieldNo 項目番号
    '****************************************************************************
    Private Function IsInitReadOnly(ByVal IntVal_TableNo As NSDSystemTable.TableNo, _
                                    ByVal IntVal_DataNo As Integer, _
                                    ByVal IntVal_FieldNo As Integer) As Boolean
        ' The result defaults to False. A missing table, form number or field, which throws below,
        ' makes the item count as editable.
        IsInitReadOnly = False
        Try
            IsInitReadOnly = ClsPub_SystemTableWrite(IntVal_TableNo, IntVal_DataNo).Items(IntVal_FieldNo).Txt_ReadOnly
        Catch ex As Exception
        End Try
    End Function

#End Region

End Class
