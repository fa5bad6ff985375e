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
                    resourceMan = New Global.System.Resources.ResourceManager("MelnoTia.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property arr_left() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arr_left", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arr_right() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arr_right", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BarCodeError1() As System.IO.Stream
            Get
                Return CType(ResourceManager.GetObject("BarCodeError1", resourceCulture), System.IO.Stream)
            End Get
        End Property

        Friend ReadOnly Property BarCodeOK1() As System.IO.Stream
            Get
                Return CType(ResourceManager.GetObject("BarCodeOK1", resourceCulture), System.IO.Stream)
            End Get
        End Property

        Friend ReadOnly Property close_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_481() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_481", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property collection_accounting_48_hot_Hijack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("collection_accounting_48_hot_Hijack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diskette_48_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("diskette_48_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diskette_48_hot1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("diskette_48_hot1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hijack_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hijack_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property package() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("package", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property running_process_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("running_process_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property send_box_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("send_box_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
