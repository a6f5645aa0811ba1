' Provides a modal dialog that edits the strikethrough print settings of a customer group item
' that the caller passes through SelectGroupItem. On Load, SetCtrl(True) fills a line-style combo
' box and a two-section grid. One section is for when the correction quantity is not 0 and one for
' when it is 0; each has a gray heading row followed by one check-box row per flag. OK calls
' SetCtrl(False), which walks the same rows in the same order and writes the check states and
' combo index back into the passed object, then closes with OK. Cancel closes without writing.
' SelectGroupItem must be set before the form loads, and the flag arrays must keep their lengths
' between the two SetCtrl calls.
Option Explicit On

Imports CYRIBEXSystemTable
Imports CYRIBEXClass

Public Class Dialog_StrikethroughInfo

    ''' <summary>
    ''' Holds the caller's object, which SetCtrl reads on load and overwrites on OK. If it is still
    ''' Nothing at load, SetCtrl(True) fails quietly and the grid stays empty.
    ''' </summary>
    Private Cls_GroupItem As CYRIBEXCustomerGroupItem_Info = Nothing

#Region "------< データグリッド コラム番号定義 >------"
#Region "  << CYRIBEXColumnsNo 列挙体定義 >>"
    ''' <summary>
    ''' The values are the grid column positions, matching the order in which SetCtrl(True) adds the
    ''' two columns.
    ''' </summary>
    Private Enum CYRIBEXColumnsNo
        Columns_OutOnOff = 0         '出力ON/OFF
        Columns_ItemName            '項目名
    End Enum
