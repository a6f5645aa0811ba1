''' <summary>
''' 家具営業所一覧：家具の取引先台帳にある営業所（コードと名称）から選び、KaguEigyousyoListResult で
''' 選んだ番号（KaguInfo の一覧の添字、選ばなければ -1）を知らせる。CodeTextBox・NameTextBox はコードと
''' 名称を書くテキストボックス（NameTextBox が無ければコードのテキストボックスの連動先）。
''' </summary>
Public Class Dialog_KaguEigyousyoList
    Inherits SFrm_DaityouMain

    ''' <summary>家具営業所の一覧</summary>
    Public Class NSD_Customer_Kagu_EigyousyoInfo
        ''' <summary>
        ''' The two arrays run in parallel: the same index gives a code and its name. They start
        ''' empty, so loops over them run zero times before ReadKaguTableInfo.
        ''' </summary>
        Public Class NSD_KaguTableInfo
            Public Str_EigyousyoCodes() As String = New String() {}
            Public Str_EigyousyoNames() As String = New String() {}
        End Class

        Public Cls_KaguTableInfo As New NSD_KaguTableInfo

        ''' <summary>家具の取引先台帳から営業所を読む（同じコードは最初の1件）</summary>
        Public Sub ReadKaguTableInfo()
            ' StrCodes and StrNames grow in step. A code's position in one list is its name's
            ' position in the other.
            Dim StrCodes As New List(Of String)
            Dim StrNames As New List(Of String)
            For Each ObjData As Object In ReadAllRecords(NSDSystemTable.TableNo.Tbl_CustomerKaguInfo).Values
                Dim StrCode As String = GetFieldText(ObjData, "Str_EigyousyoCode")
                ' Blank codes are skipped, and a repeated code keeps only its first name. Records
                ' A01/Main and A01/Other give one entry, A01/Main.
                If StrCode.Length = 0 OrElse StrCodes.Contains(StrCode) Then Continue For
                StrCodes.Add(StrCode)
                StrNames.Add(GetFieldText(ObjData, "Str_EigyousyoName"))
            Next
            Cls_KaguTableInfo.Str_EigyousyoCodes = StrCodes.ToArray()
            Cls_KaguTableInfo.Str_EigyousyoNames = StrNames.ToArray()
        End Sub
    End Class

    ''' <summary>
    ''' e is the selected index into Cls_KaguTableInfo's arrays, the same value left in SelectIndex.
    ''' </summary>
    Public Event KaguEigyousyoListResult(ByVal sender As Object, ByVal e As Integer)

    Public Property KaguInfo As NSD_Customer_Kagu_EigyousyoInfo
    Public Property CodeTextBox As NSDCtrl.NSDTextBox
    Public Property SelectIndex As Integer = -1

    Private Cls_NameTextBox As NSDCtrl.NSDTextBox
    Private Cls_LinkTextBox As NSDCtrl.NSDTextBox

    Public Property NameTextBox As NSDCtrl.NSDTextBox
        Get
            If Cls_NameTextBox IsNot Nothing Then Return Cls_NameTextBox
            ' When no name box was set, this falls back to the first box linked to CodeTextBox,
            ' wrapped in a NSDTextBox. With no links it returns Nothing.
            If CodeTextBox Is Nothing OrElse CodeTextBox.SetOtherTextBoxs Is Nothing OrElse CodeTextBox.SetOtherTextBoxs.Length = 0 Then Return Nothing
            ' The wrapper is made once, reused on every later Get, and released in Dispose.
            If Cls_LinkTextBox Is Nothing Then Cls_LinkTextBox = New NSDCtrl.NSDTextBox
            ' The wrapper is re-pointed only when CodeTextBox's first linked box has changed since
            ' the last call.
            If Cls_LinkTextBox.SetTextBox IsNot CodeTextBox.SetOtherTextBoxs(0) Then Cls_LinkTextBox.SetTextBox = CodeTextBox.SetOtherTextBoxs(0)
            Return Cls_LinkTextBox
        End Get
        Set(ByVal value As NSDCtrl.NSDTextBox)
            Cls_NameTextBox = value
        End Set
    End Property

    Public Sub New()
        Text = "家具営業所一覧"
    End Sub

    Protected Overrides Sub LoadRows()
        ' SelectIndex is reset on every load, so closing without a choice leaves -1.
        SelectIndex = -1
        If KaguInfo Is Nothing Then KaguInfo = New NSD_Customer_Kagu_EigyousyoInfo
        KaguInfo.ReadKaguTableInfo()
        ' The current code is trimmed, then compared exactly with each code to mark the row
        ' already entered.
        Dim StrNow As String = If(CodeTextBox Is Nothing OrElse CodeTextBox.SetTextBox Is Nothing, "", CodeTextBox.SetTextBox.Text.Trim)
        With KaguInfo.Cls_KaguTableInfo
            For IntLoopCnt As Integer = 0 To .Str_EigyousyoCodes.Length - 1
                ' The Tag is the array index, read back in RunOK. The last argument is True only
                ' for rows whose code equals the current text.
                AddRow(.Str_EigyousyoCodes(IntLoopCnt), .Str_EigyousyoNames(IntLoopCnt), IntLoopCnt, .Str_EigyousyoCodes(IntLoopCnt) = StrNow)
            Next
        End With
    End Sub

    Protected Overrides Sub RunOK(ByVal ClsVal_Item As ListViewItem)
        ' The Tag set in LoadRows maps the chosen row back to its position in the code and name
        ' arrays.
        SelectIndex = CInt(ClsVal_Item.Tag)
        RaiseEvent KaguEigyousyoListResult(Me, SelectIndex)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the wrapper this dialog created is disposed. The boxes the caller supplied are left
        ' alone.
        If disposing AndAlso Cls_LinkTextBox IsNot Nothing Then
            Cls_LinkTextBox.Dispose()
            Cls_LinkTextBox = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
