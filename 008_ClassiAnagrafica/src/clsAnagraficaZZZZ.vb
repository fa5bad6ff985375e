' Holds one record of the anagrafica table: text fields, a state id and lookup objects built from
' the record's foreign-key ids. InitAnagrafica loads it. It needs Connection and IdAnagrafica to
' be set first. It opens the connection if needed, selects the row by id and copies each non-null
' column through the property setters. Each lookup object is built from its id and the same
' Connection, so building one may run its own query on that connection. TipoAnagrafica is not
' stored; it is read from the category object.
Imports Priradex.Data

Public Class clsAnagraficaZZZZ

    ''' <summary>
    ''' Connection shared by this object and by every lookup object that InitAnagrafica builds; if
    ''' it is Nothing, loading does nothing.
    ''' </summary>
    Private oConnection As IConnection = Nothing

    'mapping def classe modello Anagrafica in DB 
    Private nIdAnagrafica As Long = 0
    Private cDescr As String = ""
    ''' <summary>
    ''' Category object; TipoAnagrafica is read from it, so its type stays Nothing until a row is
    ''' loaded or the category is set.
    ''' </summary>
    Private oCategoriaAnagrafica As ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica = Nothing
    ''' <summary>
    ''' State id, filled from idstato without the null check the text columns get.
    ''' </summary>
    Private nIdStato As Long = 0
    Private cRagSoc As String = ""
    Private cPartitaIva As String = ""
    Private cNome As String = ""
    Private cCognome As String = ""
    Private cCodFisc As String = ""
    Private cIndirizzo As String = ""
    Private cCivico As String = ""
    Private cLocalita As String = ""
    Private cCap As String = ""
    Private cProv As String = ""
    Private cIdNaz As String = ""
    Private cTelefono As String = ""
    Private cCellulare As String = ""
    Private cFax As String = ""
    Private cEmail As String = ""
    ''' <summary>
    ''' Lookup objects stay Nothing on a fresh instance when their id column is null, because each
    ''' is built only for a non-null id.
    ''' </summary>
    Private oValuta As ClassiArticolo.ClassiArticoli.clsValuta = Nothing
    Private oIva As ClassiArticolo.ClassiArticoli.clsIVA = Nothing
    Private oModPag As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
    Private oCondPag As ClassiArticolo.ClassiArticoli.clsCondPag = Nothing
    Private oTipoGiacenza As ClassiArticolo.ClassiArticoli.clsTipoGiacenza = Nothing
    Private oTipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino = Nothing
    ''' <summary>
    ''' Parent record, held as clsAnagrafica rather than as this class.
    ''' </summary>
    Private oAnagraficaSuperiore As ClassiArticolo.ClassiArticoli.clsAnagrafica = Nothing

    ''' <summary>
    ''' Fills the properties from the row whose idanagrafica equals IdAnagrafica. An exception goes
    ''' on to the caller; if a step fails part way, the properties set before it keep their new
    ''' values and the rest keep their defaults.
    ''' </summary>
    Private Sub InitAnagrafica()
        Dim Cmd As String = ""
        Dim oRs As IRecordSet

        Try

            ' The connection is opened only when its state is not already Open; a Nothing
            ' connection skips this block and the next, so the call returns without changing
            ' anything.
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
            End If

            ' The state is checked again after Open, so the row is read only if the connection is
            ' actually open at this point.
            If Not Connection Is Nothing Then
                If Connection.State = ConnectionState.Open Then
                    ' The id is formatted into the text; for example, IdAnagrafica 42 gives
                    ' "select * from anagrafica where idanagrafica = 42".
                    Cmd = "select * from anagrafica where idanagrafica = " & IdAnagrafica.ToString
                    oRs = Connection.ExecuteQuery(Cmd)
                    ' EOF means no row has this id; every property keeps its current value and the
                    ' recordset is still closed below.
                    If Not oRs.EOF Then
                        ' A null column leaves the property unchanged (an empty string on a fresh
                        ' object) instead of overwriting it.
                        If Not oRs.Fields("descr").IsNull Then Descrizione = oRs.Fields("descr").Value.ToString

                        ' The category is built on every loaded row, without a null check on
                        ' idcategoria, and replaces any earlier category object.
                        CategoriaAnagrafica = New ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica(oRs.Fields("idcategoria").Value, Connection)

                        ' The raw Value is assigned to a Long property, so it relies on implicit
                        ' conversion.
                        IdStato = oRs.Fields("idstato").Value

                        If Not oRs.Fields("rag_soc").IsNull Then RagioneSociale = oRs.Fields("rag_soc").Value.ToString
                        If Not oRs.Fields("nome").IsNull Then Nome = oRs.Fields("nome").Value.ToString
                        If Not oRs.Fields("cognome").IsNull Then Cognome = oRs.Fields("cognome").Value.ToString
                        If Not oRs.Fields("partita_iva").IsNull Then PartitaIva = oRs.Fields("partita_iva").Value.ToString
                        If Not oRs.Fields("cod_fisc").IsNull Then CodiceFiscale = oRs.Fields("cod_fisc").Value.ToString
                        If Not oRs.Fields("indirizzo").IsNull Then Indirizzo = oRs.Fields("indirizzo").Value.ToString
                        If Not oRs.Fields("civico").IsNull Then Civico = oRs.Fields("civico").Value.ToString
                        If Not oRs.Fields("localita").IsNull Then Localita = oRs.Fields("localita").Value.ToString
                        If Not oRs.Fields("cap").IsNull Then Cap = oRs.Fields("cap").Value.ToString
                        If Not oRs.Fields("prov").IsNull Then Provincia = oRs.Fields("prov").Value.ToString
                        If Not oRs.Fields("idnaz").IsNull Then IdNazione = oRs.Fields("idnaz").Value.ToString
                        If Not oRs.Fields("telefono").IsNull Then Telefono = oRs.Fields("telefono").Value.ToString
                        If Not oRs.Fields("fax").IsNull Then Fax = oRs.Fields("fax").Value.ToString
                        If Not oRs.Fields("email").IsNull Then Email = oRs.Fields("email").Value.ToString


                        If Not oRs.Fields("cellulare").IsNull Then Cellulare = oRs.Fields("cellulare").Value.ToString

                        ' Each lookup object is rebuilt from its id and the shared Connection; a
                        ' null id keeps the previous reference.
                        If Not oRs.Fields("idvaluta").IsNull Then Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(oRs.Fields("idvaluta").Value, Connection)
                        If Not oRs.Fields("idiva").IsNull Then Iva = New ClassiArticolo.ClassiArticoli.clsIVA(oRs.Fields("idiva").Value, Connection, False)
                        If Not oRs.Fields("idmod_pag").IsNull Then ModPag = New ClassiArticolo.ClassiArticoli.clsModPag(oRs.Fields("idmod_pag").Value, Connection, False)
                        If Not oRs.Fields("idcond_pag").IsNull Then CondPag = New ClassiArticolo.ClassiArticoli.clsCondPag(oRs.Fields("idcond_pag").Value, Connection)
                        If Not oRs.Fields("idtipo_giacenza").IsNull Then TipoGiacenza = New ClassiArticolo.ClassiArticoli.clsTipoGiacenza(oRs.Fields("idtipo_giacenza").Value, Connection)
                        If Not oRs.Fields("idtipo_listino").IsNull Then TipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(oRs.Fields("idtipo_listino").Value, Connection)
                        ' The parent is built from idanagrafica_superiore as a separate
                        ' clsAnagrafica, which gets its own connection argument.
                        If Not oRs.Fields("idanagrafica_superiore").IsNull Then AnagraficaSuperiore = New ClassiArticolo.ClassiArticoli.clsAnagrafica(oRs.Fields("idanagrafica_superiore").Value, Connection)
                    End If
                    ' The recordset is closed whether or not a row was found; the connection is
                    ' left open for the caller and for the lookup objects.
                    oRs.Close()
                End If
            End If

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception and keeps its original stack
            ' trace.
            Throw
        End Try
    End Sub

#Region " PROPERTIES "

    ''' <summary>
    ''' Must be assigned before loading; InitAnagrafica may open it and never closes it.
    ''' </summary>
    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the id does not reload anything; the other properties keep their values until
    ''' InitAnagrafica runs again.
    ''' </summary>
    Public Property IdAnagrafica() As Long
        Get
            Return nIdAnagrafica
        End Get
        Set(ByVal Value As Long)
            nIdAnagrafica = Value
        End Set
    End Property

    Public Property Descrizione() As String
        Get
            Return cDescr
        End Get
        Set(ByVal Value As String)
            cDescr = Value
        End Set
    End Property

    Public Property RagioneSociale() As String
        Get
            Return cRagSoc
        End Get
        Set(ByVal Value As String)
            cRagSoc = Value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return cNome
        End Get
        Set(ByVal Value As String)
            cNome = Value
        End Set
    End Property

    Public Property Cognome() As String
        Get
            Return cCognome
        End Get
        Set(ByVal Value As String)
            cCognome = Value
        End Set
    End Property

    Public Property PartitaIva() As String
        Get
            Return cPartitaIva
        End Get
        Set(ByVal Value As String)
            cPartitaIva = Value
        End Set
    End Property

    Public Property CodiceFiscale() As String
        Get
            Return cCodFisc
        End Get
        Set(ByVal Value As String)
            cCodFisc = Value
        End Set
    End Property

    Public Property Indirizzo() As String
        Get
            Return cIndirizzo
        End Get
        Set(ByVal Value As String)
            cIndirizzo = Value
        End Set
    End Property

    Public Property Civico() As String
        Get
            Return cCivico
        End Get
        Set(ByVal Value As String)
            cCivico = Value
        End Set
    End Property

    Public Property Localita() As String
        Get
            Return cLocalita
        End Get
        Set(ByVal Value As String)
            cLocalita = Value
        End Set
    End Property

    Public Property Cap() As String
        Get
            Return cCap
        End Get
        Set(ByVal Value As String)
            cCap = Value
        End Set
    End Property

    Public Property Provincia() As String
        Get
            Return cProv
        End Get
        Set(ByVal Value As String)
            cProv = Value
        End Set
    End Property

    Public Property IdNazione() As String
        Get
            Return cIdNaz
        End Get
        Set(ByVal Value As String)
            cIdNaz = Value
        End Set
    End Property

    Public Property Telefono() As String
        Get
            Return cTelefono
        End Get
        Set(ByVal Value As String)
            cTelefono = Value
        End Set
    End Property

    Public Property Cellulare() As String
        Get
            Return cCellulare
        End Get
        Set(ByVal Value As String)
            cCellulare = Value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return cFax
        End Get
        Set(ByVal Value As String)
            cFax = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return cEmail
        End Get
        Set(ByVal Value As String)
            cEmail = Value
        End Set
    End Property

    Public Property Valuta() As ClassiArticolo.ClassiArticoli.clsValuta
        Get
            Return oValuta
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsValuta)
            oValuta = Value
        End Set
    End Property

    Public Property Iva() As ClassiArticolo.ClassiArticoli.clsIVA
        Get
            Return oIva
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsIVA)
            oIva = Value
        End Set
    End Property

    Public Property ModPag() As ClassiArticolo.ClassiArticoli.clsModPag
        Get
            Return oModPag
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsModPag)
            oModPag = Value
        End Set
    End Property

    Public Property CondPag() As ClassiArticolo.ClassiArticoli.clsCondPag
        Get
            Return oCondPag
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsCondPag)
            oCondPag = Value
        End Set
    End Property

    Public Property TipoGiacenza() As ClassiArticolo.ClassiArticoli.clsTipoGiacenza
        Get
            Return oTipoGiacenza
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsTipoGiacenza)
            oTipoGiacenza = Value
        End Set
    End Property

    Public Property TipoListino() As ClassiArticolo.ClassiArticoli.clsTipoListino
        Get
            Return oTipoListino
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsTipoListino)
            oTipoListino = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a new category also changes what TipoAnagrafica returns.
    ''' </summary>
    Public Property CategoriaAnagrafica() As ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica
        Get
            Return oCategoriaAnagrafica
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica)
            oCategoriaAnagrafica = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived on every read: Nothing when there is no category, otherwise the category's
    ''' TipoAnagrafica.
    ''' </summary>
    Public ReadOnly Property TipoAnagrafica() As ClassiArticolo.ClassiArticoli.clsTipoAnagrafica
        Get
            If CategoriaAnagrafica Is Nothing Then
                Return Nothing
            Else
                Return CategoriaAnagrafica.TipoAnagrafica
            End If
        End Get
    End Property

    Public Property IdStato() As Long
        Get
            Return nIdStato
        End Get
        Set(ByVal Value As Long)
            nIdStato = Value
        End Set
    End Property

    ''' <summary>
    ''' Parent record; Nothing when idanagrafica_superiore was null or no row was loaded.
    ''' </summary>
    Public Property AnagraficaSuperiore() As ClassiArticolo.ClassiArticoli.clsAnagrafica
        Get
            Return oAnagraficaSuperiore
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsAnagrafica)
            oAnagraficaSuperiore = Value
        End Set
    End Property


#End Region

End Class
