' Lets the user view and edit the macro string held by an item object supplied through ItemInfo.
' On load the text box is filled from the item's macro. OK writes the box text back into that same
' item and closes with DialogResult.OK. Cancel closes with DialogResult.Cancel and leaves the item
' untouched. ItemInfo must be set before the form is shown; otherwise the box starts empty and OK
' stores nothing.
Imports NSD_DenpyoDataInfo
Imports NSDClass
Imports NSDUtilityClass

Public Class Dialog_Macro

    '=========================================================
    '関数名(ＩＤ):OK_Button_Click
    '機能:OK ボタンクリック時
    '引数:sender   - OK ボタンオブジェクト
    '   :e        - イベント
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any exception from the worker is caught and discarded, so a failure leaves the dialog
        ' open with no message.
        Try
            Call OK_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    '=========================================================
    '関数名(ＩＤ):OK_Button_Click_Sub
    '機能:入力されたマクロを項目情報に設定して閉じる
    '
    '引数:なし
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub OK_Button_Click_Sub()
        Try
            ' When no item was assigned, OK still closes with DialogResult.OK but nothing is
            ' stored.
            If Cls_ItemInfo IsNot Nothing Then
                Cls_ItemInfo.StrCls_Macro = Txt_Macro.Text
            End If
            ' The DialogResult set here is what ShowDialog returns to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    '=========================================================
    '関数名(ＩＤ):Cancel_Button_Click
    '機能:キャンセル ボタンクリック時
    '引数:sender   - キャンセル ボタンオブジェクト
    '   :e        - イベント
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call Cancel_Button_Click_Sub()
        Catch ex As Exception

        End Try
    End Sub
    '=========================================================
    '関数名(ＩＤ):Cancel_Button_Click_Sub
    '機能:キャンセルして閉じる
    '
    '引数:なし
    '戻値:なし
    '説明:
    '=========================================================
    Private Sub Cancel_Button_Click_Sub()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


#Region "プロパティ"
    ''' <summary>
    ''' Only the reference is kept, so the macro written on OK is visible through whatever variable
    ''' the caller used to set this.
    ''' </summary>
    Public Property ItemInfo() As NSD_DDI_DCI_Item
        Set(ByVal value As NSD_DDI_DCI_Item)
            Cls_ItemInfo = value
        End Set
        Get
            Return Cls_ItemInfo
        End Get
    End Property

#End Region
#Region "メンバー"

    Private Cls_ItemInfo As NSD_DDI_DCI_Item = Nothing
#End Region

#Region "コンストラクタ"
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

    Private Sub Dialog_Macro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Without the guard, loading with no item assigned would fail, and the exception would
            ' be swallowed.
            If Cls_ItemInfo IsNot Nothing Then
                Txt_Macro.Text = Cls_ItemInfo.StrCls_Macro
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
