Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project\Resources.resx), looked up by name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("prjVMXGuiApp.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property add_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bar_chart_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bar_chart_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bar_chart_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bar_chart_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bar_chart_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bar_chart_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cache_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cache_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cache_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cache_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cache_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cache_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property configure_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("configure_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property configure_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("configure_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_24g() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_24g", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_export_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("file_export_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_export_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("file_export_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_import_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("file_import_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_import_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("file_import_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gear_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gear_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_16c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_16c", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property play() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("play", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property playc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("playc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectionCandidateData() As String
            Get
                Return ResourceManager.GetString("SelectionCandidateData", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
