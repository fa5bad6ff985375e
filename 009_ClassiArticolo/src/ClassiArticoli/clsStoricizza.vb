' Moves old operational rows into archive tables inside one database transaction and reports
' progress through events. A cutoff instant selects which documents, movements and related rows
' move; by default it is 23:59 on the day one week before the database server's current date. Some
' staging tables are emptied in full regardless of the cutoff. Storicizza can first refuse to run
' while sales still wait to be discharged. It then runs a fixed chain of copy-then-delete steps,
' each checking that the rows deleted equal the rows copied. Any mismatch or exception rolls the
' whole chain back; otherwise it records the run, commits, and then rebuilds every index owned by
' the connected schema.
Imports Priradex.Data


Namespace ClassiArticoli
''' <summary>
''' Carries the connection and cutoff for one archiving run; callers subscribe to the events below
''' to follow progress, since Storicizza itself only returns a Boolean.
''' </summary>
Public Class clsStoricizza

    ''' <summary>
    ''' Raised once at the start of every Storicizza call, before the optional pending-sales check.
    ''' </summary>
    Public Event StoricizzazioneStarted(ByVal oStoricizza As clsStoricizza)
    ''' <summary>
    ''' Raised once at the end of every Storicizza call, whether it committed, rolled back or was
    ''' blocked by the pending-sales check.
    ''' </summary>
    Public Event StoricizzazioneEnded(ByVal oStoricizza As clsStoricizza)
    ''' <summary>
    ''' Carries exceptions caught during the pending-sales check, the archive transaction or the
    ''' index rebuild; the run itself does not rethrow them.
    ''' </summary>
    Public Event StoricizzazioneError(ByVal oStoricizza As clsStoricizza, ByVal ex As Exception)
    ''' <summary>
    ''' Progress text for a user interface, raised before and after each statement; handlers run
    ''' synchronously, so a slow handler slows the run.
    ''' </summary>
    Public Event StoricizzazioneMessageChanged(ByVal oStoricizza As clsStoricizza, ByVal Message As String)

    ''' <summary>
    ''' Connection shared by every query, the transaction and the index rebuild; this class never
    ''' closes it.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Cutoff instant compared with DATA_INS; left at the DateTime default if InitDataOra cannot
    ''' read the server date.
    ''' </summary>
    Private dDataOra As DateTime = Nothing

    ''' <summary>
    ''' Holds only the blocking message from the pending-sales check; it is reset to empty at the
    ''' start of each run, so it is non-empty only when that check stopped the run.
    ''' </summary>
    Private cMessage As String = ""

    ''' <summary>
    ''' Derives the cutoff from the database clock rather than the local clock, opening the
    ''' connection if needed.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        Me.Connection = Connection
        InitDataOra()
    End Sub

    ''' <summary>
    ''' Uses the caller's cutoff as given and, unlike the other constructor, does not open the
    ''' connection, so the caller must hand over a usable one.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal DataOra As DateTime)
        Me.Connection = Connection
        Me.DataOra = DataOra
    End Sub

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Public Property DataOra() As DateTime
        Get
            Return dDataOra
        End Get
        Set(ByVal Value As DateTime)
            dDataOra = Value
        End Set
    End Property

    ''' <summary>
    ''' Read after Storicizza returns False to tell a pending-sales block apart from a failure,
    ''' which only surfaces through StoricizzazioneError.
    ''' </summary>
    Public ReadOnly Property Message() As String
        Get
            Return cMessage
        End Get
    End Property

    ''' <summary>
    ''' Computes the default cutoff; all errors are swallowed, so on a null connection, a failed
    ''' open or an empty result the cutoff keeps its previous value.
    ''' </summary>
    Private Sub InitDataOra()
        Try
            ' Opens the connection here because the constructor that calls this is the only place
            ' the class opens it.
            If Not Connection Is Nothing AndAlso Connection.State <> ConnectionState.Open Then
                Connection.Open()
            End If
            ' Re-checks the state because Open may fail to leave the connection open, and the
            ' query needs it open.
            If Not Connection Is Nothing AndAlso Connection.State = ConnectionState.Open Then
                ' Oracle-style query on dual: sysdate minus 7 goes back seven days and TRUNC drops
                ' the time of day, leaving midnight of that day.
                Dim Sql As String = "select TRUNC(sysdate-7) as data_ora from dual"
                Dim Rec As IRecordSet = Connection.ExecuteQuery(Sql)
                If Not Rec.EOF Then
                    If Not Rec.Fields("data_ora").IsNull Then
                        dDataOra = CDate(Rec.Fields("data_ora").Value)
                        ' Moves the time to 23:59 so the whole seventh day back is included; if
                        ' the server reads day D at 10:30, sysdate-7 is D-7 at 10:30, TRUNC gives
                        ' D-7 at 00:00, and the cutoff becomes D-7 at 23:59.
                        dDataOra = New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, 23, 59, 0)
                    End If
                End If
                ' Closes the recordset only on the success path; an exception thrown while reading
                ' skips this and is swallowed by the Catch below.
                Rec.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every step matched and the transaction was committed; the index
    ''' rebuild after the commit cannot turn a True back into False.
    ''' </summary>
    Public Function Storicizza(ByVal lCheckScaricoVendite As Boolean) As Boolean
        ' Nothing converts to False for a Boolean, so every path that does not reach the commit
        ' returns False.
        Dim lRet As Boolean = Nothing
        ' Gate flag: once any check fails, every later block is skipped and the transaction is
        ' rolled back instead of committed.
        Dim lChiave As Boolean = True
        cMessage = ""
        RaiseEvent StoricizzazioneStarted(Me)


        ' ********************************************************************************************************************************
        ' VERIFICA PRELIMINARE, SCARICO VENDITE
        ' ********************************************************************************************************************************
        If lCheckScaricoVendite Then
            Try
                RaiseEvent StoricizzazioneMessageChanged(Me, "Verifica scarico giacenze...")
                ' Asks the discharge logic whether any sales are still pending; archiving them
                ' before they are discharged would move rows that discharge still needs.
                Dim lOggettoScaricoVendite As New clsScaricoVendite(Connection, Nothing)
                ' A pending sale blocks the run before any transaction starts, so nothing is
                ' written and only Message explains why.
                If lOggettoScaricoVendite.ExistVenditeDaScaricare = True Then
                    lChiave = False
                    cMessage = "Scaricare gli articoli con giacenza prima di procedere."
                    RaiseEvent StoricizzazioneMessageChanged(Me, cMessage)
                End If
            Catch ex As Exception
                ' A failed check is treated like a blocking one: no transaction is opened and the
                ' error reaches subscribers through the event.
                lChiave = False
                RaiseEvent StoricizzazioneError(Me, ex)
            End Try
        Else
            ' With the check disabled the run proceeds straight to archiving.
            lChiave = True
        End If


        ' ********************************************************************************************************************************
        ' INIZIO DISCARICO ARCHIVI
        ' ********************************************************************************************************************************
        If lChiave Then

            ' This text is raised whenever the run passes the gate, including when the
            ' pending-sales check was skipped.
            RaiseEvent StoricizzazioneMessageChanged(Me, "Nessun articolo da scaricare.")
            Dim Cmd_Temp As String = ""
            Dim Sql As String = ""
            ' Row counts from the last insert and delete; each step compares them to decide
            ' whether the chain may continue.
            Dim nNumRigheInserite As Long = 0
            Dim nNumRigheCancellate As Long = 0

            ' Every step up to the STORICIZZAZIONE row shares this transaction, so a failure in
            ' any of them undoes all earlier steps.
            Connection.BeginTransaction()
            Try
                ' Builds, but does not run, a subquery of the IDs of documents of the listed types
                ' inserted up to the cutoff; later steps embed it as an inline view or an IN list.
                Sql = "  select IDDOC from DOCUMENTI "
                Sql &= " where "
                Sql &= " ("
                Sql &= " IDTIP_DOC = 2 "
                Sql &= " or "
                Sql &= " IDTIP_DOC = 4 "
                Sql &= " or "
                Sql &= " IDTIP_DOC = 18 "
                Sql &= " or "
                Sql &= " IDTIP_DOC = 10 "
                Sql &= " or "
                Sql &= " IDTIP_DOC = 12 "
                Sql &= " )"
                Sql &= " and "
                ' The cutoff is rendered to minute precision as text and parsed back by to_date
                ' with a matching mask; a 23:59 cutoff becomes 23.59, which HH24.MI reads back as
                ' 23:59, and seconds are dropped.
                Sql &= " DATA_INS <= to_date('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"

                ' ********************************************************************************************************************************
                ' PAGAMENTI
                ' ********************************************************************************************************************************
                If lChiave Then

                    ' Payments go first because they reach documents only through SCADENZE; once
                    ' scadenze are deleted, the payments of those documents can no longer be
                    ' found.
                    RaiseEvent StoricizzazioneMessageChanged(Me, "Pagamenti...")
                    Cmd_Temp = "INSERT into STORICO_PAGAMENTI "
                    Cmd_Temp &= " select P.* from PAGAMENTI P, "
                    Cmd_Temp &= " ("
                    ' Joins scadenze to the selected documents to get the scadenza IDs, and then
                    ' payments to those IDs.
                    Cmd_Temp &= "  select S.IDSCAD from SCADENZE S, (" & Sql & " order by iddoc) D"
                    Cmd_Temp &= "  where"
                    Cmd_Temp &= "  S.IDDOC = D.IDDOC"
                    Cmd_Temp &= " ) S"
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " P.IDSCAD = S.IDSCAD"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from PAGAMENTI P "
                    ' Deletes every live payment whose key is anywhere in the archive, not just
                    ' the rows copied above; a key already archived by an earlier run inflates the
                    ' delete count and fails the step.
                    Cmd_Temp &= " where EXISTS (SELECT IDPAG FROM STORICO_PAGAMENTI WHERE IDPAG = P.IDPAG)"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    ' The step passes only when deleted equals copied; for example, 120 copied and
                    ' 120 deleted continues, while 120 copied and 121 deleted skips every later
                    ' block and ends in rollback.
                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzati " & nNumRigheInserite.ToString & " Pagamenti.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Pagamenti.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' SCADENZE
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Scadenze...")
                    Cmd_Temp = "INSERT into STORICO_SCADENZE "
                    ' Runs after payments, because that step needed these rows, and before
                    ' documents, because the subquery reads DOCUMENTI.
                    Cmd_Temp &= " select S.* from SCADENZE S, (" & Sql & " order by iddoc) D"
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " S.IDDOC = D.IDDOC"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    ' Same archive-wide EXISTS rule as payments, keyed on IDSCAD.
                    Cmd_Temp = "DELETE from SCADENZE S WHERE EXISTS (SELECT IDSCAD FROM STORICO_SCADENZE WHERE IDSCAD = S.IDSCAD)"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Scadenze.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Scadenze.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' VENDITE
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Vendite...")
                    Cmd_Temp = "INSERT into STORICO_VENDITE "
                    ' Sales rows are tied to the selected documents by IDDOC and must move while
                    ' those documents still exist in DOCUMENTI.
                    Cmd_Temp &= " select V.* from VENDITE V, (" & Sql & " order by iddoc) D"
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " V.IDDOC = D.IDDOC"

                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)
                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from VENDITE V"
                    Cmd_Temp &= " where "
                    ' Keyed on IDVEND against the whole archive table, so the count check holds
                    ' only if none of these keys were archived before.
                    Cmd_Temp &= " EXISTS (SELECT IDVEND FROM STORICO_VENDITE WHERE IDVEND = V.IDVEND)"

                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)
                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Vendite.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Vendite.")
                    End If


                End If

                ' ********************************************************************************************************************************
                ' SESSIONE MAGA-Mobile DOCUMENTO
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Sessioni Documenti...")
                    Cmd_Temp = "INSERT into STORICO_MM_SESSIONI_DOCUMENTI "
                    ' The document subquery is embedded here without the ordering used in the
                    ' other steps.
                    Cmd_Temp &= " select SD.* from MM_SESSIONI_DOCUMENTI SD, (" & Sql & ") D"
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " SD.IDDOC = D.IDDOC"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from MM_SESSIONI_DOCUMENTI "
                    Cmd_Temp &= " where "
                    ' Unlike the other steps, the delete reuses the document subquery rather than
                    ' checking the archive, so the two counts match when each selected document's
                    ' session rows are copied exactly once.
                    Cmd_Temp &= " IDDOC in (" & Sql & ")"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Sessioni Documenti.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Sessioni Documenti.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' DOCUMENTI
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Documenti...")
                    Cmd_Temp = "INSERT into STORICO_DOCUMENTI "
                    ' Documents move only after every table found through them has moved, because
                    ' all earlier steps select their rows through this table.
                    Cmd_Temp &= " select X.* from DOCUMENTI X, (" & Sql & " order by iddoc) D"
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " X.IDDOC = D.IDDOC"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from DOCUMENTI D"
                    Cmd_Temp &= " where "
                    ' Deleting these rows also empties the document subquery for the rest of the
                    ' run; no later step uses it.
                    Cmd_Temp &= " EXISTS (SELECT IDDOC FROM STORICO_DOCUMENTI WHERE IDDOC = D.IDDOC)"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzati " & nNumRigheInserite.ToString & " Documenti.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Documenti.")
                    End If

                End If


                ' ********************************************************************************************************************************
                ' MOVIMENTI
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Sessioni Movimenti...")
                    Cmd_Temp = "INSERT into STORICO_MOVIMENTI "
                    ' Movements are selected by their own insertion date and the same cutoff, not
                    ' through documents.
                    Cmd_Temp &= " select * from MOVIMENTI "
                    Cmd_Temp &= " where "
                    ' Insert and delete use the same predicate, so their counts match unless rows
                    ' change between the two statements.
                    Cmd_Temp &= " DATA_INS <= to_date('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from MOVIMENTI "
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " DATA_INS <= to_date('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzati " & nNumRigheInserite.ToString & " Movimenti.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Movimenti.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' MOVIMENTI PROVVISORI
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Sessioni Movimenti Provvisori...")
                    Cmd_Temp = "INSERT into STORICO_MOVIMENTI_PROV "
                    Cmd_Temp &= " select * from MOVIMENTI_PROV "
                    Cmd_Temp &= " where "
                    ' Same date rule as MOVIMENTI, applied to the provisional movements table.
                    Cmd_Temp &= " DATA_INS <= to_date('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from MOVIMENTI_PROV "
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " DATA_INS <= to_date('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzati " & nNumRigheInserite.ToString & " Movimenti Provvisori.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Movimenti Provvisori.")
                    End If

                End If


                ' ********************************************************************************************************************************
                ' GIACENZE
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Giacenze...")
                    Cmd_Temp = "INSERT into STORICO_GIACENZE "
                    Cmd_Temp &= " select * from GIACENZE "
                    Cmd_Temp &= " where "
                    ' Stock rows are selected only by IDSTATO = 0, with no date filter, so every
                    ' such row moves whatever the cutoff.
                    Cmd_Temp &= " IDSTATO = 0"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from GIACENZE "
                    Cmd_Temp &= " where "
                    Cmd_Temp &= " IDSTATO = 0"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Giacenze.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Giacenze.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' GIACENZE DETTAGLIO
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Giacenze dettaglio...")
                    Cmd_Temp = "INSERT into STORICO_GIAC_MOV_DET "
                    ' No filter: the whole detail table is copied to the archive and then emptied.
                    Cmd_Temp &= " select * from GIAC_MOV_DET"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from GIAC_MOV_DET "
                    ' Unfiltered delete, so the count matches the insert unless rows appear or
                    ' vanish between the two statements.
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Giacenze Dettagli.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Giacenze.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' GIACENZE TOTALI
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Giacenze totali...")
                    Cmd_Temp = "INSERT into STORICO_GIAC_MOV_TOT "
                    Cmd_Temp &= " select * from GIAC_MOV_TOT"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from GIAC_MOV_TOT "
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " Giacenze Totali.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Giacenze.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' SCARICO VENDITE DETTAGLIO
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Scarico Vendite Dettaglio...")
                    Cmd_Temp = "INSERT into SCARICO_VENDITE_DETTAGLIO_ARK "
                    ' The four discharge tables are emptied in this order: detail, items, root,
                    ' and finally the main list.
                    Cmd_Temp &= " select * from SCARICO_VENDITE_DETTAGLIO"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from SCARICO_VENDITE_DETTAGLIO"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " righe di Scarico Vendite Dettaglio.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Scarico Vendite Dettaglio.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' SCARICO VENDITE ARTICOLI
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Scarico Vendite Articoli...")
                    Cmd_Temp = "INSERT into SCARICO_VENDITE_ARTICOLI_ARK "
                    ' Whole-table copy with no filter, like the detail step.
                    Cmd_Temp &= " select * from SCARICO_VENDITE_ARTICOLI"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from SCARICO_VENDITE_ARTICOLI"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " righe di Scarico Vendite Articoli.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Scarico Vendite Articoli.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' SCARICO VENDITE ROOT
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Scarico Vendite Root...")
                    Cmd_Temp = "INSERT into SCARICO_VENDITE_ROOT_ARK "
                    Cmd_Temp &= " select * from SCARICO_VENDITE_ROOT"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from SCARICO_VENDITE_ROOT"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " righe di Scarico Vendite Root.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Scarico Vendite Root.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' SCARICO VENDITE
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Scarico Vendite Lista di Scarico...")
                    Cmd_Temp = "INSERT into SCARICO_VENDITE_ARK "
                    ' The main discharge list moves last, after the other three discharge tables.
                    Cmd_Temp &= " select * from SCARICO_VENDITE"
                    nNumRigheInserite = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Storicizzati " & nNumRigheInserite.ToString & ". Eliminazione...")
                    Cmd_Temp = "DELETE from SCARICO_VENDITE"
                    nNumRigheCancellate = Connection.ExecuteNonQuery(Cmd_Temp, False)

                    RaiseEvent StoricizzazioneMessageChanged(Me, " Eliminati " & nNumRigheCancellate.ToString)


                    lChiave = nNumRigheInserite = nNumRigheCancellate
                    If lChiave Then
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzate " & nNumRigheInserite.ToString & " righe di carico Vendite Lista di Scarico.")
                    Else
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Errore nella Storicizzazione Lista di Scarico.")
                    End If

                End If

                ' ********************************************************************************************************************************
                ' STORICIZZAZIONE
                ' ********************************************************************************************************************************
                If lChiave Then

                    RaiseEvent StoricizzazioneMessageChanged(Me, "Storicizzazione fino a " & Format(DataOra, "dddd dd MMMM yyyy HH.mm"))
                    ' Records the run with its cutoff and the server's insert time; this insert is
                    ' the only step whose row count is not checked.
                    Cmd_Temp = "INSERT into STORICIZZAZIONE (DATA_ORA, IDPOSTAZIONE, IDOPERATORE, DATA_INS)"
                    Cmd_Temp &= " VALUES"
                    Cmd_Temp &= " ("
                    Cmd_Temp &= " TO_DATE('" & Format(DataOra, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI'),"
                    ' Workstation and operator are both written as 0.
                    Cmd_Temp &= " 0,"
                    Cmd_Temp &= " 0,"
                    Cmd_Temp &= " SYSDATE"
                    Cmd_Temp &= " )"
                    ' An exception here still reaches the outer Catch and rolls back every
                    ' archived step.
                    Connection.ExecuteNonQuery(Cmd_Temp, False)
                End If

                ' ********************************************************************************************************************************
                ' CONFERMA OPERAZIONI
                ' ********************************************************************************************************************************
                If lChiave Then
                    ' Reached with lChiave True only when every checked step matched; otherwise
                    ' the Else undoes all inserts and deletes.
                    RaiseEvent StoricizzazioneMessageChanged(Me, "Conferma Definitiva...")
                    ' Commits the transaction; only after this call returns is the result set to
                    ' True.
                    Connection.EndTransaction()
                    lRet = True
                Else
                    RaiseEvent StoricizzazioneMessageChanged(Me, "Annullo Operazioni...")
                    ' Rollback after a count mismatch; no error event is raised, so the only trace
                    ' is the progress message naming the failed step.
                    Connection.RollBack()
                End If

                ' ********************************************************************************************************************************
                ' INDEXT
                ' ********************************************************************************************************************************
                If lChiave Then
                    Try
                        RaiseEvent StoricizzazioneMessageChanged(Me, "Reindicizzazione archivi...")
                        ' Lists every index owned by the connected schema, ordered by table then
                        ' index name.
                        Sql = "select table_name , index_name from user_indexes order by table_name, index_name"
                        Dim rec As IRecordSet = Connection.ExecuteQuery(Sql)
                        While Not rec.EOF
                            RaiseEvent StoricizzazioneMessageChanged(Me, "Reindicizzazione archivi: " & rec.Fields("TABLE_NAME").Value.ToString() & " " & rec.Fields("INDEX_NAME").Value.ToString())
                            Try
                                ' Rebuilds each index in turn; failures on single indexes are
                                ' ignored so the rest still get rebuilt.
                                Sql = "alter index " & rec.Fields("index_name").Value.ToString & " REBUILD"
                                Connection.ExecuteNonQuery(Sql, False)
                            Catch ex As Exception
                            End Try
                            ' Advancing inside the loop after the inner Try means a failed rebuild
                            ' never stops the walk through the list.
                            rec.MoveNext()
                        End While
                        rec.Close()
                    Catch ex As Exception
                        ' An error while listing indexes is reported, but the run still returns
                        ' True because the data is already committed.
                        RaiseEvent StoricizzazioneError(Me, ex)
                    End Try
                End If

            Catch eRollBack As Exception
                ' Any exception from the transaction steps rolls back all archiving; lRet stays
                ' False unless the commit had already completed.
                Connection.RollBack()
                RaiseEvent StoricizzazioneError(Me, eRollBack)
            End Try

        End If

        ' Raised on every path, after the commit, rollback or pending-sales block.
        RaiseEvent StoricizzazioneEnded(Me)
        ' False means blocked, mismatched or failed; subscribers and Message tell which.
        Return lRet
    End Function

End Class
End Namespace
