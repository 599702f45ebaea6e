Namespace My.Resources

    ''' <summary>
    ''' The images of Resources.resx, read through one ResourceManager.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Sight.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Arrow_Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Arrow_Hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Arrow_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Arrow_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrowseBTN_Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrowseBTN_Hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrowseBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrowseBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrowseBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrowseBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloseBTN_Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseBTN_Hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloseBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CloseBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CrawlBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CrawlBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CrawlBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CrawlBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CrawlSpace_Background() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CrawlSpace_Background"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DownArrow_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DownArrow_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Downloading() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Downloading"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Enabled_Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Enabled_Hover"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Enabled_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Enabled_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FileOptions_Background() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FileOptions_Background"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GenerateBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GenerateBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GenerateBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GenerateBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LeftArrow_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LeftArrow_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pelronor_BTN() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pelronor_BTN"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RightArrow_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RightArrow_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RobotNo_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RobotNo_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RobotNo_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RobotNo_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RobotYes_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RobotYes_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RobotYes_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RobotYes_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UnChecked_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnChecked_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UpArrow_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UpArrow_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UploadSettingsBTN_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UploadSettingsBTN_Normal"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UploadSettingsBTN_Press() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UploadSettingsBTN_Press"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
