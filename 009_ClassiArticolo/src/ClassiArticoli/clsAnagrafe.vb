' Loads, holds and saves one row of the anagrafica table, and reads rows of tipo_anagrafica, all
' through a Priradex IConnection. clsAnagrafica fills its fields from a query by id or from a
' recordset the caller passes in. It builds the related lookup objects (currency, VAT, payment
' terms, stock and price-list types, category) from the foreign-key columns. Save then writes the
' fields back as one insert or update inside a transaction. clsTipoAnagrafica keeps every type it
' loads in a shared collection keyed by type code, so later constructions of the same code copy
' the stored values and do not query again.
Imports System.Net.Mail
Imports Priradex.Data

Namespace ClassiArticoli
<Serializable()> _
Public Class clsAnagrafica

    ''' <summary>
    ''' Shared with every lookup object this record builds; assigning it through the Connection
    ''' property also opens it.
    ''' </summary>
    Private oConnection As IConnection

    ''' <summary>
    ''' Zero means the record has no row yet: Save treats 0 as an insert and replaces it with the
    ''' key the insert returns.
    ''' </summary>
    Private nIdAnagrafica As Long = 0
    Private nIdAnagraficaSuperiore As Long = 0
    ''' <summary>
    ''' The category is the only way to reach the record type; TipoAnagrafica below reads it from
    ''' here and gives Nothing when this is Nothing.
    ''' </summary>
    Private oCategoriaAnagrafica As clsCategoriaAnagrafica = Nothing

    Private dDataIns As Date = Nothing
    Private dDataAgg As Date = Nothing

    Private cDescr As String = ""
    Private cRagSoc As String = ""
    Private cNome As String = ""
    Private cCognome As String = ""

    Private oValuta As clsValuta
    Private oIva As clsIVA

    Private cIndirizzo As String = ""
    Private cLocalita As String = ""
    Private cCap As String = ""
    Private cProv As String = ""
    Private cIdNaz As String = ""
    Private cCivico As String = ""
    Private cPartitaIVA As String = ""
    Private cCodFisc As String = ""
    Private cTelefono As String = ""
    Private cCellulare As String = ""
    Private cFax As String = ""
    ''' <summary>
    ''' Built while loading, and rebuilt in Clone, with a display name taken from the record's
    ''' names. It stays Nothing when the column is null or the address cannot be parsed.
    ''' </summary>
    Private oEmail As MailAddress
    Private cNote As String = ""
    Private nFido As Decimal = 0
    Private oModPag As clsModPag = Nothing
    Private oCondPag As clsCondPag = Nothing

    ''' <summary>
    ''' Save fills this with type id 0 when it is still Nothing, so an insert or update always has a
    ''' stock type.
    ''' </summary>
    Private oTipoGiacenza As clsTipoGiacenza
    Private oTipoListino As clsTipoListino

    ''' <summary>
    ''' With a null connection nothing is loaded: only the id is stored and every other field keeps
    ''' its default. Clone relies on this to get an empty instance without running a query.
    ''' </summary>
    Public Sub New(ByVal IdAnagrafica As Long, ByVal Connection As IConnection)
        nIdAnagrafica = IdAnagrafica
        Me.Connection = Connection

        If Me.Connection IsNot Nothing Then
            InitAnagrafica()
        End If
    End Sub

    ''' <summary>
    ''' Fills the record from the current row of a recordset the caller already holds, so no query
    ''' runs. The id argument is stored as given and is not checked against the row. The recordset
    ''' is left open for the caller, so a loop can build one object per row and then call MoveNext.
    ''' </summary>
    Public Sub New(ByVal IdAnagrafica As Long, ByVal Connection As IConnection, ByVal oRS As IRecordSet)
        nIdAnagrafica = IdAnagrafica
        Me.Connection = Connection
        InitAnagrafica(oRS)
    End Sub

    ''' <summary>
    ''' The setter opens any connection that is not already open. Passing a connection into a
    ''' constructor therefore opens it as a side effect.
    ''' </summary>
    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(value As IConnection)
            oConnection = value
            If oConnection IsNot Nothing AndAlso oConnection.State <> ConnectionState.Open Then oConnection.Open()
        End Set
    End Property

    Public ReadOnly Property IdAnagrafica() As Long
        Get
            Return nIdAnagrafica
        End Get
    End Property

    ''' <summary>
    ''' Reads columns by name from the row and skips null ones, so a null column leaves the field at
    ''' its initial value. Each non-null foreign key builds a lookup object on the same connection.
    ''' A bad conversion in CLng, CDate or CDec throws out of this method.
    ''' </summary>
    Private Sub InitAnagrafica(Optional ByVal oRSParam As IRecordSet = Nothing)
        Try

            ' The id is a Long, so the text built here holds only digits and an optional minus
            ' sign.
            Dim cSQL As String = "select * from anagrafica where idanagrafica = " & IdAnagrafica.ToString()

            Dim oRS As IRecordSet = Nothing
            ' A supplied recordset takes priority and the query is not run. Only a recordset
            ' opened here is closed at the end.
            If oRSParam IsNot Nothing Then
                oRS = oRSParam
            Else
                oRS = Connection.ExecuteQuery(cSQL)
            End If
            ' On EOF every field keeps its default: empty strings, 0, Nothing, and Date.MinValue
            ' for the dates. A read below that throws goes on to the caller.
            If Not oRS.EOF Then

                ' The parent record id stays 0 when the column is null.
                If Not oRS.Fields("idanagrafica_superiore").IsNull Then
                    nIdAnagraficaSuperiore = CLng(oRS.Fields("idanagrafica_superiore").Value)
                End If

                If Not oRS.Fields("data_ins").IsNull Then
                    dDataIns = CDate(oRS.Fields("data_ins").Value)
                End If
                If Not oRS.Fields("data_agg").IsNull Then
                    dDataAgg = CDate(oRS.Fields("data_agg").Value)
                End If

                If Not oRS.Fields("descr").IsNull Then
                    cDescr = oRS.Fields("descr").Value.ToString()
                End If
                If Not oRS.Fields("rag_soc").IsNull Then
                    cRagSoc = oRS.Fields("rag_soc").Value.ToString()
                End If
                If Not oRS.Fields("nome").IsNull Then
                    cNome = oRS.Fields("nome").Value.ToString()
                End If
                If Not oRS.Fields("cognome").IsNull Then
                    cCognome = oRS.Fields("cognome").Value.ToString()
                End If

                ' The currency key is a string, unlike the other foreign keys, which are converted
                ' to Long.
                If Not oRS.Fields("idvaluta").IsNull Then
                    oValuta = New clsValuta(oRS.Fields("idvaluta").Value.ToString, Connection)
                End If
                If Not oRS.Fields("idiva").IsNull Then
                    oIva = New clsIVA(CLng(oRS.Fields("idiva").Value), Connection, False)
                End If

                If Not oRS.Fields("indirizzo").IsNull Then
                    cIndirizzo = oRS.Fields("indirizzo").Value.ToString()
                End If
                If Not oRS.Fields("localita").IsNull Then
                    cLocalita = oRS.Fields("localita").Value.ToString()
                End If
                If Not oRS.Fields("cap").IsNull Then
                    cCap = oRS.Fields("cap").Value.ToString()
                End If
                If Not oRS.Fields("prov").IsNull Then
                    cProv = oRS.Fields("prov").Value.ToString()
                End If
                If Not oRS.Fields("idnaz").IsNull Then
                    cIdNaz = oRS.Fields("idnaz").Value.ToString()
                End If
                If Not oRS.Fields("civico").IsNull Then
                    cCivico = oRS.Fields("civico").Value.ToString()
                End If
                If Not oRS.Fields("partita_iva").IsNull Then
                    cPartitaIVA = oRS.Fields("partita_iva").Value.ToString()
                End If
                If Not oRS.Fields("cod_fisc").IsNull Then
                    cCodFisc = oRS.Fields("cod_fisc").Value.ToString()
                End If
                If Not oRS.Fields("telefono").IsNull Then
                    cTelefono = oRS.Fields("telefono").Value.ToString()
                End If
                If Not oRS.Fields("cellulare").IsNull Then
                    cCellulare = oRS.Fields("cellulare").Value.ToString()
                End If
                If Not oRS.Fields("fax").IsNull Then
                    cFax = oRS.Fields("fax").Value.ToString()
                End If
                ' Must run after rag_soc, nome, cognome and descr are read, because the display
                ' name is chosen from them. MailAddress throws on an address it cannot parse; the
                ' empty Catch leaves oEmail as Nothing and the rest of the load goes on.
                Try
                    If Not oRS.Fields("email").IsNull Then
                        ' The display name is chosen in this order: the trimmed rag_soc, then the
                        ' name and surname, then descr, then no display name at all.
                        If cRagSoc.Trim() <> "" Then
                            oEmail = New MailAddress(oRS.Fields("email").Value.ToString(), cRagSoc.Trim())
                        ElseIf (cNome.Trim() & cCognome.Trim()).Trim() <> "" Then
                            oEmail = New MailAddress(oRS.Fields("email").Value.ToString(), cNome.Trim() & " " & cCognome.Trim())
                        ElseIf cDescr.Trim() <> "" Then
                            ' descr is used untrimmed here, while the earlier branches trim their
                            ' values.
                            oEmail = New MailAddress(oRS.Fields("email").Value.ToString(), cDescr)
                        Else
                            oEmail = New MailAddress(oRS.Fields("email").Value.ToString())
                        End If
                    End If
                Catch ex As Exception

                End Try

                If Not oRS.Fields("note").IsNull Then
                    cNote = oRS.Fields("note").Value.ToString()
                End If
                If Not oRS.Fields("fido").IsNull Then
                    nFido = CDec(oRS.Fields("fido").Value)
                End If
                ' The clsIVA and clsModPag constructors get a third argument of False; clsCondPag,
                ' clsTipoGiacenza, clsTipoListino and clsCategoriaAnagrafica get none.
                If Not oRS.Fields("idmod_pag").IsNull Then
                    oModPag = New clsModPag(CLng(oRS.Fields("idmod_pag").Value), Connection, False)
                End If
                If Not oRS.Fields("idcond_pag").IsNull Then
                    oCondPag = New clsCondPag(CLng(oRS.Fields("idcond_pag").Value), Connection)
                End If

                If Not oRS.Fields("idtipo_giacenza").IsNull Then
                    oTipoGiacenza = New clsTipoGiacenza(CLng(oRS.Fields("idtipo_giacenza").Value), Connection)
                End If
                If Not oRS.Fields("idtipo_listino").IsNull Then
                    oTipoListino = New clsTipoListino(CLng(oRS.Fields("idtipo_listino").Value), Connection)
                End If

                If Not oRS.Fields("idcategoria").IsNull Then
                    oCategoriaAnagrafica = New clsCategoriaAnagrafica(CLng(oRS.Fields("idcategoria").Value), Connection)
                End If
            End If
            ' Closes only the recordset this method opened, and the rows are already read by this
            ' point. The caller's recordset stays open.
            If oRSParam Is Nothing Then oRS.Close()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Property IdAnagraficaSuperiore() As Long
        Get
            Return nIdAnagraficaSuperiore
        End Get
        Set(value As Long)
            nIdAnagraficaSuperiore = value
        End Set
    End Property

    Public ReadOnly Property DataIns() As Date
        Get
            Return dDataIns
        End Get
    End Property

    Public ReadOnly Property DataAgg() As Date
        Get
            Return dDataAgg
        End Get
    End Property

    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(value As String)
            cDescr = value
        End Set
    End Property

    Public Property RagSoc() As String
        Get
            Return cRagSoc
        End Get
        Set(value As String)
            cRagSoc = value
        End Set
    End Property

    Public ReadOnly Property Nome() As String
        Get
            Return cNome
        End Get
    End Property


    Public ReadOnly Property Cognome() As String
        Get
            Return cCognome
        End Get
    End Property

    Public Property Valuta() As clsValuta
        Get
            Return oValuta
        End Get
        Set(value As clsValuta)
            oValuta = value
        End Set
    End Property

    Public Property Iva() As clsIVA
        Get
            Return oIva
        End Get
        Set(value As clsIVA)
            oIva = value
        End Set
    End Property

    Public Property Indirizzo() As String
        Get
            Return cIndirizzo
        End Get
        Set(value As String)
            cIndirizzo = value
        End Set
    End Property


    Public Property Localita() As String
        Get
            Return cLocalita
        End Get
        Set(value As String)
            cLocalita = value
        End Set
    End Property


    Public Property Cap() As String
        Get
            Return cCap
        End Get
        Set(value As String)
            cCap = value
        End Set
    End Property


    Public Property Prov() As String
        Get
            Return cProv
        End Get
        Set(value As String)
            cProv = value
        End Set
    End Property


    Public Property IdNaz() As String
        Get
            Return cIdNaz
        End Get
        Set(value As String)
            cIdNaz = value
        End Set
    End Property


    Public Property Civico() As String
        Get
            Return cCivico
        End Get
        Set(value As String)
            cCivico = value
        End Set
    End Property


    Public Property PartitaIVA() As String
        Get
            Return cPartitaIVA
        End Get
        Set(value As String)
            cPartitaIVA = value
        End Set
    End Property


    Public Property CodFisc() As String
        Get
            Return cCodFisc
        End Get
        Set(value As String)
            cCodFisc = value
        End Set
    End Property


    Public Property Telefono() As String
        Get
            Return cTelefono
        End Get
        Set(value As String)
            cTelefono = value
        End Set
    End Property


    Public Property Cellulare() As String
        Get
            Return cCellulare
        End Get
        Set(value As String)
            cCellulare = value
        End Set
    End Property


    Public Property Fax() As String
        Get
            Return cFax
        End Get
        Set(value As String)
            cFax = value
        End Set
    End Property


    Public Property Email() As MailAddress
        Get
            Return oEmail
        End Get
        Set(value As MailAddress)
            oEmail = value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return cNote
        End Get
        Set(value As String)
            cNote = value
        End Set
    End Property


    Public Property Fido() As Decimal
        Get
            Return nFido
        End Get
        Set(value As Decimal)
            nFido = value
        End Set
    End Property


    Public Property ModPag() As clsModPag
        Get
            Return oModPag
        End Get
        Set(value As clsModPag)
            oModPag = value
        End Set
    End Property


    Public Property CondPag() As clsCondPag
        Get
            Return oCondPag
        End Get
        Set(value As clsCondPag)
            oCondPag = value
        End Set
    End Property

    Public Property TipoGiacenza() As clsTipoGiacenza
        Get
            Return oTipoGiacenza
        End Get
        Set(value As clsTipoGiacenza)
            oTipoGiacenza = value
        End Set
    End Property

    Public Property TipoListino() As clsTipoListino
        Get
            Return oTipoListino
        End Get
        Set(value As clsTipoListino)
            oTipoListino = value
        End Set
    End Property


    Public Property CategoriaAnagrafica() As clsCategoriaAnagrafica
        Get
            Return Me.oCategoriaAnagrafica
        End Get
        Set(value As clsCategoriaAnagrafica)
            Me.oCategoriaAnagrafica = value
        End Set
    End Property

    ''' <summary>
    ''' Derived value that is never stored: the type comes from the current category. Replacing
    ''' CategoriaAnagrafica changes it at once.
    ''' </summary>
    Public ReadOnly Property TipoAnagrafica() As clsTipoAnagrafica
        Get
            Return If(Me.CategoriaAnagrafica Is Nothing, Nothing, CategoriaAnagrafica.TipoAnagrafica)
        End Get
    End Property


    ''' <summary>
    ''' Builds a copy that does not share the lookup objects: each one that is not Nothing is cloned
    ''' with its own Clone method. Plain values are copied as they are. The connection object itself
    ''' is shared with the original.
    ''' </summary>
    Public Function Clone() As clsAnagrafica
        ' A null connection makes the constructor skip the database, so the copy starts empty and
        ' is filled field by field below.
        Dim oAnagrafica As New clsAnagrafica(0, Nothing)

        ' Assigned to the field, not the property, so the copy does not try to open the connection
        ' again.
        oAnagrafica.oConnection = Me.Connection
        oAnagrafica.nIdAnagrafica = Me.nIdAnagrafica
        oAnagrafica.nIdAnagraficaSuperiore = Me.nIdAnagraficaSuperiore
        oAnagrafica.oCategoriaAnagrafica = If(Me.oCategoriaAnagrafica Is Nothing, Nothing, Me.oCategoriaAnagrafica.Clone)
        oAnagrafica.dDataIns = Me.dDataIns
        oAnagrafica.dDataAgg = Me.dDataAgg

        oAnagrafica.cDescr = Me.cDescr
        oAnagrafica.cRagSoc = Me.cRagSoc
        oAnagrafica.cNome = Me.cNome
        oAnagrafica.cCognome = Me.cCognome

        oAnagrafica.oValuta = If(Me.oValuta Is Nothing, Nothing, Me.oValuta.Clone)
        oAnagrafica.oIva = If(Me.oIva Is Nothing, Nothing, Me.oIva.Clone)

        oAnagrafica.cIndirizzo = Me.cIndirizzo
        oAnagrafica.cLocalita = Me.cLocalita
        oAnagrafica.cCap = Me.cCap
        oAnagrafica.cProv = Me.cProv
        oAnagrafica.cIdNaz = Me.cIdNaz
        oAnagrafica.cCivico = Me.cCivico
        oAnagrafica.cPartitaIVA = Me.cPartitaIVA
        oAnagrafica.cCodFisc = Me.cCodFisc
        oAnagrafica.cTelefono = Me.cTelefono
        oAnagrafica.cCellulare = Me.cCellulare
        oAnagrafica.cFax = Me.cFax

        ' The address is rebuilt from Address, and the display name is chosen again from the
        ' copied names in the same order the loader uses. If no address was set, or the rebuild
        ' throws, the copy has no email.
        oAnagrafica.oEmail = Nothing
        Try
            If Me.oEmail IsNot Nothing Then
                If oAnagrafica.cRagSoc.Trim() <> "" Then
                    oAnagrafica.oEmail = New MailAddress(Me.oEmail.Address.ToString(), oAnagrafica.cRagSoc.Trim())
                ElseIf (oAnagrafica.cNome.Trim() & oAnagrafica.cCognome.Trim()).Trim() <> "" Then
                    oAnagrafica.oEmail = New MailAddress(Me.oEmail.Address.ToString(), oAnagrafica.cNome.Trim() & " " & oAnagrafica.cCognome.Trim())
                ElseIf oAnagrafica.cDescr.Trim() <> "" Then
                    oAnagrafica.oEmail = New MailAddress(Me.oEmail.Address.ToString(), oAnagrafica.cDescr)
                Else
                    oAnagrafica.oEmail = New MailAddress(Me.oEmail.Address.ToString())
                End If
            End If
        Catch ex As Exception

        End Try

        oAnagrafica.cNote = Me.cNote
        oAnagrafica.nFido = Me.nFido

        oAnagrafica.oModPag = If(Me.oModPag Is Nothing, Nothing, Me.oModPag.Clone)
        oAnagrafica.oCondPag = If(Me.oCondPag Is Nothing, Nothing, Me.oCondPag.Clone)
        oAnagrafica.oTipoGiacenza = If(Me.oTipoGiacenza Is Nothing, Nothing, Me.oTipoGiacenza.Clone)
        oAnagrafica.oTipoListino = If(Me.oTipoListino Is Nothing, Nothing, Me.oTipoListino.Clone)

        Return oAnagrafica
    End Function

    ''' <summary>
    ''' Returns the record id after a successful insert or update, and 0 when the write fails and is
    ''' rolled back. Missing lookups are filled with defaults first, and those defaults stay on this
    ''' object even when the write fails.
    ''' </summary>
    Public Function Save() As Long
        Dim bNew As Boolean = False

        Dim cSQL As String = ""
        ' A non-zero id is checked against the table. If no row exists with that id the record is
        ' inserted, and the new id comes from the insert rather than the one already set.
        If nIdAnagrafica = 0 Then
            bNew = True
        Else
            ' When this lookup throws, bNew stays False and Save goes on to run an update.
            Try
                cSQL = "select * from anagrafica where idanagrafica = " & nIdAnagrafica.ToString()
                Dim oRS As IRecordSet = Connection.ExecuteQuery(cSQL)
                bNew = oRS.EOF()
                oRS.Close()
            Catch ex As Exception

            End Try
        End If

        ' Any record with no stock type is given type id 0.
        If Me.TipoGiacenza Is Nothing Then
            Me.oTipoGiacenza = New clsTipoGiacenza(0, Me.Connection)
        End If

        ' When any of these six lookups is missing, the record with id 1 is loaded and its ids are
        ' used as defaults. Only the missing lookups are replaced. This runs before the
        ' transaction, so an exception here, such as record 1 lacking one of them, reaches the
        ' caller with nothing written.
        If Me.CategoriaAnagrafica Is Nothing OrElse Me.Valuta Is Nothing OrElse Me.Iva Is Nothing OrElse Me.ModPag Is Nothing OrElse Me.CondPag Is Nothing OrElse Me.TipoListino Is Nothing Then
            ' Record 1 is loaded in full, with all its own lookup objects, even when only one
            ' default is needed.
            Dim oAnagrafica As New clsAnagrafica(1, Me.Connection)
            If Me.CategoriaAnagrafica Is Nothing Then
                Me.oCategoriaAnagrafica = New clsCategoriaAnagrafica(oAnagrafica.CategoriaAnagrafica.IdCategoria, Me.Connection)
            End If
            If Me.Valuta Is Nothing Then
                Me.oValuta = New clsValuta(oAnagrafica.Valuta.IdValuta, oConnection)
            End If
            If Me.Iva Is Nothing Then
                Me.oIva = New clsIVA(oAnagrafica.Iva.IdIva, oConnection, False)
            End If
            If Me.ModPag Is Nothing Then
                Me.oModPag = New clsModPag(oAnagrafica.ModPag.IdModPag, oConnection, False)
            End If
            If Me.CondPag Is Nothing Then
                Me.oCondPag = New clsCondPag(oAnagrafica.CondPag.IdCondPag, oConnection)
            End If
            If Me.TipoListino Is Nothing Then
                Me.oTipoListino = New clsTipoListino(oAnagrafica.TipoListino.IdTipoListino, Connection)
            End If
        End If

        ' Everything from here runs inside one transaction. Any exception rolls it back and makes
        ' Save return 0 instead of throwing.
        Try
            Connection.BeginTransaction()
            ' The column list and the values list must stay in the same order. Adding a column
            ' means adding it to both. The update branch below sets the same columns by name.
            If bNew Then
                cSQL = "insert into anagrafica"
                cSQL &= " ("
                cSQL &= " descr,"

                cSQL &= " idcategoria,"
                cSQL &= " idstato,"

                cSQL &= " rag_soc,"
                cSQL &= " nome,"
                cSQL &= " cognome,"

                cSQL &= " idvaluta,"
                cSQL &= " idiva,"
                cSQL &= " idmod_pag,"
                cSQL &= " idcond_pag,"
                cSQL &= " partita_iva,"
                cSQL &= " cod_fisc,"

                cSQL &= " idtipo_giacenza,"
                cSQL &= " idtipo_listino,"

                cSQL &= " indirizzo,"
                cSQL &= " civico,"
                cSQL &= " localita,"
                cSQL &= " cap,"
                cSQL &= " prov,"
                cSQL &= " idnaz,"

                cSQL &= " telefono,"
                cSQL &= " fax,"
                cSQL &= " email"

                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                ' Text values are wrapped in single quotes, and each quote inside them is doubled
                ' so it stays part of the literal. For example O'Neil becomes 'O''Neil'.
                cSQL &= " '" & Me.Descr.Replace("'", "''") & "',"
                cSQL &= " " & Me.CategoriaAnagrafica.IdCategoria.ToString() & ","
                ' idstato is written as 0 on every insert, and the update below does the same.
                cSQL &= " 0,"
                ' A non-blank company name clears the person name. A blank one writes nome and
                ' cognome and clears rag_soc. The two are never both stored. Note that cRagSoc
                ' itself is written untrimmed.
                If Me.RagSoc.Trim <> "" Then
                    cSQL &= " '" & cRagSoc.Replace("'", "''") & "',"
                    cSQL &= " null,"
                    cSQL &= " null,"
                Else
                    cSQL &= " null,"
                    cSQL &= " '" & Me.Nome.Replace("'", "''") & "',"
                    cSQL &= " '" & Me.Cognome.Replace("'", "''") & "',"
                End If

                ' The currency id is the only key written as a quoted string; the other ids are
                ' written as bare numbers.
                cSQL &= " '" & Me.Valuta.IdValuta.Replace("'", "''") & "',"
                cSQL &= " " & Me.Iva.IdIva.ToString() & ","
                cSQL &= " " & Me.ModPag.IdModPag.ToString() & ","
                cSQL &= " " & Me.CondPag.IdCondPag.ToString() & ","
                cSQL &= " '" & Me.PartitaIVA.Replace("'", "''") & "',"
                cSQL &= " '" & Me.CodFisc.Replace("'", "''") & "',"

                cSQL &= " " & Me.TipoGiacenza.IdTipoGiacenza.ToString() & ","
                cSQL &= " " & Me.TipoListino.IdTipoListino.ToString() & ","

                cSQL &= " '" & Me.Indirizzo.Replace("'", "''") & "',"
                cSQL &= " '" & Me.Civico.Replace("'", "''") & "',"
                cSQL &= " '" & Me.Localita.Replace("'", "''") & "',"
                cSQL &= " '" & Me.Cap.Replace("'", "''") & "',"
                cSQL &= " '" & Me.Prov.Replace("'", "''") & "',"
                cSQL &= " '" & Me.IdNaz.Replace("'", "''") & "',"

                cSQL &= " '" & Me.Telefono.Replace("'", "''") & "',"
                cSQL &= " '" & Me.Fax.Replace("'", "''") & "',"
                ' An object with no email writes SQL null, not an empty string.
                If Me.Email IsNot Nothing Then
                    cSQL &= " '" & Me.Email.Address.Replace("'", "''") & "'"
                Else
                    cSQL &= " null"
                End If

                cSQL &= " )"
                ' This overload gets the key column name. Its return value is converted to a Long
                ' and becomes this record's id, which Save then returns.
                nIdAnagrafica = Convert.ToInt64(oConnection.ExecuteNonQuery(cSQL, "IDANAGRAFICA", False))
            Else
                ' Rewrites every column the insert sets, for the row with the current id.
                cSQL = "update anagrafica"
                cSQL &= " set"
                cSQL &= " descr = '" & Me.Descr.Replace("'", "''") & "',"

                cSQL &= " idcategoria = " & Me.CategoriaAnagrafica.IdCategoria.ToString() & ","
                cSQL &= " idstato = 0,"

                ' Same rule as the insert: exactly one of rag_soc or the nome/cognome pair is
                ' stored, and the other is set to null.
                If Me.RagSoc.Trim <> "" Then
                    cSQL &= " rag_soc = '" & cRagSoc.Replace("'", "''") & "',"
                    cSQL &= " nome = null,"
                    cSQL &= " cognome = null,"
                Else
                    cSQL &= " rag_soc = null,"
                    cSQL &= " nome = '" & Me.Nome.Replace("'", "''") & "',"
                    cSQL &= " cognome = '" & Me.Cognome.Replace("'", "''") & "',"
                End If

                cSQL &= " idvaluta = '" & Me.Valuta.IdValuta.Replace("'", "''") & "',"
                cSQL &= " idiva = " & Me.Iva.IdIva.ToString() & ","
                cSQL &= " idmod_pag = " & Me.ModPag.IdModPag.ToString() & ","
                cSQL &= " idcond_pag = " & Me.CondPag.IdCondPag.ToString() & ","

                cSQL &= " partita_iva = '" & Me.PartitaIVA.Replace("'", "''") & "',"
                cSQL &= " cod_fisc = '" & Me.CodFisc.Replace("'", "''") & "',"

                cSQL &= " idtipo_giacenza = " & Me.TipoGiacenza.IdTipoGiacenza.ToString() & ","
                cSQL &= " idtipo_listino = " & Me.TipoListino.IdTipoListino.ToString() & ","

                cSQL &= " indirizzo = '" & Me.Indirizzo.Replace("'", "''") & "',"
                cSQL &= " civico = '" & Me.Civico.Replace("'", "''") & "',"
                cSQL &= " localita = '" & Me.Localita.Replace("'", "''") & "',"
                cSQL &= " cap = '" & Me.Cap.Replace("'", "''") & "',"
                cSQL &= " prov = '" & Me.Prov.Replace("'", "''") & "',"
                cSQL &= " idnaz = '" & Me.IdNaz.Replace("'", "''") & "',"

                cSQL &= " telefono = '" & Me.Telefono.Replace("'", "''") & "',"
                cSQL &= " fax = '" & Me.Fax.Replace("'", "''") & "',"
                If Me.Email IsNot Nothing Then
                    cSQL &= " email = '" & Me.Email.Address.Replace("'", "''") & "'"
                Else
                    cSQL &= " email = null"
                End If

                ' A stale id matches no row here. The update then changes nothing and Save still
                ' returns the id.
                cSQL &= " where idanagrafica = " & nIdAnagrafica.ToString()
                Connection.ExecuteNonQuery(cSQL, False)

            End If
            Connection.EndTransaction()
            Return nIdAnagrafica
        Catch ex As Exception
            Connection.RollBack()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns one fully loaded record for each row with idtipo_giacenza = 1. Keys are 1, 2, 3… in
    ''' ascending id order. Each entry runs its own query through the normal constructor.
    ''' </summary>
    Public Shared Function GetListaAnagraficheGiacenza(ByVal Connection As Priradex.Data.IConnection) As SortedList
        Dim res As New SortedList
        Try
            ' The stock type id 1 is fixed in the query text.
            Dim cSQL As String = "SELECT IDANAGRAFICA FROM ANAGRAFICA WHERE IDTIPO_GIACENZA = 1 ORDER BY IDANAGRAFICA"
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)

            While Not rs.EOF
                ' The key is the list size plus one, so keys are consecutive from 1 and never
                ' collide. For example, the third row read gets key 3.
                res.Add(res.Count + 1, New clsAnagrafica(CLng(rs.Fields("idanagrafica").Value), Connection))
                rs.MoveNext()
            End While

            rs.Close()
        Catch ex As Exception

        End Try
        ' On an error the entries collected so far are returned, and the error is not raised.
        Return res
    End Function

    ''' <summary>
    ''' True when the id has at least one row in anagrafica_is_filiale. The result is False both
    ''' when it has none and when the query fails.
    ''' </summary>
    Public Shared Function CheckIdAnagraficaIsFiliale(ByVal IdAnagrafica As Long, ByVal Connection As Priradex.Data.IConnection) As Boolean
        Dim res As Boolean = False
        Try
            ' The id is passed as a bound parameter named :pIDANAGRAFICA rather than joined into
            ' the text.
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDANAGRAFICA FROM ANAGRAFICA_IS_FILIALE WHERE IDANAGRAFICA = :pIDANAGRAFICA", New clsParameters(":pIDANAGRAFICA", IdAnagrafica))

            res = Not rs.EOF

            rs.Close()
        Catch ex As Exception

        End Try
        Return res
    End Function

