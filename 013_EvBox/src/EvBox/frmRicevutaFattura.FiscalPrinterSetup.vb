' Builds fiscal printer objects from configuration text made of NAME=VALUE entries separated by
' ';'. Two helpers each parse one string and return a network or serial printer object, or Nothing
' when parsing or construction throws. InitStampanteFISCALE_DaStandard works from a configured
' printer record instead. It closes and clears the caller's current fiscal printer and picks a
' concrete class from the model name. It then applies serial settings from the record's
' parameters, defaulting to 9600 baud, no parity, 8 data bits and one stop bit. Last, it sets
' paper control from a client PC property.
Imports EvDataUtility.clsDataRecord
Imports ClassiInterfaccia.clsConfigurazione
Imports ClassiInterfaccia.clsListaProdotti
Imports System.Web
Imports System.IO.File
Imports System.IO.Ports
Imports ClassiAnagrafica.clsArticolo
Imports ClassiInterfaccia
Imports ClassiEntita.clsEntita
Imports EsecuzioneComandi
Imports ProprietaDocumenti
Imports Priradex.Data
Imports GestioneTurni
Imports GestioneMovimenti
Imports ClassiOrdini.clsAfxProperty
Imports GestioneDocumenti
Imports ClassiAnagrafica.clsEtichetta
Imports Printers
Imports ClassiGestionePosti
Imports HardwareInterfaces.frmAziende
Imports EvDigitalSign

Imports System.Net.Mail


Imports ClassiInterfaccia.clsRunMode
Imports ClassiAnagrafica.clsIva

