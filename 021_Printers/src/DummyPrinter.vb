' Provides two printer classes that drive no device. The non-fiscal class returns fixed results;
' its only real logic is in CreateCommand, which turns a command name into a control-character
' string, and in Dec2BinByte. The fiscal class keeps in-memory records. Each document's sale,
' discount and payment amounts go into three sorted lists, which ApriScontrino, ApriFattura and
' ChiusuraGiornata empty. Every sale and discount is also added to per-department totals held in a
' Shared nested class, so those totals outlast each receipt and are common to all instances.
' ChiusuraGiornata builds a closing report from those totals and from header lines read once from
' the ANAGRAFICA table, and then zeroes the departments.
Imports System.Drawing
Imports Priradex.Data


''' <summary>
''' Apart from CreateCommand and Dec2BinByte, each member here returns a constant or does nothing,
''' so callers see a ready printer that reports success and produces no output.
''' </summary>
Public Class clsDummyPrinter
    Implements IPrinterNonFiscale


#Region " CreateCommand"

    ''' <summary>
    ''' Private, but it implements IPrinterNonFiscale.CreateCommand, so it can be called only
    ''' through an interface reference. The name is upper-cased before matching, so case does not
    ''' matter. A name that matches no Case returns an empty string.
    ''' </summary>
    Private Function CreateCommand(ByVal Command As String, ByVal Number As Long) As String Implements IPrinterNonFiscale.CreateCommand

        Dim cCommand As String = ""

        Select Case UCase(Command)
            Case "INIZIALIZZA_STAMPANTE"
                cCommand = Chr(27) & "@"

            ' With Number = 0 the result is a single LF. Any other Number gives ESC, 'd' and one
            ' character whose code is Number; for example, Number = 3 yields ESC, 'd', Chr(3).
            Case "AVANZA_LINEA"
                cCommand = Chr(10)
                If Not Number = 0 Then
                    ' Chr treats the Long as a character code. Codes above 127 go through the
                    ' current ANSI code page, so only 0..127 map to the same byte on every system.
                    cCommand = Chr(27) & "d" & Chr(Number)
                End If

            Case "TAGLIA_TOTALE"
                cCommand = Chr(27) & "i"

            Case "TAGLIA_PARZIALE"
                cCommand = Chr(27) & "m"

            Case "TABULAZIONE"
                cCommand = Chr(9)

            Case "SETTA_FONT"
                '                    ESC M n
                ' n= 0 Selezione font numero 1.
                ' n= 1 Selezione font numero 2.
                cCommand = Chr(27) & "M"
                ' Only 0 and 1 append a parameter. Any other Number leaves the bare two-character
                ' ESC M.
                Select Case Number
                    Case 0 : cCommand &= Chr(0)
                    Case 1 : cCommand &= Chr(1)
                End Select

            Case "FONT_SIZE"
                ' GS	!	n
                ' 0<=n & 16<=n

                cCommand = Chr(29) & "!" & Chr(Number)

            Case "FONT_BOLD"
                ' Number is passed straight through as the parameter after ESC E, so the caller
                ' chooses on or off.
                cCommand = Chr(27) & "E" & Chr(Number)

            Case "ABILITA_STAMPA_REVERSE"
                ' The reverse and rotation commands append the ASCII digits '1' or '0'. These are
                ' not the character codes 1 and 0 that the negative-print commands use.
                cCommand = Chr(27) & "{1"

            Case "DISABILITA_STAMPA_REVERSE"
                cCommand = Chr(27) & "{0"

            Case "ABILITA_STAMPA_90_GRADI"
                cCommand = Chr(27) & "V1"

            Case "DISABILITA_STAMPA_90_GRADI"
                cCommand = Chr(27) & "V0"

            Case "ABILITA_STAMPA_NEGATIVO"
                cCommand = Chr(29) & "B" & Chr(1)

            Case "DISABILITA_STAMPA_NEGATIVO"
                cCommand = Chr(29) & "B" & Chr(0)

            Case "ABILITA_STAMPA_SOTTOLINEATA"
                ' Enabling passes Number as the underline parameter, while the disable case below
                ' always sends code 0.
                cCommand = Chr(27) & "-" & Chr(Number)

            Case "DISABILITA_STAMPA_SOTTOLINEATA"
                cCommand = Chr(27) & "-" & Chr(0)

            Case "SPOSTA_INIZIO"
                cCommand = Chr(29) & Chr(247) & Chr(254) & "x"

            Case "STANDARD_MODE"
                cCommand = Chr(27) & "S"

            Case "STATO_STAMPANTE"
                cCommand = Chr(16) & Chr(4) & Chr(Number)

            Case "AVANZA_PAGINA"
                cCommand = Chr(29) & Chr(248)
        End Select

        ' A name that matched no Case arrives here with cCommand still empty.
        Return cCommand

    End Function

    '   -------------------------------------------
    Public Function Dec2BinByte(ByVal n As Integer) As Integer()
        '   -------------------------------------------
        Dim c As String = ""
        ' Turns n into eight 0/1 digits. The binary digits are built most significant first and
        ' then padded with zeros on the left. For example, n = 5 gives "101", padded to
        ' "00000101", so the result is {0,0,0,0,0,1,0,1}. n = 0 gives all zeros.
        Dim Valori(7) As Integer
        Dim i As Integer

        Dim carattere As Char

        ' For n = 0 the loop never runs and c stays empty; PadLeft then turns it into eight zeros.
        ' A negative n gives the bits of its magnitude, because Mod and \ both truncate toward
        ' zero: -6 gives "110", the same as 6.
        While n <> 0
            ' dividiamo n e prendiamo la parte intera
            ' aggiungiamo il primo bit a sinistra
            If (n Mod 2) <> 0 Then
                c = "1" & c
            Else
                c = "0" & c
            End If
            n = n \ 2
        End While
        ' riempe le prime cifre col bit 0
        c = c.PadLeft(8, "0"c)

        i = 0



        ' n must lie in 0..255. A larger value gives more than eight digits, PadLeft never
        ' shortens the string, and the ninth digit indexes past Valori(7), which throws
        ' IndexOutOfRangeException.
        For Each carattere In c
            ' Val on the Char returns 0 or 1 as a Double, which is narrowed into the Integer slot.
            Valori(i) = Val(carattere)
            i += 1
        Next

        Return Valori
    End Function

    ''' <summary>
    ''' Always reports a ready printer, so status checks never block a caller.
    ''' </summary>
    Public Function ControllaStatoStampante() As Boolean Implements IPrinterNonFiscale.ControllaStatoStampante
        Return True
    End Function

    ''' <summary>
    ''' Always reports that paper is not running low.
    ''' </summary>
    Public Function ControlloQuasiFineCarta() As Boolean Implements IPrinterNonFiscale.ControlloQuasiFineCarta
        Return False
    End Function
#End Region


#Region " InitPrinter "

    ' -------------------------------------------------------------
    Public Function InitPrinter() As Boolean Implements IPrinterNonFiscale.InitPrinter
        ' -------------------------------------------------------------
        Return True
    End Function
#End Region

#Region " Print "

    '   -------------------------------------------
    Public Function Print(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.Print
        '   -------------------------------------------
        Return True
    End Function
#End Region

#Region " PrintLine "

    '   -------------------------------------------
    Public Function PrintLine(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.PrintLine
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " PrintLine "

    '   -------------------------------------------
    Public Function BarCode(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.BarCode
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " CutPrinter "

    '   -------------------------------------------
    Public Function AvanzaLinea(ByVal nRighe As Long) As Boolean Implements IPrinterNonFiscale.AvanzaLinea
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function AvanzaPagina() As Boolean Implements IPrinterNonFiscale.AvanzaPagina
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function Tab() As Boolean Implements IPrinterNonFiscale.Tab
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function TaglioParziale() As Boolean Implements IPrinterNonFiscale.TaglioParziale
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function TaglioTotale() As Boolean Implements IPrinterNonFiscale.TaglioTotale
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " FontBold "

    '   -------------------------------------------
    Public Function FontBoldEnable() As Boolean Implements IPrinterNonFiscale.FontBoldEnable
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function FontBoldDisable() As Boolean Implements IPrinterNonFiscale.FontBoldDisable
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " FontNumber "

    '   -------------------------------------------
    Public Function FontNumber(ByVal Number As Long) As Boolean Implements IPrinterNonFiscale.FontNumber
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " FontSize "

    '   -------------------------------------------
    Public Function FontSize(ByVal Size As Long) As Boolean Implements IPrinterNonFiscale.FontSize
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " FontReverse "

    '   -------------------------------------------
    Public Function FontReverseEnable() As Boolean Implements IPrinterNonFiscale.FontReverseEnable
        '   -------------------------------------------

        Return True
    End Function
    '   -------------------------------------------
    Public Function FontReverseDisable() As Boolean Implements IPrinterNonFiscale.FontReverseDisable
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " RotazioneAbilitata "

    '   -------------------------------------------
    Public Function RotazioneAbilitata() As Boolean Implements IPrinterNonFiscale.RotazioneAbilitata
        '   -------------------------------------------

        Return True
    End Function
    '   -------------------------------------------
    Public Function RotazioneDisabilitata() As Boolean Implements IPrinterNonFiscale.RotazioneDisabilitata
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " FontNegative "

    '   -------------------------------------------
    Public Function FontNegativeEnable() As Boolean Implements IPrinterNonFiscale.FontNegativeEnable
        '   -------------------------------------------

        Return True
    End Function
    '   -------------------------------------------
    Public Function FontNegativeDisable() As Boolean Implements IPrinterNonFiscale.FontNegativeDisable
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " FontUnderline "

    '   -------------------------------------------
    Public Function FontUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontUnderlineEnable
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function FontDoubleUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineEnable
        '   -------------------------------------------

        Return True
    End Function

    '   -------------------------------------------
    Public Function FontDoubleUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineDisable
        '   -------------------------------------------

        Return True
    End Function

    ''' <summary>
    ''' Empty: nothing is sent and nothing is awaited, whatever WaitResponse holds.
    ''' </summary>
    Public Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False) Implements IPrinterNonFiscale.SendCommand

    End Sub

    '   -------------------------------------------
    Public Function FontUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontUnderlineDisable
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " SpostaInizio "

    '   -------------------------------------------
    Public Function SpostaInizio() As Boolean Implements IPrinterNonFiscale.SpostaInizio
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " ShowErrors "


    ''' <summary>
    ''' Get always returns True and Set drops its value, so error display cannot be switched off
    ''' through this class.
    ''' </summary>
    Public Property ShowErrors() As Boolean Implements IPrinterNonFiscale.ShowErrors
        ' -------------------------------------------------------------
        ' R: Get ShowErrors
        ' -------------------------------------------------------------
        Get
            Return True
        End Get
        ' -------------------------------------------------------------
        ' W: Set ShowErrors
        ' -------------------------------------------------------------
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Sub ResetDefaultSettings() Implements IPrinterNonFiscale.ResetDefaultSettings

    End Sub

    '   -------------------------------------------
    Public Function StandardMode() As Boolean
        '   -------------------------------------------

        Return True
    End Function
