Namespace My.Resources

    ' The project's resources (Resources.resx): the context menu's images.
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("JMobile_Launcher.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property open_file() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open_file"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hmi() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hmi"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hmiclient() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hmiclient"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Uninstall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Uninstall"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
