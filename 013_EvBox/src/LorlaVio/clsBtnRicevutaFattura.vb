' A button for one billing choice: a customer record loaded by id, or one of the mode flags, which
' exclude each other. It paints extra marks over the base button: an "X" while focused, a short
' text at the top right, and a translucent green bar. The bar's length is a running count divided
' by a maximum. SetStartEffect turns the bar on with a repaint timer and turns it off when given a
' zero maximum. The owner pushes the growing count through CntEffectMouseDown. A click marks the
' button focused only when its id is nonzero.
Imports System.Timers

Namespace EvBox
Public Class clsBtnRicevutaFattura
    Inherits ClassiInterfaccia.clsBoxButton

    Private lFocusedButton As Boolean = False
    ''' <summary>
    ''' Customer id: positive for a loaded record, -1 while Ricevuta is True, 0 otherwise; the click
    ''' handler focuses the button only when it is nonzero.
    ''' </summary>
    Private nIdAnagrafica As Long = 0
    Private lScontrino As Boolean = False
    Private lRicevuta As Boolean = False
    Private lPreConto As Boolean = False
    Private cTextNextVoid As String = ""
    ''' <summary>
    ''' Progress-bar state: the bar is drawn only when both values are above zero, and it fills the
    ''' count's share of the maximum across the inner width.
    ''' </summary>
    Private nCntEffectMouseDown As Long = 0
    Private nMaxEffectMouseDown As Long = 0

    Private oTimerEffect As Timers.Timer = Nothing

    ''' <summary>
    ''' Leaves the id at 0, so a click does not focus this button until setting Ricevuta to True
    ''' makes the id -1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A zero maximum stops, unhooks and disposes the repaint timer, which is how the owner clears
    ''' the bar; any other maximum creates and starts a new timer.
    ''' </summary>
    Public Sub SetStartEffect(nCntEffectMouseDown As Long, nMaxEffectMouseDown As Long)
        Me.nCntEffectMouseDown = nCntEffectMouseDown
        Me.nMaxEffectMouseDown = nMaxEffectMouseDown

        If nMaxEffectMouseDown = 0 Then
            If Not oTimerEffect Is Nothing Then
                oTimerEffect.Stop()
                RemoveHandler oTimerEffect.Elapsed, AddressOf CaptureTimerEffectElapsed
                oTimerEffect.Dispose()
                oTimerEffect = Nothing
            End If
        Else
            ' The 3 ms timer only repaints, on the button's thread. The bar length comes from nCntEffectMouseDown.
            oTimerEffect = New System.Timers.Timer(3) With {.SynchronizingObject = Me}
            AddHandler oTimerEffect.Elapsed, AddressOf CaptureTimerEffectElapsed
            oTimerEffect.Start()
        End If
    End Sub
    ''' <summary>
    ''' Write-only so the owner can feed the growing count; each set repaints at once, besides the
    ''' timer's own repaints.
    ''' </summary>
    Public WriteOnly Property CntEffectMouseDown() As Long
        Set(value As Long)
            nCntEffectMouseDown = value
            MyBase.Invalidate()
        End Set
    End Property
    Private Sub CaptureTimerEffectElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Scontrino, Ricevuta and PreConto exclude each other: setting one to True clears the other
    ''' two, while setting one to False leaves the others as they are.
    ''' </summary>
    Public Property Scontrino() As Boolean
        Get
            Return lScontrino
        End Get
        Set(value As Boolean)
            lScontrino = value
            If lScontrino Then
                lRicevuta = False
                lPreConto = False
            End If
        End Set
    End Property

    Public Property Ricevuta() As Boolean
        Get
            Return lRicevuta
        End Get
        Set(value As Boolean)
            ' True marks the id as -1 so clicks focus the button; on False a positive customer id
            ' is kept and -1 falls back to 0.
            If value Then
                nIdAnagrafica = -1
            Else
                If nIdAnagrafica <= 0 Then
                    nIdAnagrafica = 0
                End If
            End If
            lRicevuta = value
            If lRicevuta Then
                lScontrino = False
                lPreConto = False
            End If
        End Set
    End Property

    Public Property PreConto() As Boolean
        Get
            Return lPreConto
        End Get
        Set(value As Boolean)
            lPreConto = value
            If lPreConto Then
                lScontrino = False
                lRicevuta = False
            End If
        End Set
    End Property

    Public Property TextNextVoid() As String
        Get
            Return cTextNextVoid
        End Get
        Set(value As String)
            cTextNextVoid = value
            MyBase.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Builds the caption from the anagrafica row: rag_soc if non-blank, else cognome followed by
    ''' nome (or cognome alone), else descr; with no row, or all of them blank, Text is left
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal IdAnagrafica As Long, ByVal Connection As Priradex.Data.IConnection)
        MyBase.New()
        Me.nIdAnagrafica = IdAnagrafica

        Try
            Dim cQuery As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            cQuery = "select * from anagrafica where idanagrafica = " + nIdAnagrafica.ToString
            oRs = Connection.ExecuteQuery(cQuery)
            If Not oRs.EOF Then
                If Not oRs.Fields("rag_soc").IsNull AndAlso oRs.Fields("rag_soc").Value.ToString.Trim <> "" Then
                    Text = oRs.Fields("rag_soc").Value.ToString.Trim
                ElseIf Not oRs.Fields("cognome").IsNull AndAlso oRs.Fields("cognome").Value.ToString.Trim <> "" Then
                    If Not oRs.Fields("nome").IsNull AndAlso oRs.Fields("nome").Value.ToString.Trim <> "" Then
                        Text = oRs.Fields("cognome").Value.ToString.Trim & " " & oRs.Fields("nome").Value.ToString.Trim
                    Else
                        Text = oRs.Fields("cognome").Value.ToString.Trim
                    End If
                ElseIf Not oRs.Fields("descr").IsNull AndAlso oRs.Fields("descr").Value.ToString.Trim <> "" Then
                    Text = oRs.Fields("descr").Value.ToString.Trim
                End If
            End If
            oRs.Close()
        Catch oEx As Exception

        End Try

    End Sub

    Public Property FocusedButton() As Boolean
        Get
            Return lFocusedButton
        End Get
        Set(value As Boolean)
            lFocusedButton = value
            MyBase.Invalidate()
        End Set
    End Property
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Base painting runs first so the X, the text and the bar are drawn on top of it.
        MyBase.OnPaint(pevent)
        Try
            If FocusedButton Then
                pevent.Graphics.DrawString("X", Me.Font, Brushes.WhiteSmoke, 5, 5)
            End If
            If cTextNextVoid.Trim <> "" Then
                ' Right-aligns the text so it ends 1 px from the right edge, on the same 5 px line
                ' as the X.
                pevent.Graphics.DrawString(cTextNextVoid.Trim, Me.Font, Brushes.WhiteSmoke, MyBase.ClientRectangle.Width - pevent.Graphics.MeasureString(cTextNextVoid, Me.Font).ToSize.Width - 1, 5)
            End If
            If nMaxEffectMouseDown > 0 AndAlso nCntEffectMouseDown > 0 Then
                Dim nMaxLenFull As Single = MyBase.ClientRectangle.Width - 6
                ' With a client area 106 px wide, a maximum of 2000 and a count of 500, the bar is
                ' 500 * 100 / 2000 = 25 px wide, starting 3 px in from the left.
                Dim nValRef As Single = nCntEffectMouseDown * nMaxLenFull / nMaxEffectMouseDown
                Dim nLenHeigth As Single = MyBase.ClientRectangle.Height - 6

                Dim nPosX As Single = 3
                Dim nPosY As Single = 3
                ' Alpha 100 out of 255 keeps the caption and image visible under the green bar.
                Using oSolidBrushName As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green.R, System.Drawing.Color.Green.G, System.Drawing.Color.Green.B))
                    pevent.Graphics.FillRectangle(oSolidBrushName, New Rectangle(nPosX, nPosY, nValRef, nLenHeigth))
                End Using

            End If
        Catch oEx As Exception

        End Try
    End Sub

    Public ReadOnly Property IdAnagrafica() As Long
        Get
            Return nIdAnagrafica
        End Get
    End Property

    ''' <summary>
    ''' Buttons with id 0 never take focus on click; loaded customers and the Ricevuta button (id
    ''' -1) do.
    ''' </summary>
    Private Sub clsBtnRicevutaFattura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If nIdAnagrafica <> 0 Then
            FocusedButton = True
        End If
    End Sub

End Class
End Namespace