#End Region

#Region " ErrorMessage "

    ''' <summary>
    ''' No error text is ever produced, so this stays empty.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String Implements IPrinterNonFiscale.ErrorMessage
        ' -------------------------------------------------------------
        ' R: Get ErrorMessage
        ' -------------------------------------------------------------
        Get
            Return ""
        End Get

    End Property

#End Region

#Region " SetImage "

    ''' <summary>
    ''' Has no Implements clause, so it can be reached only through the clsDummyPrinter type. The
    ''' bitmap is ignored.
    ''' </summary>
    Public Sub SetImage(ByVal Image As Bitmap)

    End Sub

#End Region

#Region " Cassetto "

    '   -------------------------------------------
    Public Function AperturaCassetto() As Boolean Implements IPrinterNonFiscale.AperturaCassetto
        '   -------------------------------------------

        Return True
    End Function

#End Region

#Region " Open "

    '   -------------------------------------------
    Public Function Open() As Boolean Implements IPrinterNonFiscale.Open
        '   -------------------------------------------
        Return True
    End Function

#End Region

#Region " Close "

    '   -------------------------------------------
    Public Function Close() As Boolean Implements IPrinterNonFiscale.Close
        '   -------------------------------------------
        Return True
    End Function
#End Region

#Region " Sound "

    Public Function Sound() As Boolean Implements IPrinterNonFiscale.Sound
        Return True
    End Function

