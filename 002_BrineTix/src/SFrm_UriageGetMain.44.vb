' Copies one detail row's goods read number between its on-screen text box and the matching
' per-slip-kind detail buffer, works out how many detail rows a slip kind may hold, and forwards
' the slip-count change event. SetGoodsReadNo and GetMeisaiMaxGyouCount both take a kind's control
' set (NSD_DenpyouKindCtrlInfo) and branch on the same nine slip kinds. Each of those kinds has
' its own shared ClsPub_UriageDenpyou_Meisai_*_FileData array, indexed by row. The event handler
' acts only once BlnCls_ReadDispOk is True. Every routine here discards any exception, so callers
' get no error signal.
Option Strict Off
Option Explicit On

Imports CYRIBEX_DenpyoDataInfo
Imports BrineTix.Mdl_BaseInfoControl
Imports BrineTix.Mdl_LowLevelFunction
Imports BrineTix.Mdl_ObjFunctionForNSDOBJ
Imports BrineTix.Mdl_PublicKeyFunction
Imports BrineTix.Mdl_PublicTransInfo
Imports BrineTix.Mdl_ReadDenpyou
Imports BrineTix.Mdl_SystemMain

Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 現在伝票の商品読み込み番号項目のコントロール→バッファ（伝票種類別）
    ''' </summary>
    ''' <param name="BlnVal_CtrlToBuff"></param>
    ''' <param name="ClsRef_DKind"></param>
    ''' <param name="IntVal_GyouIndex"></param>
    ''' <param name="IntVal_DKind"></param>
    ''' <remarks></remarks>
    Private Sub SetGoodsReadNo(ByVal BlnVal_CtrlToBuff As Boolean, _
                               ByRef ClsRef_DKind As NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouIndex As Integer, ByVal IntVal_DKind As NSD_DENPYOU_KIND)

        Dim TextBox As NSDTextBox

        Try
            '商品読み込み番号項目コントロールの場合
            If ClsRef_DKind.Cls_GoodsIDTextBoxList IsNot Nothing Then
                ' The row index is checked only against the text box list. A negative index passes
                ' this test, but the Item lookup then throws and the Catch discards it, leaving
                ' both control and buffer untouched.
                If ClsRef_DKind.Cls_GoodsIDTextBoxList.Count > IntVal_GyouIndex Then
                    TextBox = ClsRef_DKind.Cls_GoodsIDTextBoxList.Item(IntVal_GyouIndex)

                    'コントロール -> バッファの場合
                    If BlnVal_CtrlToBuff = True Then

                        '商品読み込み番号項目をバッファへ
                        Select Case IntVal_DKind
                            ' The buffer is chosen by the IntVal_DKind argument, not by
                            ' ClsRef_DKind.Int_Kind, so the caller must pass the kind that matches
                            ' the control set. A kind outside these nine cases copies nothing.
                            Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                ' The buffer array's length is not checked. If it holds fewer rows
                                ' than the text box list, the indexing throws and is swallowed,
                                ' and the buffer keeps its old value.
                                ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Kagu
                                ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Kashi
                                ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Gyousai
                                ClsPub_UriageDenpyou_Meisai_Gyousai_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Type_C
                                ClsPub_UriageDenpyou_Meisai_TypeC_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Type_E
                                ClsPub_UriageDenpyou_Meisai_TypeE_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Sports
                                ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                            Case NSD_DENPYOU_KIND.D_Turnaround
                                ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntVal_GyouIndex).Str_Goods_ReadNo = TextBox.SetTextBox.Text
                        End Select

                        'バッファ -> コントロールの場合 
                    Else

                        '商品読み込み番号項目をバッファから
                        Select Case IntVal_DKind
                            ' The reverse direction overwrites whatever the user typed in the
                            ' row's text box with the buffered value for the same row index.
                            Case NSD_DENPYOU_KIND.D_Hyakaten_01
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Hyakaten01_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Hyakaten_02
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Hyakaten02_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Kagu
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Kagu_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Kashi
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Kashi_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Gyousai
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Gyousai_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Type_C
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_TypeC_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Type_E
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_TypeE_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Sports
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Sports_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                            Case NSD_DENPYOU_KIND.D_Turnaround
                                TextBox.SetTextBox.Text = ClsPub_UriageDenpyou_Meisai_Turnaround_FileData(IntVal_GyouIndex).Str_Goods_ReadNo
                        End Select
                    End If
                End If
            End If

            Exit Sub

            '********************************************************************************
            'サブルーチン終端処理
            '********************************************************************************
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' 各伝票の最大明細行数を取得する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetMeisaiMaxGyouCount(ByVal Cls_DKind As NSD_DenpyouKindCtrlInfo) As Integer

        Dim IntLoop As Integer

        ' The result stays 0 for any kind not listed below. It also stays 0 if reading the
        ' sub-kind throws, because the Catch returns the value assigned so far.
        GetMeisaiMaxGyouCount = 0

        Try
            ' Without a sub-kind text box, the sub-kind is treated as 0. That selects 5 rows for
            ' Hyakaten_01 and 6 rows for Turnaround rather than their table values.
            IntLoop = 0

            '伝票細別取得
            If Cls_DKind.Cls_TextBoxDenpyouSubKind IsNot Nothing Then
                IntLoop = ConvertInt32(Cls_DKind.Cls_TextBoxDenpyouSubKind.SetTextBox.Text)
            End If

            Select Case Cls_DKind.Int_Kind
                Case NSD_DENPYOU_KIND.D_Hyakaten_01
                    ' The table value is only a fallback, replaced whenever the sub-kind is 0 to
                    ' 8. For example, sub-kind 2 gives 6 rows and sub-kind 4 gives 5, while
                    ' sub-kind 9 keeps IntCls_MaxMeisaiGyouCount(1).
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(1)
                    Select Case IntLoop
                        Case 0, 1, 3, 4, 5
                            GetMeisaiMaxGyouCount = 5
                        Case 2, 6, 7, 8
                            GetMeisaiMaxGyouCount = 6
                    End Select
                Case NSD_DENPYOU_KIND.D_Hyakaten_02
                    ' These seven kinds ignore the sub-kind entirely and take slots 2 to 8 of the
                    ' table, one slot per kind in enum order.
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(2)
                Case NSD_DENPYOU_KIND.D_Kagu
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(3)
                Case NSD_DENPYOU_KIND.D_Kashi
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(4)
                Case NSD_DENPYOU_KIND.D_Gyousai
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(5)
                Case NSD_DENPYOU_KIND.D_Type_C
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(6)
                Case NSD_DENPYOU_KIND.D_Type_E
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(7)
                Case NSD_DENPYOU_KIND.D_Sports
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(8)
                Case NSD_DENPYOU_KIND.D_Turnaround
                    'ターンアラウンドの場合、最大明細行数は選択によって異なる
                    GetMeisaiMaxGyouCount = IntCls_MaxMeisaiGyouCount(9)
                    ' Sub-kinds 0 to 7 override the table slot for Turnaround. For example,
                    ' sub-kind 1 gives 9 rows, 6 gives 10 and 7 gives 20, while 8 or higher keeps
                    ' IntCls_MaxMeisaiGyouCount(9).
                    Select Case IntLoop
                        Case 0, 2, 3, 4, 5
                            GetMeisaiMaxGyouCount = 6
                        Case 1
                            GetMeisaiMaxGyouCount = 9
                        Case 6
                            GetMeisaiMaxGyouCount = 10
                        Case 7
                            GetMeisaiMaxGyouCount = 20
                    End Select
            End Select

            Exit Function

            '********************************************************************************
            'ファンクション終端処理
            '********************************************************************************
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' 伝票枚数変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NUD_ReadData_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The change is forwarded only while BlnCls_ReadDispOk is True, so value changes made
            ' before that flag is set do not run NUD_ReadData_ValueChanged_Sub.
            If (BlnCls_ReadDispOk = True) Then
                Call NUD_ReadData_ValueChanged_Sub()
            End If

            ' 処理終了

            Exit Sub

            '********************************************************************************
            'サブルーチン終端処理
            '********************************************************************************
        Catch ex As Exception
        End Try

    End Sub

End Class
