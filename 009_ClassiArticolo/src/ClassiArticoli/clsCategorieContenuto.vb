' Provides data access for four lookup tables used by articles: content categories, content types,
' MIME content types by file extension, and XML/XSL models. Each class pairs plain public fields
' with shared functions that take an IConnection, run parameterized queries and map IRecordSet
' rows into instances, lists or dictionaries. Read functions swallow exceptions and return
' whatever was built so far, so an empty list or a default object can mean either no rows or a
' failure. The category and type writers check for a duplicate description before writing, and
' they report problems through a returned Exception rather than by throwing. Content types are
' kept in a shared dictionary after the first non-empty read.
Imports System.Text
Imports Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' One row of CATCONT_ARTICOLI; OrdineCategoria is neither read from nor written to the
    ''' database anywhere in this class.
    ''' </summary>
    Public Class clsCategoriaContenutoArticolo

        Public IdCategoriaContenuto As Long = 0
        Public DescCategoriaContenuto As String = ""
        Public OrdineCategoria As Long = 0

        Public Sub New()
            IdCategoriaContenuto = 0
            DescCategoriaContenuto = ""
            OrdineCategoria = 0
        End Sub
        ''' <summary>
        ''' Leaves OrdineCategoria at its initializer value 0; this is the form the list loader
        ''' uses, since it reads only id and description.
        ''' </summary>
        Public Sub New(ByVal nIdCategoriaContenuto As Long, ByVal cDescCategoriaContenuto As String)
            IdCategoriaContenuto = nIdCategoriaContenuto
            DescCategoriaContenuto = cDescCategoriaContenuto
        End Sub

        ''' <summary>
        ''' Always returns a new instance that carries the requested id, even when no row matches.
        ''' DescCategoriaContenuto then stays empty, and the same happens if the query throws,
        ''' because the exception is swallowed. Callers can only recognise a missing category by the
        ''' empty description.
        ''' </summary>
        Public Shared Function GetCategoriaContenuto(ByVal IdCatContenuto As Long, ByVal Connection As IConnection) As clsCategoriaContenutoArticolo
            Dim oCategoria As New clsCategoriaContenutoArticolo
            oCategoria.IdCategoriaContenuto = IdCatContenuto
            Try
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM CATCONT_ARTICOLI WHERE IDCAT_CONTENUTO = :pIDCAT_CONTENUTO")
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString, New clsParameters(":pIDCAT_CONTENUTO", IdCatContenuto))
                ' Only the first returned row is read.
                If Not oRs.EOF Then
                    oCategoria.DescCategoriaContenuto = oRs.Fields("DESCR").Value.ToString
                End If
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oCategoria
        End Function


        ''' <summary>
        ''' Returns the categories sorted by description. If a failure occurs mid-read, the rows
        ''' already added are returned, so the list may be partial or empty.
        ''' </summary>
        Public Shared Function GetListCategorieContenuto(ByVal Connection As IConnection) As List(Of clsCategoriaContenutoArticolo)
            Dim oListCategorie As New List(Of clsCategoriaContenutoArticolo)

            Try
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM CATCONT_ARTICOLI ORDER BY DESCR")

                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString)
                While Not oRs.EOF
                    oListCategorie.Add(New clsCategoriaContenutoArticolo(oRs.Fields("idcat_contenuto").Value, oRs.Fields("descr").Value.ToString))

                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oListCategorie
        End Function

        ''' <summary>
        ''' Inserts a new category when IdCategoria is zero or negative, and otherwise renames the
        ''' row with that id. Returns Nothing on success. Returns an Exception with message
        ''' 'Descrizione duplicata.' when another row already has the description, or the caught
        ''' exception on any database error; it never throws.
        ''' </summary>
        Public Shared Function CreateUpdateCategoria(ByVal Connection As IConnection, ByVal cDescrizione As String, ByVal IdCategoria As Long) As Exception
            Dim oExc As Exception = Nothing

            Try
                Dim sSql As New StringBuilder
                Dim oParams As New clsParameters

                sSql.Append("SELECT * FROM CATCONT_ARTICOLI ")
                sSql.Append("WHERE DESCR = :pDESCR")
                oParams.Add(":pDESCR", cDescrizione)
                ' When updating, the row being edited is excluded from the duplicate check. So
                ' saving id 5 with the description it already has finds no other row and proceeds
                ' to the UPDATE, while for an insert every existing row counts.
                If IdCategoria > 0 Then
                    sSql.Append(" AND IDCAT_CONTENUTO <> :pIDCAT_CONTENUTO")
                    oParams.Add(":pIDCAT_CONTENUTO", CType(IdCategoria, Long))
                End If

                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString, oParams)
                If Not oRs.EOF Then
                    oExc = New Exception("Descrizione duplicata.")
                Else
                    If IdCategoria > 0 Then
                        ' A fresh builder and parameter set are needed because the duplicate-check
                        ' SQL and its parameters do not match the UPDATE statement.
                        sSql = New StringBuilder
                        oParams = New clsParameters()
                        oParams.Add(":pDESCR", cDescrizione)
                        oParams.Add(":pIDCAT_CONTENUTO", IdCategoria)

                        sSql.Append("UPDATE CATCONT_ARTICOLI SET DESCR = :pDESCR WHERE IDCAT_CONTENUTO = :pIDCAT_CONTENUTO")
                        Connection.ExecuteNonQuery(sSql.ToString, oParams, True)
                    Else
                        sSql = New StringBuilder
                        ' No id is supplied, so IDCAT_CONTENUTO is filled on the database side and
                        ' is not returned to the caller.
                        sSql.Append("INSERT INTO CATCONT_ARTICOLI (DESCR) VALUES (:pDESCR)")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pDESCR", cDescrizione), True)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception
                oExc = ex
            End Try
            Return oExc

        End Function

    End Class

    ''' <summary>
    ''' Mirrors clsCategoriaContenutoArticolo against TIPCONT_ARTICOLI, with the same not-found,
    ''' failure and duplicate-description rules.
    ''' </summary>
    Public Class clsTipoContenutoArticolo
        Public IdTipoContenuto As Long = 0
        Public DescTipoContenuto As String = ""
        Public Sub New()
            IdTipoContenuto = 0
            DescTipoContenuto = ""
        End Sub
        Public Sub New(ByVal nIdTipoContenuto As Long, ByVal cDescTipoContenuto As String)
            IdTipoContenuto = nIdTipoContenuto
            DescTipoContenuto = cDescTipoContenuto
        End Sub

        ''' <summary>
        ''' Returns an instance with the requested id in every case; an empty DescTipoContenuto
        ''' means no row matched or the query failed.
        ''' </summary>
        Public Shared Function GetTipoContenuto(ByVal IdTipContenuto As Long, ByVal Connection As IConnection) As clsTipoContenutoArticolo
            Dim oTipo As New clsTipoContenutoArticolo
            oTipo.IdTipoContenuto = IdTipContenuto

            Try
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM TIPCONT_ARTICOLI WHERE IDTIP_CONTENUTO = :pIDTIP_CONTENUTO")
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString, New clsParameters(":pIDTIP_CONTENUTO", IdTipContenuto))


                If Not oRs.EOF Then
                    oTipo.DescTipoContenuto = oRs.Fields("DESCR").Value.ToString
                End If
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oTipo
        End Function

        ''' <summary>
        ''' Returns the types sorted by description. If an error occurs, the exception is swallowed
        ''' and the rows read so far are returned.
        ''' </summary>
        Public Shared Function GetListTipiContenuto(ByVal Connection As IConnection) As List(Of clsTipoContenutoArticolo)
            Dim oListTipi As New List(Of clsTipoContenutoArticolo)

            Try
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM TIPCONT_ARTICOLI ORDER BY DESCR")

                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString)
                While Not oRs.EOF
                    oListTipi.Add(New clsTipoContenutoArticolo(oRs.Fields("idtip_contenuto").Value, oRs.Fields("descr").Value.ToString))

                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oListTipi
        End Function

        ''' <summary>
        ''' Insert when IdTipo is not positive, rename otherwise. Returns Nothing on success, the
        ''' duplicate-description Exception, or the caught database exception.
        ''' </summary>
        Public Shared Function CreateUpdateTipo(ByVal Connection As IConnection, ByVal cDescrizione As String, ByVal IdTipo As Long) As Exception
            Dim oExc As Exception = Nothing

            Try
                Dim sSql As New StringBuilder
                Dim oParams As New clsParameters

                sSql.Append("SELECT * FROM TIPCONT_ARTICOLI ")
                sSql.Append("WHERE DESCR = :pDESCR")
                oParams.Add(":pDESCR", cDescrizione)
                ' Excluding the edited row lets an unchanged description be saved again without
                ' being reported as a duplicate.
                If IdTipo > 0 Then
                    sSql.Append(" AND IDTIP_CONTENUTO <> :pIDTIP_CONTENUTO")
                    oParams.Add(":pIDTIP_CONTENUTO", CType(IdTipo, Long))
                End If

                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql.ToString, oParams)
                If Not oRs.EOF Then
                    oExc = New Exception("Descrizione duplicata.")
                Else
                    If IdTipo > 0 Then
                        sSql = New StringBuilder
                        oParams = New clsParameters()
                        oParams.Add(":pDESCR", cDescrizione)
                        oParams.Add(":pIDTIP_CONTENUTO", IdTipo)

                        sSql.Append("UPDATE TIPCONT_ARTICOLI SET DESCR = :pDESCR WHERE IDTIP_CONTENUTO = :pIDTIP_CONTENUTO")
                        Connection.ExecuteNonQuery(sSql.ToString, oParams, True)
                    Else
                        sSql = New StringBuilder
                        sSql.Append("INSERT INTO TIPCONT_ARTICOLI (DESCR) VALUES (:pDESCR)")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pDESCR", cDescrizione), True)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception
                oExc = ex
            End Try
            Return oExc

        End Function

    End Class

    ''' <summary>
    ''' Maps a file extension to a MIME content type and description read from
    ''' TIPCONTENT_TYPE_ARTICOLI.
    ''' </summary>
    Public Class clsContentTypeArticolo
        Public Estensione As String = ""
        Public ContentType As String = ""
        Public Descrizione As String = ""

        ''' <summary>
        ''' Process-wide cache shared by all callers and connections. It is filled by
        ''' GetListaEstensioniContentType and never cleared in this class.
        ''' </summary>
        Private Shared oBufferContentType As New Dictionary(Of String, clsContentTypeArticolo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal cContentType As String, ByVal cEstensione As String, ByVal cDescrizione As String)
            ContentType = cContentType
            Estensione = cEstensione
            Descrizione = cDescrizione
        End Sub

        ''' <summary>
        ''' Returns a dictionary keyed by the trimmed, upper-cased extension, so ' pdf' and 'PDF'
        ''' both become key 'PDF' and only the first such row is kept. While the cache is empty the
        ''' table is queried and the result stored. Later calls return that same dictionary instance
        ''' without using Connection, so a change one caller makes to it is seen by every other
        ''' caller. An empty result leaves the cache empty, and the next call queries again.
        ''' </summary>
        Public Shared Function GetListaEstensioniContentType(ByVal Connection As IConnection) As Dictionary(Of String, clsContentTypeArticolo)
            Dim oRet As New Dictionary(Of String, clsContentTypeArticolo)

            If oBufferContentType.Count = 0 Then
                Try
                    Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT * FROM TIPCONTENT_TYPE_ARTICOLI")

                    While Not oRs.EOF
                        Dim oContentType As New clsContentTypeArticolo(oRs.Fields("content_type").Value.ToString, oRs.Fields("extension").Value.ToString, oRs.Fields("descr").Value.ToString)
                        If Not oRet.ContainsKey(oContentType.Estensione.Trim.ToUpper) Then
                            oRet.Add(oContentType.Estensione.Trim.ToUpper, oContentType)
                        End If
                        oRs.MoveNext()
                    End While
                    oRs.Close()

                Catch ex As Exception

                End Try
                ' Assigned even when the read failed partway, in which case the rows read before
                ' the error become the cached set.
                oBufferContentType = oRet
            Else
                oRet = oBufferContentType
            End If

            Return oRet
        End Function

    End Class

    ''' <summary>
    ''' One model row from MODELLI_XMLXSL. The row with IDMODELLO = 0 is treated as the default
    ''' model by the loaders and the writer below.
    ''' </summary>
    Public Class clsModelloXmlArticolo
        Public IdModello As Long = 0
        Public Descrizione As String = ""
        Public Xml As String = ""
        Public Xsl As String = ""

        Public Sub New()
        End Sub
        Public Sub New(ByVal nIdModello As Long, ByVal cDescrizione As String)
            IdModello = nIdModello
            Descrizione = cDescrizione
        End Sub
        Public Sub New(ByVal nIdModello As Long, ByVal cDescrizione As String, ByVal cXml As String, ByVal cXsl As String)
            IdModello = nIdModello
            Descrizione = cDescrizione
            Xml = cXml
            Xsl = cXsl
        End Sub

        ''' <summary>
        ''' Lista dei Modelli Xml/Xsl
        ''' </summary>
        Public Shared Function GetListaModelliXmlArticolo(ByVal Connection As IConnection, Optional ByVal LoadXmlXsl As Boolean = False, Optional ByVal LoadIdModelloZero As Boolean = False) As Dictionary(Of Long, clsModelloXmlArticolo)
            Dim oRet As New Dictionary(Of Long, clsModelloXmlArticolo)
            Try
                ' Model 0 is filtered out in SQL unless LoadIdModelloZero is True. With LoadXmlXsl
                ' False only id and description are read, and Xml and Xsl stay empty.
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT * FROM MODELLI_XMLXSL" & IIf(LoadIdModelloZero, "", " WHERE IDMODELLO > 0"))

                While Not oRs.EOF
                    Dim oModello As New clsModelloXmlArticolo(oRs.Fields("idmodello").Value, oRs.Fields("descr").Value.ToString)
                    If LoadXmlXsl Then
                        ' The model columns arrive as byte arrays and are decoded with
                        ' Encoding.Default; a NULL column leaves the matching string empty.
                        If Not oRs.Fields("xml_model").IsNull Then
                            Dim sXml() As Byte = oRs.Fields("xml_model").Value
                            oModello.Xml = System.Text.Encoding.Default.GetString(sXml)
                        End If
                        If Not oRs.Fields("xsl_model").IsNull Then
                            Dim sXsl() As Byte = oRs.Fields("xsl_model").Value
                            oModello.Xsl = System.Text.Encoding.Default.GetString(sXsl)
                        End If
                    End If

                    ' When ids repeat, the first row read is kept.
                    If Not oRet.ContainsKey(oModello.IdModello) Then
                        oRet.Add(oModello.IdModello, oModello)
                    End If

                    oRs.MoveNext()
                End While
                oRs.Close()

            Catch ex As Exception

            End Try
            Return oRet
        End Function

        ''' <summary>
        ''' Returns Nothing when no row with IDMODELLO = 0 exists or the query fails. Unlike the
        ''' list loader, it always fills Xml and Xsl from non-NULL columns.
        ''' </summary>
        Public Shared Function GetModelloZero(ByVal Connection As IConnection) As clsModelloXmlArticolo
            Dim oModello As clsModelloXmlArticolo = Nothing

            Try
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT * FROM MODELLI_XMLXSL WHERE IDMODELLO = 0")

                If Not oRs.EOF Then
                    oModello = New clsModelloXmlArticolo(oRs.Fields("idmodello").Value, oRs.Fields("descr").Value.ToString)
                    If Not oRs.Fields("xml_model").IsNull Then
                        Dim sXml() As Byte = oRs.Fields("xml_model").Value
                        oModello.Xml = System.Text.Encoding.Default.GetString(sXml)
                    End If
                    If Not oRs.Fields("xsl_model").IsNull Then
                        Dim sXsl() As Byte = oRs.Fields("xsl_model").Value
                        oModello.Xsl = System.Text.Encoding.Default.GetString(sXsl)
                    End If
                End If
                oRs.Close()

            Catch ex As Exception

            End Try

            Return oModello

        End Function

        ''' <summary>
        ''' Creates or updates a model's description, then replaces both stored documents, returning
        ''' True only if every step completed. A Nothing array sets the matching column to NULL
        ''' rather than leaving it unchanged.
        ''' </summary>
        Public Shared Function InsertUpdateModello(ByVal IdModello As Long, ByVal cDescr As String, ByVal aXml As Byte(), ByVal aXsl As Byte(), ByVal Connection As IConnection) As Boolean
            Dim bRes As Boolean = False

            Try
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT * FROM MODELLI_XMLXSL WHERE IDMODELLO = :pIDMODELLO", New clsParameters(":pIDMODELLO", IdModello))
                ' The model counts as new when no row has this id.
                Dim isNewMod As Boolean = oRs.EOF
                oRs.Close()

                Dim sSql As New StringBuilder
                Dim oParams As New clsParameters
                If Not isNewMod Then
                    oParams.Add(":pIDMODELLO", IdModello)
                    oParams.Add(":pDESCR", cDescr)

                    sSql.Append("UPDATE MODELLI_XMLXSL ")
                    sSql.Append(" SET DESCR = :pDESCR")
                    sSql.Append(" WHERE IDMODELLO = :pIDMODELLO")

                    Connection.ExecuteNonQuery(sSql.ToString, oParams, True)

                Else
                    oParams.Add(":pDESCR", cDescr)

                    sSql.Append("INSERT INTO MODELLI_XMLXSL (DESCR) VALUES (:pDESCR)")

                    ' For a new row the incoming id decides the path. A negative id takes the
                    ' generated id returned by the insert, so -1 with a generated 42 makes the
                    ' later filters use 'IDMODELLO = 42'. Zero inserts and then renumbers the
                    ' generated row to 0, and the later writes target IDMODELLO = 0.
                    If IdModello < 0 Then
                        'Si inserisce il nuovo e viene assegnato mediante sequenza senza modifica
                        IdModello = Long.Parse(Connection.ExecuteNonQuery(sSql.ToString, "IDMODELLO", oParams, True).ToString)
                    ElseIf IdModello = 0 Then
                        'Configurazione da rendere primo modello (default), IDMODELLO = 0
                        Dim id As Long = Long.Parse(Connection.ExecuteNonQuery(sSql.ToString, "IDMODELLO", oParams, True).ToString)

                        'Setta l'ID del nuovo inserito a 0 cosi che diventa il primo modello (default)
                        Connection.ExecuteNonQuery("UPDATE MODELLI_XMLXSL SET IDMODELLO = 0 WHERE IDMODELLO = :pIDMODELLO", New clsParameters(":pIDMODELLO", id), False)
                    End If

                End If

                ' Runs after the insert or update so that the filter finds the row by its final
                ' id; the byte array is wrapped in a MemoryStream for SaveStream.
                If aXml IsNot Nothing Then
                    Connection.SaveStream("MODELLI_XMLXSL", "XML_MODEL", "IDMODELLO = " & IdModello.ToString, New IO.MemoryStream(aXml))
                Else
                    Connection.ExecuteNonQuery("UPDATE MODELLI_XMLXSL SET XML_MODEL = NULL WHERE IDMODELLO = :pIDMODELLO", New clsParameters(":pIDMODELLO", IdModello), False)
                End If

                If aXsl IsNot Nothing Then
                    Connection.SaveStream("MODELLI_XMLXSL", "XSL_MODEL", "IDMODELLO = " & IdModello.ToString, New IO.MemoryStream(aXsl))
                Else
                    Connection.ExecuteNonQuery("UPDATE MODELLI_XMLXSL SET XSL_MODEL = NULL WHERE IDMODELLO = :pIDMODELLO", New clsParameters(":pIDMODELLO", IdModello), False)
                End If

                bRes = True
            Catch ex As Exception
                bRes = False
            End Try
            Return bRes
        End Function

    End Class

End Namespace