#End Region
End Class
''' <summary>
''' Device settings and error properties return constants here, but sale, discount and payment calls
''' keep records. Per-document amounts live in this instance's three lists. Department totals live
''' in the Shared clsTotalizzatoriPerReparto, so every instance shares them.
''' </summary>
Public Class clsDummyPrinterFiscale
    Implements IPrinterFiscale

    ''' <summary>
    ''' Payment amounts of the current document, keyed 0, 1, 2... in the order RigaPagamento
    ''' receives them.
    ''' </summary>
    Private oPagamenti As New System.Collections.SortedList
    ''' <summary>
    ''' Sale amounts from both RigaVenditaRepartoFiscale overloads, keyed the same way.
    ''' </summary>
    Private oImporti As New System.Collections.SortedList
    ''' <summary>
    ''' Discount amounts, stored as positive values and subtracted when receipt totals are computed.
    ''' </summary>
    Private oSconti As New System.Collections.SortedList
    ''' <summary>
    ''' Description of the most recent sale, exposed through CheckLastDescProd.
    ''' </summary>
    Private cCheckDesc As String = ""
    ''' <summary>
    ''' Department of the most recent sale as a number, parsed from its string code; exposed through
    ''' CheckLastReparto.
    ''' </summary>
    Private nCheckReparto As Integer = 0
    ''' <summary>
    ''' Description of the most recent payment, exposed through CheckLastDescPagamento.
    ''' </summary>
    Private cCheckLastDescPagamento As String = ""
    ''' <summary>
    ''' Passed on to the header query when the day is closed.
    ''' </summary>
    Private oConnection As IConnection
    Private nIdPrinter As Long = 0

    '   -------------------------------------------
    Public Sub New(ByVal Connection As IConnection, ByVal Idprinter As Long)
        '   -------------------------------------------
        Me.Connection = Connection
        ' Kept in nIdPrinter and read back through the IdPrinter property.
        nIdPrinter = Idprinter
    End Sub

    '   -------------------------------------------
    Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
        '   -------------------------------------------
        oPagamenti.Clear()
        ' Opening a receipt empties all three per-document lists, so amounts from an earlier
        ' receipt cannot enter this one's totals. Department totals are left untouched.
        oImporti.Clear()
        oSconti.Clear()
        Return True
    End Function

    '   -------------------------------------------
    Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
        '   -------------------------------------------
        oPagamenti.Clear()
        ' Same reset as ApriScontrino. Importo and IdFattura are not stored.
        oImporti.Clear()
        oSconti.Clear()
        Return True
    End Function
    '   -------------------------------------------
    Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
        '   -------------------------------------------

        Dim n As New Decimal
        ' n ends up as sales minus discounts and s as the sum of payments. Both are local, and the
        ' method returns True whatever they hold.
        Dim s As New Decimal
        For Each odv As DictionaryEntry In Me.oImporti
            n += odv.Value
        Next
        For Each odv As DictionaryEntry In Me.oSconti
            n -= odv.Value
        Next
        For Each odv As DictionaryEntry In Me.oPagamenti
            s += odv.Value
        Next
        Return True
    End Function
    '   -------------------------------------------
    Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
        '   -------------------------------------------
        clsTotalizzatoriPerReparto.AzzeraReparti()
        ' Zeroes the Shared department totals, which affects every instance at once.
        Return True
    End Function
    '   -------------------------------------------
    Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
        '   -------------------------------------------
        Get
            ' The serial-port properties in this class are fixed: getters return constants and
            ' setters drop the value.
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    '   -------------------------------------------
    Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
        '   -------------------------------------------
        ' lo stato della stampante e' normale
        Return True
    End Function
    Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
        Return True
    End Function
    '   -------------------------------------------
    Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
        '   -------------------------------------------
        Dim nComputedScontrino As New Decimal
        ' Worked example: sales of 10.00 and 5.00, one discount of 2.00 and payments of 13.00 give
        ' nComputedScontrino = 13.00 and nTotaleLetturoDaPrinter = 13.00. The lists are not
        ' cleared here; they stay until the next ApriScontrino, ApriFattura or ChiusuraGiornata.
        Dim nTotaleLetturoDaPrinter As New Decimal

        For Each odv As DictionaryEntry In Me.oImporti
            nComputedScontrino += odv.Value
        Next
        For Each odv As DictionaryEntry In Me.oSconti
            nComputedScontrino -= odv.Value
        Next
        For Each odv As DictionaryEntry In Me.oPagamenti
            nTotaleLetturoDaPrinter += odv.Value
        Next
        Return True
    End Function
    '   -------------------------------------------
    Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
        '   -------------------------------------------
        DisplayText = clsTotalizzatoriPerReparto.PadCenter("CHIUSURA", 20) & clsTotalizzatoriPerReparto.PadCenter("GIORNATA", 20)
        ' Builds the closing report from the current department totals and the header lines, then
        ' zeroes the departments.
        clsTotalizzatoriPerReparto.ChiusuraGiornata(Connection)
        ' The per-document lists are emptied too, so amounts from a receipt left open before the
        ' close do not carry into the next one.
        oPagamenti.Clear()
        oImporti.Clear()
        oSconti.Clear()
        Return True
    End Function

    Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
        Return True
    End Function

    '   -------------------------------------------
    Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
        '   -------------------------------------------
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
        Get
            ' Paper checking always reads as off and cannot be switched on.
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    '   -------------------------------------------
    Public Property DataBits() As Byte Implements IPrinterFiscale.DataBits
        '   -------------------------------------------
        Get
            Return 0
        End Get
        Set(ByVal Value As Byte)

        End Set
    End Property

    '   -------------------------------------------
    Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
        '   -------------------------------------------
        Set(ByVal Value As String)

        End Set
    End Property
    Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
        Return True
    End Function
    '   -------------------------------------------
    Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
        ' Two slots: index 0 stays Nothing and index 1 is set to an empty string, so callers
        ' always get a two-element array holding no receipt data.
        Dim myReturn(1) As String

        Try
            myReturn(1) = ""
        Catch ex As Exception

        End Try

        Return myReturn
    End Function
    '   -------------------------------------------
    Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
        '   -------------------------------------------
        Get
            Return cCheckDesc
        End Get
        Set(ByVal value As String)
            cCheckDesc = value
        End Set
    End Property
    '   -------------------------------------------
    Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
        '   -------------------------------------------
        Get
            Return nCheckReparto
        End Get
        Set(ByVal value As Integer)
            nCheckReparto = value
        End Set
    End Property

    '   -------------------------------------------
    Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
        '   -------------------------------------------
        Get
            Return Me.cCheckLastDescPagamento
        End Get
        Set(ByVal Value As String)
            Me.cCheckLastDescPagamento = Value
        End Set
    End Property
    '   -------------------------------------------
    Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
        '   -------------------------------------------
        Get
            ' The error properties always read as "no error", and any value written to them is
            ' dropped.
            Return ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    '   -------------------------------------------
    Public Property ErrorNumber() As Integer Implements IPrinterFiscale.ErrorNumber
        '   -------------------------------------------
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    '   -------------------------------------------
    Public Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
        '   -------------------------------------------
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    '   -------------------------------------------
    Public Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra
        '   -------------------------------------------
        Return True
    End Function

    '   -------------------------------------------
    Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
        '   -------------------------------------------
        Return True
    End Function

    '   -------------------------------------------
    Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
        '   -------------------------------------------
        DisplayText = clsTotalizzatoriPerReparto.PadCenter("LETTURA", 20) & clsTotalizzatoriPerReparto.PadCenter("REPARTI", 20)
        ' Builds the formatted department listing; LetturaReparti shows the line layout.
        clsTotalizzatoriPerReparto.LetturaReparti()
        Return True
    End Function

    '   -------------------------------------------
    Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
        '   -------------------------------------------
        Get
            ' A fixed model name, so callers can tell this class apart from a real device.
            Return "DUMMY FISCALE"
        End Get
    End Property
    '   -------------------------------------------
    Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
        '   -------------------------------------------
        Get
            Return ""
        End Get
    End Property
    '   -------------------------------------------
    Public Function Open() As Boolean Implements IPrinterFiscale.Open
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
        '   -------------------------------------------
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    '   -------------------------------------------
    Public Property Parity() As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
        '   -------------------------------------------
        Get
            Return System.IO.Ports.Parity.None
        End Get
        Set(ByVal Value As System.IO.Ports.Parity)

        End Set
    End Property

    '   -------------------------------------------
    Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
        '   -------------------------------------------
        If oPagamenti Is Nothing Then
            ' Makes sure the list exists before Count and Add are used on it.
            oPagamenti = New System.Collections.SortedList
        End If
        Dim NrPagamento As Integer = oPagamenti.Count
        ' The key is the count before adding, so payments get keys 0, 1, 2 in call order. The
        ' SortedList orders these integers numerically, which keeps arrival order. No key repeats
        ' while entries are only added or cleared, so Add does not hit its duplicate-key
        ' exception.
        Me.oPagamenti.Add(oPagamenti.Count, Importo)
        ' Overwritten on every payment, so only the last description is kept.
        cCheckLastDescPagamento = Descrizione

        Return True
    End Function
    '   -------------------------------------------
    Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
        '   -------------------------------------------
        Me.oSconti.Add(Me.oSconti.Count, ImportoSconto)
        ' The discount goes in as a positive value above and as a negative one here. For example,
        ' a 10.00 sale in "03" followed by a 2.00 discount in "03" leaves department "03" at 8.00.
        clsTotalizzatoriPerReparto.AddValueReparto(cReparto, -ImportoSconto)
        Return True
    End Function

    '   -------------------------------------------
    Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
        '   -------------------------------------------
        Return True

    End Function
    '   -------------------------------------------
    Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, _
                                                     ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        '   -------------------------------------------
        Me.oImporti.Add(Me.oImporti.Count, Importo)
        ' The amount is stored before Integer.Parse runs. A non-numeric cReparto therefore throws
        ' after oImporti already holds the amount and before the department total changes.
        Me.CheckLastDescProd = Descrizione
        ' The code "05" becomes 5 here, while the Shared totals below are keyed by the string
        ' itself.
        Me.CheckLastReparto = Integer.Parse(cReparto)
        ' Only the two-digit keys "01".."99" exist, so "5" parses fine above but adds nothing
        ' here, while "05" adds. For example, selling 10.00 in "01" on a fresh list first fills
        ' 01..99 with zeros and then sets "01" to 10.00.
        clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
        Return True
    End Function

    '   -------------------------------------------
    Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, _
                                              ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
        ' Same bookkeeping as the five-argument overload. Totals include Importo as given, without
        ' multiplying it by Quantita.
        Me.oImporti.Add(Me.oImporti.Count, Importo)
        Me.CheckLastDescProd = Descrizione
        Me.CheckLastReparto = Integer.Parse(cReparto)
        clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
        Return True
    End Function

    '   -------------------------------------------
    Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
        '   -------------------------------------------
        Return True
    End Function

    '   -------------------------------------------
    Public Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
        '   -------------------------------------------
        Return True
    End Function

    Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
        Get
            Return System.IO.Ports.StopBits.None
        End Get
        Set(ByVal value As System.IO.Ports.StopBits)

        End Set
    End Property

    Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra
        ' Returns this machine's local clock.
        Return Now
    End Function

    Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
        Return True
    End Function

    Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
        Return True
    End Function

    '   -------------------------------------------
    Public Property Connection() As IConnection Implements IPrinterFiscale.Connection
        '   -------------------------------------------
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    '   -------------------------------------------
    Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, _
                             ByVal Value As Decimal, ByVal IdPrinter As Long, _
                             ByVal FunctionName As String, ByVal Params As String, _
                             ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog
        '   -------------------------------------------
        Return True
    End Function

    '   -------------------------------------------
    Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
        '   -------------------------------------------
        Get
            Return nIdPrinter
        End Get
        Set(ByVal Value As Long)
            nIdPrinter = Value
        End Set
    End Property

    '   -------------------------------------------
    Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, _
                        ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
        '   -------------------------------------------
        Return True
    End Function
    '   -------------------------------------------
    Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
        '   -------------------------------------------
        Return True
    End Function

