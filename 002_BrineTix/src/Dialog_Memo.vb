' Edits a free-text memo that is passed in and read back through MemoText. Load copies the stored
' text into the box, sets its font size and text colour from the system settings, scales the form
' for the client display size and centres it. OK stores the box text with trailing whitespace
' removed and closes with DialogResult.OK. Cancel closes and keeps the previously stored text.
' Focus handlers switch the box background between the configured input colour and white.
Imports NSDUtilityClass
Imports NSDClass
Imports NSD_BasicClass.NSD_BasicClass
Public Class Dialog_Memo

#Region "メンバー変数"
    Private Str_Text As String = Nothing
#End Region

#Region "プロパティ"

    Public Property MemoText() As String
        Set(ByVal Value As String)

            Str_Text = Value
        End Set
        Get

            Return Str_Text
        End Get
    End Property

#End Region

    '=========================================================
    '関数名(ＩＤ):OK_Button_Click
    '機能:OK ボタンクリック時
    '
    '引数:sender       - OK ボタンオブジェクト
    '   :e        -イベント
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' TrimEnd drops trailing spaces and line breaks but keeps leading ones, so "note\r\n  "
        ' becomes "note".
        Str_Text = Txt_Memo.Text.TrimEnd()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    '=========================================================
    '関数名(ＩＤ):Cancel_Button_Click
    '機能:キャンセル ボタンクリック時
    '
    '引数:sender       - キャンセル ボタンオブジェクト
    '   :e        -イベント
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '=========================================================
    '関数名(ＩＤ):Dialog_Memo_Load
    '機能:ロード処理
    '
    '引数:sender       - メモフォームオブジェクト
    '   :e        -イベント
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub Dialog_Memo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With Me.Txt_Memo
                .Text = Str_Text
                ' Keeps the current font family and changes only the size, which comes from
                ' GetTextFontSize.
                .Font = New Drawing.Font(.Font.FontFamily, GetTextFontSize())
                .ForeColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_TextForColor
            End With

            ' GetInitState records the form's current layout before SetStateStyle rescales it for
            ' the display size setting. The resulting ratio is kept in SngPub_DispSizeRate. Using
            ' disposes the helper afterwards.
            Using clsState As New NSD_ControlStateInfo
                clsState.GetInitState(Me)
                'アプリケーションサイズ設定
                clsState.SetStateStyle(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)
                SngPub_DispSizeRate = clsState.GetStateRate(Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)
            End Using

            ' Centring runs after scaling, so it uses the form's resized dimensions.
            Using clsState As New NSD_WindowsStartPosition()
                clsState.SetPosition(Me, NSD_WindowsStartPosition.NSD_FORM_START_POSITION.POSITION_CENTER)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    '＊＊＊ TextBoxがフォーカスを取得したときの処理 ＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊　*
    Private Sub Txt_Memo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Memo.GotFocus
        Try
            Txt_Memo.BackColor = Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_SystemColorInfo.Color_InputTextBackColor
        Catch ex As Exception
        End Try
    End Sub


    'テキストボックスがフォーカスを失ったときの処理
    Private Sub Txt_Memo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Memo.LostFocus
        Try
            ' On leaving focus, the background always goes to white rather than back to any
            ' earlier colour.
            Txt_Memo.BackColor = Color.White
        Catch ex As Exception
        End Try
    End Sub

End Class
