Namespace My.Resources

    ''' <summary>
    ''' The forms' images, embedded from the PNG files in My\Resources (blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private Function GetImage(ByVal name As String) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(Global.System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("DetectImageNew." & name & ".png"))
        End Function

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return GetImage("save")
            End Get
        End Property

        Friend ReadOnly Property cropSign() As System.Drawing.Bitmap
            Get
                Return GetImage("cropSign")
            End Get
        End Property

        Friend ReadOnly Property cropPhoto() As System.Drawing.Bitmap
            Get
                Return GetImage("cropPhoto")
            End Get
        End Property

        Friend ReadOnly Property close() As System.Drawing.Bitmap
            Get
                Return GetImage("close")
            End Get
        End Property

        Friend ReadOnly Property arrow() As System.Drawing.Bitmap
            Get
                Return GetImage("arrow")
            End Get
        End Property

        Friend ReadOnly Property rotate1() As System.Drawing.Bitmap
            Get
                Return GetImage("rotate1")
            End Get
        End Property

        Friend ReadOnly Property bannerSCUtility() As System.Drawing.Bitmap
            Get
                Return GetImage("bannerSCUtility")
            End Get
        End Property

        Friend ReadOnly Property BannerSCUtility1024() As System.Drawing.Bitmap
            Get
                Return GetImage("BannerSCUtility1024")
            End Get
        End Property

        Friend ReadOnly Property Background() As System.Drawing.Bitmap
            Get
                Return GetImage("Background")
            End Get
        End Property

    End Module

End Namespace
