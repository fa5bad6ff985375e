' Builds the magazine document editing form and keeps its row grid tied to the sender and
' recipient selectors. The constructor stores the connection, then InitForm subscribes to both
' selectors' change events, ends any edit and builds the grid rows. The grid accepts input only
' while both the sender and recipient are valid. A sender change also writes the sender into
' Documento and reloads the articles. Every button handler calls CloseEdit before it acts on the
' rows.
Imports Priradex.Data
Imports System.Windows.Forms
Imports libPrintDocuments
Imports libPrintDocuments.clsPrint
Imports libPrintDocuments.clsPrint.clsCustomDocument.clsStyle
Imports libPrintDocuments.clsPrint.clsCustomDocument.clsStyle.clsPropertieStyle
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli.clsDocumento
Imports ClassiArticolo
Imports System.Drawing
Imports Newtonsoft.Json

Partial Public Class frmEditDocmagazzino
    Inherits ClassiInterfaccia.frmBase

    Private lEditArticoli As Boolean = True
    Private lEditAnagrafica As Boolean = True
    Private lEditPrezzi As Boolean = True

#Region "SaveProviders"
#End Region

    Public Sub New(ByVal Connection As IConnection)

        ' This call is required by the designer.
        InitializeComponent()

        ' The connection is assigned after the designer setup and before InitForm, so it is
        ' already set when the form's own setup runs.
        Me.Connection = Connection

        InitForm()
    End Sub

    Private Sub InitForm()

        AddHandler usrMittente.AnagraficaChanged, AddressOf CaptureMittenteChanged
        AddHandler usrDestinatario.AnagraficaChanged, AddressOf CaptureDestinatarioChanged

        CloseEdit()

        InitGridRows()

    End Sub

    Private Sub CaptureDestinatarioChanged(ByVal Anagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)
        ' A recipient change only recomputes whether the grid is enabled; unlike the sender
        ' handler, it writes nothing into Documento.
        dgvROWS.Enabled = usrMittente.AnagraficaIsValid(False) AndAlso usrDestinatario.AnagraficaIsValid(False)
    End Sub

    Private Sub CaptureMittenteChanged(ByVal Anagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)
        ' Changes raised while the sender selector is disabled are ignored, so the document's
        ' sender, grid state and article list stay unchanged.
        If usrMittente.Enabled Then
            Me.Documento.Mittente = Anagrafica

            dgvROWS.Enabled = usrMittente.AnagraficaIsValid(False) AndAlso usrDestinatario.AnagraficaIsValid(False)

            InitArticoli()
        End If
    End Sub


#Region "---\EventControls"

    Private Sub chkArticoliMittente_CheckedChanged(sender As Object, e As EventArgs) Handles chkArticoliMittente.CheckedChanged
        CloseEdit()
        InitArticoli()
    End Sub

    Private Sub btnImportArticoliMittente_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMittente.Click

        CloseEdit()

        ImportArticoliMittente()

    End Sub

    Private Sub btnImportArticoliMagazzino_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMagazzino.Click

        CloseEdit()

        ImportArticoliMagazzino()

    End Sub

    Private Sub btnDelRIGA_Click(sender As Object, e As EventArgs) Handles btnDelRIGA.Click

        CloseEdit()

        If Me.SelectedRow IsNot Nothing Then
            If ClassiInterfaccia.BoxMsgBox.Message("Eliminare la riga selezionata ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                ' The row is removed only after a Yes answer, and the delete buttons are then
                ' recomputed so they match the new selection and row count.
                Me.dgvROWS.Rows.Remove(Me.SelectedRow)
                Me.dgvROWS.ClearSelection()
                Me.SetEnableDisableMenuDelete()
            End If
        End If
    End Sub

    Private Sub btnDelALL_Click(sender As Object, e As EventArgs) Handles btnDelALL.Click

        CloseEdit()

        ' Nothing is asked or deleted unless the grid holds at least two rows.
        If dgvROWS.Rows.Count > 1 Then
            If ClassiInterfaccia.BoxMsgBox.Message("Eliminare tutte le righe ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                Me.dgvROWS.ClearSelection()
                ' Clearing the rows reuses InitGridRows, the same step that builds the grid when
                ' the form opens.
                InitGridRows()
                Me.SetEnableDisableMenuDelete()
            End If
        End If
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click

        CloseEdit()

    End Sub


#End Region

    Private Sub SetEnableDisableMenuDelete()

        btnDelRIGA.Enabled = (Not Me.SelectedRow Is Nothing)

        ' This uses the same more-than-one-row threshold as btnDelALL_Click, so the button is
        ' enabled exactly when its handler would act.
        If dgvROWS.Rows.Count > 1 Then
            btnDelALL.Enabled = True
        Else
            btnDelALL.Enabled = False
        End If
    End Sub

End Class
