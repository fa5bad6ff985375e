' Brings an Oracle schema up to date and moves old per-workstation printer settings into mapping
' tables; it also turns reflector status codes into Italian text and provides a tree view whose
' nodes carry numeric ids. The two private routines look up the connected user's data dictionary
' (user_tables, user_tab_columns, user_triggers) before each CREATE or ALTER, so a rerun leaves
' objects that already exist alone. ImpostaStampantiPostazioni must run after the tables it
' references exist. It first creates the mapping tables and their timestamp triggers, then copies
' each workstation's printer properties into those tables. clsTreeViewNodes searches recursively
' through clsNodeTreeViewItem children by IdNode, and each node can hold an article or a category.
Imports Priradex.Data
Imports System

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Creates the location-type layout tables and the location-type article table when they are
    ''' missing, and adds the opacity and small-image columns to older schemas. Each step first
    ''' reads the Oracle dictionary and runs DDL only when the query returns no rows. Running it
    ''' again on an up-to-date schema therefore executes only SELECTs.
    ''' </summary>
    Private Sub CheckTableLayoutTipoUbicazione(ByVal oConnection As IConnection)
        Dim sSQL As String = ""
        Dim oRs As IRecordSet = Nothing
        ' The table name is written in upper case because Oracle stores unquoted identifiers that
        ' way in user_tables; a lower-case literal would never match and the CREATE would run
        ' every time.
        sSQL = "select table_name from user_tables where table_name = 'TIPO_UBICAZIONE_LAYOUT'"
        oRs = oConnection.ExecuteQuery(sSQL)
        'Controllo delle tabelle
        If oRs.EOF = True Then
            'creo la tabella
            sSQL = "create table TIPO_UBICAZIONE_LAYOUT"
            sSQL = sSQL & " ("
            ' One row of display settings per location type: colours, border and font for the box
            ' itself, followed by a separate group of visibility, colours, font, alignment and
            ' extent settings for each of the name, seat, time and state captions.
            sSQL = sSQL & " IDTIPO_UBICAZIONE number not null,"
            sSQL = sSQL & " BACKCOLOR number,"
            sSQL = sSQL & " FORECOLOR number,"
            sSQL = sSQL & " BORDER_SIZE number,"
            sSQL = sSQL & " BORDER_COLOR number,"
            sSQL = sSQL & " BORDER_COLOR_SELECTED number,"
            sSQL = sSQL & " FONT_NAME varchar2(50),"
            sSQL = sSQL & " FONT_SIZE number,"
            ' The font and visibility flags are declared as single-digit numbers, so callers must
            ' write small integer values here rather than text.
            sSQL = sSQL & " FONT_BOLD number(1),"
            sSQL = sSQL & " FONT_ITALIC number(1),"
            sSQL = sSQL & " FONT_UNDERLINE number(1),"
            sSQL = sSQL & " NAME_VISIBLE number(1),"
            sSQL = sSQL & " NAME_BACKCOLOR number,"
            sSQL = sSQL & " NAME_FORECOLOR number,"
            sSQL = sSQL & " NAME_FONT_NAME varchar2(50),"
            sSQL = sSQL & " NAME_FONT_SIZE number,"
            sSQL = sSQL & " NAME_FONT_BOLD number(1),"
            sSQL = sSQL & " NAME_FONT_ITALIC number(1),"
            sSQL = sSQL & " NAME_FONT_UNDERLINE number(1),"
            sSQL = sSQL & " NAME_ALIGN number,"
            sSQL = sSQL & " NAME_EXTEND number,"
            sSQL = sSQL & " SEAT_VISIBLE number(1),"
            sSQL = sSQL & " SEAT_BACKCOLOR number,"
            sSQL = sSQL & " SEAT_FORECOLOR number,"
            sSQL = sSQL & " SEAT_FONT_NAME varchar2(50),"
            sSQL = sSQL & " SEAT_FONT_SIZE number,"
            sSQL = sSQL & " SEAT_FONT_BOLD number(1),"
            sSQL = sSQL & " SEAT_FONT_ITALIC number(1),"
            sSQL = sSQL & " SEAT_FONT_UNDERLINE number(1),"
            sSQL = sSQL & " SEAT_ALIGN number,"
            sSQL = sSQL & " SEAT_EXTEND number,"
            sSQL = sSQL & " TIME_VISIBLE number(1),"
            sSQL = sSQL & " TIME_BACKCOLOR number,"
            sSQL = sSQL & " TIME_FORECOLOR number,"
            sSQL = sSQL & " TIME_FONT_NAME varchar2(50),"
            sSQL = sSQL & " TIME_FONT_SIZE number,"
            sSQL = sSQL & " TIME_FONT_BOLD number(1),"
            sSQL = sSQL & " TIME_FONT_ITALIC number(1),"
            sSQL = sSQL & " TIME_FONT_UNDERLINE number(1),"
            sSQL = sSQL & " TIME_ALIGN number,"
            sSQL = sSQL & " TIME_EXTEND number,"
            sSQL = sSQL & " STATE_VISIBLE number(1),"
            sSQL = sSQL & " STATE_BACKCOLOR number,"
            sSQL = sSQL & " STATE_FORECOLOR number,"
            sSQL = sSQL & " STATE_FONT_NAME varchar2(50),"
            sSQL = sSQL & " STATE_FONT_SIZE number,"
            sSQL = sSQL & " STATE_FONT_BOLD number(1),"
            sSQL = sSQL & " STATE_FONT_ITALIC number(1),"
            sSQL = sSQL & " STATE_FONT_UNDERLINE number(1),"
            sSQL = sSQL & " STATE_ALIGN number,"
            sSQL = sSQL & " STATE_EXTEND number,"
            ' The four opacity columns are already part of a fresh CREATE and default to 100, so a
            ' new install ends up with the same shape that the ALTER branch below gives an older
            ' table.
            sSQL = sSQL & " NAME_OPACITY number DEFAULT 100,"
            sSQL = sSQL & " TIME_OPACITY number DEFAULT 100,"
            sSQL = sSQL & " SEAT_OPACITY number DEFAULT 100,"
            sSQL = sSQL & " STATE_OPACITY number DEFAULT 100,"
            ' Keyed on the location type alone, so each type has at most one layout row.
            sSQL = sSQL & " primary key(IDTIPO_UBICAZIONE)"
            sSQL = sSQL & " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        Else
            ' The record set from the table check is closed before it is replaced by the column
            ' query.
            oRs.Close()
            ' NAME_OPACITY is the only column checked. If it exists, all four opacity columns are
            ' taken to exist and no ALTER runs.
            sSQL = "select column_name from user_tab_columns where table_name = 'TIPO_UBICAZIONE_LAYOUT' and column_name = 'NAME_OPACITY'"
            oRs = oConnection.ExecuteQuery(sSQL)
            If oRs.EOF = True Then
                sSQL = "alter table TIPO_UBICAZIONE_LAYOUT "
                sSQL = sSQL & " add"
                sSQL = sSQL & " ("
                sSQL = sSQL & " NAME_OPACITY number DEFAULT 100,"
                sSQL = sSQL & " TIME_OPACITY number DEFAULT 100,"
                sSQL = sSQL & " SEAT_OPACITY number DEFAULT 100,"
                sSQL = sSQL & " STATE_OPACITY number DEFAULT 100"
                sSQL = sSQL & " )"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If
        End If
        ' Both branches reach this point with an open record set, either the table check or the
        ' column check, so a single Close covers them.
        oRs.Close()
        ' Second table: layout overrides per state of a location type, with the same visual fields
        ' as the base layout but a single caption group.
        sSQL = "select table_name from user_tables where table_name = 'TIPO_UBICAZIONE_LAYOUT_STATI'"
        oRs = oConnection.ExecuteQuery(sSQL)
        'Controllo delle tabelle
        If oRs.EOF = True Then
            'creo la tabella
            sSQL = "create table TIPO_UBICAZIONE_LAYOUT_STATI"
            sSQL = sSQL & " ("
            sSQL = sSQL & " IDTIPO_UBICAZIONE number not null,"
            sSQL = sSQL & " IDSTATO number not null,"
            sSQL = sSQL & " VISIBLE number(1),"
            sSQL = sSQL & " BACKCOLOR number,"
            sSQL = sSQL & " FORECOLOR number,"
            sSQL = sSQL & " BORDER_SIZE number,"
            sSQL = sSQL & " BORDER_COLOR number,"
            sSQL = sSQL & " BORDER_COLOR_SELECTED number,"
            sSQL = sSQL & " FONT_NAME varchar2(50),"
            sSQL = sSQL & " FONT_SIZE number,"
            sSQL = sSQL & " FONT_BOLD number(1),"
            sSQL = sSQL & " FONT_ITALIC number(1),"
            sSQL = sSQL & " FONT_UNDERLINE number(1),"
            sSQL = sSQL & " ALIGN number,"
            sSQL = sSQL & " EXTEND number,"
            sSQL = sSQL & " OPACITY number,"
            ' The composite key allows one override per state and location type; for example, type
            ' 3 can have rows for states 1 and 2, but not two rows for state 1.
            sSQL = sSQL & " primary key(IDTIPO_UBICAZIONE,IDSTATO)"
            sSQL = sSQL & " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        Else
            oRs.Close()
            ' OPACITY is the marker column for older copies of the state table; the ALTER adds it
            ' with DEFAULT 100 so existing rows get a value.
            sSQL = "select column_name from user_tab_columns where table_name = 'TIPO_UBICAZIONE_LAYOUT_STATI' and column_name = 'OPACITY'"
            oRs = oConnection.ExecuteQuery(sSQL)
            If oRs.EOF = True Then
                sSQL = "alter table TIPO_UBICAZIONE_LAYOUT_STATI "
                sSQL = sSQL & " add"
                sSQL = sSQL & " ("
                sSQL = sSQL & " OPACITY number DEFAULT 100"
                sSQL = sSQL & " )"
                oConnection.ExecuteNonQuery(sSQL, False)
            End If

        End If
        oRs.Close()

        ' Only the column is checked here: IMMAGINI_TIPO_UBICAZIONE is expected to exist already,
        ' because this method never creates it.
        sSQL = "select column_name from user_tab_columns where table_name = 'IMMAGINI_TIPO_UBICAZIONE' and column_name = 'ESTERNA_SMALL'"
        oRs = oConnection.ExecuteQuery(sSQL)
        If oRs.EOF Then
            sSQL = "alter table IMMAGINI_TIPO_UBICAZIONE "
            sSQL = sSQL & " add"
            sSQL = sSQL & " ("
            sSQL = sSQL & " ESTERNA_SMALL BLOB"
            sSQL = sSQL & " )"
            oConnection.ExecuteNonQuery(sSQL, False)
        End If


        ' The article table is checked last; it lists the articles linked to a location type
        ' together with a display order.
        sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TIPO_UBICAZIONE_ARTICOLI'"
        oRs = oConnection.ExecuteQuery(sSQL)
        If oRs.EOF Then
            'creo la tabella
            sSQL = "CREATE TABLE TIPO_UBICAZIONE_ARTICOLI"
            sSQL = sSQL & " ("
            sSQL = sSQL & " IDTIPO_UBICAZIONE NUMBER NOT NULL,"
            sSQL = sSQL & " ORDINE NUMBER NOT NULL,"
            sSQL = sSQL & " IDARTICOLO NUMBER NOT NULL,"
            ' ORDINE is not part of the key, so an article can appear only once per location type,
            ' but two articles can share the same ORDINE value.
            sSQL = sSQL & " PRIMARY KEY(IDTIPO_UBICAZIONE,IDARTICOLO)"
            sSQL = sSQL & " )"
            oConnection.ExecuteNonQuery(sSQL, False)

        End If
    End Sub
    ''' <summary>
    ''' Upgrades the printer schema, then moves each workstation's old printer properties from
    ''' postazioni_proprieta into postazioni_tipdoc_stampanti rows keyed by workstation, document
    ''' type and printer. The DDL runs in a fixed order. The columns come first, then the tables,
    ''' then the triggers that fill DATA_INS and DATA_AGG; only after that does the migration loop
    ''' insert rows that leave those NOT NULL columns out.
    ''' </summary>
    Private Sub ImpostaStampantiPostazioni(ByVal oConnection As IConnection)
        Dim sSql As String = ""
        Dim oRs As IRecordSet = Nothing
        Dim nPostazione As Long = 0
        Dim sNomeStampante As String = ""
        Dim sPortaStampante As String = ""
        Dim oRs1 As IRecordSet = Nothing
        Dim nIdPrint As Long = 0
        Dim nIdTipDoc As Long = 0
        Dim bInsertStampanteFallito As Boolean = False

        ' SERIAL_NUMBER and DATA_ULTIMA_VERIFICA are added to STAMPANTI only if missing, each
        ' found by its own user_tab_columns lookup.
        sSql = "select "
        sSql = sSql & " column_name "
        sSql = sSql & " from "
        sSql = sSql & " user_tab_columns "
        sSql = sSql & " where "
        sSql = sSql & " table_name = 'STAMPANTI'"
        sSql = sSql & " and"
        sSql = sSql & " column_name = 'SERIAL_NUMBER'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then
            sSql = "alter table STAMPANTI add(SERIAL_NUMBER VARCHAR2(100))"
            oConnection.ExecuteNonQuery(sSql, False)
        End If
        oRs.Close()

        sSql = "select "
        sSql = sSql & " column_name "
        sSql = sSql & " from "
        sSql = sSql & " user_tab_columns "
        sSql = sSql & " where "
        sSql = sSql & " table_name = 'STAMPANTI'"
        sSql = sSql & " and"
        sSql = sSql & " column_name = 'DATA_ULTIMA_VERIFICA'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then
            sSql = "alter table STAMPANTI add(DATA_ULTIMA_VERIFICA DATE)"
            oConnection.ExecuteNonQuery(sSql, False)
        End If
        oRs.Close()
        sSql = "select "
        sSql = sSql & " table_name "
        sSql = sSql & " from "
        sSql = sSql & " user_tables "
        sSql = sSql & " where "
        sSql = sSql & " table_name = 'POSTAZIONI_TIPDOC_STAMPANTI'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then

            ' Links a workstation and a document type to a printer. The foreign keys require
            ' POSTAZIONI, TIPO_DOCUMENTO and STAMPANTI to exist before this CREATE can succeed.
            sSql = "create table POSTAZIONI_TIPDOC_STAMPANTI"
            sSql = sSql & " ("
            sSql = sSql & " IDPOSTAZIONE NUMBER NOT NULL,"
            sSql = sSql & " IDTIP_DOC NUMBER NOT NULL,"
            sSql = sSql & " IDPRINT NUMBER NOT NULL,"
            sSql = sSql & " DATA_INS DATE NOT NULL,"
            sSql = sSql & " DATA_AGG DATE NOT NULL,"
            ' A workstation can have several printers for the same document type, since IDPRINT is
            ' part of the key; only the exact triple must be unique.
            sSql = sSql & " PRIMARY KEY(IDPOSTAZIONE,IDTIP_DOC,IDPRINT),"
            sSql = sSql & " FOREIGN KEY (IDPOSTAZIONE)"
            ' The foreign keys, like the existence checks in user_tables, name the connected
            ' user's own POSTAZIONI, TIPO_DOCUMENTO and STAMPANTI.
            sSql = sSql & " REFERENCES POSTAZIONI (IDPOSTAZIONE) ENABLE VALIDATE,"
            sSql = sSql & " FOREIGN KEY (IDTIP_DOC)"
            sSql = sSql & " REFERENCES TIPO_DOCUMENTO (IDTIP_DOC) ENABLE VALIDATE,"
            sSql = sSql & " FOREIGN KEY (IDPRINT)"
            sSql = sSql & " REFERENCES STAMPANTI (IDPRINT) ENABLE VALIDATE"
            sSql = sSql & " )"
            oConnection.ExecuteNonQuery(sSql, False)
        End If
        oRs.Close()
        sSql = "select "
        sSql = sSql & " table_name "
        sSql = sSql & " from "
        sSql = sSql & " user_tables "
        sSql = sSql & " where "
        sSql = sSql & " table_name = 'POSTAZIONI_TIPDOC_STAMPANTI_DF'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then

            ' The _DF table has the same mapping without a workstation column, keyed by document
            ' type and printer alone.
            sSql = "create table POSTAZIONI_TIPDOC_STAMPANTI_DF"
            sSql = sSql & " ("
            sSql = sSql & " IDTIP_DOC NUMBER NOT NULL,"
            sSql = sSql & " IDPRINT NUMBER NOT NULL,"
            sSql = sSql & " DATA_INS DATE NOT NULL,"
            sSql = sSql & " DATA_AGG DATE NOT NULL,"
            sSql = sSql & " PRIMARY KEY(IDTIP_DOC,IDPRINT),"
            sSql = sSql & " FOREIGN KEY (IDTIP_DOC)"
            sSql = sSql & " REFERENCES TIPO_DOCUMENTO (IDTIP_DOC) ENABLE VALIDATE,"
            sSql = sSql & " FOREIGN KEY (IDPRINT)"
            sSql = sSql & " REFERENCES STAMPANTI (IDPRINT) ENABLE VALIDATE"
            sSql = sSql & " )"
            oConnection.ExecuteNonQuery(sSql, False)

        End If
        oRs.Close()
        sSql = "select "
        sSql = sSql & " trigger_name "
        sSql = sSql & " from "
        sSql = sSql & " user_triggers "
        sSql = sSql & " where "
        sSql = sSql & " trigger_name = 'TRG_POSTAZTIPDOCSTAMPANTI'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then

            sSql = ""

            ' The trigger sets DATA_INS and DATA_AGG to SYSDATE on insert and refreshes DATA_AGG
            ' on update. Without it, the INSERTs in the loop below, which list only the three id
            ' columns, would fail the NOT NULL constraints on the date columns.
            sSql = sSql & " CREATE OR REPLACE TRIGGER TRG_POSTAZTIPDOCSTAMPANTI"
            sSql = sSql & " BEFORE INSERT OR UPDATE ON POSTAZIONI_TIPDOC_STAMPANTI"
            sSql = sSql & " FOR EACH ROW"
            sSql = sSql & " BEGIN"
            ' The tabs and leading spaces only lay out the PL/SQL text; the trigger body is still
            ' sent as a single statement.
            sSql = sSql & " " & vbTab & "IF INSERTING THEN"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_INS := SYSDATE;"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_AGG := SYSDATE;"
            sSql = sSql & " " & vbTab & "END IF;"
            sSql = sSql & " " & vbTab & "IF UPDATING THEN"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_AGG := SYSDATE;"
            sSql = sSql & " " & vbTab & "END IF;"
            sSql = sSql & " END;"
            oConnection.ExecuteNonQuery(sSql, False)
        End If
        oRs.Close()
        sSql = "select "
        sSql = sSql & " trigger_name "
        sSql = sSql & " from "
        sSql = sSql & " user_triggers "
        sSql = sSql & " where "
        sSql = sSql & " trigger_name = 'TRG_POSTAZTIPDOCSTAMPANTI_DF'"
        oRs = oConnection.ExecuteQuery(sSql)
        If oRs.EOF Then

            sSql = ""

            ' The same timestamp trigger for the _DF table, created only if user_triggers has no
            ' trigger with this name.
            sSql = sSql & " CREATE OR REPLACE TRIGGER TRG_POSTAZTIPDOCSTAMPANTI_DF"
            sSql = sSql & " BEFORE INSERT OR UPDATE ON POSTAZIONI_TIPDOC_STAMPANTI_DF"
            sSql = sSql & " FOR EACH ROW"
            sSql = sSql & " BEGIN"
            sSql = sSql & " " & vbTab & "IF INSERTING THEN"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_INS := SYSDATE;"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_AGG := SYSDATE;"
            sSql = sSql & " " & vbTab & "END IF;"
            sSql = sSql & " " & vbTab & "IF UPDATING THEN"
            sSql = sSql & " " & vbTab & vbTab & vbTab & ":new.DATA_AGG := SYSDATE;"
            sSql = sSql & " " & vbTab & "END IF;"
            sSql = sSql & " END;"
            oConnection.ExecuteNonQuery(sSql, False)
        End If
        oRs.Close()
        ' Any exception in the migration loop is caught by the empty handler at the end. The
        ' remaining workstations are then skipped without an error reaching the caller, and rows
        ' already inserted stay as they are.
        Try
            ' Workstations are read in id order. Each pass works through four property groups in
            ' turn and then deletes the properties it has migrated.
            sSql = "select idpostazione from postazioni order by idpostazione"
            oRs = oConnection.ExecuteQuery(sSql)
            While Not oRs.EOF
                nPostazione = CType(oRs.Fields("idpostazione").Value, Long)
                nIdPrint = 0
                ' First group: the receipt printer described by name and COM port. It is found or
                ' created in STAMPANTI and linked to DocumentoScontrinoNORMALE.
                nIdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
                bInsertStampanteFallito = False
                sSql = "select valore from postazioni_proprieta "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'NOME_STAMPANTE' "
                oRs1 = oConnection.ExecuteQuery(sSql)
                ' A missing, null or blank NOME_STAMPANTE skips the whole printer lookup, so
                ' nIdPrint stays 0 and no receipt mapping is written.
                If Not oRs1.EOF AndAlso Not oRs1.Fields("valore").IsNull AndAlso Not oRs1.Fields("valore").Value.ToString.Trim = "" Then
                    sNomeStampante = oRs1.Fields("valore").Value.ToString
                    oRs1.Close()
                    sSql = "select valore from postazioni_proprieta "
                    sSql = sSql & " where "
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and "
                    sSql = sSql & " proprieta = 'PORTA_STAMPANTE' "
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    ' A name with no usable port is treated as "printer not set": nothing is
                    ' created, but the delete step below still removes the name.
                    If oRs1.EOF OrElse oRs1.Fields("valore").IsNull OrElse oRs1.Fields("valore").Value.ToString.Trim = "" Then
                        oRs1.Close()
                        'Stampante non impostata
                    Else
                        sPortaStampante = oRs1.Fields("valore").Value.ToString
                        oRs1.Close()
                        ' The existing printer is matched by model, type FS and the start of its
                        ' parameter string. For example, port 3 gives LIKE 'COM=3;%', which
                        ' matches 'COM=3;BAUDRATE=19200;...' but not 'COM=31;...' because of the
                        ' semicolon.
                        sSql = "select * from stampanti where"
                        ' Quotes are doubled before being placed in the literal; a name such as
                        ' A'B becomes 'A''B'.
                        sSql = sSql & " modello = '" & sNomeStampante.Replace("'", "''") & "'"
                        sSql = sSql & " and"
                        sSql = sSql & " tipo = '" & "FS" & "'"
                        sSql = sSql & " and"
                        sSql = sSql & " parametri like '" & "COM=" & sPortaStampante.Replace("'", "''") & ";" & "%'"

                        oRs1 = oConnection.ExecuteQuery(sSql)
                        If oRs1.EOF Then
                            Try
                                sSql = "insert into stampanti"
                                sSql = sSql & " ("
                                sSql = sSql & " nome,"
                                sSql = sSql & " tipo,"
                                sSql = sSql & " modello,"
                                sSql = sSql & " parametri"
                                sSql = sSql & " )"
                                sSql = sSql & " values"
                                sSql = sSql & " ("
                                sSql = sSql & " '" & sNomeStampante.Replace("'", "''") & "',"
                                sSql = sSql & " 'FS',"
                                sSql = sSql & " '" & sNomeStampante.Replace("'", "''") & "',"
                                ' A new printer always gets the same serial settings; only the
                                ' port comes from the workstation property. The name is stored as
                                ' both NOME and MODELLO, so a later run finds the row with the
                                ' lookup above.
                                sSql = sSql & " '" & "COM=" & sPortaStampante.Replace("'", "''") & ";" & "BAUDRATE=19200;PARITY=Odd;DATABITS=7;STOPBITS=None" & "'"
                                sSql = sSql & " )"
                                ' If the insert fails, nIdPrint stays 0 and this workstation gets
                                ' no document type 10 row. Its NOME_STAMPANTE and PORTA_STAMPANTE
                                ' properties are then kept for a later run.
                                nIdPrint = oConnection.ExecuteNonQuery(sSql, "IDPRINT", False)
                            Catch ex As Exception
                                nIdPrint = 0
                                bInsertStampanteFallito = True
                            End Try
                        Else
                            ' If several printers match, the first row returned is used.
                            nIdPrint = CType(oRs1.Fields("idprint").Value, Long)
                        End If
                        oRs1.Close()
                    End If
                End If

                ' Before inserting, the full primary key is checked first, so running the
                ' migration again on data that is already linked does not raise a key violation.
                If nIdPrint > 0 Then
                    sSql = "select * from postazioni_tipdoc_stampanti"
                    sSql = sSql & " where"
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idprint = " & nIdPrint.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idtip_doc = " & nIdTipDoc.ToString
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    If oRs1.EOF Then
                        sSql = "insert into postazioni_tipdoc_stampanti"
                        sSql = sSql & " (idpostazione, idtip_doc, idprint)"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & nPostazione.ToString & ","
                        sSql = sSql & " " & nIdTipDoc.ToString & ","
                        sSql = sSql & " " & nIdPrint.ToString
                        sSql = sSql & " )"
                        oConnection.ExecuteNonQuery(sSql, False)
                        ' This commit also makes permanent the earlier statements of this pass
                        ' that ran on the same connection.
                        oConnection.ExecuteNonQuery("commit", False)
                    End If
                    oRs1.Close()
                End If
                nIdPrint = 0
                ' Second group: STAMPANTE_ORDINI holds a printer id directly, which is linked to
                ' the customer-order document type.
                nIdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE
                sSql = "select valore from postazioni_proprieta "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'STAMPANTE_ORDINI' "
                oRs1 = oConnection.ExecuteQuery(sSql)
                ' Only a numeric value is used; for example "12" gives printer 12, while "abc" or
                ' a blank leaves nIdPrint at 0 and skips the mapping.
                If Not oRs1.EOF AndAlso Not oRs1.Fields("valore").IsNull AndAlso Not oRs1.Fields("valore").Value.ToString.Trim = "" AndAlso IsNumeric(oRs1.Fields("valore").Value.ToString) Then
                    nIdPrint = CType(oRs1.Fields("valore").Value, Long)
                End If
                oRs1.Close()
                If nIdPrint > 0 Then
                    sSql = "select * from postazioni_tipdoc_stampanti"
                    sSql = sSql & " where"
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idprint = " & nIdPrint.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idtip_doc = " & nIdTipDoc.ToString
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    If oRs1.EOF Then
                        sSql = "insert into postazioni_tipdoc_stampanti"
                        sSql = sSql & " (idpostazione, idtip_doc, idprint)"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & nPostazione.ToString & ","
                        sSql = sSql & " " & nIdTipDoc.ToString & ","
                        sSql = sSql & " " & nIdPrint.ToString
                        sSql = sSql & " )"
                        oConnection.ExecuteNonQuery(sSql, False)
                    End If
                    oRs1.Close()
                End If
                nIdPrint = 0
                ' The document type is reset here and set inside the branch below, because this
                ' group links one printer to two document types.
                nIdTipDoc = 0

                sSql = "select valore from postazioni_proprieta "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'STAMPANTE_SCONTRINI' "
                oRs1 = oConnection.ExecuteQuery(sSql)
                ' STAMPANTE_SCONTRINI follows the same numeric rule as STAMPANTE_ORDINI.
                If Not oRs1.EOF AndAlso Not oRs1.Fields("valore").IsNull AndAlso Not oRs1.Fields("valore").Value.ToString.Trim = "" AndAlso IsNumeric(oRs1.Fields("valore").Value.ToString) Then
                    nIdPrint = CType(oRs1.Fields("valore").Value, Long)
                End If
                oRs1.Close()
                If nIdPrint > 0 Then
                    ' Third group: the STAMPANTE_SCONTRINI printer serves both fiscal receipts and
                    ' immediate invoices, so two mapping rows are checked and inserted.
                    nIdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE
                    sSql = "select * from postazioni_tipdoc_stampanti"
                    sSql = sSql & " where"
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idprint = " & nIdPrint.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idtip_doc = " & nIdTipDoc.ToString
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    If oRs1.EOF Then
                        sSql = "insert into postazioni_tipdoc_stampanti"
                        sSql = sSql & " (idpostazione, idtip_doc, idprint)"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & nPostazione.ToString & ","
                        sSql = sSql & " " & nIdTipDoc.ToString & ","
                        sSql = sSql & " " & nIdPrint.ToString
                        sSql = sSql & " )"
                        oConnection.ExecuteNonQuery(sSql, False)
                    End If
                    oRs1.Close()
                    nIdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA
                    sSql = "select * from postazioni_tipdoc_stampanti"
                    sSql = sSql & " where"
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idprint = " & nIdPrint.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idtip_doc = " & nIdTipDoc.ToString
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    If oRs1.EOF Then
                        sSql = "insert into postazioni_tipdoc_stampanti"
                        sSql = sSql & " (idpostazione, idtip_doc, idprint)"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & nPostazione.ToString & ","
                        sSql = sSql & " " & nIdTipDoc.ToString & ","
                        sSql = sSql & " " & nIdPrint.ToString
                        sSql = sSql & " )"
                        oConnection.ExecuteNonQuery(sSql, False)
                    End If
                    oRs1.Close()
                End If
                nIdPrint = 0
                ' Fourth group: STAMPANTE_RICEVUTE is linked to fiscal receipts.
                nIdTipDoc = ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE
                sSql = "select valore from postazioni_proprieta "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'STAMPANTE_RICEVUTE' "
                oRs1 = oConnection.ExecuteQuery(sSql)
                If Not oRs1.EOF AndAlso Not oRs1.Fields("valore").IsNull AndAlso Not oRs1.Fields("valore").Value.ToString.Trim = "" AndAlso IsNumeric(oRs1.Fields("valore").Value.ToString) Then
                    nIdPrint = CType(oRs1.Fields("valore").Value, Long)
                End If
                oRs1.Close()
                If nIdPrint > 0 Then
                    sSql = "select * from postazioni_tipdoc_stampanti"
                    sSql = sSql & " where"
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idprint = " & nIdPrint.ToString
                    sSql = sSql & " and"
                    sSql = sSql & " idtip_doc = " & nIdTipDoc.ToString
                    oRs1 = oConnection.ExecuteQuery(sSql)
                    ' If STAMPANTE_SCONTRINI and STAMPANTE_RICEVUTE both hold printer 7, the third
                    ' group has already inserted the receipt row, so this check finds it and skips
                    ' the insert.
                    If oRs1.EOF Then
                        sSql = "insert into postazioni_tipdoc_stampanti"
                        sSql = sSql & " (idpostazione, idtip_doc, idprint)"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & nPostazione.ToString & ","
                        sSql = sSql & " " & nIdTipDoc.ToString & ","
                        sSql = sSql & " " & nIdPrint.ToString
                        sSql = sSql & " )"
                        oConnection.ExecuteNonQuery(sSql, False)
                        oConnection.ExecuteNonQuery("commit", False)
                    End If
                    oRs1.Close()
                End If
                'Cancello le proprieta postazione
                ' Skipped after a failed printer insert, which keeps both properties for a later
                ' run. A name without a port is still deleted.
                If Not bInsertStampanteFallito Then
                    sSql = "delete from postazioni_proprieta  "
                    sSql = sSql & " where "
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and "
                    sSql = sSql & " proprieta = 'NOME_STAMPANTE' "
                    oConnection.ExecuteNonQuery(sSql, False)
                    sSql = "delete from postazioni_proprieta  "
                    sSql = sSql & " where "
                    sSql = sSql & " idpostazione = " & nPostazione.ToString
                    sSql = sSql & " and "
                    sSql = sSql & " proprieta = 'PORTA_STAMPANTE' "
                    oConnection.ExecuteNonQuery(sSql, False)
                End If
                ' The numeric printer properties are always deleted once read. STAMPANTE_ORDINI is
                ' not among the properties deleted here, so it stays in postazioni_proprieta after
                ' migration.
                sSql = "delete from postazioni_proprieta  "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'STAMPANTE_SCONTRINI' "
                oConnection.ExecuteNonQuery(sSql, False)
                sSql = "delete from postazioni_proprieta  "
                sSql = sSql & " where "
                sSql = sSql & " idpostazione = " & nPostazione.ToString
                sSql = sSql & " and "
                sSql = sSql & " proprieta = 'STAMPANTE_RICEVUTE' "
                oConnection.ExecuteNonQuery(sSql, False)

                ' oRs1 was used for every inner query, so the outer record set oRs keeps its
                ' position and simply moves on to the next workstation.
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try


    End Sub

#Region " Reflector "

    ''' <summary>
    ''' Returns the Italian text shown to users for a reflector status; each case assigns a fixed
    ''' string.
    ''' </summary>
    Public Function GetReflectorStatusDescription(ByVal Status As ReflectorStatusDef) As String
        Dim sRet As String = ""

        Select Case Status
            Case ReflectorStatusDef.InAttesa
                sRet = "In Attesa"
            Case ReflectorStatusDef.InCarico
                sRet = "Operazione presa in carico"
            Case ReflectorStatusDef.Elaborato
                sRet = "Operazione conclusa con successo"
            Case ReflectorStatusDef.TimeOutDaAttesa
                sRet = "Timeout 0: da attesa"
            Case ReflectorStatusDef.TimeOutDaPresaInCarico
                sRet = "Timeout 1: da presa in carico"
            Case ReflectorStatusDef.Errore_ComunicazioneStampante
                sRet = "Errore di comunicazione con la stampante"
            Case ReflectorStatusDef.Errore_CartaEsaurita
                sRet = "Carta esaurita"
            Case ReflectorStatusDef.Errore_ServerFiscaleSigillo
                sRet = "Il server fiscale non ha fornito il sigillo"
            Case ReflectorStatusDef.Errore_Importo
                sRet = "Combinazione importo non trovata"
            Case ReflectorStatusDef.Errore_CoperchioAperto
                sRet = "Coperchio Aperto"
            Case ReflectorStatusDef.Errore_DGFEPieno
                sRet = "Giornale di Fondo Pieno"
            Case ReflectorStatusDef.Errore_SessioneOperatoreChiusa
                sRet = "Sessione operatore Chiusa"
            Case ReflectorStatusDef.Errore_CodiceArticoloNonTrovato
                sRet = "Codice Articolo non Trovato"
            Case ReflectorStatusDef.Errore_UserAbort
                sRet = "Operazione abortita dall'operatore"
            Case ReflectorStatusDef.Errore_Generico
                sRet = "Errore generico"
            Case ReflectorStatusDef.Errore_Segnalato
                sRet = "Errore segnalato dalla stampante"
            Case ReflectorStatusDef.Errore_ScontrinoDaChiudere
                sRet = "Scontrino da chiudere"
            Case ReflectorStatusDef.Errore_ScontrinoDaChiuderePagamento
                sRet = "Scontrino da chiudere: pagamento in corso"
            Case ReflectorStatusDef.Errore_DaVerificare
                sRet = "Esito da verificare"
        End Select

        ' A status not listed in the Select Case falls through and returns an empty string, not
        ' Nothing.
        Return sRet
    End Function

#End Region

#Region " Nodi "

    ''' <summary>
    ''' A TreeView whose nodes are expected to be clsNodeTreeViewItem; it adds id-based lookup
    ''' across all levels and lets nodes be dragged out as copies.
    ''' </summary>
    Public Class clsTreeViewNodes
        Inherits System.Windows.Forms.TreeView
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Searches depth-first through the given collection, or through the root nodes when none
        ''' is passed, and stops at the first node whose IdNode matches.
        ''' </summary>
        Public Function ContainsNode(ByVal idNode As Long, Optional ByVal Nodes As System.Windows.Forms.TreeNodeCollection = Nothing) As Boolean
            Dim bRet As Boolean = False
            ' IIf evaluates both arguments, so Me.Nodes is always read; the result is converted
            ' back to a TreeNodeCollection.
            Dim oCol As System.Windows.Forms.TreeNodeCollection = IIf(Nodes Is Nothing, Me.Nodes, Nodes)
            Try
                ' Each node is cast to clsNodeTreeViewItem. A plain TreeNode anywhere in the walk
                ' throws, and the Catch turns that into False even if a matching node comes later.
                For Each oNode As clsNodeTreeViewItem In oCol
                    If oNode.IdNode = idNode Then
                        bRet = True
                        Exit For
                    Else
                        If oNode.Nodes.Count > 0 Then
                            ' The recursion walks the node's children before its later siblings; a
                            ' true result ends the loop, and a false one lets the search continue.
                            bRet = ContainsNode(idNode, oNode.Nodes)
                            If bRet <> False Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                bRet = False
            End Try
            Return bRet
        End Function
        ''' <summary>
        ''' Same depth-first walk as ContainsNode but returns the first matching node; no match, or
        ''' a cast failure caught below, gives Nothing.
        ''' </summary>
        Public Function GetNode(ByVal idNode As Long, Optional ByVal Nodes As System.Windows.Forms.TreeNodeCollection = Nothing) As clsNodeTreeViewItem
            Dim oRet As clsNodeTreeViewItem = Nothing
            Dim oCol As System.Windows.Forms.TreeNodeCollection = IIf(Nodes Is Nothing, Me.Nodes, Nodes)
            Try
                For Each oNode As clsNodeTreeViewItem In oCol
                    If oNode.IdNode = idNode Then
                        oRet = oNode
                        Exit For
                    Else
                        If oNode.Nodes.Count > 0 Then
                            oRet = GetNode(idNode, oNode.Nodes)
                            If Not oRet Is Nothing Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                oRet = Nothing
            End Try
            Return oRet
        End Function
        ''' <summary>
        ''' Handles ItemDrag, not MouseDown: only a left-button drag starts DoDragDrop, and it
        ''' passes the dragged node itself with the Copy effect, so the drop target must accept
        ''' Copy.
        ''' </summary>
        Private Sub MyNodeMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Me.DoDragDrop(e.Item, Windows.Forms.DragDropEffects.Copy)
            End If
        End Sub
    End Class

    Partial Public Class clsNodeTreeViewItem
        Inherits System.Windows.Forms.TreeNode
        ''' <summary>
        ''' nIdNode is the key that ContainsNode and GetNode compare; nIdParent is stored only for
        ''' callers and is not used by the shown search.
        ''' </summary>
        Private nIdNode As Long = 0
        Private nIdParent As Long = 0
        Private oArticolo As ClassiArticoli.clsArticolo
        Private oCategoria As clsCategoriaTumbNail

        Private nTypeOfItem As DefTypeOfItem

        ''' <summary>
        ''' Nodes built with this constructor keep IdParent at 0; the text colour is set to
        ''' WhiteSmoke to suit a dark background.
        ''' </summary>
        Public Sub New(ByVal idNode As Long, ByVal Text As String)
            MyBase.New()
            Me.ForeColor = System.Drawing.Color.WhiteSmoke
            nIdNode = idNode
            Me.Text = Text
        End Sub
        ''' <summary>
        ''' Same as the first constructor, but also records the parent id; the node is not added to
        ''' any parent here, so the caller must still add it to a Nodes collection.
        ''' </summary>
        Public Sub New(ByVal idNode As Long, ByVal Text As String, ByVal idParent As Long)
            MyBase.New()
            Me.ForeColor = System.Drawing.Color.WhiteSmoke
            nIdNode = idNode
            nIdParent = idParent
            Me.Text = Text
        End Sub
        ''' <summary>
        ''' Changing IdNode after the node is added affects later lookups right away, since the
        ''' search reads the property each time.
        ''' </summary>
        Public Property IdNode() As Long
            Get
                Return nIdNode
            End Get
            Set(ByVal value As Long)
                nIdNode = value
            End Set
        End Property
        Public Property IdParent() As Long
            Get
                Return nIdParent
            End Get
            Set(ByVal value As Long)
                nIdParent = value
            End Set
        End Property
        ''' <summary>
        ''' Articolo and Categoria are plain holders that this code neither fills nor reads; either
        ''' can be Nothing.
        ''' </summary>
        Public Property Articolo() As ClassiArticoli.clsArticolo
            Get
                Return oArticolo
            End Get
            Set(ByVal value As ClassiArticoli.clsArticolo)
                oArticolo = value
            End Set
        End Property
        Public Property Categoria() As clsCategoriaTumbNail
            Get
                Return oCategoria
            End Get
            Set(ByVal value As clsCategoriaTumbNail)
                oCategoria = value
            End Set
        End Property
    End Class

#End Region


End Module
