Namespace My.Resources

    ''' <summary>The images of this part, read from My Project/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("XsUi.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property clock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clock"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property contact() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("contact"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property phone() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("phone"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
