' Sets up the edit form for anagrafica records: the constructor stores the connection and a
' default id, fills every lookup list from the database, then opens the editor for id 0. InitForm
' reads one lookup table per combo, in sequence, under a wait box. It preselects defaults from the
' loaded rows or from the record with id 1. A general property decides whether the branch controls
' act as multi-warehouse branch fields or as a connection name. CheckEnableVerifyAnagrafica then
' shows the check and QR buttons only when modules exist for them.
Imports Priradex.Data
Imports Priradex.Data.oracleclient
Imports System.Data.oracleclient
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli

Partial Public Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase

    Private lAssign As Boolean = False

    ''' <summary>
    ''' Id currently being edited; AssignIdAnagrafica overwrites it before reopening the editor.
    ''' </summary>
    Private nIdAnagrafica As Long = 0

    Private nIdAnagraficaSave As Long = 0

    ''' <summary>
    ''' Set only from the constructor argument.
    ''' </summary>
    Private nIdAnagraficaDefault As Long = 0

    ''' <summary>
    ''' True only when a FILIALI_MULTI_MAGAZZINO row with value ABILITATO exists; it drives the
    ''' checkbox caption and which branch controls are visible.
    ''' </summary>
    Private lFilialiMultiMagazzino As Boolean = False

    Public Sub New(ByVal Connection As IConnection, ByVal IdAnagraficaDefault As Long)
        MyBase.New()

        InitializeComponent()

        ' Every query in InitForm goes through this connection, so it must be assigned before
        ' InitForm runs.
        oConnection = Connection
        nIdAnagraficaDefault = IdAnagraficaDefault

        ' The lists are filled before the editor is opened for id 0, so the editor runs against
        ' loaded combos.
        InitForm()
        AssignIdAnagrafica(0)
    End Sub

    Private Sub InitForm()
        Dim sSql As String = ""
        Dim oRs As IRecordSet

        Dim oWaitForm As New ClassiInterfaccia.BoxWaitMsg

        oWaitForm.WaitMessage("Anagrafica", "Inizializzazione...")

        ' Any exception ends loading with a message: lists after the failing query stay empty and
        ' the location grids are not set up.
        Try

            ' The record with id 1 supplies the default currency preselected further down, so it
            ' must be loaded before the currency query.
            oClienteDefault = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, oConnection)

            cmbCategoria.Items.Clear()

            sSql = "select idcategoria, descr from categoria_anagrafica order by descr"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF

                cmbCategoria.Items.Add(New clsItemComboStandard(oRs.Fields("idcategoria").Value, oRs.Fields("descr").Value.ToString))

                oRs.MoveNext()
            End While

            oRs.Close()

            sSql = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FILIALI_MULTI_MAGAZZINO' AND VALORE = 'ABILITATO'"
            oRs = oConnection.ExecuteQuery(sSql)

            ' Only the existence of a matching row matters, not how many rows there are.
            If Not oRs.EOF Then
                lFilialiMultiMagazzino = True
                chkFiliale.Text = "Filiale"
            Else
                chkFiliale.Text = "Nome Connessione"
                lFilialiMultiMagazzino = False
            End If

            oRs.Close()

            txtTnsNameFiliale.Visible = Not lFilialiMultiMagazzino
            cmbTastieraFiliale.Visible = Not lFilialiMultiMagazzino
            lblTastieraFiliale.Visible = Not lFilialiMultiMagazzino

            If lFilialiMultiMagazzino Then
                ' Centres the checkbox vertically in its parent. For example, parent height 40, no
                ' vertical padding and checkbox height 20 give (40 - 0 - 20) / 2 = 10. CInt rounds
                ' a .5 result to the nearest even number.
                chkFiliale.Location = New Point(chkFiliale.Padding.Left + 10, CInt((chkFiliale.Parent.Height - chkFiliale.Padding.Vertical - chkFiliale.Height) / 2))
                chkFilialeEnabled.Top = chkFiliale.Top
                chkFilialeEnabled.Left = chkFiliale.Right
            End If

            cmbAnagraficaSuperiore.Items.Clear()
            ' Id 0 "Nessuna" at index 0 is the preselected value and stands for no parent record.
            cmbAnagraficaSuperiore.Items.Add(New clsItemComboStandard(0, "Nessuna"))
            cmbAnagraficaSuperiore.SelectedIndex = 0

            sSql = "select idanagrafica, descr from anagrafica order by descr"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF

                cmbAnagraficaSuperiore.Items.Add(New clsItemComboStandard(oRs.Fields("idanagrafica").Value, oRs.Fields("descr").Value.ToString))

                oRs.MoveNext()
            End While

            oRs.Close()

            'Tastiere 
            cmbTastieraFiliale.Items.Clear()
            ' Unlike the parent list, this list gets no selection here.
            cmbTastieraFiliale.Items.Add(New clsItemComboStandard(0, "Nessuna"))
            sSql = "select idtastiera, descr from tastiere order by descr"
            oRs = oConnection.ExecuteQuery(sSql)
            While Not oRs.EOF
                cmbTastieraFiliale.Items.Add(New clsItemComboStandard(oRs.Fields("idtastiera").Value, oRs.Fields("descr").Value.ToString))
                oRs.MoveNext()
            End While
            oRs.Close()


            cmbIVA.Items.Clear()
            sSql = "select * from iva order by perc"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF
                Dim oIVA As clsIVA = New clsIVA(CLng(oRs.Fields("idiva").Value), oConnection, False)
                cmbIVA.Items.Add(oIVA)
                ' If several rates are flagged as default, the last one in percentage order stays
                ' selected. If none is flagged, nothing is selected.
                If oIVA.IsDefault Then
                    cmbIVA.SelectedIndex = cmbIVA.Items.Count - 1
                End If
                oRs.MoveNext()
            End While

            cmbIVA.Enabled = cmbIVA.Items.Count > 0

            oRs.Close()

            cmbValuta.Items.Clear()
            sSql = "select "
            sSql = sSql & " idvaluta,"
            ' nvl turns a null description or symbol into a space and a null fixed rate into 1, so
            ' the CStr and CDec calls below never receive DBNull.
            sSql = sSql & " nvl(descr,' ') as descr,"
            sSql = sSql & " nvl(simbolo,' ') as simbolo,"
            sSql = sSql & " nvl(cambio_fisso, 1) as cambio_fisso"
            sSql = sSql & " from"
            sSql = sSql & " valuta"
            sSql = sSql & " order by idvaluta"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF
                cmbValuta.Items.Add(New clsValuta(CStr(oRs.Fields("idvaluta").Value), CStr(oRs.Fields("descr").Value), oRs.Fields("simbolo").Value.ToString, CDec(oRs.Fields("cambio_fisso").Value)))
                ' Preselects the currency of the default record loaded at the start.
                If oRs.Fields("idvaluta").Value = oClienteDefault.Valuta.IdValuta Then
                    cmbValuta.SelectedIndex = cmbValuta.Items.Count - 1
                End If
                oRs.MoveNext()
            End While

            oRs.Close()

            cmbTipoListino.Items.Clear()
            sSql = "select * from tipo_listino order by descr"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF
                cmbTipoListino.Items.Add(New ClassiArticolo.ClassiArticoli.clsTipoListino(CLng(oRs.Fields("idtipo_listino").Value), oConnection))
                ' The price-list type with id 0 becomes the selection, wherever it falls in
                ' description order.
                If oRs.Fields("idtipo_listino").Value = 0 Then
                    cmbTipoListino.SelectedIndex = cmbTipoListino.Items.Count - 1
                End If
                oRs.MoveNext()
            End While

            oRs.Close()

            cmbCONDPAG.Items.Clear()
            sSql = "select idcond_pag, descr from cond_pag order by descr"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF
                Dim oCondPag As clsCondPag = New clsCondPag(CLng(oRs.Fields("idcond_pag").Value), oConnection)

                cmbCONDPAG.Items.Add(oCondPag)
                ' The first condition in description order becomes the default selection.
                If cmbCONDPAG.SelectedItem Is Nothing Then
                    cmbCONDPAG.SelectedItem = oCondPag
                End If

                oRs.MoveNext()
            End While

            oRs.Close()

            cmbMODPAG.Items.Clear()
            sSql = "select idmod_pag, descr from mod_pag order by descr"
            oRs = oConnection.ExecuteQuery(sSql)

            While Not oRs.EOF
                Dim oModPag As clsModPag = New clsModPag(CLng(oRs.Fields("idmod_pag").Value), oConnection, False)

                cmbMODPAG.Items.Add(oModPag)
                'Semplice controllo per verificare se cmbModPag è vuota
                If oModPag.Tipo = "C" AndAlso cmbMODPAG.SelectedItem Is Nothing Then
                    cmbMODPAG.SelectedItem = oModPag
                End If

                oRs.MoveNext()
            End While

            oRs.Close()

            ' Runs only after every list loaded without error.
            CheckEnableVerifyAnagrafica()

            oWaitForm.WaitMessage("Anagrafica", "Inizializzazione località...")

            ImpostaGriglieLocalita()

        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            ' The wait box closes whether loading succeeded or failed.
            oWaitForm.Close()
        End Try


    End Sub

    Private Sub CheckEnableVerifyAnagrafica()
        Try
            ' Errors are swallowed, so a failing lookup leaves the button in its designer state.
            ' With no Check modules, the button is disabled and hidden.
            Dim listaVerify As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConnection, defCheckAnagraficaActions.Check)
            btnCheckAnagrafica.Enabled = listaVerify.Count > 0
            btnCheckAnagrafica.Visible = listaVerify.Count > 0
        Catch ex As Exception
        End Try


        Try
            ' Same rule for the QR capture button, using the QR module list queried with an empty
            ' argument.
            Dim listaVerify As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("")
            btnCaptureQRCode.Enabled = listaVerify.Count > 0
            btnCaptureQRCode.Visible = listaVerify.Count > 0
        Catch ex As Exception

        End Try

    End Sub

    Public Sub AssignIdAnagrafica(ByVal IdAnagrafica As Long)
        nIdAnagrafica = IdAnagrafica

        ' The editor is reopened every time an id is assigned, including id 0 from the
        ' constructor.
        ApriEditorModifica(Nothing)
    End Sub

End Class
