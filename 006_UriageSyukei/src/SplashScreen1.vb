Partial Public NotInheritable Class SplashScreen1

#Region "初期起動処理"

#Region "デリゲート処理"

    Public Delegate Sub SetInitMessageDelegate(ByVal msg As String)

    Public Sub SetInitMessage(ByVal msg As String)

        ' Invoke blocks until the UI thread has run the call, so the caller continues only after
        ' the change is shown.
        If Me.InvokeRequired Then

            Me.Invoke(New SetInitMessageDelegate(AddressOf SetInitMessage), _
                New Object() {msg})

        Else

            Select Case msg
                Case "IMAGE ON"
                    PictureBox1.Visible = True
                Case "IMAGE OFF"
                    PictureBox1.Visible = False
                Case "VISIBLE OFF"
                    Me.Visible = False
                Case "VISIBLE ON"
                    Me.Visible = True
                Case Else
                    'ラベルに表示
                    Label1.Text = msg
            End Select

        End If

    End Sub

#End Region

#End Region

#Region "フォームロード関連"

    ''' <summary>
    ''' フォームロード時のスプラッシュ（ロゴマーク）表示処理
    ''' </summary>
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'アセンブリ情報の設定

        '製品名
        If My.Application.Info.Title <> "" Then
            ' An empty assembly title falls back to the assembly name without its extension.
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            'タイトルが空白時はアセンブリ名から
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        'バージョン情報
        Version.Text = "Version " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart

        'Copyright情報
        Copyright.Text = My.Application.Info.Copyright

    End Sub

#End Region

End Class
