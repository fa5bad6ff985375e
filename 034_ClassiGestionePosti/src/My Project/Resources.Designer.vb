Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   Strongly-typed access to My Project/Resources.resx (the state pictures are blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ClassiGestionePosti.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property lock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lock", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Occupato() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Occupato", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reservation() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("reservation", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AttesaConto() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AttesaConto", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DaFatturare() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DaFatturare", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pagamento() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pagamento", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
