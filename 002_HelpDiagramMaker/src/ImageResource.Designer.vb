Namespace My.Resources
    ''' <summary>
    ''' The images of ImageResource.resx.
    ''' </summary>
    Friend Module ImageResource
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("HelpDiagramMaker.ImageResource", GetType(ImageResource).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ApplicationIcon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ApplicationIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PictureOutput() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PictureOutput"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Redo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Redo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PaintPalette() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PaintPalette"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PanelBackImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PanelBackImage"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
