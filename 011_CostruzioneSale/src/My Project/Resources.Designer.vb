Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   Strongly-typed access to My Project/Resources.resx (the pictures are blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CostruzioneSale.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property homeUbicazione() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("homeUbicazione", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tableUbicazione() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tableUbicazione", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forum_lock_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forum_lock_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forum_unlock_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forum_unlock_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
