' Saves a workstation's settings: which printer it uses for each document type, and named property
' values. Both routines read first, then write: a select checks whether a row already exists, an
' insert or update follows, and an explicit "commit" statement is sent through oConnection. When
' chkSalvaDefault is checked, the same value is also written to a default table that has no
' workstation column. Each step commits on its own, so a failure partway through leaves the
' earlier steps saved.
#Region " Imports "

Imports System.Windows.Forms

#End Region

Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

#Region " Membri "

#End Region

#Region " OverLoads di Insert, Update & Delete "

#Region " POSTAZIONI - TIPDOC - STAMPANTI "

    ''' <summary>
    ''' Inserisce in tabella la cella della griglia POSTAZIONI_TIPDOC_STAMPANTI.
    ''' </summary>
    Private Sub InsertUpdatePOSTAZIONI_TIPDOC_STAMPANTI(ByVal IdTipDoc As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento, ByVal IdPrint As Long, ByVal IdPostazione As Long)

        Dim sSql As String = ""

        Dim rs As Priradex.Data.IRecordSet = Nothing

        ' Any exception goes on to the caller: the save in btnSaveCassa_Click shows it and stops
        ' there. Statements already committed stay committed.
        Try

            ' An IdPrint of 0 means no printer: the workstation's row for this document type is
            ' deleted rather than stored with 0, so a later select finds no row at all.
            If IdPrint = 0 Then

                'Delete

                sSql = "delete from postazioni_tipdoc_stampanti where "
                sSql &= "idpostazione = " & IdPostazione.ToString & " and "
                ' CLng turns the DefTipiDocumento member into its numeric value for the SQL text,
                ' so a member worth 3 gives "idtip_doc = 3".
                sSql &= "idtip_doc = " & CLng(IdTipDoc)

                oConnection.ExecuteNonQuery(sSql, False)

                ' The default row for the document type is removed no matter which workstation is
                ' being edited, because the default table is keyed by document type alone.
                If chkSalvaDefault.Checked Then

                    sSql = "delete from postazioni_tipdoc_stampanti_df where "
                    sSql &= "idtip_doc = " & CLng(IdTipDoc)

                    oConnection.ExecuteNonQuery(sSql, False)

                End If

                ' A single commit follows both deletes, so they are saved together.
                oConnection.ExecuteNonQuery("commit", False)

            Else

                'Insert or update?
                sSql = "select * from postazioni_tipdoc_stampanti"
                sSql &= " where idpostazione = " & IdPostazione.ToString
                sSql &= " and idtip_doc = " & CLng(IdTipDoc)

                rs = oConnection.ExecuteQuery(sSql)

                ' With no row for this workstation and document type, the printer is inserted.
                ' Otherwise the existing row is updated only when its printer differs.
                If rs.EOF Then

                    'Insert

                    sSql = "insert into postazioni_tipdoc_stampanti"
                    sSql &= " (idpostazione, idtip_doc, idprint)"
                    sSql &= " values"
                    sSql &= " ("
                    sSql &= " " & IdPostazione.ToString & ","
                    sSql &= " " & CLng(IdTipDoc) & ","
                    sSql &= " " & IdPrint.ToString
                    sSql &= " )"

                    oConnection.ExecuteNonQuery(sSql, False)

                    oConnection.ExecuteNonQuery("commit", False)

                Else
                    ' A null idprint counts as different, so it gets the new printer. When the
                    ' stored id already equals IdPrint, no statement and no commit are sent.
                    If rs.Fields("idprint").IsNull OrElse rs.Fields("idprint").Value <> IdPrint Then

                        'Update

                        sSql = "update postazioni_tipdoc_stampanti"
                        sSql &= " set"
                        sSql &= " idprint = " & IdPrint.ToString
                        sSql &= " where"
                        sSql &= " idpostazione = " & IdPostazione.ToString
                        sSql &= " and"
                        sSql &= " idtip_doc = " & CLng(IdTipDoc)

                        oConnection.ExecuteNonQuery(sSql, False)

                        oConnection.ExecuteNonQuery("commit", False)

                    End If

                End If


                ' This runs whether or not the workstation row changed, so the default can still
                ' be set when the workstation already had this printer.
                If chkSalvaDefault.Checked Then

                    sSql = "select * from postazioni_tipdoc_stampanti_df"
                    sSql &= " where idtip_doc = " & CLng(IdTipDoc)

                    rs = oConnection.ExecuteQuery(sSql)

                    If rs.EOF Then

                        'Insert

                        sSql = "insert into postazioni_tipdoc_stampanti_df"
                        sSql &= " (idtip_doc, idprint)"
                        sSql &= " values"
                        sSql &= " ("
                        sSql &= " " & CLng(IdTipDoc) & ","
                        sSql &= " " & IdPrint.ToString
                        sSql &= " )"

                        oConnection.ExecuteNonQuery(sSql, False)

                        oConnection.ExecuteNonQuery("commit", False)

                    Else
                        ' This follows the same rule as the workstation row: update only when the
                        ' stored printer is null or differs.
                        If rs.Fields("idprint").IsNull OrElse rs.Fields("idprint").Value <> IdPrint Then

                            'Update

                            sSql = "update postazioni_tipdoc_stampanti_df"
                            sSql &= " set"
                            sSql &= " idprint = " & IdPrint.ToString
                            sSql &= " where"
                            sSql &= " idtip_doc = " & CLng(IdTipDoc)

                            oConnection.ExecuteNonQuery(sSql, False)

                            oConnection.ExecuteNonQuery("commit", False)

                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            ' A bare Throw rethrows the same exception and keeps its original stack trace.
            Throw
        End Try

    End Sub

#End Region

#Region " POSTAZIONI - PROPRIETA' "

    ''' <summary>
    ''' Inserisce in tabella la cella della griglia POSTAZIONI_PRIPRIETA.
    ''' </summary>
    Private Sub InsertUpdatePOSTAZIONI_PRIPRIETA(ByVal Proprieta As String, ByVal Valore As String, ByVal IdPostazione As Long)

        Dim sSql As String = ""

        ' This is True when the select finds no row for the property, and it decides between
        ' insert and update.
        Dim Insert As Boolean = False

        ' Errors are not caught here: the save in btnSaveCassa_Click shows them once and stops there.

        'Insert or update?
        sSql = "select * from postazioni_proprieta where"
        sSql &= " idpostazione = " & IdPostazione.ToString
        sSql &= " and "
        ' Single quotes are doubled so they stay inside the SQL literal: a value a'b becomes
        ' 'a''b'.
        sSql &= " proprieta = '" & Proprieta.Replace("'", "''") & "'"

        Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql)

        Insert = rs.EOF

        ' Only the existence of a row is needed, so the recordset is closed right after EOF is
        ' read and before the write runs on the same connection.
        rs.Close()

        If Insert Then

            'Insert

            sSql = "insert into postazioni_proprieta (idpostazione, proprieta, valore)"
            sSql &= " values ("
            sSql &= " " & IdPostazione.ToString & ","
            sSql &= " '" & Proprieta.Replace("'", "''") & "',"
            sSql &= " '" & Valore.Replace("'", "''") & "'"
            sSql &= " )"

        Else

            'Update

            sSql = "update postazioni_proprieta set "
            sSql &= " valore = '" & Valore.Replace("'", "''") & "'"
            sSql &= " where"
            sSql &= " idpostazione = " & IdPostazione.ToString
            sSql &= " and "
            sSql &= " proprieta = '" & Proprieta.Replace("'", "''") & "'"

        End If

        ' Exactly one statement runs, either the insert or the update, and it is committed at
        ' once. Unlike the printer routine, the value is written even when it is unchanged.
        oConnection.ExecuteNonQuery(sSql, False)

        oConnection.ExecuteNonQuery("commit", False)

        ' The default table is keyed by property name only, so the last workstation saved with the
        ' box checked sets the default for all of them.
        If chkSalvaDefault.Checked Then

            'Insert or update?
            sSql = "select * from postazioni_proprieta_default where"
            sSql &= " proprieta = '" & Proprieta.Replace("'", "''") & "'"

            rs = oConnection.ExecuteQuery(sSql)

            Insert = rs.EOF

            rs.Close()

            If Insert Then

                'Insert

                sSql = "insert into postazioni_proprieta_default (proprieta, valore)"
                sSql &= " values ("
                sSql &= " '" & Proprieta.Replace("'", "''") & "',"
                sSql &= " '" & Valore.Replace("'", "''") & "'"
                sSql &= " )"

            Else

                'Update

                sSql = "update postazioni_proprieta_default set "
                sSql &= " valore = '" & Valore.Replace("'", "''") & "'"
                sSql &= " where"
                sSql &= " proprieta = '" & Proprieta.Replace("'", "''") & "'"

            End If

            ' This commit covers only the default-table write. The workstation row was already
            ' committed above.
            oConnection.ExecuteNonQuery(sSql, False)

            oConnection.ExecuteNonQuery("commit", False)

        End If

    End Sub

#End Region

#End Region

End Class
