' 伝票画面のコントロール情報（1テーブル分の入力コントロール、明細行、ヘッダーの合計計算）
Partial Public Class NSD_DenpyoDataInfo

    ''' <summary>1テーブル分の入力コントロール（項目番号順のテキストボックスとチェックボックス）</summary>
    Public Class NSD_OneTableCtrlInfo
        ''' <summary>
        ''' Both arrays are indexed by item number and are Nothing until assigned.
        ''' </summary>
        Public Cls_TextBox() As NSDCtrl.NSDTextBox = Nothing
        Public Cls_CheckBox() As NSDCtrl.NSDCheckBox = Nothing
    End Class

    ''' <summary>明細1行のテキストボックス（行番号、先頭、最初の入力、最後）</summary>
    Public Class NSD_DenpyouMeisaiGyouInfo
        ''' <summary>
        ''' -1 marks a row whose range is not set yet, and Equals then never matches a text box.
        ''' </summary>
        Public IntCls_StartIndex As Integer = -1
        Public IntCls_EndIndex As Integer = -1
        Public Cls_StartText As NSDCtrl.NSDTextBox = Nothing
        Public Cls_EndText As NSDCtrl.NSDTextBox = Nothing
        Public Cls_GyouNoText As NSDCtrl.NSDTextBox = Nothing
        Public Cls_InputStartText As NSDCtrl.NSDTextBox = Nothing

        ''' <summary>テキストボックスなら、この行の先頭から最後までの番号（IndexNo）にあるとき等しい</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim ClsText As NSDCtrl.NSDTextBox = TryCast(obj, NSDCtrl.NSDTextBox)
            ' Anything that is not an NSDTextBox falls back to the base Equals.
            If ClsText Is Nothing Then Return MyBase.Equals(obj)
            ' Both ends are inclusive. With start 20 and end 27, a text box with IndexNo 27
            ' belongs to the row and 28 does not. Set both ends before comparing, because an end
            ' of -1 matches nothing at or above a non-negative start.
            Return IntCls_StartIndex <> -1 AndAlso ClsText.IndexNo >= IntCls_StartIndex AndAlso ClsText.IndexNo <= IntCls_EndIndex
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' This keeps the base hash code, so the text-box matching in Equals is not reflected
            ' in hashing.
            Return MyBase.GetHashCode()
        End Function
    End Class

    ''' <summary>明細行ごとのテキストボックス情報</summary>
    Public Class NSD_DenpyouMeisaiCtrlInfo
        Private Cls_Gyou() As NSD_DenpyouMeisaiGyouInfo

        Public Sub New(ByVal IntVal_Count As Integer)
            ' A negative count is treated as 0 and gives an empty array.
            ReDim Cls_Gyou(Math.Max(IntVal_Count, 0) - 1)
            ' Every row exists from the start, so Item and the setters meet no Nothing rows for
            ' indexes below MaxCount.
            For IntLoop As Integer = 0 To Cls_Gyou.Length - 1
                Cls_Gyou(IntLoop) = New NSD_DenpyouMeisaiGyouInfo
            Next
        End Sub

        Public ReadOnly Property MaxCount() As Integer
            Get
                Return Cls_Gyou.Length
            End Get
        End Property

        ''' <summary>
        ''' The row index is zero-based, and an index at or beyond MaxCount throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal IntVal_Gyou As Integer) As NSD_DenpyouMeisaiGyouInfo
            Get
                Return Cls_Gyou(IntVal_Gyou)
            End Get
        End Property

        Public Sub SetStartText(ByVal IntVal_Gyou As Integer, ByVal IntVal_Index As Integer, ByVal ClsVal_Text As NSDCtrl.NSDTextBox)
            ' The start index and its text box are set together, as the end pair is in SetEndText,
            ' and Equals reads only the indexes.
            Cls_Gyou(IntVal_Gyou).IntCls_StartIndex = IntVal_Index
            Cls_Gyou(IntVal_Gyou).Cls_StartText = ClsVal_Text
        End Sub

        Public Sub SetEndText(ByVal IntVal_Gyou As Integer, ByVal IntVal_Index As Integer, ByVal ClsVal_Text As NSDCtrl.NSDTextBox)
            Cls_Gyou(IntVal_Gyou).IntCls_EndIndex = IntVal_Index
            Cls_Gyou(IntVal_Gyou).Cls_EndText = ClsVal_Text
        End Sub

        Public Sub SetGyouNoText(ByVal IntVal_Gyou As Integer, ByVal ClsVal_Text As NSDCtrl.NSDTextBox)
            Cls_Gyou(IntVal_Gyou).Cls_GyouNoText = ClsVal_Text
        End Sub

        Public Sub SetInputStartText(ByVal IntVal_Gyou As Integer, ByVal ClsVal_Text As NSDCtrl.NSDTextBox)
            Cls_Gyou(IntVal_Gyou).Cls_InputStartText = ClsVal_Text
        End Sub
    End Class

    ''' <summary>ヘッダーの合計欄と、その合計に加える項目</summary>
    Public Class NSD_DenpyouCalcInfo
        Public Cls_TotalText As NSDCtrl.NSDTextBox = Nothing
        ''' <summary>
        ''' The list is created with the object. AddCalcItem appends without checking for duplicates
        ''' or Nothing.
        ''' </summary>
        Public Cls_CalcItem As New List(Of NSDCtrl.NSDTextBox)

        Public Sub AddCalcItem(ByVal ClsVal_Text As NSDCtrl.NSDTextBox)
            Cls_CalcItem.Add(ClsVal_Text)
        End Sub
    End Class

End Class
