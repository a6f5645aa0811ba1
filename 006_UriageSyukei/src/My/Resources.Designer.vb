Namespace My.Resources

    ''' <summary>
    ''' The images of My/Resources.resx that SplashScreen1 shows (blank placeholders).
    ''' </summary>
    Friend Module Resources

        Private ReadOnly Cls_ResourceManager As New Global.System.Resources.ResourceManager("UriageSyukei.Resources", GetType(Resources).Assembly)

        ''' <summary>スプラッシュの読込中アニメーション</summary>
        Friend ReadOnly Property status_anim() As System.Drawing.Bitmap
            Get
                Return CType(Cls_ResourceManager.GetObject("status_anim"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>スプラッシュの背景</summary>
        Friend ReadOnly Property orange() As System.Drawing.Bitmap
            Get
                Return CType(Cls_ResourceManager.GetObject("orange"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
