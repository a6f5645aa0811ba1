' Handles focus highlighting and keyboard navigation for the form's combo boxes, text boxes, radio
' buttons and output button, and checks the group and customer text boxes when they lose focus.
' GotFocus handlers colour the surrounding group box, set the help-list key flag in Cls_KeyInfo
' and often put a hint in the status bar; LostFocus handlers set the border back to white. Enter
' moves forward and Shift+Enter moves back through a fixed chain. The chain runs through the four
' indexed text boxes to Cmb_CustomerTotalStyle, and from Cmb_Pattern through Cmb_OutStyle to the
' checked radio button. Text boxes are mapped to an NSD_PG_TextBox_Index by GetTextIndexNo, and a
' typed customer code is looked up through ClsPub_DataFile, falling back to the help list when no
' single record matches. Most handlers wrap their work in a Try with an empty Catch, so a failing
' step leaves the screen as it was.
Imports NSDCtrl
Imports NSDDataFile.NSD_DataFileInfo
Imports NSDSystemTable
Imports NSDClass
Imports NSDDataFile
Imports NSDRecordWork
Imports System.Drawing.Printing

Partial Public Class SFrm_UriagesyuukeiMain
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------
    '   各種宣言
    '-----------------------------------------------------------------------------------
    '   共通項目のメンバー定数
    '-----------------------------------------------------------------------------------
    '   チップ文字
    Private Const StrCst_CustomerNothing As String = "取引先指定なし"
    '-----------------------------------------------------------------------------------
    '   プライベート　クラス
    '-----------------------------------------------------------------------------------

