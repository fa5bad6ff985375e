' Creates Oracle schema objects on the given connection, but only those that are missing: before
' each DDL statement it checks a data-dictionary view (user_sequences, user_tables, user_triggers
' or user_tab_columns). One routine builds the discount-information structures: two sequences,
' property and model name tables whose before-insert triggers fill their IDs from those sequences,
' a model-to-property link table, and a per-document value table with a history twin of the same
' shape, then asks clsInfoScontoMODELLO to create its view. The other routine keeps ATC_-prefixed
' mirror tables in step with a fixed list of document-related tables. Both rethrow any error, so a
' failure skips the remaining steps.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.DataSet
Imports System.Data.SqlClient
Imports ImageResizer
Imports Newtonsoft

Partial Public Module mdlBaseClasses
    ''' <summary>
    ''' Each object is checked and created in turn. Each sequence comes before the trigger that
    ''' reads it, and each table comes before its trigger, because BEFORE INSERT ON needs the table
    ''' to exist. The view is created last, after every table. Calling this again on a complete
    ''' schema runs only the existence queries.
    ''' </summary>
    Public Sub CreateTableINFO_SCONTI_DOC(ByVal oConnection As Priradex.Data.IConnection)
        Try
            Dim sSQL As String = "select * from user_sequences where sequence_name = 'SEQ_IDPRPSCONTO'"
            Dim oTmpRS As IRecordSet
            oTmpRS = oConnection.ExecuteQuery(sSQL)
            ' EOF means the dictionary query matched no row, so the sequence is absent. With
            ' NOCYCLE, NEXTVAL raises an error once MAXVALUE is reached instead of wrapping. With
            ' CACHE 20, values held in memory can be lost, so IDs may have gaps.
            If oTmpRS.EOF Then
                sSQL = ""
                sSQL = "CREATE SEQUENCE SEQ_IDPRPSCONTO INCREMENT BY 1 START WITH 1"
                sSQL = sSQL & " MAXVALUE 1.0E28 MINVALUE 1 NOCYCLE "
                sSQL = sSQL & " CACHE 20 NOORDER"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oTmpRS.Close()

            sSQL = "select "
            sSQL = sSQL & " table_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_tables "
            sSQL = sSQL & " where "
            ' The name is compared in uppercase because Oracle stores unquoted identifiers that
            ' way in user_tables.
            sSQL = sSQL & " table_name = 'NOMI_PROPRIETA_SCONTI'"
            Dim oRs6 As IRecordSet
            oRs6 = oConnection.ExecuteQuery(sSQL)
            If oRs6.EOF Then
                ' IDPROPRIETA is NOT NULL but has no key constraint; the trigger below supplies it
                ' when an insert omits it. DATA_INS and DATA_AGG take SYSDATE when not given.
                sSQL = "CREATE TABLE NOMI_PROPRIETA_SCONTI (IDPROPRIETA NUMBER NOT NULL, DESCR VARCHAR2(50) NOT NULL, IDTIPO_DATO NUMBER NOT NULL, IDSTATO_RIGA NUMBER DEFAULT 0 NOT NULL, DATA_INS DATE DEFAULT SYSDATE NOT NULL, DATA_AGG DATE DEFAULT SYSDATE NOT NULL, NOME_CAMPO VARCHAR2(30))"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs6.Close()

            sSQL = "select "
            sSQL = sSQL & " trigger_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_triggers "
            sSQL = sSQL & " where "
            sSQL = sSQL & " trigger_name = 'TRG_INS_NOMIPRP_SCONTI'"
            Dim oRs23 As IRecordSet
            oRs23 = oConnection.ExecuteQuery(sSQL)
            ' The trigger is created only when none exists under this name, despite CREATE OR
            ' REPLACE. An existing trigger with a different body is therefore kept as it is.
            If oRs23.EOF Then
                sSQL = ""
                sSQL = sSQL & " CREATE OR REPLACE TRIGGER TRG_INS_NOMIPRP_SCONTI"
                sSQL = sSQL & " BEFORE INSERT ON NOMI_PROPRIETA_SCONTI"
                sSQL = sSQL & " FOR EACH ROW"
                sSQL = sSQL & " DECLARE"
                sSQL = sSQL & " 	iCounter NOMI_PROPRIETA_SCONTI.IDPROPRIETA%TYPE;"
                sSQL = sSQL & " BEGIN"
                sSQL = sSQL & " 	IF INSERTING THEN"
                ' An insert that supplies IDPROPRIETA keeps that value and does not advance the
                ' sequence; only a NULL ID draws the next value, for example 1, then 2 for the
                ' following row.
                sSQL = sSQL & " 		IF :new.IDPROPRIETA IS NULL THEN"
                sSQL = sSQL & " 		    SELECT SEQ_IDPRPSCONTO.NEXTVAL INTO iCounter FROM DUAL;"
                sSQL = sSQL & " 		    :new.IDPROPRIETA := icounter;"
                sSQL = sSQL & " 	    END IF;"
                sSQL = sSQL & " 	END IF;"
                sSQL = sSQL & " END;"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs23.Close()


            sSQL = "select * from user_sequences where sequence_name = 'SEQ_IDMODSCONTO'"
            Dim oRs5 As IRecordSet
            oRs5 = oConnection.ExecuteQuery(sSQL)
            If oRs5.EOF Then
                sSQL = ""
                sSQL = "CREATE SEQUENCE SEQ_IDMODSCONTO INCREMENT BY 1 START WITH 1"
                sSQL = sSQL & " MAXVALUE 1.0E28 MINVALUE 1 NOCYCLE "
                sSQL = sSQL & " CACHE 20 NOORDER"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs5.Close()

            sSQL = "select "
            sSQL = sSQL & " table_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_tables "
            sSQL = sSQL & " where "
            sSQL = sSQL & " table_name = 'NOMI_MODELLI_SCONTI'"
            Dim oRs4 As IRecordSet
            oRs4 = oConnection.ExecuteQuery(sSQL)
            If oRs4.EOF Then
                ' Each model name row also carries the IDSCONTO it belongs to. Its IDMODELLO is
                ' filled by TRG_INS_NOMIMOD_SCONTI from SEQ_IDMODSCONTO in the same way as the
                ' property table.
                sSQL = "CREATE TABLE NOMI_MODELLI_SCONTI (IDMODELLO NUMBER NOT NULL, DESCR VARCHAR2(50) NOT NULL, IDSTATO_RIGA NUMBER DEFAULT 0 NOT NULL, DATA_INS DATE DEFAULT SYSDATE NOT NULL, DATA_AGG DATE DEFAULT SYSDATE NOT NULL, IDSCONTO NUMBER NOT NULL)"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs4.Close()

            sSQL = "select "
            sSQL = sSQL & " trigger_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_triggers "
            sSQL = sSQL & " where "
            sSQL = sSQL & " trigger_name = 'TRG_INS_NOMIMOD_SCONTI'"
            Dim oRs22 As IRecordSet
            oRs22 = oConnection.ExecuteQuery(sSQL)
            If oRs22.EOF Then
                sSQL = ""
                sSQL = sSQL & " CREATE OR REPLACE TRIGGER TRG_INS_NOMIMOD_SCONTI"
                sSQL = sSQL & " BEFORE INSERT ON NOMI_MODELLI_SCONTI"
                sSQL = sSQL & " FOR EACH ROW"
                sSQL = sSQL & " DECLARE"
                sSQL = sSQL & " 	iCounter NOMI_MODELLI_SCONTI.IDMODELLO%TYPE;"
                sSQL = sSQL & " BEGIN"
                sSQL = sSQL & " 	IF INSERTING THEN"
                sSQL = sSQL & " 		IF :new.IDMODELLO IS NULL THEN"
                sSQL = sSQL & " 		    SELECT SEQ_IDMODSCONTO.NEXTVAL INTO iCounter FROM DUAL;"
                sSQL = sSQL & " 		    :new.IDMODELLO := icounter;"
                sSQL = sSQL & " 	    END IF;"
                sSQL = sSQL & " 	END IF;"
                sSQL = sSQL & " END;"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs22.Close()

            sSQL = "select "
            sSQL = sSQL & " table_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_tables "
            sSQL = sSQL & " where "
            sSQL = sSQL & " table_name = 'MODELLI_SCONTI'"
            Dim oRs7 As IRecordSet
            oRs7 = oConnection.ExecuteQuery(sSQL)
            If oRs7.EOF Then
                ' Links models to properties. The composite key allows each property at most once
                ' per model. ORDINE and OBBLIGATORIO default to 0 when an insert omits them.
                sSQL = "CREATE TABLE MODELLI_SCONTI (IDMODELLO NUMBER NOT NULL, ORDINE NUMBER DEFAULT 0 NOT NULL, IDPROPRIETA NUMBER NOT NULL, OBBLIGATORIO NUMBER DEFAULT 0 NOT NULL, PRIMARY KEY(IDMODELLO, IDPROPRIETA))"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs7.Close()

            sSQL = "select "
            sSQL = sSQL & " table_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_tables "
            sSQL = sSQL & " where "
            sSQL = sSQL & " table_name = 'INFO_SCONTI_DOC'"
            Dim oRs10 As IRecordSet
            oRs10 = oConnection.ExecuteQuery(sSQL)
            If oRs10.EOF Then
                ' Holds one value per document, discount, model and property, as fixed by the
                ' four-column key. VALORE is text of up to 500 characters and may be NULL.
                sSQL = "CREATE TABLE INFO_SCONTI_DOC (IDDOC NUMBER NOT NULL, IDSCONTO NUMBER NOT NULL, IDMODELLO NUMBER NOT NULL, IDPROPRIETA NUMBER NOT NULL, VALORE VARCHAR2(500), PRIMARY KEY (IDDOC, IDSCONTO, IDMODELLO, IDPROPRIETA))"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs10.Close()

            sSQL = "select "
            sSQL = sSQL & " table_name "
            sSQL = sSQL & " from "
            sSQL = sSQL & " user_tables "
            sSQL = sSQL & " where "
            sSQL = sSQL & " table_name = 'STORICO_INFO_SCONTI_DOC'"
            Dim oRs11 As IRecordSet
            oRs11 = oConnection.ExecuteQuery(sSQL)
            If oRs11.EOF Then
                ' Same columns and key as INFO_SCONTI_DOC, so rows can be copied across without
                ' mapping.
                sSQL = "CREATE TABLE STORICO_INFO_SCONTI_DOC (IDDOC NUMBER NOT NULL, IDSCONTO NUMBER NOT NULL, IDMODELLO NUMBER NOT NULL, IDPROPRIETA NUMBER NOT NULL, VALORE VARCHAR2(500), PRIMARY KEY (IDDOC, IDSCONTO, IDMODELLO, IDPROPRIETA))"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
            oRs11.Close()

            clsInfoScontoMODELLO.CreateView(oConnection)
        Catch ex As Exception
            ' Oracle commits each DDL statement on its own, so objects created before a failure
            ' stay in place when the exception propagates. A later call creates only what is still
            ' missing.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' For each listed table, makes sure a table named ATC_ plus that name exists and has every
    ''' column of the source. Only column names and types are copied, with a length for VARCHAR2
    ''' only. Keys, NOT NULL rules, defaults and NUMBER precision are not carried over.
    ''' </summary>
    Public Sub CreateTableANNULLI_TECNICI(ByVal oConnection As Priradex.Data.IConnection)
        Try
            ' Keys are the running count 0, 1, 2 and so on, and a SortedList enumerates in key
            ' order. The tables are therefore processed in the order added, PAGAMENTI first and
            ' DOCUMENTI last.
            Dim collDestTable As New SortedList
            collDestTable.Add(collDestTable.Count, "PAGAMENTI")
            collDestTable.Add(collDestTable.Count, "SCADENZE")
            collDestTable.Add(collDestTable.Count, "CARDS_DOCUMENTI")
            collDestTable.Add(collDestTable.Count, "ARTICOLI_PROTETTI_VENDITE")
            collDestTable.Add(collDestTable.Count, "NOTE_VENDITE")
            collDestTable.Add(collDestTable.Count, "RIF_DOCUMENTI")
            collDestTable.Add(collDestTable.Count, "NOTE_DOCUMENTI")
            collDestTable.Add(collDestTable.Count, "VENDITORI_VENDITE")
            collDestTable.Add(collDestTable.Count, "VENDITE")
            collDestTable.Add(collDestTable.Count, "DOCUMENTI")

            Dim sSQL As String
            Dim oRs5 As IRecordSet, oRs6 As IRecordSet
            Dim enumerator As System.Collections.IDictionaryEnumerator
            enumerator = collDestTable.GetEnumerator
            While enumerator.MoveNext
                Dim oItem As System.Collections.DictionaryEntry = enumerator.Current
                Dim destTableName As String = oItem.Value.ToString

                Dim DestCol As String = ""
                Dim sColumns As String = ""
                ' Esiste o no la tabella?
                sSQL = "select table_name from user_tables where table_name = :pTABLE_NAME"
                ' The mirror name is built in uppercase, for example ATC_PAGAMENTI, to match how
                ' the dictionary stores it.
                oRs6 = oConnection.ExecuteQuery(sSQL, New clsParameters(":pTABLE_NAME", "ATC_" & destTableName))
                Dim bExistTable As Boolean = Not oRs6.EOF
                oRs6.Close()
                Dim strColumns As String = ""
                If Not bExistTable Then
                    ' Non Esiste!!! Allora me la devo creare!!! 
                    ' Devo creare l'array con i nomi e i tipi delle colonne della tabella
                    sSQL = "select column_name, data_type, data_length" & _
                    " from user_tab_columns" & _
                    " where" & _
                    " table_name = :pTABLE_NAME" & _
                    " order by column_id"
                    oRs5 = oConnection.ExecuteQuery(sSQL, New clsParameters(":pTABLE_NAME", destTableName))

                    While Not oRs5.EOF
                        DestCol = oRs5.Fields("column_name").Value.ToString
                        ' The separator is added only once the list is non-empty. For a source
                        ' with ID NUMBER and then DESCR VARCHAR2 of length 50, the list becomes
                        ' "ID NUMBER" and then "ID NUMBER, DESCR VARCHAR2(50)". Columns follow
                        ' column_id order.
                        strColumns = strColumns & IIf(strColumns.Trim = "", "", ", ") & DestCol

                        If oRs5.Fields("data_type").Value.ToString = "VARCHAR2" Then
                            strColumns = strColumns & " " & oRs5.Fields("data_type").Value.ToString.Trim & "(" & oRs5.Fields("data_length").Value.ToString.Trim & ")"
                        Else
                            strColumns = strColumns & " " & oRs5.Fields("data_type").Value.ToString
                        End If

                        oRs5.MoveNext()
                    End While
                    oRs5.Close()

                    ' If the source table is absent, strColumns stays empty and this CREATE fails,
                    ' which ends the loop and goes on to the caller.
                    sSQL = "create table " & "ATC_" & destTableName & "(" & strColumns & ")"
                    oConnection.ExecuteNonQuery(sSQL, False)
                Else
                    ' Esiste!!! Allora controllo che tutte le colonne originali siano presenti nel mirror...
                    ' Devo creare l'array con i nomi e i tipi delle colonne della tabella
                    sSQL = "select column_name, data_type, data_length" & _
                    " from user_tab_columns" & _
                    " where" & _
                    " table_name = :pTABLE_NAME" & _
                    " order by column_id"
                    oRs5 = oConnection.ExecuteQuery(sSQL, New clsParameters(":pTABLE_NAME", destTableName))

                    ' The sync only adds columns. Columns dropped from the source, or whose type
                    ' or length changed, are left in the mirror as they are.
                    While Not oRs5.EOF
                        DestCol = oRs5.Fields("column_name").Value.ToString
                        Dim oPars As New clsParameters
                        oPars.Add(":pTABLE_NAME", "ATC_" & destTableName)
                        oPars.Add(":pCOLUMN_NAME", DestCol)
                        ' Runs one dictionary lookup per source column to see whether the mirror
                        ' already has a column of that name.
                        oRs6 = oConnection.ExecuteQuery("select column_name from user_tab_columns where table_name = :pTABLE_NAME AND COLUMN_NAME = :pCOLUMN_NAME", oPars)
                        If oRs6.EOF Then
                            ' Allora devo aggiungere il campo
                            sSQL = "alter table " & "ATC_" & destTableName & " ADD (" & DestCol
                            If oRs5.Fields("data_type").Value.ToString = "VARCHAR2" Then
                                sSQL = sSQL & " " & oRs5.Fields("data_type").Value.ToString.Trim & "(" & oRs5.Fields("data_length").Value.ToString.Trim & ")"
                            Else
                                sSQL = sSQL & " " & oRs5.Fields("data_type").Value.ToString
                            End If
                            sSQL = sSQL & ")"

                            oConnection.ExecuteNonQuery(sSQL, False)
                        End If
                        oRs6.Close()

                        oRs5.MoveNext()
                    End While
                    oRs5.Close()
                End If
            End While
        Catch ex As Exception
            ' Mirrors handled before the failing table keep their changes, and the tables after it
            ' in the list are not processed.
            Throw
        End Try
    End Sub
End Module
