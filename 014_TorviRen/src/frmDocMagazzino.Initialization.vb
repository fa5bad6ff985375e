' Builds the warehouse document form and wires it up: the constructor stores the connection,
' creates the purchase price-list type, then hooks the sender and recipient pickers. A change to
' either party re-checks whether the rows grid is enabled, which needs both parties valid, and may
' reload the articles. Each checkbox and button handler calls CloseEdit before touching the rows,
' and the delete actions need a Yes confirmation.
Imports UnitOfWork
Imports UnitOfWork.clsContextProvider.Enums.ENUM_TIPO_CONTEXT
Imports UnitOfWork.clsCommonBaseEntity.Enums.ENUM_TIPO_STATO
Imports ClassiGlobal.clsGlobal.Enums.ENUM_TIPO_LISTINO
Imports ClassiGlobal.clsGlobal.Enums.ENUM_TIPO_PAIGAMENTO
Imports ClassiArticolo.ClassiArticoli
Imports ClassiEntity


Partial Public Class frmDocMagazzino
    Inherits ClassiInterfaccia.frmBase

    Public WithEvents dgvROWS As DataGridView


    Private lEditArticoli As Boolean = True
    Private lEditAnagrafica As Boolean = True
    Private lEditPrezzi As Boolean = True

    Private lUscitaDaOrdine As Boolean = False

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        InitializeComponent()
        ' Connection is assigned before clsTipoListino is built, because that object receives
        ' Me.Connection.
        Me.Connection = Connection
        oTipoListinoAcquisto = New clsTipoListino(ENUM_TIPO_LISTINO.ACQUISTO, Me.Connection)
        ' InitForm runs after InitializeComponent, so usrMittente and usrDestinatario already
        ' exist when their events are subscribed.
        InitForm()
    End Sub


    Private Sub InitForm()
        AddHandler usrMittente.AnagraficaChanged, AddressOf CaptureMittenteChanged
        AddHandler usrDestinatario.AnagraficaChanged, AddressOf CaptureDestinatarioChanged
        CloseEdit()
        InitGridRows()
    End Sub

    Private Sub CaptureDestinatarioChanged(ByVal Anagrafica As clsAnagrafica)
        dgvROWS.Enabled = (usrMittente.AnagraficaIsValid(False)) AndAlso (usrDestinatario.AnagraficaIsValid(False))
        ' Only incoming goods transfers reload articles when the recipient changes; for other
        ' document types the articles follow the sender.
        If Documento.TipoDocumento.IdTipoDocumento = ENUM_TIPO_DOCUMENTO.DOCUMENTO_TRASFERIMENTO_MERCI_IN_ENTRATA Then
            InitArticoli()
        End If
    End Sub

    Private Sub CaptureMittenteChanged(ByVal Anagrafica As clsAnagrafica)
        ' When the sender picker is disabled the change is ignored: Documento.Mittente, the grid
        ' state and the articles stay as they were.
        If (Me.usrMittente.Enabled) Then
            Me.Documento.Mittente = Anagrafica
            dgvROWS.Enabled = (usrMittente.AnagraficaIsValid(False)) AndAlso (usrDestinatario.AnagraficaIsValid(False))
            InitArticoli()
        End If
    End Sub

    Private Sub chkArticoliMittente_CheckedChanged(sender As Object, e As EventArgs) Handles chkArticoliMittente.CheckedChanged
        CloseEdit()
        InitArticoli()
    End Sub

    Private Sub btnImportArticoliMittente_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMittente.Click
        CloseEdit()
        ' Incoming goods transfers need a valid recipient before importing, other documents a
        ' valid sender; if that party is invalid the click does nothing.
        If Documento.TipoDocumento.IdTipoDocumento = ENUM_TIPO_DOCUMENTO.DOCUMENTO_TRASFERIMENTO_MERCI_IN_ENTRATA Then
            If usrDestinatario.AnagraficaIsValid(False) Then
                ImportArticoliMittente()
            End If
        Else
            If usrMittente.AnagraficaIsValid(False) Then
                ImportArticoliMittente()
            End If
        End If

    End Sub

    Private Sub btnImportArticoliMagazzino_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMagazzino.Click
        CloseEdit()
        ImportArticoliMagazzino()
    End Sub


    Private Sub btnDelRIGA_Click(sender As Object, e As EventArgs) Handles btnDelRIGA.Click
        CloseEdit()
        ' Nothing is removed without a selected row or when the user answers No.
        If (SelectedRow IsNot Nothing) Then
            If ClassiInterfaccia.BoxMsgBox.Message("Eliminare la riga selezionata ?", vbYesNo + vbQuestion, ContentAlignment.MiddleCenter) = vbYes Then
                dgvROWS.Rows.Remove(SelectedRow)
                dgvROWS.ClearSelection()
                SetEnableDisableMenuDelete()
            End If
        End If
    End Sub

    Private Sub btnDelALL_Click(sender As Object, e As EventArgs) Handles btnDelALL.Click
        CloseEdit()
        ' Deleting all rows asks for confirmation whenever the grid holds rows besides the entry row.
        If dgvROWS.Rows.Count > 1 Then
            If ClassiInterfaccia.BoxMsgBox.Message("Eliminare tutte le righe ?", vbYesNo + vbQuestion, ContentAlignment.MiddleCenter) = vbYes Then
                dgvROWS.ClearSelection()
                ' The rows are cleared by rebuilding the grid through InitGridRows rather than
                ' removing them one by one.
                InitGridRows()
                SetEnableDisableMenuDelete()
            End If
        End If
    End Sub


End Class