#Region "コンボボックス —❶—"


    Private Sub Cmb_Pattern_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Pattern.GotFocus
        Try
            ' Turns the help-list key flag on for a combo box; the KeyDown handler below answers
            ' that key by opening the drop-down.
            Cls_KeyInfo.Key_Bit(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = True

            'フォーカスのあるコントロールの色を変えます
            GB_Pattern.ForeColor = Cls_GotFocus_LabelColor
            GB_Pattern.BorderColor = Cls_GotFocus_LabelColor
            ' Update repaints the group box at once, so the new border shows before any later work
            ' in this handler.
            GB_Pattern.Update()
            DirectCast(sender, ComboBox).BackColor = Cls_ComboboxGotFocusColor

            ' The hint is not cleared on LostFocus; it stays until another handler writes a new
            ' status text.
            ToolStripStatusLabel1.Text = "出力列順を選択してください。"
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Cmb_Pattern_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Pattern.LostFocus
        Try
            'フォーカスのあるコントロールの色を変えます
            GB_Pattern.ForeColor = Cls_LostFocus_LabelColor

            Dim BlnVal_UpDate As Boolean = True
            If BlnVal_UpDate = True Then
                ' White is the idle border colour used by every LostFocus path in this file.
                GB_Pattern.BorderColor = Color.White
                GB_Pattern.Update()
            End If

            DirectCast(sender, ComboBox).BackColor = Cls_ComboboxLostFocusColor
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_Pattern_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_Pattern.KeyDown
        Try
            Select Case e.KeyCode
                ' Enter goes forward to Cmb_OutStyle; Shift+Enter goes back to
                ' Cmb_CustomerTotalStyle, which is where TextKeyDown sends focus after the
                ' Customer text box.
                Case Keys.Enter
                    If e.Shift = True Then
                        Cmb_CustomerTotalStyle.Focus()
                    Else
                        Cmb_OutStyle.Focus()
                    End If
                ' The help-list key code comes from system settings, so it is matched at run time;
                ' if it equalled Enter, the earlier Case would win.
                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    'ヘルプリストを表示
                    DirectCast(sender, ComboBox).DroppedDown = True
                Case Keys.F4
                    ' Marks F4 as handled so it does not reach the combo box's default key
                    ' handling; only the help-list key opens the list here.
                    e.SuppressKeyPress = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_OutStyle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_OutStyle.GotFocus
        Try
            Cls_KeyInfo.Key_Bit(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = True

            'フォーカスのあるコントロールの色を変えます
            GB_OutStyle.ForeColor = Cls_GotFocus_LabelColor
            GB_OutStyle.BorderColor = Cls_GotFocus_LabelColor
            GB_OutStyle.Update()
            DirectCast(sender, ComboBox).BackColor = Cls_ComboboxGotFocusColor

            ToolStripStatusLabel1.Text = "出力先を選択してください。"

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_OutStyle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_OutStyle.LostFocus
        Try
            'フォーカスのあるコントロールの色を変えます
            GB_OutStyle.ForeColor = Cls_LostFocus_LabelColor
            GB_OutStyle.BorderColor = Color.White
            GB_OutStyle.Update()
            DirectCast(sender, ComboBox).BackColor = Cls_ComboboxLostFocusColor
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_OutStyle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb_OutStyle.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Shift = True Then
                        Cmb_Pattern.Focus()
                    Else
                        ' Forward focus lands on whichever radio button is checked, so the current
                        ' choice is kept; if neither is checked, RB_Ornament02 gets focus.
                        If RB_Ornament01.Checked = True Then
                            RB_Ornament01.Focus()
                        Else
                            RB_Ornament02.Focus()
                        End If
                    End If
                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    'ヘルプリストを表示
                    DirectCast(sender, ComboBox).DroppedDown = True
                Case Keys.F4
                    e.SuppressKeyPress = True
            End Select
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "TexBox"
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Help stays off unless the box has a "..." button that is enabled; a box with no
            ' SetButton never turns the help-list key on.
            Dim BlnVal_ExistenceHelp As Boolean = False

            '   リスト表示できるかのチェック
            With DirectCast(sender, NSDTextBox)

                If .SetButton IsNot Nothing Then
                    If .SetButton.Enabled = True Then
                        BlnVal_ExistenceHelp = True
                    End If
                End If

            End With

            ' Unlike the combo boxes, which always set this flag, text boxes set it per box;
            ' TextKeyDown clicks SetButton when the key arrives.
            Cls_KeyInfo.Key_Bit(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = BlnVal_ExistenceHelp

            TextBox_BorderColor(DirectCast(sender, NSDTextBox), True)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Thin wrapper so the same LostFocus checks can be run with just the control.
            Call TextBox_LostFocus_Sub(sender)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox_LostFocus_Sub(ByVal sender As Object)
        Try
            TextBox_BorderColor(DirectCast(sender, NSDTextBox), False)
            Dim ClsTextIndex As NSD_PG_TextBox_Index
            '   テキストボックスのインデックス番号を取得
            ClsTextIndex = GetTextIndexNo(sender)
            ' Only GroupNo and Customer do any checking; SeikyuDay1, SeikyuDay2 and an unmatched
            ' index of -1 leave after the border reset.
            Select Case ClsTextIndex
                Case NSD_PG_TextBox_Index.Index_SeikyuDay1
                    Exit Sub
                Case NSD_PG_TextBox_Index.Index_GroupNo
                    '-----------------------------------------------------------------------------------
                    '   グループ
                    '-----------------------------------------------------------------------------------
                    Dim CCtl_TextBox As TextBox = DirectCast(sender, NSDTextBox).SetTextBox
                    Dim IntVal_TextBox As Integer = 0

                    ' Non-numeric text counts as 0. IsNumeric accepts decimals such as "2.6",
                    ' which CInt rounds to 3; a number too large for Integer makes CInt throw, and
                    ' the empty Catch then leaves both text and label unchanged.
                    If IsNumeric(CCtl_TextBox.Text) = True Then
                        IntVal_TextBox = CInt(CCtl_TextBox.Text)
                    End If

                    ' Kept values run from 0 to Cls_Item.Length - 1; with 5 items, 0–4 stay, while
                    ' 7 or -2 become 0. Item 0 is never shown by name, because 0 means no group.
                    If IntVal_TextBox < 0 OrElse _
                       IntVal_TextBox > ClsPub_Table.MyCustomerGroupInfo.Cls_Item.Length - 1 Then
                        IntVal_TextBox = 0
                    End If

                    ' Writes the normalised number back, so "abc" becomes "0" and "03" becomes
                    ' "3".
                    CCtl_TextBox.Text = CStr(IntVal_TextBox)

                    If IntVal_TextBox = 0 Then
                        Lbl_GroupNo_Help.Text = "グループ指定なし"
                    Else
                        Lbl_GroupNo_Help.Text = ClsPub_Table.MyCustomerGroupInfo.Cls_Item(IntVal_TextBox).Str_Name
                    End If
                    Exit Sub
                ' An empty Case that does not exit, so Customer is the only index that reaches the
                ' lookup below.
                Case NSD_PG_TextBox_Index.Index_Customer
                Case NSD_PG_TextBox_Index.Index_SeikyuDay2
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            ' A blank customer means no customer filter: the label shows StrCst_CustomerNothing
            ' and no search runs.
            If String.IsNullOrEmpty(Cls_TextBox(ClsTextIndex).SetTextBox.Text) = True Then
                Select Case ClsTextIndex
                    Case NSD_PG_TextBox_Index.Index_Customer
                        Lbl_Customer1_Help.Text = StrCst_CustomerNothing
                End Select
            Else
                '-----------------------------------------------------------------------------------
                '   データの１件検索
                '-----------------------------------------------------------------------------------
                Dim ClsTableNo As TableNo = TableNo.Tbl_CustomerCommonInfo
                Dim IntVal_GroupNo As Integer = 0
                Dim BlnVal_Extant As Boolean = False

                '   自動採番文字列
                SetAutoNoCount(Cls_CustomerFileInfo, ClsTableNo, IntVal_GroupNo, Nothing, Cls_TextBox(ClsTextIndex).SetTextBox)

                ' The one use kind USE_OK is passed to the search as its filter list.
                Dim ClsVal_UseKind(0) As NSD_DATA_USE_KIND
                ClsVal_UseKind(0) = NSD_DATA_USE_KIND.USE_OK

                Dim ClsVal_SearchKey() As NSD_DATA_SearchKeyInfo = Nothing

                '   取引先データ１件取得
                Call ClsPub_DataFile.GetSearchOneData( _
                                Cls_CustomerFileInfo, _
                                0, _
                                Cls_TextBox(ClsTextIndex).SetTextBox.Text, _
                                1, _
                                ClsVal_UseKind, _
                                ClsVal_SearchKey)

                ' Only exactly one hit counts as found. IntCls_HelpTextBoxIndex must be set first,
                ' because SetCustomerTextBox writes into the text box it names.
                If ClsVal_SearchKey IsNot Nothing AndAlso ClsVal_SearchKey.Length = 1 Then
                    IntCls_HelpTextBoxIndex = ClsTextIndex
                    BlnVal_Extant = SetCustomerTextBox(ClsVal_SearchKey(0).Int64_RecodeNo)
                End If

                ' No hit, several hits or a record that could not be read all open the help list
                ' for this box, so the user can pick a customer there.
                If BlnVal_Extant = False Then
                    Call Btn_HelpList_Click_Sub(ClsTextIndex)
                End If
            End If
        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads the record, copies its Str_No into the box named by IntCls_HelpTextBoxIndex and, for
    ''' the customer box, puts Str_RName in the label. It returns True only when a record was read,
    ''' and any exception leaves it False.
    ''' </summary>
    Private Function SetCustomerTextBox(ByVal Int64Val_RecodeNo As Int64) As Boolean
        SetCustomerTextBox = False

        Try
            Dim DbTbl_CustomerInfo As NSDTbl_CustomerCommonInfo

            DbTbl_CustomerInfo = GetCustomerData(Int64Val_RecodeNo)
            If DbTbl_CustomerInfo IsNot Nothing Then
                Cls_TextBox(IntCls_HelpTextBoxIndex).SetTextBox.Text = DbTbl_CustomerInfo.Str_No
                Select Case IntCls_HelpTextBoxIndex
                    Case NSD_PG_TextBox_Index.Index_Customer
                        Lbl_Customer1_Help.Text = DbTbl_CustomerInfo.Str_RName
                End Select
                SetCustomerTextBox = True
            End If
        Catch ex As Exception

        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads one record by number from the customer file into an Object and casts it, giving
    ''' Nothing when the read leaves it empty. The cast is outside the Try, so a record of another
    ''' type throws to the caller; SetCustomerTextBox catches that and returns False.
    ''' </summary>
    Private Function GetCustomerData(ByVal Int64Val_RecodeNo As Int64) As NSDTbl_CustomerCommonInfo
        Dim ClsVal_Data As Object = Nothing
        Try
            Dim IntVal_RecodeCnt As Integer = 0
            ClsPub_DataFile.Read_DataFile(ClsVal_Data, _
                                        IntVal_RecodeCnt, _
                                        Cls_CustomerFileInfo.FileNo, _
                                        Int64Val_RecodeNo, _
                                        Nothing)

        Catch ex As Exception

        Finally
        End Try
        Return CType(ClsVal_Data, NSDTbl_CustomerCommonInfo)
    End Function

    Private Sub TextKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Dim IntVal_NowIndex As NSD_PG_TextBox_Index
            Dim IntVal_MoveMode As Integer
            Dim IntVal_SetIndex As NSD_PG_TextBox_Index

            Select Case e.KeyCode
                ' The help-list key clicks the box's "..." button and skips navigation; boxes
                ' without a button ignore the key.
                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList
                    With DirectCast(sender, NSDTextBox)
                        If .SetButton IsNot Nothing Then
                            .SetButton.PerformClick()
                        End If
                    End With
                    Exit Sub
            End Select


            '   矢印をフォーカス移動に割り当て
            '   0 = 移動無し　（エンターキーのみ）1 = 左移動　2 = 右移動
            IntVal_MoveMode = 0

            Select Case e.KeyCode
                Case Keys.Up
                    IntVal_MoveMode = 1
                Case Keys.Down
                    IntVal_MoveMode = 2
                Case Keys.Enter
                    If e.Shift = True Then
                        IntVal_MoveMode = 1
                    Else
                        IntVal_MoveMode = 2
                    End If
            End Select

            '   テキストボックスのインデックス番号を取得
            IntVal_NowIndex = GetTextIndexNo(sender)

            '   移動先テキストボックスをインデックスで指定
            IntVal_SetIndex = CType(-1, NSD_PG_TextBox_Index)

            Select Case IntVal_MoveMode
                Case 1
                    '   移動方向「左」
                    Select Case IntVal_NowIndex
                        Case NSD_PG_TextBox_Index.Index_SeikyuDay1
                            '   処理なし
                        Case NSD_PG_TextBox_Index.Index_SeikyuDay2
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_SeikyuDay1
                        Case NSD_PG_TextBox_Index.Index_GroupNo
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_SeikyuDay2
                        Case NSD_PG_TextBox_Index.Index_Customer
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_GroupNo
                    End Select
                Case 2
                    '   移動方向「右」
                    Select Case IntVal_NowIndex
                        ' Forward order is SeikyuDay1, SeikyuDay2, GroupNo, Customer, then
                        ' Cmb_CustomerTotalStyle; the back order in the Case above mirrors it.
                        Case NSD_PG_TextBox_Index.Index_SeikyuDay1
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_SeikyuDay2
                        Case NSD_PG_TextBox_Index.Index_SeikyuDay2
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_GroupNo
                        Case NSD_PG_TextBox_Index.Index_GroupNo
                            IntVal_SetIndex = NSD_PG_TextBox_Index.Index_Customer
                        Case NSD_PG_TextBox_Index.Index_Customer
                            Cmb_CustomerTotalStyle.Focus()
                    End Select
            End Select

            If IntVal_SetIndex <> -1 Then
                Cls_TextBox(IntVal_SetIndex).SetTextBox.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "チェック処理"
    ''' <summary>
    ''' Only linked label controls that are NSDGroupBox change colour, using the text box's own
    ''' GotFocus_LabelColor; other label types are left alone. A Nothing LabelCtrlList means nothing
    ''' is drawn.
    ''' </summary>
    Private Sub TextBox_BorderColor(ByRef ClsRef_TextBox As NSDTextBox, ByVal BlnVal_GotFocus As Boolean)
        Dim IntVal_LabelCnt As Integer
        Try
            With ClsRef_TextBox
                If .LabelCtrlList IsNot Nothing Then
                    '   配列数ループ
                    For IntVal_LabelCnt = 0 To .LabelCtrlList.Count - 1
                        If TypeOf .LabelCtrlList.Item(IntVal_LabelCnt) Is NSDGroupBox = True Then
                            With DirectCast(.LabelCtrlList.Item(IntVal_LabelCnt), NSDGroupBox)
                                If BlnVal_GotFocus = True Then
                                    .BorderColor = ClsRef_TextBox.GotFocus_LabelColor
                                Else
                                    .BorderColor = Color.White
                                End If
                                .Update()
                            End With
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    '------------------------------------------------------------------------------------
    '   機能：テキストボックスのIndexにあるコントロールのインデックス番号を返す
    '   引数：Object          = sender   　：対象check
    '   戻値：メニューID
    '------------------------------------------------------------------------------------
    Private Function GetTextIndexNo(ByVal sender As Object) As NSD_PG_TextBox_Index
        ' The result stays -1 when sender matches nothing.
        GetTextIndexNo = CType(-1, NSD_PG_TextBox_Index)
        Try
            Dim ClsLoop As NSD_PG_TextBox_Index

            ' A linear scan over Cls_TextBox. A text box matches itself, and a Button matches the
            ' SetButton of the box it belongs to, so a "..." button maps to that box's index. A
            ' sender of any other type gives -1.
            For ClsLoop = 0 To CType(Cls_TextBox.Length - 1, NSD_PG_TextBox_Index)
                '   テキストボックスの時
                If TypeOf sender Is NSDTextBox Then
                    If sender Is Cls_TextBox(ClsLoop) Then
                        GetTextIndexNo = ClsLoop
                        Exit Function
                    End If
                ElseIf TypeOf sender Is Button Then
                    '   「...」ボタンの時
                    If sender Is Cls_TextBox(ClsLoop).SetButton Then
                        GetTextIndexNo = ClsLoop
                        Exit Function
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Function

#End Region

#End Region

#Region "ラジオボタン —❶—"
    Private Sub RB_Ornament_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles RB_Ornament01.GotFocus, RB_Ornament02.GotFocus
        Try
            ' Radio buttons have no list, so the help-list key flag is turned off while they have
            ' focus.
            Cls_KeyInfo.Key_Bit(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = False

            'フォーカスのあるコントロールの色を変えます
            GB_Ornament.BorderColor = Cls_GotFocus_LabelColor
            GB_Ornament.Update()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Ornament_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles RB_Ornament01.LostFocus, RB_Ornament02.LostFocus
        Try
            GB_Ornament.BorderColor = Color.White
            GB_Ornament.Update()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marking arrow keys as input keys sends them to KeyDown below, where they move focus. Right
    ''' is not marked for this button, so it keeps its default handling.
    ''' </summary>
    Private Sub RB_Ornament01_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RB_Ornament01.PreviewKeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Up
                    e.IsInputKey = True
                Case Keys.Down
                    e.IsInputKey = True
                Case Keys.Left
                    e.IsInputKey = True
                Case Keys.Right
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Ornament01_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RB_Ornament01.KeyDown
        Try
            Select Case e.KeyCode
                ' Up goes back to Cmb_Pattern, while Left and Shift+Enter go to Cmb_OutStyle; Down
                ' and plain Enter move nothing.
                Case Keys.Up
                    Cmb_Pattern.Focus()
                Case Keys.Down
                Case Keys.Enter
                    If e.Shift = True Then
                        Cmb_OutStyle.Focus()
                    Else
                        '   出力ボタンの表示制御
                    End If
                Case Keys.Left
                    Cmb_OutStyle.Focus()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Ornament02_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles RB_Ornament02.PreviewKeyDown
        Try
            ' For the second button, Right is marked as an input key instead of Left.
            Select Case e.KeyCode
                Case Keys.Up
                    e.IsInputKey = True
                Case Keys.Down
                    e.IsInputKey = True
                Case Keys.Right
                    e.IsInputKey = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Ornament02_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RB_Ornament02.KeyDown
        Try
            Select Case e.KeyCode
                ' Same moves as RB_Ornament01 except that Left is not handled here.
                Case Keys.Up
                    Cmb_Pattern.Focus()
                Case Keys.Down
                Case Keys.Enter
                    If e.Shift = True Then
                        Cmb_OutStyle.Focus()
                    Else
                        '   出力ボタンの表示制御
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "ボタン外観"
    Private Sub Btn_Out_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The output button has no list, so the help-list key is off while it has focus; the
            ' status hint says the data will be printed.
            Cls_KeyInfo.Key_Bit(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList) = False
            ToolStripStatusLabel1.Text = "データを印刷します。"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_Out_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Try
            Select Case e.KeyCode
                ' Up is marked as an input key so it reaches Btn_Out_KeyDown instead of moving
                ' focus through dialog-key handling.
                Case Keys.Up
                    e.IsInputKey = True
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_Out_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.Up
            End Select

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
