Namespace My.Resources

    'The images of the menus: blank placeholders (Resources.resx).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RBXPrivateLauncher.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property connect() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("connect"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user_edit"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
