Namespace My.Resources

    ''' <summary>
    ''' The program's images: drawing and blank (the users grid's IsDrawing column) and about (the
    ''' About box logo), read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuateTra.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property about() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blank"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drawing() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drawing"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