#End Region
#End Region

    '----------------------------------------------------------------------------
    '   機能:フォーム処理
    '   引数:なし
    '   戻値:なし
    '
    '   機能説明:
    '   備考:
    '----------------------------------------------------------------------------
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Errors are already reported inside OK_Button_Click_Sub; this outer catch only stops
        ' anything else from leaving the event handler.
        Try
            OK_Button_Click_Sub()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' If SetCtrl(False) throws, the message box shows and the dialog stays open with no result
    ''' set. Flags written before the failure remain in the caller's object.
    ''' </summary>
    Private Sub OK_Button_Click_Sub()

        Try
            '画面データ取込
            SetCtrl(False) 'BlnVal_CtrlSet   False:コントロールデータの取り込み True:コントロールの設定

            ' DialogResult is set only after the read-back succeeds, so a caller that sees OK gets
            ' fully updated settings.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Try
            Cancel_Button_Click_Sub()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Nothing is read from the controls here, so check boxes changed in the grid never reach the
    ''' caller's object.
    ''' </summary>
    Private Sub Cancel_Button_Click_Sub()

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>選択された取り消し線情報を呼び出し元から渡されます</summary>
    Public Property SelectGroupItem() As CYRIBEXCustomerGroupItem_Info
        Get
            Return Cls_GroupItem
        End Get
        Set(ByVal value As CYRIBEXCustomerGroupItem_Info)
            Cls_GroupItem = value
        End Set
    End Property

    ''' <summary>
    ''' An empty text keeps the designer size and button caption. Any other text enlarges the form,
    ''' renames OK to "設定を保存" and is shown in Lbl_Info.
    ''' </summary>
    Private StrCls_InfoText As String = ""
    Public Property InfoText() As String
        Get
            Return StrCls_InfoText
        End Get
        Set(ByVal value As String)
            StrCls_InfoText = value
        End Set
    End Property

    '----------------------------------------------------------------------------
    '   機能:項目情報入力フォームロード処理
    '   引数:なし
    '   戻値:なし
    '
    '   機能説明:  
    '   備考:
    '----------------------------------------------------------------------------
    Private Sub Dialog_StrikethroughInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A failure anywhere in Load skips the remaining setup steps without any message.
        Try

            '-----< 初期処理 >-----
            Call Init_PGControl(Me)

            ' The taller height makes room for the info label that SetCtrl(True) fills with this
            ' text.
            If StrCls_InfoText <> "" Then
                Me.Height = 460
                Me.OK_Button.Text = "設定を保存"
            End If

            'コントロール設定
            SetCtrl(True) 'BlnVal_CtrlSet   False:コントロールデータの取り込み True:コントロールの設定

            '-----< 画面サイズの制御 >-----
            Using CYRIBEXObj_ControlState As New NSD_ControlStateInfo

                '省略時の設定を登録オブジェクトへ取り込み
                Call CYRIBEXObj_ControlState.GetInitState(Me)

                'スタイル毎のコントロールサイズを設定 
                Call CYRIBEXObj_ControlState.SetStateStyle(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)

                ' The scale rate for the client's display-size setting is kept in
                ' SngPub_DispSizeRate after the state object is disposed.
                SngPub_DispSizeRate = CYRIBEXObj_ControlState.GetStateRate(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)

            End Using

            '-----< 起動位置の制御 >-----
            Using CYRIBEXObj_WindowsStartPosition As New NSD_WindowsStartPosition
                ' Centres the dialog; this runs after the size is set so the final size is used
                ' for centring.
                Call CYRIBEXObj_WindowsStartPosition.SetPosition(Me, NSD_WindowsStartPosition.NSD_FORM_START_POSITION.POSITION_CENTER)
            End Using

        Catch ex As Exception
        End Try

    End Sub

    '----------------------------------------------------------------------------
    '   機能:コントロール設定　データ取り込み
    '   引数:BlnVal_CtrlSet   False:コントロールデータの取り込み True:コントロールの設定
    '   戻値:なし
    '
    '   機能説明:  
    '   備考:
    '----------------------------------------------------------------------------
    Private Sub SetCtrl(ByVal BlnVal_CtrlSet As Boolean)

        ' True builds the controls from Cls_GroupItem, and False copies control values back into
        ' it. Both directions must use the same row order: the not-zero section first, then the
        ' zero section, each led by one heading row.
        Try
            '-----------------------------
            'コントロールへ情報をセットする処理 
            '-----------------------------
            If BlnVal_CtrlSet = False Then '画面データの取込ならば

                'コントロールデータの取り込み
                Cls_GroupItem.Cls_PrintStrikethroughInfo.Int_LineStyle = CType(Cmb_LineStyle.SelectedIndex, CYRIBEXDenpyouPrint.CYRIBEX_Strikethrough_LineStyle)
                ' IntWk is the absolute grid row and runs on from the first section into the
                ' second. With 3 not-zero flags, it reaches 4 after the first loop, which is the
                ' zero section's heading row.
                Dim IntWk As Integer = 0
                Dim DGVR As DataGridViewRow

                '訂正が0でない時
                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero IsNot Nothing Then
                    ' Starting at -1 lets the heading row use up one grid row without writing
                    ' anything, so not-zero flag k is read from row k + 1.
                    For IntWk2 As Integer = -1 To Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero.Length - 1
                        DGVR = DGV_List.Rows(IntWk)
                        Select Case IntWk2
                            Case -1
                                '空行
                            Case Else
                                ' The cell is a check box that was filled from this same array, so
                                ' its value converts straight to Boolean.
                                Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero(IntWk2) = CBool(DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value)

                        End Select

                        IntWk = IntWk + 1
                    Next
                End If

                '訂正がゼロの時
                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero IsNot Nothing Then
                    ' With 3 not-zero flags and 2 zero flags, the zero flags are read from rows 5
                    ' and 6. If an array's length changed after loading, Rows(IntWk) can go out of
                    ' range, and the error is rethrown to the OK handler.
                    For IntWk2 As Integer = -1 To Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero.Length - 1
                        DGVR = DGV_List.Rows(IntWk)
                        Select Case IntWk2
                            Case -1
                                '空行
                            Case Else
                                Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero(IntWk2) = CBool(DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value)

                        End Select

                        IntWk = IntWk + 1
                    Next
                End If


            Else 'コントロールの設定ならば
                '*********************************************************
                'コンボボックスの設定 
                '*********************************************************
                With Me.Cmb_LineStyle
                    ' Clearing first keeps the list at four entries if the controls are built more
                    ' than once.
                    .Items.Clear()
                    .Items.Add("1本線")
                    .Items.Add("二重線")
                    .Items.Add("'='文字で重ね書き")
                    .Items.Add("'*'文字で重ね書き")
                    ' Item order must follow the CYRIBEX_Strikethrough_LineStyle values, because
                    ' the index and the stored value are cast to each other. A stored value
                    ' outside 0-3 cannot be selected.
                    .SelectedIndex = CInt(Cls_GroupItem.Cls_PrintStrikethroughInfo.Int_LineStyle)
                End With

                ' A caption array stays Nothing when its flag array is Nothing; that section is
                ' then skipped below, so it is never indexed.
                Dim StrAryCapWk0() As String = Nothing
                Dim StrAryCapWk1() As String = Nothing

                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero IsNot Nothing Then
                    ' A cloned copy of the flags is passed, so the stored array is not changed by
                    ' this call. The rows below read StrAryCapWk0 by flag index, so it must hold
                    ' one caption per flag afterwards.
                    Dim BlnAryWk0() As Boolean = CType(Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero.Clone, Boolean())
                    ClsPub_Table.MyCustomerGroupInfo.SetInitTeiseiNotZeroInfo(Cls_GroupItem.Int_CustomerStyle, BlnAryWk0, StrAryCapWk0)
                End If

                ' The same step for the zero section; its captions are read from StrAryCapWk1.
                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero IsNot Nothing Then
                    Dim BlnAryWk0() As Boolean = CType(Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero.Clone, Boolean())
                    ClsPub_Table.MyCustomerGroupInfo.SetInitTeiseiZeroInfo(Cls_GroupItem.Int_CustomerStyle, BlnAryWk0, StrAryCapWk1)
                End If

                '*********************************************************
                'グリッドビューの設定 
                '*********************************************************
                With Me.DGV_List

                    '-----< プロパティの設定 >-----
                    .Columns.Clear()
                    .DBuffered = False

                    '--------------------------------------------------
                    'グリッドの外観色々
                    '--------------------------------------------------
                    Using ClsSub_Column As New DataGridViewColumn(New DataGridViewTextBoxCell)
                        ' The columns take a text cell template. Each row brings its own cells, so
                        ' header rows can hold text cells where flag rows hold check boxes.
                        With ClsSub_Column
                            ' The narrow first column holds the check boxes, but heading rows also
                            ' put their section title there.
                            .Width = 40
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        .Columns.Add(ClsSub_Column)
                    End Using

                    Using ClsSub_Column As New DataGridViewColumn(New DataGridViewTextBoxCell)
                        With ClsSub_Column
                            .Width = 210
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        End With
                        .Columns.Add(ClsSub_Column)
                    End Using

                    .ColumnHeadersVisible = True
                    '--------------------------------------------------
                    '見出し
                    '--------------------------------------------------
                    With .Columns(CYRIBEXColumnsNo.Columns_OutOnOff)
                        .HeaderText = "出力"
                        .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End With

                    With .Columns(CYRIBEXColumnsNo.Columns_ItemName)
                        .HeaderText = "項目名"
                    End With

                    '--------------------------------------------------
                    '行数
                    '-------------------------------------------------- 
                    .RowHeadersVisible = False
                    ' Rows are cleared so that IntWk_DGVRows, starting at 0, matches the real row
                    ' index of each row added below.
                    .RowCount = 0

                End With

                '明細行
                Dim DGVR As DataGridViewRow
                ' Counts the rows added across both sections, so each heading row is registered
                ' under its absolute index. With 3 not-zero flags, the zero section's heading is
                ' row 4.
                Dim IntWk_DGVRows As Integer = 0

                '訂正が0でない時
                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero IsNot Nothing Then
                    ' Index -1 builds the section heading, and 0 to Length - 1 build one check-box
                    ' row per flag.
                    For IntWk As Integer = -1 To Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero.Length - 1
                        DGVR = New System.Windows.Forms.DataGridViewRow
                        Select Case IntWk
                            Case -1
                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '出力
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value = "訂正数量が0でないとき"

                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '項目名
                                DGVR.DefaultCellStyle.BackColor = Color.Silver
                                ' Heading rows are silver and read-only, so only flag rows can be
                                ' edited.
                                DGVR.ReadOnly = True

                                '見出し位置調整
                                DGV_List.AddColSpanInfo(IntWk_DGVRows, CYRIBEXColumnsNo.Columns_OutOnOff, 1, TextFormatFlags.VerticalCenter)
                            Case Else
                                ' A check-box cell holds a Boolean value, which SetCtrl(False)
                                ' later reads back with CBool.
                                DGVR.Cells.Add(New DataGridViewCheckBoxCell) '出力
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value = Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_NotZero(IntWk)
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                ' The row is editable, but the name cell is set read-only below,
                                ' so only the check box can change.
                                DGVR.ReadOnly = False

                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '項目名
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_ItemName).Value = StrAryCapWk0(IntWk)
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_ItemName).ReadOnly = True

                        End Select

                        Me.DGV_List.Rows.Add(DGVR)
                        IntWk_DGVRows += 1
                    Next
                End If

                If Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero IsNot Nothing Then
                    For IntWk As Integer = -1 To Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero.Length - 1
                        DGVR = New System.Windows.Forms.DataGridViewRow
                        Select Case IntWk
                            Case -1
                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '出力
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value = "訂正数量が0のとき"

                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '項目名
                                DGVR.DefaultCellStyle.BackColor = Color.Silver
                                DGVR.ReadOnly = True

                                '見出し位置調整
                                DGV_List.AddColSpanInfo(IntWk_DGVRows, CYRIBEXColumnsNo.Columns_OutOnOff, 1, TextFormatFlags.VerticalCenter)
                            Case Else
                                ' Same layout as the not-zero section, but filled from
                                ' Bln_Line_Teisei_Zero and StrAryCapWk1.
                                DGVR.Cells.Add(New DataGridViewCheckBoxCell) '出力
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Value = Cls_GroupItem.Cls_PrintStrikethroughInfo.Bln_Line_Teisei_Zero(IntWk)
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_OutOnOff).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                DGVR.ReadOnly = False

                                DGVR.Cells.Add(New DataGridViewTextBoxCell) '項目名
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_ItemName).Value = StrAryCapWk1(IntWk)
                                DGVR.Cells(CYRIBEXColumnsNo.Columns_ItemName).ReadOnly = True

                        End Select

                        Me.DGV_List.Rows.Add(DGVR)
                        IntWk_DGVRows += 1
                    Next
                End If

                ' Column spanning is switched on only after every row and span entry has been
                ' added.
                Me.DGV_List.ColSpan = True

                Lbl_Info.Text = StrCls_InfoText

            End If

        Catch ex As Exception
            ' Errors are rethrown only when reading back, so the OK handler can report them and
            ' keep the dialog open. Errors while building the controls are swallowed, which can
            ' leave the grid partly filled.
            If BlnVal_CtrlSet = False Then Throw
        End Try

    End Sub

End Class