#Region " Dispose "

    '   -------------------------------------------
    Public Sub Dispose() Implements IPrinterFiscale.Dispose
        '   -------------------------------------------

    End Sub

#End Region

    Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As Image) As Boolean Implements IPrinterFiscale.RigaImage
        Return True
    End Function

    ''' <summary>
    ''' Nested, private and with a private constructor, so its data is reached only through the
    ''' Shared GetData.
    ''' </summary>
    Private Class clsInfoMiaAzienda
        ''' <summary>
        ''' Cached header lines, keyed 0..4 after a successful load. Nothing until GetData first
        ''' runs.
        ''' </summary>
        Private Shared Data As System.Collections.SortedList
        Private Shared Initialized As Boolean = False
        Private Sub New()

        End Sub
        Public Sub InitData(ByVal Connection As IConnection)

        End Sub
        Public Shared Function GetData(ByVal Connection As IConnection) As System.Collections.SortedList

            If Initialized = False Then
                ' The flag is set only after the query and every field read succeed, so a failed
                ' attempt runs again on the next call. Once set, later calls return the same
                ' Data, and their Connection argument is not used again.
                Try
                    ' NVL turns a null column into a single space, so each selected column yields
                    ' a string. Only the row with IDANAGRAFICA = 1 is read.
                    Dim cSqlCmd As String = "select " & _
