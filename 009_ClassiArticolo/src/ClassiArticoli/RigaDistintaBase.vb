' Keeps a process-wide cache of structure data and defines the row type that links a parent
' article to a component article with a quantity, unit, scale and validity dates.
' clsBufferDistintaBase stores clsDistintaBase objects and computed component collections in one
' shared Collection under string keys. Its DistintaBaseBuffered flag also switches
' clsRigaDistintaBase onto a shared article cache in clsSingletonCollection. Row constructors
' build a row in one of four ways: from ids (loading clsArticolo, clsUDM and clsScalaUDM through
' the connection), from ready objects, as a copy of another row, or by reading one row of the
' distinta_base table. Turning the flag off empties this file's Collection but leaves
' clsSingletonCollection untouched.
Imports Priradex.Data
Imports System

Namespace ClassiArticoli
''' <summary>
''' Static-only cache, since the private constructor blocks instances. Two kinds of entries share
''' one Collection: "DIBA_BASE" &amp; id holds a clsDistintaBase, and "DIBA_QTA" &amp; id &amp; "#"
''' &amp; quantity holds a Collection of components, so each lookup must use the method matching its
''' prefix.
''' </summary>
Public Class clsBufferDistintaBase
    ''' <summary>
    ''' Read by the clsRigaDistintaBase constructors to choose the article cache path. It does not
    ''' gate the methods of this class, which add and read entries whatever its value.
    ''' </summary>
    Private Shared lDistintaBaseBuffered As Boolean = False
    Private Shared oListDistintaBase As Collection = New Collection

    ''' <summary>
    ''' Covers only the flag update plus Clear in the setter; the lookup and add methods below do
    ''' not take it.
    ''' </summary>
    Private Shared oSyncLock As New Object

    Private Sub New()

    End Sub

    Public Shared Property DistintaBaseBuffered() As Boolean
        Get
            Return lDistintaBaseBuffered
        End Get
        Set(ByVal value As Boolean)
            ' Setting False, even when it is already False, empties the collection and drops every
            ' cached entry of both kinds; setting True keeps what is there.
            SyncLock oSyncLock
                lDistintaBaseBuffered = value
                If Not lDistintaBaseBuffered Then
                    oListDistintaBase.Clear()
                End If
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Replacing the collection does not take oSyncLock and does not clear the old one.
    ''' </summary>
    Public Shared Property ListDistintaBase() As Collection
        Get
            Return oListDistintaBase
        End Get
        Set(ByVal value As Collection)
            oListDistintaBase = value
        End Set
    End Property


    Public Shared Function ExistDistintaBase(ByVal IdDistinta As Long) As Boolean
        ' Collection keys compare without regard to case; IdDistinta 42 checks the key
        ' "DIBA_BASE42".
        Return ListDistintaBase.Contains("DIBA_BASE" & IdDistinta.ToString)
    End Function

    Public Shared Function GetDistintaBase(ByVal IdDistinta As Long) As clsDistintaBase
        Dim oDistintaBase As clsDistintaBase = Nothing
        If ListDistintaBase.Contains("DIBA_BASE" & IdDistinta.ToString) Then
            oDistintaBase = ListDistintaBase("DIBA_BASE" & IdDistinta.ToString)
        End If
        Return oDistintaBase
    End Function

    Public Shared Sub SetDistintaBase(ByVal DistintaBase As clsDistintaBase)
        ' First write wins: a later object with the same IdDistinta is ignored and the earlier one
        ' stays cached. The check is needed because Collection.Add throws ArgumentException on a
        ' duplicate key.
        If Not ExistDistintaBase(DistintaBase.IdDistinta) Then
            ListDistintaBase.Add(DistintaBase, "DIBA_BASE" & DistintaBase.IdDistinta.ToString)
        End If
    End Sub

    ''' <summary>
    ''' The key uses Decimal.ToString, which keeps the scale and follows the current culture. Id 7
    ''' with 2.5D gives "DIBA_QTA7#2.5", 2.50D gives a separate entry "DIBA_QTA7#2.50", and a
    ''' comma-decimal culture yields "DIBA_QTA7#2,5". Callers must pass equal quantities with the
    ''' same scale to hit the cache.
    ''' </summary>
    Public Shared Sub SetDistintaBaseCalculated(ByVal IdDistinta As Long, ByVal nQuantita As Decimal, ByVal oComponenti As Collection)
        If Not ListDistintaBase.Contains("DIBA_QTA" & IdDistinta.ToString & "#" & nQuantita.ToString) Then
            ListDistintaBase.Add(oComponenti, "DIBA_QTA" & IdDistinta.ToString & "#" & nQuantita.ToString)
        End If
    End Sub

    Public Shared Function ExistDistintaBaseCalculated(ByVal IdDistinta As Long, ByVal nQuantita As Decimal) As Boolean
        Return ListDistintaBase.Contains("DIBA_QTA" & IdDistinta.ToString & "#" & nQuantita.ToString)
    End Function

    ''' <summary>
    ''' Returns Nothing on a miss. On a hit it returns the very Collection that was stored, so
    ''' changes made by the caller alter the cached components.
    ''' </summary>
    Public Shared Function GetDistintaBaseCalculated(ByVal IdDistinta As Long, ByVal nQuantita As Decimal) As Collection
        Dim oComponenti As Collection = Nothing
        If ListDistintaBase.Contains("DIBA_QTA" & IdDistinta.ToString & "#" & nQuantita.ToString) Then
            oComponenti = oListDistintaBase("DIBA_QTA" & IdDistinta.ToString & "#" & nQuantita.ToString)
        End If
        Return oComponenti
    End Function

End Class
''' <summary>
''' One row relating a parent article to a component article, with serials, unit, scale, quantity
''' and validity dates. The constructors set each id field and its matching object together, but
''' afterwards they are independent: each property setter changes one without updating the other.
''' </summary>
Public Class clsRigaDistintaBase
    Private nIdDistinta As Long = 0
    Private nRigaDistinta As Long = 0

	Private nIdArticoloPadre As Long = 0
	Private nIdSerialePadre As Long = 0
	Private nIdArticolo As Long = 0
	Private nIdSeriale As Long = 0

	Private nIdUdm As Long = 0
	Private nScalaUdm As Long = 0
	Private nQta As Decimal = 0

	''' <summary>
	''' DateTime.MinValue stands for no date. It is the default, what a null column loads as, and
	''' what the constructors without a FineValidita parameter set.
	''' </summary>
	Private dInizioValidita As DateTime = DateTime.MinValue
	Private dFineValidita As DateTime = DateTime.MinValue

	Private oArticoloPadre As clsArticolo
	Private oArticolo As clsArticolo
    Private oUdm As clsUDM
    Private oScalaUdm As clsScalaUDM

	''' <summary>
	''' Every lookup by id uses it, and it is handed on to clones and to the related objects built
	''' here.
	''' </summary>
	Private oConnection As Priradex.Data.IConnection

	''' <summary>
	''' Builds every related object from its id through the connection and never uses the article
	''' cache, even when DistintaBaseBuffered is True. RigaDistinta is 0 when omitted.
	''' </summary>
	Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal IdArticoloPadre As Long, _
	  ByVal IdSerialePadre As Long, _
	  ByVal IdArticolo As Long, ByVal IdSeriale As Long, _
	  ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
	  ByVal FineValidita As DateTime, Optional ByVal RigaDistinta As Long = 0)

		oConnection = Connection

		nIdDistinta = IdDistinta

		nIdArticoloPadre = IdArticoloPadre
		nIdSerialePadre = IdSerialePadre
		nIdArticolo = IdArticolo
		nIdSeriale = IdSeriale
		nIdUdm = IdUdm
		nScalaUdm = ScalaUdm
		nQta = Qta

		dInizioValidita = InizioValidita
		dFineValidita = FineValidita

		oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
		oArticolo = New clsArticolo(nIdArticolo, oConnection)
		oUdm = New clsUDM(nIdUdm, oConnection)
		' The scale object is keyed by both the unit id and the scale value.
		oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

		nRigaDistinta = RigaDistinta
	End Sub


	''' <summary>
	''' When ArticoloPadre is Nothing, nIdArticoloPadre stays 0 and the parent is loaded as article
	''' 0. Otherwise the parent is copied with New clsArticolo(..., False) rather than shared.
	''' </summary>
	Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal ArticoloPadre As clsArticolo, _
		ByVal IdSerialePadre As Long, _
	  ByVal IdArticolo As Long, ByVal IdSeriale As Long, _
	  ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
	  ByVal FineValidita As DateTime, Optional ByVal RigaDistinta As Long = 0)

		oConnection = Connection

		nIdDistinta = IdDistinta

		If ArticoloPadre IsNot Nothing Then nIdArticoloPadre = ArticoloPadre.IdArticolo
		nIdSerialePadre = IdSerialePadre
		nIdArticolo = IdArticolo
		nIdSeriale = IdSeriale
		nIdUdm = IdUdm
		nScalaUdm = ScalaUdm
		nQta = Qta

		dInizioValidita = InizioValidita
		dFineValidita = FineValidita

		If ArticoloPadre IsNot Nothing Then
			oArticoloPadre = New clsArticolo(ArticoloPadre, False)
		Else
			oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
		End If
		oArticolo = New clsArticolo(nIdArticolo, oConnection)
		oUdm = New clsUDM(nIdUdm, oConnection)
		oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

		nRigaDistinta = RigaDistinta
	End Sub

	''' <summary>
	''' Leaves FineValidita at MinValue. When DistintaBaseBuffered is True, articles come from
	''' clsSingletonCollection under "ARTICOLO_RIGA_DISTINTA_BASE", keyed by the article id as text,
	''' so rows that share an article load it once.
	''' </summary>
	Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal IdArticoloPadre As Long, _
		ByVal IdSerialePadre As Long, ByVal IdArticolo As Long, ByVal IdSeriale As Long, _
		ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
		Optional ByVal RigaDistinta As Long = 0)

		oConnection = Connection
		nIdDistinta = IdDistinta

		nIdArticoloPadre = IdArticoloPadre
		nIdSerialePadre = IdSerialePadre
		nIdArticolo = IdArticolo
		nIdSeriale = IdSeriale
		nIdUdm = IdUdm
		nScalaUdm = ScalaUdm
		nQta = Qta
		dInizioValidita = InizioValidita
		dFineValidita = DateTime.MinValue

		If clsBufferDistintaBase.DistintaBaseBuffered Then
			Dim oArtPadreSel As clsArticolo = Nothing
			Dim oArtSel As clsArticolo = Nothing
			' A lookup that throws counts as a miss. If the first call throws, the second is
			' skipped, and both articles are loaded and stored.
			Try
                oArtSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString)
                oArtPadreSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString)
			Catch ex As Exception

			End Try
			If oArtPadreSel IsNot Nothing Then
				' A cached article is copied, so this row holds its own instance.
				oArticoloPadre = New clsArticolo(oArtPadreSel, False)
			Else
				' On a miss, the freshly loaded article is both kept by this row and stored in the
				' cache as the same instance. Changes made through this row's ArticoloPadre
				' therefore reach later rows that copy it.
				oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
                clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString) = oArticoloPadre
			End If
			If oArtSel IsNot Nothing Then
				oArticolo = New clsArticolo(oArtSel, False)
			Else
				oArticolo = New clsArticolo(nIdArticolo, oConnection)
                clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString) = oArticolo
			End If
		Else
			oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
			oArticolo = New clsArticolo(nIdArticolo, oConnection)
		End If


        oUdm = New clsUDM(nIdUdm, oConnection)
        oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

        nRigaDistinta = RigaDistinta
    End Sub

    ''' <summary>
    ''' ArticoloPadre must not be Nothing, because its IdArticolo is read before any check. In
    ''' buffered mode a cached parent with the same id is preferred over the supplied object, which
    ''' is copied and cached only on a miss.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal ArticoloPadre As clsArticolo, _
        ByVal IdSerialePadre As Long, ByVal IdArticolo As Long, ByVal IdSeriale As Long, _
        ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
        Optional ByVal RigaDistinta As Long = 0)

        oConnection = Connection
        nIdDistinta = IdDistinta

        nIdArticoloPadre = ArticoloPadre.IdArticolo
        nIdSerialePadre = IdSerialePadre
        nIdArticolo = IdArticolo
        nIdSeriale = IdSeriale
        nIdUdm = IdUdm
        nScalaUdm = ScalaUdm
        nQta = Qta
        dInizioValidita = InizioValidita
        dFineValidita = DateTime.MinValue

        If clsBufferDistintaBase.DistintaBaseBuffered Then
            Dim oArtPadreSel As clsArticolo = Nothing
            Dim oArtSel As clsArticolo = Nothing
            Try
                oArtSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString)
                oArtPadreSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString)
            Catch ex As Exception

            End Try
            If oArtPadreSel IsNot Nothing Then
                oArticoloPadre = New clsArticolo(oArtPadreSel, False)
            Else
                If ArticoloPadre IsNot Nothing Then
                    oArticoloPadre = New clsArticolo(ArticoloPadre, False)
                Else
                    oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
                End If
                clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString) = oArticoloPadre
            End If
            If oArtSel IsNot Nothing Then
                oArticolo = New clsArticolo(oArtSel, False)
            Else
                oArticolo = New clsArticolo(nIdArticolo, oConnection)
                clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString) = oArticolo
            End If

        Else
            If ArticoloPadre IsNot Nothing Then
                oArticoloPadre = New clsArticolo(ArticoloPadre, False)
            Else
                oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
            End If
            oArticolo = New clsArticolo(nIdArticolo, oConnection)
        End If

        oUdm = New clsUDM(nIdUdm, oConnection)
        oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

        nRigaDistinta = RigaDistinta
    End Sub

    ''' <summary>
    ''' Here the component article is supplied and copied, while the parent is loaded by id.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal IdArticoloPadre As Long, _
        ByVal IdSerialePadre As Long, ByVal oArticolo As clsArticolo, ByVal IdSeriale As Long, _
        ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
        ByVal FineValidita As DateTime, Optional ByVal RigaDistinta As Long = 0)

        oConnection = Connection

        nIdDistinta = IdDistinta

        nIdArticoloPadre = IdArticoloPadre
        nIdSerialePadre = IdSerialePadre
        nIdArticolo = oArticolo.IdArticolo
        nIdSeriale = IdSeriale
        nIdUdm = IdUdm
        nScalaUdm = ScalaUdm
        nQta = Qta

        dInizioValidita = InizioValidita
        dFineValidita = FineValidita

        ' Me. is required because the parameter oArticolo shadows the field of the same name.
        Me.oArticolo = New clsArticolo(oArticolo, False)
        oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
        oUdm = New clsUDM(nIdUdm, oConnection)
        oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

        nRigaDistinta = RigaDistinta
    End Sub

    ''' <summary>
    ''' Unit and scale are kept as the very instances passed in, while the article is copied. nIdUdm
    ''' and nScalaUdm are read from those objects, so neither may be Nothing.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal IdArticoloPadre As Long, _
        ByVal IdSerialePadre As Long, ByVal oArticolo As clsArticolo, ByVal IdSeriale As Long, _
        ByVal oUdm As clsUDM, ByVal oScalaUdm As clsScalaUDM, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
        ByVal FineValidita As DateTime, Optional ByVal RigaDistinta As Long = 0)

        oConnection = Connection

        nIdDistinta = IdDistinta

        nIdArticoloPadre = IdArticoloPadre
        nIdSerialePadre = IdSerialePadre
        nIdArticolo = oArticolo.IdArticolo
        nIdSeriale = IdSeriale
        nIdUdm = oUdm.IdUdm
        nScalaUdm = oScalaUdm.ScalaUdm
        nQta = Qta

        dInizioValidita = InizioValidita
        dFineValidita = FineValidita

        Me.oArticolo = New clsArticolo(oArticolo, False)
        Me.oUdm = oUdm
		Me.oScalaUdm = oScalaUdm
        oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)

        nRigaDistinta = RigaDistinta
    End Sub

    ''' <summary>
    ''' Everything is supplied: both articles are copied, unit and scale are stored by reference,
    ''' and no related object is built by id. None of the four object arguments may be Nothing.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal oArticoloPadre As clsArticolo, _
        ByVal IdSerialePadre As Long, ByVal oArticolo As clsArticolo, ByVal IdSeriale As Long, _
        ByVal oUdm As clsUDM, ByVal oScalaUdm As clsScalaUDM, ByVal Qta As Decimal, ByVal InizioValidita As DateTime, _
        ByVal FineValidita As DateTime, Optional ByVal RigaDistinta As Long = 0)

        oConnection = Connection

        nIdDistinta = IdDistinta

        nIdArticoloPadre = oArticoloPadre.IdArticolo
        nIdSerialePadre = IdSerialePadre
        nIdArticolo = oArticolo.IdArticolo
        nIdSeriale = IdSeriale
        nIdUdm = oUdm.IdUdm
        nScalaUdm = oScalaUdm.ScalaUdm
        nQta = Qta

        dInizioValidita = InizioValidita
        dFineValidita = FineValidita

        Me.oArticolo = New clsArticolo(oArticolo, False)
        Me.oArticoloPadre = New clsArticolo(oArticoloPadre, False)
        Me.oUdm = oUdm
        Me.oScalaUdm = oScalaUdm

        nRigaDistinta = RigaDistinta
    End Sub

	''' <summary>
	''' Fills the row from distinta_base using the given keys; LoadRigaDistinta governs what happens
	''' when no row matches.
	''' </summary>
	Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long, ByVal RigaDistinta As Long)

		oConnection = Connection

		nIdDistinta = IdDistinta

		nRigaDistinta = RigaDistinta

		Call LoadRigaDistinta()

	End Sub

	''' <summary>
	''' Copies the scalar fields of oRigaDistinta but rebuilds articles, unit and scale from their
	''' ids (through the cache when buffered) instead of reusing the source's objects. The scale
	''' value comes from the source's ScalaUdm object, not IdScalaUdm, so that object must be set,
	''' and if the two differ the copy follows the object.
	''' </summary>
	Public Sub New(ByVal Connection As IConnection, ByVal oRigaDistinta As clsRigaDistintaBase)
		oConnection = Connection

		nIdDistinta = oRigaDistinta.IdDistinta

		nIdArticoloPadre = oRigaDistinta.IdArticoloPadre
		nIdSerialePadre = oRigaDistinta.IdSerialePadre
		nIdArticolo = oRigaDistinta.IdArticolo
		nIdSeriale = oRigaDistinta.IdSeriale
		nIdUdm = oRigaDistinta.IdUdm
		nScalaUdm = oRigaDistinta.ScalaUdm.ScalaUdm
		nQta = oRigaDistinta.Qta
		dInizioValidita = oRigaDistinta.InizioValidita
		dFineValidita = oRigaDistinta.FineValidita

		If clsBufferDistintaBase.DistintaBaseBuffered Then
			Dim oArtPadreSel As clsArticolo = Nothing
			Dim oArtSel As clsArticolo = Nothing
			Try
                oArtSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString)
                oArtPadreSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString)
			Catch ex As Exception

			End Try
			If oArtPadreSel IsNot Nothing Then
				oArticoloPadre = New clsArticolo(oArtPadreSel, False)
			Else
				oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
				clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString) = oArticoloPadre
			End If
			If oArtSel IsNot Nothing Then
				oArticolo = New clsArticolo(oArtSel, False)
			Else
				oArticolo = New clsArticolo(nIdArticolo, oConnection)
				clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString) = oArticolo
			End If
		Else
			oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
			oArticolo = New clsArticolo(nIdArticolo, oConnection)
		End If
		oUdm = New clsUDM(nIdUdm, oConnection)
		oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)

		nRigaDistinta = oRigaDistinta.RigaDistinta

	End Sub

    ''' <summary>
    ''' Reads the one row matching nIdDistinta and nRigaDistinta, which the caller sets first; the
    ''' keys are concatenated into the SQL text and column values are assigned through implicit
    ''' conversion. When no row matches, the other fields keep their defaults and the four related
    ''' objects stay Nothing.
    ''' </summary>
    Private Sub LoadRigaDistinta()
        Try

            Dim sSQL As String = "select * from distinta_base where iddistinta = " & nIdDistinta.ToString & " and riga_distinta = " & nRigaDistinta.ToString
			Dim rsData As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

			If Not rsData.EOF Then
				nIdArticoloPadre = rsData.Fields("idarticolo_padre").Value
				nIdSerialePadre = rsData.Fields("idseriale_padre").Value
				nIdArticolo = rsData.Fields("idarticolo").Value
				nIdSeriale = rsData.Fields("idseriale").Value
				nIdUdm = rsData.Fields("idudm").Value
				nScalaUdm = rsData.Fields("scala_udm").Value
				nQta = rsData.Fields("qta").Value
				' A null validity date loads as MinValue, the class-wide value for no date.
				If Not rsData.Fields("inizio_validita").IsNull Then
					dInizioValidita = rsData.Fields("inizio_validita").Value
				Else
					dInizioValidita = DateTime.MinValue
				End If
				If Not rsData.Fields("fine_validita").IsNull Then
					dFineValidita = rsData.Fields("fine_validita").Value
				Else
					dFineValidita = DateTime.MinValue
				End If

				' Same article cache lookup and fill as the buffered constructors.
				If clsBufferDistintaBase.DistintaBaseBuffered Then
					Dim oArtPadreSel As clsArticolo = Nothing
					Dim oArtSel As clsArticolo = Nothing
					Try
                        oArtSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString)
                        oArtPadreSel = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString)
					Catch ex As Exception

					End Try
					If oArtPadreSel IsNot Nothing Then
						oArticoloPadre = New clsArticolo(oArtPadreSel, False)
					Else
						oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
                        clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString) = oArticoloPadre
					End If
					If oArtSel IsNot Nothing Then
						oArticolo = New clsArticolo(oArtSel, False)
					Else
						oArticolo = New clsArticolo(nIdArticolo, oConnection)
                        clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticolo.ToString) = oArticolo
					End If
				Else
					oArticoloPadre = New clsArticolo(nIdArticoloPadre, oConnection)
					oArticolo = New clsArticolo(nIdArticolo, oConnection)
				End If

				oUdm = New clsUDM(nIdUdm, oConnection)
				oScalaUdm = New clsScalaUDM(nIdUdm, nScalaUdm, oConnection)
			End If
			' An exception anywhere above is caught and discarded, and the row keeps whatever had
			' been set before it.
			rsData.Close()
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Builds the clone through the loading constructor with Nothing for both Long keys, which
	''' become 0, so a query for iddistinta 0 and riga_distinta 0 runs first. Every field is then
	''' overwritten below, and the clone shares no related object with this row.
	''' </summary>
	Public Function CloneRigaDistinta() As clsRigaDistintaBase
		Dim oRigaDistintaClone As New clsRigaDistintaBase(oConnection, Nothing, Nothing)
        oRigaDistintaClone.IdArticolo = IdArticolo
        oRigaDistintaClone.IdArticoloPadre = IdArticoloPadre
        oRigaDistintaClone.IdDistinta = IdDistinta
        oRigaDistintaClone.InizioValidita = InizioValidita
        oRigaDistintaClone.FineValidita = FineValidita
        oRigaDistintaClone.IdUdm = IdUdm
        oRigaDistintaClone.IdScalaUdm = IdScalaUdm
        oRigaDistintaClone.IdSeriale = IdSeriale
        oRigaDistintaClone.IdSerialePadre = IdSerialePadre
        oRigaDistintaClone.Qta = Qta
        oRigaDistintaClone.RigaDistinta = RigaDistinta
        If Udm IsNot Nothing Then
            ' The unit is rebuilt from its id and description rather than loaded by id alone.
            oRigaDistintaClone.Udm = New clsUDM(Udm.IdUdm, Udm.Descr, oConnection)
        End If
        If ScalaUdm IsNot Nothing Then
            ' The unit id is taken from Udm, so this step reads Udm as well as ScalaUdm.
            oRigaDistintaClone.ScalaUdm = New clsScalaUDM(Udm.IdUdm, ScalaUdm.ScalaUdm, oConnection)
        End If
        If Articolo IsNot Nothing Then
            oRigaDistintaClone.Articolo = New clsArticolo(Articolo, False)
        End If
        If ArticoloPadre IsNot Nothing Then
            oRigaDistintaClone.ArticoloPadre = New clsArticolo(ArticoloPadre, False)
        End If
        Return oRigaDistintaClone
    End Function
	
    Public Property IdDistinta() As Long
        Get
            Return nIdDistinta
        End Get
        Set(ByVal value As Long)
            nIdDistinta = value
        End Set
    End Property
	Public Property RigaDistinta() As Long
		Get
			Return nRigaDistinta
		End Get
		Set(ByVal value As Long)
			nRigaDistinta = value
		End Set
	End Property

	Public Property ArticoloPadre() As clsArticolo
		Get
			Return oArticoloPadre
		End Get
		Set(ByVal value As clsArticolo)
			oArticoloPadre = value
		End Set
	End Property


    Public Property IdArticoloPadre() As Long
        Get
            Return nIdArticoloPadre
        End Get
        Set(ByVal value As Long)
            nIdArticoloPadre = value
        End Set
    End Property

	Public Property IdSerialePadre() As Long
		Get
			Return nIdSerialePadre
		End Get
		Set(ByVal value As Long)
			nIdSerialePadre = value
		End Set
	End Property

	Public Property Articolo() As clsArticolo
		Get
			Return oArticolo
		End Get
		Set(ByVal value As clsArticolo)
			oArticolo = value
		End Set
	End Property

	''' <summary>
	''' Setting the id alone does not reload Articolo; the two stay out of step until Articolo is
	''' also set.
	''' </summary>
	Public Property IdArticolo() As Long
		Get
			Return nIdArticolo
		End Get
		Set(ByVal value As Long)
			nIdArticolo = value
		End Set
	End Property


	Public Property IdSeriale() As Long
		Get
			Return nIdSeriale
		End Get
		Set(ByVal value As Long)
			nIdSeriale = value
		End Set
	End Property

	Public Property IdUdm() As Long
		Get
			Return nIdUdm
		End Get
		Set(ByVal value As Long)
			nIdUdm = value
		End Set
	End Property

    ''' <summary>
    ''' Returns the scale value itself, which after construction equals ScalaUdm.ScalaUdm; changing
    ''' it does not rebuild the ScalaUdm object.
    ''' </summary>
    Public Property IdScalaUdm() As Long
        Get
            Return nScalaUdm
        End Get
        Set(ByVal value As Long)
            nScalaUdm = value
        End Set
    End Property

	Public Property Udm() As clsUDM
		Get
			Return oUdm
		End Get
		Set(ByVal value As clsUDM)
			oUdm = value
		End Set
	End Property

	''' <summary>
	''' Replacing the scale object does not update IdScalaUdm.
	''' </summary>
	Public Property ScalaUdm() As clsScalaUDM
		Get
			Return oScalaUdm
		End Get
		Set(ByVal value As clsScalaUDM)
			oScalaUdm = value
		End Set
	End Property

    Public Property Qta() As Decimal
        Get
            Return nQta
        End Get
        Set(ByVal value As Decimal)
            nQta = value
        End Set
    End Property

    Public Property InizioValidita() As DateTime
        Get
            Return dInizioValidita
        End Get
        Set(ByVal value As DateTime)
            dInizioValidita = value
        End Set
    End Property

    Public Property FineValidita() As DateTime
        Get
            Return dFineValidita
        End Get
        Set(ByVal value As DateTime)
            dFineValidita = value
        End Set
    End Property

End Class
End Namespace
