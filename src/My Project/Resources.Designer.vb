Namespace My.Resources

    ''' <summary>
    ''' Reads the images of Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Gedlove.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property gedlove() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gedlove"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nlogo100() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nlogo100"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
