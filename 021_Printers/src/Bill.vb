''' <summary>
''' Plain data holders for a bill: BillEmittenteCliente holds one party's text fields, BillHeader
''' the heading values, BillBody one row per instance, BillFooter two closing messages and Pagamento
''' one payment's amounts. Every property wraps a private field with no validation or computation,
''' so each setter stores exactly what it is given and no field is derived from another. None of the
''' classes references another, so the calling code decides how a header, its rows, the footer and
''' the payments are grouped. Unset String fields stay Nothing, Decimal fields 0 and Boolean fields
''' False unless an initializer gives another value.
''' </summary>
Public Class BillEmittenteCliente
    Private _denominazione As String
    Property Denominazione() As String
        Get
            Return _denominazione
        End Get
        Set(ByVal value As String)
            _denominazione = value
        End Set
    End Property
    Private _indirizzo As String
    Property Indirizzo() As String
        Get
            Return _indirizzo
        End Get
        Set(ByVal value As String)
            _indirizzo = value
        End Set
    End Property
    Private _cap As String
    Property Cap() As String
        Get
            Return _cap
        End Get
        Set(ByVal value As String)
            _cap = value
        End Set
    End Property
    Private _localita As String
    Property Localita() As String
        Get
            Return _localita
        End Get
        Set(ByVal value As String)
            _localita = value
        End Set
    End Property
    ''' <summary>
    ''' Pi and Cf are separate String fields; nothing requires either one to be set or checks one
    ''' against the other.
    ''' </summary>
    Private _pi As String
    Property Pi() As String
        Get
            Return _pi
        End Get
        Set(ByVal value As String)
            _pi = value
        End Set
    End Property
    Private _cf As String
    Property Cf() As String
        Get
            Return _cf
        End Get
        Set(ByVal value As String)
            _cf = value
        End Set
    End Property
    ''' <summary>
    ''' Tel and Fax are free text, so any spacing or prefix in the value is stored and read back
    ''' unchanged, with no format or length limit.
    ''' </summary>
    Private _tel As String
    Property Tel() As String
        Get
            Return _tel
        End Get
        Set(ByVal value As String)
            _tel = value
        End Set
    End Property
    Private _fax As String
    Property Fax() As String
        Get
            Return _fax
        End Get
        Set(ByVal value As String)
            _fax = value
        End Set
    End Property
End Class
''' <summary>
''' Data is a String rather than a date type, so the header keeps whatever date text the caller
''' writes, with no parsing or formatting.
''' </summary>
Public Class BillHeader
    ''' <summary>
    ''' Starts False, so a header that never sets Isfattura reads False; the Fattura string is
    ''' stored whether or not this flag is set.
    ''' </summary>
    Private _isfattura As Boolean = False
    Property Isfattura() As Boolean
        Get
            Return _isfattura
        End Get
        Set(ByVal value As Boolean)
            _isfattura = value
        End Set
    End Property
    Private _fattura As String
    Property Fattura() As String
        Get
            Return _fattura
        End Get
        Set(ByVal value As String)
            _fattura = value
        End Set
    End Property
    Private _data As String
    Property Data() As String
        Get
            Return _data
        End Get
        Set(ByVal value As String)
            _data = value
        End Set
    End Property
    Private _tavolo As String
    Property Tavolo() As String
        Get
            Return _tavolo
        End Get
        Set(ByVal value As String)
            _tavolo = value
        End Set
    End Property
    Private _cassa As String
    Property Cassa() As String
        Get
            Return _cassa
        End Get
        Set(ByVal value As String)
            _cassa = value
        End Set
    End Property
    Private _cameriere As String
    Property Cameriere() As String
        Get
            Return _cameriere
        End Get
        Set(ByVal value As String)
            _cameriere = value
        End Set
    End Property
End Class
''' <summary>
''' The amounts are Decimal, so fractional values such as 0.1 are held exactly rather than rounded
''' as binary floating point. Importo, Imponibile, Val_iva, Perc_iva and Prezzo are not computed
''' from each other or from Quantita here. Setting Quantita from 1 to 2, for example, leaves Importo
''' at its old value until the caller recomputes it and sets it.
''' </summary>
Public Class BillBody
    Private _quantita As Decimal
    Property Quantita() As Decimal
        Get
            Return _quantita
        End Get
        Set(ByVal value As Decimal)
            _quantita = value
        End Set
    End Property
    Private _descrizione As String
    Property Descrizione() As String
        Get
            Return _descrizione
        End Get
        Set(ByVal value As String)
            _descrizione = value
        End Set
    End Property
    Private _importo As Decimal
    Property Importo() As Decimal
        Get
            Return _importo
        End Get
        Set(ByVal value As Decimal)
            _importo = value
        End Set
    End Property
    Private _imponibile As Decimal
    Property Imponibile() As Decimal
        Get
            Return _imponibile
        End Get
        Set(ByVal value As Decimal)
            _imponibile = value
        End Set
    End Property
    Private _perc_iva As Decimal
    Property Perc_iva() As Decimal
        Get
            Return _perc_iva
        End Get
        Set(ByVal value As Decimal)
            _perc_iva = value
        End Set
    End Property
    Private _val_iva As Decimal
    Property Val_iva() As Decimal
        Get
            Return _val_iva
        End Get
        Set(ByVal value As Decimal)
            _val_iva = value
        End Set
    End Property
    Private _prezzo As Decimal
    Property Prezzo() As Decimal
        Get
            Return _prezzo
        End Get
        Set(ByVal value As Decimal)
            _prezzo = value
        End Set
    End Property
    Private _lriga_descrizione As Boolean = False
    ''' <summary>
    ''' The property has no As clause, so callers read and write it as Object; the value passed to
    ''' the setter is converted to Boolean when it is stored in the field.
    ''' </summary>
    Property Riga_descrizione()
        Get
            Return _lriga_descrizione
        End Get
        Set(ByVal value)
            _lriga_descrizione = value
        End Set
    End Property

End Class
Public Class BillFooter
    ''' <summary>
    ''' The initializer runs for each new BillFooter, so every footer starts with this text until a
    ''' caller assigns another message.
    ''' </summary>
    Private _it_msg As String = "Grazie e Arrivederci"
    Property It_msg() As String
        Get
            Return _it_msg
        End Get
        Set(ByVal value As String)
            _it_msg = value
        End Set
    End Property
    Private _eng_msg As String = "Thank you. See you soon"
    Property Eng_msg() As String
        Get
            Return _eng_msg
        End Get
        Set(ByVal value As String)
            _eng_msg = value
        End Set
    End Property
End Class
''' <summary>
''' All three amounts start at 0 and stay independent. Setting Importo to 20, for example, leaves
''' Resto and ImportoNonRiscosso at 0 until a caller stores values for them.
''' </summary>
Public Class Pagamento
    Private _descrizione As String
    Property Descrizione() As String
        Get
            Return _descrizione
        End Get
        Set(ByVal value As String)
            _descrizione = value
        End Set
    End Property
    Private _importo As Decimal = 0
    Property Importo() As Decimal
        Get
            Return _importo
        End Get
        Set(ByVal value As Decimal)
            _importo = value
        End Set
    End Property
    Private _importoNonRiscosso As Decimal = 0
    Property ImportoNonRiscosso() As Decimal
        Get
            Return _importoNonRiscosso
        End Get
        Set(ByVal value As Decimal)
            _importoNonRiscosso = value
        End Set
    End Property
    Private _resto As Decimal = 0
    Property Resto() As Decimal
        Get
            Return _resto
        End Get
        Set(ByVal value As Decimal)
            _resto = value
        End Set
    End Property
End Class
