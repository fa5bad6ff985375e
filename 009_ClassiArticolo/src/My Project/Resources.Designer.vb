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
                    resourceMan = New Global.System.Resources.ResourceManager("ClassiArticolo.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ArticoloDeleted() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArticoloDeleted", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_ALTRI_REPORTS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_ALTRI_REPORTS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_ASSEGNA_ORDINE_A_OPERATORE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_ASSEGNA_ORDINE_A_OPERATORE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_BAR_CODE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_BAR_CODE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_CARDS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_CARDS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_CASH_DRAWER() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_CASH_DRAWER", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_CHIUSURA_GIORNATA() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_CHIUSURA_GIORNATA", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_CONSEGNA_ORDINI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_CONSEGNA_ORDINI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_DATA_ORA_STAMPANTE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_DATA_ORA_STAMPANTE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_DROP() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_DROP", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_EXIT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_EXIT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_GIORNALE_DI_FONDO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_GIORNALE_DI_FONDO", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_GRATTA_VINCI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_GRATTA_VINCI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_ICONIZE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_ICONIZE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_INCASSO_OPERATORE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_INCASSO_OPERATORE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_INTEGRAZIONE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_INTEGRAZIONE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_LETTURA_REPARTI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_LETTURA_REPARTI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_LISTINO_PREZZI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_LISTINO_PREZZI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_ORDINI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_ORDINI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_ORDINI_DA_FATTURARE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_ORDINI_DA_FATTURARE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_PAUSE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_PAUSE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_PREFERITI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_PREFERITI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_PRELIEVO_BANCOMAT() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_PRELIEVO_BANCOMAT", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_RICEVUTE_FATTURE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_RICEVUTE_FATTURE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_RISTAMPA_CHIUSURA() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_RISTAMPA_CHIUSURA", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_RITIRO_ORDINI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_RITIRO_ORDINI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_SCONTO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_SCONTO", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_SEARCH_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_SEARCH_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_SEARCH_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_SEARCH_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_SERVICES() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_SERVICES", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_STORNI_RESI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_STORNI_RESI", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_TASTIERA_BACK() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_TASTIERA_BACK", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_TASTIERA_HOME() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_TASTIERA_HOME", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_UNDO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_UNDO", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FNZ_VENDITORE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FNZ_VENDITORE", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderBlack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderBlack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LAYOUT_SX_DX() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LAYOUT_SX_DX", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Unione_transazioni() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Unione_transazioni", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _11() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_11", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arr_left1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arr_left1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diskette_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("diskette_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_zoom_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_zoom_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_zoom_48_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_zoom_48_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property handwrite_message_save_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("handwrite_message_save_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property handwrite_message_search_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("handwrite_message_search_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inventory_category_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inventory_category_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property package() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("package", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property passTicketOmini() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("passTicketOmini", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property send_box_128_hot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("send_box_128_hot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property whitepage() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("whitepage", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

    End Module
End Namespace