#Region "Parte Fiscale"

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits frmBase

    ''' <summary>
    ''' Inizializza un oggetto stampante fiscale di tipo clsCustomKubeEth
    ''' </summary>
    ''' <param name="Parametri">stringa contenente i parametri che indicano come istanziare l'oggetto
    ''' i parametri sono divisi dal carattere ';'. Nei parametri viene seguita questa sintassi:
    ''' (nome parametro)=(valore parametro);
    ''' Il parametro gestito è IP che indica l'ip seguito da : ed il numero di porta</param>
    ''' <returns>oggetto da restituire correttamnte istanziato per la stampante di tipo clsCustomKubeEth</returns>
    Private Function InitStampanteCustomKubeEth(ByVal Parametri As String) As clsCustomKubeEth
        Dim oStampanteCustomEth As clsCustomKubeEth = Nothing
        Try
            If ((Parametri & ";").Contains(";")) Then
                Dim lParametri() As String = Parametri.Split(";")
                Dim lNome As String = ""
                Dim lValore As String = ""
                Dim lRiga As String = ""
                Dim lIP As String = ""
                Dim lPort As Integer = 0
                ' Each entry is split on '=' and only index 1 is kept as the value, so text after
                ' a second '=' is dropped. The key match is case-sensitive, so "ip=..." is
                ' ignored.
                For Each lRiga In lParametri
                    If (lRiga.Contains("=")) Then
                        Dim lParametriConnessione() As String = lRiga.Split("=")
                        lNome = lParametriConnessione(0)
                        lValore = lParametriConnessione(1)
                        ' A later IP entry overrides an earlier one. A value with no ':' is
                        ' skipped, which leaves host "" and port 0.
                        If (lNome = "IP") Then
                            If (lValore.Contains(":")) Then
                                lIP = lValore.Split(":")(0)
                                lPort = Val(lValore.Split(":")(1))
                            End If
                        End If
                    End If
                Next
                ' The object is built even when no usable IP entry was found, in which case it
                ' gets an empty host and port 0.
                oStampanteCustomEth = New clsCustomKubeEth(lIP, lPort)
            End If

        Catch ex As Exception
            ' Any exception, including one from the constructor or a null Parametri reaching
            ' Split, is swallowed and the caller receives Nothing.
            oStampanteCustomEth = Nothing
        End Try
        Return oStampanteCustomEth
    End Function
    ''' <summary>
    ''' inizializza un oggetto stampante fiscale KubeCOM
    ''' </summary>
    ''' <param name="Parametri">stringa contenente i parametri che indicano come istanziare l'oggetto
    ''' i parametri sono divisi dal carattere ';'. Nei parametri viene seguita questa sintassi:
    ''' (nome parametro)=(valore parametro);
    ''' I parametri possibili sono COM, BAUDRATE, PARITY, DATABITS e STOPBITS</param>
    ''' <returns>oggetto da restituire correttamnte istanziato per la stampante di tipo clsCustomKubeCOM</returns>
    Private Function InitStampanteCustomKubeCOM(ByVal Parametri As String)
        ' The function is declared with no return type, so callers receive it as Object and must
        ' cast it to clsCustomKubeCOM.
        Dim oStampanteCustomEth As clsCustomKubeCOM = Nothing
        Try
            ' Unlike the Ethernet helper, a string with no ';' returns Nothing, so even a single
            ' entry needs a trailing ';', as in "COM=COM3;".
            If (Parametri.Contains(";")) Then
                Dim lParametri() As String = Parametri.Split(";")
                Dim lNome As String = ""
                Dim lValore As String = ""
                Dim lRiga As String = ""
                ' Keys that are absent keep these starting values: port 0, baud 0, data bits 0, no
                ' parity and one stop bit.
                Dim lCOM As Integer = 0
                Dim lBAUDRATE As Integer = 0
                Dim lPARITY As System.IO.Ports.Parity = Parity.None
                Dim lDATABITS As Integer = 0
                Dim lSTOPBITS As System.IO.Ports.StopBits = StopBits.One
                For Each lRiga In lParametri
                    If (lRiga.Contains("=")) Then
                        Dim lParametriConnessione() As String = lRiga.Split("=")
                        lNome = lParametriConnessione(0)
                        lValore = lParametriConnessione(1)
                        If (lNome = "COM") Then
                            ' "COM3" becomes 3. The value is uppercased first, so "com3" also
                            ' gives 3.
                            lCOM = Val(lValore.ToUpper.Replace("COM", ""))
                        ElseIf (lNome = "BAUDRATE") Then
                            ' Val gives 0 for text that does not begin with a number, and the same
                            ' holds for DATABITS below.
                            lBAUDRATE = Val(lValore)
                        ElseIf (lNome = "PARITY") Then
                            ' Parity matches only the exact, case-sensitive enum name such as
                            ' "Even". A number like "2" is not accepted here, and no match keeps
                            ' Parity.None.
                            For Each sParity As System.IO.Ports.Parity In [Enum].GetValues(GetType(System.IO.Ports.Parity))
                                If (sParity.ToString() = lValore) Then
                                    lPARITY = sParity
                                    Exit For
                                End If
                            Next
                        ElseIf (lNome = "DATABITS") Then
                            lDATABITS = Val(lValore)
                        ElseIf (lNome = "STOPBITS") Then
                            ' The exact enum name or its number matches, such as "One" or "1". If
                            ' nothing matches, the value stays StopBits.One.
                            For Each sSB As System.IO.Ports.StopBits In [Enum].GetValues(GetType(System.IO.Ports.StopBits))
                                If (sSB.ToString() = lValore OrElse CInt(sSB).ToString = lValore) Then
                                    lSTOPBITS = sSB
                                    Exit For
                                End If
                            Next

                        End If
                    End If
                Next
                ' Example: "COM=COM3;BAUDRATE=9600;PARITY=Even;DATABITS=8;STOPBITS=2;" gives port
                ' 3, 9600 baud, Even parity, 8 data bits and StopBits.Two.
                oStampanteCustomEth = New clsCustomKubeCOM(lCOM, lBAUDRATE, lPARITY, lDATABITS, lSTOPBITS)
            End If

        Catch ex As Exception
            ' Any exception, from parsing or from the constructor, is swallowed and Nothing is
            ' returned.
            oStampanteCustomEth = Nothing
        End Try
        Return oStampanteCustomEth
    End Function

    ''' <summary>
    ''' oPrinterFiscale is ByRef, so the caller's variable is closed, cleared and replaced with a
    ''' new instance built from the record's Tipo, Modello, Parametri and IdPrint.
    ''' </summary>
    Private Sub InitStampanteFISCALE_DaStandard(ByVal oStandardPrinter As clsPrinter, ByRef oPrinterFiscale As Printers.IPrinterFiscale)
        Dim lParametri As String = oStandardPrinter.Parametri
        ' The old instance's port is closed before the reference is dropped, so it does not stay
        ' open once the caller's variable points elsewhere.
        If (Not IsNothing(oPrinterFiscale) AndAlso oPrinterFiscale.IsOpen) Then
            oPrinterFiscale.CloseComPort()
        End If
        ' The variable is cleared before the type check, so a record that is not fiscal, or whose
        ' model is not listed below, leaves the caller with Nothing.
        oPrinterFiscale = Nothing
        If (oStandardPrinter.Tipo = TipoStampante.Fiscale) Then
            'EPSON T90 F
            'CUSTOM KUBE F
            Select Case oStandardPrinter.Modello
                ' Adding a model means adding it to this list and to both constructor chains
                ' below, which must stay in step.
                Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "DEMO FISCALE"
                    'se CustomKUBEF va inizializzato prima il componente com
                    Dim nBaudRate As Integer = 9600
                    Dim nParity As System.IO.Ports.Parity = Parity.None
                    Dim nDataBits As Integer = 8
                    Dim nStopBits As System.IO.Ports.StopBits = StopBits.One

                    ' Parameters with no '=' skip parsing entirely, and the fallback creates the
                    ' object with these defaults.
                    If (lParametri.Contains("=")) Then
                        'Cerco i parametri per risalire all'ID
                        Dim lParametriStampante() As String = lParametri.Split(";")
                        Dim lNome As String = ""
                        Dim lValore As String = ""
                        Dim lRiga As String = ""
                        For Each lRiga In lParametriStampante
                            If (lRiga.Contains("=")) Then
                                Dim lParametriConnessione() As String = lRiga.Split("=")
                                lNome = lParametriConnessione(0)
                                lValore = lParametriConnessione(1)
                                ' The printer object is created only when a COM entry is read, and
                                ' later entries set properties on it. So COM must come before
                                ' BAUDRATE, PARITY, DATABITS and STOPBITS, or those lines are
                                ' skipped. A second COM entry builds a new object and
                                ' drops earlier settings.
                                If lNome = "COM" Then
                                    If (oStandardPrinter.Modello = "CUSTOM KUBE F") Then
                                        ' Most models receive oConnection, while WIN7GREATER and
                                        ' DEMO FISCALE receive Me.Connection.
                                        oPrinterFiscale = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                    ElseIf (oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER") Then
                                        oPrinterFiscale = New clsCustomKubeFWin7greater(Me.Connection, oStandardPrinter.IdPrint)
                                    ElseIf (oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA") Then
                                        oPrinterFiscale = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                    ElseIf (oStandardPrinter.Modello = "EPSON T90 F") Then
                                        oPrinterFiscale = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                    ElseIf (oStandardPrinter.Modello = "EPSON T90 F V.1") Then
                                        oPrinterFiscale = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                    ElseIf (oStandardPrinter.Modello = "DEMO FISCALE") Then
                                        oPrinterFiscale = New clsPrinterFiscaleVideo(Me.Connection, oStandardPrinter.IdPrint)
                                    End If

                                    ' "COM=COM4" or "COM=com4" sets port 4. A non-numeric value
                                    ' such as "USB" sets port 1.
                                    If IsNumeric(lValore.ToUpper().Replace("COM", "")) Then
                                        oPrinterFiscale.ComPort = lValore.ToUpper().Replace("COM", "")
                                    Else
                                        oPrinterFiscale.ComPort = 1
                                    End If

                                ElseIf lNome = "BAUDRATE" Then
                                    ' The text is converted implicitly to Integer, and the local
                                    ' is updated even when no object exists yet.
                                    nBaudRate = lValore
                                    If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.BaudRate = nBaudRate
                                ElseIf lNome = "PARITY" Then
                                    ' Both the enum name and its number are accepted, such as
                                    ' "Even" or "2". Anything else falls back to None.
                                    Select Case lValore
                                        Case "None", "0"
                                            nParity = IO.Ports.Parity.None
                                        Case "Odd", "1"
                                            nParity = IO.Ports.Parity.Odd
                                        Case "Even", "2"
                                            nParity = IO.Ports.Parity.Even
                                        Case "Mark", "3"
                                            nParity = IO.Ports.Parity.Mark
                                        Case "Space", "4"
                                            nParity = IO.Ports.Parity.Space
                                        Case Else
                                            nParity = IO.Ports.Parity.None
                                    End Select
                                    If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.Parity = nParity
                                ElseIf lNome = "DATABITS" Then
                                    ' A non-numeric value falls back to 8 data bits.
                                    If (IsNumeric(lValore)) Then
                                        nDataBits = lValore
                                    Else
                                        nDataBits = 8
                                    End If
                                    If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.DataBits = CByte(nDataBits)
                                ElseIf lNome = "STOPBITS" Then
                                    ' Names or the numbers 0 to 3 are accepted, and "0" selects
                                    ' StopBits.None. Unknown text falls back to One.
                                    Select Case lValore
                                        Case "None", "0"
                                            nStopBits = StopBits.None
                                        Case "One", "1"
                                            nStopBits = StopBits.One
                                        Case "Two", "2"
                                            nStopBits = StopBits.Two
                                        Case "OnePointFive", "3"
                                            nStopBits = StopBits.OnePointFive
                                        Case Else
                                            nStopBits = StopBits.One
                                    End Select
                                    If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.StopBit = nStopBits
                                End If
                            End If
                        Next
                    End If
                    ' This branch runs only when no COM entry was read. If the object was made
                    ' during parsing, these locals are not pushed again, so any setting the
                    ' parameters omit keeps the printer class's own value rather than the defaults
                    ' above.
                    If (oPrinterFiscale Is Nothing) Then
                        If (oStandardPrinter.Modello = "CUSTOM KUBE F") Then
                            oPrinterFiscale = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                        ElseIf (oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER") Then
                            oPrinterFiscale = New clsCustomKubeFWin7greater(Me.Connection, oStandardPrinter.IdPrint)
                        ElseIf (oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA") Then
                            oPrinterFiscale = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                        ElseIf (oStandardPrinter.Modello = "EPSON T90 F") Then
                            oPrinterFiscale = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                        ElseIf (oStandardPrinter.Modello = "EPSON T90 F V.1") Then
                            oPrinterFiscale = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                        ElseIf (oStandardPrinter.Modello = "DEMO FISCALE") Then
                            oPrinterFiscale = New clsPrinterFiscaleVideo(Me.Connection, oStandardPrinter.IdPrint)
                        End If
                        ' Every local is applied here, so values parsed without a COM entry still
                        ' reach the printer. ComPort is not set on this path.
                        oPrinterFiscale.BaudRate = nBaudRate
                        oPrinterFiscale.Parity = nParity
                        oPrinterFiscale.DataBits = CByte(nDataBits)
                        oPrinterFiscale.StopBit = nStopBits
                    End If

                    ' Paper control is turned off only when the property is exactly
                    ' "DISABILITATO". "ABILITATO", a missing property (read as "") or any other
                    ' text turns it on.
                    If (oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "ABILITATO") Then
                        oPrinterFiscale.ControlloCarta() = True
                    ElseIf (oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO") Then
                        oPrinterFiscale.ControlloCarta() = False
                    Else
                        oPrinterFiscale.ControlloCarta() = True
                    End If
            End Select

        End If

    End Sub

End Class
End Namespace
#End Region
