Namespace My.Resources
    'Strongly typed access to the resources of Resources.resx.
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("HDXWatcher.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DockIcon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DockIcon"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
