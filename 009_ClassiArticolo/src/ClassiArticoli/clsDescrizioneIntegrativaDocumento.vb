' Reads the extra header and footer texts attached to document types from TEXT_INFO_SCONTRINO and
' groups them by document type. GetFromRS turns the recordset's current row into one object. Every
' overload of GetDescrizioniIntegrative ends in the three-argument version, which builds the
' query, passes each row through GetFromRS and files the result under its IDTIP_DOC key. Nothing
' is written back; the returned dictionary holds all results.
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsDescrizioneIntegrativaDocumento

    Public IdInfo As Long = 0
    Public IdTipDoc As Long = 0
    Public Descr As String = ""
    Public Enabled As Long = 0
    Public InizioValidita As Date = Nothing
    Public FineValidita As Date = Nothing
    Public TestoHeader As String = ""
    Public TestoFooter As String = ""


    ''' <summary>
    ''' Maps the current row without advancing the recordset, so the caller must call MoveNext.
    ''' IDINFO, ENABLED, IDTIP_DOC and INIZIO_VALIDITA are read without null checks.
    ''' </summary>
    Public Shared Function GetFromRS(ByVal oRS As IRecordSet) As clsDescrizioneIntegrativaDocumento
        Dim oInfo As New clsDescrizioneIntegrativaDocumento

        oInfo.IdInfo = oRS.Fields("IDINFO").Value
        oInfo.Enabled = oRS.Fields("ENABLED").Value
        oInfo.IdTipDoc = oRS.Fields("IDTIP_DOC").Value
        oInfo.Descr = oRS.Fields("DESCR").Value.ToString
        oInfo.InizioValidita = oRS.Fields("INIZIO_VALIDITA").Value
        ' A null end of validity, which the enabled-only query treats as open-ended, is stored as
        ' Date.MinValue.
        oInfo.FineValidita = IIf(oRS.Fields("FINE_VALIDITA").IsNull, _
                                 Date.MinValue, _
                                 oRS.Fields("FINE_VALIDITA").Value)
        ' The column is decoded from UTF-8 bytes. Any failure to read or decode it is swallowed,
        ' and TestoHeader keeps its default.
        Try
            oInfo.TestoHeader = IIf(Not oRS.Fields("TEXT_HEADER").IsNull, _
                            System.Text.Encoding.UTF8.GetString(oRS.Fields("TEXT_HEADER").Value), _
                            "")
        Catch

        End Try

        Try
            oInfo.TestoFooter = IIf(Not oRS.Fields("TEXT_FOOTER").IsNull, _
                            System.Text.Encoding.UTF8.GetString(oRS.Fields("TEXT_FOOTER").Value), _
                            "")
        Catch

        End Try

        Return oInfo
    End Function

    ''' <summary>
    ''' The overloads fill in defaults: OnlyEnabled is False and IdTipDoc is 0, and 0 or less means
    ''' no document-type filter.
    ''' </summary>
    Public Shared Function GetDescrizioniIntegrative(ByVal Connection As IConnection) As Dictionary(Of Long, List(Of clsDescrizioneIntegrativaDocumento))
        Return GetDescrizioniIntegrative(Connection, False, 0)
    End Function

    Public Shared Function GetDescrizioniIntegrative(ByVal Connection As IConnection, _
                                                    ByVal OnlyEnabled As Boolean) As Dictionary(Of Long, List(Of clsDescrizioneIntegrativaDocumento))
        Return GetDescrizioniIntegrative(Connection, OnlyEnabled, 0)
    End Function

    Public Shared Function GetDescrizioniIntegrative(ByVal Connection As IConnection, _
                                                     ByVal IdTipDoc As Long) As Dictionary(Of Long, List(Of clsDescrizioneIntegrativaDocumento))
        Return GetDescrizioniIntegrative(Connection, False, IdTipDoc)
    End Function

    ''' <summary>
    ''' Restituisce le descrizioni integrative abilitate 
    ''' </summary>
    Public Shared Function GetDescrizioniIntegrative(ByVal Connection As IConnection, _
                                                     ByVal OnlyEnabled As Boolean, _
                                                     ByVal IdTipDoc As Long) As Dictionary(Of Long, List(Of clsDescrizioneIntegrativaDocumento))
        Dim oInfos As New Dictionary(Of Long, List(Of clsDescrizioneIntegrativaDocumento))
        Try

            Dim sSQL As New System.Text.StringBuilder
            sSQL.Append("SELECT IDINFO, IDTIP_DOC, ENABLED, DESCR, INIZIO_VALIDITA, FINE_VALIDITA, TEXT_HEADER, TEXT_FOOTER FROM TEXT_INFO_SCONTRINO")
            ' Enabled-only mode keeps rows with ENABLED = 1 whose validity window contains the
            ' database's SYSDATE. A null FINE_VALIDITA leaves the window open at the end.
            If OnlyEnabled Then
                sSQL.Append(" WHERE ")
                sSQL.Append(" ENABLED = 1 ")
                sSQL.Append(" AND ")
                sSQL.Append(" (SYSDATE >= INIZIO_VALIDITA AND (FINE_VALIDITA IS NULL OR SYSDATE <= FINE_VALIDITA))")

                If IdTipDoc > 0 Then
                    sSQL.Append(" AND IDTIP_DOC = " & IdTipDoc.ToString)
                End If
            Else
                If IdTipDoc > 0 Then
                    sSQL.Append(" WHERE ")
                    sSQL.Append(" IDTIP_DOC = " & IdTipDoc.ToString)
                End If
            End If
            ' Sorting by IDTIP_DOC and then IDINFO keeps each type's list in IDINFO order.
            sSQL.Append(" ORDER BY IDTIP_DOC, IDINFO")

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString)
            Do While Not oRs.EOF
                ' The key is built from the column's text form and converted back to Long. For
                ' example, rows with IDTIP_DOC 3, 3, 5 yield key 3 with two entries and key 5 with
                ' one.
                If Not oInfos.ContainsKey(((oRs.Fields("IDTIP_DOC").Value).ToString)) Then
                    oInfos.Add(((oRs.Fields("IDTIP_DOC").Value).ToString), New List(Of clsDescrizioneIntegrativaDocumento))
                End If

                Dim oInfo As clsDescrizioneIntegrativaDocumento = GetFromRS(oRs)
                ' Indexing directly works because the key for this row's IDTIP_DOC was created
                ' just above.
                oInfos(oInfo.IdTipDoc).Add(oInfo)
                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

        End Try
        ' On any error the loop stops and the groups collected so far are returned instead of an
        ' exception.
        Return oInfos
    End Function


End Class
End Namespace
