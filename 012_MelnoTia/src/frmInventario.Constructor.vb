' Sets up the inventory form for either a provisional or a definitive inventory. It tries to log
' in a client PC record keyed by network MAC address and reads a general property to decide
' whether totals are shown. It then stores the connection and inventory date, adapts the titles
' and OK button to the document type, and finally calls InitArticoli.
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports Priradex.Data

Partial Public Class frmInventario
    Inherits frmBase

    Private WithEvents ImageListBarCodeSearch As System.Windows.Forms.ImageList

    Private oBarCodeScanned As New Microsoft.VisualBasic.Collection

    Private lFirstActivation As Boolean = True
    Private lEditPrezzi As Boolean = True
    Private nArrotondamentoCosti As Integer = 2

    Private nIdDocInventarioProvvisorio As Long = 0

    Private lStopThreads As Boolean = False
    Private lWorkingThread As Boolean = False
    Private lErrorLoadinArticoli As Boolean = False

    Private nIdArticoloTotali As Long = 0

    Private lCreateTotali As Boolean = False

    Private oListColPercentuale As New SortedList
    Private ListaArticoliEFornitoriModificaProvvisorio As New Dictionary(Of Long, Long)

    Private oListCatGiacenza As New SortedList

    Public Sub New(Connection As IConnection, ByVal IdTipDoc As clsDocumento.DefTipiDocumento, nIdDocProvvisorio As Long, ByVal DataInventario As Date)

        MyBase.New()

        'Chiamata richiesta dalla finestra progettazione.
        InitializeComponent()

        Try
            oClientPc = New ClassiInterfaccia.ClientPC(Connection)
            oClientPc.ClientCrypted = False
            oClientPc.TypeClientRefMode = ClassiInterfaccia.ClientPC.ClientReferenceMode.NetworkMacAddress
            ' A failed login, or an exception from any of these calls, leaves oClientPc as
            ' Nothing, so the totals check below is skipped.
            If Not oClientPc.Login() Then
                oClientPc = Nothing
            End If
        Catch ex As Exception
            oClientPc = Nothing

        End Try

        Try
            ' Totals are enabled only for a logged-in client with a positive ID whose
            ' INVENTARIO_VIEW_TOTALI property reads "ABILITATO". A missing property defaults to
            ' "DISABILITATO", and any exception leaves lCreateTotali False.
            If Not oClientPc Is Nothing AndAlso oClientPc.ClientID > 0 AndAlso oClientPc.ProprietaGenerali.GetProprieta("INVENTARIO_VIEW_TOTALI", "DISABILITATO") = "ABILITATO" Then
                lCreateTotali = True
            End If
        Catch ex As Exception

        End Try

        'Non eseguo operazioni che richiedono il visibile al caricamento della finestra.
        lFirstActivation = True

        chkCategoria.Enabled = False

        Me.Connection = Connection

        clsLoadArticoloImage.LoadArticoloImage = False
        clsOptimizeArticoli.OptimizeArticoli = True

        Me.nIdTipDocInventario = IdTipDoc
        If Me.nIdTipDocInventario = ClassiArticoli.clsDocumento.DefTipiDocumento.InventarioProvvisorio Then
            nIdDocInventarioProvvisorio = nIdDocProvvisorio
            TextForm = "Inventario Provvisorio"
            lblTitDataInventario.Text = "Data Inventario Provvisorio"
            ' A positive id means an existing provisional document is being modified, while zero
            ' means a new one will be confirmed.
            If nIdDocInventarioProvvisorio > 0 Then
                btnOK.Text = "Modifica Inventario Provvisorio"
            Else
                btnOK.Text = "Conferma Inventario Provvisorio"
            End If
        Else
            TextForm = "Inventario Definitivo"
            lblTitDataInventario.Text = "Data Inventario Definitivo"
            ' The provisional document id is kept for a definitive inventory too.
            nIdDocInventarioProvvisorio = nIdDocProvvisorio
            btnOK.Text = "Conferma Inventario Definitivo"
        End If
        dDataInventario = DataInventario
        ' Each part is zero-padded and hours use the 24-hour clock, so 3:07:09 in the afternoon
        ' shows as 15.07.09 after the dd-MM-yyyy date.
        Me.lblDataInventario.Text = dDataInventario.Day.ToString("00") & "-" & dDataInventario.Month.ToString("00") & "-" & dDataInventario.Year.ToString("0000") & " " & dDataInventario.Hour.ToString("00") & "." & dDataInventario.Minute.ToString("00") & "." & dDataInventario.Second.ToString("00")

        ' Runs only after the connection, document type and inventory date have been assigned.
        InitArticoli()

    End Sub

End Class