" NVL(RAG_SOC,' ') AS RAG_SOC," & _
" NVL(INDIRIZZO,' ') AS INDIRIZZO," & _
" NVL(CIVICO,' ') AS CIVICO," & _
" NVL(CAP,' ') AS CAP," & _
" NVL(LOCALITA,' ') AS LOCALITA," & _
" NVL(PROV,' ') AS PROV," & _
" NVL(IDNAZ,' ') AS IDNAZ," & _
" NVL(TELEFONO,' ') AS TELEFONO," & _
" NVL(FAX,' ') AS FAX" & _
" from ANAGRAFICA where IDANAGRAFICA = 1"

                    Dim oRs As IRecordSet = Connection.ExecuteQuery(cSqlCmd)

                    ' Data exists before the fields are read. If a field read fails, the list
                    ' is replaced by an empty one for this call.
                    Data = New SortedList

                    Data.Add(Data.Count, oRs.Fields("rag_soc").Value.ToString)

                    ' Address and street number are joined by one space, without trimming.
                    Data.Add(Data.Count, oRs.Fields("indirizzo").Value.ToString & " " & _
                                         oRs.Fields("civico").Value.ToString)

                    ' Each part is trimmed before joining. If all three columns were null, their
                    ' single spaces trim to empty strings and the line becomes "  ()".
                    Data.Add(Data.Count, oRs.Fields("cap").Value.ToString.Trim & " " & _
                                         oRs.Fields("localita").Value.ToString.Trim & " " & _
                                         "(" & oRs.Fields("prov").Value.ToString.Trim & ")")


                    ' The "Tel. " and "Fax. " prefixes stay even for a null column; a null phone
                    ' number gives just "Tel. ".
                    Data.Add(Data.Count, "Tel. " & oRs.Fields("telefono").Value.ToString.Trim)
                    Data.Add(Data.Count, "Fax. " & oRs.Fields("fax").Value.ToString.Trim)

                    oRs.Close()
                    Initialized = True
                Catch ex As Exception
                    Data = New SortedList
                End Try
            End If

            ' Both branches assign Data on every call made while uninitialized, so the returned
            ' list is never Nothing and callers can iterate it directly.
            Return Data
        End Function
    End Class
    ''' <summary>
    ''' Department totals with keys "01" through "99" and Decimal values. Every member is Shared, so
    ''' one set of totals serves all callers.
    ''' </summary>
    Private Class clsTotalizzatoriPerReparto
        ''' <summary>
        ''' Starts empty; the Reparti property or AzzeraReparti fills it.
        ''' </summary>
        Private Shared oReparti As New SortedList
        Private Sub New()
            InitListaReparti()
        End Sub
        Private Shared Sub InitListaReparti()
            Try
                ' Clearing first lets repeated calls rebuild exactly 99 entries. Without it, Add
                ' would fail on duplicate keys, and the empty Catch would hide that failure.
                oReparti.Clear()
                For i As Integer = 1 To 99
                    ' Format(i, "00") yields "01".."99", so there is no "00" key and one-digit
                    ' codes never match.
                    oReparti.Add(Format(i, "00"), Decimal.Parse("0"))
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Shared ReadOnly Property Reparti() As SortedList
            Get
                Try
                    ' Lazy fill: the first access, or any access after the list was emptied,
                    ' creates the 99 zero entries before it is returned.
                    If oReparti.Count = 0 Then
                        InitListaReparti()
                    End If
                Catch ex As Exception
                End Try
                Return oReparti
            End Get
        End Property

        Public Shared Sub AddValueReparto(ByVal Reparto As String, ByVal Value As Decimal)
            Try
                ' A key outside "01".."99" is silently ignored. The empty Catch also hides any
                ' exception raised here.
                If Reparti.ContainsKey(Reparto) Then
                    For Each vd As DictionaryEntry In oReparti
                        If vd.Key = Reparto Then
                            ' The stored value is round-tripped through ToString and Decimal.Parse
                            ' under the current culture before the addition.
                            Dim oValue As Decimal = Decimal.Parse(vd.Value.ToString)
                            oValue = Decimal.Add(oValue, Value)
                            ' Removing and re-adding under the same key keeps the list sorted, so
                            ' the entry returns to the same position.
                            oReparti.RemoveAt(oReparti.IndexOfKey(Reparto))
                            oReparti.Add(Reparto, oValue)
                            ' Exit For is required: the list has changed under the enumerator, so
                            ' a further MoveNext would throw InvalidOperationException, and the
                            ' Catch would swallow it.
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub
        Public Shared Function LetturaReparti() As SortedList
            ' Keys 0, 1, 2... keep the lines in department order "01" to "99".
            Dim myReturn As New SortedList
            Try
                For Each vd As DictionaryEntry In Reparti
                    ' Example: key "03" holding 12.5 gives "REPARTO 03" padded to 24 characters,
                    ' one space, and "12.50" padded on the left to 15, for 40 characters in all.
                    ' Decimal and group separators follow the current culture.
                    myReturn.Add(myReturn.Count, ("REPARTO " & vd.Key).ToString.PadRight(24) & " " & Format(vd.Value, "#,##0.00").PadLeft(15))
                Next
            Catch ex As Exception
            End Try

            Return myReturn
        End Function

        Public Shared Function AzzeraReparti() As Boolean
            clsTotalizzatoriPerReparto.InitListaReparti()
            Return True
        End Function

        Public Shared Function ChiusuraGiornata(ByVal Connection As IConnection) As SortedList
            Dim myReturn As New SortedList
            ' Report layout: centred label, a 40-dash rule, the header lines, centred TOTALE, the
            ' total, a timestamp, and the centred label again.
            myReturn.Add(myReturn.Count, PadCenter("NON  FISCALE", 40))
            myReturn.Add(myReturn.Count, "----------------------------------------")

            ' Header lines come from the cache; the Connection is used only until one load
            ' succeeds.
            For Each ov As DictionaryEntry In clsDummyPrinterFiscale.clsInfoMiaAzienda.GetData(Connection)
                myReturn.Add(myReturn.Count, ov.Value.ToString)
            Next

            Dim nTotale As New Decimal
            ' Reads oReparti directly rather than through Reparti, so if no department was ever
            ' touched the list is empty and the total is 0.
            For Each ov As DictionaryEntry In oReparti
                nTotale += ov.Value
            Next
            myReturn.Add(myReturn.Count, PadCenter("TOTALE", 40))
            ' Right-aligned in 40 columns, the same width as the rule and the centred lines.
            myReturn.Add(myReturn.Count, Format(nTotale, "#,##0.00").PadLeft(40))

            myReturn.Add(myReturn.Count, Format(Now, "dd-MM-yyyy HH.mm"))
            myReturn.Add(myReturn.Count, PadCenter("NON  FISCALE", 40))

            ' Zeroing must come after the sum; done earlier, the report would always show a zero
            ' total.
            clsDummyPrinterFiscale.clsTotalizzatoriPerReparto.AzzeraReparti()

            Return myReturn
        End Function

        Public Shared Function PadCenter(ByVal Text As String, ByVal Width As Integer) As String
            Dim cReturn As String = Text.Trim
            ' Over-long text is cut to Width, so the result always has exactly Width characters.
            If cReturn.Length > Width Then
                cReturn = cReturn.Substring(0, Width)
            End If
            ' The left padding is (Width - length) / 2, rounded by CInt, which rounds halves to
            ' even. "LETTURA" (7 characters) in 20 gets 6.5, so 6 spaces go on the left and 7 on
            ' the right; "CHIUSURA" (8) gets 6 on each side.
            Return cReturn.PadLeft(cReturn.Length + CInt((Width - cReturn.Length) / 2)).PadRight(Width)
        End Function
    End Class
End Class
