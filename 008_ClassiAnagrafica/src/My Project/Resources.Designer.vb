Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   The project's images (My Project/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ClassiAnagrafica.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ShadowAdmin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ShadowAdmin", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property admin_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("admin_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rollerForeWHITEbackBLACK() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rollerForeWHITEbackBLACK", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spyware_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("spyware_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
