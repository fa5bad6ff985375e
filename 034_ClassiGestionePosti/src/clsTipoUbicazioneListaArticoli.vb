' Manages the articles linked to one location type, held in Lista and keyed by order number.
' GetTipoUbicazioneListaArticoli loads them from TIPO_UBICAZIONE_ARTICOLI, taking article
' descriptions from ARTICOLI. ReorderSharedAndItems renumbers orders and shared groups in place,
' and Save rewrites all of the type's rows inside one transaction. Save writes Ordine and IsShared
' as they stand, so renumbering has to come first if consecutive values are wanted.
Imports Priradex.Data

Public Class clsTipoUbicazioneListaArticoli

    Public IdTipoUbicazione As Long = 0
    Private _DscUbicazione As String = ""
    ''' <summary>
    ''' Keys match each article's Ordine; both the loader and ReorderSharedAndItems build it that
    ''' way.
    ''' </summary>
    Public Lista As Dictionary(Of Long, clsTipoUbicazioneArticolo) = New Dictionary(Of Long, clsTipoUbicazioneArticolo)

    Public Sub New()

    End Sub

    Public Property DscUbicazione() As String
        Get
            Return _DscUbicazione
        End Get
        Set(ByVal value As String)
            ' Longer values are cut to their first 30 characters, e.g. a 45-character name keeps
            ' characters 1–30; Nothing throws because Length is read first.
            If value.Length > 30 Then
                _DscUbicazione = value.Substring(0, 30)
            Else
                _DscUbicazione = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works in place: the article objects are modified and Lista is replaced by a new dictionary,
    ''' so anyone holding the old Lista sees old keys pointing at already-renumbered articles.
    ''' </summary>
    Public Shared Sub ReorderSharedAndItems(ByVal TipoUbicazioneListaArticolo As clsTipoUbicazioneListaArticoli)


        ' Collects each distinct IsShared value once; the Long values stored alongside are unused.
        Dim oLstNoShared As Dictionary(Of Long, Long) = New Dictionary(Of Long, Long)

        For Each oArticolo As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticolo.Lista
            If Not oLstNoShared.ContainsKey(oArticolo.Value.IsShared) Then
                oLstNoShared.Add(oArticolo.Value.IsShared, 0)
            End If
        Next

        Dim nNewIDShared As Long = 0
        Dim nNewOrdine As Long = 1
        Dim oLstNewIdShared As Dictionary(Of Long, Long) = New Dictionary(Of Long, Long)
        Dim oLstNewOrdine As Dictionary(Of Long, clsTipoUbicazioneArticolo) = New Dictionary(Of Long, clsTipoUbicazioneArticolo)

        ' Distinct shared values get consecutive ids from 0 in dictionary enumeration order; e.g.
        ' values 7, 7, 3 enumerated in that order become 0, 0, 1.
        For Each oNoShared As KeyValuePair(Of Long, Long) In oLstNoShared
            oLstNewIdShared.Add(oNoShared.Key, nNewIDShared)
            nNewIDShared += 1
        Next

        ' Order numbers restart at 1 following the old Lista's enumeration, so articles keyed 2,
        ' 5, 9 become 1, 2, 3, and the new keys match.
        For Each oIns As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticolo.Lista
            oIns.Value.IsShared = oLstNewIdShared.Item(oIns.Value.IsShared)
            oIns.Value.Ordine = nNewOrdine
            oLstNewOrdine.Add(nNewOrdine, oIns.Value)

            nNewOrdine += 1
        Next


        TipoUbicazioneListaArticolo.Lista = oLstNewOrdine

    End Sub
    ''' <summary>
    ''' Returns True only when the delete and every insert succeed; otherwise the transaction is
    ''' rolled back and False is returned without rethrowing. An empty Lista still commits the
    ''' delete, clearing all of the type's articles.
    ''' </summary>
    Public Shared Function Save(ByVal Connection As IConnection, ByVal TipoUbicazioneListaArticoli As clsTipoUbicazioneListaArticoli) As Boolean

        Dim bReturn As Boolean = False

        ' Started outside the Try, so a failure here reaches the caller instead of returning
        ' False.
        Connection.BeginTransaction()

        Try

            Dim nSQL As New System.Text.StringBuilder
            ' Rows are replaced wholesale: every existing row for the type is deleted first, then
            ' one row is inserted per article.
            nSQL.Append("DELETE FROM TIPO_UBICAZIONE_ARTICOLI WHERE IDTIPO_UBICAZIONE = :pIDTIPO_UBICAZIONE")
            Dim oPars As New Priradex.Data.clsParameters


            oPars.Add(":pIDTIPO_UBICAZIONE", TipoUbicazioneListaArticoli.IdTipoUbicazione)

            Connection.ExecuteNonQuery(nSQL.ToString(), oPars, False)
            For Each Articolo As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                nSQL = New System.Text.StringBuilder
                nSQL.Append("INSERT INTO TIPO_UBICAZIONE_ARTICOLI")
                nSQL.Append(" (IDTIPO_UBICAZIONE, DSC_UBICAZIONE, IDARTICOLO, DSC_ARTICOLO, MIN, MAX, SHARED, ORDINE)")
                nSQL.Append(" VALUES")
                nSQL.Append(" (:pIDTIPO_UBICAZIONE, :pDSC_UBICAZIONE, :pIDARTICOLO, :pDSC_ARTICOLO, :pMIN, :pMAX, :pSHARED, :pORDINE)")
                oPars = New Priradex.Data.clsParameters


                oPars.Add(":pIDTIPO_UBICAZIONE", TipoUbicazioneListaArticoli.IdTipoUbicazione)

                ' The location description is repeated on every article row.
                oPars.Add(":pDSC_UBICAZIONE", TipoUbicazioneListaArticoli.DscUbicazione)
                oPars.Add(":pIDARTICOLO", Articolo.Value.IdArticolo)
                oPars.Add(":pDSC_ARTICOLO", Articolo.Value.DscArticolo)
                oPars.Add(":pMIN", Articolo.Value.Min)
                oPars.Add(":pMAX", Articolo.Value.Max)
                oPars.Add(":pSHARED", Articolo.Value.IsShared)
                oPars.Add(":pORDINE", Articolo.Value.Ordine)

                Connection.ExecuteNonQuery(nSQL.ToString(), oPars, False)

            Next

            bReturn = True

        Catch ex As Exception
            bReturn = False
        Finally
            ' Commit or rollback is decided from bReturn, so any exception raised before bReturn =
            ' True leads to RollBack.
            If Not bReturn Then
                Connection.RollBack()
            Else
                Connection.EndTransaction()
            End If
        End Try


        Return bReturn

    End Function

    ''' <summary>
    ''' The inner join with ARTICOLI drops rows whose article no longer exists. Rows are keyed by
    ''' ORDINE, so a duplicate ORDINE makes Add throw; that, or any other failure while reading the
    ''' rows, returns Nothing rather than a partial list.
    ''' </summary>
    Public Shared Function GetTipoUbicazioneListaArticoli(ByVal Connection As IConnection, ByVal IdTipoUbicazione As Long) As clsTipoUbicazioneListaArticoli

        Dim oReturn As New clsTipoUbicazioneListaArticoli
        oReturn.IdTipoUbicazione = IdTipoUbicazione

        Dim sql As New System.Text.StringBuilder

        ' Runs outside the Try, so a failure while reading the description reaches the caller
        ' instead of returning Nothing.
        Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT DESCR FROM TIPO_UBICAZIONE WHERE IDTIPO_UBICAZIONE = :pIDTIPO_UBICAZIONE", _
                                                                   New Priradex.Data.clsParameters(":pIDTIPO_UBICAZIONE", oReturn.IdTipoUbicazione))

        ' A missing type or null DESCR leaves the description empty; a long one is cut to 30
        ' characters by the property.
        If Not rs.EOF AndAlso Not rs.Fields("DESCR").IsNull Then oReturn.DscUbicazione = rs.Fields("DESCR").Value.ToString()
        rs.Close()

        Try
            sql = New System.Text.StringBuilder

            sql.Append("SELECT ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.IDTIPO_UBICAZIONE, ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.IDARTICOLO, ")
            ' The article description comes from ARTICOLI at load time, not from the DSC_ARTICOLO
            ' value that Save stored.
            sql.Append(" ARTICOLI.DESCR AS DSC_ARTICOLO,")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.MIN, ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.MAX, ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.SHARED, ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.ORDINE")
            sql.Append(" FROM ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI, ARTICOLI")
            sql.Append(" WHERE ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.IDTIPO_UBICAZIONE = :pIDTIPO_UBICAZIONE ")
            sql.Append(" AND ")
            sql.Append(" TIPO_UBICAZIONE_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
            sql.Append(" ORDER BY TIPO_UBICAZIONE_ARTICOLI.ORDINE")


            rs = Connection.ExecuteQuery(sql.ToString(), New Priradex.Data.clsParameters(":pIDTIPO_UBICAZIONE", oReturn.IdTipoUbicazione))
            While Not rs.EOF
                Dim Articolo As New clsTipoUbicazioneArticolo

                Articolo.IdArticolo = CType(rs.Fields("IDARTICOLO").Value, Long)
                Articolo.DscArticolo = rs.Fields("DSC_ARTICOLO").Value.ToString()
                Articolo.IsShared = CType(rs.Fields("SHARED").Value, Long)
                Articolo.Min = CType(rs.Fields("MIN").Value, Long)
                Articolo.Max = CType(rs.Fields("MAX").Value, Long)
                Articolo.Ordine = CType(rs.Fields("ORDINE").Value, Long)

                ' Thanks to the ORDER BY, articles are added in ascending ORDINE.
                oReturn.Lista.Add(Articolo.Ordine, Articolo)
                rs.MoveNext()
            End While
            rs.Close()
        Catch ex As Exception
            oReturn = Nothing
        End Try

        Return oReturn

    End Function


End Class
