' Silné typy pro zdroje projektu (My.Resources).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ObjednavkyZPohybu.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property konec03() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("konec03"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kolo04() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("kolo04"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo_draralio_30x60pix() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo_draralio_30x60pix"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
