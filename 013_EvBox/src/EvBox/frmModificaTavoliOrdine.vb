' Lets the user change which locations an existing order occupies, using an embedded location
' picker plus a panel of small buttons that mirrors the current choice. The constructor seeds the
' choice from the locations the order already holds and only then starts listening to the picker.
' The chosen locations are kept in oUbicazioniSelected, keyed by UniqueKey, and each has one panel
' button whose Tag holds that same key. AddUbicazione and RemoveUbicazione keep the collection and
' the buttons in step. OK closes the dialog only while at least one location is chosen, and the
' result is exposed through UbicazioniSelezionate.
Imports Priradex

Imports ClassiInterfaccia
Imports ClassiGestionePosti
Imports ClasseOperatore


Namespace EvBox
Public Class frmModificaTavoliOrdine
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As Priradex.Data.IConnection = Nothing
    Private nIdOrdine As Long = 0

    'Elenco di tutte le ubicazioni gia' occupate dall'ordine (ancora in uso)
    Private oUbicazioniOriginal As New Collection
    'Elenco delle ubicazioni  selezionate(attuali)
    Private oUbicazioniSelected As New Collection

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdOrdine As Long, ByVal Ubicazioni As Collection, ByVal UbicazioneParent As clsUbicazioneInVendita)
        InitializeComponent()

        oConnection = Connection
        nIdOrdine = IdOrdine
        UsrVenditaUbicazioni.Connection = oConnection
        UsrVenditaUbicazioni.IdOrdineModificaTavoli = IdOrdine
        ' The picker's own selection is cleared before the order's locations are marked again, so
        ' only those start out selected.
        UsrVenditaUbicazioni.ResetUbicazioniSelected() 'NUOVO 20/03/2016
        UsrVenditaUbicazioni.UbicazioneParent = UbicazioneParent


        oUbicazioniOriginal = Ubicazioni
        Dim oBtn As clsButtonVenditaUbicazione = Nothing
        ' Every original location enters the local selection, but it is marked in the picker only
        ' when the picker has a button for its key.
        For Each oUbicazioneInVendita As clsUbicazioneInVendita In oUbicazioniOriginal

            AddUbicazione(oUbicazioneInVendita)


            oBtn = UsrVenditaUbicazioni.GetButtonUbicazioneInVendita(oUbicazioneInVendita.UniqueKey)
            If Not oBtn Is Nothing Then
                UsrVenditaUbicazioni.AddUbicazioneInVenditaSelected(oBtn)
            End If
        Next

        ' The handler is attached after the seeding loop, so nothing raised while seeding reaches
        ' CaptureUbicazioneSelected.
        InitHandlerModificaOrdine()
    End Sub

    Public Property UbicazioniSelezionate() As Collection
        Get
            Return oUbicazioniSelected
        End Get
        Set(ByVal value As Collection)
            oUbicazioniSelected = value
        End Set

    End Property

    Private Sub InitHandlerModificaOrdine()
        AddHandler UsrVenditaUbicazioni.UbicazioneInVenditaSelect, AddressOf CaptureUbicazioneSelected
    End Sub

    ''' <summary>
    ''' Free locations toggle in and out of the selection. Occupied ones toggle only when they
    ''' belong to this order, and any other state is ignored. For example, while editing order 5, an
    ''' occupied table with IdPrenota 7 leaves the selection unchanged.
    ''' </summary>
    Private Sub CaptureUbicazioneSelected(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oBtn As clsButtonVenditaUbicazione)
        Select Case oBtn.UbicazioneInvendita.IdStato

            Case clsUbicazioneInVendita.StatoRigaUbicazione.LIBERO 'LIBERO
                If oUbicazioniSelected.Contains(oBtn.UbicazioneInvendita.UniqueKey) Then
                    RemoveUbicazione(oBtn.UbicazioneInvendita)
                Else
                    AddUbicazione(oBtn.UbicazioneInvendita)
                End If

            Case clsUbicazioneInVendita.StatoRigaUbicazione.Occupato 'APERTO
                If oBtn.UbicazioneInvendita.IdPrenota = nIdOrdine Then
                    If oUbicazioniSelected.Contains(oBtn.UbicazioneInvendita.UniqueKey) Then
                        RemoveUbicazione(oBtn.UbicazioneInvendita)
                    Else
                        AddUbicazione(oBtn.UbicazioneInvendita)
                    End If
                End If


        End Select

    End Sub

    Private Sub AddUbicazione(ByVal oUbicazioneInVendita As clsUbicazioneInVendita)
        ' Collection.Add raises an error on a duplicate key, so the Contains check makes repeated
        ' adds harmless.
        If Not oUbicazioniSelected.Contains(oUbicazioneInVendita.UniqueKey) Then
            oUbicazioniSelected.Add(oUbicazioneInVendita, oUbicazioneInVendita.UniqueKey)

            Dim oClsBoxButton As New clsBoxButton
            oClsBoxButton.Text = oUbicazioneInVendita.Ubicazione.Nome
            oClsBoxButton.AutoSize = True
            oClsBoxButton.Tag = oUbicazioneInVendita.UniqueKey
            pnlTavoliSelected.Controls.Add(oClsBoxButton)
            AddHandlerButtonTavolo(oClsBoxButton)
            oClsBoxButton.Visible = True

        End If
    End Sub


    ''' <summary>
    ''' The Click handler is removed before the button is disposed, so the form keeps no link to it.
    ''' The loop exits at the first match because each key has at most one panel button.
    ''' </summary>
    Private Sub RemoveUbicazione(ByVal oUbicazioneInVendita As clsUbicazioneInVendita)
        If oUbicazioniSelected.Contains(oUbicazioneInVendita.UniqueKey) Then
            oUbicazioniSelected.Remove(oUbicazioneInVendita.UniqueKey)

            For Each oBtn As clsBoxButton In pnlTavoliSelected.Controls
                If oBtn.Tag = oUbicazioneInVendita.UniqueKey Then
                    RemoveHandlerButtonTavolo(oBtn)
                    pnlTavoliSelected.Controls.Remove(oBtn)
                    oBtn.Dispose()
                    Exit Sub
                End If
            Next
        End If

    End Sub


    Private Sub AddHandlerButtonTavolo(ByVal oBtn As clsBoxButton)
        AddHandler oBtn.Click, AddressOf CaptureButtonTavoloClick
    End Sub

    Private Sub RemoveHandlerButtonTavolo(ByVal oBtn As clsBoxButton)
        RemoveHandler oBtn.Click, AddressOf CaptureButtonTavoloClick
    End Sub


    ''' <summary>
    ''' The panel button's Tag holds the key, which is used both to deselect the location in the
    ''' picker and to remove it locally. If the picker has no button for that key, the location
    ''' stays selected.
    ''' </summary>
    Private Sub CaptureButtonTavoloClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oBtn As clsBoxButton = sender
        If oUbicazioniSelected.Contains(oBtn.Tag) Then
            Dim oUbicazioneSel As clsButtonVenditaUbicazione = UsrVenditaUbicazioni.GetButtonUbicazioneInVendita(oBtn.Tag)
            If Not oUbicazioneSel Is Nothing Then
                UsrVenditaUbicazioni.RemoveUbicazioneInVenditaSelected(oUbicazioneSel)
                RemoveUbicazione(oUbicazioniSelected(oBtn.Tag))
            End If


        End If

    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Closing with Abort, rather than OK, tells the caller that the selection should not be
        ' applied.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With an empty selection the dialog stays open and only a message is shown.
        If oUbicazioniSelected.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            BoxMsgBox.Message("Nessun tavolo selezionato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

    End Sub

End Class
End Namespace
