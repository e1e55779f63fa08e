' Silné typy pro zdroje projektu (My.Resources).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PJControls.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property sort_arrow_min_top() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sort_arrow_min_top"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sort_arrow_min_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sort_arrow_min_down"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
