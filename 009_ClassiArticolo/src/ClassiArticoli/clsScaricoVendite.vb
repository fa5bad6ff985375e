' Applies stock unloads for sales to an Oracle database through a Priradex.Data connection. It
' rebuilds a set of SCARICO_VENDITE_* work tables, copies the pending sale lines into a new
' numbered run and checks each article's quantity against stock. It then writes outgoing rows to
' MOVIMENTI and flags the sales as unloaded. A caller normally runs CreateNewScarico, which gets a
' run id, rebuilds the work tables and fills the ROOT and ARTICOLI rows. It then runs
' ScaricoGiacenze, which reads that run's detail rows, and ends with CloseScaricoVendite. All
' steps share the run id, the stock category read in the constructor and the cost-generation flag,
' and report progress through the events.
Imports Priradex.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Namespace ClassiArticoli
''' <summary>
''' One instance tracks one run at a time: IdScarico, DataScarico, the invalid-stock flag and the
''' article list describe the run most recently started by CreateNewScarico or GetNewIdScarico on
''' this instance.
''' </summary>
Public Class clsScaricoVendite
  ''' <summary>
  ''' Supplied by the caller and used for every statement; the class begins and ends transactions on
  ''' it but never opens or closes it.
  ''' </summary>
  Dim oConnection As Priradex.Data.IConnection = Nothing
  ''' <summary>
  ''' Set by CreateNewScarico when the stock check returns at least one article whose quantity to
  ''' unload exceeds its stock.
  ''' </summary>
  Dim lInvalidGiacenza As Boolean = False
  Dim oRSVendite As Priradex.Data.IRecordSet = Nothing
  ''' <summary>
  ''' Key of the SCARICO_VENDITE row for the current run; 0 means no run, and GetNewIdScarico puts
  ''' it back to 0 when it fails.
  ''' </summary>
  Dim nIdScarico As Long = 0
  ''' <summary>
  ''' Read back from SCARICO_VENDITE.DATA_INS; when a cutoff date is set, GetNewIdScarico first
  ''' overwrites that column with the cutoff.
  ''' </summary>
  Dim dDataScarico As Date = Nothing
  ''' <summary>
  ''' Set from the latest sale date of the run's ROOT rows in CreateNewScarico; cleared at the start
  ''' of each new run.
  ''' </summary>
  Dim dDataUltimaVendita As Date = Nothing
  ''' <summary>
  ''' Total rows of the phase ScaricoGiacenze is in, for progress display; replaced when the second
  ''' phase starts.
  ''' </summary>
  Dim nCountScarico As Long = 0
  ''' <summary>
  ''' 1-based position inside the current phase; reset to 0 at the start of each phase.
  ''' </summary>
  Dim nProgrScarico As Long = 0
  ''' <summary>
  ''' Upper bound on document and sale dates; left at the default Date value it adds no filter,
  ''' because every check uses "&gt; Nothing".
  ''' </summary>
  Dim dFinoAllaData As Date = Nothing
  ''' <summary>
  ''' Keyed by article id as Long; the value is stock minus quantity to unload, so it is negative:
  ''' stock 5 and 7 to unload gives -2.
  ''' </summary>
  Dim oListArticoliInvalidGiacenza As SortedList = New SortedList
  ''' <summary>
  ''' Stock category used to read GIACENZE, to write MOVIMENTI.IDCAT_GIACENZA and to set
  ''' VENDITE.IDCAT_MITT; the constructor may replace the default 2.
  ''' </summary>
  Dim nIdCatGiacenza As Long = 2
  ''' <summary>
  ''' When True, each sale that ScaricoGiacenze flags as unloaded also gets its component costs
  ''' copied into COSTO_VENDITE.
  ''' </summary>
  Dim lGeneraCostiVendite As Boolean = False

  ''' <summary>
  ''' The Start/End events come in pairs around each phase; RaiseEvent calls handlers on the calling
  ''' thread, so a slow handler slows the unload.
  ''' </summary>
  Public Event StartPrepareVendite(Scarico As clsScaricoVendite)
  Public Event EndPrepareVendite(Scarico As clsScaricoVendite)
  Public Event StartQueryVendite(Scarico As clsScaricoVendite)
  ''' <summary>
  ''' nRecordCount is the number of ROOT rows inserted for the run, or 0 when CreateNewScarico stops
  ''' early.
  ''' </summary>
  Public Event EndQueryVendite(Scarico As clsScaricoVendite, nRecordCount As Long)
  Public Event StartAnalisiVendite(Scarico As clsScaricoVendite)
  Public Event EndAnalisiVendite(Scarico As clsScaricoVendite)
  Public Event StartAnalisiComponenti(Scarico As clsScaricoVendite)
  Public Event EndAnalisiComponenti(Scarico As clsScaricoVendite)
  ''' <summary>
  ''' Raised at most about once every 101 processed rows, carrying only the latest movement id, so
  ''' it suits progress display rather than tracking each movement.
  ''' </summary>
  Public Event MovimentoScaricoCreated(Scarico As clsScaricoVendite, nIdMov As Long)
  Public Event RigaDiVenditaUpdated(Scarico As clsScaricoVendite)

  ''' <summary>
  ''' Only stores the arguments and reads configuration rows from PROPRIETA_GENERALI; no work table
  ''' is touched until a method is called.
  ''' </summary>
  Public Sub New(Connection As Priradex.Data.IConnection, FinoAllaData As Date)
    oConnection = Connection
    dFinoAllaData = FinoAllaData

    ' The default category 2 applies unless the FLG_EDIT_CATGIACENZA property exists with value
    ' ABILITATO.
    nIdCatGiacenza = 2

    ' Any error in the lookups is caught silently, so the values reached so far stay: a failure in
    ' the first query leaves category 2 and cost generation off.
    Try

      Dim lEditSottoScortaAbilitato As Boolean = False

      ' The row must match both the property name and the value ABILITATO; a row with any other
      ' value counts as disabled.
      Dim oRSAbilEditSottoScorta As Priradex.Data.IRecordSet = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA' AND VALORE = 'ABILITATO'")

      If Not oRSAbilEditSottoScorta.EOF Then
        lEditSottoScortaAbilitato = True
        nIdCatGiacenza = 6
      End If

      oRSAbilEditSottoScorta.Close()

      ' MAGAZZINO_VENDITA is consulted only when editing is enabled; without it the category stays
      ' 6.
      If lEditSottoScortaAbilitato Then
        oRSAbilEditSottoScorta = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_VENDITA'")

        ' Only a numeric value replaces 6: VALORE '4' gives category 4, while NULL or a
        ' non-numeric text keeps 6.
        If Not oRSAbilEditSottoScorta.EOF AndAlso Not oRSAbilEditSottoScorta.Fields("VALORE").IsNull AndAlso IsNumeric(oRSAbilEditSottoScorta.Fields("VALORE").Value.ToString()) Then
          nIdCatGiacenza = CLng(oRSAbilEditSottoScorta.Fields("VALORE").Value.ToString())
        End If

        oRSAbilEditSottoScorta.Close()
      End If

      ' Cost generation follows the same rule, on only when a row has value ABILITATO.
      Dim oRSAbilGeneraCostiVendite As Priradex.Data.IRecordSet = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_GENERA_COSTI_VENDITE' AND VALORE = 'ABILITATO'")

      lGeneraCostiVendite = Not oRSAbilGeneraCostiVendite.EOF

      oRSAbilGeneraCostiVendite.Close()
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Set by ScaricoGiacenze from the RecordCount of the recordset of the current phase.
  ''' </summary>
  Public ReadOnly Property CountScarico() As Long
    Get
      Return nCountScarico
    End Get
  End Property

  Public ReadOnly Property ProgrScarico() As Long
    Get
      Return nProgrScarico
    End Get
  End Property

  Public ReadOnly Property InvalidGiacenza() As Boolean
    Get
      Return lInvalidGiacenza
    End Get
  End Property

  Public ReadOnly Property IdScarico() As Long
    Get
      Return nIdScarico
    End Get
  End Property

  Public ReadOnly Property DataScarico() As Date
    Get
      Return dDataScarico
    End Get
  End Property

  ''' <summary>
  ''' Returns the live list; CreateNewScarico assigns a new instance at each run, so a reference
  ''' kept from an earlier run keeps the old contents.
  ''' </summary>
  Public ReadOnly Property ListArticoliInvalidGiacenza() As SortedList
    Get
      Return oListArticoliInvalidGiacenza
    End Get
  End Property

  ''' <summary>
  ''' Reflects the configuration read once in the constructor; changes to PROPRIETA_GENERALI after
  ''' construction are not seen.
  ''' </summary>
  Public ReadOnly Property IdCatGiacenza() As Long
    Get
      Return nIdCatGiacenza
    End Get
  End Property

  ''' <summary>
  ''' Returns True only when the invalid-stock list is non-empty and every article in it has a row
  ''' in ARTICOLI_GIACENZA_NEGATIVA. An empty list gives False, and so does any query error, since
  ''' the result is assigned only after the loop finishes. Example: three listed articles of which
  ''' two are found gives 2 &lt;&gt; 3, so False.
  ''' </summary>
  Public Function IsAllInvalidGiacenzaEntrataAutomatica() As Boolean
    Dim lReturn As Boolean = False

    If oListArticoliInvalidGiacenza IsNot Nothing AndAlso oListArticoliInvalidGiacenza.Count > 0 Then
      Try
        Dim nCountEntrataAutomatica As Long = 0
        Dim nCountNonGestitoEntrataAutomatica As Long = 0

        ' One parameterised query per listed article; each recordset is closed before the next is
        ' opened.
        For Each nIdArticolo As DictionaryEntry In oListArticoliInvalidGiacenza
          Dim nKeyIdArticolo As Long = CLng(nIdArticolo.Key)
          Dim nValueQtaMentazzino As Decimal = CDec(nIdArticolo.Value)

          Dim sSQLEntrataAutomatica As String = "select IDARTICOLO from ARTICOLI_GIACENZA_NEGATIVA where IDARTICOLO = :pIDARTICOLO"

          Dim oRSEntrataAutomatica As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQLEntrataAutomatica, New Priradex.Data.clsParameters(":pIDARTICOLO", nKeyIdArticolo))

          If Not oRSEntrataAutomatica.EOF Then
            nCountEntrataAutomatica += 1
          Else
            nCountNonGestitoEntrataAutomatica += 1
          End If

          oRSEntrataAutomatica.Close()
        Next

        ' Only the found count decides the result; the count of articles not found plays no part
        ' in it.
        lReturn = (nCountEntrataAutomatica = oListArticoliInvalidGiacenza.Count)
      Catch ex As Exception

      End Try
    End If

    Return lReturn
  End Function

  ''' <summary>
  ''' Returns the SELECT of eligible sale lines; it joins the work tables that
  ''' CreateVenditeDaScaricare fills, so it returns nothing useful until they have been rebuilt.
  ''' CreateNewScarico wraps it in an INSERT into SCARICO_VENDITE_ROOT that picks IDVEND, DATA_INS,
  ''' IDARTICOLO, IDSERIALE, QTA, IDUDM and SCALA_UDM by name, so renaming those output columns
  ''' breaks that insert.
  ''' </summary>
  Public Function GetQueryScaricoVendite(Optional nParIdDoc As Long = 0) As String
    ' Eligible lines belong to articles with IDTIPO_GIACENZA 1, to a kept document and to the
    ' pending-sales list. They must be dated at or after the article's last inventory, or the
    ' article must have none, and the article must have a 'U' causal type. qta_scarico rescales
    ' the quantity by 10^(sale scale - article scale): quantity 5 at sale scale 2 and article
    ' scale 0 gives 500, and at sale scale 0 and article scale 2 gives 0.05. The join with the
    ' causals gives one row per causal of the matched type.
    Return "select" & vbCrLf & _
      "  d.data_ins," & vbCrLf & _
      "  d.idtip_doc," & vbCrLf & _
      "  d.iddoc," & vbCrLf & _
      "  d.tipo_documento," & vbCrLf & _
      "  a.descr," & vbCrLf & _
      "  v.idvend, " & vbCrLf & _
      "  v.idarticolo," & vbCrLf & _
      "  v.idseriale," & vbCrLf & _
      "  v.idudm," & vbCrLf & _
      "  v.scala_udm," & vbCrLf & _
      "  v.qta," & vbCrLf & _
      "  v.qta * power(10,v.scala_udm - a.scala_udm) as qta_scarico," & vbCrLf & _
      "  a.scala_udm as scala_udm_scarico," & vbCrLf & _
      "  v.idtipo_giacenza," & vbCrLf & _
      "  v.idcausale_mag," & vbCrLf & _
      "  v.idmitt," & vbCrLf & _
      "  v.idcat_mitt," & vbCrLf & _
      "  v.iddest," & vbCrLf & _
      "  v.idcat_dest," & vbCrLf & _
      "  v.data_ent," & vbCrLf & _
      "  ac.idtipo_causale," & vbCrLf & _
      "  c.tipo_movimento," & vbCrLf & _
      "  c.carico," & vbCrLf & _
      "  c.scarico," & vbCrLf & _
      "  c.idcausale as idcausale_scarico" & vbCrLf & _
      "  from " & vbCrLf & _
      "  vendite v, scarico_vendite_da_scaricare vs," & vbCrLf & _
      "  articoli a, " & vbCrLf & _
      " SCARICO_VENDITE_DOCUMENTI d," & vbCrLf & _
      "  SCARICO_VENDITE_ART_TIPCAU ac," & vbCrLf & _
      "  SCARICO_VENDITE_CAUSALI c," & vbCrLf & _
      "  SCARICO_VENDITE_ULTIMO_INV u" & vbCrLf & _
      " where" & vbCrLf & _
      " a.idtipo_giacenza = 1" & vbCrLf & _
      " and" & vbCrLf & _
      " (" & vbCrLf & _
      " u.ultimo_inventario is null" & vbCrLf & _
      " or " & vbCrLf & _
      " v.data_ins >= u.ultimo_inventario" & vbCrLf & _
      " )" & vbCrLf & _
      " and" & vbCrLf & _
      " v.idarticolo = u.idarticolo" & vbCrLf & _
      " and" & vbCrLf & _
      " ac.idtipo_causale = c.idtipo_causale" & vbCrLf & _
      " and" & vbCrLf & _
      " ac.tipo_movimento = c.tipo_movimento" & vbCrLf & _
      " and" & vbCrLf & _
      " v.iddoc = d.iddoc" & vbCrLf & _
      " and" & vbCrLf & _
      " v.idarticolo = a.idarticolo" & vbCrLf & _
      " and" & vbCrLf & _
      " v.idarticolo = ac.idarticolo" & vbCrLf & _
      " and" & vbCrLf & _
      " v.idvend = vs.idvend"
  End Function

  ''' <summary>
  ''' Rebuilds every work table from scratch, and the order matters. Purging ROOT comes before the
  ''' orphan delete on ARTICOLI, and the document, causal and inventory snapshots must exist before
  ''' GetQueryScaricoVendite joins them. Returns True only when every step succeeded; CreateNewScarico
  ''' uses it to commit or roll back, and ExistVenditeDaScaricare ignores it.
  ''' </summary>
  Private Function CreateVenditeDaScaricare() As Boolean
    ' Stays False unless every statement runs; the first exception skips all statements after it,
    ' leaving the tables partly rebuilt.
    Dim lReturn As Boolean = False
    Dim oRS As Priradex.Data.IRecordSet = Nothing
    Dim sSQL As String = ""
    Dim oParams As Priradex.Data.clsParameters
    Dim nIdCatGiacenzaTemp As Long = 0

    Try
      ' Detail and ROOT rows of sales already present in STORICO_VENDITE are dropped so they
      ' cannot be chosen again.
      sSQL = "DELETE FROM SCARICO_VENDITE_DETTAGLIO WHERE IDVEND IN (SELECT IDVEND FROM STORICO_VENDITE)"
      oConnection.ExecuteNonQuery(sSQL, False)

      sSQL = "DELETE FROM SCARICO_VENDITE_ROOT WHERE IDVEND IN (SELECT IDVEND FROM STORICO_VENDITE)"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' Must follow the ROOT purge: article rows whose run no longer has any ROOT row are removed.
      sSQL = "DELETE FROM SCARICO_VENDITE_ARTICOLI WHERE IDSCARICO NOT IN (SELECT IDSCARICO FROM SCARICO_VENDITE_ROOT)"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' SCARICO_VENDITE_DIBA is only emptied here and never refilled.
      sSQL = "DELETE FROM SCARICO_VENDITE_DIBA"
      oConnection.ExecuteNonQuery(sSQL, False)

      sSQL = "delete from SCARICO_VENDITE_ART_TIPCAU"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' Keeps only outgoing ('U') article/causal-type pairs with a non-zero type;
      ' GetQueryScaricoVendite needs a row here for every article it returns.
      sSQL = "insert into SCARICO_VENDITE_ART_TIPCAU select "
      sSQL = sSQL & "   idarticolo, tipo_movimento, idtipo_causale "
      sSQL = sSQL & "   from articoli_tipo_causale "
      sSQL = sSQL & "   where "
      sSQL = sSQL & "   tipo_movimento = 'U'"
      sSQL = sSQL & "   and"
      sSQL = sSQL & "   idtipo_causale <> 0"
      oConnection.ExecuteNonQuery(sSQL, False)


      sSQL = "delete from SCARICO_VENDITE_CAUSALI"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' Flattens each causal with its type's movement kind and load/unload columns, so the main
      ' query can match on type and movement kind without joining the source tables.
      sSQL = "insert into SCARICO_VENDITE_CAUSALI"
      sSQL = sSQL & "  select "
      sSQL = sSQL & "  c.idcausale, "
      sSQL = sSQL & "  c.idtipo_causale,"
      sSQL = sSQL & "  tc.tipo_movimento, "
      sSQL = sSQL & "  tc.carico, "
      sSQL = sSQL & "  tc.scarico "
      sSQL = sSQL & "  from "
      sSQL = sSQL & "  causali c, "
      sSQL = sSQL & "  tipo_causale tc"
      sSQL = sSQL & "  where"
      sSQL = sSQL & "  c.idtipo_causale = tc.idtipo_causale"
      oConnection.ExecuteNonQuery(sSQL, False)

      sSQL = "delete from SCARICO_VENDITE_DOCUMENTI"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' Keeps documents with state 0 of types 2, 10 or 18, limited to the cutoff date when one is
      ' set; sales on other documents drop out of the main query.
      sSQL = "insert into SCARICO_VENDITE_DOCUMENTI"
      sSQL = sSQL & vbCrLf & "  select "
      sSQL = sSQL & vbCrLf & "  d.data_ins,"
      sSQL = sSQL & vbCrLf & "  d.iddoc,"
      sSQL = sSQL & vbCrLf & "  d.idtip_doc,"
      sSQL = sSQL & vbCrLf & "  td.descr as tipo_documento "
      sSQL = sSQL & vbCrLf & "  from "
      sSQL = sSQL & vbCrLf & "  documenti d, "
      sSQL = sSQL & vbCrLf & "  (select * from tipo_documento"
      sSQL = sSQL & vbCrLf & "   where idtip_doc = 2 or idtip_doc = 10 or idtip_doc = 18 "
      sSQL = sSQL & vbCrLf & "  ) td"
      sSQL = sSQL & vbCrLf & "  where"
      sSQL = sSQL & vbCrLf & "  d.idstato = 0"
      sSQL = sSQL & vbCrLf & "  and"
      sSQL = sSQL & vbCrLf & "  d.idtip_doc = td.idtip_doc"
      ' "> Nothing" compares against the default Date value, so only an explicitly set cutoff adds
      ' the filter.
      If dFinoAllaData > Nothing Then
        sSQL = sSQL & vbCrLf & "  and d.data_ins <= " & GetFormatFinoAllaDataOracle()
      End If
      oConnection.ExecuteNonQuery(sSQL, False)

      sSQL = "delete from SCARICO_VENDITE_DA_SCARICARE"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' ROOT rows of runs never applied (SCARICATO 0) are dropped, which returns their sales to
      ' the pool; rows already marked 1 stay and are used just below.
      sSQL = "delete from SCARICO_VENDITE_ROOT where SCARICATO = 0"
      oConnection.ExecuteNonQuery(sSQL, False)

      ' Pending sales are those with IDTIPO_GIACENZA 0 and state 0, up to the cutoff, minus every
      ' sale already in a ROOT row with SCARICATO 1.
      sSQL = "insert into SCARICO_VENDITE_DA_SCARICARE"
      sSQL = sSQL & " select idvend from vendite where idtipo_giacenza = 0 and idstato = 0 "
      If dFinoAllaData > Nothing Then
        sSQL = sSQL & vbCrLf & "  and data_ins <= " & GetFormatFinoAllaDataOracle()
      End If
      sSQL = sSQL & " minus select idvend from scarico_vendite_root where scaricato = 1"
      oConnection.ExecuteNonQuery(sSQL, False)

      sSQL = ""

      With oConnection
        sSQL = "delete from SCARICO_VENDITE_ULTIMO_INV"
        oConnection.ExecuteNonQuery(sSQL, False)

        ' Builds one row per article: inventoried articles (document type 20, state 0) get their
        ' latest inventory date, and stock-managed articles never inventoried get NULL. The main
        ' query inner-joins this table, so an article missing from both parts is never unloaded.
        ' Example: an article inventoried twice keeps the later date, and one never inventoried
        ' gets NULL, which lets all its sales pass the date filter.
        sSQL = "insert into SCARICO_VENDITE_ULTIMO_INV"
        sSQL = sSQL & vbCrLf & " select"
        sSQL = sSQL & vbCrLf & " v.idarticolo,"
        sSQL = sSQL & vbCrLf & " max(v.data_ins) as ultimo_inventario"
        sSQL = sSQL & vbCrLf & " from"
        sSQL = sSQL & vbCrLf & " v_vendite v, v_documenti d"
        sSQL = sSQL & vbCrLf & " where"
        sSQL = sSQL & vbCrLf & " d.idtip_doc = 20"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " d.idstato = 0"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " v.idstato = 0"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " v.iddoc = d.iddoc"
        sSQL = sSQL & vbCrLf & " group by "
        sSQL = sSQL & vbCrLf & " v.idarticolo"
        sSQL = sSQL & vbCrLf & " UNION ALL"
        sSQL = sSQL & vbCrLf & " select"
        sSQL = sSQL & vbCrLf & " idarticolo,"
        sSQL = sSQL & vbCrLf & " null as ultimo_inventario"
        sSQL = sSQL & vbCrLf & " from"
        sSQL = sSQL & vbCrLf & " ("
        sSQL = sSQL & vbCrLf & " select"
        sSQL = sSQL & vbCrLf & " a.idarticolo"
        sSQL = sSQL & vbCrLf & " from"
        sSQL = sSQL & vbCrLf & " articoli a"
        sSQL = sSQL & vbCrLf & " WHERE"
        sSQL = sSQL & vbCrLf & " A.IDTIPO_GIACENZA = 1"
        sSQL = sSQL & vbCrLf & " minus"
        sSQL = sSQL & vbCrLf & " select"
        sSQL = sSQL & vbCrLf & " v.idarticolo"
        sSQL = sSQL & vbCrLf & " from"
        sSQL = sSQL & vbCrLf & " v_vendite v, v_documenti d"
        sSQL = sSQL & vbCrLf & " where"
        sSQL = sSQL & vbCrLf & " d.idtip_doc = 20"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " d.idstato = 0"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " v.idstato = 0"
        sSQL = sSQL & vbCrLf & " and"
        sSQL = sSQL & vbCrLf & " v.iddoc = d.iddoc"
        sSQL = sSQL & vbCrLf & " group by "
        sSQL = sSQL & vbCrLf & " v.idarticolo"
        sSQL = sSQL & vbCrLf & " )"
        oConnection.ExecuteNonQuery(sSQL, False)

        sSQL = "delete from SCARICO_VENDITE_PRIMA_ENT"
        oConnection.ExecuteNonQuery(sSQL, False)

        ' Earliest date per article on documents of type 22 or 36 with state 0; CreateNewScarico
        ' uses it as the start date for articles with no inventory.
        sSQL = "insert into SCARICO_VENDITE_PRIMA_ENT"
        sSQL = sSQL & " select"
        sSQL = sSQL & " v.idarticolo,"
        sSQL = sSQL & " min(v.data_ins) as prima_entrata"
        sSQL = sSQL & " from"
        sSQL = sSQL & " v_vendite v, v_documenti d"
        sSQL = sSQL & " where"
        sSQL = sSQL & " (d.idtip_doc = 22 or d.idtip_doc = 36)"
        sSQL = sSQL & " and"
        sSQL = sSQL & " d.idstato = 0"
        sSQL = sSQL & " and"
        sSQL = sSQL & " v.idstato = 0"
        sSQL = sSQL & " and"
        sSQL = sSQL & " v.iddoc = d.iddoc"
        sSQL = sSQL & " Group by "
        sSQL = sSQL & " V.idarticolo"

        oConnection.ExecuteNonQuery(sSQL, False)
      End With

      ' Reached only after every statement ran without an exception.
      lReturn = True
    Catch ex As Exception

    End Try

    Return lReturn
  End Function

  ''' <summary>
  ''' Builds an Oracle to_date literal from the numeric date parts, so the text does not follow the
  ''' current culture's date format: day 5, month 3, hour 14, minute 7, second 9 give '05-03-YYYY
  ''' 14.07.09' with mask 'DD-MM-YYYY HH24.MI.SS'.
  ''' </summary>
  Private Function GetFormatFinoAllaDataOracle() As String
    Return "to_date('" & dFinoAllaData.Day.ToString("00") & "-" & dFinoAllaData.Month.ToString("00") & "-" & dFinoAllaData.Year.ToString("0000") & " " & dFinoAllaData.Hour.ToString("00") & "." & dFinoAllaData.Minute.ToString("00") & "." & dFinoAllaData.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS')"
  End Function

  ''' <summary>
  ''' Not read-only: it rebuilds every work table outside an explicit transaction, including the
  ''' removal of unapplied ROOT rows, and then reports whether the eligible-lines query returns any
  ''' row. Any exception gives False.
  ''' </summary>
  Public Function ExistVenditeDaScaricare() As Boolean
    Dim lReturn As Boolean = False
    Dim oRS As Priradex.Data.IRecordSet = Nothing
    Dim sSQL As String

    Try
      RaiseEvent StartPrepareVendite(Me)

      ' The rebuild's own success flag is ignored; only the final query decides the result.
      Call CreateVenditeDaScaricare()

      sSQL = GetQueryScaricoVendite()

      RaiseEvent EndPrepareVendite(Me)

      oRS = oConnection.ExecuteQuery(sSQL)

      lReturn = Not oRS.EOF

      oRS.Close()
    Catch ex As Exception
      lReturn = False
    End Try

    Return lReturn
  End Function

  ''' <summary>
  ''' Creates the header row of a new run with STATO 0 and loads its id and date into the instance.
  ''' Returns True only when the row can be read back; otherwise the id goes to 0 and the date to
  ''' Nothing.
  ''' </summary>
  Public Function GetNewIdScarico() As Boolean
    Dim lReturn As Boolean = False
    Dim oRS As Priradex.Data.IRecordSet

    Try
      Dim sSQL As String = ""

      sSQL = "insert into SCARICO_VENDITE "
      sSQL = sSQL & " (IDSCARICO, STATO)"
      sSQL = sSQL & " values"
      sSQL = sSQL & " (SEQ_SCARICO_VENDITE.nextval, 0)"

      ' The key comes from the sequence inside the INSERT; the ExecuteNonQuery overload naming
      ' IDSCARICO supplies the value used as the run id, and a value of 0 or less skips the rest.
      nIdScarico = Convert.ToInt64(oConnection.ExecuteNonQuery(sSQL, "IDSCARICO", False))

      If nIdScarico > 0 Then
        ' With a cutoff set, the run's DATA_INS becomes the cutoff, so DataScarico reports the
        ' cutoff rather than the value the INSERT produced.
        If dFinoAllaData > Nothing Then
          sSQL = "update SCARICO_VENDITE set DATA_INS = " & GetFormatFinoAllaDataOracle() & " where IDSCARICO = " & nIdScarico.ToString()
          oConnection.ExecuteNonQuery(sSQL, False)
        End If

        sSQL = "select * from SCARICO_VENDITE"
        sSQL = sSQL & " where IDSCARICO = " & nIdScarico.ToString()

        oRS = oConnection.ExecuteQuery(sSQL)

        lReturn = Not oRS.EOF

        If lReturn Then
          nIdScarico = CLng(oRS.Fields("idscarico").Value)
          ' CDate on a NULL DATA_INS throws; the catch then turns the whole call into a failure
          ' and resets the id.
          dDataScarico = CDate(oRS.Fields("data_ins").Value)
        End If

        oRS.Close()
      End If

      ' Commits the header on its own, before any later transaction, so the run id exists even if
      ' later phases fail.
      oConnection.ExecuteNonQuery("COMMIT", False)
    Catch ex As Exception
      lReturn = False
    End Try

    If Not lReturn Then
      nIdScarico = 0
      dDataScarico = Nothing
    End If

    Return lReturn
  End Function

  ''' <summary>
  ''' Starts a run. It takes a new id, rebuilds the work tables in one transaction, copies the
  ''' eligible sale lines into ROOT and fills ARTICOLI in a second transaction, then compares
  ''' quantities with stock. Returns True only when ROOT got rows and the checks ran. Any uncaught
  ''' exception deletes the run through CloseScaricoVendite(True).
  ''' </summary>
  Public Function CreateNewScarico() As Boolean
    Dim lReturn As Boolean = False
    Dim oRS As Priradex.Data.IRecordSet = Nothing
    Dim lCreaOK As Long
    Dim sSQL As String

    ' Invalid-stock state from the previous run is cleared before anything can fail.
    lInvalidGiacenza = False
    dDataUltimaVendita = Nothing
    oListArticoliInvalidGiacenza = New SortedList()

    Try
      sSQL = ""

      Dim oRSVerifica As Priradex.Data.IRecordSet = Nothing

      ' Without a run id nothing else happens: no event is raised and the result is False.
      lReturn = GetNewIdScarico()

      If lReturn Then
        RaiseEvent StartPrepareVendite(Me)

        ' The rebuild's result only chooses between commit and rollback; the ROOT insert below
        ' runs either way, using whatever the work tables then hold.
        Try
          oConnection.BeginTransaction()

          If CreateVenditeDaScaricare() Then
            oConnection.EndTransaction()
          Else
            oConnection.RollBack()
          End If
        Catch ex As Exception
          oConnection.RollBack()
        End Try

        RaiseEvent EndPrepareVendite(Me)

        RaiseEvent StartQueryVendite(Me)

        Try
          oConnection.BeginTransaction()

          ' Copies each eligible line into ROOT, tagged with this run's id, DATA_CALC set to
          ' sysdate and SCARICATO 0; the affected-row count becomes lCreaOK.
          sSQL = "insert into SCARICO_VENDITE_ROOT select "
          sSQL = sSQL & Me.IdScarico.ToString() & " as IDSCARICO,"
          sSQL = sSQL & " IDVEND,"
          sSQL = sSQL & " DATA_INS,"
          sSQL = sSQL & " IDARTICOLO,"
          sSQL = sSQL & " IDSERIALE,"
          sSQL = sSQL & " QTA,"
          sSQL = sSQL & " IDUDM,"
          sSQL = sSQL & " SCALA_UDM,"
          sSQL = sSQL & " sysdate AS DATA_CALC,"
          sSQL = sSQL & " 0 as SCARICATO"
          sSQL = sSQL & " from"
          sSQL = sSQL & " (" & GetQueryScaricoVendite() & ")"

          lCreaOK = oConnection.ExecuteNonQuery(sSQL, False)

          ' Zero rows inserted makes the result False and skips ARTICOLI, but the transaction
          ' below still ends through EndTransaction.
          lReturn = (lCreaOK > 0)

          If lReturn Then
            sSQL = "delete from SCARICO_VENDITE_ARTICOLI where IDSCARICO = " & Me.IdScarico.ToString()
            oConnection.ExecuteNonQuery(sSQL, False)

            ' Gives each article that has 'A' detail rows in this run at most one start date. The
            ' first part uses the last inventory date where one exists. The second part uses the
            ' first entry date, but only for articles with an entry date and no inventory date (E
            ' joined to X, the entry set minus the inventory set). Example: inventory and entry
            ' give the inventory date, entry only gives the entry date, and neither gives no row.
            sSQL = " INSERT INTO SCARICO_VENDITE_ARTICOLI"
            sSQL = sSQL & " SELECT "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO, U.ULTIMO_INVENTARIO FROM "
            sSQL = sSQL & " ( "
            sSQL = sSQL & " SELECT IDSCARICO, IDARTICOLO FROM SCARICO_VENDITE_DETTAGLIO WHERE IDSCARICO = " & Me.IdScarico.ToString() & " AND TIPO_SCARICO = 'A' GROUP BY IDSCARICO, IDARTICOLO"
            sSQL = sSQL & " ) S, "
            sSQL = sSQL & " SCARICO_VENDITE_ULTIMO_INV U"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " U.ULTIMO_INVENTARIO IS NOT NULL"
            sSQL = sSQL & " AND "
            sSQL = sSQL & " S.IDARTICOLO = U.IDARTICOLO"
            sSQL = sSQL & " UNION ALL"
            sSQL = sSQL & " SELECT"
            sSQL = sSQL & " E.IDSCARICO,"
            sSQL = sSQL & " E.IDARTICOLO,"
            sSQL = sSQL & " E.PRIMA_ENTRATA"
            sSQL = sSQL & " FROM"
            sSQL = sSQL & " ("
            sSQL = sSQL & " SELECT "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO, U.PRIMA_ENT AS PRIMA_ENTRATA FROM "
            sSQL = sSQL & " ( "
            sSQL = sSQL & " SELECT IDSCARICO, IDARTICOLO FROM SCARICO_VENDITE_DETTAGLIO WHERE IDSCARICO = " & Me.IdScarico.ToString() & " AND TIPO_SCARICO = 'A' GROUP BY IDSCARICO, IDARTICOLO"
            sSQL = sSQL & " ) S, "
            sSQL = sSQL & " SCARICO_VENDITE_PRIMA_ENT U"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " S.IDARTICOLO = U.IDARTICOLO"
            sSQL = sSQL & " ) E,"
            sSQL = sSQL & " ("
            sSQL = sSQL & " SELECT "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO FROM "
            sSQL = sSQL & " ( "
            sSQL = sSQL & " SELECT IDSCARICO, IDARTICOLO FROM SCARICO_VENDITE_DETTAGLIO WHERE IDSCARICO = " & Me.IdScarico.ToString() & " AND TIPO_SCARICO = 'A' GROUP BY IDSCARICO, IDARTICOLO"
            sSQL = sSQL & " ) S, "
            sSQL = sSQL & " SCARICO_VENDITE_PRIMA_ENT U"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " S.IDARTICOLO = U.IDARTICOLO"
            sSQL = sSQL & " GROUP BY "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO"
            sSQL = sSQL & " MINUS"
            sSQL = sSQL & " SELECT "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO FROM "
            sSQL = sSQL & " ( "
            sSQL = sSQL & " SELECT IDSCARICO, IDARTICOLO FROM SCARICO_VENDITE_DETTAGLIO WHERE IDSCARICO = " & Me.IdScarico.ToString() & " AND TIPO_SCARICO = 'A' GROUP BY IDSCARICO, IDARTICOLO"
            sSQL = sSQL & " ) S,"
            sSQL = sSQL & " SCARICO_VENDITE_ULTIMO_INV U"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " U.ULTIMO_INVENTARIO IS NOT NULL"
            sSQL = sSQL & " AND "
            sSQL = sSQL & " S.IDARTICOLO = U.IDARTICOLO"
            sSQL = sSQL & " GROUP BY "
            sSQL = sSQL & " S.IDSCARICO, S.IDARTICOLO"
            sSQL = sSQL & " ) X"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " E.IDSCARICO = X.IDSCARICO"
            sSQL = sSQL & " AND"
            sSQL = sSQL & " E.IDARTICOLO = X.IDARTICOLO"

            oConnection.ExecuteNonQuery(sSQL, False)
          End If

          ' Commits the ROOT and ARTICOLI rows together; an exception rolls both back and makes
          ' the result False.
          oConnection.EndTransaction()
        Catch ex As Exception
          oConnection.RollBack()
          lReturn = False
        End Try

        If lReturn Then
          ' The latest sale date of the run is stored in dDataUltimaVendita.
          sSQL = "select max(data_vend) as max_data_vend, count(*) as numero from scarico_vendite_root where idscarico = " & Me.IdScarico.ToString()
          oRS = oConnection.ExecuteQuery(sSQL)

          If Not oRS.EOF Then
            If Not oRS.Fields("numero").IsNull Then
              dDataUltimaVendita = CDate(oRS.Fields("max_data_vend").Value)

              lReturn = True

              ' Per article, sums the positive quantities of processed (ELABORATO 1) 'A' detail
              ' rows in this run. qta_scarico counts lines dated on or after the start date, and
              ' lines of articles with no start date go to qta_non_scarico; a line dated exactly
              ' at the start date counts in both. The sum is compared with the article's GIACENZE
              ' quantity (state 1, configured category), where missing stock counts as 0. Example:
              ' lines of 4 and 3 after the start and 2 before give qta_scarico 7; stock 5 makes 7
              ' > 5, so the article is returned.
              sSQL = "select"
              sSQL = sSQL & " s.*,"
              sSQL = sSQL & " g.qta_giacenza"
              sSQL = sSQL & " from"
              sSQL = sSQL & " ("
              sSQL = sSQL & " select"
              sSQL = sSQL & " svd.idarticolo,"
              sSQL = sSQL & " sva.ultimo_inventario,"
              sSQL = sSQL & " min(svd.data_vend) as prima_vendita,"
              sSQL = sSQL & " min(svd.data_vend) as ultima_vendita,"
              sSQL = sSQL & " sum(decode(sva.ultimo_inventario, null, 0               , decode(greatest(svd.data_vend, sva.ultimo_inventario), svd.data_vend        , svd.qta_articolo, 0))) as qta_scarico,"
              sSQL = sSQL & " sum(decode(sva.ultimo_inventario, null, svd.qta_articolo, decode(greatest(svd.data_vend, sva.ultimo_inventario), sva.ultimo_inventario, svd.qta_articolo, 0))) as qta_non_scarico,"
              sSQL = sSQL & " sum(svd.qta) as qta_venduta"
              sSQL = sSQL & " from"
              sSQL = sSQL & " scarico_vendite_dettaglio svd,"
              sSQL = sSQL & " scarico_vendite_articoli sva"
              sSQL = sSQL & " where"
              sSQL = sSQL & " svd.idscarico = #PAR_IDSCARICO#"
              sSQL = sSQL & " and"
              sSQL = sSQL & " nvl(sva.idscarico,#PAR_IDSCARICO#) = #PAR_IDSCARICO#"
              sSQL = sSQL & " and"
              sSQL = sSQL & " svd.elaborato = 1"
              sSQL = sSQL & " and"
              sSQL = sSQL & " svd.tipo_scarico = 'A' AND svd.qta_articolo > 0"
              sSQL = sSQL & " and"
              sSQL = sSQL & " svd.idarticolo = sva.idarticolo(+)"
              sSQL = sSQL & " group by"
              sSQL = sSQL & " svd.idarticolo,"
              sSQL = sSQL & " sva.ultimo_inventario"
              sSQL = sSQL & " ) s,"
              sSQL = sSQL & " (select idarticolo, sum(qta) as qta_giacenza from giacenze where idstato = 1 and idcat_giacenza = " & nIdCatGiacenza.ToString() & " group by idarticolo) g"
              sSQL = sSQL & " where"
              sSQL = sSQL & " s.idarticolo = g.idarticolo(+)"
              sSQL = sSQL & " and"
              sSQL = sSQL & " s.qta_scarico > nvl(g.qta_giacenza,0)"
              ' The placeholder is replaced by plain text, so all three occurrences get the same
              ' run id.
              sSQL = sSQL.Replace("#PAR_IDSCARICO#", Me.IdScarico.ToString())

              oRS = oConnection.ExecuteQuery(sSQL)

              Dim nIdArticolo As Long
              Dim nQtaMentazzino As Decimal
              Dim nQtaScaribile As Decimal

              ' Any returned row marks the run as invalid, even if the check in code below rejects
              ' every row.
              If Not oRS.EOF Then
                lInvalidGiacenza = True

                Do While Not oRS.EOF
                  If Not oRS.Fields("idarticolo").IsNull Then
                    nIdArticolo = Long.Parse(oRS.Fields("idarticolo").Value.ToString())

                    ' The first row for an article wins; later rows with the same id are ignored,
                    ' so SortedList.Add cannot throw on a duplicate key.
                    If Not oListArticoliInvalidGiacenza.ContainsKey(nIdArticolo) Then
                      nQtaMentazzino = Nothing
                      nQtaScaribile = Nothing

                      If Not oRS.Fields("qta_scarico").IsNull Then
                        nQtaScaribile = Decimal.Parse(oRS.Fields("qta_scarico").Value.ToString())
                      End If

                      If Not oRS.Fields("qta_giacenza").IsNull Then
                        nQtaMentazzino = Decimal.Parse(oRS.Fields("qta_giacenza").Value.ToString())
                      End If

                      ' A NULL field leaves its variable at Nothing, which for Decimal is 0: no
                      ' stock row and 7 to unload stores 0 - 7 = -7.
                      If nQtaScaribile > 0 AndAlso nQtaScaribile > nQtaMentazzino Then
                        oListArticoliInvalidGiacenza.Add(nIdArticolo, nQtaMentazzino - nQtaScaribile)
                      End If
                    End If
                  End If

                  oRS.MoveNext()
                Loop
              Else
                lInvalidGiacenza = False
              End If

              oRS.Close()

              RaiseEvent EndQueryVendite(Me, lCreaOK)

              lReturn = True
            Else
              lReturn = False

              RaiseEvent EndQueryVendite(Me, 0)
            End If
          Else
            lReturn = False

            RaiseEvent EndQueryVendite(Me, 0)
          End If

          oRS.Close()
        End If
      End If
    Catch ex As Exception
      lReturn = False

      ' Removes every row of this run, header included, so a failed start leaves no half-built run
      ' behind.
      Call CloseScaricoVendite(True)
    End Try

    Return lReturn
  End Function

  ''' <summary>
  ''' Applies the run in two phases and returns the result. Phase one walks the processed 'A' detail
  ''' rows in sale and index order; lines dated at or after the article's start date with a positive
  ''' quantity get an outgoing movement. Phase two marks the other detail rows still at SCARICATO 0
  ''' as skipped. In both phases each sale is then flagged as unloaded in VENDITE, with costs copied
  ''' when enabled. Work is committed in batches, and a failure rolls back only the open batch.
  ''' </summary>
  Public Function ScaricoGiacenze() As Boolean
    Dim lReturn As Boolean = False
    Dim oRS As Priradex.Data.IRecordSet = Nothing
    Dim nIdMov As Long = 0
    Dim lScaricoRiga As Boolean = False
    Dim oRSDoc As Priradex.Data.IRecordSet

    Try

      RaiseEvent StartAnalisiVendite(Me)

      Dim sSQL As String = ""

      sSQL = " select"
      sSQL = sSQL & " s.indice,"
      sSQL = sSQL & " s.idvend,"
      sSQL = sSQL & " s.data_vend,"
      sSQL = sSQL & " s.idarticolo,"
      sSQL = sSQL & " s.idseriale,"
      sSQL = sSQL & " s.qta_articolo,"
      sSQL = sSQL & " s.idudm_articolo,"
      sSQL = sSQL & " s.scala_udm_articolo,"
      sSQL = sSQL & " s.iddistinta,"
      sSQL = sSQL & " s.riga_distinta,"
      sSQL = sSQL & " v.idmitt, a.ultimo_inventario"
      sSQL = sSQL & " from"
      sSQL = sSQL & " scarico_vendite_dettaglio s, vendite v, scarico_vendite_articoli a"
      sSQL = sSQL & " where"
      sSQL = sSQL & " s.idscarico = " & Me.IdScarico.ToString()
      sSQL = sSQL & " and"
      sSQL = sSQL & " s.elaborato = 1"
      sSQL = sSQL & " and"
      sSQL = sSQL & " s.tipo_scarico = 'A'"
      sSQL = sSQL & " and"
      ' The outer join with the nvl test keeps rows whose article has no ARTICOLI row for this
      ' run; their start date is then NULL, so the loop marks them skipped.
      sSQL = sSQL & " nvl(a.idscarico, :pIDSCARICO) = :pIDSCARICO"
      sSQL = sSQL & " and"
      sSQL = sSQL & " s.idarticolo = a.idarticolo(+)"
      sSQL = sSQL & " and"
      sSQL = sSQL & " v.idvend = s.idvend"
      sSQL = sSQL & " order by"
      sSQL = sSQL & " s.idvend, s.indice"

      Dim oParams As New Priradex.Data.clsParameters(":pIDSCARICO", Me.IdScarico)

      oRS = oConnection.ExecuteQuery(sSQL, oParams)

      Dim nMyIdVend As Long = 0
      Dim nTransCount As Long = 0
      Dim nCountItem As Long = 0
      Dim oRSDett As Priradex.Data.IRecordSet = Nothing

      If Not oRS.EOF Then
        Try
          Dim nMyIndice As Long = 0

          nProgrScarico = 0
          ' Progress totals count detail rows in this phase and sale ids in the next.
          nCountScarico = Convert.ToInt64(oRS.RecordCount)

          Do While Not oRS.EOF
            nProgrScarico += 1

            nMyIndice = oRS.Fields("indice").Value

            nCountItem += 1

            ' Captures the sale id at the start of each sale; it is cleared at every sale boundary
            ' so the next row sets it again.
            If nMyIdVend = 0 Then
              nMyIdVend = oRS.Fields("idvend").Value
            End If

            ' nTransCount counts rows in the open transaction, not sales.
            If nTransCount = 0 Then
              oConnection.BeginTransaction()

              nTransCount = 1
            Else
              nTransCount += 1
            End If

            ' A line is skipped when the article has no start date, the sale is older than that
            ' date, or the quantity is 0 or negative. Example: a sale dated before the last
            ' inventory is marked 2 and gets no movement.
            If oRS.Fields("ultimo_inventario").IsNull OrElse oRS.Fields("data_vend").Value < oRS.Fields("ultimo_inventario").Value OrElse oRS.Fields("qta_articolo").Value <= 0 Then
              lScaricoRiga = False
            Else
              lScaricoRiga = True

              sSQL = "insert into movimenti"
              sSQL = sSQL & " ("
              sSQL = sSQL & " idvend,"
              sSQL = sSQL & " tipo,"
              sSQL = sSQL & " idstato,"
              sSQL = sSQL & " idcausale,"
              sSQL = sSQL & " idanagrafica,"
              sSQL = sSQL & " idcat_giacenza,"
              sSQL = sSQL & " idarticolo,"
              sSQL = sSQL & " idseriale,"
              sSQL = sSQL & " qta,"
              sSQL = sSQL & " idudm,"
              sSQL = sSQL & " scala_udm,"
              sSQL = sSQL & " inizio_giacenza,"
              sSQL = sSQL & " fine_giacenza,"
              sSQL = sSQL & " iddistinta,"
              sSQL = sSQL & " riga_distinta"
              sSQL = sSQL & " )"
              sSQL = sSQL & " values"
              sSQL = sSQL & " ("

              sSQL = sSQL & " " & oRS.Fields("idvend").Value.ToString() & ","
              ' Fixed values: type 'U', state 1 and causal 6; the same causal 6 is written to
              ' VENDITE.IDCAUSALE_MAG when the sale is flagged.
              sSQL = sSQL & " 'U',"
              sSQL = sSQL & " 1,"
              sSQL = sSQL & " 6,"
              sSQL = sSQL & " " & oRS.Fields("idmitt").Value.ToString() & ","
              sSQL = sSQL & " " & nIdCatGiacenza.ToString() & ","
              sSQL = sSQL & " " & oRS.Fields("idarticolo").Value.ToString() & ","
              sSQL = sSQL & " " & If(oRS.Fields("idseriale").IsNull, "null", oRS.Fields("idseriale").Value.ToString()) & ","
              ' Values are written into the SQL text, so the decimal comma a culture may produce
              ' becomes a dot: 2,5 is sent as 2.5.
              sSQL = sSQL & " " & oRS.Fields("qta_articolo").Value.ToString().Replace(",", ".") & ","
              sSQL = sSQL & " " & oRS.Fields("idudm_articolo").Value.ToString() & ","
              sSQL = sSQL & " " & oRS.Fields("scala_udm_articolo").Value.ToString() & ","
              sSQL = sSQL & " sysdate, "
              sSQL = sSQL & " null,"
              sSQL = sSQL & " " & If(oRS.Fields("iddistinta").IsNull, "null", oRS.Fields("iddistinta").Value.ToString()) & ","
              sSQL = sSQL & " " & If(oRS.Fields("riga_distinta").IsNull, "null", oRS.Fields("riga_distinta").Value.ToString())
              sSQL = sSQL & " )"

              ' The overload naming IDMOV supplies the new movement's key, which is then stored on
              ' the detail row.
              nIdMov = Convert.ToInt64(oConnection.ExecuteNonQuery(sSQL, "IDMOV", False))

              ' Raised only when more than 100 rows have passed since the counter was last reset,
              ' and the counter goes back to 0.
              If (nCountItem > 100) Then
                nCountItem = 0
                RaiseEvent MovimentoScaricoCreated(Me, nIdMov)
              End If
            End If

            ' A row counts as unloaded only when the insert returned a positive id; it then gets
            ' SCARICATO 1 and its movement id, and a skipped row gets SCARICATO 2.
            If (lScaricoRiga And nIdMov > 0) Then
              sSQL = "update SCARICO_VENDITE_DETTAGLIO"
              sSQL = sSQL & " set "
              sSQL = sSQL & " SCARICATO = 1,"
              sSQL = sSQL & " IDMOV = " & nIdMov.ToString()
              sSQL = sSQL & " where"
              sSQL = sSQL & " INDICE = " & nMyIndice.ToString()

              oConnection.ExecuteNonQuery(sSQL, False)

              If (nCountItem > 100) Then
                nCountItem = 0
                RaiseEvent RigaDiVenditaUpdated(Me)
              End If
            ElseIf Not lScaricoRiga Then
              sSQL = "update SCARICO_VENDITE_DETTAGLIO"
              sSQL = sSQL & " set "
              sSQL = sSQL & " SCARICATO = 2"
              sSQL = sSQL & " where"
              sSQL = sSQL & " INDICE = " & nMyIndice.ToString()

              oConnection.ExecuteNonQuery(sSQL, False)

              If (nCountItem > 100) Then
                nCountItem = 0
                RaiseEvent RigaDiVenditaUpdated(Me)
              End If
            End If

            oRS.MoveNext()

            ' Checked after MoveNext so the sale just finished is closed here: at the end of the
            ' data the last sale is flagged and the open batch is committed whatever its size.
            If oRS.EOF Then
              sSQL = "update vendite"
              sSQL = sSQL & " set "
              sSQL = sSQL & " idtipo_giacenza = 1,"
              sSQL = sSQL & " idcat_mitt = " & nIdCatGiacenza.ToString() & ","
              sSQL = sSQL & " idcausale_mag = 6"
              sSQL = sSQL & " where"
              sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

              ' The returned value follows the VENDITE update of the last sale flagged in this
              ' phase; phase two does not change it.
              lReturn = (oConnection.ExecuteNonQuery(sSQL, False) > 0)

              If (lReturn AndAlso lGeneraCostiVendite) Then
                Call CreateCostiVenditaScaricata(nMyIdVend)
              End If

              sSQL = "update SCARICO_VENDITE_ROOT"
              sSQL = sSQL & " set "
              sSQL = sSQL & " scaricato = 1"
              sSQL = sSQL & " where"
              sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()
              sSQL = sSQL & " and "
              sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

              oConnection.EndTransaction()

              nTransCount = 0

              RaiseEvent RigaDiVenditaUpdated(Me)
            ElseIf nMyIdVend <> oRS.Fields("idvend").Value Then
              sSQL = "update vendite"
              sSQL = sSQL & " set "
              sSQL = sSQL & " idtipo_giacenza = 1,"
              sSQL = sSQL & " idcat_mitt = " & nIdCatGiacenza.ToString() & ","
              sSQL = sSQL & " idcausale_mag = 6"
              sSQL = sSQL & " where"
              sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

              lReturn = (oConnection.ExecuteNonQuery(sSQL, False) > 0)

              If (lReturn AndAlso lGeneraCostiVendite) Then
                Call CreateCostiVenditaScaricata(nMyIdVend)
              End If

              sSQL = "update SCARICO_VENDITE_ROOT"
              sSQL = sSQL & " set "
              sSQL = sSQL & " scaricato = 1"
              sSQL = sSQL & " where"
              sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()
              sSQL = sSQL & " and "
              sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

              nMyIdVend = 0

              If nTransCount >= 100 Then
                oConnection.EndTransaction()

                nTransCount = 0
              End If
            End If
          Loop

          ' Phase two: sales of this run with non-'A' detail rows still at SCARICATO 0, one row
          ' per sale.
          sSQL = "select "
          sSQL = sSQL & " IDVEND"
          sSQL = sSQL & " from"
          sSQL = sSQL & " SCARICO_VENDITE_DETTAGLIO"
          sSQL = sSQL & " where"
          sSQL = sSQL & " IDSCARICO = " & Me.IdScarico.ToString()
          sSQL = sSQL & " and"
          sSQL = sSQL & " TIPO_SCARICO <> 'A'"
          sSQL = sSQL & " and"
          sSQL = sSQL & " SCARICATO = 0"
          sSQL = sSQL & " group by IDVEND"

          oRSDett = oConnection.ExecuteQuery(sSQL)

          nCountScarico = Convert.ToInt64(oRSDett.RecordCount)

          nCountItem = 0
          nProgrScarico = 0

          ' Each sale has its non-'A' detail rows marked 2 and is flagged in VENDITE without any
          ' movement; a commit comes every 100 sales.
          Do While Not oRSDett.EOF
            nMyIdVend = oRSDett.Fields("idvend").Value

            nProgrScarico += 1
            nCountItem += 1

            If nTransCount = 0 Then
              oConnection.BeginTransaction()

              nTransCount = 1
            Else
              nTransCount += 1
            End If

            sSQL = "update SCARICO_VENDITE_DETTAGLIO"
            sSQL = sSQL & " set "
            sSQL = sSQL & " SCARICATO = 2"
            sSQL = sSQL & " where"
            sSQL = sSQL & " IDSCARICO = " & Me.IdScarico.ToString()
            sSQL = sSQL & " and"
            sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

            oConnection.ExecuteNonQuery(sSQL, False)

            If (nCountItem > 100) Then
              nCountItem = 0
              RaiseEvent RigaDiVenditaUpdated(Me)
            End If

            sSQL = "update vendite"
            sSQL = sSQL & " set "
            sSQL = sSQL & " idtipo_giacenza = 1,"
            sSQL = sSQL & " idcat_mitt = " & nIdCatGiacenza.ToString() & ","
            sSQL = sSQL & " idcausale_mag = 6"
            sSQL = sSQL & " where"
            sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

            oConnection.ExecuteNonQuery(sSQL, False)

            If lGeneraCostiVendite Then
              Call CreateCostiVenditaScaricata(nMyIdVend)
            End If

            sSQL = "update SCARICO_VENDITE_ROOT"
            sSQL = sSQL & " set "
            sSQL = sSQL & " scaricato = 1"
            sSQL = sSQL & " where"
            sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()
            sSQL = sSQL & " and "
            sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

            If nTransCount >= 100 Then
              oConnection.EndTransaction()

              nTransCount = 0
            End If

            oRSDett.MoveNext()
          Loop

          oRSDett.Close()

          ' Commits the last partial batch.
          If nTransCount > 0 Then
            oConnection.EndTransaction()
          End If

          ' Marks every ROOT row of the run as applied in one statement after both phases,
          ' followed by an explicit commit.
          sSQL = "update SCARICO_VENDITE_ROOT"
          sSQL = sSQL & " set "
          sSQL = sSQL & " scaricato = 1"
          sSQL = sSQL & " where"
          sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()

          oConnection.ExecuteNonQuery(sSQL, False)

          oConnection.ExecuteNonQuery("commit", False)
        Catch ex As Exception
          oConnection.RollBack()
          lReturn = False

          ClassiInterfaccia.BoxMsgBox.Message("Errore durante lo scarico. Operazione Annullata." & vbCrLf & _
                      "Dettagli: " & ex.ToString(), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
      Else
        ' With no 'A' rows only phase two runs; it commits every 500 sales and returns True when
        ' it finishes without error.
        sSQL = "select "
        sSQL = sSQL & " IDVEND"
        sSQL = sSQL & " from"
        sSQL = sSQL & " SCARICO_VENDITE_DETTAGLIO"
        sSQL = sSQL & " where"
        sSQL = sSQL & " IDSCARICO = " & Me.IdScarico.ToString()
        sSQL = sSQL & " and"
        sSQL = sSQL & " TIPO_SCARICO <> 'A'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " SCARICATO = 0"
        sSQL = sSQL & " group by IDVEND"

        oRSDett = oConnection.ExecuteQuery(sSQL)

        nCountScarico = Convert.ToInt64(oRSDett.RecordCount)

        nCountItem = 0
        nProgrScarico = 0

        Do While Not oRSDett.EOF
          nProgrScarico += 1

          nMyIdVend = oRSDett.Fields("idvend").Value

          nCountItem += 1

          If nTransCount = 0 Then
            oConnection.BeginTransaction()

            nTransCount = 1
          Else
            nTransCount += 1
          End If

          sSQL = "update SCARICO_VENDITE_DETTAGLIO"
          sSQL = sSQL & " set "
          sSQL = sSQL & " SCARICATO = 2"
          sSQL = sSQL & " where"
          sSQL = sSQL & " IDSCARICO = " & Me.IdScarico.ToString()
          sSQL = sSQL & " and"
          sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

          oConnection.ExecuteNonQuery(sSQL, False)

          If (nCountItem > 100) Then
            nCountItem = 0
            RaiseEvent RigaDiVenditaUpdated(Me)
          End If

          sSQL = "update vendite"
          sSQL = sSQL & " set "
          sSQL = sSQL & " idtipo_giacenza = 1,"
          sSQL = sSQL & " idcat_mitt = " & nIdCatGiacenza.ToString() & ","
          sSQL = sSQL & " idcausale_mag = 6"
          sSQL = sSQL & " where"
          sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

          oConnection.ExecuteNonQuery(sSQL, False)

          If lGeneraCostiVendite Then
            Call CreateCostiVenditaScaricata(nMyIdVend)
          End If

          sSQL = "update SCARICO_VENDITE_ROOT"
          sSQL = sSQL & " set "
          sSQL = sSQL & " scaricato = 1"
          sSQL = sSQL & " where"
          sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()
          sSQL = sSQL & " and "
          sSQL = sSQL & " idvend = " & nMyIdVend.ToString()

          If nTransCount >= 500 Then
            oConnection.EndTransaction()

            nTransCount = 0
          End If

          oRSDett.MoveNext()
        Loop

        oRSDett.Close()

        If nTransCount > 0 Then
          oConnection.EndTransaction()
        End If

        sSQL = "update SCARICO_VENDITE_ROOT"
        sSQL = sSQL & " set "
        sSQL = sSQL & " scaricato = 1"
        sSQL = sSQL & " where"
        sSQL = sSQL & " idscarico = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("commit", False)

        lReturn = True
      End If

      oRS.Close()

      RaiseEvent EndAnalisiVendite(Me)
    Catch ex As Exception
      lReturn = False

      ClassiInterfaccia.BoxMsgBox.Message("Errore durante lo scarico. Operazione Annullata." & vbCrLf & _
                  "Dettagli: " & ex.ToString(), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
    End Try

    Return lReturn
  End Function

  ''' <summary>
  ''' Copies the component rows that the table function F_COMP_VENDITA returns for a sale into
  ''' COSTO_VENDITE, one INSERT per row in RIGA_DISTINTA order. It runs only for a sale whose
  ''' VENDITE state is 0. It uses the caller's connection, so the rows join ScaricoGiacenze's open
  ''' transaction. Errors are swallowed, and rows inserted before the error stay in that
  ''' transaction; callers ignore the Boolean result.
  ''' </summary>
  Private Function CreateCostiVenditaScaricata(IdVend As Long) As Boolean
    Try

      Dim oRSVenditaScaricata As IRecordSet = oConnection.ExecuteQuery("SELECT IDVEND FROM VENDITE WHERE IDSTATO = 0 AND IDVEND = :pIDVEND", New clsParameters(":pIDVEND", IdVend))

      Do While Not oRSVenditaScaricata.EOF
        Dim sbSQL As New System.Text.StringBuilder

        sbSQL.Append("SELECT ")
        sbSQL.Append(" IDVEND,")
        sbSQL.Append(" IDCOMPONENTE, ")
        sbSQL.Append(" IDSERIALE, ")
        sbSQL.Append(" IDUDM, ")
        sbSQL.Append(" SCALA_UDM, ")
        sbSQL.Append(" QTA_COMPONENTE, ")
        sbSQL.Append(" IDDISTINTA, ")
        sbSQL.Append(" RIGA_DISTINTA, ")
        sbSQL.Append(" IDTIPO_GIACENZA, ")
        sbSQL.Append(" CARICO, ")
        sbSQL.Append(" SCARICO, ")
        sbSQL.Append(" IDARTICOLO_VEN, ")
        sbSQL.Append(" IDSERIALE_VEN, ")
        sbSQL.Append(" IDUDM_VEN, ")
        sbSQL.Append(" SCALA_UDM_VEN, ")
        sbSQL.Append(" QTA_VEN, ")
        sbSQL.Append(" IDCAUSALE_VEN, ")
        sbSQL.Append(" DATA_VEN, ")
        sbSQL.Append(" IDMOV, ")
        sbSQL.Append(" IDCAUSALE, ")
        sbSQL.Append(" TIPO, ")
        sbSQL.Append(" IDMOV_ORG, ")
        sbSQL.Append(" IDVEND_ORG, ")
        sbSQL.Append(" IDCOSTO, ")
        sbSQL.Append(" COSTO_LORDO, ")
        sbSQL.Append(" COSTO_NETTO, ")
        sbSQL.Append(" TOT_LORDO, ")
        sbSQL.Append(" TOT_NETTO, ")
        sbSQL.Append(" TOT_LORDO_SCONTATO, ")
        sbSQL.Append(" TOT_NETTO_SCONTATO, ")
        sbSQL.Append(" PRC_SCONTO1, ")
        sbSQL.Append(" PRC_SCONTO2")
        sbSQL.Append(" FROM TABLE(F_COMP_VENDITA(:pIDVEND, 'TRUE'))")
        sbSQL.Append(" ORDER BY RIGA_DISTINTA")

        ' The second argument 'TRUE' is passed to the function exactly as written; the sale id is
        ' bound as a parameter.
        Dim oRSVendita As IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString(), New clsParameters(":pIDVEND", oRSVenditaScaricata.Fields("idvend").Value))

        Do While Not oRSVendita.EOF
          sbSQL = New System.Text.StringBuilder

          sbSQL.Append("INSERT INTO COSTO_VENDITE")
          sbSQL.Append(" (IDVEND, IDCOMPONENTE, IDSERIALE, IDUDM, SCALA_UDM, QTA_COMPONENTE, IDDISTINTA, RIGA_DISTINTA, IDTIPO_GIACENZA, CARICO, SCARICO, IDARTICOLO_VEN, IDSERIALE_VEN, IDUDM_VEN, SCALA_UDM_VEN, QTA_VEN, IDCAUSALE_VEN, DATA_VEN, IDMOV, IDCAUSALE, TIPO, IDMOV_ORG, IDVEND_ORG, IDCOSTO, COSTO_LORDO, COSTO_NETTO, TOT_LORDO, TOT_NETTO, TOT_LORDO_SCONTATO, TOT_NETTO_SCONTATO, PRC_SCONTO1, PRC_SCONTO2)")
          sbSQL.Append(" VALUES")
          sbSQL.Append(" (:pIDVEND, :pIDCOMPONENTE, :pIDSERIALE, :pIDUDM, :pSCALA_UDM, :pQTA_COMPONENTE, :pIDDISTINTA, :pRIGA_DISTINTA, :pIDTIPO_GIACENZA, :pCARICO, :pSCARICO, :pIDARTICOLO_VEN, :pIDSERIALE_VEN, :pIDUDM_VEN, :pSCALA_UDM_VEN, :pQTA_VEN, :pIDCAUSALE_VEN, :pDATA_VEN, :pIDMOV, :pIDCAUSALE, :pTIPO, :pIDMOV_ORG, :pIDVEND_ORG, :pIDCOSTO, :pCOSTO_LORDO, :pCOSTO_NETTO, :pTOT_LORDO, :pTOT_NETTO, :pTOT_LORDO_SCONTATO, :pTOT_NETTO_SCONTATO, :pPRC_SCONTO1, :pPRC_SCONTO2)")

          ' A fresh parameter set per row, binding all 32 columns by name with values taken
          ' unchanged from the function's output.
          Dim oParams As New clsParameters

          oParams.Add(":pIDVEND", oRSVendita.Fields("IDVEND").Value)
          oParams.Add(":pIDCOMPONENTE", oRSVendita.Fields("IDCOMPONENTE").Value)
          oParams.Add(":pIDSERIALE", oRSVendita.Fields("IDSERIALE").Value)
          oParams.Add(":pIDUDM", oRSVendita.Fields("IDUDM").Value)
          oParams.Add(":pSCALA_UDM", oRSVendita.Fields("SCALA_UDM").Value)
          oParams.Add(":pQTA_COMPONENTE", oRSVendita.Fields("QTA_COMPONENTE").Value)
          oParams.Add(":pIDDISTINTA", oRSVendita.Fields("IDDISTINTA").Value)
          oParams.Add(":pRIGA_DISTINTA", oRSVendita.Fields("RIGA_DISTINTA").Value)
          oParams.Add(":pIDTIPO_GIACENZA", oRSVendita.Fields("IDTIPO_GIACENZA").Value)
          oParams.Add(":pCARICO", oRSVendita.Fields("CARICO").Value)
          oParams.Add(":pSCARICO", oRSVendita.Fields("SCARICO").Value)
          oParams.Add(":pIDARTICOLO_VEN", oRSVendita.Fields("IDARTICOLO_VEN").Value)
          oParams.Add(":pIDSERIALE_VEN", oRSVendita.Fields("IDSERIALE_VEN").Value)
          oParams.Add(":pIDUDM_VEN", oRSVendita.Fields("IDUDM_VEN").Value)
          oParams.Add(":pSCALA_UDM_VEN", oRSVendita.Fields("SCALA_UDM_VEN").Value)
          oParams.Add(":pQTA_VEN", oRSVendita.Fields("QTA_VEN").Value)
          oParams.Add(":pIDCAUSALE_VEN", oRSVendita.Fields("IDCAUSALE_VEN").Value)
          oParams.Add(":pDATA_VEN", oRSVendita.Fields("DATA_VEN").Value)
          oParams.Add(":pIDMOV", oRSVendita.Fields("IDMOV").Value)
          oParams.Add(":pIDCAUSALE", oRSVendita.Fields("IDCAUSALE").Value)
          oParams.Add(":pTIPO", oRSVendita.Fields("TIPO").Value)
          oParams.Add(":pIDMOV_ORG", oRSVendita.Fields("IDMOV_ORG").Value)
          oParams.Add(":pIDVEND_ORG", oRSVendita.Fields("IDVEND_ORG").Value)
          oParams.Add(":pIDCOSTO", oRSVendita.Fields("IDCOSTO").Value)
          oParams.Add(":pCOSTO_LORDO", oRSVendita.Fields("COSTO_LORDO").Value)
          oParams.Add(":pCOSTO_NETTO", oRSVendita.Fields("COSTO_NETTO").Value)
          oParams.Add(":pTOT_LORDO", oRSVendita.Fields("TOT_LORDO").Value)
          oParams.Add(":pTOT_NETTO", oRSVendita.Fields("TOT_NETTO").Value)
          oParams.Add(":pTOT_LORDO_SCONTATO", oRSVendita.Fields("TOT_LORDO_SCONTATO").Value)
          oParams.Add(":pTOT_NETTO_SCONTATO", oRSVendita.Fields("TOT_NETTO_SCONTATO").Value)
          oParams.Add(":pPRC_SCONTO1", oRSVendita.Fields("PRC_SCONTO1").Value)
          oParams.Add(":pPRC_SCONTO2", oRSVendita.Fields("PRC_SCONTO2").Value)

          oConnection.ExecuteNonQuery(sbSQL.ToString(), oParams, False)

          oRSVendita.MoveNext()
        Loop

        oRSVenditaScaricata.MoveNext()
      Loop

      oRSVenditaScaricata.Close()
    Catch ex As Exception

    End Try
  End Function

  ''' <summary>
  ''' Closes the run. Without Abort it sets STATO 1 on the header and commits. With Abort it deletes
  ''' detail, article, ROOT and header rows in that order, children before header, with a commit
  ''' after each delete. An error partway leaves the earlier deletes committed and is swallowed.
  ''' </summary>
  Public Sub CloseScaricoVendite(Optional Abort As Boolean = False)
    Dim sSQL As String = ""

    Try
      If Not Abort Then
        sSQL = "update SCARICO_VENDITE"
        sSQL = sSQL & " set"
        sSQL = sSQL & " STATO = 1"
        sSQL = sSQL & " where"
        sSQL = sSQL & " IDSCARICO = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("COMMIT", False)
      Else
        sSQL = "delete from scarico_vendite_dettaglio where idscarico = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("COMMIT", False)

        sSQL = "delete from scarico_vendite_articoli where idscarico = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("COMMIT", False)

        sSQL = "delete from scarico_vendite_root where idscarico = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("COMMIT", False)

        sSQL = "delete from scarico_vendite where idscarico = " & Me.IdScarico.ToString()

        oConnection.ExecuteNonQuery(sSQL, False)

        oConnection.ExecuteNonQuery("COMMIT", False)
      End If
    Catch ex As Exception

    End Try
  End Sub

End Class
End Namespace