End Class


''' <summary>
''' A record type read from tipo_anagrafica by its string code. Instances are shared through
''' clsSingletonCollection under the key "TIPO_ANAGRAFICA" plus the code.
''' </summary>
Public Class clsTipoAnagrafica

    Private oConnection As IConnection

    Private cTipo As String = ""

    Private cDescr As String = ""
    ''' <summary>
    ''' True only when the row's flag_nome_cognome column equals 1.
    ''' </summary>
    Private lFlagNomeCognome As Boolean = False
    Private cDescrRagioneSociale As String = ""

    ''' <summary>
    ''' The shared collection is checked first. On a hit, the stored instance's values and
    ''' connection are copied into this new instance. On a miss, the row is loaded and this instance
    ''' is stored for later lookups.
    ''' </summary>
    Public Sub New(ByVal Tipo As String, ByVal Connection As IConnection)
        Dim oObj As clsTipoAnagrafica = Nothing
        Try
            ' A lookup that throws is treated the same as a miss.
            oObj = CType(clsSingletonCollection.Objects("TIPO_ANAGRAFICA", Tipo), clsTipoAnagrafica)
        Catch ex As Exception

        End Try
        ' The instance is stored even when nothing was loaded, for example with a null connection
        ' or a missing row. Later constructions of that code then copy its blank values.
        If oObj Is Nothing Then
            cTipo = Tipo
            Me.Connection = Connection
            If Me.Connection IsNot Nothing Then
                InitTipoAnagrafica()
            End If
            ' The key uses cTipo after the load, which sets it from the row's tipo column.
            clsSingletonCollection.Objects("TIPO_ANAGRAFICA", cTipo) = Me
        Else
            ' Copies the values rather than returning the stored instance, so each caller gets its
            ' own object.
            cTipo = oObj.Tipo
            Me.Connection = oObj.Connection
            cDescr = oObj.cDescr
            lFlagNomeCognome = oObj.lFlagNomeCognome
            cDescrRagioneSociale = oObj.cDescrRagioneSociale
        End If
    End Sub

    ''' <summary>
    ''' Opens the connection if it is closed, then reads the row for the current code. Any exception
    ''' is swallowed, and the fields not yet set keep their empty defaults.
    ''' </summary>
    Private Sub InitTipoAnagrafica()
        Try

            ' Single quotes in the code are doubled so the code stays one literal inside the SQL.
            Dim cSQL As String = "select * from tipo_anagrafica where tipo = '" & Tipo.Replace("'", "''") & "'"

            Dim oRS As IRecordSet = Nothing
            If Connection IsNot Nothing AndAlso Connection.State <> ConnectionState.Open Then Connection.Open()
            If Connection IsNot Nothing AndAlso Connection.State = ConnectionState.Open Then
                oRS = Connection.ExecuteQuery(cSQL)
                If Not oRS.EOF Then
                    cTipo = oRS.Fields("tipo").Value.ToString()
                    cDescr = oRS.Fields("descr").Value.ToString()
                    lFlagNomeCognome = (oRS.Fields("flag_nome_cognome").Value = 1)
                    cDescrRagioneSociale = oRS.Fields("descr_ragione_sociale").Value.ToString()
                End If
                oRS.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The constructor with a null connection copies values from the shared collection, or on a
    ''' miss stores the new instance without loading anything. The assignments below then overwrite
    ''' all its fields with this instance's values.
    ''' </summary>
    Public Function Clone() As clsTipoAnagrafica
        Dim oTipoAnagrafica As clsTipoAnagrafica = New clsTipoAnagrafica(Me.Tipo, Nothing)
        oTipoAnagrafica.oConnection = Me.oConnection
        oTipoAnagrafica.cTipo = Me.cTipo
        oTipoAnagrafica.cDescr = Me.cDescr
        oTipoAnagrafica.lFlagNomeCognome = Me.lFlagNomeCognome
        oTipoAnagrafica.cDescrRagioneSociale = Me.cDescrRagioneSociale
        Return oTipoAnagrafica
    End Function


    ''' <summary>
    ''' Private, and unlike clsAnagrafica.Connection it does not open the connection on assignment.
    ''' InitTipoAnagrafica opens it when it needs to.
    ''' </summary>
    Private Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(value As IConnection)
            oConnection = value
        End Set
    End Property

    Public ReadOnly Property Tipo() As String
        Get
            Return cTipo
        End Get
    End Property

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    Public ReadOnly Property FlagNomeCognome() As Boolean
        Get
            Return lFlagNomeCognome
        End Get
    End Property

    Public ReadOnly Property DescrRagioneSociale() As String
        Get
            Return cDescrRagioneSociale
        End Get
    End Property

End Class

End Namespace
