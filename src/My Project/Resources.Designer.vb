' The add-in's images, read from the resources built from Resources.resx.
Namespace My.Resources

    <Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New System.Resources.ResourceManager("jalveVo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property dnotesserver2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dnotesserver2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dnotesserver2grey() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dnotesserver2grey"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property log() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("log"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property network_connection() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("network_connection"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property about() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dnotesserverlarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dnotesserverlarge"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
