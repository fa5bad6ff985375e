Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Una classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EvBox.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Icon localizzato.
        '''</summary>
        Friend ReadOnly Property allwhiteminifrecciadown() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("allwhiteminifrecciadown", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Icon localizzato.
        '''</summary>
        Friend ReadOnly Property allwhiteminifrecciaup() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("allwhiteminifrecciaup", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.IO.UnmanagedMemoryStream localizzato.
        '''</summary>
        Friend ReadOnly Property Applause() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Applause", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property BackRicevutaFattura() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackRicevutaFattura", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property balance_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("balance_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.IO.UnmanagedMemoryStream localizzato.
        '''</summary>
        Friend ReadOnly Property BarCodeError() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("BarCodeError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.IO.UnmanagedMemoryStream localizzato.
        '''</summary>
        Friend ReadOnly Property BarCodeOK() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("BarCodeOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property chemistry_fav_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chemistry_fav_48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property connect_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("connect_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property DownArrMoveFull() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DownArrMoveFull", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property id_search_128_hot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("id_search_128_hot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property miniStar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("miniStar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property MOD_MAG_VIRTUAL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MOD_MAG_VIRTUAL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property MOD_PAG_CASH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MOD_PAG_CASH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property MOD_PAG_COUPON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MOD_PAG_COUPON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property MOD_PAG_TICKET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MOD_PAG_TICKET", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property printVariantiFALSE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printVariantiFALSE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property printVariantiTRUE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printVariantiTRUE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property speedometer_close_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("speedometer_close_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca un riferimento a un oggetto System.Drawing.Bitmap localizzato.
        '''</summary>
        Friend ReadOnly Property speedometer_ok_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("speedometer_ok_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
