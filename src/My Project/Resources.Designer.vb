Namespace My.Resources
    ' The program's own resources (My Project/Resources.resx); the images are blank placeholders.
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("EXIFviewer.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property norvivio_logo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("norvivio_logo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property What_World() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("What_World"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save_24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save_24"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit_24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit_24"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_view_24_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_view_24_2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property launch_browser_24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("launch_browser_24"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open_and_load_24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open_and_load_24"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GE_plugin_Image() As Byte()
            Get
                Return CType(ResourceManager.GetObject("GE_plugin_Image"), Byte())
            End Get
        End Property

        Friend ReadOnly Property exiftool() As Byte()
            Get
                Return CType(ResourceManager.GetObject("exiftool"), Byte())
            End Get
        End Property

        Friend ReadOnly Property tempPicturesFolder() As String
            Get
                Return ResourceManager.GetString("tempPicturesFolder")
            End Get
        End Property

        Friend ReadOnly Property ExifViewerTemp() As String
            Get
                Return ResourceManager.GetString("ExifViewerTemp")
            End Get
        End Property

        Friend ReadOnly Property HtmlGMapCode() As String
            Get
                Return ResourceManager.GetString("HtmlGMapCode")
            End Get
        End Property

        Friend ReadOnly Property ChangeLog() As String
            Get
                Return ResourceManager.GetString("ChangeLog")
            End Get
        End Property
    End Module
End Namespace
