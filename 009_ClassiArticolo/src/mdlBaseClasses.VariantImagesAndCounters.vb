' Brings the database schema up to date for article images, per-workstation fiscal memory and
' article code counters. Each step queries the data dictionary and creates a table, index,
' trigger, function or column only when it is missing, so a rerun skips objects already built.
' CheckCreateImmaginiVarianti creates IMMAGINI_VARIANTI and fills it once with thumbnails made
' from existing article images. It then re-encodes article and category images as JPEG on every
' call. CheckCreateCodArtContatori installs a counter table and function and uses them to give
' each existing article a CODICE.
Imports ClassiArticolo.ClassiArticoli

Imports Priradex.Data
Imports ClassiInterfaccia
Imports Priradex.Xml



Partial Public Module mdlBaseClasses

#Region "Database"

#Region "Versione Database"
'31/07/2012
    Private Sub CheckCreateImmaginiVarianti(ByVal oConnection As IConnection)

        ' Checks for IMMAGINI_VARIANTI in user_tables, the current schema's table list. No row
        ' means the table is missing.
        Dim cSQL As String = ""
        Dim orec As IRecordSet = Nothing

        cSQL = "select "
        cSQL = cSQL & " table_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_tables "
        cSQL = cSQL & " where "
        cSQL = cSQL & " table_name = 'IMMAGINI_VARIANTI'"

        orec = oConnection.ExecuteQuery(cSQL)
        ' The thumbnail backfill runs only on the pass that creates the table, so later calls
        ' never repopulate IMMAGINI_VARIANTI from IMMAGINI_ARTICOLO.
        If orec.EOF = True Then
            cSQL = " CREATE TABLE IMMAGINI_VARIANTI"
            cSQL = cSQL & " ("
            cSQL = cSQL & "  IDARTICOLO NUMBER NOT NULL,"
            cSQL = cSQL & "  IMAGE BLOB,"
            cSQL = cSQL & "  PRIMARY KEY (IDARTICOLO)"
            cSQL = cSQL & " )"
            oConnection.ExecuteNonQuery(cSQL, False)

            ' NVL takes IMMAGINE_LARGE when present and falls back to IMMAGINE_SMALL. An article
            ' with both columns null yields a null IMAGE and is skipped at the IsNull test.
            cSQL = "select IDARTICOLO, NVL(IMMAGINE_LARGE, IMMAGINE_SMALL) AS IMAGE from IMMAGINI_ARTICOLO"
            orec = oConnection.ExecuteQuery(cSQL)
            While Not orec.EOF
                If orec.Fields("image").IsNull = False Then
                    ' Any failure on one row, such as bytes that are not a readable image, is
                    ' swallowed. MoveNext sits outside the Try, so the loop still advances to the
                    ' next article.
                    Try
                        Dim idarticolo As Long = CLng(orec.Fields("idarticolo").Value)
                        Dim bImg() As Byte = orec.Fields("image").Value
                        Dim oMem As New System.IO.MemoryStream(bImg)
                        Dim oImg As System.Drawing.Image = System.Drawing.Image.FromStream(oMem)

                        ' Asks for a 128x128 JPEG built from the loaded image. A row is written
                        ' only when a stream comes back.
                        Dim oMemVariante As System.IO.MemoryStream = clsArticolo.GetStreamSmallImageVariante(oMem, oImg, New System.Drawing.Size(128, 128), System.Drawing.Imaging.ImageFormat.Jpeg)
                        If Not oMemVariante Is Nothing Then
                            ' The row is inserted with a NULL image first, so the row named by the
                            ' WHERE condition passed to SaveStream exists before the BLOB is
                            ' written.
                            cSQL = "insert into IMMAGINI_VARIANTI (IDARTICOLO, IMAGE) values (:pIDARTICOLO, NULL)"
                            oConnection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", idarticolo), False)

                            cSQL = "IDARTICOLO = " & idarticolo.ToString
                            oConnection.SaveStream("IMMAGINI_VARIANTI", "IMAGE", cSQL, oMemVariante)
                            oMemVariante.Dispose()
                        End If
                        oImg.Dispose()
                        oMem.Dispose()

                    Catch ex As Exception

                    End Try
                End If
                orec.MoveNext()
            End While
            orec.Close()
        End If
        ' Closes whichever recordset orec last held: the existence check, or the backfill query
        ' after the table was created.
        orec.Close()

        '''''''''''''''''''''''''''''''''''''
        '' AGGIORNAMENTO IMMAGINI_ARTICOLO '' RIDUCE DIMENSIONE
        '''''''''''''''''''''''''''''''''''''
        ' Non si riesce a fare la compress jpeg del blob
        'al momento all'interno dell'oracle
        cSQL = "select IDARTICOLO, IMMAGINE_SMALL from IMMAGINI_ARTICOLO"
        orec = oConnection.ExecuteQuery(cSQL)
        While Not orec.EOF

            Try
                If orec.Fields("IMMAGINE_SMALL").IsNull = False Then
                    Dim idarticolo As Long = CLng(orec.Fields("idarticolo").Value)
                    Dim bImg() As Byte = orec.Fields("IMMAGINE_SMALL").Value
                    Dim oMem As New System.IO.MemoryStream(bImg)
                    Dim oImg As System.Drawing.Image = System.Drawing.Image.FromStream(oMem)
                    Dim oMemNew As New System.IO.MemoryStream
                    oImg.Save(oMemNew, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ' The new bytes replace the stored ones only when they are shorter. For
                    ' example, a 40,000-byte image that re-encodes to 12,000 bytes is replaced.
                    ' One that grows to 45,000 is left as it was.
                    If oMemNew.Length < oMem.Length Then
                        oConnection.SaveStream("immagini_articolo", "immagine_small", "idarticolo = " & idarticolo.ToString, oMemNew)
                    End If
                    oImg.Dispose()
                    oMemNew.Dispose()
                    oMem.Dispose()
                End If
            Catch ex As Exception

            End Try

            orec.MoveNext()
        End While
        orec.Close()
        '''''''''''''''''''''''''''''''''''''
        '' AGGIORNAMENTO IMMAGINI_ARTICOLO '' RIDUCE DIMENSIONE
        '''''''''''''''''''''''''''''''''''''

        '''''''''''''''''''''''''''''''''''''
        '' AGGIORNAMENTO IMMAGINI categorie '' RIDUCE DIMENSIONE
        '''''''''''''''''''''''''''''''''''''
        cSQL = "select IDCATEGORIA, IMMAGINE from IMMAGINE_CATEGORIA_ARTICOLI"
        orec = oConnection.ExecuteQuery(cSQL)
        While Not orec.EOF

            Try
                If orec.Fields("IMMAGINE").IsNull = False Then
                    Dim idcategoria As Long = CLng(orec.Fields("IDCATEGORIA").Value)
                    Dim bImg() As Byte = orec.Fields("IMMAGINE").Value
                    Dim oMem As New System.IO.MemoryStream(bImg)
                    Dim oImg As System.Drawing.Image = System.Drawing.Image.FromStream(oMem)
                    Dim oMemNew As New System.IO.MemoryStream
                    oImg.Save(oMemNew, System.Drawing.Imaging.ImageFormat.Jpeg)
                    If oMemNew.Length < oMem.Length Then
                        oConnection.SaveStream("IMMAGINE_CATEGORIA_ARTICOLI", "IMMAGINE", "IDCATEGORIA = " & idcategoria.ToString, oMemNew)
                    End If
                    oImg.Dispose()
                    oMemNew.Dispose()
                    oMem.Dispose()
                End If
            Catch ex As Exception

            End Try

            orec.MoveNext()
        End While
        orec.Close()
        '''''''''''''''''''''''''''''''''''''
        '' AGGIORNAMENTO IMMAGINI categorie '' RIDUCE DIMENSIONE
        '''''''''''''''''''''''''''''''''''''

    End Sub

    '05/08/2019
    Private Sub CheckCreateMemoriaFiscalePostazioni(ByVal oConnection As IConnection)
        Dim cSQL As String = ""

        '' TABELLA PER LE DATE DEI FILTRO DI RIEPILOGO FISCALE
        cSQL = "select "
        cSQL = cSQL & " table_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_tables "
        cSQL = cSQL & " where "
        cSQL = cSQL & " table_name = 'MEMORIA_FISCALE_POSTAZIONE'"

        ' The table has no primary key. Uniqueness of one row per workstation and day comes from
        ' the unique index created next.
        Dim oRec As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRec.EOF = True Then
            cSQL = " CREATE TABLE MEMORIA_FISCALE_POSTAZIONE"
            cSQL = cSQL & " ("
            cSQL = cSQL & "  IDPOSTAZIONE NUMBER NOT NULL,"
            cSQL = cSQL & "  GIORNO DATE NOT NULL,"
            cSQL = cSQL & "  STATO NUMBER DEFAULT 0 NOT NULL,"
            cSQL = cSQL & "  LOG BLOB"
            cSQL = cSQL & " )"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRec.Close()

        cSQL = "select "
        cSQL = cSQL & " index_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_indexes "
        cSQL = cSQL & " where "
        cSQL = cSQL & " index_name = 'IDX_MEMFISC_POSTAZIONE1'"

        ' Each index is checked on its own, so a schema where the table exists but an index is
        ' missing still gets completed.
        Dim oRecIdx As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecIdx.EOF = True Then
            cSQL = ""
            cSQL = "CREATE UNIQUE INDEX IDX_MEMFISC_POSTAZIONE1 ON MEMORIA_FISCALE_POSTAZIONE (IDPOSTAZIONE, GIORNO)"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecIdx.Close()

        cSQL = "select "
        cSQL = cSQL & " index_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_indexes "
        cSQL = cSQL & " where "
        cSQL = cSQL & " index_name = 'IDX_MEMFISC_POSTAZIONE2'"

        Dim oRecIdx2 As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecIdx2.EOF = True Then
            cSQL = ""
            ' Non-unique index on workstation and STATO, matching lookups that filter by both.
            cSQL = "CREATE INDEX IDX_MEMFISC_POSTAZIONE2 ON MEMORIA_FISCALE_POSTAZIONE (IDPOSTAZIONE, STATO)"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecIdx2.Close()

    End Sub

    '05/08/2019
    Private Sub CheckCreateCodArtContatori(ByVal oConnection As IConnection)
        Dim cSQL As String = ""

        cSQL = "select "
        cSQL = cSQL & " table_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_tables "
        cSQL = cSQL & " where "
        cSQL = cSQL & " table_name = 'CODART_CONTATORI'"

        ' One row per counter. LUNGHEZZA is the digit width of the generated number, default 10.
        ' CONTATORE starts at 0, so the first code issued carries 1.
        Dim oRec As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRec.EOF = True Then
            cSQL = " CREATE TABLE CODART_CONTATORI"
            cSQL = cSQL & " ("
            cSQL = cSQL & "  CODICE    VARCHAR2(30) NOT NULL,"
            cSQL = cSQL & "  DESCR     VARCHAR2(30) NOT NULL,"
            cSQL = cSQL & "  LUNGHEZZA NUMBER DEFAULT 10 NOT NULL,"
            cSQL = cSQL & "  CONTATORE NUMBER DEFAULT 0 NOT NULL,"
            cSQL = cSQL & "  DATA_INS  DATE DEFAULT SYSDATE NOT NULL,"
            cSQL = cSQL & "  DATA_AGG  DATE DEFAULT SYSDATE NOT NULL"
            cSQL = cSQL & " )"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRec.Close()

        cSQL = "select "
        cSQL = cSQL & " index_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_indexes "
        cSQL = cSQL & " where "
        cSQL = cSQL & " index_name = 'IDX_CODART_CONT1'"

        Dim oRecIdx As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecIdx.EOF = True Then
            cSQL = ""
            ' A unique CODICE lets the counter function's UPDATE match at most one row.
            cSQL = "CREATE UNIQUE INDEX IDX_CODART_CONT1 ON CODART_CONTATORI (CODICE)"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecIdx.Close()

        cSQL = "select "
        cSQL = cSQL & " trigger_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_triggers "
        cSQL = cSQL & " where "
        cSQL = cSQL & " trigger_name = 'TRG_INS_CODART_CONTATORI'"

        Dim oRecTrg As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecTrg.EOF = True Then
            cSQL = ""
            ' On insert the trigger overwrites both dates with sysdate, whatever values the
            ' statement supplied. On update it refreshes DATA_AGG.
            cSQL &= " CREATE OR REPLACE TRIGGER TRG_INS_CODART_CONTATORI"
            cSQL &= " BEFORE INSERT OR UPDATE ON CODART_CONTATORI"
            cSQL &= " FOR EACH ROW"
            cSQL &= " DECLARE"
            cSQL &= " BEGIN"
            cSQL &= " " & vbTab & "IF INSERTING THEN"
            cSQL &= " " & vbTab & vbTab & ":new.DATA_INS := sysdate;"
            cSQL &= " " & vbTab & vbTab & ":new.DATA_AGG := sysdate;"
            cSQL &= " " & vbTab & "END IF;"
            cSQL &= " " & vbTab & "IF UPDATING THEN"
            cSQL &= " " & vbTab & vbTab & ":new.DATA_AGG := sysdate;"
            cSQL &= " " & vbTab & "END IF;"
            cSQL &= " END;"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecTrg.Close()


        ' Standalone functions appear in user_procedures under their own name in object_name.
        cSQL = "select "
        cSQL = cSQL & " object_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_procedures "
        cSQL = cSQL & " where "
        cSQL = cSQL & " object_name = 'F_GET_CODART_CONTATORE'"

        Dim oRecFun As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecFun.EOF = True Then
            cSQL = ""
            cSQL &= " CREATE OR REPLACE function F_GET_CODART_CONTATORE(cCodice VARCHAR2) return VARCHAR2"
            cSQL &= " is"
            cSQL &= "  cRet VARCHAR2(30);"
            cSQL &= "  begin"
            ' Increments the counter and returns the code prefix followed by the zero-padded new
            ' value in one statement. Example: CODICE '0', LUNGHEZZA 10, CONTATORE 0 becomes 1.
            ' RPAD gives a mask of ten zeros, TO_CHAR yields '0000000001' after TRIM, and the
            ' result is '00000000001'. An unknown code updates no row and returns null.
            cSQL &= "   update CODART_CONTATORI set CONTATORE = CONTATORE + 1 where CODICE = cCodice returning TRIM(CODICE)||TRIM(TO_CHAR(CONTATORE,TRIM(RPAD('0',LUNGHEZZA,'0')))) into cRet;"
            cSQL &= "   return(cRet);"
            cSQL &= "  end;"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecFun.Close()

        cSQL = "select "
        cSQL = cSQL & " column_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_tab_columns "
        cSQL = cSQL & " where "
        cSQL = cSQL & " table_name = 'ARTICOLI'"
        cSQL = cSQL & " and"
        cSQL = cSQL & " column_name = 'CODICE'"

        Dim oRecCol As IRecordSet = oConnection.ExecuteQuery(cSQL)
        ' Runs only while ARTICOLI lacks CODICE, so existing articles are numbered once, when the
        ' column is added.
        If oRecCol.EOF = True Then
            cSQL = "alter table ARTICOLI add(CODICE VARCHAR2(30))"
            oConnection.ExecuteNonQuery(cSQL, False)

            ' The '0' counter row must exist before the UPDATE below. Otherwise the function
            ' updates nothing and every CODICE stays null.
            cSQL = "insert into CODART_CONTATORI (CODICE,DESCR,LUNGHEZZA) values ('0','CODICE GENERICO',10)"
            oConnection.ExecuteNonQuery(cSQL, False)

            oConnection.ExecuteNonQuery("commit", False)

            ' Each article with a null CODICE calls the function once, so each gets the next
            ' counter value. The order follows whatever order the UPDATE visits rows.
            cSQL = "update ARTICOLI set CODICE = F_GET_CODART_CONTATORE('0') where CODICE is null"
            oConnection.ExecuteNonQuery(cSQL, False)

            oConnection.ExecuteNonQuery("commit", False)

            ' Non-unique index, so articles can share a CODICE.
            cSQL = "CREATE INDEX IDX_COD_ARTICOLO ON ARTICOLI (CODICE)"
            oConnection.ExecuteNonQuery(cSQL, False)

        End If
        oRecCol.Close()

        cSQL = "select "
        cSQL = cSQL & " column_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_tab_columns "
        cSQL = cSQL & " where "
        cSQL = cSQL & " table_name = 'ARTICOLI'"
        cSQL = cSQL & " and"
        cSQL = cSQL & " column_name = 'QTA_CONFEZIONE'"

        Dim oRecCol2 As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRecCol2.EOF = True Then
            ' NOT NULL with DEFAULT 0 means existing articles receive 0 when the column is added.
            cSQL = "alter table ARTICOLI add(QTA_CONFEZIONE NUMBER DEFAULT 0 NOT NULL)"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecCol2.Close()

        cSQL = "select "
        cSQL = cSQL & " index_name "
        cSQL = cSQL & " from "
        cSQL = cSQL & " user_indexes "
        cSQL = cSQL & " where "
        cSQL = cSQL & " index_name = 'IDX_ART_STATOGIACVEN'"

        Dim oRecIdxArt As IRecordSet = oConnection.ExecuteQuery(cSQL)
        ' Composite index on state, stock type and saleable flag, for queries that filter articles
        ' by those three columns.
        If oRecIdxArt.EOF = True Then
            cSQL = "create index IDX_ART_STATOGIACVEN"
            cSQL &= " on "
            cSQL &= " ARTICOLI (IDSTATO, IDTIPO_GIACENZA, VENDIBILE)"
            oConnection.ExecuteNonQuery(cSQL, False)
        End If
        oRecIdxArt.Close()

    End Sub

#End Region

#End Region
   
End Module
