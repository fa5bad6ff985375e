' Builds the fiscal-printer driver for the sales form from a configured printer definition. The
' method releases any driver already held in the caller's variable, picks a driver class from the
' model name, and reads serial settings from a semicolon-separated key=value string, falling back
' to a default for each setting. A COM entry creates the driver as soon as it is read. Without
' one, the driver is created after parsing and given the collected settings. Paper checking is
' then set from a client PC property.
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports IConnection
Imports EvBox.Wait
Imports Printers

Imports EvDigitalSignLib
Imports CyreRix

Imports ClasseOperatore
Imports ClassiAnagrafica
Imports HardwareInterfaces
Imports ClassiInterfaccia
Imports libGalsaniaEvolution

Imports libPrintDocuments
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Borsellino
Imports MelnoTia
Imports Microsoft.Win32
Imports EvXmlData

Namespace EvBox

    Partial Public Class frmVendita
        Inherits frmBase

#Region "Private"


        ''' <summary>
        ''' oPrinterFiscale is ByRef, so the caller's variable is replaced. It ends up Nothing when
        ''' the definition is not of fiscal type or its model is not one of the six listed names.
        ''' </summary>
        Private Sub InitStampanteFISCALE_DaStandard(ByVal oStandardPrinter As Printers.mdlPrintDef.clsPrinter, ByRef oPrinterFiscale As Printers.IPrinterFiscale)
            Dim sParametri As String = oStandardPrinter.Parametri
            ' The previous driver's COM port is closed before the reference is dropped, so the new
            ' driver can open the same port.
            If Not oPrinterFiscale Is Nothing AndAlso oPrinterFiscale.IsOpen Then
                oPrinterFiscale.CloseComPort()
            End If
            ' Clearing the reference here lets the later "Is Nothing" checks tell whether a COM
            ' entry has created a driver during this call.
            oPrinterFiscale = Nothing

            If oStandardPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.Fiscale Then

                Select Case oStandardPrinter.Modello


                    Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "DEMO FISCALE"

                        ' Defaults of 9600 baud, no parity, 8 data bits and one stop bit. They are
                        ' kept when the string has no "=" or omits a key.
                        Dim iBaudRate As Integer = 9600
                        Dim oParity As System.IO.Ports.Parity = IO.Ports.Parity.None
                        Dim iDataBit As Integer = 8
                        Dim oStopBit As System.IO.Ports.StopBits = IO.Ports.StopBits.One

                        ' The settings are read only when the string holds a "=", for example
                        ' "COM=COM3;BAUDRATE=19200;PARITY=Even" or "COM=COM3". Otherwise the
                        ' defaults above are used.
                        If sParametri.Contains("=") Then
                            Dim Param() As String
                            ' Entries without "=" are skipped. Keys are compared with exact case,
                            ' so "com=COM3" is ignored.
                            Param = sParametri.Split(";")
                            Dim sKey As String = ""
                            Dim sVal As String = ""
                            For Each estraiParam As String In Param
                                If estraiParam.Contains("=") Then
                                    ' Only the parts before and after the first "=" are used.
                                    ' "BAUDRATE=" gives an empty value.
                                    Dim p() As String = estraiParam.Split("=")
                                    sKey = p(0)
                                    sVal = p(1)
                                    Select Case sKey
                                        ' The driver is created at the point where COM appears in
                                        ' the string. The Select uses the same model names as the
                                        ' outer Case, so one of its branches always matches.
                                        Case "COM"
                                            Dim nomeStampante As String = ""
                                            nomeStampante = oStandardPrinter.Modello
                                            Select Case nomeStampante
                                                Case "CUSTOM KUBE F"
                                                    oPrinterFiscale = New Printers.clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                                Case "CUSTOM KUBE F WIN7GREATER"
                                                    oPrinterFiscale = New Printers.clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                                                Case "CUSTOM KUBE F ROMANIA"
                                                    oPrinterFiscale = New Printers.clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                                Case "EPSON T90 F"
                                                    oPrinterFiscale = New Printers.clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                                Case "EPSON T90 F V.1" 'epson994
                                                    oPrinterFiscale = New Printers.clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                                Case "DEMO FISCALE"
                                                    oPrinterFiscale = New Printers.clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                                            End Select
                                            ' The value is upper-cased and "COM" is removed before
                                            ' the numeric check. "com3" becomes 3. "USB" is not
                                            ' numeric, so port 1 is used.
                                            If IsNumeric(sVal.ToUpper.Replace("COM", "")) Then
                                                oPrinterFiscale.ComPort = CType(sVal.ToUpper.Replace("COM", ""), Integer)
                                            Else
                                                oPrinterFiscale.ComPort = 1
                                            End If

                                        ' Unlike the other settings, this conversion has no
                                        ' numeric check, so a non-numeric value such as "fast"
                                        ' throws here.
                                        Case "BAUDRATE"
                                            iBaudRate = CType(sVal, Integer)
                                            ' Each setting is stored in its local variable. It is
                                            ' also set on the driver when a COM entry has already
                                            ' created one, as with "COM=COM2;BAUDRATE=19200".
                                            If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.BaudRate = iBaudRate
                                        Case "PARITY"
                                            ' Either the enum name or its number from 0 to 4 is
                                            ' accepted. Any other text, including lower-case
                                            ' "even", gives no parity.
                                            Select Case sVal
                                                Case "None", "0"
                                                    oParity = IO.Ports.Parity.None
                                                Case "Odd", "1"
                                                    oParity = IO.Ports.Parity.Odd
                                                Case "Even", "2"
                                                    oParity = IO.Ports.Parity.Even
                                                Case "Mark", "3"
                                                    oParity = IO.Ports.Parity.Mark
                                                Case "Space", "4"
                                                    oParity = IO.Ports.Parity.Space
                                                Case Else
                                                    oParity = IO.Ports.Parity.None
                                            End Select
                                            If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.Parity = oParity
                                        Case "DATABITS"
                                            ' A non-numeric value falls back to 8. Numeric values
                                            ' are not range-checked here.
                                            If IsNumeric(sVal) Then
                                                iDataBit = CType(sVal, Integer)
                                            Else
                                                iDataBit = 8
                                            End If
                                            If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.DataBits = iDataBit
                                        Case "STOPBITS"
                                            ' The number mapping follows the StopBits enum order,
                                            ' so "3" means one and a half stop bits. Unknown text
                                            ' falls back to one stop bit.
                                            Select Case sVal
                                                Case "None", "0"
                                                    oStopBit = IO.Ports.StopBits.None
                                                Case "One", "1"
                                                    oStopBit = IO.Ports.StopBits.One
                                                Case "Two", "2"
                                                    oStopBit = IO.Ports.StopBits.Two
                                                Case "OnePointFive", "3"
                                                    oStopBit = IO.Ports.StopBits.OnePointFive
                                                Case Else
                                                    oStopBit = IO.Ports.StopBits.One
                                            End Select
                                            If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.StopBit = oStopBit


                                    End Select
                                End If
                            Next
                        End If
                        ' This branch is reached when the string had no "=" or no COM key. The
                        ' driver is built from the model name and its ComPort is not set by this
                        ' method.
                        If oPrinterFiscale Is Nothing Then

                            Select Case oStandardPrinter.Modello
                                Case "CUSTOM KUBE F"
                                    oPrinterFiscale = New Printers.clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                Case "CUSTOM KUBE F WIN7GREATER"
                                    oPrinterFiscale = New Printers.clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                                Case "CUSTOM KUBE F ROMANIA"
                                    oPrinterFiscale = New Printers.clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                Case "EPSON T90 F"
                                    oPrinterFiscale = New Printers.clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                Case "EPSON T90 F V.1" 'epson994
                                    oPrinterFiscale = New Printers.clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                Case "DEMO FISCALE"
                                    oPrinterFiscale = New Printers.clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                            End Select
                            ' All four collected values are applied at once, whether they were
                            ' parsed from the string or left at their defaults.
                            oPrinterFiscale.BaudRate = iBaudRate
                            oPrinterFiscale.Parity = oParity
                            oPrinterFiscale.DataBits = iDataBit
                            oPrinterFiscale.StopBit = oStopBit
                        End If
                        ' The property is read up to twice. Only "DISABILITATO" turns paper
                        ' checking off. "ABILITATO", an empty value or any other text leaves it
                        ' on.
                        If oClientPC.GetProprieta("CONTROLLO_CARTA", "") = "ABILITATO" Then
                            oPrinterFiscale.ControlloCarta = True
                        ElseIf oClientPC.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
                            oPrinterFiscale.ControlloCarta = False
                        Else
                            oPrinterFiscale.ControlloCarta = True
                        End If

                End Select
            End If
        End Sub


#End Region


    End Class

End Namespace
