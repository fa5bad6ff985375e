' Brings an Oracle schema up to the layout the import/export code reads, creating each missing
' table, index, sequence, trigger, view or column and leaving existing ones as they are, and fixes
' one field of a base anagrafica row. CheckTabelleImportExport walks a fixed list of objects: for
' each one it queries the matching data-dictionary view of the connected user, issues DDL only
' when that query returns no row, and closes the record set before moving on. The list is in
' dependency order: tables come before their indexes, sequences before the triggers that draw from
' them, and V_DECODE_CATEGORIA_ARTICOLI and V_DECODE_UDM before V_DECODE_ARTICOLI, which
' V_DECODE_LISTINO reads in turn. Both subs share only the connection passed in and keep no state,
' so a repeat call issues DDL only for objects still missing. Neither sub reports failure: an
' exception ends it quietly through an empty Catch.
Imports System.Net.Mail

Imports ClassiInterfaccia
Imports Priradex.Data

Imports ImageResizer
Imports Newtonsoft.Json.Linq

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Each block follows the same pattern: a lookup in a user_* dictionary view by a literal name,
    ''' DDL inside If oRecord.EOF, then Close before oRecord is reused. Oracle stores unquoted
    ''' identifiers in upper case, so a new check must use the upper-case name; otherwise it never
    ''' finds the object, the CREATE runs again on each call, fails on the existing name, and the
    ''' Catch skips every block after it. Any exception jumps to the empty Catch and skips the
    ''' remaining blocks; the next call picks up there because finished objects are found and passed
    ''' over.
    ''' </summary>
    Private Sub CheckTabelleImportExport(ByVal oConnection As Priradex.Data.IConnection)
        Dim sQuery As String = ""
        Dim oRecord As Priradex.Data.IRecordSet = Nothing
        Try
            '---------------------------------------------------------------------------------------------------------
            'gestione tabella IMPORT EXPORT CONFIG
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'IMPORT_EXPORT_CONFIG'"

            ' EOF straight after ExecuteQuery means the lookup returned no row, so the object is
            ' absent for the connected user; the same test gates every CREATE and ALTER below.
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Stores PROPERTY/VALUE pairs; neither the table nor the index created next makes
                ' PROPERTY unique, so the database accepts several rows for the same property.
                sQuery = "create table IMPORT_EXPORT_CONFIG (PROPERTY VARCHAR2(50), VALUE VARCHAR2(500))"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            ' Each lookup opens its own record set, and this Close comes before oRecord is pointed
            ' at the next query.
            oRecord.Close()

            sQuery = "select "
            sQuery += " index_name "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_IMPORT_EXPORT_CFG'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Checked only after the table block, because CREATE INDEX on a table that does
                ' not exist fails and would end the sub.
                sQuery = "CREATE INDEX IDX_IMPORT_EXPORT_CFG ON IMPORT_EXPORT_CONFIG (PROPERTY)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            '---------------------------------------------------------------------------------------------------------
            'gestione tabella IMPORT EXPORT
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'IMPORT_EXPORT'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' IDREQUEST and DATA_INS are NOT NULL, yet an insert may omit them: the BEFORE row
                ' trigger created below fills them before the constraints are checked. XML_REQUEST
                ' and XML_RESPONSE are BLOB columns, so payloads are held as bytes, not as
                ' character data.
                sQuery = "create table IMPORT_EXPORT "
                sQuery += " ("
                sQuery += " IDREQUEST		NUMBER NOT NULL,"
                sQuery += " DATA_INS		DATE NOT NULL,"
                sQuery += " DATA_AGG		DATE,"
                sQuery += " CONNESSIONE		VARCHAR2(30) NOT NULL,"
                sQuery += " APPLICATION_MODE	VARCHAR2(30) NOT NULL,"
                sQuery += " IDUSER_OPERATION	VARCHAR2(30) NOT NULL,"
                sQuery += " TYPE_OPERATION		NUMBER NOT NULL,"
                sQuery += " INIZIO_PERIODO		DATE,"
                sQuery += " FINE_PERIODO		DATE,"
                sQuery += " FILE_NAME_PATH		VARCHAR2(500),"
                sQuery += " FILE_NAME_REQUEST	VARCHAR2(100),"
                sQuery += " FILE_NAME_RESPONSE	VARCHAR2(100),"
                sQuery += " XML_REQUEST BLOB,"
                sQuery += " XML_RESPONSE BLOB"
                sQuery += " )"

                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()

            sQuery = "select "
            sQuery += " index_name "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_IMPORT_EXPORT_ID'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Unique on IDREQUEST, so no two requests share an id, whether the id came from
                ' the sequence or was given explicitly on insert.
                sQuery = "CREATE UNIQUE INDEX IDX_IMPORT_EXPORT_ID ON IMPORT_EXPORT (IDREQUEST)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            sQuery = "select "
            sQuery += " index_name "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_IMPORT_EXPORT_USER'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Non-unique, so one IDUSER_OPERATION may own any number of requests; it only
                ' speeds lookups by that column.
                sQuery = "CREATE INDEX IDX_IMPORT_EXPORT_USER ON IMPORT_EXPORT (IDUSER_OPERATION)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            sQuery = "select * from user_sequences where sequence_name = 'SEQ_IMPORT_EXPORT'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' NOCYCLE with MAXVALUE 1.0E28 makes NEXTVAL raise an error instead of wrapping
                ' once the range is used up. CACHE 20 lets Oracle hand out numbers from a block
                ' held in memory, so ids can have gaps: if 1 to 20 are cached and the instance
                ' restarts after 7 is used, the next id can be 21.
                sQuery = "CREATE SEQUENCE SEQ_IMPORT_EXPORT INCREMENT BY 1 START WITH 1"
                sQuery += " MAXVALUE 1.0E28 MINVALUE 1 NOCYCLE "
                sQuery += " CACHE 20 NOORDER"

                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            sQuery = "select * from user_sequences where sequence_name = 'SEQ_IMPEXP_USER_OPERATION'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Same settings as SEQ_IMPORT_EXPORT; no trigger or view created in this sub reads
                ' this sequence.
                sQuery = "CREATE SEQUENCE SEQ_IMPEXP_USER_OPERATION INCREMENT BY 1 START WITH 1"
                sQuery += " MAXVALUE 1.0E28 MINVALUE 1 NOCYCLE "
                sQuery += " CACHE 20 NOORDER"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            sQuery = "select "
            sQuery += " trigger_name "
            sQuery += " from "
            sQuery += " user_triggers "
            sQuery += " where "
            sQuery += " trigger_name = 'TRG_IMPORT_EXPORT_INS'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' This block runs only when the trigger is missing, so editing the text here
                ' never changes a trigger that is already installed. The same holds for every
                ' view and trigger below. Like the lookup in user_triggers, the name is the
                ' connected user's own.
                sQuery += " CREATE OR REPLACE TRIGGER TRG_IMPORT_EXPORT_INS BEFORE"
                sQuery += " INSERT OR UPDATE ON IMPORT_EXPORT FOR EACH ROW"
                sQuery += " DECLARE"
                ' Declared with %TYPE so the variable follows the type of IDREQUEST if that column
                ' changes.
                sQuery += "     iCounter IMPORT_EXPORT.IDREQUEST%TYPE;"
                sQuery += " BEGIN"
                sQuery += "     IF INSERTING THEN"
                ' On insert the sequence is read only when the caller left IDREQUEST null, and
                ' DATA_INS is set to sysdate only when null, so explicit values are kept. Example:
                ' inserting IDREQUEST 500 stores 500 and leaves SEQ_IMPORT_EXPORT where it was.
                sQuery += "         IF :new.IDREQUEST IS NULL THEN"
                sQuery += "             Select SEQ_IMPORT_EXPORT.NEXTVAL INTO iCounter FROM Dual;"
                sQuery += "             :new.IDREQUEST := iCounter;"
                sQuery += "         END IF;"
                sQuery += "         IF :new.DATA_INS IS NULL THEN"
                sQuery += "             :new.DATA_INS := sysdate;"
                sQuery += "         END IF;"
                sQuery += "     END IF;"
                sQuery += " "
                ' Every update overwrites DATA_AGG with sysdate, even when the UPDATE statement
                ' sets it itself; an insert leaves DATA_AGG null.
                sQuery += "     IF UPDATING THEN"
                sQuery += "         :new.DATA_AGG := sysdate;"
                sQuery += "     END IF;"
                sQuery += " END;"

                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            '---------------------------------------------------------------------------------------------------------
            'gestione tabella DECODE_IVA
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'DECODE_IVA'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Maps an internal IDIVA to an external code. The primary key allows one code per
                ' IVA and the unique index below allows one IVA per code, so the mapping is
                ' one-to-one. Creating that index fails if duplicate codes are already stored,
                ' which ends the sub through the Catch.
                sQuery += " CREATE TABLE DECODE_IVA"
                sQuery += " ("
                sQuery += " IDIVA NUMBER NOT NULL,"
                sQuery += " COD_EXTERN VARCHAR2(30) NOT NULL,"
                sQuery += " PRIMARY KEY (IDIVA))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            sQuery = "select "
            sQuery += " index_name "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_DEC_IVA'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                sQuery = "CREATE UNIQUE INDEX IDX_DEC_IVA ON DECODE_IVA (COD_EXTERN)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()

            '---------------------------------------------------------------------------------------------------------
            'gestione tabella DECODE_CATEGORIA_ARTICOLI
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'DECODE_CATEGORIA_ARTICOLI'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Primary key on IDCATEGORIA gives each category at most one external code, while
                ' the non-unique index below lets two categories share a code.
                sQuery += " CREATE TABLE DECODE_CATEGORIA_ARTICOLI"
                sQuery += " ("
                sQuery += " IDCATEGORIA NUMBER NOT NULL,"
                sQuery += " COD_EXTERN VARCHAR2(30) NOT NULL,"
                sQuery += " PRIMARY KEY (IDCATEGORIA))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            sQuery = "select "
            ' UNIQUENESS is read as well, so an index of the right name but the wrong kind can be
            ' rebuilt.
            sQuery += " INDEX_NAME, UNIQUENESS "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_DEC_CAT_ART'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = "CREATE INDEX IDX_DEC_CAT_ART ON DECODE_CATEGORIA_ARTICOLI (COD_EXTERN)"
                oConnection.ExecuteNonQuery(sQuery, False)

            Else
                ' Oracle reports UNIQUE or NONUNIQUE in this column; the value is trimmed and
                ' upper-cased before the compare. An existing unique IDX_DEC_CAT_ART is dropped
                ' and rebuilt non-unique, and a non-unique one is left as it is, so the rebuild
                ' happens at most once.
                If Not oRecord.Fields("UNIQUENESS").IsNull AndAlso oRecord.Fields("UNIQUENESS").Value.ToString.Trim.ToUpper = "UNIQUE" Then
                    ' The drop comes first because an index name can exist only once in the
                    ' schema, so the CREATE below would fail while the old index is still there.
                    sQuery = "DROP INDEX IDX_DEC_CAT_ART"
                    oConnection.ExecuteNonQuery(sQuery, False)

                    sQuery = "CREATE INDEX IDX_DEC_CAT_ART ON DECODE_CATEGORIA_ARTICOLI (COD_EXTERN)"
                    oConnection.ExecuteNonQuery(sQuery, False)
                End If
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione tabella DECODE_UDM
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'DECODE_UDM'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Keyed on the pair IDUDM plus SCALA_UDM. Example: (2,3) can hold one code, and
                ' the unique index on COD_EXTERN stops the same code being used for (2,4).
                sQuery += " CREATE TABLE DECODE_UDM"
                sQuery += " ("
                sQuery += " IDUDM NUMBER NOT NULL,"
                sQuery += " SCALA_UDM NUMBER NOT NULL,"
                sQuery += " COD_EXTERN VARCHAR2(30) NOT NULL,"
                sQuery += " PRIMARY KEY (IDUDM, SCALA_UDM))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            sQuery = "select "
            sQuery += " index_name "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_DEC_UDM'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = "CREATE UNIQUE INDEX IDX_DEC_UDM ON DECODE_UDM (COD_EXTERN)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione tabella DECODE_ARTICOLI
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'DECODE_ARTICOLI'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                sQuery += " CREATE TABLE DECODE_ARTICOLI"
                sQuery += " ("
                sQuery += " IDARTICOLO NUMBER NOT NULL,"
                ' IDANAGRAFICA defaults to 0 and is part of the primary key, so an article holds
                ' one code per anagrafica, with 0 for rows that name none. Example: article 10 may
                ' have both (10,0) and (10,5).
                sQuery += " IDANAGRAFICA NUMBER DEFAULT 0 NOT NULL ,"
                sQuery += " COD_EXTERN VARCHAR2(30) NOT NULL,"
                sQuery += " COD_CATALOGO VARCHAR2(30),"
                sQuery += " BAR_CODE VARCHAR2(100),"
                sQuery += " PRIMARY KEY (IDARTICOLO, IDANAGRAFICA))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            sQuery = "select "
            sQuery += " index_name, uniqueness "
            sQuery += " from "
            sQuery += " user_indexes "
            sQuery += " where "
            sQuery += " index_name = 'IDX_DEC_ART'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                ' IDANAGRAFICA is the leading column, which serves lookups by anagrafica and code;
                ' the index is non-unique, so a code may repeat within one anagrafica.
                sQuery = "CREATE INDEX IDX_DEC_ART ON DECODE_ARTICOLI (IDANAGRAFICA,COD_EXTERN)"
                oConnection.ExecuteNonQuery(sQuery, False)
            Else
                ' Same rebuild rule as IDX_DEC_CAT_ART, except that the value is compared exactly
                ' as returned, without trimming or upper-casing.
                If Not oRecord.Fields("uniqueness").IsNull AndAlso oRecord.Fields("uniqueness").Value.ToString = "UNIQUE" Then
                    sQuery = "DROP INDEX IDX_DEC_ART"
                    oConnection.ExecuteNonQuery(sQuery, False)
                    sQuery = "CREATE INDEX IDX_DEC_ART ON DECODE_ARTICOLI (IDANAGRAFICA,COD_EXTERN)"
                    oConnection.ExecuteNonQuery(sQuery, False)
                End If

            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione vista V_DECODE_IVA
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " view_name "
            sQuery += " from "
            sQuery += " user_views "
            sQuery += " where "
            sQuery += " view_name = " & "'V_DECODE_IVA'"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Inner join, so only IVA rates that have a DECODE_IVA row appear; IDIVA_ORIGINAL
                ' carries the internal id next to the external CODICE_IVA.
                sQuery += " CREATE VIEW V_DECODE_IVA AS"
                sQuery += " SELECT"
                sQuery += " DECODE_IVA.COD_EXTERN AS CODICE_IVA,"
                sQuery += " IVA.PERC AS PERC,"
                sQuery += " IVA.DESCR AS DESCR,"
                sQuery += " IVA.ARROTONDAMENTO,"
                sQuery += " IVA.REPARTO AS REPARTO,"
                sQuery += " IVA.IDIVA AS IDIVA_ORIGINAL"
                sQuery += " FROM"
                sQuery += " IVA, DECODE_IVA"
                sQuery += " WHERE"
                sQuery += " IVA.IDIVA = DECODE_IVA.IDIVA"
                sQuery += " ORDER BY DECODE_IVA.COD_EXTERN"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione vista V_DECODE_UDM
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " view_name "
            sQuery += " from "
            sQuery += " user_views "
            sQuery += " where "
            sQuery += " view_name = " & "'V_DECODE_UDM'"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Pairs each SCALA_UDM row with its UDM and its DECODE_UDM row, exposing the
                ' external CODICE_UDM alongside the internal pair as IDUDM_ORIGINAL and
                ' SCALA_UDM_ORIGINAL, which V_DECODE_ARTICOLI joins on.
                sQuery += " create or replace view V_DECODE_UDM AS"
                sQuery += " select"
                sQuery += " DECODE_UDM.COD_EXTERN AS CODICE_UDM,"
                sQuery += " UDM.DESCR AS DESCR_TIPO_UDM,"
                sQuery += " SCALA_UDM.DESCR AS DESCR_UDM,"
                sQuery += " SCALA_UDM.SIGLA AS SIGLA,"
                sQuery += " SCALA_UDM.IDUDM AS IDUDM_ORIGINAL,"
                sQuery += " SCALA_UDM.SCALA_UDM AS SCALA_UDM_ORIGINAL"
                sQuery += " FROM"
                sQuery += " UDM, SCALA_UDM, DECODE_UDM"
                sQuery += " WHERE"
                sQuery += " SCALA_UDM.IDUDM = UDM.IDUDM"
                sQuery += " AND"
                sQuery += " SCALA_UDM.IDUDM = DECODE_UDM.IDUDM(+)"
                sQuery += " AND"
                sQuery += " SCALA_UDM.SCALA_UDM = DECODE_UDM.SCALA_UDM"
                sQuery += " ORDER BY DECODE_UDM.COD_EXTERN"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione vista V_DECODE_CATEGORIA_ARTICOLI
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " view_name "
            sQuery += " from "
            sQuery += " user_views "
            sQuery += " where "
            sQuery += " view_name = " & "'V_DECODE_CATEGORIA_ARTICOLI'"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Builds one row per decoded category, combined with its parent's data. Subquery a
                ' lists categories that have both a statistic code and a DECODE_CATEGORIA_ARTICOLI
                ' row; subquery b is the same list plus one extra row standing for category 0.
                sQuery += " create or replace view V_DECODE_CATEGORIA_ARTICOLI AS"
                sQuery += " select"
                sQuery += " a.codice_categoria,"
                sQuery += " a.idcategoria as idcategoria_original,"
                sQuery += " a.descr,"
                sQuery += " a.idcategoria_padre as idcategoria_padre_original,"
                sQuery += " a.idstatistico,"
                sQuery += " a.descr_statistico,"
                sQuery += " a.codice_statistico,"
                sQuery += " b.codice_categoria as codice_categoria_padre,"
                sQuery += " b.descr as descr_categoria_padre,"
                sQuery += " b.idstatistico as idstatistico_padre,"
                sQuery += " b.codice_statistico as codice_statistico_padre,"
                sQuery += " b.descr_statistico as desc_statistico_padre"
                sQuery += " from"
                sQuery += " ("
                sQuery += " select"
                sQuery += " dca.cod_extern as codice_categoria,"
                sQuery += " ca.idcategoria,"
                sQuery += " ca.descr,"
                sQuery += " ca.idcategoria_padre,"
                sQuery += " ca.idstatistico,"
                sQuery += " cs.descr as descr_statistico,"
                sQuery += " cs.codice as codice_statistico"
                sQuery += " from"
                sQuery += " categoria_articoli ca,"
                sQuery += " codici_statistici cs, "
                sQuery += " decode_categoria_articoli dca"
                sQuery += " where"
                sQuery += " ca.idstatistico = cs.idstatistico"
                sQuery += " and"
                sQuery += " ca.idcategoria = dca.idcategoria"
                sQuery += " ) a,"
                sQuery += " ("
                sQuery += " select"
                sQuery += " dca.cod_extern as codice_categoria,"
                sQuery += " ca.idcategoria,"
                sQuery += " ca.descr,"
                sQuery += " ca.idstatistico,"
                sQuery += " cs.descr as descr_statistico,"
                sQuery += " cs.codice as codice_statistico"
                sQuery += " from"
                sQuery += " categoria_articoli ca,"
                sQuery += " codici_statistici cs, "
                sQuery += " decode_categoria_articoli dca"
                sQuery += " where"
                sQuery += " ca.idstatistico = cs.idstatistico"
                sQuery += " and"
                sQuery += " ca.idcategoria = dca.idcategoria"
                sQuery += " union all"
                sQuery += " select"
                ' Extra row for parent 0: null code and description, statistic data taken from the
                ' codici_statistici row with idstatistico 0. Example: a category whose
                ' idcategoria_padre is 0 gets null parent code and description; if no statistic
                ' row with id 0 exists, such categories drop out of the view.
                sQuery += " null as codice_categoria,"
                sQuery += " 0 as idcategoria,"
                sQuery += " null as descr,"
                sQuery += " cs.idstatistico,"
                sQuery += " cs.descr as descr_statistico,"
                sQuery += " cs.codice as codice_statistico"
                sQuery += " from"
                sQuery += " codici_statistici cs "
                sQuery += " where"
                sQuery += " cs.idstatistico = 0"
                sQuery += " ) b"
                sQuery += " where"
                ' Inner join on the parent id, so a category appears only when its parent is also
                ' decoded, or its parent id is 0. Example: category 12 with parent 7 is dropped
                ' when category 7 has no external code.
                sQuery += " a.idcategoria_padre = b.idcategoria"
                sQuery += " order by a.codice_categoria"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione vista V_DECODE_ARTICOLI
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " view_name "
            sQuery += " from "
            sQuery += " user_views "
            sQuery += " where "
            sQuery += " view_name = " & "'V_DECODE_ARTICOLI'"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Needs V_DECODE_CATEGORIA_ARTICOLI and V_DECODE_UDM, which were created above. An
                ' article appears only if its category, its unit/scale pair and the article itself
                ' all have external codes. The DECODE_ARTICOLI join uses IDARTICOLO alone, so an
                ' article gives one row per code row: article 10 with rows for anagrafiche 0 and 5
                ' comes out twice.
                sQuery += " create or replace view V_DECODE_ARTICOLI AS"
                sQuery += " select"
                sQuery += " DA.COD_EXTERN AS CODICE_ARTICOLO,"
                sQuery += " A.DESCR,"
                sQuery += " A.NOME,"
                sQuery += " A.BAR_CODE,"
                sQuery += " U.CODICE_UDM,"
                sQuery += " CA.CODICE_CATEGORIA,"
                sQuery += " A.IDSTATO,"
                sQuery += " A.IDTIPO_GIACENZA,"
                sQuery += " A.IDFLAG_SERIALE,"
                sQuery += " A.VENDIBILE,"
                sQuery += " A.DECIMALI,"
                sQuery += " A.PREZZO_VARIABILE,"
                sQuery += " A.VALORE_BOLLATO,"
                sQuery += " A.IDARTICOLO AS IDARTICOLO_ORIGINAL,"
                sQuery += " CA.IDCATEGORIA_ORIGINAL,"
                sQuery += " U.IDUDM_ORIGINAL AS IDUDM_ORIGINAL,"
                sQuery += " U.SCALA_UDM_ORIGINAL AS SCALA_UDM_ORIGINAL"
                sQuery += " from"
                sQuery += " ARTICOLI A, V_DECODE_CATEGORIA_ARTICOLI CA, DECODE_ARTICOLI DA, V_DECODE_UDM U"
                sQuery += " WHERE"
                sQuery += " A.IDCATEGORIA = CA.IDCATEGORIA_ORIGINAL"
                sQuery += " AND"
                sQuery += " A.IDARTICOLO = DA.IDARTICOLO"
                sQuery += " AND"
                sQuery += " A.IDUDM = U.IDUDM_ORIGINAL"
                sQuery += " AND"
                sQuery += " A.SCALA_UDM = U.SCALA_UDM_ORIGINAL"
                sQuery += " ORDER BY"
                sQuery += " DA.COD_EXTERN"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione vista V_DECODE_LISTINO
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " view_name "
            sQuery += " from "
            sQuery += " user_views "
            sQuery += " where "
            sQuery += " view_name = " & "'V_DECODE_LISTINO'"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Lists prices for decoded articles, one row per LISTINO price, ordered by article
                ' code and IDPREZZO. NVL fills gaps with defaults. Example: a price with null
                ' QTA_UNI and ARROTONDAMENTO comes out with 1 and 2, and a null currency as EUR.
                sQuery += " create or replace view V_DECODE_LISTINO AS"
                sQuery += " SELECT"
                sQuery += " DA.CODICE_ARTICOLO,"
                sQuery += " NVL(LA.IDANAGRAFICA,0) AS IDANAGRAFICA,"
                sQuery += " NVL(LA.IDTIPO_LISTINO,0) AS IDTIPO_LISTINO,"
                sQuery += " NVL(LA.IDVALUTA,'EUR') AS IDVALUTA,"
                sQuery += " NVL(I.COD_EXTERN,'') AS CODICE_IVA,"
                sQuery += " NVL(L.QTA_MIN,0) AS QTA_MIN,"
                sQuery += " NVL(L.QTA_MAX,0) AS QTA_MAX,"
                sQuery += " NVL(L.QTA_UNI,1) AS QTA_UNI,"
                sQuery += " L.INIZIO_IDPREZZO AS INIZIO_IDPREZZO,"
                sQuery += " L.FINE_IDPREZZO AS FINE_IDPREZZO,"
                sQuery += " NVL(L.IMPONIBILE,0) AS IMPONIBILE,"
                sQuery += " NVL(L.VAL_IVA,0) AS VAL_IVA,"
                sQuery += " NVL(L.IMPORTO,0) AS IMPORTO,"
                sQuery += " NVL(L.ARROTONDAMENTO,2) AS ARROTONDAMENTO,"
                sQuery += " DA.IDARTICOLO_ORIGINAL,"
                sQuery += " L.IDPREZZO"
                sQuery += " FROM"
                sQuery += " V_DECODE_ARTICOLI DA,"
                sQuery += " LISTINI_ARTICOLI LA,"
                sQuery += " LISTINO L,"
                sQuery += " DECODE_IVA I"
                sQuery += " WHERE"
                ' Only prices with IDSTATO 0 on the price list of anagrafica 0 and list type 0 are
                ' kept; other anagrafiche and list types never reach this view.
                sQuery += " L.IDSTATO = 0"
                sQuery += " AND"
                sQuery += " LA.IDANAGRAFICA = 0"
                sQuery += " AND"
                sQuery += " LA.IDTIPO_LISTINO = 0"
                sQuery += " AND"
                sQuery += " LA.IDARTICOLO = DA.IDARTICOLO_ORIGINAL"
                sQuery += " AND"
                sQuery += " L.IDLISTINO = LA.IDLISTINO"
                sQuery += " AND"
                ' Joins the DECODE_IVA table directly, not V_DECODE_IVA; a price whose IVA has no
                ' external code is left out.
                sQuery += " L.IDIVA = I.IDIVA"
                sQuery += " ORDER BY"
                sQuery += " DA.CODICE_ARTICOLO,"
                sQuery += " L.IDPREZZO"
                oConnection.ExecuteNonQuery(sQuery, False)


            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione tabella IMPORT_ARTICOLI_MODELLI
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'IMPORT_ARTICOLI_MODELLI'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' Model header; IDMODELLO and DATA_INS are NOT NULL but are always set by
                ' TRG_IMPORT_MODELLI_INS, created below.
                sQuery += " CREATE TABLE IMPORT_ARTICOLI_MODELLI"
                sQuery += " ("
                sQuery += " IDMODELLO NUMBER NOT NULL,"
                sQuery += " DESCR VARCHAR2(30) NOT NULL,"
                sQuery += " DATA_INS DATE NOT NULL,"
                sQuery += " PRIMARY KEY (IDMODELLO))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione tabella IMPORT_ARTICOLI_MODELLI_ITEMS
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " table_name "
            sQuery += " from "
            sQuery += " user_tables "
            sQuery += " where "
            sQuery += " table_name = 'IMPORT_ARTICOLI_MODELLI_ITEMS'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                ' The primary key lets a model list each CODICE_INFORMAZIONE once, with its
                ' COLONNA and CHIAVE numbers.
                sQuery += " CREATE TABLE IMPORT_ARTICOLI_MODELLI_ITEMS"
                sQuery += " ("
                sQuery += " IDMODELLO NUMBER NOT NULL,"
                sQuery += " CODICE_INFORMAZIONE VARCHAR2(30) NOT NULL,"
                sQuery += " COLONNA NUMBER NOT NULL,"
                sQuery += " CHIAVE NUMBER NOT NULL,"
                sQuery += " PRIMARY KEY (IDMODELLO, CODICE_INFORMAZIONE))"
                oConnection.ExecuteNonQuery(sQuery, False)
            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione flag_proprieta su tabella import_articoli_modelli_items 20156902
            '---------------------------------------------------------------------------------------------------------

            sQuery = "select "
            sQuery += " column_name "
            sQuery += " from "
            sQuery += " user_tab_columns "
            sQuery += " where "
            sQuery += " table_name = 'IMPORT_ARTICOLI_MODELLI_ITEMS'"
            sQuery += " and"
            sQuery += " column_name = 'FLAG_PROPRIETA'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                ' The column is added by ALTER because the CREATE above does not include it, so
                ' the same step covers tables created before this check existed and tables just
                ' created. DEFAULT 0 fills existing rows with 0 as well as new ones.
                sQuery = "alter table IMPORT_ARTICOLI_MODELLI_ITEMS add(FLAG_PROPRIETA NUMBER DEFAULT 0)"
                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione sequence per IDMODELLO su tabella IMPORT_ARTICOLI_MODELLI 20156902
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select * from user_sequences where sequence_name = 'SEQ_MODELLI_IMPORT'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then

                sQuery = ""
                ' Feeds IDMODELLO through the trigger below; same range and caching as
                ' SEQ_IMPORT_EXPORT, so model ids can also have gaps.
                sQuery = "CREATE SEQUENCE SEQ_MODELLI_IMPORT INCREMENT BY 1 START WITH 1"
                sQuery += " MAXVALUE 1.0E28 MINVALUE 1 NOCYCLE "
                sQuery += " CACHE 20 NOORDER"

                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()
            '---------------------------------------------------------------------------------------------------------
            'gestione trigger per IDMODELLO su tabella IMPORT_ARTICOLI_MODELLI 20156902
            '---------------------------------------------------------------------------------------------------------
            sQuery = "select "
            sQuery += " trigger_name "
            sQuery += " from "
            sQuery += " user_triggers "
            sQuery += " where "
            sQuery += " trigger_name = 'TRG_IMPORT_MODELLI_INS'"

            oRecord = oConnection.ExecuteQuery(sQuery)
            If oRecord.EOF = True Then
                sQuery = ""
                sQuery += " CREATE OR REPLACE TRIGGER TRG_IMPORT_MODELLI_INS BEFORE"
                sQuery += " INSERT ON IMPORT_ARTICOLI_MODELLI FOR EACH ROW"
                sQuery += " DECLARE"
                sQuery += "     iCounter IMPORT_ARTICOLI_MODELLI.IDMODELLO%TYPE;"
                sQuery += " BEGIN"
                ' Unlike TRG_IMPORT_EXPORT_INS, this trigger overwrites IDMODELLO and DATA_INS on
                ' every insert. Example: an insert that sets IDMODELLO 99 stores the next sequence
                ' value instead. It fires on insert only, so updates keep both values.
                sQuery += "             Select SEQ_MODELLI_IMPORT.NEXTVAL INTO iCounter FROM Dual;"
                sQuery += "             :new.IDMODELLO := iCounter;"
                sQuery += "             :new.DATA_INS := sysdate;"
                sQuery += " END;"

                oConnection.ExecuteNonQuery(sQuery, False)

            End If
            oRecord.Close()



        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the anagrafica row with idanagrafica 3 an idtipo_listino: a null or 0 becomes 1 and
    ''' any other value is kept. Example: null becomes 1, 2 stays 2. If no such row exists nothing
    ''' changes, and any exception is discarded by the empty Catch.
    ''' </summary>
    Private Sub CheckAnagraficheBase(ByVal oConnection As Priradex.Data.IConnection)
        Try
            Dim sQuery As String = ""
            Dim oRecord As Priradex.Data.IRecordSet = Nothing

            sQuery = "select * from anagrafica where idanagrafica = 3"
            oRecord = oConnection.ExecuteQuery(sQuery)
            If Not oRecord.EOF Then
                ' OrElse checks IsNull first, so Value is compared with 0 only when the field
                ' holds a value.
                If oRecord.Fields("idtipo_listino").IsNull OrElse oRecord.Fields("idtipo_listino").Value = 0 Then
                    ' The UPDATE is sent through ExecuteQuery, and a separate commit statement
                    ' follows, so the change is made permanent at once instead of waiting on the
                    ' connection's open transaction.
                    sQuery = "update anagrafica set idtipo_listino = 1 where idanagrafica = 3"
                    oConnection.ExecuteQuery(sQuery)
                    oConnection.ExecuteQuery("commit")
                End If
            End If
            oRecord.Close()

        Catch ex As Exception
        End Try
    End Sub


End Module
