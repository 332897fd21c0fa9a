Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property login_sat_BelsaRia() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("login_sat_BelsaRia"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
