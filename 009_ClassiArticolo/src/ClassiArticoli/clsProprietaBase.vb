' Holds one stored property value of an item and regenerates the database views that expose such
' properties for searching. An instance is keyed by a table, the column that links to its owner,
' the owner's id and a property definition. The full constructor reads the row's valore column and
' passes it through the property's data type, so the raw text and the typed value stay paired. The
' shared methods build DDL from the NOMI_PROPRIETA_* metadata. CreateViewProprieta rebuilds the
' pivot views and V_RICERCA_ARTICOLI, then hands the article property column names to
' CheckCreateViewsFiliali and calls CreateViewScontiArticoli, which also syncs the layout tables.
' Statements must run in dependency order because later views select from earlier ones, and
' GetCombinazioniProprietaValori enumerates every combination of predefined values across a set of
' properties.
Imports Evolution.Logs
Imports ClassiInterfaccia.ClassiCampiDinamici
Imports IConnection
Imports System.Text

Namespace ClassiArticoli

    ''' <summary>
    ''' An instance pairs the raw text of one property (cValue) with its typed form (oValue), both
    ''' tied to one row identified by Table, Field, IdLink and the property's IdProprieta. Only the
    ''' StringValue setter refreshes both at once. The shared members below need no instance and
    ''' work only through the Connection passed to them.
    ''' </summary>
    Public Class clsProprietaBase
        Implements iProprietaBase

        ''' <summary>
        ''' Database handle used only by InitValueFromDB; Clone hands the same instance to the copy,
        ''' so original and copy read through one connection.
        ''' </summary>
        Private oConnection As Priradex.Data.IConnection = Nothing
        ''' <summary>
        ''' Name of the table holding the property rows; InitValueFromDB pastes it into its SQL text
        ''' as given.
        ''' </summary>
        Private cTable As String = ""
        ''' <summary>
        ''' Column of Table that holds the owner id; InitValueFromDB compares it with nIdLink.
        ''' </summary>
        Private cField As String = ""
        ''' <summary>
        ''' Owner id matched against Field; it stays 0 until set, and a lookup made then searches
        ''' for owner 0.
        ''' </summary>
        Private nIdLink As Long = 0

        ''' <summary>
        ''' Property definition supplying IdProprieta for the lookup and TipoDato for parsing,
        ''' formatting and default values; every member that touches the value needs it set.
        ''' </summary>
        Private oNomeProprieta As iNomeProprietaBase

        ''' <summary>
        ''' Raw text as read from the valore column or assigned through StringValue; it is the empty
        ''' string, not Nothing, when no row exists.
        ''' </summary>
        Private cValue As String = ""
        ''' <summary>
        ''' Typed counterpart of cValue as produced by TipoDato.CalcValue, or whatever was last
        ''' assigned to Value directly.
        ''' </summary>
        Private oValue As Object = Nothing

        ''' <summary>
        ''' Leaves every field at its default: no connection, empty Table and Field, IdLink 0 and no
        ''' NomeProprieta. Clone uses this constructor and then writes the private fields itself.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Sets the row keys only and touches no database, so StringValue stays empty and Value
        ''' stays Nothing until a caller assigns them.
        ''' </summary>
        Public Sub New(Table As String, Field As String, IdLink As Long, NomeProprieta As iNomeProprietaBase)
            Me.Table = Table
            Me.Field = Field
            Me.IdLink = IdLink
            Me.NomeProprieta = NomeProprieta
        End Sub


        ''' <summary>
        ''' Assigns Connection and every row key before the load, because InitValueFromDB reads all
        ''' of them; calling it any earlier would build the query from empty values.
        ''' </summary>
        Public Sub New(Table As String, Field As String, IdLink As Long, NomeProprieta As iNomeProprietaBase, Connection As Priradex.Data.IConnection)
            Me.Connection = Connection
            Me.Table = Table
            Me.Field = Field
            Me.IdLink = IdLink
            Me.NomeProprieta = NomeProprieta

            ' The Boolean result is discarded here, so callers cannot tell a missing row from a
            ' failed query, except that only the no-row path runs CalcValue on an empty string.
            Me.InitValueFromDB()
        End Sub

        Public Property Connection As Priradex.Data.IConnection Implements iProprietaBase.Connection
            Get
                Connection = oConnection
            End Get
            Set(ByVal value As Priradex.Data.IConnection)
                oConnection = value
            End Set
        End Property

        Public Property IdLink As Long Implements iProprietaBase.IdLink
            Get
                IdLink = nIdLink
            End Get
            Set(ByVal value As Long)
                nIdLink = value
            End Set
        End Property

        Public Property NomeProprieta As iNomeProprietaBase Implements iProprietaBase.NomeProprieta
            Get
                NomeProprieta = oNomeProprieta
            End Get

            Set(ByVal value As iNomeProprietaBase)
                oNomeProprieta = value
            End Set
        End Property

        Public Property Table As String Implements iProprietaBase.Table
            Get
                Table = cTable
            End Get

            Set(ByVal value As String)
                cTable = value
            End Set
        End Property

        Public Property Field As String Implements iProprietaBase.Field
            Get
                Field = cField
            End Get

            Set(ByVal value As String)
                cField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting Value directly leaves cValue untouched, so StringValue and Value can then
        ''' disagree; only the StringValue setter updates both.
        ''' </summary>
        Public Property Value As Object Implements iProprietaBase.Value
            Get
                Value = oValue
            End Get

            Set(ByVal value As Object)
                oValue = value

            End Set
        End Property

        Public Property StringValue As String Implements iProprietaBase.StringValue
            Get
                StringValue = cValue
            End Get
            Set(ByVal value As String)
                cValue = value
                ' Parses the new text through the property's data type, so NomeProprieta and its
                ' TipoDato must be set first; otherwise this line throws after cValue has already
                ' changed.
                Me.Value = Me.NomeProprieta.TipoDato.CalcValue(cValue)
            End Set
        End Property


        ''' <summary>
        ''' Loads the stored text for this object's row and returns True only when a row is found.
        ''' Any exception, for example from an unset Connection or NomeProprieta, is caught and
        ''' turns into False, and oRs.Close is then skipped.
        ''' </summary>
        Private Function InitValueFromDB() As Boolean
            InitValueFromDB = False

            Try
                Dim cSQL As String = ""
                Dim oRs As Priradex.Data.IRecordSet

                ' Example: Table PROPRIETA_ARTICOLI, Field IDARTICOLO, IdLink 42 and IdProprieta 5
                ' give "select * from PROPRIETA_ARTICOLI where IDARTICOLO = 42 and  idproprieta =
                ' 5".
                cSQL = "select * from " & Me.Table
                cSQL += " where "
                cSQL += Me.Field & " = " & Me.IdLink.ToString
                cSQL += " and "
                cSQL += " idproprieta = " & Me.NomeProprieta.IdProprieta.ToString

                oRs = Me.Connection.ExecuteQuery(cSQL)
                ' Only the first returned row is read; if several rows match, the rest are
                ' ignored.
                If Not oRs.EOF Then
                    InitValueFromDB = True
                    ' Going through StringValue rather than cValue keeps Value in step with the
                    ' text just read.
                    Me.StringValue = oRs.Fields("valore").Value.ToString

                Else
                    ' With no row the value is reset to empty text, and CalcValue still runs on
                    ' that empty string, so Value gets whatever the data type makes of it.
                    Me.StringValue = ""
                End If

                oRs.Close()

            Catch ex As Exception
                InitValueFromDB = False
            End Try

        End Function

        ''' <summary>
        ''' Formats the typed Value, not the raw text, so after a direct assignment to Value the
        ''' output can differ from StringValue.
        ''' </summary>
        Public Function FormattedValue() As String Implements iProprietaBase.FormattedValue
            FormattedValue = Me.NomeProprieta.TipoDato.CalcFormattedValue(Me.Value)
        End Function

        ''' <summary>
        ''' Delegates to the data type; nothing on this object changes.
        ''' </summary>
        Public Function GetDedaultValue() As Object Implements iProprietaBase.GetDedaultValue
            GetDedaultValue = Me.NomeProprieta.TipoDato.GetDefaultValue
        End Function

        ''' <summary>
        ''' Builds a copy by writing private fields directly, so the StringValue setter and
        ''' CalcValue do not run again and no query is made. The connection is the same instance,
        ''' NomeProprieta goes through its own Clone, and a Nothing NomeProprieta makes this method
        ''' throw.
        ''' </summary>
        Public Function Clone() As clsProprietaBase
            Dim oProprieta As New clsProprietaBase

            oProprieta.oConnection = Me.oConnection
            oProprieta.cTable = Me.cTable
            oProprieta.cField = Me.cField
            oProprieta.nIdLink = Me.nIdLink
            oProprieta.oNomeProprieta = Me.oNomeProprieta.Clone
            oProprieta.cValue = Me.cValue
            oProprieta.oValue = Me.oValue

            Clone = oProprieta

        End Function
        ''' <summary>
        ''' Rebuilds the branch and head-office search views from the supplier price lists and
        ''' returns True only when all nine statements run without error; the first failure stops
        ''' the rest and leaves earlier views already replaced. oListaProprieta names extra
        ''' V_RICERCA_ARTICOLI columns carried into three of the views. Order matters:
        ''' V_RICERCA_ARTICOLI_FILIALI reads _FUL, V_RICERCA_ARTICOLI_SEDE reads _BAS, and the four
        ''' V_FILIALI_* views read _FUL or V_RICERCA_ARTICOLI_FILIALI.
        ''' </summary>
        Public Shared Function CheckCreateViewsFiliali(Connection As Priradex.Data.IConnection, oListaProprieta As List(Of String)) As Boolean
            CheckCreateViewsFiliali = False
            Try


                Dim oSBFields As System.Text.StringBuilder = Nothing
                Dim cFields As String = ""
                Dim cSQL As String = ""
                oSBFields = New System.Text.StringBuilder
                ' First view, V_RICERCA_ARTICOLI_FILIALI_BAS: one row per article, supplier and
                ' currently valid purchase price (list type 1), already restricted to active rows;
                ' the {0} marker receives the property columns.
                oSBFields.Append("CREATE OR REPLACE VIEW ")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS AS")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" FORNITORI.IDANAGRAFICA AS IDFORNITORE,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.IDCATEGORIA AS IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.DESCR AS CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORI.DESCR AS FORNITORE,")
                oSBFields.Append(" FORNITORI.IDSTATO AS IDSTATO_FORNTIORE,")
                oSBFields.Append(" FORNITORI.INDIRIZZO,")
                oSBFields.Append(" FORNITORI.CIVICO,")
                oSBFields.Append(" FORNITORI.LOCALITA,")
                oSBFields.Append(" FORNITORI.CAP,")
                oSBFields.Append(" FORNITORI.PROV,")
                oSBFields.Append(" FORNITORI.IDNAZ,")
                oSBFields.Append(" FORNITORI.PARTITA_IVA,")
                oSBFields.Append(" FORNITORI.COD_FISC,")
                oSBFields.Append(" FORNITORI.TELEFONO,")
                oSBFields.Append(" FORNITORI.FAX,")
                oSBFields.Append(" FORNITORI.EMAIL,")
                oSBFields.Append(" FORNITORI.CELLULARE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE_CATALOGO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE,")
                oSBFields.Append(" ARTICOLI.IDSTATO AS IDSTATO_ARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.SIGLA AS UDM,")
                oSBFields.Append(" ARTICOLI.IDUDM,")
                oSBFields.Append(" ARTICOLI.SCALA_UDM,")
                oSBFields.Append(" ARTICOLI.DECIMALI AS DECIMALI_QTA,")
                oSBFields.Append(" ARTICOLI.QTA_CONFEZIONE,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_ENTRATA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.CARICO,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_USC,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_USCITA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.SCARICO,")
                oSBFields.Append(" ARTICOLI.IDTIPO_GIACENZA,")
                ' Articles without an ARTICOLI_FLAGS_GIACENZA row are kept by the outer join
                ' further down, and NVL turns their missing stock limits into 0.
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, 0) AS QTA_SCORTA_MINIMA,")
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, 0) AS QTA_SCORTA_MASSIMA,")
                ' Replaced by String.Format at the end; the text filling it must end with a comma
                ' because LISTINO.IDSTATO follows directly. Any literal brace added to this
                ' template would have to be doubled, since String.Format reads braces as format
                ' items.
                oSBFields.Append(" {0}")
                oSBFields.Append(" LISTINO.IDSTATO AS IDSTATO_LISTINO,")
                oSBFields.Append(" LISTINO.IDLISTINO,")
                oSBFields.Append(" LISTINO.IDPREZZO,")
                oSBFields.Append(" LISTINO.IMPONIBILE,")
                oSBFields.Append(" LISTINO.IDIVA,")
                oSBFields.Append(" IVA.PERC AS PERC_IVA,")
                oSBFields.Append(" IVA.DESCR AS DESCR_IVA,")
                oSBFields.Append(" LISTINO.QTA_MIN,")
                oSBFields.Append(" LISTINO.QTA_MAX,")
                oSBFields.Append(" LISTINO.INIZIO_IDPREZZO,")
                oSBFields.Append(" LISTINO.FINE_IDPREZZO,")
                oSBFields.Append(" LISTINO.DATA_INS,")
                oSBFields.Append(" LISTINO.DATA_AGG,")
                oSBFields.Append(" LISTINO.PREZZO_VARIABILE,")
                oSBFields.Append(" LISTINO.QTA_UNI,")
                oSBFields.Append(" LISTINO.IMPORTO,")
                oSBFields.Append(" LISTINO.VAL_IVA,")
                oSBFields.Append(" LISTINO.ARROTONDAMENTO,")
                ' Unit costs divide by QTA_UNI, with NVL and GREATEST forcing a divisor of at
                ' least 1, so a missing or zero quantity never divides by zero. Example: IMPORTO
                ' 12 and QTA_UNI 6 give 2; QTA_UNI NULL gives 12.
                oSBFields.Append(" LISTINO.IMPORTO / GREATEST (1, NVL (QTA_UNI, 0)) AS COSTO_LORDO_UNITARIO,")
                oSBFields.Append(" LISTINO.IMPONIBILE / GREATEST (1, NVL (QTA_UNI, 0)) AS COSTO_NETTO_UNITARIO,")
                oSBFields.Append(" LISTINO.VAL_IVA / GREATEST (1, NVL (QTA_UNI, 0)) AS VAL_IVA_UNITARIA, ")
                ' Pack costs multiply the unit cost by QTA_CONFEZIONE, also floored at 1. Example:
                ' unit cost 2 and QTA_CONFEZIONE 4 give 8; QTA_CONFEZIONE 0 gives 2.
                oSBFields.Append(" (LISTINO.IMPORTO / GREATEST (1, NVL (QTA_UNI, 0))) * GREATEST (1, NVL (ARTICOLI.QTA_CONFEZIONE, 0)) AS COSTO_LORDO_CONFEZIONE,")
                oSBFields.Append(" (LISTINO.IMPONIBILE / GREATEST (1, NVL (QTA_UNI, 0))) * GREATEST (1, NVL (ARTICOLI.QTA_CONFEZIONE, 0)) AS COSTO_NETTO_CONFEZIONE,")
                oSBFields.Append(" (LISTINO.VAL_IVA / GREATEST (1, NVL (QTA_UNI, 0))) * GREATEST (1, NVL (ARTICOLI.QTA_CONFEZIONE, 0)) AS VAL_IVA_CONFEZIONE")
                oSBFields.Append(" FROM ")
                oSBFields.Append(" V_RICERCA_ARTICOLI,")
                oSBFields.Append(" ARTICOLI,")
                oSBFields.Append(" ARTICOLI_FLAGS_GIACENZA,")
                oSBFields.Append(" LISTINI_ARTICOLI,")
                oSBFields.Append(" LISTINO,")
                oSBFields.Append(" ANAGRAFICA FORNITORI,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA,")
                oSBFields.Append(" IVA,")
                ' ARTICOLI_CAUSALE gives each article one entry causal and one exit causal with
                ' their descriptions and CARICO and SCARICO flags, so the outer query gets a
                ' single row per article instead of one per causal.
                oSBFields.Append(" (SELECT ")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDARTICOLO,")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append("  TIPO_CAUSALE_ENT.DESCR AS DESCR_ENTRATA,")
                oSBFields.Append("  TIPO_CAUSALE_ENT.CARICO,")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC,")
                oSBFields.Append("  TIPO_CAUSALE_USC.DESCR AS DESCR_USCITA,")
                oSBFields.Append("  TIPO_CAUSALE_USC.SCARICO")
                oSBFields.Append("  FROM ")
                oSBFields.Append("  TIPO_CAUSALE TIPO_CAUSALE_ENT,")
                oSBFields.Append("  TIPO_CAUSALE TIPO_CAUSALE_USC,")
                oSBFields.Append("  (SELECT ")
                oSBFields.Append("   IDARTICOLO, ")
                oSBFields.Append("   IDTIPO_CAUSALE_ENT, ")
                oSBFields.Append("   IDTIPO_CAUSALE_USC")
                oSBFields.Append("   FROM ")
                oSBFields.Append("   (SELECT ")
                oSBFields.Append("    ARTICOLI.IDARTICOLO, ")
                oSBFields.Append("    ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO,")
                oSBFields.Append("    ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE")
                oSBFields.Append("    FROM ")
                oSBFields.Append("    ARTICOLI, ARTICOLI_TIPO_CAUSALE")
                ' The outer join keeps articles that have no ARTICOLI_TIPO_CAUSALE row; they reach
                ' the pivot with NULL movement and causal.
                oSBFields.Append("    WHERE ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO(+)")
                ' PIVOT turns the 'E' and 'U' rows into two columns per article, keeping the
                ' highest causal id when an article has more than one of a kind.
                oSBFields.Append("   ) PIVOT (MAX(IDTIPO_CAUSALE) FOR TIPO_MOVIMENTO IN  ('E' AS IDTIPO_CAUSALE_ENT, 'U' AS IDTIPO_CAUSALE_USC))")
                oSBFields.Append("  ) CAUSALI_ARTICOLI")
                oSBFields.Append("  WHERE     ")
                ' Missing causals become 0 and must still match a TIPO_CAUSALE row, so an article
                ' lacking a causal of one kind only appears when TIPO_CAUSALE holds an
                ' IDTIPO_CAUSALE of 0.
                oSBFields.Append("  NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT, 0) = TIPO_CAUSALE_ENT.IDTIPO_CAUSALE")
                oSBFields.Append("  AND ")
                oSBFields.Append("  NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC, 0) = TIPO_CAUSALE_USC.IDTIPO_CAUSALE")
                oSBFields.Append(" ) ARTICOLI_CAUSALE")
                ' Joins are written in WHERE over a comma-separated FROM list; the (+) marks make
                ' outer joins, and every other equality drops rows that have no match.
                oSBFields.Append(" WHERE")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_CAUSALE.IDARTICOLO")
                oSBFields.Append(" AND ")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_FLAGS_GIACENZA.IDARTICOLO(+)")
                oSBFields.Append(" AND ")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
                oSBFields.Append(" AND ")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDANAGRAFICA = FORNITORI.IDANAGRAFICA")
                oSBFields.Append(" AND ")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO")
                oSBFields.Append(" AND ")
                oSBFields.Append(" FORNITORI.IDANAGRAFICA = LISTINI_ARTICOLI.IDANAGRAFICA")
                oSBFields.Append(" AND ")
                oSBFields.Append(" LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO")
                oSBFields.Append(" AND ")
                oSBFields.Append(" FORNITORI.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA")
                oSBFields.Append(" AND ")
                ' Only list type 1 is joined here; V_ARTICOLI_LISTINI uses the same type for its
                ' purchase costs and type 0 for selling prices.
                oSBFields.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1")
                oSBFields.Append(" AND ")
                oSBFields.Append(" LISTINO.IDIVA = IVA.IDIVA")
                oSBFields.Append(" AND ")
                ' Active-now filter: price status 0, start date reached, and end date absent or
                ' not yet passed, completed by supplier status 1 and article status 0. The _FUL
                ' view below leaves these out and V_RICERCA_ARTICOLI_FILIALI applies them
                ' afterwards.
                oSBFields.Append(" LISTINO.IDSTATO = 0")
                oSBFields.Append(" AND")
                oSBFields.Append(" LISTINO.INIZIO_IDPREZZO <= SYSDATE")
                oSBFields.Append(" AND")
                oSBFields.Append(" (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)")
                oSBFields.Append(" AND")
                oSBFields.Append(" FORNITORI.IDSTATO = 1")
                oSBFields.Append(" AND")
                oSBFields.Append(" ARTICOLI.IDSTATO = 0")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.DESCR,")
                oSBFields.Append(" FORNITORI.DESCR,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" LISTINO.INIZIO_IDPREZZO,")
                oSBFields.Append(" LISTINO.FINE_IDPREZZO,")
                oSBFields.Append(" LISTINO.IDPREZZO")
                cFields = ""
                ' Each name gets a prefix and a trailing ' , ', so COLORE and PESO become "
                ' V_RICERCA_ARTICOLI.COLORE ,  V_RICERCA_ARTICOLI.PESO , ". An empty list yields
                ' "" and the select list stays valid. The names must be columns of
                ' V_RICERCA_ARTICOLI; CreateViewProprieta supplies them from the same
                ' NOMI_PROPRIETA_ARTICOLI rows it used to add those columns. A Nothing list throws
                ' here and the method returns False.
                For Each cProprieta As String In oListaProprieta
                    cFields += " V_RICERCA_ARTICOLI." & cProprieta & " , "
                Next
                cSQL = String.Format(oSBFields.ToString, cFields)
                ' Any exception here jumps to the Catch, skips all later views and makes the
                ' function return False.
                Connection.ExecuteNonQuery(cSQL, False)

                oSBFields = New System.Text.StringBuilder
                ' Second view, V_RICERCA_ARTICOLI_FILIALI_FUL: the same columns preceded by branch
                ' data, one row per branch and usual supplier from FORNITORI_ABITUALI_FILIALI. It
                ' applies no status or date filter, so inactive suppliers, branches and articles
                ' and expired prices are included.
                oSBFields.Append(" CREATE OR REPLACE VIEW ")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_FUL AS")
                oSBFields.Append(" SELECT")
                ' DISTINCT collapses rows that the joins produce more than once with identical
                ' column values.
                oSBFields.Append(" DISTINCT ")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDANAGRAFICA AS IDFILIALE,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDSTATO AS IDSTATO_FILIALE,")
                oSBFields.Append(" FILIALI.ENABLED AS FILIALE_ABILITATA,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.DESCR AS FILIALE,")
                oSBFields.Append(" FORNITORI.IDANAGRAFICA AS IDFORNITORE,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.IDCATEGORIA AS IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.DESCR AS CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORI.DESCR AS FORNITORE,")
                oSBFields.Append(" FORNITORI.IDSTATO AS IDSTATO_FORNTIORE,")
                oSBFields.Append(" FORNITORI.INDIRIZZO,")
                oSBFields.Append(" FORNITORI.CIVICO,")
                oSBFields.Append(" FORNITORI.LOCALITA,")
                oSBFields.Append(" FORNITORI.CAP,")
                oSBFields.Append(" FORNITORI.PROV,")
                oSBFields.Append(" FORNITORI.IDNAZ,")
                oSBFields.Append(" FORNITORI.PARTITA_IVA,")
                oSBFields.Append(" FORNITORI.COD_FISC,")
                oSBFields.Append(" FORNITORI.TELEFONO,")
                oSBFields.Append(" FORNITORI.FAX,")
                oSBFields.Append(" FORNITORI.EMAIL,")
                oSBFields.Append(" FORNITORI.CELLULARE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE_CATALOGO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE,")
                oSBFields.Append(" ARTICOLI.IDSTATO AS IDSTATO_ARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.SIGLA AS UDM,")
                oSBFields.Append(" ARTICOLI.IDUDM,")
                oSBFields.Append(" ARTICOLI.SCALA_UDM,")
                oSBFields.Append(" ARTICOLI.DECIMALI AS DECIMALI_QTA,")
                oSBFields.Append(" ARTICOLI.QTA_CONFEZIONE,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_ENTRATA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.CARICO,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_USC,")

                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_USCITA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.SCARICO,")
                oSBFields.Append(" ARTICOLI.IDTIPO_GIACENZA,")
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, 0) AS QTA_SCORTA_MINIMA,")
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, 0) AS QTA_SCORTA_MASSIMA,")
                oSBFields.Append(" {0}")
                oSBFields.Append(" LISTINO.IDSTATO AS IDSTATO_LISTINO,")
                oSBFields.Append(" LISTINO.IDLISTINO,")
                oSBFields.Append(" LISTINO.IDPREZZO,")
                oSBFields.Append(" LISTINO.IMPONIBILE,")
                oSBFields.Append(" LISTINO.IDIVA,")
                oSBFields.Append(" IVA.PERC AS PERC_IVA,")
                oSBFields.Append(" IVA.DESCR AS DESCR_IVA,")
                oSBFields.Append(" LISTINO.QTA_MIN,")
                oSBFields.Append(" LISTINO.QTA_MAX,")
                oSBFields.Append(" LISTINO.INIZIO_IDPREZZO,")
                oSBFields.Append(" LISTINO.FINE_IDPREZZO,")
                oSBFields.Append(" LISTINO.DATA_INS,")
                oSBFields.Append(" LISTINO.DATA_AGG,")
                oSBFields.Append(" LISTINO.PREZZO_VARIABILE,")
                oSBFields.Append(" LISTINO.QTA_UNI,")
                oSBFields.Append(" LISTINO.IMPORTO,")
                oSBFields.Append(" LISTINO.VAL_IVA,")
                oSBFields.Append(" LISTINO.ARROTONDAMENTO,")
                oSBFields.Append(" LISTINO.IMPORTO / GREATEST(1, NVL(QTA_UNI, 0)) AS COSTO_LORDO_UNITARIO,")
                oSBFields.Append(" LISTINO.IMPONIBILE / GREATEST(1, NVL(QTA_UNI, 0)) AS COSTO_NETTO_UNITARIO,    ")
                oSBFields.Append(" LISTINO.VAL_IVA / GREATEST(1, NVL(QTA_UNI, 0)) AS VAL_IVA_UNITARIA,")
                oSBFields.Append(" (LISTINO.IMPORTO / GREATEST(1, NVL(QTA_UNI, 0))) * GREATEST(1, NVL(ARTICOLI.QTA_CONFEZIONE, 0)) AS COSTO_LORDO_CONFEZIONE,")
                oSBFields.Append(" (LISTINO.IMPONIBILE / GREATEST(1, NVL(QTA_UNI, 0))) * GREATEST(1, NVL(ARTICOLI.QTA_CONFEZIONE, 0)) AS COSTO_NETTO_CONFEZIONE,    ")
                oSBFields.Append(" (LISTINO.VAL_IVA / GREATEST(1, NVL(QTA_UNI, 0))) * GREATEST(1, NVL(ARTICOLI.QTA_CONFEZIONE, 0)) AS VAL_IVA_CONFEZIONE")
                oSBFields.Append(" FROM")
                ' ANAGRAFICA appears twice under two aliases: FORNITORI for the supplier and
                ' ANAGRAFICA_FILIALI for the branch.
                oSBFields.Append(" V_RICERCA_ARTICOLI, ARTICOLI, ARTICOLI_FLAGS_GIACENZA, FORNITORI_ABITUALI_FILIALI, LISTINI_ARTICOLI, LISTINO, ANAGRAFICA FORNITORI, CATEGORIA_ANAGRAFICA, ANAGRAFICA ANAGRAFICA_FILIALI, FILIALI, IVA,")
                oSBFields.Append(" (")
                oSBFields.Append(" SELECT")
                oSBFields.Append(" CAUSALI_ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" TIPO_CAUSALE_ENT.DESCR AS DESCR_ENTRATA,")
                oSBFields.Append(" TIPO_CAUSALE_ENT.CARICO,")
                oSBFields.Append(" CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC,")
                oSBFields.Append(" TIPO_CAUSALE_USC.DESCR AS DESCR_USCITA,")
                oSBFields.Append(" TIPO_CAUSALE_USC.SCARICO")
                oSBFields.Append(" FROM")
                oSBFields.Append(" TIPO_CAUSALE TIPO_CAUSALE_ENT,")
                oSBFields.Append(" TIPO_CAUSALE TIPO_CAUSALE_USC,")
                oSBFields.Append(" (")
                oSBFields.Append(" SELECT")
                oSBFields.Append(" IDARTICOLO,")
                oSBFields.Append(" IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" IDTIPO_CAUSALE_USC")
                oSBFields.Append(" FROM")
                oSBFields.Append(" (")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO,")
                oSBFields.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE")
                oSBFields.Append(" FROM")
                oSBFields.Append(" ARTICOLI, ARTICOLI_TIPO_CAUSALE")
                oSBFields.Append(" WHERE")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO(+)")
                oSBFields.Append(" )")
                oSBFields.Append(" PIVOT")
                oSBFields.Append(" (MAX(IDTIPO_CAUSALE) FOR TIPO_MOVIMENTO IN ('E' AS IDTIPO_CAUSALE_ENT, 'U' AS IDTIPO_CAUSALE_USC))")
                oSBFields.Append(" ) CAUSALI_ARTICOLI")
                oSBFields.Append(" WHERE")
                oSBFields.Append(" NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT, 0) = TIPO_CAUSALE_ENT.IDTIPO_CAUSALE")
                oSBFields.Append(" AND")
                oSBFields.Append(" NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC, 0) = TIPO_CAUSALE_USC.IDTIPO_CAUSALE")
                oSBFields.Append(" ) ARTICOLI_CAUSALE")
                oSBFields.Append(" WHERE")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_CAUSALE.IDARTICOLO")
                oSBFields.Append(" AND")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_FLAGS_GIACENZA.IDARTICOLO(+)")
                oSBFields.Append(" AND")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
                oSBFields.Append(" AND")
                ' An article row is kept only where the branch's usual supplier for that article
                ' equals both the article's supplier in V_RICERCA_ARTICOLI and the supplier of its
                ' price list.
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO = FORNITORI_ABITUALI_FILIALI.IDARTICOLO")
                oSBFields.Append(" AND")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDANAGRAFICA = FORNITORI_ABITUALI_FILIALI.IDFORNITORE")
                oSBFields.Append(" AND")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO")
                oSBFields.Append(" AND")
                oSBFields.Append(" LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO")
                oSBFields.Append(" AND")
                oSBFields.Append(" LISTINI_ARTICOLI.IDANAGRAFICA = FORNITORI_ABITUALI_FILIALI.IDFORNITORE") 'CORRETTO O DAREBBE ERRORE IN LISTINO PREZZI-ARTICOLI
                oSBFields.Append(" AND")
                oSBFields.Append(" FORNITORI_ABITUALI_FILIALI.IDFORNITORE = FORNITORI.IDANAGRAFICA")
                oSBFields.Append(" AND")
                ' FILIALI links the usual-supplier row to the branch record; its ENABLED column
                ' becomes FILIALE_ABILITATA.
                oSBFields.Append(" FORNITORI_ABITUALI_FILIALI.IDFILIALE = FILIALI.IDANAGRAFICA")
                oSBFields.Append(" AND")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDANAGRAFICA = FILIALI.IDANAGRAFICA")
                oSBFields.Append(" AND")
                oSBFields.Append(" FORNITORI.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA")
                oSBFields.Append(" AND")
                oSBFields.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1")
                oSBFields.Append(" AND")
                oSBFields.Append(" LISTINO.IDIVA = IVA.IDIVA")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" ANAGRAFICA_FILIALI.DESCR,")
                oSBFields.Append(" CATEGORIA_ANAGRAFICA.DESCR,")
                oSBFields.Append(" FORNITORI.DESCR,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" LISTINO.INIZIO_IDPREZZO,")
                oSBFields.Append(" LISTINO.FINE_IDPREZZO,")
                oSBFields.Append(" LISTINO.IDPREZZO")
                cFields = ""
                For Each cProprieta As String In oListaProprieta
                    cFields += " V_RICERCA_ARTICOLI." & cProprieta & " , "
                Next
                cSQL = String.Format(oSBFields.ToString, cFields)
                Connection.ExecuteNonQuery(cSQL, False)

                oSBFields = Nothing
                oSBFields = New System.Text.StringBuilder
                ' Third view: _FUL narrowed to supplier status 1, branch status 1, enabled branch,
                ' price status 0, article status 0 and a price valid today. It selects *, so it
                ' follows whatever columns _FUL has, property columns included, and must be
                ' created after _FUL.
                oSBFields.Append(" CREATE OR REPLACE VIEW ")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI AS")
                oSBFields.Append(" SELECT * FROM V_RICERCA_ARTICOLI_FILIALI_FUL")
                oSBFields.Append(" WHERE")
                ' IDSTATO_FORNTIORE is the alias exactly as spelled in the _FUL select list; both
                ' spellings must stay identical.
                oSBFields.Append(" IDSTATO_FORNTIORE = 1")
                oSBFields.Append(" AND")
                oSBFields.Append(" IDSTATO_FILIALE = 1")
                oSBFields.Append(" AND")
                oSBFields.Append(" FILIALE_ABILITATA = 1")
                oSBFields.Append(" AND")
                oSBFields.Append(" IDSTATO_LISTINO = 0")
                oSBFields.Append(" AND")
                oSBFields.Append(" IDSTATO_ARTICOLO = 0")
                oSBFields.Append(" AND")
                oSBFields.Append(" INIZIO_IDPREZZO <= SYSDATE")
                oSBFields.Append(" AND")
                oSBFields.Append(" (FINE_IDPREZZO IS NULL OR FINE_IDPREZZO >= SYSDATE)")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                ' Fourth view, V_RICERCA_ARTICOLI_SEDE: every _BAS row paired with the ANAGRAFICA
                ' record whose id is 1, laid out with the same leading branch columns as _FUL and
                ' FILIALE_ABILITATA fixed at 1. _BAS is already filtered, so no status conditions
                ' are repeated.
                oSBFields = New System.Text.StringBuilder
                oSBFields.Append(" CREATE OR REPLACE VIEW ")
                oSBFields.Append(" V_RICERCA_ARTICOLI_SEDE AS")
                oSBFields.Append(" SELECT DISTINCT ")
                oSBFields.Append(" ANAGRAFICA.IDANAGRAFICA AS IDFILIALE,")
                oSBFields.Append(" ANAGRAFICA.IDSTATO AS IDSTATO_FILIALE,")
                oSBFields.Append(" 1 AS FILIALE_ABILITATA,")
                oSBFields.Append(" ANAGRAFICA.DESCR AS FILIALE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDFORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDSTATO_FORNTIORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.INDIRIZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CIVICO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.LOCALITA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CAP,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.PROV,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDNAZ,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.PARTITA_IVA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.COD_FISC,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.TELEFONO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.FAX,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.EMAIL,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CELLULARE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CODICE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.BAR_CODE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCRIZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CODICE_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CODICE_CATALOGO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.BAR_CODE_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDSTATO_ARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.UDM,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDUDM,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.SCALA_UDM,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DECIMALI_QTA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_CONFEZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCR_ENTRATA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CARICO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDTIPO_CAUSALE_USC,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCR_USCITA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.SCARICO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDTIPO_GIACENZA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_SCORTA_MINIMA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_SCORTA_MASSIMA,")
                oSBFields.Append(" {0}")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDSTATO_LISTINO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDLISTINO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDPREZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IMPONIBILE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDIVA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.PERC_IVA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCR_IVA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_MIN,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_MAX,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.INIZIO_IDPREZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.FINE_IDPREZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DATA_INS,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DATA_AGG,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.PREZZO_VARIABILE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.QTA_UNI,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IMPORTO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.VAL_IVA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.ARROTONDAMENTO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.COSTO_LORDO_UNITARIO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.COSTO_NETTO_UNITARIO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.VAL_IVA_UNITARIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.COSTO_LORDO_CONFEZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.COSTO_NETTO_CONFEZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.VAL_IVA_CONFEZIONE")
                oSBFields.Append(" FROM ANAGRAFICA, V_RICERCA_ARTICOLI_FILIALI_BAS")
                ' ANAGRAFICA has no join condition with _BAS; the single record it matches is
                ' repeated for every _BAS row.
                oSBFields.Append(" WHERE ANAGRAFICA.IDANAGRAFICA = 1")
                oSBFields.Append(" ORDER BY ")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.FORNITORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.INIZIO_IDPREZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.FINE_IDPREZZO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_BAS.IDPREZZO")
                ' Here the property columns come from _BAS, which exposed them under their plain
                ' names through its own {0}; the list must be the one used for _BAS or these
                ' references fail.
                cFields = ""
                For Each cProprieta As String In oListaProprieta
                    cFields += " V_RICERCA_ARTICOLI_FILIALI_BAS." & cProprieta & " , "
                Next
                cSQL = String.Format(oSBFields.ToString, cFields)
                Connection.ExecuteNonQuery(cSQL, False)

                ' The next four views list the distinct branch and supplier category pairs, then
                ' branch and supplier details, each as a FULL variant over _FUL and a filtered
                ' variant over V_RICERCA_ARTICOLI_FILIALI.
                oSBFields = New System.Text.StringBuilder
                oSBFields.Append(" CREATE Or REPLACE VIEW V_FILIALI_CAT_FORNITORI_FULL AS ")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" DISTINCT")
                oSBFields.Append(" IDFILIALE,")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_FORNITORE")
                oSBFields.Append(" FROM")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_FUL")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" FILIALE, CATEGORIA_FORNITORE")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                oSBFields = New System.Text.StringBuilder
                oSBFields.Append(" CREATE Or REPLACE VIEW V_FILIALI_CAT_FORNITORI AS ")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" DISTINCT")
                oSBFields.Append(" IDFILIALE,")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_FORNITORE")
                oSBFields.Append(" FROM")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" FILIALE, CATEGORIA_FORNITORE")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                oSBFields = New System.Text.StringBuilder
                oSBFields.Append(" CREATE Or REPLACE VIEW V_FILIALI_FORNITORI_FULL AS ")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" DISTINCT")
                oSBFields.Append(" IDFILIALE,")
                oSBFields.Append(" IDSTATO_FILIALE,")
                oSBFields.Append(" FILIALE_ABILITATA,")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" IDFORNITORE,")
                oSBFields.Append(" IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORE,")
                oSBFields.Append(" IDSTATO_FORNTIORE,")
                oSBFields.Append(" INDIRIZZO,")
                oSBFields.Append(" CIVICO,")
                oSBFields.Append(" LOCALITA,")
                oSBFields.Append(" CAP,")
                oSBFields.Append(" PROV,")
                oSBFields.Append(" IDNAZ,")
                oSBFields.Append(" PARTITA_IVA,")
                oSBFields.Append(" COD_FISC,")
                oSBFields.Append(" TELEFONO,")
                oSBFields.Append(" FAX,")
                oSBFields.Append(" EMAIL,")
                oSBFields.Append(" CELLULARE")
                oSBFields.Append(" FROM")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI_FUL")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORE")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                oSBFields = New System.Text.StringBuilder
                oSBFields.Append(" CREATE Or REPLACE VIEW V_FILIALI_FORNITORI AS ")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" DISTINCT")
                oSBFields.Append(" IDFILIALE,")
                oSBFields.Append(" IDSTATO_FILIALE,")
                oSBFields.Append(" FILIALE_ABILITATA,")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" IDFORNITORE,")
                oSBFields.Append(" IDCATEGORIA_FORNITORE,")
                oSBFields.Append(" CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORE,")
                oSBFields.Append(" IDSTATO_FORNTIORE,")
                oSBFields.Append(" INDIRIZZO,")
                oSBFields.Append(" CIVICO,")
                oSBFields.Append(" LOCALITA,")
                oSBFields.Append(" CAP,")
                oSBFields.Append(" PROV,")
                oSBFields.Append(" IDNAZ,")
                oSBFields.Append(" PARTITA_IVA,")
                oSBFields.Append(" COD_FISC,")
                oSBFields.Append(" TELEFONO,")
                oSBFields.Append(" FAX,")
                oSBFields.Append(" EMAIL,")
                oSBFields.Append(" CELLULARE")
                oSBFields.Append(" FROM")
                oSBFields.Append(" V_RICERCA_ARTICOLI_FILIALI")
                oSBFields.Append(" ORDER BY")
                oSBFields.Append(" FILIALE,")
                oSBFields.Append(" CATEGORIA_FORNITORE,")
                oSBFields.Append(" FORNITORE")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                ' Last view, V_RICERCA_ARTICOLI_FILIALI_USC: on-hand stock per branch and article
                ' summed from GIACENZE, with no price or supplier data. FORCE lets the database
                ' create the view even if a referenced object is missing or invalid, and the name
                ' carries the EVOLUTION schema prefix that the other statements omit.
                oSBFields = New System.Text.StringBuilder
                oSBFields.Append("CREATE Or REPLACE FORCE VIEW EVOLUTION.V_RICERCA_ARTICOLI_FILIALI_USC")
                oSBFields.Append(" AS")
                oSBFields.Append(" SELECT ")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDANAGRAFICA AS IDFILIALE,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDSTATO AS IDSTATO_FILIALE,")
                oSBFields.Append(" FILIALI.ENABLED AS FILIALE_ABILITATA,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.DESCR AS FILIALE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" ARTICOLI.IDSTATO AS IDSTATO_ARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.SIGLA AS UDM,")
                oSBFields.Append(" ARTICOLI.IDUDM,")
                oSBFields.Append(" ARTICOLI.SCALA_UDM,")
                oSBFields.Append(" ARTICOLI.DECIMALI AS DECIMALI_QTA,")
                oSBFields.Append(" ARTICOLI.QTA_CONFEZIONE,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_ENTRATA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.CARICO,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_USC,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_USCITA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.SCARICO,")
                oSBFields.Append(" ARTICOLI.IDTIPO_GIACENZA,")
                oSBFields.Append(" NVL (ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, 0) AS QTA_SCORTA_MINIMA,")
                oSBFields.Append(" NVL (ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, 0) AS QTA_SCORTA_MASSIMA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.COD_PRODUTTORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.PEZZI_CONFEZIONE,")
                ' SUM makes the GROUP BY below repeat every non-aggregated column, including the
                ' NVL expressions written identically.
                oSBFields.Append(" SUM(GIACENZE.QTA) AS QTA_IN_GIACENZA")
                oSBFields.Append(" FROM ")
                oSBFields.Append(" GIACENZE,")
                ' V_RICERCA_ARTICOLI is reduced to supplier-free columns with DISTINCT, so an
                ' article listed once per supplier joins each stock row only once; otherwise
                ' QTA_IN_GIACENZA would be multiplied by the number of suppliers.
                oSBFields.Append(" (SELECT DISTINCT")
                oSBFields.Append("  V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.IDARTICOLO,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.CODICE,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.BAR_CODE,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.SIGLA,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.COD_PRODUTTORE,")
                oSBFields.Append("  V_RICERCA_ARTICOLI.PEZZI_CONFEZIONE")
                oSBFields.Append("  FROM")
                oSBFields.Append("  V_RICERCA_ARTICOLI")
                oSBFields.Append(" ) V_RICERCA_ARTICOLI,")
                oSBFields.Append(" ARTICOLI,")
                oSBFields.Append(" ARTICOLI_FLAGS_GIACENZA,")
                oSBFields.Append(" ANAGRAFICA ANAGRAFICA_FILIALI,")
                oSBFields.Append(" FILIALI,")
                oSBFields.Append(" (SELECT ")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDARTICOLO,")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append("  TIPO_CAUSALE_ENT.DESCR AS DESCR_ENTRATA,")
                oSBFields.Append("  TIPO_CAUSALE_ENT.CARICO,")
                oSBFields.Append("  CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC,")
                oSBFields.Append("  TIPO_CAUSALE_USC.DESCR AS DESCR_USCITA,")
                oSBFields.Append("  TIPO_CAUSALE_USC.SCARICO")
                oSBFields.Append("  FROM ")
                oSBFields.Append(" TIPO_CAUSALE TIPO_CAUSALE_ENT,")
                oSBFields.Append(" TIPO_CAUSALE TIPO_CAUSALE_USC,")
                oSBFields.Append(" (SELECT ")
                oSBFields.Append("  IDARTICOLO, ")
                oSBFields.Append("  IDTIPO_CAUSALE_ENT, ")
                oSBFields.Append("  IDTIPO_CAUSALE_USC ")
                oSBFields.Append("  FROM ")
                oSBFields.Append("  (")
                oSBFields.Append("   SELECT ")
                oSBFields.Append("   ARTICOLI.IDARTICOLO,")
                oSBFields.Append("   ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO,")
                oSBFields.Append("   ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE")
                oSBFields.Append("   FROM ")
                oSBFields.Append("   ARTICOLI, ARTICOLI_TIPO_CAUSALE")
                oSBFields.Append("   WHERE")
                oSBFields.Append("   ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO(+)")
                oSBFields.Append("  ) PIVOT ")
                oSBFields.Append("  (")
                oSBFields.Append("   MAX(IDTIPO_CAUSALE) FOR TIPO_MOVIMENTO IN ('E' AS IDTIPO_CAUSALE_ENT, 'U' AS IDTIPO_CAUSALE_USC)")
                oSBFields.Append("  )")
                oSBFields.Append(" ) CAUSALI_ARTICOLI")
                oSBFields.Append(" WHERE ")
                oSBFields.Append(" NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_ENT, 0) = TIPO_CAUSALE_ENT.IDTIPO_CAUSALE")
                oSBFields.Append(" AND ")
                oSBFields.Append(" NVL(CAUSALI_ARTICOLI.IDTIPO_CAUSALE_USC, 0) = TIPO_CAUSALE_USC.IDTIPO_CAUSALE")
                oSBFields.Append(" ) ARTICOLI_CAUSALE")
                oSBFields.Append(" WHERE ")
                oSBFields.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_CAUSALE.IDARTICOLO")
                oSBFields.Append(" AND ARTICOLI.IDARTICOLO = ARTICOLI_FLAGS_GIACENZA.IDARTICOLO(+)")
                oSBFields.Append(" AND V_RICERCA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
                ' Branches come only through GIACENZE.IDANAGRAFICA matching FILIALI, so stock held
                ' under an id absent from FILIALI is left out.
                oSBFields.Append(" AND ANAGRAFICA_FILIALI.IDANAGRAFICA = FILIALI.IDANAGRAFICA")
                ' Only stock rows with status 1 and a positive quantity count; an article with
                ' none at a branch has no row for that branch.
                oSBFields.Append(" AND GIACENZE.IDSTATO = 1")
                oSBFields.Append(" AND GIACENZE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                oSBFields.Append(" AND GIACENZE.IDANAGRAFICA = FILIALI.IDANAGRAFICA")
                oSBFields.Append(" AND GIACENZE.QTA > 0")
                oSBFields.Append(" GROUP BY ")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDANAGRAFICA,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.IDSTATO,")
                oSBFields.Append(" FILIALI.ENABLED,")
                oSBFields.Append(" ANAGRAFICA_FILIALI.DESCR,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.IDARTICOLO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CODICE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.BAR_CODE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,")
                oSBFields.Append(" ARTICOLI.IDSTATO,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.SIGLA,")
                oSBFields.Append(" ARTICOLI.IDUDM,")
                oSBFields.Append(" ARTICOLI.SCALA_UDM,")
                oSBFields.Append(" ARTICOLI.DECIMALI,")
                oSBFields.Append(" ARTICOLI.QTA_CONFEZIONE,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_ENT,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_ENTRATA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.CARICO,")
                oSBFields.Append(" ARTICOLI_CAUSALE.IDTIPO_CAUSALE_USC,")
                oSBFields.Append(" ARTICOLI_CAUSALE.DESCR_USCITA,")
                oSBFields.Append(" ARTICOLI_CAUSALE.SCARICO,")
                oSBFields.Append(" ARTICOLI.IDTIPO_GIACENZA,")
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MINIMA, 0),")
                oSBFields.Append(" NVL(ARTICOLI_FLAGS_GIACENZA.QTA_SCORTA_MASSIMA, 0),")
                oSBFields.Append(" V_RICERCA_ARTICOLI.COD_PRODUTTORE,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.PEZZI_CONFEZIONE")
                oSBFields.Append(" ORDER BY ANAGRAFICA_FILIALI.DESCR,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_SUPER_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA_PARENT,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.CATEGORIA,")
                oSBFields.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA")

                Connection.ExecuteNonQuery(oSBFields.ToString, False)

                ' Reached only when every statement above ran.
                CheckCreateViewsFiliali = True
            Catch ex As Exception
                CheckCreateViewsFiliali = False
            End Try

        End Function
        ''' <summary>
        ''' Regenerates the property and article search views from the NOMI_PROPRIETA_* metadata,
        ''' then calls the branch and discount builders. Order: V_CATEGORIE_FAMILY, the QUERY_*
        ''' tables, V_PROPRIETA_ARTICOLI, V_RICERCA_ARTICOLI and the four views reading it,
        ''' V_PROPRIETA_VARIANTI_ARTICOLI, branch and discount views, then V_PROPRIETA_ANAGRAFICA,
        ''' _LISTINI and _DOCUMENTI. Each group has its own Try with an empty Catch, so a failure
        ''' skips only the rest of that group; the result is True unless the first statement throws.
        ''' </summary>
        Public Shared Function CreateViewProprieta(Connection As Priradex.Data.IConnection) As Boolean
            CreateViewProprieta = False
            Dim cSQL As String = ""
            Dim cCampi As String = ""
            Dim oSBFields As System.Text.StringBuilder
            Dim oRs As Priradex.Data.IRecordSet

            Try

                Dim cField As String = ""

                oSBFields = New System.Text.StringBuilder

                cSQL = ""
                ' V_CATEGORIE_FAMILY flattens CATEGORIA_ARTICOLI into three levels: each category
                ' with its parent and the parent's parent, ids and descriptions. It is created
                ' first because the article query inside V_RICERCA_ARTICOLI joins it.
                cSQL = "CREATE OR REPLACE VIEW V_CATEGORIE_FAMILY AS"
                cSQL += vbCrLf & " SELECT DISTINCT "
                cSQL += vbCrLf & " NVL(IDCATEGORIA_SUPER_PARENT, 0) AS IDCATEGORIA_SUPER_PARENT,"
                cSQL += vbCrLf & " NVL(CATEGORIA_SUPER_PARENT, '') AS CATEGORIA_SUPER_PARENT,"
                cSQL += vbCrLf & " NVL(IDCATEGORIA_PARENT, 0) AS IDCATEGORIA_PARENT,"
                cSQL += vbCrLf & " NVL(CATEGORIA_PARENT, '') AS CATEGORIA_PARENT,"
                cSQL += vbCrLf & " NVL(IDCATEGORIA, 0) AS IDCATEGORIA,"
                cSQL += vbCrLf & " NVL(CATEGORIA, '') AS CATEGORIA"
                cSQL += vbCrLf & " FROM"
                cSQL += vbCrLf & " ( "
                cSQL += vbCrLf & " SELECT "
                ' A category whose IDCATEGORIA_PADRE is NULL or 0 gets 0 as grandparent id;
                ' otherwise a scalar subquery reads the parent's own IDCATEGORIA_PADRE. Example:
                ' category 7 with parent 3, and 3 with parent 1, yields IDCATEGORIA_SUPER_PARENT
                ' 1, IDCATEGORIA_PARENT 3 and IDCATEGORIA 7.
                cSQL += vbCrLf & " DECODE(NVL(CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE, 0), 0, 0, (SELECT PARENT_CAT.IDCATEGORIA_PADRE FROM CATEGORIA_ARTICOLI PARENT_CAT WHERE CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE = PARENT_CAT.IDCATEGORIA)) AS IDCATEGORIA_SUPER_PARENT,"
                ' The grandparent description takes two hops, category to parent to grandparent;
                ' levels above the grandparent are not represented. A scalar subquery that returns
                ' more than one row fails, so IDCATEGORIA is expected to be unique.
                cSQL += vbCrLf & " DECODE(NVL(CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE, 0), 0, '', "
                cSQL += vbCrLf & "       (SELECT "
                cSQL += vbCrLf & "        SUPER_PARENT_CAT.DESCR "
                cSQL += vbCrLf & "        FROM CATEGORIA_ARTICOLI PARENT_CAT, CATEGORIA_ARTICOLI SUPER_PARENT_CAT "
                cSQL += vbCrLf & "        WHERE "
                cSQL += vbCrLf & "        CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE = PARENT_CAT.IDCATEGORIA"
                cSQL += vbCrLf & "        AND"
                cSQL += vbCrLf & "        PARENT_CAT.IDCATEGORIA_PADRE = SUPER_PARENT_CAT.IDCATEGORIA"
                cSQL += vbCrLf & "        )) AS CATEGORIA_SUPER_PARENT,"
                cSQL += vbCrLf & " CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE AS IDCATEGORIA_PARENT,"
                cSQL += vbCrLf & " DECODE(NVL(CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE, 0), 0, '', (SELECT PARENT_CAT.DESCR FROM CATEGORIA_ARTICOLI PARENT_CAT WHERE CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE = PARENT_CAT.IDCATEGORIA)) AS CATEGORIA_PARENT,"
                cSQL += vbCrLf & " CATEGORIA_ARTICOLI.IDCATEGORIA,"
                cSQL += vbCrLf & " CATEGORIA_ARTICOLI.DESCR AS CATEGORIA"
                cSQL += vbCrLf & " FROM "
                cSQL += vbCrLf & " CATEGORIA_ARTICOLI"
                cSQL += vbCrLf & " )"
                cSQL += vbCrLf & " ORDER BY "
                cSQL += vbCrLf & " NVL(CATEGORIA_SUPER_PARENT, ''),"
                cSQL += vbCrLf & " NVL(CATEGORIA_PARENT, ''),"
                cSQL += vbCrLf & " NVL(CATEGORIA, '')"

                ' Run outside every inner Try, so a failure here jumps to the outer Catch and the
                ' function returns False without building anything else.
                Connection.ExecuteNonQuery(cSQL, False)

                ' Each name X here leads to a table QUERY_X holding one CLOB per property, keyed
                ' by IDPROPRIETA with a foreign key to NOMI_X.
                Dim oListaTableProprieta As New List(Of String)

                oListaTableProprieta.Add("PROPRIETA_ARTICOLI")
                oListaTableProprieta.Add("PROPRIETA_ANAGRAFICA")
                oListaTableProprieta.Add("PROPRIETA_LISTINI")
                oListaTableProprieta.Add("PROPRIETA_DOCUMENTI")

                For Each cProprietaTable As String In oListaTableProprieta
                    Try


                        ' USER_TABLES lists only tables owned by the connected user, so the check
                        ' looks in the current schema; the name is bound as a parameter. Example:
                        ' PROPRIETA_ARTICOLI is checked as QUERY_PROPRIETA_ARTICOLI.
                        oRs = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = :pTABLE_NAME", New Priradex.Data.clsParameters(":pTABLE_NAME", "QUERY_" & cProprietaTable))
                        If oRs.EOF Then
                            ' Both format items receive the same name, producing "CREATE TABLE
                            ' QUERY_PROPRIETA_ARTICOLI (... REFERENCES NOMI_PROPRIETA_ARTICOLI
                            ' (IDPROPRIETA)", and the appended ")" closes the column list. NOMI_X
                            ' must already exist or the statement fails and is swallowed by the
                            ' Catch below.
                            oSBFields = New System.Text.StringBuilder(String.Format("CREATE TABLE QUERY_{0} (IDPROPRIETA NUMBER NOT NULL, QUERY_RICERCA CLOB, FOREIGN KEY (IDPROPRIETA) REFERENCES NOMI_{1} (IDPROPRIETA)", cProprietaTable, cProprietaTable) & ")")
                            Connection.ExecuteNonQuery(oSBFields.ToString, False)
                        End If
                        oRs.Close()
                    Catch ex As Exception

                    End Try

                Next

                ' Collects NOME_COLONNA values of the article properties. It is passed to
                ' CheckCreateViewsFiliali after the following Try even if that block failed
                ' midway, and then holds only the names read so far.
                Dim oListaProprieta As New List(Of String)

                Try


                    cCampi = ""
                    cField = ""
                    oSBFields = New System.Text.StringBuilder
                    ' The first pass over NOMI_PROPRIETA_ARTICOLI builds V_PROPRIETA_ARTICOLI with
                    ' one column per property; ORDER BY IDPROPRIETA fixes the column order.
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO FROM NOMI_PROPRIETA_ARTICOLI ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        ' Contains skips a name seen before, so a repeated NOME_COLONNA reaches
                        ' the branch views once; the pivot text below still gets every row.
                        If Not oListaProprieta.Contains(cNomeProprieta) Then
                            oListaProprieta.Add(cNomeProprieta)
                        End If
                        Dim cNomeProprieta_EXEC As String = cNomeProprieta

                        ' Type codes 20 through 29 wrap the column in IS_NUMBER, 30 in IS_DATA and
                        ' 32 in IS_DATAORA; any other code leaves the raw pivoted text. The alias
                        ' keeps the original column name either way.
                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        End If

                        ' The first row opens the statement and every later row appends with a
                        ' leading comma; cField collects the matching "IDPROPRIETA AS NAME" items
                        ' for the PIVOT IN list.
                        If cCampi.Trim = "" Then
                            cCampi = "CREATE OR REPLACE VIEW V_PROPRIETA_ARTICOLI AS SELECT IDARTICOLO, " & cNomeProprieta_EXEC
                            cField = oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                            cField += ", " & oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    If cCampi.Trim <> "" Then
                        ' Example: rows (5, COLORE, type 10) and (8, PESO, type 21) give "CREATE
                        ' OR REPLACE VIEW V_PROPRIETA_ARTICOLI AS SELECT IDARTICOLO, COLORE,
                        ' IS_NUMBER(PESO) AS PESO FROM (...) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN
                        ' (5 AS COLORE, 8 AS PESO)) ORDER BY IDARTICOLO". MIN keeps the lowest
                        ' text when an article has several values for one property; a missing
                        ' value gives NULL, and an article with no values has no row.
                        cCampi += " FROM (SELECT IDARTICOLO, IDPROPRIETA, VALORE FROM PROPRIETA_ARTICOLI) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & cField & ")) ORDER BY IDARTICOLO"

                        Connection.ExecuteNonQuery(cCampi, False)

                    Else
                        ' With no property defined the view still exists with the IDARTICOLO key,
                        ' drawn from ARTICOLI, so the outer join in V_RICERCA_ARTICOLI keeps
                        ' working.
                        cCampi = "CREATE OR REPLACE VIEW V_PROPRIETA_ARTICOLI AS SELECT IDARTICOLO FROM ARTICOLI"
                        Connection.ExecuteNonQuery(cCampi, False)
                    End If


                    cCampi = ""
                    cField = ""
                    Dim cNomeProprieta_FULL As String = ""
                    Dim cNomeProprieta_PRINTABLE As String = ""
                    oSBFields = New System.Text.StringBuilder
                    ' The second pass over the same metadata, now also reading PRINTABLE, builds
                    ' V_RICERCA_ARTICOLI.
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO, PRINTABLE FROM NOMI_PROPRIETA_ARTICOLI ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        Dim cNomeProprieta_EXEC As String = ""

                        ' Same type mapping as the first pass, but each column is qualified with
                        ' V_PROPRIETA_ARTICOLI because the outer query also selects from
                        ' LISTA_ARTICOLI and ANAGRAFICA.
                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & "V_PROPRIETA_ARTICOLI." & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & "V_PROPRIETA_ARTICOLI." & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & "V_PROPRIETA_ARTICOLI." & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        Else
                            cNomeProprieta_EXEC = "V_PROPRIETA_ARTICOLI." & cNomeProprieta & " AS " & cNomeProprieta
                        End If

                        ' Builds one SQL expression joining every property's text with single
                        ' spaces, e.g. TRIM(TO_CHAR(NVL(V_PROPRIETA_ARTICOLI.COLORE,'')))||'
                        ' '||TRIM(TO_CHAR(NVL(V_PROPRIETA_ARTICOLI.PESO,''))). The separator is
                        ' added only when the expression already has content, so no leading
                        ' separator appears.
                        cNomeProprieta_FULL &= IIf(cNomeProprieta_FULL.Trim = "", "", "||' '||") & "TRIM(TO_CHAR(NVL(V_PROPRIETA_ARTICOLI." & cNomeProprieta & ",'')))"
                        ' The printable subset is built the same way from rows whose PRINTABLE is
                        ' 1; a NULL PRINTABLE counts as not printable.
                        If Not oRs.Fields("PRINTABLE").IsNull AndAlso oRs.Fields("PRINTABLE").Value = 1 Then
                            cNomeProprieta_PRINTABLE &= IIf(cNomeProprieta_PRINTABLE.Trim = "", "", "||' '||") & "TRIM(TO_CHAR(NVL(V_PROPRIETA_ARTICOLI." & cNomeProprieta & ",'')))"
                        End If

                        ' As in the first pass, the header is written on the first row and later
                        ' rows only append their column.
                        If cCampi.Trim = "" Then
                            cCampi = "CREATE OR REPLACE VIEW V_RICERCA_ARTICOLI AS "
                            cCampi += " SELECT"
                            cCampi += " LISTA_ARTICOLI.IDARTICOLO,"
                            cCampi += " LISTA_ARTICOLI.CODICE,"
                            cCampi += " LISTA_ARTICOLI.BAR_CODE,"
                            'IN REALTA SIGLA DEVE ESSERE DERIVATA DA SCALA_UDM
                            cCampi += " LISTA_ARTICOLI.SIGLA,"
                            cCampi += " LISTA_ARTICOLI.DESCR AS DESCRIZIONE,"
                            ' #DESC_FULL# and #DESC_PRINT# are markers because the concatenated
                            ' expressions are complete only after the last row; they are replaced
                            ' just before the statement runs.
                            cCampi += " LISTA_ARTICOLI.NOME||' '||TRIM(#DESC_FULL#) AS DESCRIZIONE_ESTESA,"
                            cCampi += " TRIM(#DESC_FULL#) AS DESCRIZIONE_PROPRIETA,"

                            ' This test runs while the first row is handled, when the printable
                            ' text holds at most that row's column. The print columns therefore
                            ' use #DESC_PRINT# only if the property with the lowest IDPROPRIETA is
                            ' printable; otherwise they repeat the full description and later
                            ' printable properties do not affect them.
                            If cNomeProprieta_PRINTABLE.Trim <> "" Then
                                cCampi += " LISTA_ARTICOLI.NOME||' '||TRIM(#DESC_PRINT#) AS DESCRIZIONE_PRINT,"
                                cCampi += " TRIM(#DESC_PRINT#) AS DESCRIZIONE_PROPRIETA_PRINT,"
                            Else
                                cCampi += " LISTA_ARTICOLI.NOME||' '||TRIM(#DESC_FULL#) AS DESCRIZIONE_PRINT,"
                                cCampi += " TRIM(#DESC_FULL#) AS DESCRIZIONE_PROPRIETA_PRINT,"

                            End If

                            cCampi += " LISTA_ARTICOLI.CATEGORIA_SUPER_PARENT,"
                            cCampi += " LISTA_ARTICOLI.CATEGORIA_PARENT,"
                            cCampi += " LISTA_ARTICOLI.CATEGORIA AS CATEGORIA,"
                            cCampi += " LISTA_ARTICOLI.IDANAGRAFICA,"
                            cCampi += " ANAGRAFICA.DESCR AS ANAGRAFICA,"
                            cCampi += " LISTA_ARTICOLI.COD_EXTERN AS CODICE_FORNITORE,"
                            cCampi += " LISTA_ARTICOLI.COD_CATALOGO AS CODICE_CATALOGO,"
                            cCampi += " LISTA_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE,"
                            ' The first property column follows the fixed columns; its leading
                            ' space separates it from the preceding comma.
                            cCampi += " " & cNomeProprieta_EXEC
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    ' Inner article query shared by both V_RICERCA_ARTICOLI variants: code,
                    ' barcode, unit symbol, names, category family and supplier. It is declared as
                    ' Object, so each & concatenates through late binding and the result is a
                    ' string.
                    Dim oPrintFull As Object = ""
                    oPrintFull = oPrintFull & " SELECT"
                    oPrintFull = oPrintFull & " ARTICOLI.IDARTICOLO,"
                    oPrintFull = oPrintFull & " ARTICOLI.CODICE,"
                    oPrintFull = oPrintFull & " ARTICOLI.BAR_CODE,"
                    oPrintFull = oPrintFull & " SCALA_UDM.SIGLA,"
                    oPrintFull = oPrintFull & " ARTICOLI.DESCR,"
                    oPrintFull = oPrintFull & " ARTICOLI.NOME,"
                    oPrintFull = oPrintFull & " V_CATEGORIE_FAMILY.CATEGORIA_SUPER_PARENT,"
                    oPrintFull = oPrintFull & " V_CATEGORIE_FAMILY.CATEGORIA_PARENT,"
                    oPrintFull = oPrintFull & " V_CATEGORIE_FAMILY.CATEGORIA,"
                    ' Articles with no ARTICOLI_ANAGRAFICA row get supplier 1; articles with
                    ' several get one row per supplier, which is why several views downstream
                    ' apply DISTINCT to V_RICERCA_ARTICOLI.
                    oPrintFull = oPrintFull & " NVL(ARTICOLI_ANAGRAFICA.IDANAGRAFICA, 1) AS IDANAGRAFICA"
                    oPrintFull = oPrintFull & " FROM ARTICOLI,"
                    oPrintFull = oPrintFull & " V_CATEGORIE_FAMILY,"
                    oPrintFull = oPrintFull & " ARTICOLI_ANAGRAFICA,"
                    oPrintFull = oPrintFull & " SCALA_UDM"
                    oPrintFull = oPrintFull & " WHERE"
                    oPrintFull = oPrintFull & " ARTICOLI.IDCATEGORIA = V_CATEGORIE_FAMILY.IDCATEGORIA"
                    oPrintFull = oPrintFull & " AND"
                    oPrintFull = oPrintFull & " ARTICOLI.IDARTICOLO = ARTICOLI_ANAGRAFICA.IDARTICOLO(+)"
                    oPrintFull = oPrintFull & " AND"
                    ' Inner joins on V_CATEGORIE_FAMILY and on both IDUDM and SCALA_UDM drop
                    ' articles whose category or unit pair has no match.
                    oPrintFull = oPrintFull & " ARTICOLI.IDUDM = SCALA_UDM.IDUDM"
                    oPrintFull = oPrintFull & " AND"
                    oPrintFull = oPrintFull & " ARTICOLI.SCALA_UDM = SCALA_UDM.SCALA_UDM"


                    If cCampi.Trim <> "" Then
                        cCampi += " FROM"
                        cCampi += " ("
                        cCampi += " SELECT "
                        cCampi += " ART.IDARTICOLO,"
                        cCampi += " ART.CODICE,"
                        cCampi += " ART.BAR_CODE,"
                        cCampi += " ART.SIGLA,"
                        cCampi += " ART.DESCR,"
                        cCampi += " ART.NOME,"
                        cCampi += " ART.CATEGORIA_SUPER_PARENT,"
                        cCampi += " ART.CATEGORIA_PARENT,"
                        cCampi += " ART.CATEGORIA,"
                        ' DECODE_ARTICOLI is outer-joined on article and supplier, so its codes
                        ' are NULL when no row exists; the NVL yields the same supplier either
                        ' way, since a match requires equal ids.
                        cCampi += " NVL(DECODE_ARTICOLI.IDANAGRAFICA, ART.IDANAGRAFICA) AS IDANAGRAFICA,"
                        cCampi += " DECODE_ARTICOLI.COD_EXTERN,"
                        cCampi += " DECODE_ARTICOLI.COD_CATALOGO,"
                        cCampi += " DECODE_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE"
                        cCampi += " FROM"
                        cCampi &= " (" & oPrintFull & ") ART,"
                        cCampi += " DECODE_ARTICOLI"
                        cCampi += " WHERE"
                        cCampi += " ART.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO(+)"
                        cCampi += " AND "
                        cCampi += " ART.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA(+)"
                        cCampi += " )"
                        ' V_PROPRIETA_ARTICOLI is outer-joined, so articles without any property
                        ' value still appear with NULL property columns. ANAGRAFICA is an inner
                        ' join, so an article whose supplier id has no ANAGRAFICA row disappears;
                        ' this applies to the default 1 as well.
                        cCampi += " LISTA_ARTICOLI, V_PROPRIETA_ARTICOLI, ANAGRAFICA"
                        cCampi += " WHERE"
                        cCampi += " LISTA_ARTICOLI.IDARTICOLO = V_PROPRIETA_ARTICOLI.IDARTICOLO(+)"
                        cCampi += " AND"
                        cCampi += " LISTA_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA"

                        ' The markers are swapped only now; if #DESC_PRINT# was never inserted,
                        ' the second Replace changes nothing.
                        cCampi = cCampi.Replace("#DESC_FULL#", cNomeProprieta_FULL)
                        cCampi = cCampi.Replace("#DESC_PRINT#", cNomeProprieta_PRINTABLE)


                        Connection.ExecuteNonQuery(cCampi, False)
                    Else

                        ' Without article properties the view has no property columns and no
                        ' print-description columns; DESCRIZIONE_ESTESA is just NOME and
                        ' DESCRIZIONE_PROPRIETA is an empty literal.
                        cCampi = "CREATE OR REPLACE VIEW V_RICERCA_ARTICOLI AS "
                        cCampi += " SELECT"
                        cCampi += " LISTA_ARTICOLI.IDARTICOLO,"
                        cCampi += " LISTA_ARTICOLI.CODICE,"
                        cCampi += " LISTA_ARTICOLI.BAR_CODE,"
                        cCampi += " LISTA_ARTICOLI.SIGLA,"
                        cCampi += " LISTA_ARTICOLI.DESCR AS DESCRIZIONE,"
                        cCampi += " LISTA_ARTICOLI.NOME AS DESCRIZIONE_ESTESA,"
                        cCampi += " '' AS DESCRIZIONE_PROPRIETA,"
                        cCampi += " LISTA_ARTICOLI.CATEGORIA_SUPER_PARENT,"
                        cCampi += " LISTA_ARTICOLI.CATEGORIA_PARENT,"
                        cCampi += " LISTA_ARTICOLI.CATEGORIA AS CATEGORIA,"
                        cCampi += " LISTA_ARTICOLI.IDANAGRAFICA,"
                        cCampi += " ANAGRAFICA.DESCR AS ANAGRAFICA,"
                        cCampi += " LISTA_ARTICOLI.COD_EXTERN AS CODICE_FORNITORE,"
                        cCampi += " LISTA_ARTICOLI.COD_CATALOGO AS CODICE_CATALOGO,"
                        cCampi += " LISTA_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE"
                        cCampi += " FROM"
                        cCampi += " ("
                        cCampi += " SELECT "
                        cCampi += " ART.IDARTICOLO,"
                        cCampi += " ART.CODICE,"
                        cCampi += " ART.BAR_CODE,"
                        cCampi += " ART.SIGLA,"
                        cCampi += " ART.DESCR,"
                        cCampi += " ART.NOME,"
                        cCampi += " ART.CATEGORIA_SUPER_PARENT,"
                        cCampi += " ART.CATEGORIA_PARENT,"
                        cCampi += " ART.CATEGORIA,"
                        cCampi += " NVL(DECODE_ARTICOLI.IDANAGRAFICA, ART.IDANAGRAFICA) AS IDANAGRAFICA,"
                        cCampi += " DECODE_ARTICOLI.COD_EXTERN,"
                        cCampi += " DECODE_ARTICOLI.COD_CATALOGO,"
                        cCampi += " DECODE_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE"
                        cCampi += " FROM"
                        cCampi &= " (" & oPrintFull & ") ART,"
                        cCampi += " DECODE_ARTICOLI"
                        cCampi += " WHERE"
                        cCampi += " ART.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO(+)"
                        cCampi += " AND "
                        cCampi += " ART.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA(+)"
                        cCampi += " ) LISTA_ARTICOLI, ANAGRAFICA"
                        cCampi += " WHERE "
                        cCampi += " LISTA_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA"

                        Connection.ExecuteNonQuery(cCampi, False)
                    End If

                    cCampi = ""

                    ' V_RICERCA_ARTICOLI_VENDITA: sellable active articles (IDSTATO 0, VENDIBILE
                    ' 0) with sale stock, current selling price and applicable discount, plus
                    ' every V_RICERCA_ARTICOLI column. It is built after V_RICERCA_ARTICOLI
                    ' because it selects V_RICERCA_ARTICOLI.*.
                    cCampi = "CREATE OR REPLACE VIEW V_RICERCA_ARTICOLI_VENDITA AS"
                    cCampi += " SELECT"
                    cCampi += " LISTA_GIACENZE.IDANAGRAFICA AS IDANAGRAFICA_MAG,"
                    cCampi += " LISTA_GIACENZE.IDCAT_GIACENZA,"
                    ' Warehouse labels: IDTIPO_GIACENZA 0 or an exit causal with SCARICO 'N' show
                    ' 'Giac.non gestita', SCARICO 'C' shows 'Composto', and anything else the
                    ' anagrafica or stock category description.
                    cCampi += " DECODE(LISTA_GIACENZE.IDTIPO_GIACENZA, 0, 'Giac.non gestita', DECODE(LISTA_GIACENZE.SCARICO, 'N', 'Giac.non gestita', 'C', 'Composto', LISTA_ANAGRAFICA.DESCR)) AS ANAGRAFICA_MAGAZZINO,"
                    cCampi += " DECODE(LISTA_GIACENZE.IDTIPO_GIACENZA, 0, 'Giac.non gestita', DECODE(LISTA_GIACENZE.SCARICO, 'N', 'Giac.non gestita', 'C', 'Composto', LISTA_MAGAZZINI.DESCR)) AS MAGAZZINO,"
                    ' Numbering restarts per article, ordered by IDANAGRAFICA, and only row 1
                    ' keeps its QTA while other rows of the same article show 0. Example: stock 5
                    ' at anagrafica 1 and 3 at anagrafica 4 appear as 5 and 0. Extra rows from
                    ' several suppliers or discounts also get 0.
                    cCampi += " DECODE(ROW_NUMBER() OVER (PARTITION BY LISTA_GIACENZE.IDARTICOLO ORDER BY LISTA_GIACENZE.IDARTICOLO, LISTA_GIACENZE.IDANAGRAFICA), 1, LISTA_GIACENZE.QTA, 0) AS QTA,"
                    cCampi += " LISTA_LISTINI.PREZZO,"
                    cCampi += " LISTA_SCONTI.DESCRIZIONE_SCONTO,"
                    cCampi += " LISTA_SCONTI.PERCENTUALE_SCONTO,"
                    cCampi += " LISTA_SCONTI.INIZIO_SCONTO,"
                    cCampi += " LISTA_SCONTI.FINE_SCONTO,"
                    ' The discount value is the percentage of the price rounded to ARROTONDAMENTO
                    ' decimals; a zero price or zero percentage gives 0. Example: PREZZO 19.90, 10
                    ' percent, ARROTONDAMENTO 2: 19.90 / 100 * 10 = 1.99.
                    cCampi += " DECODE(LISTA_LISTINI.PREZZO, 0, 0, DECODE(LISTA_SCONTI.PERCENTUALE_SCONTO, 0, 0, ROUND(LISTA_LISTINI.PREZZO / 100 * LISTA_SCONTI.PERCENTUALE_SCONTO, LISTA_LISTINI.ARROTONDAMENTO))) AS VALORE_SCONTO,"
                    ' The discounted price subtracts the same rounded amount: 19.90 - 1.99 =
                    ' 17.91. With percentage 0 the price is returned unchanged, and with price 0
                    ' the result is 0.
                    cCampi += " DECODE(LISTA_LISTINI.PREZZO, 0, 0, DECODE(LISTA_SCONTI.PERCENTUALE_SCONTO, 0, LISTA_LISTINI.PREZZO, LISTA_LISTINI.PREZZO - ROUND(LISTA_LISTINI.PREZZO / 100 * LISTA_SCONTI.PERCENTUALE_SCONTO, LISTA_LISTINI.ARROTONDAMENTO))) AS PREZZO_SCONTATO, "
                    cCampi += " V_RICERCA_ARTICOLI.*"

                    cCampi += " FROM"
                    cCampi += " ARTICOLI,"
                    cCampi += " V_RICERCA_ARTICOLI,"
                    cCampi += " ("

                    ' LISTA_SCONTI gives each sellable article its currently valid discount rows,
                    ' using pseudo-code 0 'NESSUNA PROMOZIONE' when the article has no valid
                    ' assignment.
                    cCampi += " SELECT"
                    cCampi += " ARTICOLI.IDARTICOLO,"
                    cCampi += " CODICI_SCONTO.DESCRIZIONE_SCONTO,"
                    ' PERC_MAX NULL or 0 means 0 percent, -1 means the code's own PERC, and any
                    ' other value is used as the percentage. Example: a code with PERC 15 gives 15
                    ' under PERC_MAX -1 and 8 under PERC_MAX 8.
                    cCampi += " DECODE(CODICI_SCONTO_ARTICOLI.PERC_MAX, NULL, 0, 0, 0, -1, CODICI_SCONTO.PERCENTUALE_SCONTO, CODICI_SCONTO_ARTICOLI.PERC_MAX) AS PERCENTUALE_SCONTO,"
                    cCampi += " CODICI_SCONTO.INIZIO_SCONTO,"
                    cCampi += " CODICI_SCONTO.FINE_SCONTO"
                    cCampi += " FROM"
                    cCampi += " ARTICOLI, "
                    cCampi += " (SELECT "
                    cCampi += "  CODICI_SCONTO_ARTICOLI.IDARTICOLO,"
                    cCampi += "  CODICI_SCONTO_ARTICOLI.IDSCONTO,"
                    cCampi += "  CODICI_SCONTO_ARTICOLI.PERC_MAX"
                    cCampi += "  FROM"
                    cCampi += "  CODICI_SCONTO_ARTICOLI, CODICI_SCONTO"
                    cCampi += "  WHERE "
                    ' A code is valid when INIZIO_VALIDITA is NULL, whatever FINE_VALIDITA holds,
                    ' or when today lies between the start and an optional end.
                    cCampi += "  (CODICI_SCONTO.INIZIO_VALIDITA IS NULL OR (SYSDATE >= CODICI_SCONTO.INIZIO_VALIDITA AND (CODICI_SCONTO.FINE_VALIDITA IS NULL OR SYSDATE <= CODICI_SCONTO.FINE_VALIDITA)))"
                    cCampi += "  AND"
                    cCampi += "  CODICI_SCONTO_ARTICOLI.IDSCONTO = CODICI_SCONTO.IDSCONTO"
                    cCampi += "  ) CODICI_SCONTO_ARTICOLI,"
                    cCampi += " ("
                    cCampi += " SELECT 0 AS IDSCONTO, 'NESSUNA PROMOZIONE' AS DESCRIZIONE_SCONTO, 0 AS PERCENTUALE_SCONTO, NULL AS INIZIO_SCONTO, NULL AS FINE_SCONTO FROM DUAL"
                    cCampi += " UNION ALL"
                    cCampi += " SELECT IDSCONTO,DESCR AS DESCRIZIONE_SCONTO, PERC AS PERCENTUALE_SCONTO, INIZIO_VALIDITA AS INIZIO_SCONTO, FINE_VALIDITA AS FINE_SCONTO FROM CODICI_SCONTO WHERE (INIZIO_VALIDITA IS NULL OR (SYSDATE >= INIZIO_VALIDITA AND (FINE_VALIDITA IS NULL OR SYSDATE <= FINE_VALIDITA)))"
                    ' Codes referenced by MOD_PAG are left out of this list, so an assignment to
                    ' such a code finds no matching row; an article whose only valid assignment is
                    ' such a code gets no discount row and drops from the view.
                    cCampi += " AND NOT EXISTS (SELECT NULL FROM MOD_PAG WHERE IDSCONTO = CODICI_SCONTO.IDSCONTO)"
                    cCampi += " ) CODICI_SCONTO"
                    cCampi += " WHERE"
                    cCampi += " ARTICOLI.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.VENDIBILE = 0"
                    cCampi += " AND"
                    ' The outer join plus NVL(...,0) sends articles without a valid assignment to
                    ' pseudo-row 0; an article with several valid assignments gets one row each.
                    cCampi += " ARTICOLI.IDARTICOLO = CODICI_SCONTO_ARTICOLI.IDARTICOLO(+)"
                    cCampi += " AND"
                    cCampi += " NVL(CODICI_SCONTO_ARTICOLI.IDSCONTO, 0) = CODICI_SCONTO.IDSCONTO"
                    cCampi += " ORDER BY ARTICOLI.IDARTICOLO) LISTA_SCONTI,"

                    ' LISTA_GIACENZE: each sellable article that has an exit causal ('U') with its
                    ' summed stock in the sale stock category; articles without stock get
                    ' anagrafica 0, category 0 and quantity 0.
                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " ARTICOLI.IDARTICOLO,"
                    cCampi += " ARTICOLI.IDTIPO_GIACENZA,"
                    cCampi += " TIPO_CAUSALE.SCARICO,"
                    cCampi += " NVL(GIACENZE.IDANAGRAFICA, 0) AS IDANAGRAFICA,"
                    cCampi += " NVL(GIACENZE.IDCAT_GIACENZA, 0) AS IDCAT_GIACENZA,"
                    cCampi += " NVL(GIACENZE.QTA,0) AS QTA"
                    cCampi += " FROM"
                    cCampi += " ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE,"
                    ' If reading the settings throws before the category is set, it stays 0 and
                    ' multi-warehouse mode keeps whatever was read so far; a successful read
                    ' replaces the category with the MAGAZZINO_VENDITA value or with 2.
                    Dim nIDCAT_POS_CED As Long = 0
                    Dim bMagazziniMulti As Boolean = False
                    Try
                        Dim cSQLtemp As String = "select * from proprieta_generali where proprieta = 'FILIALI_MULTI_MAGAZZINO'"
                        Dim oRsTemp As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQLtemp)
                        ' Multi-warehouse mode is on only when FILIALI_MULTI_MAGAZZINO exists with
                        ' valore exactly 'ABILITATO'; a missing row, NULL or any other text keeps
                        ' it off.
                        If Not oRsTemp.EOF AndAlso Not oRsTemp.Fields("valore").IsNull AndAlso oRsTemp.Fields("valore").Value.ToString = "ABILITATO" Then
                            bMagazziniMulti = True
                        End If
                        oRsTemp.Close()

                        cSQLtemp = "select * from proprieta_generali where proprieta = 'MAGAZZINO_VENDITA'"
                        oRsTemp = Connection.ExecuteQuery(cSQLtemp)
                        ' Falls back to category 2 when MAGAZZINO_VENDITA is missing, NULL or not
                        ' a whole number; otherwise TryParse has already written the parsed number
                        ' into nIDCAT_POS_CED.
                        If oRsTemp.EOF OrElse oRsTemp.Fields("valore").IsNull OrElse Not Long.TryParse(oRsTemp.Fields("valore").Value.ToString, nIDCAT_POS_CED) Then
                            nIDCAT_POS_CED = 2
                        End If
                        oRsTemp.Close()
                    Catch ex As Exception

                    End Try
                    ' Resumes the FROM list of LISTA_GIACENZE begun before the settings were read;
                    ' the text on both sides of the Try must form one contiguous SQL statement.
                    cCampi += " ARTICOLI, "
                    ' Stock rows with status 1 and no exit movement (IDMOV_USC 0) are summed per
                    ' article, anagrafica and category. In single-warehouse mode only anagrafica 1
                    ' is counted; otherwise every anagrafica holding stock gives its own row. The
                    ' category id is inserted as a number literal.
                    If bMagazziniMulti = True Then
                        cCampi += " (SELECT IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, SUM(QTA) AS QTA FROM GIACENZE WHERE IDSTATO = 1 AND IDCAT_GIACENZA = " & nIDCAT_POS_CED.ToString & " AND IDMOV_USC = 0 GROUP BY IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA) GIACENZE"
                    Else
                        cCampi += " (SELECT IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, SUM(QTA) AS QTA FROM GIACENZE WHERE IDSTATO = 1 AND IDCAT_GIACENZA = " & nIDCAT_POS_CED.ToString & " AND IDMOV_USC = 0  AND IDANAGRAFICA = 1 GROUP BY IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA) GIACENZE"
                    End If

                    cCampi += " WHERE"
                    cCampi += " ARTICOLI.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.VENDIBILE = 0"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDARTICOLO = GIACENZE.IDARTICOLO(+)"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"
                    cCampi += " AND"
                    ' Requiring an exit causal drops articles with no 'U' row in
                    ' ARTICOLI_TIPO_CAUSALE; its SCARICO feeds the labels at the top of the view.
                    cCampi += " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
                    cCampi += " ) LISTA_GIACENZE,"

                    cCampi += " ("
                    ' Row 0 borrows the description of anagrafica 1, so articles without stock
                    ' (anagrafica 0) still match a label.
                    cCampi += " SELECT 0 AS IDANAGRAFICA, DESCR FROM ANAGRAFICA WHERE IDANAGRAFICA = 1"
                    cCampi += " UNION ALL"
                    cCampi += " SELECT"
                    cCampi += " IDANAGRAFICA, DESCR FROM ANAGRAFICA"
                    cCampi += " ) LISTA_ANAGRAFICA, "

                    cCampi += " ("
                    ' Category 0 is labelled 'NON PRESENTE' for the same no-stock rows.
                    cCampi += " SELECT 0 AS IDCATEGORIA, 'NON PRESENTE' AS DESCR FROM DUAL"
                    cCampi += " UNION ALL"
                    cCampi += " SELECT IDCATEGORIA, DESCR FROM CATEGORIE_GIACENZA"
                    cCampi += " ) LISTA_MAGAZZINI,"

                    ' LISTA_LISTINI: the current selling price (supplier 0, list type 0, status 0,
                    ' within its dates) for each sellable article, unioned with a zero price for
                    ' articles that have none, so every sellable article joins at least one price
                    ' row; several valid prices give several rows.
                    cCampi += " ("
                    cCampi += " SELECT "
                    cCampi += " LISTINI_ARTICOLI.IDARTICOLO,"
                    cCampi += " LISTINO.IMPORTO AS PREZZO,"
                    cCampi += " LISTINO.ARROTONDAMENTO"
                    cCampi += " FROM "
                    cCampi += " LISTINO, LISTINI_ARTICOLI, ARTICOLI "
                    cCampi += " WHERE "
                    cCampi += " ARTICOLI.IDSTATO = 0 "
                    cCampi += " AND"
                    cCampi += " ARTICOLI.VENDIBILE = 0"
                    cCampi += " AND "
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA = 0 "
                    cCampi += " AND "
                    cCampi += " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
                    cCampi += " AND"
                    cCampi += " LISTINO.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINO.INIZIO_IDPREZZO <= SYSDATE"
                    cCampi += " AND"
                    cCampi += " (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)"

                    cCampi += " UNION ALL"

                    cCampi += " SELECT "
                    cCampi += " ARTICOLI.IDARTICOLO,"
                    cCampi += " 0 AS PREZZO,"
                    cCampi += " 0 AS ARROTONDAMENTO "
                    cCampi += " FROM "
                    cCampi += " ARTICOLI "
                    cCampi += " WHERE "
                    cCampi += " ARTICOLI.IDSTATO = 0 "
                    cCampi += " AND"
                    cCampi += " ARTICOLI.VENDIBILE = 0"
                    cCampi += " AND "
                    cCampi += " NOT EXISTS "
                    cCampi += " ("
                    cCampi += " SELECT "
                    cCampi += " NULL"
                    cCampi += " FROM "
                    cCampi += " LISTINO, LISTINI_ARTICOLI"
                    cCampi += " WHERE"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA = 0 "
                    cCampi += " AND "
                    cCampi += " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
                    cCampi += " AND"
                    cCampi += " LISTINO.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINO.INIZIO_IDPREZZO <= SYSDATE"
                    cCampi += " AND"
                    cCampi += " (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)"
                    cCampi += " )"

                    cCampi += " ) LISTA_LISTINI"
                    cCampi += " WHERE"
                    ' All joins here are inner; with the fallback rows above, an article appears
                    ' when it is in V_RICERCA_ARTICOLI, has an exit causal and has a LISTA_SCONTI
                    ' row.
                    cCampi += " LISTA_GIACENZE.IDANAGRAFICA = LISTA_ANAGRAFICA.IDANAGRAFICA"
                    cCampi += " AND"
                    cCampi += " LISTA_GIACENZE.IDCAT_GIACENZA = LISTA_MAGAZZINI.IDCATEGORIA"
                    cCampi += " AND"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO = LISTA_GIACENZE.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO = LISTA_LISTINI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDARTICOLO = LISTA_SCONTI.IDARTICOLO"
                    cCampi += " ORDER BY V_RICERCA_ARTICOLI.CODICE"

                    Connection.ExecuteNonQuery(cCampi, False)

                    cCampi = ""
                    ' V_ARTICOLI_LISTINI: each V_RICERCA_ARTICOLI row with the current purchase
                    ' price from its own supplier (COSTI, list type 1) and the current selling
                    ' price (PREZZI, list type 0, supplier 0).
                    cCampi = "CREATE OR REPLACE VIEW V_ARTICOLI_LISTINI AS"
                    cCampi += " SELECT"
                    cCampi += " V_RICERCA_ARTICOLI.*,"
                    cCampi += " PREZZI.IMPONIBILE AS PREZZO_IMPONIBILE,"
                    cCampi += " PREZZI.IMPORTO AS PREZZO_LORDO,"
                    cCampi += " PREZZI.PERC_IVA AS IVA_VENDITA,"
                    cCampi += " COSTI.IMPONIBILE AS COSTO_IMPONIBILE,"
                    cCampi += " COSTI.IMPORTO AS COSTO_LORDO,"
                    cCampi += " COSTI.PERC_IVA AS IVA_ACQUISTO"
                    cCampi += " FROM"
                    cCampi += " V_RICERCA_ARTICOLI,"

                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " ARTICOLI.IDARTICOLO,"
                    cCampi += " LISTA_COSTI.IDANAGRAFICA,"
                    cCampi += " LISTA_COSTI.IMPONIBILE,"
                    cCampi += " LISTA_COSTI.IMPORTO,"
                    cCampi += " LISTA_COSTI.PERC AS PERC_IVA"
                    cCampi += " FROM"
                    cCampi += " ARTICOLI,"
                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " LISTINI_ARTICOLI.IDARTICOLO,"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA,"
                    cCampi += " LISTINO.IMPONIBILE,"
                    cCampi += " LISTINO.IMPORTO,"
                    cCampi += " IVA.PERC"
                    cCampi += " FROM"
                    cCampi += " LISTINI_ARTICOLI, LISTINO, IVA"
                    cCampi += " WHERE"
                    cCampi += " LISTINO.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINO.INIZIO_IDPREZZO <= SYSDATE"
                    cCampi += " AND"
                    cCampi += " (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDTIPO_LISTINO = 1"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
                    cCampi += " AND"
                    cCampi += " LISTINO.IDIVA = IVA.IDIVA"
                    cCampi += " ) LISTA_COSTI"
                    cCampi += " WHERE"
                    ' The outer join keeps articles without a current cost as one NULL row, but
                    ' the match on IDANAGRAFICA below is an inner join, so those rows and rows for
                    ' other suppliers fall out; only suppliers with a current cost remain.
                    cCampi += " ARTICOLI.IDARTICOLO = LISTA_COSTI.IDARTICOLO(+) "
                    cCampi += " ORDER BY"
                    cCampi += " LISTA_COSTI.IDARTICOLO,"
                    cCampi += " LISTA_COSTI.IDANAGRAFICA"
                    cCampi += " ) COSTI,"

                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " ARTICOLI.IDARTICOLO,"
                    cCampi += " LISTA_PREZZI.IDANAGRAFICA,"
                    cCampi += " LISTA_PREZZI.IMPONIBILE,"
                    cCampi += " LISTA_PREZZI.IMPORTO,"
                    cCampi += " LISTA_PREZZI.PERC AS PERC_IVA"
                    cCampi += " FROM"
                    cCampi += " ARTICOLI,"
                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " LISTINI_ARTICOLI.IDARTICOLO,"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA,"
                    cCampi += " LISTINO.IMPONIBILE,"
                    cCampi += " LISTINO.IMPORTO,"
                    cCampi += " IVA.PERC"
                    cCampi += " FROM"
                    cCampi += " LISTINI_ARTICOLI, LISTINO, IVA"
                    cCampi += " WHERE"
                    cCampi += " LISTINO.IDSTATO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINO.INIZIO_IDPREZZO <= SYSDATE"
                    cCampi += " AND"
                    cCampi += " (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA = 0"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
                    cCampi += " AND"
                    cCampi += " LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO"
                    cCampi += " AND"
                    cCampi += " LISTINO.IDIVA = IVA.IDIVA"
                    cCampi += " ) LISTA_PREZZI"
                    cCampi += " WHERE"
                    ' Articles without a current selling price keep one PREZZI row with NULL
                    ' prices, and PREZZI is joined on article alone, so they still appear.
                    cCampi += " ARTICOLI.IDARTICOLO = LISTA_PREZZI.IDARTICOLO(+) "
                    cCampi += " ORDER BY"
                    cCampi += " LISTA_PREZZI.IDARTICOLO,"
                    cCampi += " LISTA_PREZZI.IDANAGRAFICA"
                    cCampi += " ) PREZZI"
                    cCampi += " WHERE"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO = COSTI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " V_RICERCA_ARTICOLI.IDANAGRAFICA = COSTI.IDANAGRAFICA"
                    cCampi += " AND"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO = PREZZI.IDARTICOLO"
                    cCampi += " ORDER BY "
                    cCampi += " V_RICERCA_ARTICOLI.CODICE"

                    Connection.ExecuteNonQuery(cCampi, False)

                    cCampi = ""
                    ' V_RICERCA_ARTICOLI_USCITA: stock lots that can leave the warehouse, one row
                    ' per anagrafica, stock category, serial, supplier and cost, with summed
                    ' quantity and the cost figures from COSTO_VENDITE.
                    cCampi = "CREATE OR REPLACE VIEW V_RICERCA_ARTICOLI_USCITA AS"
                    cCampi += " SELECT"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO, "
                    cCampi += " GIAC.IDSERIALE,"
                    cCampi += " GIAC.IDANAGRAFICA AS IDANAGRAFICA_MAGAZZINO,"
                    cCampi += " GIAC.IDCAT_GIACENZA,"
                    cCampi += " GIAC.IDCOSTO,"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE_FORNITORE,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE_CATALOGO,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE,"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_PROPRIETA,"
                    cCampi += " V_RICERCA_ARTICOLI.CATEGORIA,"
                    cCampi += " V_RICERCA_ARTICOLI.IDANAGRAFICA,"
                    cCampi += " V_RICERCA_ARTICOLI.ANAGRAFICA AS FORNITORE,"
                    cCampi += " CATEGORIE_GIACENZA.DESCR AS MAGAZZINO,"
                    cCampi += " GIAC.COSTO_LORDO,"
                    cCampi += " GIAC.COSTO_NETTO,"
                    cCampi += " GIAC.PRC_SCONTO1,"
                    cCampi += " GIAC.PRC_SCONTO2,"
                    cCampi += " GIAC.QTA"
                    cCampi += " FROM"
                    cCampi += " CATEGORIE_GIACENZA, V_RICERCA_ARTICOLI, "
                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " GIACENZE.IDANAGRAFICA,"
                    cCampi += " GIACENZE.IDCAT_GIACENZA,"
                    cCampi += " GIACENZE.IDARTICOLO,"
                    cCampi += " GIACENZE.IDSERIALE,"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA AS IDFORNITORE,"
                    cCampi += " COSTO_VENDITE.IDCOSTO,"
                    cCampi += " COSTO_VENDITE.COSTO_LORDO,"
                    cCampi += " COSTO_VENDITE.COSTO_NETTO,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO1,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO2,"
                    cCampi += " SUM(GIACENZE.QTA) AS QTA "
                    cCampi += " FROM"
                    ' COSTO_VENDITE is reduced with DISTINCT to one row per movement and cost
                    ' values, so duplicates there do not multiply the quantity sum.
                    cCampi += " GIACENZE, ARTICOLI, (select distinct idmov, idcosto, costo_lordo, costo_netto, prc_sconto1, prc_sconto2 from costo_vendite) COSTO_VENDITE, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE, LISTINO, LISTINI_ARTICOLI "
                    cCampi += " WHERE"
                    cCampi += " GIACENZE.IDSTATO = 1"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDSTATO = 0"
                    cCampi += " AND"
                    ' Restricted to active articles with IDTIPO_GIACENZA 1 whose exit causal has
                    ' SCARICO 'A'.
                    cCampi += " ARTICOLI.IDTIPO_GIACENZA = 1"
                    cCampi += " AND"
                    cCampi += " GIACENZE.IDMOV_ENT = COSTO_VENDITE.IDMOV"
                    cCampi += " AND"
                    cCampi += " GIACENZE.IDARTICOLO = ARTICOLI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE > 0"
                    cCampi += " AND"
                    cCampi += " TIPO_CAUSALE.SCARICO = 'A'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"
                    cCampi += " AND"
                    ' The cost id is matched to a LISTINO price to find its list and so its
                    ' supplier; V_RICERCA_ARTICOLI is then joined on that supplier, keeping only
                    ' lots whose cost came from the article's own supplier listing.
                    cCampi += " COSTO_VENDITE.IDCOSTO = LISTINO.IDPREZZO"
                    cCampi += " AND"
                    cCampi += " LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO"
                    cCampi += " GROUP BY"
                    cCampi += " GIACENZE.IDANAGRAFICA,"
                    cCampi += " GIACENZE.IDCAT_GIACENZA,"
                    cCampi += " GIACENZE.IDARTICOLO,"
                    cCampi += " GIACENZE.IDSERIALE,"
                    cCampi += " LISTINI_ARTICOLI.IDANAGRAFICA,"
                    cCampi += " COSTO_VENDITE.IDCOSTO,"
                    cCampi += " COSTO_VENDITE.COSTO_LORDO,"
                    cCampi += " COSTO_VENDITE.COSTO_NETTO,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO1,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO2"
                    cCampi += " ) GIAC"
                    cCampi += " WHERE "
                    cCampi += " GIAC.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO"
                    cCampi += " And"
                    cCampi += " GIAC.IDFORNITORE = V_RICERCA_ARTICOLI.IDANAGRAFICA"
                    cCampi += " And"
                    cCampi += " GIAC.IDCAT_GIACENZA = CATEGORIE_GIACENZA.IDCATEGORIA"
                    cCampi += " ORDER BY"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE,"
                    cCampi += " GIAC.IDANAGRAFICA,"
                    cCampi += " GIAC.IDCAT_GIACENZA "

                    Connection.ExecuteNonQuery(cCampi, False)

                    cCampi = ""
                    ' V_RICERCA_ARTICOLI_DANNI: the same lot rows as _USCITA without the supplier
                    ' match and with SCARICO added, plus a zero-quantity row for each article
                    ' whose exit causal has SCARICO 'C'.
                    cCampi += " CREATE Or REPLACE VIEW V_RICERCA_ARTICOLI_DANNI AS "
                    cCampi += " SELECT"
                    cCampi += " V_RICERCA_ARTICOLI.IDARTICOLO, "
                    cCampi += " GIAC.IDSERIALE,"
                    cCampi += " GIAC.SCARICO,"
                    cCampi += " GIAC.IDANAGRAFICA AS IDANAGRAFICA_MAGAZZINO,"
                    cCampi += " GIAC.IDCAT_GIACENZA,"
                    cCampi += " GIAC.IDCOSTO,"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE_FORNITORE,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE_CATALOGO,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE,"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_PROPRIETA,"
                    cCampi += " V_RICERCA_ARTICOLI.CATEGORIA,"
                    cCampi += " V_RICERCA_ARTICOLI.IDANAGRAFICA,"
                    cCampi += " V_RICERCA_ARTICOLI.ANAGRAFICA AS FORNITORE,"
                    cCampi += " CATEGORIE_GIACENZA.DESCR AS MAGAZZINO,"
                    cCampi += " GIAC.COSTO_LORDO,"
                    cCampi += " GIAC.COSTO_NETTO,"
                    cCampi += " GIAC.PRC_SCONTO1,"
                    cCampi += " GIAC.PRC_SCONTO2,"
                    cCampi += " GIAC.QTA"
                    cCampi += " FROM"
                    cCampi += " CATEGORIE_GIACENZA, V_RICERCA_ARTICOLI, "
                    cCampi += " ("
                    cCampi += " SELECT"
                    cCampi += " GIACENZE.IDANAGRAFICA,"
                    cCampi += " GIACENZE.IDCAT_GIACENZA,"
                    cCampi += " GIACENZE.IDARTICOLO,"
                    cCampi += " GIACENZE.IDSERIALE,"
                    cCampi += " TIPO_CAUSALE.SCARICO,"
                    cCampi += " COSTO_VENDITE.IDCOSTO,"
                    cCampi += " COSTO_VENDITE.COSTO_LORDO,"
                    cCampi += " COSTO_VENDITE.COSTO_NETTO,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO1,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO2,"
                    cCampi += " SUM(GIACENZE.QTA) AS QTA "
                    cCampi += " FROM"
                    cCampi += " GIACENZE, ARTICOLI, (select distinct idmov, idcosto, costo_lordo, costo_netto, prc_sconto1, prc_sconto2 from costo_vendite) COSTO_VENDITE, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE "
                    cCampi += " WHERE"
                    cCampi += " GIACENZE.IDSTATO = 1"
                    cCampi += " And"
                    cCampi += " ARTICOLI.IDSTATO = 0"
                    cCampi += " And"
                    cCampi += " ARTICOLI.IDTIPO_GIACENZA = 1"
                    cCampi += " And"
                    cCampi += " GIACENZE.IDMOV_ENT = COSTO_VENDITE.IDMOV"
                    cCampi += " And"
                    cCampi += " GIACENZE.IDARTICOLO = ARTICOLI.IDARTICOLO"
                    cCampi += " And"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE > 0"
                    cCampi += " AND"
                    cCampi += " TIPO_CAUSALE.SCARICO = 'A'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
                    cCampi += " AND"
                    cCampi += " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"
                    cCampi += " GROUP BY"
                    cCampi += " GIACENZE.IDANAGRAFICA,"
                    cCampi += " GIACENZE.IDCAT_GIACENZA,"
                    cCampi += " GIACENZE.IDARTICOLO,"
                    cCampi += " GIACENZE.IDSERIALE,"
                    cCampi += " TIPO_CAUSALE.SCARICO,"
                    cCampi += " COSTO_VENDITE.IDCOSTO,"
                    cCampi += " COSTO_VENDITE.COSTO_LORDO,"
                    cCampi += " COSTO_VENDITE.COSTO_NETTO,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO1,"
                    cCampi += " COSTO_VENDITE.PRC_SCONTO2"
                    ' Both branches of the UNION ALL must keep the same eleven columns in the same
                    ' order.
                    cCampi += " UNION ALL"
                    cCampi += " SELECT"
                    ' The 'C' rows carry fixed zeros at anagrafica 1 and serial 0, so such
                    ' articles are listed even without stock.
                    cCampi += " 1 AS IDANAGRAFICA,"
                    cCampi += " CAT_GIAC.IDCAT_GIACENZA, "
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDARTICOLO,"
                    cCampi += " 0 AS IDSERIALE,"
                    cCampi += " TIPO_CAUSALE.SCARICO,"
                    cCampi += " 0 AS IDCOSTO,"
                    cCampi += " 0 AS COSTO_LORDO,"
                    cCampi += " 0 AS COSTO_NETTO,"
                    cCampi += " 0 AS PRC_SCONTO1,"
                    cCampi += " 0 AS PRC_SCONTO2,"
                    cCampi += " 0 AS QTA"
                    cCampi += " FROM "
                    cCampi += " ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE,"
                    ' MAX over no rows returns NULL, so a missing MAGAZZINO_VENDITA becomes '2'
                    ' before TO_NUMBER converts it.
                    cCampi += " (SELECT TO_NUMBER(NVL(MAX(VALORE),'2')) AS IDCAT_GIACENZA FROM PROPRIETA_GENERALI WHERE PROPRIETA= 'MAGAZZINO_VENDITA') CAT_GIAC"
                    cCampi += " WHERE"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'U'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE > 0"
                    cCampi += " AND"
                    cCampi += " TIPO_CAUSALE.SCARICO = 'C'"
                    cCampi += " AND"
                    cCampi += " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE"
                    cCampi += " ) GIAC"
                    cCampi += " WHERE "
                    cCampi += " GIAC.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO"
                    cCampi += " AND"
                    cCampi += " GIAC.IDCAT_GIACENZA = CATEGORIE_GIACENZA.IDCATEGORIA"
                    cCampi += " ORDER BY"
                    cCampi += " V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,"
                    cCampi += " V_RICERCA_ARTICOLI.CODICE,"
                    cCampi += " V_RICERCA_ARTICOLI.BAR_CODE,"
                    cCampi += " GIAC.IDANAGRAFICA,"
                    cCampi += " GIAC.IDCAT_GIACENZA "

                    Connection.ExecuteNonQuery(cCampi, False)

                    cCampi = ""
                    cField = ""
                    oSBFields = New System.Text.StringBuilder
                    ' Variant properties pivot per article and variant into
                    ' V_PROPRIETA_VARIANTI_ARTICOLI.
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO FROM NOMI_PROPRIETA_VARIANTI ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    Dim cVarRigheSelect As String = ""
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        Dim cNomeProprieta_EXEC As String = cNomeProprieta

                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        End If

                        If cCampi.Trim = "" Then
                            cCampi = "CREATE OR REPLACE VIEW V_PROPRIETA_VARIANTI_ARTICOLI AS "
                            ' {0} marks the outer column list, which is complete only after the
                            ' loop; it is filled with Replace, not String.Format.
                            cCampi += "SELECT ARTICOLI_VARIANTI.IDARTICOLO, ARTICOLI_VARIANTI.IDVARIANTE, {0} FROM ARTICOLI_VARIANTI,"
                            cCampi += " (SELECT IDARTICOLO, IDVARIANTE, " & cNomeProprieta_EXEC
                            cField = oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                            ' cVarRigheSelect lists the pivoted columns through alias P, e.g.
                            ' "P.TAGLIA, P.COLORE" for properties TAGLIA and COLORE.
                            cVarRigheSelect = "P." & cNomeProprieta
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                            cField += ", " & oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                            cVarRigheSelect += ", P." & cNomeProprieta
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    If cCampi.Trim <> "" Then
                        ' ARTICOLI_VARIANTI is outer-joined to P on article and variant, so every
                        ' variant gets a row, with NULL columns where it has no value.
                        cCampi += " FROM (SELECT IDARTICOLO, IDVARIANTE, IDPROPRIETA, VALORE FROM PROPRIETA_VARIANTI_ARTICOLI) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & cField & "))) P WHERE ARTICOLI_VARIANTI.IDARTICOLO = P.IDARTICOLO(+) AND ARTICOLI_VARIANTI.IDVARIANTE = P.IDVARIANTE(+) ORDER BY ARTICOLI_VARIANTI.IDARTICOLO, ARTICOLI_VARIANTI.IDVARIANTE"
                        cCampi = cCampi.Replace("{0}", cVarRigheSelect)
                        Connection.ExecuteNonQuery(cCampi, False)
                    Else
                        ' Without variant properties only the two keys remain.
                        cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_VARIANTI_ARTICOLI AS SELECT IDARTICOLO, IDVARIANTE FROM ARTICOLI_VARIANTI"
                        Connection.ExecuteNonQuery(cCampi, False)
                    End If


                Catch ex As Exception

                End Try

                ' Runs after the main Try whatever its outcome; the names collected above become
                ' property columns in the branch views, and the Boolean result is ignored.
                CheckCreateViewsFiliali(Connection, oListaProprieta)
                ' Rebuilds V_ARTICOLI_SCONTI, which reads V_RICERCA_ARTICOLI, so it must follow
                ' the block that rebuilds that view.
                CreateViewScontiArticoli(Connection)

                Try

                    cCampi = ""
                    cField = ""
                    oSBFields = New System.Text.StringBuilder
                    ' Same pivot pattern for anagrafica, price-list and document properties; each
                    ' has its own Try, so one failing does not block the next.
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO FROM NOMI_PROPRIETA_ANAGRAFICA ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        Dim cNomeProprieta_EXEC As String = cNomeProprieta

                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        End If

                        If cCampi.Trim = "" Then
                            cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_ANAGRAFICA AS SELECT IDANAGRAFICA, " & cNomeProprieta_EXEC
                            cField = oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                            cField += ", " & oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    If cCampi.Trim <> "" Then
                        cCampi += " FROM (SELECT IDANAGRAFICA, IDPROPRIETA, VALORE FROM PROPRIETA_ANAGRAFICA) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & cField & ")) ORDER BY IDANAGRAFICA"

                        Connection.ExecuteNonQuery(cCampi, False)
                    Else
                        cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_ANAGRAFICA AS SELECT IDANAGRAFICA FROM ANAGRAFICA ORDER BY IDANAGRAFICA"
                        Connection.ExecuteNonQuery(cCampi, False)
                    End If



                Catch ex As Exception

                End Try

                Try

                    cCampi = ""
                    cField = ""
                    oSBFields = New System.Text.StringBuilder
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO FROM NOMI_PROPRIETA_LISTINI ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        Dim cNomeProprieta_EXEC As String = cNomeProprieta

                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        End If

                        If cCampi.Trim = "" Then
                            ' Price-list property rows are keyed by IDVARIANTE, IDUDM and
                            ' SCALA_UDM, all carried through the pivot as grouping columns.
                            cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_LISTINI AS SELECT IDVARIANTE, IDUDM, SCALA_UDM, " & cNomeProprieta_EXEC
                            cField = oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                            cField += ", " & oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    If cCampi.Trim <> "" Then
                        ' PIVOT groups implicitly by every inner column that is not pivoted, so
                        ' each distinct IDVARIANTE, IDUDM and SCALA_UDM combination becomes one
                        ' row.
                        cCampi += " FROM (SELECT IDVARIANTE, IDUDM, SCALA_UDM, IDPROPRIETA, VALORE FROM PROPRIETA_LISTINI) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & cField & ")) ORDER BY IDVARIANTE"

                        Connection.ExecuteNonQuery(cCampi, False)
                    Else
                        ' The fallback lists variants from LISTINI_ARTICOLI with zero unit
                        ' columns; it has no DISTINCT, so a variant used in several lists appears
                        ' once per list.
                        cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_LISTINI AS SELECT IDVARIANTE, 0 AS IDUDM, 0 AS SCALA_UDM FROM LISTINI_ARTICOLI WHERE IDVARIANTE > 0 ORDER BY IDVARIANTE"
                        Connection.ExecuteNonQuery(cCampi, False)
                    End If


                Catch ex As Exception

                End Try

                Try

                    cCampi = ""
                    cField = ""
                    oSBFields = New System.Text.StringBuilder
                    oSBFields.Append("SELECT IDPROPRIETA, NOME_COLONNA, IDTIPO_DATO FROM NOMI_PROPRIETA_DOCUMENTI ORDER BY IDPROPRIETA")

                    oRs = Connection.ExecuteQuery(oSBFields.ToString)
                    While Not oRs.EOF
                        Dim cNomeProprieta As String = oRs.Fields("nome_colonna").Value.ToString
                        Dim cNomeProprieta_EXEC As String = cNomeProprieta

                        If oRs.Fields("idtipo_dato").Value >= 20 And oRs.Fields("idtipo_dato").Value < 30 Then
                            cNomeProprieta_EXEC = "IS_NUMBER(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 30 Then
                            cNomeProprieta_EXEC = "IS_DATA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        ElseIf oRs.Fields("idtipo_dato").Value = 32 Then
                            cNomeProprieta_EXEC = "IS_DATAORA(" & cNomeProprieta & ")" & " AS " & cNomeProprieta
                        End If

                        If cCampi.Trim = "" Then
                            cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_DOCUMENTI AS SELECT IDDOC, " & cNomeProprieta_EXEC
                            cField = oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        Else
                            cCampi += ", " & cNomeProprieta_EXEC
                            cField += ", " & oRs.Fields("idproprieta").Value.ToString & " AS " & cNomeProprieta
                        End If

                        oRs.MoveNext()
                    End While

                    oRs.Close()

                    If cCampi.Trim <> "" Then
                        cCampi += " FROM (SELECT IDDOC, IDPROPRIETA, VALORE FROM PROPRIETA_DOCUMENTI) PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & cField & ")) ORDER BY IDDOC"

                        Connection.ExecuteNonQuery(cCampi, False)
                    Else
                        cCampi = "CREATE Or REPLACE VIEW V_PROPRIETA_DOCUMENTI AS SELECT IDDOC FROM DOCUMENTI ORDER BY IDDOC"
                        Connection.ExecuteNonQuery(cCampi, False)
                    End If


                Catch ex As Exception

                End Try


                ' Set even when inner blocks failed, since their Catches are empty.
                CreateViewProprieta = True

            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' Hides, in both layout tables for search type -5, the SCONTO_n columns whose discount
        ''' code is referenced by FUNZIONI_EXTERNAL_DLL, TIPI_CARD or PROMO_GRUPPI. Only rows
        ''' currently visible are touched, and errors are swallowed.
        ''' </summary>
        Public Shared Sub CheckColsViewScontiArticoli(Connection As Priradex.Data.IConnection)
            Try
                ' Column names are rebuilt as 'SCONTO_' plus the id, e.g. id 12 becomes SCONTO_12,
                ' matching the names CreateViewScontiArticoli inserts; DES_SCONTO_n columns are
                ' not matched.
                Connection.ExecuteNonQuery("update layout_ricerca_articolo set visible = 0 where tipo_ricerca = -5 And visible = 1 And nome_colonna in (SELECT DISTINCT 'SCONTO_' || TRIM(TO_CHAR(IDSCONTO)) FROM (SELECT DISTINCT IDSCONTO FROM FUNZIONI_EXTERNAL_DLL WHERE NVL(IDSCONTO,0) > 0 UNION ALL SELECT DISTINCT IDSCONTO FROM TIPI_CARD WHERE NVL(IDSCONTO,0) > 0 UNION ALL SELECT DISTINCT IDSCONTO FROM PROMO_GRUPPI WHERE NVL(IDSCONTO,0) > 0))", True)
                Connection.ExecuteNonQuery("update layout_print_articolo   set visible = 0 where tipo_ricerca = -5 and visible = 1 and nome_colonna in (SELECT DISTINCT 'SCONTO_' || TRIM(TO_CHAR(IDSCONTO)) FROM (SELECT DISTINCT IDSCONTO FROM FUNZIONI_EXTERNAL_DLL WHERE NVL(IDSCONTO,0) > 0 UNION ALL SELECT DISTINCT IDSCONTO FROM TIPI_CARD WHERE NVL(IDSCONTO,0) > 0 UNION ALL SELECT DISTINCT IDSCONTO FROM PROMO_GRUPPI WHERE NVL(IDSCONTO,0) > 0))", True)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds V_ARTICOLI_SCONTI with one column pair per discount code, then aligns the
        ''' layout tables with its columns. Three queries on CODICI_SCONTO, each ordered by
        ''' IDSCONTO, emit the outer select items, the inner NVL items and the PIVOT IN list; they
        ''' must see the same codes or the generated statement breaks. Every non-discount column,
        ''' each DES_SCONTO_n and each SCONTO_n then gets a layout row, and
        ''' CheckColsViewScontiArticoli hides reserved codes. Any failure ends the method silently.
        ''' </summary>
        Public Shared Sub CreateViewScontiArticoli(Connection As Priradex.Data.IConnection)
            Try
                Dim oRsTemp As Priradex.Data.IRecordSet = Nothing
                Dim cSQL As String = ""
                Dim nCountSconti As Long = 0

                cSQL = "CREATE OR REPLACE VIEW V_ARTICOLI_SCONTI AS"
                cSQL += vbCrLf & " SELECT DISTINCT "
                cSQL += vbCrLf & " P.MAX_PERC_SCONTO_, "
                ' R.* brings in every column of V_RICERCA_ARTICOLI; the discount pairs are
                ' appended after it.
                cSQL += vbCrLf & " R.*, "
                Dim oSBFields As System.Text.StringBuilder = New System.Text.StringBuilder
                oSBFields.Append("SELECT 'SCONTO_'||TRIM(TO_CHAR(IDSCONTO)) AS CAMPO_SCONTO FROM CODICI_SCONTO ORDER BY IDSCONTO")
                oRsTemp = Connection.ExecuteQuery(oSBFields.ToString)
                While Not oRsTemp.EOF
                    nCountSconti += 1
                    ' Each code adds SCONTO_n with NULL turned into 0, and a DES_SCONTO_n label:
                    ' -1 reads 'ABILITATO', 0 'DISABILITATO', any other value 'PERSONALIZZATO'.
                    ' Every item ends with a comma.
                    cSQL += vbCrLf & " NVL(S." & oRsTemp.Fields("CAMPO_SCONTO").Value.ToString & ", 0) AS " & oRsTemp.Fields("CAMPO_SCONTO").Value.ToString & ","
                    cSQL += vbCrLf & " DECODE(NVL(S." & oRsTemp.Fields("CAMPO_SCONTO").Value.ToString & ", 0), -1, 'ABILITATO', 0, 'DISABILITATO', 'PERSONALIZZATO') AS DES_" & oRsTemp.Fields("CAMPO_SCONTO").Value.ToString & ","
                    oRsTemp.MoveNext()
                End While
                oRsTemp.Close()
                ' Drops the final character, which with at least one code is the comma after the
                ' last DES_ item.
                cSQL = cSQL.Substring(0, cSQL.Length - 1)

                ' The inner DISTINCT removes repeated V_RICERCA_ARTICOLI rows, and the SELECT
                ' DISTINCT at the top removes duplicates produced by the joins.
                cSQL += vbCrLf & " FROM (SELECT DISTINCT * FROM V_RICERCA_ARTICOLI) R, "
                cSQL += vbCrLf & " ("
                cSQL += vbCrLf & " SELECT"
                ' The comma after IDARTICOLO is written only when codes exist, because the
                ' following items carry their own separators.
                cSQL &= vbCrLf & " ARTICOLI.IDARTICOLO" & IIf(nCountSconti = 0, "", ",")
                ' The separator is generated in SQL: DECODE adds ',' to every row except the one
                ' whose ROWNUM equals the total count. Example with codes 3, 5 and 9:
                ' "NVL(LISTA_SCONTI.SCONTO_3,0) AS SCONTO_3," and the same for 5, then
                ' "NVL(LISTA_SCONTI.SCONTO_9,0) AS SCONTO_9" without a comma.
                oRsTemp = Connection.ExecuteQuery("SELECT 'NVL('||'LISTA_SCONTI.SCONTO_'||TRIM(TO_CHAR(IDSCONTO)) || ',0) AS SCONTO_' || TRIM(TO_CHAR(IDSCONTO)) || DECODE(ROWNUM,(COUNT(IDSCONTO) OVER ()),'',',') AS CAMPO_SCONTO FROM CODICI_SCONTO ORDER BY IDSCONTO")
                While Not oRsTemp.EOF
                    cSQL &= vbCrLf & " " & oRsTemp.Fields("CAMPO_SCONTO").Value
                    oRsTemp.MoveNext()
                End While
                oRsTemp.Close()

                cSQL += vbCrLf & " FROM ARTICOLI, "
                cSQL += vbCrLf & " (SELECT * FROM "
                cSQL += vbCrLf & "  ("
                cSQL += vbCrLf & "   SELECT"
                cSQL += vbCrLf & "   CODICI_SCONTO_ARTICOLI.IDARTICOLO,"
                cSQL += vbCrLf & "   CODICI_SCONTO_ARTICOLI.IDSCONTO,"
                cSQL += vbCrLf & "   CODICI_SCONTO_ARTICOLI.PERC_MAX"
                cSQL += vbCrLf & "   FROM"
                cSQL += vbCrLf & "   CODICI_SCONTO_ARTICOLI, CODICI_SCONTO"
                cSQL += vbCrLf & "   WHERE"
                cSQL += vbCrLf & "   CODICI_SCONTO_ARTICOLI.IDSCONTO = CODICI_SCONTO.IDSCONTO"
                cSQL += vbCrLf & "  ) LISTA_SCONTI_ARTICOLI"
                ' PIVOT turns each article's PERC_MAX per code into columns SCONTO_n, taking MAX
                ' over duplicates; codes without an assignment give NULL, later turned into 0.
                cSQL += vbCrLf & "  PIVOT ("
                cSQL += vbCrLf & "         MAX(PERC_MAX)"
                cSQL += vbCrLf & "         FOR (IDSCONTO) IN"
                cSQL += vbCrLf & "         ("
                ' Produces the IN list the same way, e.g. "3 AS SCONTO_3,", "5 AS SCONTO_5,", "9
                ' AS SCONTO_9".
                oRsTemp = Connection.ExecuteQuery("SELECT TRIM(TO_CHAR(IDSCONTO)) || ' AS SCONTO_' || TRIM(TO_CHAR(IDSCONTO)) || DECODE(ROWNUM,(COUNT(IDSCONTO) OVER ()),'',',') AS CAMPO_PIVOT FROM CODICI_SCONTO ORDER BY IDSCONTO")
                While Not oRsTemp.EOF
                    cSQL &= vbCrLf & " " & oRsTemp.Fields("CAMPO_PIVOT").Value
                    oRsTemp.MoveNext()
                End While
                oRsTemp.Close()

                cSQL += vbCrLf & "         )"
                cSQL += vbCrLf & " )) LISTA_SCONTI"
                ' Every article gets a row in S, with NULL discount columns when it has no
                ' assignment.
                cSQL += vbCrLf & " WHERE ARTICOLI.IDARTICOLO = LISTA_SCONTI.IDARTICOLO(+)"
                cSQL += vbCrLf & " ) S,"
                ' P computes per article the highest PERC_SCONTO in SCONTI_LISTINO among its
                ' selling lists (type 0), exposed as MAX_PERC_SCONTO_; a list without discount
                ' rows counts as 0, and an article without any type-0 list gives NULL.
                cSQL += vbCrLf & " ("
                cSQL += vbCrLf & " SELECT"
                cSQL += vbCrLf & " ARTICOLI_E_SCONTI.IDARTICOLO,"
                cSQL += vbCrLf & " MAX(ARTICOLI_E_SCONTI.MAX_PERC_SCONTO) AS MAX_PERC_SCONTO_"
                cSQL += vbCrLf & " FROM"
                cSQL += vbCrLf & " ( "
                cSQL += vbCrLf & "  SELECT"
                cSQL += vbCrLf & "  ARTICOLI.IDARTICOLO,"
                cSQL += vbCrLf & "  SCONTI_X_LISTINI.IDLISTINO,"
                cSQL += vbCrLf & "  SCONTI_X_LISTINI.MAX_PERC_SCONTO"
                cSQL += vbCrLf & "  FROM"
                cSQL += vbCrLf & "  ARTICOLI,"
                cSQL += vbCrLf & "  ("
                cSQL += vbCrLf & "   SELECT"
                cSQL += vbCrLf & "   LISTINI_aRTICOLI.IDARTICOLO,"
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO,"
                cSQL += vbCrLf & "   NVL(SCONTI_LISTINO.PERC_SCONTO, 0) AS MAX_PERC_SCONTO"
                cSQL += vbCrLf & "   FROM"
                cSQL += vbCrLf & "   LISTINI_ARTICOLI, SCONTI_LISTINO"
                cSQL += vbCrLf & "   WHERE"
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0"
                cSQL += vbCrLf & "   AND"
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDLISTINO = SCONTI_LISTINO.IDLISTINO(+) "
                cSQL += vbCrLf & "  ) SCONTI_X_LISTINI"
                cSQL += vbCrLf & "  WHERE "
                cSQL += vbCrLf & "  ARTICOLI.IDARTICOLO = SCONTI_X_LISTINI.IDARTICOLO(+)"
                cSQL += vbCrLf & " ) ARTICOLI_E_SCONTI,"
                cSQL += vbCrLf & " ( "
                cSQL += vbCrLf & "  SELECT "
                cSQL += vbCrLf & "  ARTICOLI.IDARTICOLO, "
                ' ARTICOLI_E_LISTINO_VEN holds one row per article, so joining it does not change
                ' the maximum.
                cSQL += vbCrLf & "  NVL(LISTINI_X_ARTICOLO.IDLISTINO, 0) AS IDLISTINO "
                cSQL += vbCrLf & "  FROM "
                cSQL += vbCrLf & "  ARTICOLI, "
                cSQL += vbCrLf & "  (SELECT "
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDARTICOLO, "
                cSQL += vbCrLf & "   MAX(LISTINI_ARTICOLI.IDLISTINO) AS IDLISTINO "
                cSQL += vbCrLf & "   FROM "
                cSQL += vbCrLf & "   LISTINI_ARTICOLI "
                cSQL += vbCrLf & "   WHERE "
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDTIPO_LISTINO = 0 "
                cSQL += vbCrLf & "   GROUP BY "
                cSQL += vbCrLf & "   LISTINI_ARTICOLI.IDARTICOLO"
                cSQL += vbCrLf & "  ) LISTINI_X_ARTICOLO"
                cSQL += vbCrLf & "  WHERE"
                cSQL += vbCrLf & "  ARTICOLI.IDARTICOLO = LISTINI_X_ARTICOLO.IDARTICOLO(+)"
                cSQL += vbCrLf & " ) ARTICOLI_E_LISTINO_VEN"
                cSQL += vbCrLf & " WHERE"
                cSQL += vbCrLf & " ARTICOLI_E_SCONTI.IDARTICOLO = ARTICOLI_E_LISTINO_VEN.IDARTICOLO "
                cSQL += vbCrLf & " GROUP BY "
                cSQL += vbCrLf & " ARTICOLI_E_SCONTI.IDARTICOLO"
                cSQL += vbCrLf & " ) P"
                ' Inner joins on R, S and P mean only articles present in V_RICERCA_ARTICOLI are
                ' listed.
                cSQL += vbCrLf & " WHERE R.IDARTICOLO = S.IDARTICOLO AND R.IDARTICOLO = P.IDARTICOLO ORDER BY R.IDARTICOLO"

                Connection.ExecuteNonQuery(cSQL, True)

                ' USER_TAB_COLUMNS describes the view just created; every column except the
                ' discount pairs becomes a layout entry.
                oRsTemp = Connection.ExecuteQuery("SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'V_ARTICOLI_SCONTI' AND COLUMN_NAME NOT LIKE 'SCONTO_%' AND COLUMN_NAME NOT LIKE 'DES_SCONTO_%'")
                While Not oRsTemp.EOF
                    Dim cCampo As String = ""
                    Dim nPosColonna As Long = 0

                    If Not oRsTemp.Fields("COLUMN_NAME").IsNull Then
                        cCampo = oRsTemp.Fields("COLUMN_NAME").Value.ToString
                    End If
                    ' For each layout table the column is inserted if missing, otherwise only its
                    ' description is updated when it differs. Example: MAX_PERC_SCONTO_ is
                    ' described as "MAX PERC SCONTO", the space left by the trailing underscore
                    ' trimmed away.
                    If cCampo.Trim <> "" Then
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            ' New rows go after the current last position for type -5; with no
                            ' rows yet NVL(MAX,-1)+1 gives 0.
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cCampo.Replace("_", " ").Trim)
                            cParameters.Add(":pVISIBLE", 1)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cCampo.Replace("_", " ").Trim)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_RICERCA_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cCampo.Replace("_", " ").Trim)
                            cParameters.Add(":pVISIBLE", 1)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_PRINT_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cCampo.Replace("_", " ").Trim)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_PRINT_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                    End If
                    oRsTemp.MoveNext()
                End While
                oRsTemp.Close()

                ' The second loop covers the discount pairs, reading each code's description.
                oRsTemp = Connection.ExecuteQuery("SELECT DESCR, 'SCONTO_' || TRIM(TO_CHAR(IDSCONTO)) AS CAMPO_PIVOT FROM CODICI_SCONTO ORDER BY IDSCONTO")
                While Not oRsTemp.EOF
                    Dim cCampo As String = ""
                    Dim cDescrCampo As String = ""
                    Dim nPosColonna As Long = 0
                    If Not oRsTemp.Fields("CAMPO_PIVOT").IsNull Then
                        cCampo = "DES_" & oRsTemp.Fields("CAMPO_PIVOT").Value.ToString
                    End If
                    If Not oRsTemp.Fields("DESCR").IsNull Then
                        cDescrCampo = oRsTemp.Fields("DESCR").Value.ToString
                    Else
                        ' A NULL description falls back to the column name, e.g. DES_SCONTO_3.
                        cDescrCampo = cCampo
                    End If
                    If cCampo.Trim <> "" Then
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            ' DES_ columns are inserted visible (1) and described by the code's
                            ' DESCR.
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo)
                            cParameters.Add(":pVISIBLE", 1)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_RICERCA_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo.Trim)
                            cParameters.Add(":pVISIBLE", 1)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_PRINT_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo.Trim)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_PRINT_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                    End If

                    ' The same row is reused for the numeric SCONTO_n column, described by its own
                    ' name and inserted hidden (0); existing rows keep their VISIBLE value because
                    ' only the description is updated.
                    cCampo = ""
                    If Not oRsTemp.Fields("CAMPO_PIVOT").IsNull Then
                        cCampo = oRsTemp.Fields("CAMPO_PIVOT").Value.ToString
                    End If
                    cDescrCampo = cCampo
                    If cCampo.Trim <> "" Then
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo)
                            cParameters.Add(":pVISIBLE", 0)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_RICERCA_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                        If CType(Connection.ExecuteQuery("SELECT * FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5 AND NOME_COLONNA = :pNOME_COLONNA", New Priradex.Data.clsParameters(":pNOME_COLONNA", cCampo)), Priradex.Data.IRecordSet).EOF Then
                            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT NVL(MAX(POS_COLONNA),-1) + 1 AS POS_COLONNA FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = -5")
                            nPosColonna = oRs.Fields("POS_COLONNA").Value
                            oRs.Close()
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pPOS_COLONNA", nPosColonna)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo.Trim)
                            cParameters.Add(":pVISIBLE", 0)
                            cParameters.Add(":pWIDTH", 100)
                            Connection.ExecuteNonQuery("INSERT INTO LAYOUT_PRINT_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH) VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH)", cParameters, True)
                        Else
                            Dim cParameters As New Priradex.Data.clsParameters
                            cParameters.Add(":pTIPO_RICERCA", -5)
                            cParameters.Add(":pNOME_COLONNA", cCampo)
                            cParameters.Add(":pDESC_COLONNA", cDescrCampo.Trim)
                            Connection.ExecuteNonQuery("UPDATE LAYOUT_PRINT_ARTICOLO SET DESC_COLONNA = :pDESC_COLONNA WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA AND DESC_COLONNA <> :pDESC_COLONNA", cParameters, True)
                        End If
                    End If

                    oRsTemp.MoveNext()
                End While
                oRsTemp.Close()

                ' Runs last so newly inserted SCONTO_n rows are covered; it only hides rows that
                ' are currently visible.
                CheckColsViewScontiArticoli(Connection)

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns the distinct non-NULL values stored for one property in TableName plus
        ''' "_VALORI", sorted by VALORE, optionally preceded by an empty string. Example:
        ''' "PROPRIETA_ARTICOLI" reads PROPRIETA_ARTICOLI_VALORI. There is no Try, so query errors
        ''' reach the caller.
        ''' </summary>
        Public Shared Function GetValoriPredefiniti(Connection As Priradex.Data.IConnection, TableName As String, IdProprieta As Long, AddEmptyValue As Boolean) As List(Of Object)
            Dim SDBFields As New List(Of Object)
            Dim oRs As Priradex.Data.IRecordSet
            oRs = Connection.ExecuteQuery("SELECT DISTINCT VALORE FROM " & TableName & "_VALORI WHERE IDPROPRIETA = :pIDPROPRIETA ORDER BY VALORE", New Priradex.Data.clsParameters(":pIDPROPRIETA", IdProprieta))
            ' The empty entry is added before the loop, so it is always first.
            If AddEmptyValue Then
                SDBFields.Add("")
            End If

            While Not oRs.EOF
                ' NULL values are skipped, so the list can be empty or hold only the empty entry.
                If Not oRs.Fields("VALORE").IsNull Then
                    SDBFields.Add(oRs.Fields("VALORE").Value)
                End If
                oRs.MoveNext()
            End While
            oRs.Close()

            Return SDBFields
        End Function

        ''' <summary>
        ''' Turns a display name into a column name: trimmed, upper-cased, spaces as underscores,
        ''' then every character other than digits, underscore and A to Z removed. Example: " peso
        ''' netto (kg) " becomes "PESO_NETTO_KG". Accented letters are dropped, a name made only of
        ''' such characters returns an empty string, and Nothing throws on Trim.
        ''' </summary>
        Public Shared Function CalcNomeColonna(Nome As String) As String
            Dim cNomeColonna As String = Nome.Trim.ToUpper.Replace(" ", "_")
            Dim cAlfaNum As String = ""
            For Each x As Char In cNomeColonna
                ' Whitelist check per character; ToUpper runs first, so lowercase letters survive
                ' in their uppercase form.
                If "0123456789_ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(x) Then
                    cAlfaNum += x
                End If
            Next
            Return cAlfaNum
        End Function

        ''' <summary>
        ''' Per-property state for GetCombinazioniProprietaValori: its position among the
        ''' properties, the key of the value in use, and the candidate values keyed 1, 2, 3 and so
        ''' on. Copies placed in the result carry one chosen value in SingleValue.
        ''' </summary>
        Public Class clsCounterCombinazioniProprieta
            Public NomeProprieta As clsNomeProprietaBase = Nothing
            Public IndexProprieta As Integer
            ''' <summary>
            ''' Starts at 1 because Values keys start at 1; the enumeration resets it to 1 when a
            ''' property to its left advances.
            ''' </summary>
            Public IndexValue As Integer = 1
            ''' <summary>
            ''' Keys are consecutive integers assigned as Count + 1, so Values(IndexValue) finds
            ''' entries by key.
            ''' </summary>
            Public Values As New SortedList
            Public SingleValue As Object = Nothing

            Public Apply As Boolean = True


            Public Sub New(Proprieta As clsNomeProprietaBase)
                NomeProprieta = Proprieta
            End Sub

        End Class

        ''' <summary>
        ''' Enumerates every combination of candidate values across the properties in
        ''' ListaProprieta, like an odometer where the last property changes fastest. Returns a
        ''' SortedList keyed 1 to k whose entries are SortedLists of counter copies, one per
        ''' property in input key order, each with SingleValue set. Errors are swallowed and the
        ''' combinations built so far are returned.
        ''' </summary>
        Public Shared Function GetCombinazioniProprietaValori(ListaProprieta As SortedList, AddNullValues As Boolean) As SortedList
            Dim ListaCombinazioni As New SortedList

            Try
                Dim ListaCounterProprieta As New SortedList

                'Preparo tutti i valori
                Dim oItemListaProprieta As DictionaryEntry
                For Each oItemListaProprieta In ListaProprieta
                    Dim oProprieta As clsNomeProprietaBase = CType(oItemListaProprieta.Value, clsNomeProprietaBase)
                    Dim oCounterProprieta As New clsCounterCombinazioniProprieta(oProprieta)
                    ' Positions run 1 to n in the iteration order of ListaProprieta, which a
                    ' SortedList keeps sorted by key.
                    oCounterProprieta.IndexProprieta = ListaCounterProprieta.Count + 1

                    ' Candidate values come from PROPRIETA_ARTICOLI_VALORI or
                    ' PROPRIETA_LISTINI_VALORI only when FlagRiproponi is set and the property's
                    ' Table contains ARTICOLI or LISTINI; ARTICOLI is tested first, and other
                    ' tables load nothing.
                    If oProprieta.FlagRiproponi Then
                        Dim cSQL_ = ""
                        If oProprieta.Table.Contains("ARTICOLI") Then
                            cSQL_ = "select * from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA = :pIDPROPRIETA"
                        ElseIf oProprieta.Table.Contains("LISTINI") Then
                            cSQL_ = "select * from PROPRIETA_LISTINI_VALORI where IDPROPRIETA = :pIDPROPRIETA"
                        End If
                        If cSQL_.Trim <> "" Then
                            Dim oRs_ As Priradex.Data.IRecordSet = oProprieta.Connection.ExecuteQuery(cSQL_, New Priradex.Data.clsParameters(":pIDPROPRIETA", oProprieta.IdProprieta))
                            While Not oRs_.EOF
                                oCounterProprieta.Values.Add(oCounterProprieta.Values.Count + 1, oRs_.Fields("valore").Value)
                                oRs_.MoveNext()
                            End While
                            oRs_.Close()
                        End If
                    End If

                    ' Every property ends with at least one candidate: Nothing is added when none
                    ' was loaded, or always when AddNullValues is True. Example: two stored values
                    ' and AddNullValues True give three candidates, the last being Nothing.
                    If oCounterProprieta.Values.Count = 0 OrElse AddNullValues Then
                        oCounterProprieta.Values.Add(oCounterProprieta.Values.Count + 1, Nothing)
                    End If

                    ListaCounterProprieta.Add(ListaCounterProprieta.Count + 1, oCounterProprieta)
                Next

                ' The number of combinations is the product of the candidate counts; with no
                ' properties the result is empty.
                If ListaCounterProprieta.Count > 0 Then

                    ' Trace with A = {x, y} and B = {p, q}: combinations come out as (x,p), (x,q),
                    ' (y,p), (y,q). After (x,q) B is full, so A moves to y and B resets to p;
                    ' after (y,q) both are full and the loop ends.
                    Dim nIndexProp As Integer = ListaCounterProprieta.Count
                    While nIndexProp > 0
                        Dim ListaProprietaTemp As New SortedList
                        Dim oItemListaProprietaTemp As DictionaryEntry
                        For Each oItemListaProprietaTemp In ListaCounterProprieta
                            Dim oCounterProprieta As clsCounterCombinazioniProprieta = CType(oItemListaProprietaTemp.Value, clsCounterCombinazioniProprieta)
                            ' Snapshot of the current reading: new copies are made so later
                            ' increments do not change combinations already stored.
                            Dim oTemp_ As Object = oCounterProprieta.Values(oCounterProprieta.IndexValue)
                            Dim oCounterProprieta_COPY As New clsCounterCombinazioniProprieta(oCounterProprieta.NomeProprieta)
                            oCounterProprieta_COPY.SingleValue = oTemp_
                            ListaProprietaTemp.Add(ListaProprietaTemp.Count + 1, oCounterProprieta_COPY)
                        Next
                        ListaCombinazioni.Add(ListaCombinazioni.Count + 1, ListaProprietaTemp)

                        ' Advances the odometer: the property at position nIndexProp moves to its
                        ' next value if it has one; otherwise the position shifts one left and the
                        ' loop retries. Exit While leaves only this inner loop.
                        Dim bDo As Boolean = True
                        While bDo
                            bDo = False
                            For Each oItemListaProprieta In ListaCounterProprieta
                                Dim oCounterProprieta As clsCounterCombinazioniProprieta = CType(oItemListaProprieta.Value, clsCounterCombinazioniProprieta)
                                If oCounterProprieta.IndexProprieta = nIndexProp Then
                                    If oCounterProprieta.IndexValue < oCounterProprieta.Values.Count Then
                                        oCounterProprieta.IndexValue += 1
                                        bDo = True
                                        Exit While
                                    Else
                                        ' Position 0 means every property is at its last value,
                                        ' which ends the enumeration.
                                        nIndexProp -= 1
                                        If nIndexProp <= 0 Then
                                            Exit While
                                        Else
                                            bDo = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End While

                        ' After a carry, properties to the right of the advanced one start again
                        ' from their first value, and the next step resumes at the last position.
                        If nIndexProp > 0 Then
                            'Riporto a 1 le proprieta con indice superiore
                            For Each oItemListaProprietaTemp In ListaCounterProprieta
                                Dim oCounterProprieta As clsCounterCombinazioniProprieta = CType(oItemListaProprietaTemp.Value, clsCounterCombinazioniProprieta)
                                If oCounterProprieta.IndexProprieta > nIndexProp Then
                                    oCounterProprieta.IndexValue = 1
                                End If
                            Next
                            nIndexProp = ListaCounterProprieta.Count
                        Else
                            Exit While
                        End If
                    End While
                End If

            Catch ex As Exception

            End Try

            Return ListaCombinazioni
        End Function

    End Class

End Namespace
