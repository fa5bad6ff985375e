' Keeps a running total per calendar day in TOTALI_GIORNALIERI and reads daily objectives compared
' against other days. The Check functions test whether objectives exist for today or for a given
' day. When none exist, they call the matching Update function with 0, so the day's total row
' exists without an existing total being changed. The Update functions add an amount to the day's
' row inside a transaction and insert the row when none matches. The Get functions build a
' clsObiettiviGiornalieri from the objective views and return Nothing when no usable rows are
' found; read errors are swallowed.
Imports System.Text
Imports Priradex.Data

Namespace ClassiArticoli
    Public Class clsTotaliGiornalieri

        ''' <summary>
        ''' True only when PROPRIETA_GENERALI holds exactly the pair OBIETTIVI_GIORNALIERI /
        ''' ABILITATO; a missing row or a query error gives False.
        ''' </summary>
        Public Shared Function CheckObiettiviAbilitati(ByVal Connection As IConnection) As Boolean
            Dim bRes As Boolean = False

            Try
                Dim oRs As IRecordSet
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'OBIETTIVI_GIORNALIERI' AND VALORE = 'ABILITATO'")

                oRs = Connection.ExecuteQuery(sSql.ToString)

                bRes = Not oRs.EOF

                oRs.Close()

            Catch ex As Exception

            End Try

            Return bRes

        End Function

        ''' <summary>
        ''' Returns True when the feature is disabled, so callers treat a disabled feature like one
        ''' that already has today's objectives. When the feature is enabled, False means there is
        ''' no objectives row for today, and today's total row is seeded with 0 before returning. An
        ''' error before the check also yields False.
        ''' </summary>
        Public Shared Function CheckObiettiviOdierni(ByVal Connection As IConnection) As Boolean
            Dim bRes As Boolean = False

            If CheckObiettiviAbilitati(Connection) Then
                Try
                    Dim oRs As IRecordSet
                    Dim sSql As New StringBuilder
                    ' TRUNC on both sides compares calendar days only, with today taken from the
                    ' database server's SYSDATE.
                    sSql.Append("SELECT * FROM OBIETTIVI_GIORNALIERI WHERE TRUNC(GIORNO) LIKE TRUNC(SYSDATE)")

                    oRs = Connection.ExecuteQuery(sSql.ToString)

                    bRes = Not oRs.EOF

                    If Not bRes Then
                        ' Adding 0 leaves an existing total unchanged and otherwise inserts a row
                        ' with total 0; the Boolean result is ignored.
                        UpdateTotaleOdierno(Connection, 0)
                    End If

                    oRs.Close()

                Catch ex As Exception

                End Try
            Else
                bRes = True
            End If
            Return bRes

        End Function
        ''' <summary>
        ''' Builds today's snapshot from V_OBIETTIVI_ODIERNI ordered by comparison total. Rows
        ''' without giorno_confronto are skipped, and Nothing is returned if no row has one.
        ''' ObiettiviPrecedenti, when given, is an earlier snapshot whose per-day communicated flags
        ''' are carried over.
        ''' </summary>
        Public Shared Function GetObiettiviOdierni(ByVal Connection As IConnection, Optional ByVal ObiettiviPrecedenti As clsObiettiviGiornalieri = Nothing) As clsObiettiviGiornalieri
            Dim oObiettivi As clsObiettiviGiornalieri = Nothing

            Try
                Dim oRs As IRecordSet
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM V_OBIETTIVI_ODIERNI ORDER BY TOTALE_CONFRONTO")

                oRs = Connection.ExecuteQuery(sSql.ToString)

                While Not oRs.EOF
                    If Not oRs.Fields("giorno_confronto").IsNull Then
                        If oObiettivi Is Nothing Then
                            ' Header values come from the first usable row only, and the header
                            ' columns of later rows are ignored.
                            oObiettivi = New clsObiettiviGiornalieri(oRs.Fields("data_odierna").Value, oRs.Fields("totale_odierno").Value, oRs.Fields("numero_obiettivi").Value, oRs.Fields("numero_raggiunti").Value)
                        End If
                        oObiettivi.Obiettivi.Add(oRs.Fields("giorno_confronto").Value, oRs.Fields("totale_confronto").Value)

                        ' The key is looked up in ObiettiviPrecedenti.Obiettivi but read from its
                        ' ObiettiviComunicati. This works because this method fills both
                        ' collections with the same keys. A comparison day seen for the first time
                        ' starts as False.
                        If Not ObiettiviPrecedenti Is Nothing AndAlso ObiettiviPrecedenti.Obiettivi.ContainsKey(oRs.Fields("giorno_confronto").Value) Then
                            oObiettivi.ObiettiviComunicati.Add(oRs.Fields("giorno_confronto").Value, ObiettiviPrecedenti.ObiettiviComunicati.Item(oRs.Fields("giorno_confronto").Value))
                        Else
                            oObiettivi.ObiettiviComunicati.Add(oRs.Fields("giorno_confronto").Value, False)
                        End If
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oObiettivi
        End Function

        ''' <summary>
        ''' Adds nValore to today's total in one transaction. With an existing row of 100 and
        ''' nValore 25, the UPDATE gives 125; when the UPDATE touches no row, a row dated
        ''' TRUNC(SYSDATE) is inserted with 25. On any error it rolls back and returns False.
        ''' </summary>
        Public Shared Function UpdateTotaleOdierno(ByVal Connection As IConnection, ByVal nValore As Decimal) As Boolean
            Dim bRes As Boolean = False

            Try
                ' cnt is the same object as Connection, so the transaction begun through it covers
                ' the Connection calls below.
                Dim cnt As IConnection = Connection
                cnt.BeginTransaction()

                Dim oParams As New clsParameters
                oParams.Add(":pVALORE", nValore)

                Dim sSql As New StringBuilder
                sSql.Append("UPDATE TOTALI_GIORNALIERI SET TOTALE = TOTALE + :pVALORE WHERE TRUNC(GIORNO) LIKE TRUNC(SYSDATE)")

                ' The affected-row count decides whether an INSERT is needed.
                Dim Righe As New Decimal(Connection.ExecuteNonQuery(sSql.ToString, oParams, False))
                If Righe = 0 Then
                    oParams = New clsParameters
                    oParams.Add(":pVALORE", nValore)

                    sSql = New StringBuilder
                    sSql.Append("INSERT INTO TOTALI_GIORNALIERI (GIORNO, TOTALE) VALUES (TRUNC(SYSDATE), :pVALORE)")

                    Connection.ExecuteNonQuery(sSql.ToString, oParams, False)
                End If

                cnt.EndTransaction()
                bRes = True
            Catch ex As Exception
                Connection.RollBack()
            End Try

            Return bRes
        End Function

        ''' <summary>
        ''' Same as CheckObiettiviOdierni for an arbitrary date, but the enabled flag is not
        ''' consulted. It returns False and seeds that day's total with 0 when no objectives exist.
        ''' </summary>
        Public Shared Function CheckObiettiviGiornalieri(ByVal Connection As IConnection, ByVal dGiorno As Date) As Boolean

            Dim bRes As Boolean = False

            Try
                Dim oRs As IRecordSet
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM OBIETTIVI_GIORNALIERI WHERE TRUNC(GIORNO) LIKE TRUNC(:pGIORNO)")

                oRs = Connection.ExecuteQuery(sSql.ToString, New clsParameters(":pGIORNO", dGiorno))

                bRes = Not oRs.EOF

                If Not bRes Then
                    UpdateTotaleGiornaliero(Connection, dGiorno, 0)
                End If

                oRs.Close()

            Catch ex As Exception

            End Try

            Return bRes
        End Function

        ''' <summary>
        ''' Unlike GetObiettiviOdierni, rows are not filtered on giorno_confronto and no
        ''' communicated flags are filled. Header values come from the first row, and Nothing is
        ''' returned when the view has no row for the day.
        ''' </summary>
        Public Shared Function GetObiettiviGiornalieri(ByVal Connection As IConnection, ByVal dGiorno As Date) As clsObiettiviGiornalieri

            Dim oObiettivi As clsObiettiviGiornalieri = Nothing

            Try
                Dim oRs As IRecordSet
                Dim sSql As New StringBuilder
                sSql.Append("SELECT * FROM V_OBIETTIVI WHERE TRUNC(GIORNO) LIKE TRUNC(:pGIORNO)")

                oRs = Connection.ExecuteQuery(sSql.ToString, New clsParameters(":pGIORNO", dGiorno))

                While Not oRs.EOF
                    If oObiettivi Is Nothing Then
                        oObiettivi = New clsObiettiviGiornalieri(oRs.Fields("giorno").Value, oRs.Fields("totale_giornaliero").Value, oRs.Fields("numero_obiettivi").Value, oRs.Fields("obiettivi_raggiunti").Value)
                    End If
                    oObiettivi.Obiettivi.Add(oRs.Fields("giorno_confronto").Value, oRs.Fields("totale_confronto").Value)
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try

            Return oObiettivi
        End Function


        ''' <summary>
        ''' Same upsert as UpdateTotaleOdierno but for dGiorno. The UPDATE matches any row on that
        ''' calendar day, and the INSERT stores TRUNC(:pGIORNO), so a date carrying 15:30 is saved
        ''' at midnight of the same day.
        ''' </summary>
        Public Shared Function UpdateTotaleGiornaliero(ByVal Connection As IConnection, ByVal dGiorno As Date, ByVal nValore As Decimal) As Boolean
            Dim bRes As Boolean = False

            Try
                Connection.BeginTransaction()

                Dim oParams As New clsParameters
                oParams.Add(":pVALORE", nValore)
                oParams.Add(":pGIORNO", dGiorno)

                Dim sSql As New StringBuilder
                sSql.Append("UPDATE TOTALI_GIORNALIERI SET TOTALE = TOTALE + :pVALORE WHERE TRUNC(GIORNO) LIKE TRUNC(:pGIORNO)")

                Dim Righe As New Decimal(Connection.ExecuteNonQuery(sSql.ToString, oParams, False))
                If Righe = 0 Then
                    oParams = New clsParameters
                    oParams.Add(":pVALORE", nValore)
                    oParams.Add(":pGIORNO", dGiorno)

                    sSql = New StringBuilder
                    sSql.Append("INSERT INTO TOTALI_GIORNALIERI (GIORNO, TOTALE) VALUES (TRUNC(:pGIORNO), :pVALORE)")

                    Connection.ExecuteNonQuery(sSql.ToString, oParams, False)
                End If

                Connection.EndTransaction()
                bRes = True
            Catch ex As Exception
                Connection.RollBack()
            End Try

            Return bRes
        End Function

    End Class

End Namespace
