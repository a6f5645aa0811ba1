Namespace NSDControlMove

    ''' <summary>入力項目がヘッダー・明細・フッターのどれか</summary>
    Public Enum NSD_CM_HEADER_MEISAI_STYLE
        Style_Header = 0
        Style_Meisai = 1
        Style_Footer = 2
    End Enum

    ''' <summary>移動先のコントロールの種類</summary>
    Public Enum NSD_CM_Ctrl_Style
        Style_TextBox = 0
        Style_CheckBox = 1
    End Enum

    ''' <summary>キー移動の順の一項目（テーブルの項目番号とヘッダー・明細・フッターの別）</summary>
    Public Class NSD_CM_MoveInfo
        Public IntCls_IndexNo As Integer = 0
        Public IntCls_HeaderMeisaiStyle As NSD_CM_HEADER_MEISAI_STYLE = NSD_CM_HEADER_MEISAI_STYLE.Style_Header
        ''' <summary>移動後に進むコントロール数（通常 1）</summary>
        Public IntCls_AfterMoveCount As Integer = 1
        ''' <summary>戻る時に戻るコントロール数（通常 1）</summary>
        Public IntCls_BeforeUpCount As Integer = 1
    End Class

    ''' <summary>伝票一種類のキー移動の順</summary>
    Public Class NSD_CM_MoveInfo_List
        Public List() As NSD_CM_MoveInfo = New NSD_CM_MoveInfo() {}
    End Class

    ''' <summary>
    ''' The Enter/arrow order of one slip's input controls across header, lines and footer:
    ''' AddCtrl adds them in order with their skip group; SetSkipList then groups them. Moving
    ''' on from the first control of a skip group while it is empty jumps past the rest of that
    ''' group (an empty line). Before the first control comes Cls_FirstBeforeCtrl, after the
    ''' last Cls_LastNextCtrl (and back to the first when BlnCls_LastNextCtrl_MoveAndReturn).
    ''' </summary>
    Public Class NSD_C_MoveInfo
        Public Cls_CtrlList As New ArrayList
        Public Cls_FirstBeforeCtrl As Control
        Public Cls_LastNextCtrl As Control
        Public BlnCls_LastNextCtrl_MoveAndReturn As Boolean = False

        Private Cls_SkipGroupNo As New Dictionary(Of Control, Integer)
        Private Cls_SkipEnd As New Dictionary(Of Integer, Integer)   'グループ先頭の位置 → グループ最後の位置

        ''' <summary>移動順の最後にコントロールを加える（IntVal_SkipGroupNo: -1 は読み飛ばし無し）</summary>
        Public Sub AddCtrl(ByVal CtrlVal As Control, Optional ByVal IntVal_SkipGroupNo As Integer = -1)
            If Not Cls_CtrlList.Contains(CtrlVal) Then Cls_CtrlList.Add(CtrlVal)
            If IntVal_SkipGroupNo <> -1 Then Cls_SkipGroupNo(CtrlVal) = IntVal_SkipGroupNo
        End Sub

        ''' <summary>読み飛ばしグループ（Cls_CtrlList に続いて並ぶ同じ番号の範囲）を作る</summary>
        Public Sub SetSkipList()
            Cls_SkipEnd.Clear()
            Dim IntStart As Integer = -1
            Dim IntStartNo As Integer = -1
            For IntLoop As Integer = 0 To Cls_CtrlList.Count
                Dim IntNo As Integer = -1
                If IntLoop < Cls_CtrlList.Count AndAlso Not Cls_SkipGroupNo.TryGetValue(CType(Cls_CtrlList(IntLoop), Control), IntNo) Then IntNo = -1
                If IntStart >= 0 AndAlso IntNo <> IntStartNo Then
                    If IntLoop - 1 > IntStart Then Cls_SkipEnd(IntStart) = IntLoop - 1
                    IntStart = -1
                End If
                If IntStart < 0 AndAlso IntNo <> -1 Then
                    IntStart = IntLoop
                    IntStartNo = IntNo
                End If
            Next
        End Sub

        ''' <summary>CtrlVal の次（BlnVal_Back なら前）に移るコントロール</summary>
        Public Function GetMoveCtrl(ByVal CtrlVal As Control, Optional ByVal BlnVal_Back As Boolean = False) As Control
            Dim IntPos As Integer = Cls_CtrlList.IndexOf(CtrlVal)
            If IntPos < 0 Then
                If CtrlVal Is Cls_LastNextCtrl AndAlso BlnCls_LastNextCtrl_MoveAndReturn Then IntPos = If(BlnVal_Back, Cls_CtrlList.Count, -1) Else Return Nothing
            ElseIf Not BlnVal_Back AndAlso Cls_SkipEnd.ContainsKey(IntPos) AndAlso String.IsNullOrEmpty(CtrlVal.Text) Then
                IntPos = Cls_SkipEnd(IntPos)
            End If
            Dim IntStep As Integer = If(BlnVal_Back, -1, 1)
            IntPos += IntStep
            Do While IntPos >= 0 AndAlso IntPos < Cls_CtrlList.Count
                Dim CtrlNext As Control = CType(Cls_CtrlList(IntPos), Control)
                If CtrlNext.Enabled AndAlso CtrlNext.Visible Then Return CtrlNext
                IntPos += IntStep
            Loop
            Return If(BlnVal_Back, Cls_FirstBeforeCtrl, Cls_LastNextCtrl)
        End Function

    End Class

End Namespace
