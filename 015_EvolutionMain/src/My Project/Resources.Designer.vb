Option Strict On
Option Explicit On

Namespace My.Resources

    ' Strongly typed access to the project resources (My Project/Resources.resx): the launcher's menu pictures.
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EvolutionMain.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property authentication_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("authentication_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cassa_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cassa_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property codifica_anagrafica_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("codifica_anagrafica_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property codifica_articolo_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("codifica_articolo_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property coinstack_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("coinstack_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property controllo_remoto_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("controllo_remoto_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property entrata_merce_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("entrata_merce_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EVOX() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("EVOX", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property flag_brasil_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_brasil_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_france_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_france_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_germany_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_germany_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_italy_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_italy_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_portugal_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_portugal_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_spain_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_spain_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_usa_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_usa_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Globe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Globe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property homeUbicazione() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("homeUbicazione", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inventario_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inventario_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LANGUAGES_ico() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LANGUAGES_ico", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property legion_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("legion_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Magazzino_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Magazzino_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Magazzino_Propagazione() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Magazzino_Propagazione", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property main_centrale_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("main_centrale_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oracle_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("oracle_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ottimizzazione_archivi_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ottimizzazione_archivi_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property record_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("record_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property regia_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("regia_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property riconoscimento_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("riconoscimento_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scarico_merce_venduta() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scarico_merce_venduta", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stampanti_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stampanti_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tastiere_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tastiere_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property uscita_merce_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("uscita_merce_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property virus_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("virus_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
