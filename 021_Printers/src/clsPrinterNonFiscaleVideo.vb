' Shows the output of a non-fiscal receipt printer on screen instead of sending it to a device.
' Each print and formatting call of IPrinterNonFiscale goes to a frmDemoPrinter window, which
' FormToView creates the first time it is needed. Text and blank lines build up in that window
' until a cut call exposes it and drops the reference, so the next output opens a new window.
' Status, open, close, drawer and sound calls do no work and report success. CreateCommand only
' builds and returns control strings, because SendCommand has an empty body.
Imports System.Windows.Forms

Public Class clsPrinterNonFiscaleVideo
    Implements IPrinterNonFiscale

    Const TIMEOUT_PORTA_COM = 2

    ''' <summary>
    ''' Holds the window for the current output. Nothing means no window has been opened since the
    ''' last cut.
    ''' </summary>
    Dim oFormView As frmDemoPrinter = Nothing
    Property FormToView() As frmDemoPrinter
        Get
            ' Creates the window on first access, so every writing method can use FormToView
            ' without a prior setup call. After a cut sets it to Nothing, the next access creates
            ' a new, empty window.
            If oFormView Is Nothing Then
                oFormView = New frmDemoPrinter
            End If
            Return oFormView
        End Get
        Set(ByVal Value As frmDemoPrinter)
            oFormView = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps a command name to its control string. The Number argument is used only by commands that
    ''' carry a parameter byte. Unknown names fall through the Select and return the empty string.
    ''' </summary>
    Private Function CreateCommand(ByVal Command As String, ByVal Number As Long) As String Implements IPrinterNonFiscale.CreateCommand
        Dim Ret As String = ""
        ' Because of UCase, "taglia_totale" and "TAGLIA_TOTALE" select the same case.
        Select Case UCase(Command)
            Case "INIZIALIZZA_STAMPANTE"
                Ret = Chr(27) & "@"
            Case "AVANZA_LINEA"
                Ret = Chr(10)
                ' A Long used as a condition is True when it is non-zero. Number 0 keeps the
                ' single Chr(10). Number 3 replaces it with ESC, "d", Chr(3).
                If Number Then
                    Ret = Chr(27) & "d" & Chr(Number)
                End If
            Case "TAGLIA_TOTALE"
                Ret = Chr(27) & "i"
            Case "TAGLIA_PARZIALE"
                Ret = Chr(27) & "m"
            Case "TABULAZIONE"
                Ret = Chr(&H9)
            Case "SETTA_FONT"
                Ret = Chr(27) & Chr(&H4D)
                ' Only 0 and 1 append a parameter byte. For example, Number 2 returns just the
                ' two-character prefix Chr(27) & Chr(&H4D).
                If Number = 0 Then
                    Ret += Chr(0)
                ElseIf Number = 1 Then
                    Ret += Chr(1)
                End If
            Case "FONT_SIZE"
                ' Number is passed through as a single character with no range check. The
                ' FONT_BOLD, underline and STATO_STAMPANTE cases handle Number the same way.
                Ret = Chr(&H1D) & "!" & Chr(Number)
            Case "FONT_BOLD"
                Ret = Chr(27) & "E" & Chr(Number)
            Case "ABILITA_STAMPA_REVERSE"
                Ret = Chr(27) & Chr(&H7B) & Chr(&H31)
            Case "DISABILITA_STAMPA_REVERSE"
                Ret = Chr(27) & Chr(&H7B) & Chr(&H30)
            Case "ABILITA_STAMPA_90_GRADI"
                Ret = Chr(&H1B) & Chr(&H56) & Chr(&H31)
            Case "DISABILITA_STAMPA_90_GRADI"
                Ret = Chr(&H1B) & Chr(&H56) & Chr(&H30)
            Case "ABILITA_STAMPA_NEGATIVO"
                Ret = Chr(&H1D) & Chr(&H42) & Chr(&H1)
            Case "DISABILITA_STAMPA_NEGATIVO"
                Ret = Chr(&H1D) & Chr(&H42) & Chr(&H0)
            Case "ABILITA_STAMPA_SOTTOLINEATA"
                Ret = Chr(&H1B) + Chr(&H2D) + Chr(Number)
            Case "DISABILITA_STAMPA_SOTTOLINEATA"
                Ret = Chr(&H1B) + Chr(&H2D) + Chr(&H0)
            Case "SPOSTA_INIZIO"
                Ret = Chr(&H1D) + Chr(&HF7) + Chr(&HFE) + "x"
            Case "STANDARD_MODE"
                Ret = Chr(&H1B) + Chr(&H53)
            Case "STATO_STAMPANTE"
                Ret = Chr(&H10) + Chr(&H4) + Chr(Number)
            Case "AVANZA_PAGINA"
                Ret = Chr(29) + Chr(248)
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Returns eight digits, most significant first, padded with zeros on the left. For
    ''' example, 5 gives "101", then "00000101", then {0,0,0,0,0,1,0,1}. 0 gives all zeros.
    ''' Values above 255 give more than eight digits and overflow the array.
    ''' </summary>
    Function Dec2BinByte(ByVal n As Integer) As Integer()
        Dim binary As String = ""
        Dim numbers(7) As Integer
        ' Builds the digits by repeated division, adding each remainder to the left. For 6 the
        ' remainders are 0, 1, 1, which give "110". A negative n produces the digits of its
        ' magnitude, because any non-zero remainder counts as "1" and \ truncates toward zero.
        Do While n <> 0
            If n Mod 2 <> 0 Then
                binary = "1" & binary
            Else
                binary = "0" & binary
            End If
            n = n \ 2
        Loop
        binary = binary.PadLeft(8, "0")
        Dim i As Integer = 0
        For Each c As Char In binary
            ' Val converts each '0' or '1' character to its numeric value.
            numbers(i) = Val(c)
            i = i + 1
        Next
        Return numbers
    End Function

    ''' <summary>
    ''' The on-screen printer always reports itself ready and never reports that paper is running
    ''' low.
    ''' </summary>
    Function ControllaStatoStampante() As Boolean Implements IPrinterNonFiscale.ControllaStatoStampante
        Return True
    End Function

    Function ControlloQuasiFineCarta() As Boolean Implements IPrinterNonFiscale.ControlloQuasiFineCarta
        Return False
    End Function

    Function InitPrinter() As Boolean Implements IPrinterNonFiscale.InitPrinter
        Return True
    End Function

    Function Print(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.Print
        ' Print hands the text to ConcatText. PrintLine and BarCode use AddText with left
        ' alignment instead, so a barcode appears as its plain text.
        FormToView.ConcatText(Text)
        Return True
    End Function

    Function PrintLine(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.PrintLine
        FormToView.AddText(Text, HorizontalAlignment.Left)
        Return True
    End Function

    Function BarCode(ByVal Text As String) As Boolean Implements IPrinterNonFiscale.BarCode
        FormToView.AddText(Text, HorizontalAlignment.Left)
        Return True
    End Function

    Function AvanzaLinea(ByVal nRighe As Long) As Boolean Implements IPrinterNonFiscale.AvanzaLinea
        ' Adds one empty line for each requested row. When nRighe is 0 or negative, the loop does
        ' not run.
        For i As Long = 1 To nRighe
            FormToView.AddText("", HorizontalAlignment.Left)
        Next
        Return True
    End Function

    Function AvanzaPagina() As Boolean Implements IPrinterNonFiscale.AvanzaPagina
        ' Draws a separator of 40 underscores followed by a blank line. SpostaInizio produces the
        ' same output.
        FormToView.AddText("_".PadRight(40, "_"), HorizontalAlignment.Left)
        FormToView.AddText("", HorizontalAlignment.Left)
        Return True
    End Function

    Function Tab() As Boolean Implements IPrinterNonFiscale.Tab
        ' Space(9) stands in for one tab stop on screen.
        FormToView.ConcatText(Space(9))
        Return True
    End Function

    Function TaglioParziale() As Boolean Implements IPrinterNonFiscale.TaglioParziale
        ' Shows the finished window, then clears the reference through the property setter so the
        ' next output starts a new window. TaglioTotale does exactly the same.
        FormToView.Expose()
        FormToView = Nothing
        Return True
    End Function

    Function TaglioTotale() As Boolean Implements IPrinterNonFiscale.TaglioTotale
        FormToView.Expose()
        FormToView = Nothing
        Return True
    End Function

    Function FontBoldEnable() As Boolean Implements IPrinterNonFiscale.FontBoldEnable
        ' The font methods only set properties on the current window, so they apply to the window
        ' that is open, or that FormToView creates, when they are called.
        FormToView.FontBold = True
        Return True
    End Function

    Function FontBoldDisable() As Boolean Implements IPrinterNonFiscale.FontBoldDisable
        FormToView.FontBold = False
        Return True
    End Function

    Function FontNumber(ByVal Number As Long) As Boolean Implements IPrinterNonFiscale.FontNumber
        FormToView.FontNumber = Number
        Return True
    End Function

    Function FontSize(ByVal Size As Long) As Boolean Implements IPrinterNonFiscale.FontSize
        FormToView.FontSize = Size
        Return True
    End Function

    Function FontReverseEnable() As Boolean Implements IPrinterNonFiscale.FontReverseEnable
        FormToView.FontReverse = True
        Return True
    End Function

    Function FontReverseDisable() As Boolean Implements IPrinterNonFiscale.FontReverseDisable
        FormToView.FontReverse = False
        Return True
    End Function

    Function RotazioneAbilitata() As Boolean Implements IPrinterNonFiscale.RotazioneAbilitata
        Return True
    End Function

    Function RotazioneDisabilitata() As Boolean Implements IPrinterNonFiscale.RotazioneDisabilitata
        Return True
    End Function

    Function FontNegativeEnable() As Boolean Implements IPrinterNonFiscale.FontNegativeEnable
        FormToView.FontNegative = True
        Return True
    End Function

    Function FontNegativeDisable() As Boolean Implements IPrinterNonFiscale.FontNegativeDisable
        FormToView.FontNegative = False
        Return True
    End Function

    Function FontUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontUnderlineEnable
        FormToView.FontUnderLine = True
        Return True
    End Function

    Function FontDoubleUnderlineEnable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineEnable
        FormToView.FontUnderLine = True
        ' Enabling double underline also turns on double height. FontUnderlineDisable clears only
        ' the underline, so double height stays on until FontDoubleUnderlineDisable runs.
        FormToView.FontDoubleHeight = True
        Return True
    End Function

    ''' <summary>
    ''' Clears both underline and double height.
    ''' </summary>
    Function FontDoubleUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontDoubleUnderlineDisable
        FormToView.FontDoubleHeight = False
        FormToView.FontUnderLine = False
        Return True
    End Function

    ''' <summary>
    ''' The body is empty, so strings returned by CreateCommand are not sent anywhere by this class.
    ''' </summary>
    Sub SendCommand(ByVal Text As String, Optional ByVal WaitResponse As Boolean = False) Implements IPrinterNonFiscale.SendCommand

    End Sub

    Function FontUnderlineDisable() As Boolean Implements IPrinterNonFiscale.FontUnderlineDisable
        FormToView.FontUnderLine = False
        Return True
    End Function

    Function SpostaInizio() As Boolean Implements IPrinterNonFiscale.SpostaInizio
        FormToView.AddText("_".PadRight(40, "_"), HorizontalAlignment.Left)
        FormToView.AddText("", HorizontalAlignment.Left)
        Return True
    End Function

    Property ShowErrors() As Boolean Implements Printers.IPrinterNonFiscale.ShowErrors
        Get
            ' The getter always returns True, and the setter discards the value it is given.
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Sub ResetDefaultSettings() Implements Printers.IPrinterNonFiscale.ResetDefaultSettings
    End Sub

    Function StandardMode() As Boolean
        Return True
    End Function

    ReadOnly Property ErrorMessage() As String Implements IPrinterNonFiscale.ErrorMessage
        Get
            ' Always empty, because no call in this class records an error.
            Return ""
        End Get
    End Property

    Sub SetImage(ByVal Image As System.Drawing.Bitmap)
        ' SetImage is not part of the interface. It still creates a window if none is open before
        ' it forwards the bitmap.
        FormToView.SetImage(Image)
    End Sub

    Function AperturaCassetto() As Boolean Implements IPrinterNonFiscale.AperturaCassetto
        Return True
    End Function

    Function Open() As Boolean Implements IPrinterNonFiscale.Open

        Return True
    End Function

    Function Close() As Boolean Implements IPrinterNonFiscale.Close
        Return True
    End Function

    Function Sound() As Boolean Implements IPrinterNonFiscale.Sound
        Return True
    End Function
End Class
