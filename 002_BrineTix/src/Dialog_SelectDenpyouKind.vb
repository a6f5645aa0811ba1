''' <summary>
''' 伝票の型（伝票排他番号）を選んで、その型の印刷レイアウトかプリンターの設定（FormStyle）を開く。
''' 選ぶと Event_ChangeDenpyouExclusiveNo で知らせ、呼出し元の画面（SourceForm）の同じメニューをもう一度実行する。
''' </summary>
Public Class Dialog_SelectDenpyouKind
    Inherits Form

    ''' <summary>
    ''' This value chooses the dialog title and which menu item of SourceForm is clicked.
    ''' </summary>
    Public Enum CYRIBEX_PG_SelectPrnFormStyle
        Style_PrnCoord = 0
        Style_SetPrinter = 1
    End Enum

    Public Delegate Sub ChangeDenpyouExclusiveNoEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Event_ChangeDenpyouExclusiveNo As ChangeDenpyouExclusiveNoEventHandler

    Public Property DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
    Public Property FormStyle As CYRIBEX_PG_SelectPrnFormStyle
    Public Property SourceForm As Form
    Public Property PatternNo As Integer
    Public Property DenpyouExclusiveNo As Integer

    Private ReadOnly LB_Kind As New ListBox With {.Location = New Point(12, 12), .Size = New Size(260, 160)}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(284, 220)
        Dim Btn_OK As New Button With {.Text = "設定...", .Location = New Point(116, 184)}
        Dim Btn_Cancel As New Button With {.Text = "閉じる", .DialogResult = DialogResult.Cancel, .Location = New Point(197, 184)}
        AddHandler Btn_OK.Click, AddressOf Btn_OK_Click
        AddHandler LB_Kind.DoubleClick, AddressOf Btn_OK_Click
        Controls.AddRange(New Control() {LB_Kind, Btn_OK, Btn_Cancel})
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Text = If(FormStyle = CYRIBEX_PG_SelectPrnFormStyle.Style_PrnCoord, "印刷レイアウト", "プリンターの設定") & "：伝票の型を選ぶ"
        ' A file's position in the list is its exclusive number.
        LB_Kind.Items.AddRange(New NSD_DenpyoDataInfo().GetDenpyouExclusiveName(DKind.Get_DenpyouHeaderKind(), True).ToArray)
        ' A stored number beyond the list leaves nothing selected. OK then does nothing until the
        ' user picks an entry.
        If DenpyouExclusiveNo < LB_Kind.Items.Count Then LB_Kind.SelectedIndex = DenpyouExclusiveNo
    End Sub

    Private Sub Btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' With nothing selected, the click and the double-click are ignored.
        If LB_Kind.SelectedIndex < 0 Then Exit Sub
        DenpyouExclusiveNo = LB_Kind.SelectedIndex
        ' The event comes before the menu runs, so handlers can store the new DenpyouExclusiveNo
        ' before the menu item reads it.
        RaiseEvent Event_ChangeDenpyouExclusiveNo(Me, EventArgs.Empty)
        ' SourceForm must be an SFrm_UriageGetMain. Its print layout or printer menu item is
        ' clicked from code.
        With DirectCast(SourceForm, SFrm_UriageGetMain)
            If FormStyle = CYRIBEX_PG_SelectPrnFormStyle.Style_PrnCoord Then
                .TSMI_PrintLayout.PerformClick()
            Else
                .TSMI_SerPrinter.PerformClick()
            End If
        End With
        ' This is set after PerformClick returns, so the dialog closes once the menu's own
        ' handling is done.
        DialogResult = DialogResult.OK
    End Sub

End Class
