Imports Priradex.Data
Imports System.Windows.Forms
Imports ClassiInterfaccia
Imports System.Text
Imports System.Collections

Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase

    Dim lPreFilter As Boolean = False

    ''' <summary>
    ''' Taken once, so the whole window works with the same current time.
    ''' </summary>
    Dim dNowFixed As Date = Date.Now
    Dim dtInizio As New clsDateTimePikerValidita
    Dim dtTermin As New clsDateTimePikerValidita

    Dim oTxtPrezzo As New TextBox
    Dim oBtnSaveEdit As New Button

    Dim nRowHeight As Integer = 0
    Dim nPrevRowIndexEdit As Integer = -1
    Dim nNextRowIndexEdit As Integer = -1

    Dim oKeys As New SortedList
    Dim oKeysDefault As New SortedList

    Dim IsEditListiniVenditaEnabled As Boolean = True
    Dim oListCategorieArticoli As New SortedList()

    Dim nIdTipoListino_LOAD As Long = 0 'per il momento l'unico che si presenta chiara e netta negli appunti del cliente, che comunque e il customer 0 in questa funzionealita e LISTINO VENDITA (non può modificare costo altrimenti diventa _approssimativo)
    ''' <summary>
    ''' -1 means no filter; only values above 0 are used as a filter.
    ''' </summary>
    Dim nIdAnagrafica_LOAD As Long = -1
    Dim nIdCategoria_LOAD As Long = -1
    Dim nIdArticolo_LOAD As Long = -1
    Dim lLockCloseEditOnScroll As Boolean = False

    Dim cDescMiaAzienda As String = ""
    Dim lMiAziendaHide As Boolean = False 'indica se è senza dati editor e lo GESTIRO DA FUORI SENZA USARE funzione LoadPrezziStandardFromCSV, perché ho la valutta che deve essere generica, mentre se fosse eseguito su idazienda pararebbe dei prezzi di un altra valuta

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, Optional ByVal nIdTipoListino As Long = -1, Optional ByVal nIdAnagrafica As Long = -1, Optional ByVal nIdCategoria As Long = -1, Optional ByVal nIdArticolo As Long = -1)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        oConnection = Connection


        IsEditListiniVenditaEnabled = GetIsEditListiniVenditaEnabled()


        If Not IsEditListiniVenditaEnabled Then
            btnCHECK_DATI.Enabled = False
            btnSAVE.Enabled = False
        End If

        nIdTipoListino_LOAD = nIdTipoListino
        nIdAnagrafica_LOAD = nIdAnagrafica
        nIdCategoria_LOAD = nIdCategoria
        nIdArticolo_LOAD = nIdArticolo


        ' A customer or article above 0 skips the pre-filter and loads at once; a category or
        ' price list type alone still shows the pre-filter.
        If nIdAnagrafica_LOAD > 0 OrElse nIdArticolo_LOAD > 0 Then
            pnlHeader.Visible = False

            If nIdArticolo_LOAD > 0 Then
                InitDescrTitleArticolo(nIdArticolo_LOAD)
            End If

            InitGrids()

        Else
            lPreFilter = True
            InitListFilterLoad()

        End If



    End Sub


    Private Sub InitListFilterLoad()
        ' The list is cleared first, so if the query fails it stays empty instead of keeping stale
        ' rows.
        lstViewPreFilterAnagrafica.Items.Clear()
        Try

            Dim cQuerySelect As New Text.StringBuilder
            cQuerySelect.Append("select IDANAGRAFICA, DESCR FROM (")
            ' The company record (IDANAGRAFICA = 1) is returned as 0 so that the DECODE in the
            ' ordering puts it first and the branch customers follow alphabetically.
            cQuerySelect.Append(" select 0 AS IDANAGRAFICA, DESCR from ANAGRAFICA where IDANAGRAFICA = 1") 'carico e preparo per mostrare nome azienda , istanza con idanagrafica = 1 è sempre mia azienda
            cQuerySelect.Append(" union all")
            cQuerySelect.Append(" select")
            cQuerySelect.Append(" ANAGRAFICA.IDANAGRAFICA,")
            cQuerySelect.Append(" ANAGRAFICA.DESCR")
            cQuerySelect.Append(" from")
            cQuerySelect.Append(" ANAGRAFICA, FILIALI")
            cQuerySelect.Append(" where")
            cQuerySelect.Append(" ANAGRAFICA.IDANAGRAFICA = FILIALI.IDANAGRAFICA") 'FILIALI SENZA AGENTI
            cQuerySelect.Append(" and")
            cQuerySelect.Append(" FILIALI.ENABLED = 1")
            cQuerySelect.Append(" )")
            cQuerySelect.Append(" order by DECODE(IDANAGRAFICA, 0, 0, 1), DESCR") 'faccio prima la mia azienda, poi tutti i clienti in ordine alfabetico

            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQuerySelect.ToString)
            Do While Not oRs.EOF

                ' Only the description goes into the list, so the order of the rows is the only
                ' link back to each IDANAGRAFICA.
                lstViewPreFilterAnagrafica.Items.Add(oRs.Fields("descr").Value)
                ' Only the company row carries 0, so this keeps the company's description for
                ' later use.
                If oRs.Fields("idanagrafica").Value = 0 Then
                    cDescMiaAzienda = oRs.Fields("descr").Value
                End If
                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Function GetIsEditListiniVenditaEnabled() As Boolean
        Dim isEnable As Boolean = True 'true mi serve nel caso valore su db sia assente
        Try
            Dim cQuery As String = "select * from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_LISTINO_VENDITA'"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cQuery)
            ' A missing setting or a null value keeps editing enabled.
            If oRs.EOF OrElse oRs.Fields("VALORE").IsNull() Then
                isEnable = True
            Else
                ' Any value other than exactly "ABILITATO", including a different case, makes the
                ' lists read-only.
                isEnable = oRs.Fields("valore").Value.ToString() = "ABILITATO"
            End If
            oRs.Close()
        Catch ex As Exception
        End Try
        ' A failed query also ends here with True, so an unreadable setting leaves editing
        ' enabled.
        Return isEnable
    End Function


    Private Sub InitGrids()
        pnlFilterLoad.Visible = False
        btnLOAD_DATI.Visible = False

        Dim form As New frmWaitMessage
        form.Title = "Caricamento..."
        form.Message = "Caricamento..."
        form.Show()
        form.BringToFront()
        ' Lets the wait window paint before the load blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()


        ' A failure building the header is ignored, so the data check still runs and the wait
        ' window still closes.
        Try
            InitGridHeader()
        Catch ex As Exception
        End Try

        HideCheckListFilter()

        CloseEdit()
        CheckDati()


        form.Close()
        form.Dispose()

        ' Both buttons are set again on every load, so they are only enabled when the setting
        ' allows editing.
        If Not IsEditListiniVenditaEnabled Then
            btnCHECK_DATI.Enabled = False
            btnSAVE.Enabled = False
        Else
            btnCHECK_DATI.Enabled = True
            btnSAVE.Enabled = True
        End If

    End Sub

End Class
