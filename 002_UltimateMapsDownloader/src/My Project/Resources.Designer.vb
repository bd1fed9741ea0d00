Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images and strings of My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("UltimateMapsDownloader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Arrow16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Arrow16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BulbGrey() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BulbGrey"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BulbGrey1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BulbGrey1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BulbWhite() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BulbWhite"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flag2LeftRed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flag2LeftRed"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flag3RightBlue_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flag3RightBlue_2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GPSDevice() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GPSDevice"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GPSDevice_Map() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GPSDevice_Map"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NeedleLeftYellow_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NeedleLeftYellow_2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NeedleWhite() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NeedleWhite"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property apply_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("apply_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_resize() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_resize"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_resize_090() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_resize_090"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cancel_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clear_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clear_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clear_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clear_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property comment_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("comment_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property design_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("design_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property foursquare_icon_36x36() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("foursquare_icon_36x36"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property foursquare_icon_36x361() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("foursquare_icon_36x361"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("home_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigationbar_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigationbar_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property status_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("status_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tag_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tag_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viewonweb_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("viewonweb_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viewonweb_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("viewonweb_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom2_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom2_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomin_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomin_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomin_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomin_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomout_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomout_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomout_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoomout_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property appKey() As String
            Get
                Return ResourceManager.GetString("appKey")
            End Get
        End Property

        Friend ReadOnly Property appSecret() As String
            Get
                Return ResourceManager.GetString("appSecret")
            End Get
        End Property

    End Module
End Namespace
