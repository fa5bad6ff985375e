' Brings an Oracle schema up to the objects an electronic-invoice export reads and writes, all
' from one shared method that runs a long, fixed sequence of dictionary checks and DDL. Each
' table, index, sequence and function is created only when its dictionary query returns no row.
' Because the bTest flag is True, the views and the export procedure are rebuilt on every call,
' and the V_LEXP views are rebuilt with no check at all. Order matters: the mapping tables feed
' the mapping views, those feed V_EF_DOCUMENTI and V_EF_VENDITE, which feed the per-VAT and
' per-payment views, and P_EF_EXPORT_DOCUMENTO copies one document from all of them into the
' EXP_EF_ tables under one fresh sequence number. Reference codes and default mappings are seeded
' by inserts that skip rows already present, so repeated calls add only what is missing.
Imports System.Text
Imports Priradex.Data
Imports Priradex.Data.Oracle
Namespace ClassiArticoli
    ''' <summary>
    ''' Holds no state and has one shared method, so callers use it through the type with an open
    ''' connection and never need an instance.
    ''' </summary>
    Public Class clsCheckDatiAnagraficiBase

        ''' <summary>
        ''' Every statement goes through the given connection's ExecuteQuery or ExecuteNonQuery, so
        ''' the session must be allowed to create tables, views, indexes, sequences and stored
        ''' programs. Oracle commits around each DDL statement, so objects built before a failure
        ''' stay in place, and the next call skips them through the same checks and continues from
        ''' the failing step. Steps must keep the written order, because later views and the
        ''' procedure select from objects created earlier in this method.
        ''' </summary>
        Public Shared Function CheckDatabase(ByVal Connection As Priradex.Data.IConnection) As Boolean
            ' Set to True and never changed, so every 'bEof Or bTest' test below is true. The
            ' views and the export procedure are therefore replaced on each call and pick up any
            ' edit to their SQL text. Tables, indexes, the sequence, the number function and the
            ' payment-mode seed still depend only on bEof.
            Dim bTest As Boolean = True
            ' Reused by every check. It holds the EOF state of the latest dictionary query: True
            ' means no matching object row came back, so the object must be created.
            Dim bEof As Boolean = False
            ' A new builder is made before each statement so no text from the previous one carries
            ' over. Append adds no separator, which is why each fragment starts or ends with a
            ' space; dropping one would fuse two tokens into one word.
            Dim Strsql As StringBuilder
            ' Reassigned by each existence query and closed as soon as its EOF state has been
            ' copied.
            Dim rsTest As IRecordSet
            ' Any exception from any statement leaves the block at once, so nothing after the
            ' failing step runs on that call.
            Try

                'FUNZIONE DI CONVERSIONE DEL NUMERO IN VAL STRING
                rsTest = Connection.ExecuteQuery("SELECT * FROM ALL_OBJECTS WHERE OBJECT_NAME = 'F_EF_NUMBER_CURRENCY' AND OWNER = 'EVOLUTION'")
                ' EOF on a freshly opened result means the query matched no row. The value is
                ' copied into bEof before Close, since the recordset is not read again afterwards.
                bEof = rsTest.EOF
                ' Closing here, before the CREATE that may follow, means no dictionary cursor
                ' stays open while the DDL runs. The same read-then-close pair comes before every
                ' check in the method.
                rsTest.Close()
                ' Unlike the views, this function is not forced by bTest. Once
                ' F_EF_NUMBER_CURRENCY exists, editing its text below has no effect on the
                ' database until the function is dropped.
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The EVOLUTION prefix matches the OWNER filter of the check above, so the
                    ' check and the CREATE refer to the same schema whichever user is connected.
                    Strsql.Append("CREATE OR REPLACE FUNCTION EVOLUTION.F_EF_NUMBER_CURRENCY (value NUMBER)")
                    Strsql.Append("    RETURN VARCHAR2")
                    Strsql.Append(" IS")
                    Strsql.Append("    n_value NUMBER;")
                    Strsql.Append("    c_value VARCHAR2(30);")
                    Strsql.Append(" BEGIN")
                    ' A NULL input is treated as zero, so NULL and 0 both take the branch that
                    ' returns '0.00'.
                    Strsql.Append("    IF (value IS NULL) THEN")
                    Strsql.Append("     n_value := 0;")
                    Strsql.Append("    ELSE")
                    Strsql.Append("         n_value := value;")
                    Strsql.Append("    END IF;")
                    Strsql.Append("    IF (n_value = 0) THEN")
                    Strsql.Append("     c_value := '0.00';")
                    Strsql.Append("    ELSE")
                    ' The mask '99999999999999.99' rounds to two decimals and keeps a leading sign
                    ' position, which TRIM removes: 12.3 becomes '12.30'. A value with more than
                    ' fourteen integer digits does not fit the mask, and Oracle then returns a
                    ' string of '#' characters.
                    Strsql.Append("     c_value := TRIM(TO_CHAR(n_value,'99999999999999.99'));")
                    ' The mask prints no leading zero for values below one, so 0.5 comes out as
                    ' '.50' and this branch turns it into '0.50'. Only a first character of '.' is
                    ' matched; -0.5 prints as '-.50' and is returned as it is.
                    Strsql.Append("     IF (LENGTH(c_value)) > 0 THEN")
                    Strsql.Append("      IF (SUBSTR(c_value, 1, 1) = '.') THEN")
                    Strsql.Append("       c_value := '0' || TRIM(c_value);")
                    Strsql.Append("      END IF;")
                    Strsql.Append("     END IF;")
                    Strsql.Append("    END IF;")
                    Strsql.Append("    RETURN c_value;")
                    Strsql.Append(" END;")
                    ' The body keeps its closing 'END;' because a PL/SQL program needs the
                    ' terminating semicolon. The plain CREATE TABLE, VIEW and INDEX statements
                    ' below are sent without one.
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'TABELLA DEI CODICI
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EF_CODICI'")
                ' USER_TABLES lists only tables owned by the connected user, so a table of the
                ' same name in another schema does not count as existing. EF_CODICI is the shared
                ' lookup of code lists: TABELLA names the list, CODICE the code and DESCR its
                ' text, and every mapping view filters it by TABELLA.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' No storage or tablespace clause is given, so the table goes to the connected
                    ' user's default tablespace.
                    Strsql.Append("CREATE TABLE EF_CODICI")
                    Strsql.Append(" (TABELLA VARCHAR2(30) NOT NULL,")
                    Strsql.Append("  CODICE  VARCHAR2(255) NOT NULL,")
                    ' All three columns are NOT NULL, so a seed row whose DESCR evaluates to NULL
                    ' makes its whole INSERT fail. The CREATE declares no key, so (TABELLA,
                    ' CODICE) stays unique only through the NOT IN filters of the seed inserts.
                    Strsql.Append("  DESCR VARCHAR2(255) NOT NULL)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                ' The index is checked apart from its table, so an index dropped later is rebuilt
                ' on the next call even when the table already exists. Its columns match the
                ' TABELLA and CODICE filters of the mapping views and the seed inserts.
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EF_CODICI'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EF_CODICI ON EF_CODICI (TABELLA, CODICE)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA CONFIGURAZIONE FATTURA ELETTRONICA
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_CONFIG'")
                ' USER_VIEWS is queried for the configuration view, but the result does not decide
                ' anything while bTest stays True.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_CONFIG AS ")
                    Strsql.Append(" SELECT * FROM")
                    Strsql.Append(" (")
                    ' Only the eight CONFIG_ lists are read. Each is meant to hold one row whose
                    ' CODICE becomes the value of one column of the view.
                    Strsql.Append("   SELECT TABELLA, CODICE FROM EF_CODICI WHERE TABELLA IN ")
                    Strsql.Append("   ('CONFIG_REGIME'             ,")
                    Strsql.Append("    'CONFIG_SOCIO_UNICO'        ,")
                    Strsql.Append("    'CONFIG_STATO_LIQUIDAZIONE' ,")
                    Strsql.Append("    'CONFIG_CODICE_DESTINATARIO',")
                    Strsql.Append("    'CONFIG_CODICE_SDI'         ,")
                    Strsql.Append("    'CONFIG_CODICE_REA_PV'      ,")
                    Strsql.Append("    'CONFIG_CODICE_REA'         ,")
                    Strsql.Append("    'CONFIG_CAPITALE_SOCIALE'    )")
                    Strsql.Append(" )")
                    ' PIVOT with MAX(CODICE) folds those rows into a single row with one column
                    ' per list. For example, a row ('CONFIG_REGIME', 'RF01') becomes REGIME =
                    ' 'RF01'. When a list has several rows, MAX keeps the greatest string; a list
                    ' with no row leaves its column NULL.
                    Strsql.Append(" PIVOT ")
                    Strsql.Append(" (")
                    Strsql.Append("   MAX(CODICE)")
                    Strsql.Append("   FOR TABELLA")
                    Strsql.Append("   IN ")
                    ' This IN list has to repeat the eight values of the WHERE filter above. A
                    ' value present only here always gives NULL, and one present only above is
                    ' dropped by the pivot.
                    Strsql.Append("   ('CONFIG_REGIME'              AS REGIME,")
                    Strsql.Append("    'CONFIG_SOCIO_UNICO'         AS SOCIO_UNICO,")
                    Strsql.Append("    'CONFIG_STATO_LIQUIDAZIONE'  AS STATO_LIQUIDAZIONE,")
                    Strsql.Append("    'CONFIG_CODICE_DESTINATARIO' AS CODICE_DESTINATARIO,")
                    Strsql.Append("    'CONFIG_CODICE_SDI'          AS CODICE_SDI,")
                    Strsql.Append("    'CONFIG_CODICE_REA_PV'       AS CODICE_REA_PV,")
                    Strsql.Append("    'CONFIG_CODICE_REA'          AS CODICE_REA,")
                    Strsql.Append("    'CONFIG_CAPITALE_SOCIALE'    AS CAPITALE_SOCIALE")
                    Strsql.Append("   )")
                    Strsql.Append(" )")
                    ' CREATE OR REPLACE needs no drop first and keeps existing grants on the view,
                    ' which lets the view be rebuilt on every call.
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'TABELLA TIPI DOCUMENTO
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EF_TIPO_DOCUMENTO'")
                ' EF_TIPO_DOCUMENTO maps a local document type id to a code of the TIPO_DOCUMENTO
                ' list in EF_CODICI.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE TABLE EF_TIPO_DOCUMENTO")
                    Strsql.Append(" (")
                    ' IDTIP_DOC is NOT NULL while CODICE may be NULL; a row with no code simply
                    ' finds no partner in the mapping view.
                    Strsql.Append("  IDTIP_DOC NUMBER NOT NULL,")
                    Strsql.Append("  CODICE VARCHAR2(255)")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                ' The index on IDTIP_DOC serves the view's join and the NOT IN test of the type
                ' seed below.
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EF_TIPO_DOCUMENTO'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EF_TIPO_DOCUMENTO ON EF_TIPO_DOCUMENTO (IDTIP_DOC)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA TIPI DOCUMENTO
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_TIPO_DOCUMENTO'")
                ' V_EF_TIPO_DOCUMENTO is rebuilt on every call; V_EF_DOCUMENTI joins it, so it
                ' must exist before that view is created.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_TIPO_DOCUMENTO AS ")
                    ' The view starts from TIPO_DOCUMENTO and outer-joins the mapping. Every local
                    ' type appears, and types with no mapping show NULL CODICE_EF and DESCR_EF.
                    Strsql.Append(" SELECT")
                    Strsql.Append(" TIPO_DOCUMENTO.IDTIP_DOC,")
                    Strsql.Append(" TIPO_DOCUMENTO.DESCR,")
                    Strsql.Append(" EF_TIPO_DOCUMENTO.CODICE_EF,")
                    Strsql.Append(" EF_TIPO_DOCUMENTO.DESCR_EF")
                    Strsql.Append(" FROM")
                    Strsql.Append(" TIPO_DOCUMENTO, ")
                    ' The inline view keeps only EF_CODICI rows of the TIPO_DOCUMENTO list whose
                    ' code equals the mapped code. A mapping to a code that is missing from that
                    ' list is dropped by this inner join, so its type also ends with NULL code
                    ' columns.
                    Strsql.Append(" (")
                    Strsql.Append(" SELECT")
                    Strsql.Append(" EF_TIPO_DOCUMENTO.IDTIP_DOC,")
                    Strsql.Append(" EF_CODICI.CODICE AS CODICE_EF,")
                    Strsql.Append(" EF_CODICI.DESCR AS DESCR_EF ")
                    Strsql.Append(" FROM ")
                    Strsql.Append(" EF_CODICI, EF_TIPO_DOCUMENTO ")
                    Strsql.Append(" WHERE ")
                    Strsql.Append(" EF_CODICI.TABELLA = 'TIPO_DOCUMENTO'")
                    Strsql.Append(" AND")
                    Strsql.Append(" EF_CODICI.CODICE = EF_TIPO_DOCUMENTO.CODICE")
                    Strsql.Append(" ) EF_TIPO_DOCUMENTO")
                    Strsql.Append(" WHERE")
                    ' The (+) marks the optional side of an Oracle outer join, so TIPO_DOCUMENTO
                    ' rows are kept even with no match in the inline view.
                    Strsql.Append(" TIPO_DOCUMENTO.IDTIP_DOC = EF_TIPO_DOCUMENTO.IDTIP_DOC(+)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'inserimenti tipi documento principali
                Strsql = New System.Text.StringBuilder
                ' Seeds two mappings, type 2 to 'TD01' and type 12 to 'TD04'. These are the two
                ' ids that V_EF_DOCUMENTI and V_EF_VENDITE select, and the seeded TIPO_DOCUMENTO
                ' list describes the two codes as 'fattura' and 'nota di credito'. The statement
                ' runs on every call.
                Strsql.Append("INSERT INTO EF_TIPO_DOCUMENTO (IDTIP_DOC, CODICE) SELECT IDTIP_DOC, CODICE FROM")
                Strsql.Append(" (")
                ' DUAL is Oracle's one-row table. Each SELECT from it yields one row of literals,
                ' and UNION ALL stacks them into an inline list of values.
                Strsql.Append(" SELECT 2  AS IDTIP_DOC, 'TD01' AS CODICE FROM DUAL")
                Strsql.Append(" UNION ALL")
                Strsql.Append(" SELECT 12 AS IDTIP_DOC, 'TD04' AS CODICE FROM DUAL")
                Strsql.Append(" )")
                ' The NOT IN on IDTIP_DOC makes the insert repeatable. A type already mapped to
                ' any code is left alone, so a mapping changed by hand survives later calls.
                Strsql.Append(" WHERE IDTIP_DOC NOT IN (SELECT IDTIP_DOC FROM EF_TIPO_DOCUMENTO)")
                Connection.ExecuteNonQuery(Strsql.ToString, False)

                'TABELLA CODICI IVA
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EF_IVA'")
                ' EF_IVA maps a local VAT id from IVA to a code of the 'IVA' list. Nothing in this
                ' method seeds it, so V_EF_IVA shows NULL codes until mappings are entered.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' Same two-column shape as the other mapping tables: a NOT NULL local id and a
                    ' nullable code.
                    Strsql.Append("CREATE TABLE EF_IVA")
                    Strsql.Append(" (")
                    Strsql.Append("  IDIVA NUMBER NOT NULL,")
                    Strsql.Append("  CODICE VARCHAR2(255)")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EF_IVA'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EF_IVA ON EF_IVA (IDIVA)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA CODICI IVA
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_IVA'")
                ' V_EF_IVA is rebuilt on every call; V_EF_VENDITE reads it, so it has to be
                ' created first.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_IVA AS")
                    ' The view follows the V_EF_TIPO_DOCUMENTO pattern. Every IVA row comes with
                    ' its rate, description, rounding and department, plus the mapped code and
                    ' text or NULL.
                    Strsql.Append(" SELECT")
                    Strsql.Append(" IVA.IDIVA,")
                    Strsql.Append(" IVA.PERC,")
                    Strsql.Append(" IVA.DESCR,")
                    Strsql.Append(" IVA.ARROTONDAMENTO,")
                    Strsql.Append(" IVA.REPARTO,")
                    Strsql.Append(" EF_IVA.CODICE_EF,")
                    Strsql.Append(" EF_IVA.DESCR_EF")
                    Strsql.Append(" FROM")
                    Strsql.Append(" IVA,")
                    Strsql.Append(" (")
                    Strsql.Append(" SELECT")
                    Strsql.Append(" EF_IVA.IDIVA,")
                    Strsql.Append(" EF_CODICI.CODICE AS CODICE_EF,")
                    Strsql.Append(" EF_CODICI.DESCR AS DESCR_EF ")
                    Strsql.Append(" FROM ")
                    Strsql.Append(" EF_CODICI, EF_IVA ")
                    Strsql.Append(" WHERE ")
                    ' This literal must match the list name used in the code seed ('IVA'). A
                    ' mismatch raises no error; it just leaves every CODICE_EF NULL.
                    Strsql.Append(" EF_CODICI.TABELLA = 'IVA'")
                    Strsql.Append(" AND")
                    Strsql.Append(" EF_CODICI.CODICE = EF_IVA.CODICE")
                    Strsql.Append(" ) EF_IVA")
                    Strsql.Append(" WHERE")
                    ' The outer join keeps VAT rates that have no mapping.
                    Strsql.Append(" IVA.IDIVA = EF_IVA.IDIVA(+)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'Tabella tipi pagamento
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EF_CONDPAG'")
                ' EF_CONDPAG maps a local payment condition id to a code of the COND_PAG list. Two
                ' rows are seeded near the end of this method.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' Created with the same id-plus-code shape, so the mapping view can use the
                    ' same join pattern.
                    Strsql.Append("CREATE TABLE EF_CONDPAG")
                    Strsql.Append(" (")
                    Strsql.Append("  IDCOND_PAG NUMBER NOT NULL,")
                    Strsql.Append("  CODICE VARCHAR2(255)")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EF_CONDPAG'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EF_CONDPAG ON EF_CONDPAG (IDCOND_PAG)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA TIPI PAGAMENTO
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_COND_PAG'")
                ' V_EF_COND_PAG is rebuilt on every call and must exist before V_EF_DOCUMENTI,
                ' which joins it.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_COND_PAG AS")
                    ' Every COND_PAG row is listed with its mapped code. V_EF_DOCUMENTI joins this
                    ' view with an inner join, so a document whose condition id is absent from
                    ' COND_PAG drops out there, while an existing but unmapped condition only
                    ' gives NULL codes.
                    Strsql.Append(" SELECT")
                    Strsql.Append(" COND_PAG.IDCOND_PAG,")
                    Strsql.Append(" COND_PAG.DESCR,")
                    Strsql.Append(" EF_CONDPAG.CODICE_EF,")
                    Strsql.Append(" EF_CONDPAG.DESCR_EF")
                    Strsql.Append(" FROM")
                    Strsql.Append(" COND_PAG,")
                    Strsql.Append(" (")
                    Strsql.Append(" SELECT")
                    Strsql.Append(" EF_CONDPAG.IDCOND_PAG,")
                    Strsql.Append(" EF_CODICI.CODICE AS CODICE_EF,")
                    Strsql.Append(" EF_CODICI.DESCR AS DESCR_EF ")
                    Strsql.Append(" FROM ")
                    Strsql.Append(" EF_CODICI, EF_CONDPAG")
                    Strsql.Append(" WHERE ")
                    Strsql.Append(" EF_CODICI.TABELLA = 'COND_PAG'")
                    Strsql.Append(" AND")
                    Strsql.Append(" EF_CODICI.CODICE = EF_CONDPAG.CODICE")
                    Strsql.Append(" ) EF_CONDPAG")
                    Strsql.Append(" WHERE")
                    ' Outer join on the condition id, so unmapped conditions keep their row.
                    Strsql.Append(" COND_PAG.IDCOND_PAG = EF_CONDPAG.IDCOND_PAG(+)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'TABELLA MOD PAG.
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EF_MODPAG'")
                ' EF_MODPAG maps a payment mode id to a code of the MOD_PAG list. It is seeded
                ' only when completely empty, near the end of the method.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The seed insert at the end names no columns, so this column order, id then
                    ' code, is what that insert relies on.
                    Strsql.Append("CREATE TABLE EF_MODPAG")
                    Strsql.Append(" (")
                    Strsql.Append("  IDMOD_PAG NUMBER NOT NULL,")
                    Strsql.Append("  CODICE VARCHAR2(255)")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EF_MODPAG'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The index on IDMOD_PAG serves the join in V_EF_MOD_PAG.
                    Strsql.Append("CREATE INDEX IDX_EF_MODPAG ON EF_MODPAG (IDMOD_PAG)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA MOD PAG.
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_MOD_PAG'")
                ' V_EF_MOD_PAG is rebuilt on every call; V_EF_TRANS_PAGAMENTI joins it for each
                ' payment row.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_MOD_PAG AS")
                    ' TIPO and BORSELLINO are carried from MOD_PAG here, so the payment view can
                    ' pass them to the export without joining MOD_PAG again.
                    Strsql.Append(" SELECT")
                    Strsql.Append(" MOD_PAG.IDMOD_PAG,")
                    Strsql.Append(" MOD_PAG.DESCR,")
                    Strsql.Append(" MOD_PAG.TIPO,")
                    Strsql.Append(" MOD_PAG.BORSELLINO,")
                    Strsql.Append(" EF_MODPAG.CODICE_EF,")
                    Strsql.Append(" EF_MODPAG.DESCR_EF")
                    Strsql.Append(" FROM")
                    Strsql.Append(" MOD_PAG,")
                    Strsql.Append(" (")
                    Strsql.Append(" SELECT")
                    Strsql.Append(" EF_MODPAG.IDMOD_PAG,")
                    Strsql.Append(" EF_CODICI.CODICE AS CODICE_EF,")
                    Strsql.Append(" EF_CODICI.DESCR AS DESCR_EF ")
                    Strsql.Append(" FROM ")
                    Strsql.Append(" EF_CODICI, EF_MODPAG ")
                    Strsql.Append(" WHERE ")
                    Strsql.Append(" EF_CODICI.TABELLA = 'MOD_PAG'")
                    Strsql.Append(" AND")
                    Strsql.Append(" EF_CODICI.CODICE = EF_MODPAG.CODICE")
                    Strsql.Append(" ) EF_MODPAG")
                    Strsql.Append(" WHERE")
                    ' Outer join, so payment modes with no mapping keep their row with NULL codes.
                    Strsql.Append(" MOD_PAG.IDMOD_PAG = EF_MODPAG.IDMOD_PAG(+)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA DEI DOCUMENTI
                rsTest = Connection.ExecuteQuery("Select * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_DOCUMENTI'")
                ' V_EF_DOCUMENTI is the header source for the export procedure, the VAT totals
                ' view and the payment view, so it has to be rebuilt before all three.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    ' Builds one header row per invoice or credit note with sender and recipient
                    ' details. The two branches of the inner UNION ALL must list the same columns
                    ' in the same order, or Oracle rejects the view.
                    Strsql.Append(" CREATE OR REPLACE VIEW V_EF_DOCUMENTI AS ")
                    Strsql.Append(" SELECT")
                    Strsql.Append(" DOCUMENTI_BASE.ANNO,")
                    Strsql.Append(" DOCUMENTI_BASE.CONTATORE,")
                    Strsql.Append(" DOCUMENTI_BASE.DATA_INS,")
                    Strsql.Append(" DOCUMENTI_BASE.DATA_DOCUMENTO,")
                    Strsql.Append(" DOCUMENTI_BASE.IDDOC,")
                    Strsql.Append(" DOCUMENTI_BASE.IDTIP_DOC,")
                    Strsql.Append(" DOCUMENTI_BASE.CODICE_EF_TIPDOC,")
                    Strsql.Append(" DOCUMENTI_BASE.DESC_EF_TIPDOC,")
                    Strsql.Append(" DOCUMENTI_BASE.IDMITT,")
                    Strsql.Append(" DOCUMENTI_BASE.IDDEST,")
                    Strsql.Append(" DOCUMENTI_BASE.IDVALUTA,")
                    Strsql.Append(" DOCUMENTI_BASE.SPLIT_PAYMENT,")
                    Strsql.Append(" DOCUMENTI_BASE.IDCOND_PAG,")
                    ' IMPORTO and IMPORTO_SCONTATO are renamed TOTALE_DOCUMENTO and
                    ' TOTALE_DOCUMENTO_SCONTATO, the names used by the export table and by
                    ' V_EF_TRANS_PAGAMENTI.
                    Strsql.Append(" DOCUMENTI_BASE.IMPORTO AS TOTALE_DOCUMENTO,")
                    Strsql.Append(" DOCUMENTI_BASE.IMPORTO_SCONTATO AS TOTALE_DOCUMENTO_SCONTATO,")
                    Strsql.Append(" V_EF_COND_PAG.CODICE_EF AS CODICE_EF_CONDPAG,")
                    Strsql.Append(" V_EF_COND_PAG.DESCR_EF AS DESCR_EF_CONDPAG,")
                    ' MITTENTE and DESTINATARIO are two aliases of ANAGRAFICA, joined on IDMITT
                    ' and IDDEST. Both joins are inner, so a document whose sender or recipient id
                    ' has no ANAGRAFICA row does not appear.
                    Strsql.Append(" MITTENTE.PARTITA_IVA     AS MITT_PARTITA_IVA,")
                    Strsql.Append(" MITTENTE.COD_FISC        AS MITT_COD_FISC,")
                    Strsql.Append(" MITTENTE.RAG_SOC         AS MITT_RAG_SOC,")
                    Strsql.Append(" MITTENTE.COGNOME         AS MITT_COGNOME,")
                    Strsql.Append(" MITTENTE.NOME            AS MITT_NOME,")
                    Strsql.Append(" MITTENTE.INDIRIZZO       AS MITT_INDIRIZZO,")
                    Strsql.Append(" MITTENTE.CIVICO          AS MITT_CIVICO,")
                    Strsql.Append(" MITTENTE.CAP             AS MITT_CAP,")
                    Strsql.Append(" MITTENTE.LOCALITA        AS MITT_LOCALITA,")
                    Strsql.Append(" MITTENTE.PROV            AS MITT_PROV,")
                    Strsql.Append(" MITTENTE.IDNAZ           AS MITT_IDNAZ,")
                    Strsql.Append(" DESTINATARIO.PARTITA_IVA AS DEST_PARTITA_IVA,")
                    Strsql.Append(" DESTINATARIO.COD_FISC    AS DEST_COD_FISC,")
                    Strsql.Append(" DESTINATARIO.RAG_SOC     AS DEST_RAG_SOC,")
                    Strsql.Append(" DESTINATARIO.COGNOME     AS DEST_COGNOME,")
                    Strsql.Append(" DESTINATARIO.NOME        AS DEST_NOME,")
                    Strsql.Append(" DESTINATARIO.INDIRIZZO   AS DEST_INDIRIZZO,")
                    Strsql.Append(" DESTINATARIO.CIVICO      AS DEST_CIVICO,")
                    Strsql.Append(" DESTINATARIO.CAP         AS DEST_CAP,")
                    Strsql.Append(" DESTINATARIO.LOCALITA    AS DEST_LOCALITA,")
                    Strsql.Append(" DESTINATARIO.PROV        AS DEST_PROV,")
                    Strsql.Append(" DESTINATARIO.IDNAZ       AS DEST_IDNAZ")
                    Strsql.Append(" FROM")
                    Strsql.Append(" (")
                    'RAMO FATTURE
                    Strsql.Append(" SELECT")
                    Strsql.Append(" CONTATORI_DOCUMENTI.ANNO,")
                    Strsql.Append(" CONTATORI_DOCUMENTI.CONTATORE,")
                    ' DATA_DOCUMENTO comes from the counter row's DATA_INS, while DATA_INS is the
                    ' document's own date; both are exported as separate columns.
                    Strsql.Append(" CONTATORI_DOCUMENTI.DATA_INS AS DATA_DOCUMENTO,")
                    Strsql.Append(" FATTURE.IDDOC,")
                    Strsql.Append(" FATTURE.IDTIP_DOC,")
                    Strsql.Append(" FATTURE.DATA_INS,")
                    Strsql.Append(" V_EF_TIPO_DOCUMENTO.CODICE_EF AS CODICE_EF_TIPDOC,")
                    Strsql.Append(" V_EF_TIPO_DOCUMENTO.DESCR_EF AS DESC_EF_TIPDOC,")
                    Strsql.Append(" FATTURE.IDMITT,")
                    Strsql.Append(" FATTURE.IDDEST,")
                    Strsql.Append(" FATTURE.IDVALUTA,")
                    ' DOCUMENTI_SPLIT_PAYMENT is outer-joined, so its IDDOC is NULL when the
                    ' document has no row there. DECODE turns that NULL into 0 and any match into
                    ' 1.
                    Strsql.Append(" DECODE(DOCUMENTI_SPLIT_PAYMENT.IDDOC, NULL, 0, 1) AS SPLIT_PAYMENT,")
                    ' A document with no payment condition is given condition 2, which the seed
                    ' near the end of the method maps to 'TP02'. Without this default, the inner
                    ' join to V_EF_COND_PAG would drop such documents, since NULL never equals
                    ' anything.
                    Strsql.Append(" NVL(FATTURE.IDCOND_PAG, 2) AS IDCOND_PAG,")
                    Strsql.Append(" FATTURE.IMPORTO,")
                    Strsql.Append(" FATTURE.IMPORTO_SCONTATO")
                    Strsql.Append(" FROM")
                    ' Current and archived documents are read together. SELECT * across the UNION
                    ' ALL needs DOCUMENTI and STORICO_DOCUMENTI to have the same columns in the
                    ' same order. Each half filters on type 2, so only invoices enter this branch.
                    Strsql.Append(" (SELECT * FROM DOCUMENTI WHERE IDTIP_DOC = 2 UNION ALL SELECT * FROM STORICO_DOCUMENTI WHERE IDTIP_DOC = 2) FATTURE, CONTATORI_DOCUMENTI, V_EF_TIPO_DOCUMENTO, DOCUMENTI_SPLIT_PAYMENT")
                    Strsql.Append(" WHERE")
                    Strsql.Append(" FATTURE.IDTIP_DOC = 2")
                    Strsql.Append(" AND")
                    ' The inner join to V_EF_TIPO_DOCUMENTO needs type 2 to exist in
                    ' TIPO_DOCUMENTO. Its EF code comes from the EF_TIPO_DOCUMENTO seed above.
                    Strsql.Append(" FATTURE.IDTIP_DOC = V_EF_TIPO_DOCUMENTO.IDTIP_DOC")
                    Strsql.Append(" AND")
                    ' This join is inner, so only documents with a CONTATORI_DOCUMENTI row appear;
                    ' that row supplies ANNO, CONTATORE and the document date.
                    Strsql.Append(" FATTURE.IDDOC = CONTATORI_DOCUMENTI.IDDOC")
                    Strsql.Append(" AND FATTURE.IDDOC = DOCUMENTI_SPLIT_PAYMENT.IDDOC(+)")
                    Strsql.Append(" UNION ALL")
                    'RAMO NOTE DI CREDITO
                    Strsql.Append(" SELECT")
                    Strsql.Append(" CONTATORI_DOCUMENTI.ANNO,")
                    Strsql.Append(" CONTATORI_DOCUMENTI.CONTATORE,")
                    Strsql.Append(" CONTATORI_DOCUMENTI.DATA_INS AS DATA_DOCUMENTO,")
                    Strsql.Append(" NOTE_DI_CREDITO.IDDOC,")
                    Strsql.Append(" NOTE_DI_CREDITO.IDTIP_DOC,")
                    Strsql.Append(" NOTE_DI_CREDITO.DATA_INS,")
                    Strsql.Append(" V_EF_TIPO_DOCUMENTO.CODICE_EF AS CODICE_EF_TIPDOC,")
                    Strsql.Append(" V_EF_TIPO_DOCUMENTO.DESCR_EF AS DESC_EF_TIPDOC,")
                    Strsql.Append(" NOTE_DI_CREDITO.IDMITT,")
                    Strsql.Append(" NOTE_DI_CREDITO.IDDEST,")
                    Strsql.Append(" NOTE_DI_CREDITO.IDVALUTA,")
                    Strsql.Append(" DECODE(DOCUMENTI_SPLIT_PAYMENT.IDDOC, NULL, 0, 1) AS SPLIT_PAYMENT,")
                    Strsql.Append(" NVL(NOTE_DI_CREDITO.IDCOND_PAG, 2) AS IDCOND_PAG,")
                    Strsql.Append(" NOTE_DI_CREDITO.IMPORTO,")
                    Strsql.Append(" NOTE_DI_CREDITO.IMPORTO_SCONTATO")
                    Strsql.Append(" FROM")
                    ' The credit-note branch reads type 12 from both tables and joins a second
                    ' copy of the invoice union only to check the link; no FATTURE column is
                    ' selected.
                    Strsql.Append(" (SELECT * FROM DOCUMENTI WHERE IDTIP_DOC = 12 UNION ALL SELECT * FROM STORICO_DOCUMENTI WHERE IDTIP_DOC = 12) NOTE_DI_CREDITO, (SELECT * FROM DOCUMENTI WHERE IDTIP_DOC = 2 UNION ALL SELECT * FROM STORICO_DOCUMENTI WHERE IDTIP_DOC = 2) FATTURE, CONTATORI_DOCUMENTI, V_EF_TIPO_DOCUMENTO, DOCUMENTI_SPLIT_PAYMENT")
                    Strsql.Append(" WHERE")
                    Strsql.Append(" NOTE_DI_CREDITO.IDTIP_DOC = 12")
                    Strsql.Append(" AND")
                    Strsql.Append(" NOTE_DI_CREDITO.IDTIP_DOC = V_EF_TIPO_DOCUMENTO.IDTIP_DOC")
                    Strsql.Append(" AND")
                    ' A credit note appears only when IDDOC_PREC points to a type 2 document in
                    ' either table. A credit note with no such invoice is excluded.
                    Strsql.Append(" NOTE_DI_CREDITO.IDDOC_PREC = FATTURE.IDDOC")
                    Strsql.Append(" AND")
                    Strsql.Append(" FATTURE.IDTIP_DOC = 2")
                    Strsql.Append(" AND")
                    Strsql.Append(" NOTE_DI_CREDITO.IDDOC = CONTATORI_DOCUMENTI.IDDOC")
                    Strsql.Append(" AND NOTE_DI_CREDITO.IDDOC = DOCUMENTI_SPLIT_PAYMENT.IDDOC(+)")
                    ' DOCUMENTI_BASE is the union of both branches. The outer query adds the party
                    ' details and the condition code through inner joins.
                    Strsql.Append(" ) DOCUMENTI_BASE, ANAGRAFICA MITTENTE, ANAGRAFICA DESTINATARIO, V_EF_COND_PAG")
                    Strsql.Append(" WHERE")
                    Strsql.Append(" DOCUMENTI_BASE.IDMITT = MITTENTE.IDANAGRAFICA")
                    Strsql.Append(" AND")
                    Strsql.Append(" DOCUMENTI_BASE.IDDEST = DESTINATARIO.IDANAGRAFICA")
                    Strsql.Append(" AND")
                    ' Relies on the NVL default inside each branch, so every row has a condition
                    ' id to join on.
                    Strsql.Append(" DOCUMENTI_BASE.IDCOND_PAG = V_EF_COND_PAG.IDCOND_PAG")
                    Strsql.Append(" ORDER BY")
                    ' The ORDER BY sorts by document id when the view is queried on its own;
                    ' selections that filter one document, as in the procedure, do not depend on
                    ' it.
                    Strsql.Append(" DOCUMENTI_BASE.IDDOC")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA RIGHE VENDITE
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_VENDITE'")
                ' V_EF_VENDITE feeds V_EF_TRANS_IVA and the export procedure, so it is rebuilt
                ' before both.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    ' This statement uses AppendLine, so each fragment ends with a line break. The
                    ' view is nested four deep and reads best from the inside out:
                    ' RIGHE_NORMALIZZATE brings each sale to a per-unit price and discount,
                    ' RIGHE_BASE applies line and document discounts, RIGHE_CALC adds taxable
                    ' amount and tax, and the top level multiplies by quantity.
                    Strsql.AppendLine(" CREATE OR REPLACE VIEW V_EF_VENDITE AS")
                    Strsql.AppendLine(" SELECT")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDDOC,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDVEND,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDARTICOLO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.DESCRIZIONE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.DESCRIZIONE_ESTESA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.SIGLA_UDM,")
                    Strsql.AppendLine(" RIGHE_UNITARI.CODICE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.BAR_CODE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.NUM_CONFEZIONI,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDPREZZO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PREZZO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PERC_IDSCONTO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PRC_SCONTO1,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PRC_SCONTO2,")
                    Strsql.AppendLine(" RIGHE_UNITARI.VAL_SCONTO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.SCONTO_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PREZZO_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PERC_SCONTO_DOCUMENTO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.SCONTO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PREZZO_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDIVA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.PERC_IVA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.DESC_IVA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.ARROTONDAMENTO_IVA,")
                    Strsql.AppendLine(" V_EF_IVA.CODICE_EF AS CODICE_EF_IVA,")
                    Strsql.AppendLine(" V_EF_IVA.DESCR_EF AS DESC_EF_IVA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPONIBILE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPOSTA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.SCONTO_IMPONIBILE_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPONIBILE_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPOSTA_SCONTATA_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.SCONTO_IMPONIBILE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPONIBILE_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IMPOSTA_SCONTATA,")
                    ' The TOT_ columns multiply the per-unit values by QTA, so quantity enters the
                    ' amounts only at this level. QTA 3 with PREZZO 2.50 gives TOT_RIGA 7.50.
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO                   AS TOT_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.SCONTO_RIGA              AS TOT_SCONTO_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO_SCONTATO_RIGA     AS TOT_SCONTATO_RIGA,")
                    ' F_DESC_SCONTI_RIGA is given the gross total, the line-discounted total, the
                    ' discount fields and QTA, with 0 as the last argument. The DESC_SCONTI_TOT
                    ' call repeats it with the document discount percentage in that position.
                    Strsql.AppendLine(" F_DESC_SCONTI_RIGA(RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO, RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO_SCONTATO_RIGA, RIGHE_UNITARI.PERC_IDSCONTO, RIGHE_UNITARI.PRC_SCONTO1, RIGHE_UNITARI.PRC_SCONTO2, RIGHE_UNITARI.VAL_SCONTO, RIGHE_UNITARI.QTA, 0) AS DESC_SCONTI_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.SCONTO                   AS TOT_SCONTO,")
                    Strsql.AppendLine(" F_DESC_SCONTI_RIGA(RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO, RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO_SCONTATO_RIGA, RIGHE_UNITARI.PERC_IDSCONTO, RIGHE_UNITARI.PRC_SCONTO1, RIGHE_UNITARI.PRC_SCONTO2, RIGHE_UNITARI.VAL_SCONTO, RIGHE_UNITARI.QTA, RIGHE_UNITARI.PERC_SCONTO_DOCUMENTO) AS DESC_SCONTI_TOT,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.PREZZO_SCONTATO          AS TOT_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPONIBILE               AS TOT_IMPONIBILE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPOSTA                  AS TOT_IMPOSTA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.SCONTO_IMPONIBILE_RIGA   AS TOT_SCONTO_IMPONIBILE_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPONIBILE_SCONTATO_RIGA AS TOT_IMPONIBILE_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPOSTA_SCONTATA_RIGA    AS TOT_IMPOSTA_SCONTATA_RIGA,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.SCONTO_IMPONIBILE        AS TOT_SCONTO_IMPONIBILE,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPONIBILE_SCONTATO      AS TOT_IMPONIBILE_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_UNITARI.QTA * RIGHE_UNITARI.IMPOSTA_SCONTATA         AS TOT_IMPOSTA_SCONTATA")
                    Strsql.AppendLine(" FROM")
                    ' V_EF_IVA is listed here and outer-joined at the end, so a line whose
                    ' effective VAT id has no mapping still appears, with NULL code columns.
                    Strsql.AppendLine(" V_EF_IVA,")
                    Strsql.AppendLine(" (")
                    Strsql.AppendLine(" SELECT")
                    Strsql.AppendLine(" RIGHE_CALC.IDDOC,")
                    Strsql.AppendLine(" RIGHE_CALC.IDVEND,")
                    Strsql.AppendLine(" RIGHE_CALC.IDARTICOLO,")
                    Strsql.AppendLine(" RIGHE_CALC.DESCRIZIONE,")
                    Strsql.AppendLine(" RIGHE_CALC.DESCRIZIONE_ESTESA,")
                    Strsql.AppendLine(" RIGHE_CALC.SIGLA_UDM,")
                    Strsql.AppendLine(" RIGHE_CALC.CODICE,")
                    Strsql.AppendLine(" RIGHE_CALC.BAR_CODE,")
                    Strsql.AppendLine(" RIGHE_CALC.QTA,")
                    Strsql.AppendLine(" RIGHE_CALC.NUM_CONFEZIONI,")
                    Strsql.AppendLine(" RIGHE_CALC.IDPREZZO,")
                    Strsql.AppendLine(" RIGHE_CALC.PREZZO,")
                    Strsql.AppendLine(" RIGHE_CALC.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine(" RIGHE_CALC.PERC_IDSCONTO,")
                    Strsql.AppendLine(" RIGHE_CALC.PRC_SCONTO1,")
                    Strsql.AppendLine(" RIGHE_CALC.PRC_SCONTO2,")
                    Strsql.AppendLine(" RIGHE_CALC.VAL_SCONTO,")
                    Strsql.AppendLine(" RIGHE_CALC.SCONTO_RIGA,")
                    Strsql.AppendLine(" RIGHE_CALC.PREZZO_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_CALC.PERC_SCONTO_DOCUMENTO,")
                    Strsql.AppendLine(" RIGHE_CALC.SCONTO,")
                    Strsql.AppendLine(" RIGHE_CALC.PREZZO_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_CALC.IDIVA,")
                    Strsql.AppendLine(" RIGHE_CALC.PERC_IVA,")
                    Strsql.AppendLine(" RIGHE_CALC.DESC_IVA,")
                    Strsql.AppendLine(" RIGHE_CALC.ARROTONDAMENTO_IVA,")
                    ' IMPONIBILE and IMPOSTA come from F_CALC_IMPONIBILE and F_CALC_VAL_IVA on the
                    ' unit price, with the effective VAT rate and its rounding. The same pair of
                    ' calls is repeated on PREZZO_SCONTATO_RIGA and PREZZO_SCONTATO to give the
                    ' discounted variants.
                    Strsql.AppendLine(" F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO              , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPONIBILE,")
                    Strsql.AppendLine("    F_CALC_VAL_IVA(RIGHE_CALC.PREZZO              , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPOSTA,")
                    ' SCONTO_IMPONIBILE_RIGA is the difference of two F_CALC_IMPONIBILE results,
                    ' so it is in the same units as IMPONIBILE. If the function gives 100 for
                    ' PREZZO and 90 for PREZZO_SCONTATO_RIGA, the column is 10. SCONTO_IMPONIBILE
                    ' below uses the fully discounted price the same way.
                    Strsql.AppendLine(" (F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO              , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) - ")
                    Strsql.AppendLine("  F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO_SCONTATO_RIGA, RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA)) AS SCONTO_IMPONIBILE_RIGA,")
                    Strsql.AppendLine(" F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO_SCONTATO_RIGA, RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPONIBILE_SCONTATO_RIGA,")
                    Strsql.AppendLine("    F_CALC_VAL_IVA(RIGHE_CALC.PREZZO_SCONTATO_RIGA, RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPOSTA_SCONTATA_RIGA,")
                    Strsql.AppendLine(" (F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO              , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) - ")
                    Strsql.AppendLine("  F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO_SCONTATO     , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA)) AS SCONTO_IMPONIBILE,")
                    Strsql.AppendLine(" F_CALC_IMPONIBILE(RIGHE_CALC.PREZZO_SCONTATO     , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPONIBILE_SCONTATO,")
                    Strsql.AppendLine("    F_CALC_VAL_IVA(RIGHE_CALC.PREZZO_SCONTATO     , RIGHE_CALC.PERC_IVA, RIGHE_CALC.ARROTONDAMENTO_IVA) AS IMPOSTA_SCONTATA")
                    Strsql.AppendLine(" FROM")
                    Strsql.AppendLine(" (")
                    Strsql.AppendLine(" SELECT")
                    Strsql.AppendLine(" RIGHE_BASE.IDDOC,")
                    Strsql.AppendLine(" RIGHE_BASE.IDVEND,")
                    Strsql.AppendLine(" RIGHE_BASE.IDARTICOLO,")
                    Strsql.AppendLine(" RIGHE_BASE.DESCRIZIONE,")
                    Strsql.AppendLine(" RIGHE_BASE.DESCRIZIONE_ESTESA,")
                    Strsql.AppendLine(" RIGHE_BASE.SIGLA_UDM,")
                    Strsql.AppendLine(" RIGHE_BASE.CODICE,")
                    Strsql.AppendLine(" RIGHE_BASE.BAR_CODE,")
                    Strsql.AppendLine(" RIGHE_BASE.QTA,")
                    Strsql.AppendLine(" RIGHE_BASE.NUM_CONFEZIONI,")
                    Strsql.AppendLine(" RIGHE_BASE.IDPREZZO,")
                    Strsql.AppendLine(" RIGHE_BASE.PREZZO,")
                    Strsql.AppendLine(" RIGHE_BASE.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine(" RIGHE_BASE.PERC_IDSCONTO,")
                    Strsql.AppendLine(" RIGHE_BASE.PRC_SCONTO1,")
                    Strsql.AppendLine(" RIGHE_BASE.PRC_SCONTO2,")
                    Strsql.AppendLine(" RIGHE_BASE.VAL_SCONTO,")
                    ' GREATEST(..., 0) keeps the line discount from going negative. PREZZO 10 with
                    ' PREZZO_SCONTATO_RIGA 9 gives 1, while a discounted price of 11 gives 0.
                    Strsql.AppendLine(" GREATEST(RIGHE_BASE.PREZZO - RIGHE_BASE.PREZZO_SCONTATO_RIGA, 0) AS SCONTO_RIGA,")
                    Strsql.AppendLine(" RIGHE_BASE.PREZZO_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_BASE.PERC_SCONTO_DOCUMENTO,")
                    Strsql.AppendLine(" RIGHE_BASE.PREZZO_SCONTATO,")
                    ' Same clamp on the discount that includes the document percentage, based on
                    ' PREZZO_SCONTATO.
                    Strsql.AppendLine(" GREATEST(RIGHE_BASE.PREZZO - RIGHE_BASE.PREZZO_SCONTATO, 0) AS SCONTO,")
                    Strsql.AppendLine(" RIGHE_BASE.IDIVA,")
                    ' IVA is joined here on the effective IDIVA chosen below. PERC_IVA, DESC_IVA
                    ' and ARROTONDAMENTO_IVA therefore describe that rate, which may differ from
                    ' the price-list rate used inside RIGHE_NORMALIZZATE.
                    Strsql.AppendLine(" IVA.PERC AS PERC_IVA,")
                    Strsql.AppendLine(" IVA.DESCR AS DESC_IVA,")
                    Strsql.AppendLine(" IVA.ARROTONDAMENTO AS ARROTONDAMENTO_IVA")
                    Strsql.AppendLine(" FROM")
                    Strsql.AppendLine(" (")
                    Strsql.AppendLine(" SELECT ")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.IDDOC,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.IDVEND,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.IDARTICOLO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.DESCRIZIONE,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.DESCRIZIONE_ESTESA,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.SIGLA_UDM,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.CODICE,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.BAR_CODE,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.QTA,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.NUM_CONFEZIONI,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.IDPREZZO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.PREZZO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.PERC_IDSCONTO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.PRC_SCONTO1,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.PRC_SCONTO2,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.VAL_SCONTO,")
                    ' CALC_VALORE_RIGA_SCONTATO is given the unit price, the price-list rounding
                    ' and the line's own discount fields; its result is PREZZO_SCONTATO_RIGA.
                    Strsql.AppendLine(" CALC_VALORE_RIGA_SCONTATO(RIGHE_NORMALIZZATE.PREZZO,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.PERC_IDSCONTO,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.PRC_SCONTO1,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.PRC_SCONTO2,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.VAL_SCONTO) AS PREZZO_SCONTATO_RIGA,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.PERC_SCONTO_DOCUMENTO,")
                    ' The outer call receives the inner call's result as its price, together with
                    ' PERC_SCONTO_DOCUMENTO and zeros for the other discount fields. The document
                    ' percentage is therefore applied to the price after line discounts.
                    Strsql.AppendLine(" CALC_VALORE_RIGA_SCONTATO(")
                    Strsql.AppendLine("                           CALC_VALORE_RIGA_SCONTATO(RIGHE_NORMALIZZATE.PREZZO,")
                    Strsql.AppendLine("                                                     RIGHE_NORMALIZZATE.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine("                                                     RIGHE_NORMALIZZATE.PERC_IDSCONTO,")
                    Strsql.AppendLine("                                                     RIGHE_NORMALIZZATE.PRC_SCONTO1,")
                    Strsql.AppendLine("                                                     RIGHE_NORMALIZZATE.PRC_SCONTO2,")
                    Strsql.AppendLine("                                                     RIGHE_NORMALIZZATE.VAL_SCONTO),")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine("                           RIGHE_NORMALIZZATE.PERC_SCONTO_DOCUMENTO,")
                    Strsql.AppendLine("                           0, 0, 0) AS PREZZO_SCONTATO,")
                    Strsql.AppendLine(" RIGHE_NORMALIZZATE.IDIVA")
                    Strsql.AppendLine(" FROM")
                    Strsql.AppendLine(" (")
                    Strsql.AppendLine(" SELECT")
                    Strsql.AppendLine(" VENDITE.IDDOC,")
                    Strsql.AppendLine(" VENDITE.IDVEND,")
                    Strsql.AppendLine(" VENDITE.IDARTICOLO,")
                    Strsql.AppendLine(" LISTA_ARTICOLI.DESCRIZIONE,")
                    Strsql.AppendLine(" LISTA_ARTICOLI.DESCRIZIONE_ESTESA,")
                    Strsql.AppendLine(" LISTA_ARTICOLI.SIGLA_UDM,")
                    Strsql.AppendLine(" LISTA_ARTICOLI.CODICE,")
                    Strsql.AppendLine(" LISTA_ARTICOLI.BAR_CODE,")
                    Strsql.AppendLine(" VENDITE.QTA,")
                    Strsql.AppendLine(" VENDITE.NUM_CONFEZIONI,")
                    Strsql.AppendLine(" VENDITE.IDPREZZO,")
                    ' PREZZO is a per-unit price. A price-list amount of 0 stays 0. Otherwise
                    ' IMPORTO is divided by QTA_UNI, with a NULL or sub-one QTA_UNI treated as 1:
                    ' 12 with QTA_UNI 6 gives 2, and 12 with NULL gives 12.
                    Strsql.AppendLine(" DECODE(LISTINO.IMPORTO,")
                    Strsql.AppendLine("        0, 0,")
                    ' With IDIVA_APPLICATA 0 the unit amount is kept as is. Otherwise the taxable
                    ' part under the price-list rate is taken and the document rate's tax is added
                    ' back, rounded to that rate's ARROTONDAMENTO decimals. If F_CALC_IMPONIBILE
                    ' gives 100 and the document rate is 10 with rounding 2, PREZZO is 100 +
                    ' ROUND(100 / 100 * 10, 2) = 110. A document rate of 0 adds nothing.
                    Strsql.AppendLine("        DECODE(DOCUMENTI.IDIVA_APPLICATA, ")
                    Strsql.AppendLine("               0, ")
                    Strsql.AppendLine("               (LISTINO.IMPORTO / GREATEST(NVL(LISTINO.QTA_UNI, 1), 1)), ")
                    Strsql.AppendLine("               F_CALC_IMPONIBILE((LISTINO.IMPORTO / GREATEST(NVL(LISTINO.QTA_UNI, 1), 1)), IVA.PERC, IVA.ARROTONDAMENTO) + ")
                    Strsql.AppendLine("               DECODE(IVA_DOCUMENTO.PERC,")
                    Strsql.AppendLine("                      0, 0,")
                    Strsql.AppendLine("                      ROUND(F_CALC_IMPONIBILE((LISTINO.IMPORTO / GREATEST(NVL(LISTINO.QTA_UNI, 1), 1)), IVA.PERC, IVA.ARROTONDAMENTO) / 100 * IVA_DOCUMENTO.PERC, IVA_DOCUMENTO.ARROTONDAMENTO)")
                    Strsql.AppendLine("                     )")
                    Strsql.AppendLine("              )")
                    Strsql.AppendLine("       ) AS PREZZO,")
                    Strsql.AppendLine(" LISTINO.ARROTONDAMENTO AS ARROTONDAMENTO_LISTINO,")
                    Strsql.AppendLine(" VENDITE.PERC_IDSCONTO,")
                    Strsql.AppendLine(" VENDITE.PRC_SCONTO1,")
                    Strsql.AppendLine(" VENDITE.PRC_SCONTO2,")
                    ' VAL_SCONTO is stored for the whole line and is divided by QTA to get a
                    ' per-unit value, with a NULL or below-one quantity treated as 1: 6 with QTA 3
                    ' gives 2, while QTA 0.5 leaves 6. It is then converted to the document VAT
                    ' rate the same way as PREZZO, and a zero discount stays zero.
                    Strsql.AppendLine(" DECODE(VENDITE.VAL_SCONTO,")
                    Strsql.AppendLine("        0, 0,")
                    Strsql.AppendLine("        DECODE(DOCUMENTI.IDIVA_APPLICATA, ")
                    Strsql.AppendLine("               0, ")
                    Strsql.AppendLine("               (VENDITE.VAL_SCONTO / GREATEST(NVL(VENDITE.QTA, 0), 1)),")
                    Strsql.AppendLine("               F_CALC_IMPONIBILE((VENDITE.VAL_SCONTO / GREATEST(NVL(VENDITE.QTA, 0), 1)), IVA.PERC, IVA.ARROTONDAMENTO) + ")
                    Strsql.AppendLine("               DECODE(IVA_DOCUMENTO.PERC,")
                    Strsql.AppendLine("                      0, 0,")
                    Strsql.AppendLine("                      ROUND(F_CALC_IMPONIBILE((VENDITE.VAL_SCONTO / GREATEST(NVL(VENDITE.QTA, 0), 1)), IVA.PERC, IVA.ARROTONDAMENTO) / 100 * IVA_DOCUMENTO.PERC, IVA_DOCUMENTO.ARROTONDAMENTO)")
                    Strsql.AppendLine("                     )")
                    Strsql.AppendLine("              )")
                    Strsql.AppendLine("       ) AS VAL_SCONTO,")
                    Strsql.AppendLine(" DOCUMENTI.PERC_SCONTO AS PERC_SCONTO_DOCUMENTO,")
                    ' The effective VAT id is the document's forced rate when IDIVA_APPLICATA is
                    ' non-zero, otherwise the price-list rate. RIGHE_CALC joins IVA again on this
                    ' id.
                    Strsql.AppendLine(" DECODE(DOCUMENTI.IDIVA_APPLICATA, 0, LISTINO.IDIVA, DOCUMENTI.IDIVA_APPLICATA) AS IDIVA")
                    Strsql.AppendLine(" FROM")
                    ' Lines and headers come from V_DOCUMENTI and V_VENDITE, not from the
                    ' DOCUMENTI/STORICO_DOCUMENTI union used by V_EF_DOCUMENTI.
                    Strsql.AppendLine(" V_DOCUMENTI DOCUMENTI,")
                    Strsql.AppendLine(" V_VENDITE VENDITE,")
                    Strsql.AppendLine(" LISTINO,")
                    Strsql.AppendLine(" IVA,")
                    ' The extra literal row with IDIVA 0 gives documents with IDIVA_APPLICATA 0 a
                    ' partner in the inner join on IVA_DOCUMENTO below; without it those lines
                    ' would be dropped.
                    Strsql.AppendLine(" (SELECT IDIVA, PERC, ARROTONDAMENTO FROM IVA UNION ALL SELECT 0 AS IDIVA, 0 AS PERC, 0 AS ARROTONDAMENTO FROM DUAL) IVA_DOCUMENTO,")
                    Strsql.AppendLine(" (")
                    Strsql.AppendLine(" SELECT")
                    ' DISTINCT collapses repeated rows of V_RICERCA_ARTICOLI, so each combination
                    ' of article, code, barcode, unit and descriptions appears once in the join.
                    Strsql.AppendLine(" DISTINCT")
                    Strsql.AppendLine(" IDARTICOLO,")
                    Strsql.AppendLine(" CODICE,")
                    Strsql.AppendLine(" BAR_CODE,")
                    Strsql.AppendLine(" SIGLA AS SIGLA_UDM,")
                    Strsql.AppendLine(" DESCRIZIONE,")
                    Strsql.AppendLine(" DESCRIZIONE_ESTESA")
                    Strsql.AppendLine(" FROM")
                    Strsql.AppendLine(" V_RICERCA_ARTICOLI")
                    Strsql.AppendLine(" ORDER BY")
                    Strsql.AppendLine(" IDARTICOLO")
                    Strsql.AppendLine(" ) LISTA_ARTICOLI")
                    Strsql.AppendLine(" WHERE")
                    ' Types 2 and 12 match the two branches of V_EF_DOCUMENTI and the
                    ' EF_TIPO_DOCUMENTO seed.
                    Strsql.AppendLine(" DOCUMENTI.IDTIP_DOC IN (2, 12)")
                    Strsql.AppendLine(" AND")
                    Strsql.AppendLine(" VENDITE.IDDOC = DOCUMENTI.IDDOC")
                    Strsql.AppendLine(" AND")
                    Strsql.AppendLine(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")
                    Strsql.AppendLine(" AND")
                    Strsql.AppendLine(" VENDITE.IDARTICOLO = LISTA_ARTICOLI.IDARTICOLO")
                    Strsql.AppendLine(" AND")
                    ' This join supplies the price-list rate used to convert PREZZO and
                    ' VAL_SCONTO. The effective rate is joined separately one level up.
                    Strsql.AppendLine(" LISTINO.IDIVA = IVA.IDIVA")
                    Strsql.AppendLine(" AND")
                    Strsql.AppendLine(" DOCUMENTI.IDIVA_APPLICATA = IVA_DOCUMENTO.IDIVA")
                    Strsql.AppendLine(" ) RIGHE_NORMALIZZATE")
                    Strsql.AppendLine(" ) RIGHE_BASE, IVA")
                    Strsql.AppendLine(" WHERE")
                    Strsql.AppendLine(" RIGHE_BASE.IDIVA = IVA.IDIVA")
                    Strsql.AppendLine(" ) RIGHE_CALC")
                    Strsql.AppendLine(" ) RIGHE_UNITARI")
                    Strsql.AppendLine(" WHERE")
                    ' Outer join, so lines whose VAT rate has no EF mapping are kept.
                    Strsql.AppendLine(" RIGHE_UNITARI.IDIVA = V_EF_IVA.IDIVA(+)")
                    Strsql.AppendLine(" ORDER BY")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDDOC,")
                    Strsql.AppendLine(" RIGHE_UNITARI.IDVEND")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA LANCIO IVA
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_TRANS_IVA'")
                ' V_EF_TRANS_IVA is rebuilt on every call and must come after both V_EF_VENDITE
                ' and V_EF_DOCUMENTI.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append(" CREATE OR REPLACE VIEW V_EF_TRANS_IVA AS ")
                    ' Sums the per-line totals of V_EF_VENDITE into one row per document and VAT
                    ' rate. SPLIT_PAYMENT comes from V_EF_DOCUMENTI, and the inner join means
                    ' lines of documents missing from that view are not summed.
                    Strsql.Append(" SELECT")
                    Strsql.Append(" V_EF_VENDITE.IDDOC,")
                    Strsql.Append(" V_EF_DOCUMENTI.SPLIT_PAYMENT,")
                    Strsql.Append(" V_EF_VENDITE.IDIVA,")
                    Strsql.Append(" V_EF_VENDITE.PERC_IVA,")
                    Strsql.Append(" V_EF_VENDITE.DESC_IVA,")
                    Strsql.Append(" V_EF_VENDITE.ARROTONDAMENTO_IVA,")
                    Strsql.Append(" V_EF_VENDITE.CODICE_EF_IVA,")
                    Strsql.Append(" V_EF_VENDITE.DESC_EF_IVA,")
                    ' Every non-aggregated column in this select list also appears in GROUP BY. A
                    ' column added to the select list must be added there too, or Oracle rejects
                    ' the view.
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_RIGA) AS TOT_LORDO,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_SCONTO) AS TOT_LORDO_SCONTI,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_SCONTATO) AS TOT_LORDO_SCONTATO,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_IMPONIBILE) AS TOT_IMPONIBILE,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_IMPOSTA) AS TOT_IMPOSTA,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_SCONTO_IMPONIBILE) AS TOT_IMPONIBILE_SCONTI,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_IMPONIBILE_SCONTATO) AS TOT_IMPONIBILE_SCONTATO,")
                    Strsql.Append(" SUM(V_EF_VENDITE.TOT_IMPOSTA_SCONTATA) AS TOT_IMPOSTA_SCONTATA")
                    Strsql.Append(" FROM")
                    Strsql.Append(" V_EF_VENDITE, V_EF_DOCUMENTI")
                    Strsql.Append(" WHERE V_EF_VENDITE.IDDOC = V_EF_DOCUMENTI.IDDOC")
                    Strsql.Append(" GROUP BY")
                    Strsql.Append(" V_EF_VENDITE.IDDOC,")
                    Strsql.Append(" V_EF_DOCUMENTI.SPLIT_PAYMENT,")
                    Strsql.Append(" V_EF_VENDITE.IDIVA,")
                    Strsql.Append(" V_EF_VENDITE.PERC_IVA,")
                    Strsql.Append(" V_EF_VENDITE.DESC_IVA,")
                    Strsql.Append(" V_EF_VENDITE.ARROTONDAMENTO_IVA,")
                    Strsql.Append(" V_EF_VENDITE.CODICE_EF_IVA,")
                    Strsql.Append(" V_EF_VENDITE.DESC_EF_IVA")
                    Strsql.Append(" ORDER BY")
                    Strsql.Append(" V_EF_VENDITE.IDDOC,")
                    Strsql.Append(" V_EF_VENDITE.IDIVA")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'VISTA TRANSAZIONE DI PAGAMENTI
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_VIEWS WHERE VIEW_NAME = 'V_EF_TRANS_PAGAMENTI'")
                ' V_EF_TRANS_PAGAMENTI is rebuilt on every call and depends on V_EF_DOCUMENTI and
                ' V_EF_MOD_PAG being created first.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE OR REPLACE VIEW V_EF_TRANS_PAGAMENTI AS")
                    ' The view is nested four deep and reads best from the inside out: PAGAMENTI
                    ' groups settled payments by document, due day and mode; TOTALI adds the
                    ' document's discounted total and the sum paid; BASE_PAGAMENTI works out the
                    ' shortfall and the excess; CALC_PAGAMENTI numbers the rows and keeps running
                    ' sums, which the outer select splits across the rows.
                    Strsql.Append(" SELECT ")
                    Strsql.Append(" CALC_PAGAMENTI.IDDOC,")
                    Strsql.Append(" CALC_PAGAMENTI.SPLIT_PAYMENT,")
                    Strsql.Append(" CALC_PAGAMENTI.IDCOND_PAG,")
                    Strsql.Append(" CALC_PAGAMENTI.CODICE_EF_CONDPAG,")
                    Strsql.Append(" CALC_PAGAMENTI.SCADENZA,")
                    Strsql.Append(" CALC_PAGAMENTI.RIGA,")
                    Strsql.Append(" CALC_PAGAMENTI.IDMOD_PAG,")
                    Strsql.Append(" CALC_PAGAMENTI.DESCR,")
                    Strsql.Append(" CALC_PAGAMENTI.TIPO,")
                    Strsql.Append(" CALC_PAGAMENTI.BORSELLINO,")
                    Strsql.Append(" CALC_PAGAMENTI.CODICE_EF_PAGAMENTO,")
                    Strsql.Append(" CALC_PAGAMENTI.DESCR_EF_PAGAMENTO,")
                    Strsql.Append(" CALC_PAGAMENTI.IMPORTO,")
                    Strsql.Append(" CALC_PAGAMENTI.TOTALE_DOCUMENTO,")
                    Strsql.Append(" CALC_PAGAMENTI.TOTALE_PAGATO,")
                    ' Row 1 takes as much of the shortfall as its own amount allows. Each later
                    ' row takes the shortfall minus the running total up to the row before, capped
                    ' at its own amount and never below zero.
                    ' Example: a discounted total of 160.00 paid as 50.00 and 50.00 on two rows
                    ' gives DEC_PAG 60.00. Row 1 gets LEAST(50.00, 60.00) = 50.00 and row 2 gets
                    ' 60.00 - 50.00 = 10.00, so the two shares add up to the whole gap.
                    ' INCREMENTO_PAGAMENTO is built the same way from INC_PAG and INC_PAG_PROG.
                    Strsql.Append(" DECODE(CALC_PAGAMENTI.RIGA, 1, CALC_PAGAMENTI.DEC_PAG_RIGA, GREATEST(LEAST(CALC_PAGAMENTI.IMPORTO, CALC_PAGAMENTI.DEC_PAG - NVL(LAG(CALC_PAGAMENTI.DEC_PAG_PROG, 1) OVER (PARTITION BY CALC_PAGAMENTI.IDDOC ORDER BY CALC_PAGAMENTI.IDDOC, CALC_PAGAMENTI.RIGA), 0)), 0)) AS SCONTO_PAGAMENTO,")
                    Strsql.Append(" DECODE(CALC_PAGAMENTI.RIGA, 1, CALC_PAGAMENTI.INC_PAG_RIGA, GREATEST(LEAST(CALC_PAGAMENTI.IMPORTO, CALC_PAGAMENTI.INC_PAG - NVL(LAG(CALC_PAGAMENTI.INC_PAG_PROG, 1) OVER (PARTITION BY CALC_PAGAMENTI.IDDOC ORDER BY CALC_PAGAMENTI.IDDOC, CALC_PAGAMENTI.RIGA), 0)), 0)) AS INCREMENTO_PAGAMENTO")
                    Strsql.Append(" FROM ")
                    Strsql.Append(" (")
                    Strsql.Append("    SELECT ")
                    Strsql.Append("    BASE_PAGAMENTI.IDDOC,")
                    Strsql.Append("    BASE_PAGAMENTI.SPLIT_PAYMENT,")
                    Strsql.Append("    BASE_PAGAMENTI.IDCOND_PAG,")
                    Strsql.Append("    BASE_PAGAMENTI.CODICE_EF_CONDPAG,")
                    Strsql.Append("    BASE_PAGAMENTI.SCADENZA,")
                    ' RIGA restarts at 1 for each document and follows due date, then payment
                    ' mode. The running sums below use the same ordering; changing one without the
                    ' other would misalign the split.
                    Strsql.Append("    ROW_NUMBER () OVER (PARTITION BY BASE_PAGAMENTI.IDDOC ORDER BY BASE_PAGAMENTI.IDDOC, BASE_PAGAMENTI.SCADENZA, BASE_PAGAMENTI.IDMOD_PAG) AS RIGA,")
                    Strsql.Append("    BASE_PAGAMENTI.IDMOD_PAG,")
                    Strsql.Append("    BASE_PAGAMENTI.DESCR,")
                    Strsql.Append("    BASE_PAGAMENTI.TIPO,")
                    Strsql.Append("    BASE_PAGAMENTI.BORSELLINO,")
                    Strsql.Append("    BASE_PAGAMENTI.CODICE_EF_PAGAMENTO,")
                    Strsql.Append("    BASE_PAGAMENTI.DESCR_EF_PAGAMENTO,")
                    Strsql.Append("    BASE_PAGAMENTI.IMPORTO,")
                    Strsql.Append("    BASE_PAGAMENTI.TOTALE_DOCUMENTO_SCONTATO AS TOTALE_DOCUMENTO,")
                    Strsql.Append("    BASE_PAGAMENTI.TOTALE_PAGATO,")
                    Strsql.Append("    BASE_PAGAMENTI.DEC_PAG,")
                    ' DEC_PAG_RIGA caps the shortfall at the row's own amount. It is row 1's
                    ' share, which the outer DECODE uses directly.
                    Strsql.Append("    LEAST(BASE_PAGAMENTI.IMPORTO, BASE_PAGAMENTI.DEC_PAG) AS DEC_PAG_RIGA,")
                    ' DEC_PAG_PROG is a running sum of those capped values in RIGA order, and the
                    ' outer select reads its value on the previous row through LAG. With a
                    ' shortfall of 60.00 and three rows of 50.00, the running values are 50, 100
                    ' and 150, so row 3 gets GREATEST(LEAST(50.00, 60.00 - 100.00), 0) = 0.
                    Strsql.Append("    SUM(LEAST(BASE_PAGAMENTI.IMPORTO, BASE_PAGAMENTI.DEC_PAG)) OVER (PARTITION BY BASE_PAGAMENTI.IDDOC ORDER BY BASE_PAGAMENTI.IDDOC, BASE_PAGAMENTI.SCADENZA, BASE_PAGAMENTI.IDMOD_PAG) AS DEC_PAG_PROG,")
                    Strsql.Append("    BASE_PAGAMENTI.INC_PAG,")
                    Strsql.Append("    LEAST(BASE_PAGAMENTI.IMPORTO, BASE_PAGAMENTI.INC_PAG) AS INC_PAG_RIGA,")
                    Strsql.Append("    SUM(LEAST(BASE_PAGAMENTI.IMPORTO, BASE_PAGAMENTI.INC_PAG)) OVER (PARTITION BY BASE_PAGAMENTI.IDDOC ORDER BY BASE_PAGAMENTI.IDDOC, BASE_PAGAMENTI.SCADENZA, BASE_PAGAMENTI.IDMOD_PAG) AS INC_PAG_PROG")
                    Strsql.Append("    FROM")
                    Strsql.Append("    (      ")
                    Strsql.Append("       SELECT ")
                    Strsql.Append("       TOTALI.IDDOC,")
                    Strsql.Append("       TOTALI.TOTALE_DOCUMENTO_SCONTATO,")
                    Strsql.Append("       TOTALI.TOTALE_PAGATO,")
                    ' DEC_PAG is the shortfall. It is 0 when the discounted total equals the
                    ' amount paid, with a NULL paid sum counting as 0 in that test. It is the
                    ' total minus the paid sum when the total is larger, and 0 otherwise. A total
                    ' of 160.00 with 100.00 paid gives 60.00, and 170.00 paid gives 0.
                    Strsql.Append("       DECODE(TOTALI.TOTALE_DOCUMENTO_SCONTATO, ")
                    Strsql.Append("              NVL(TOTALI.TOTALE_PAGATO, 0), 0, ")
                    Strsql.Append("              DECODE(GREATEST(TOTALI.TOTALE_DOCUMENTO_SCONTATO, TOTALI.TOTALE_PAGATO),")
                    Strsql.Append("                     TOTALI.TOTALE_DOCUMENTO_SCONTATO, ")
                    Strsql.Append("       	      (TOTALI.TOTALE_DOCUMENTO_SCONTATO - TOTALI.TOTALE_PAGATO), 0)) AS DEC_PAG,")
                    ' INC_PAG is the excess and uses the opposite test. A total of 160.00 with
                    ' 170.00 paid gives 10.00, while any paid sum not above the total gives 0.
                    Strsql.Append("       DECODE(TOTALI.TOTALE_DOCUMENTO_SCONTATO, ")
                    Strsql.Append("              TOTALI.TOTALE_PAGATO, 0,")
                    Strsql.Append("              DECODE(GREATEST(TOTALI.TOTALE_DOCUMENTO_SCONTATO, NVL(TOTALI.TOTALE_PAGATO, 0)),")
                    Strsql.Append("                     TOTALI.TOTALE_PAGATO, (TOTALI.TOTALE_PAGATO - TOTALI.TOTALE_DOCUMENTO_SCONTATO), 0)) AS INC_PAG,")
                    Strsql.Append("       TOTALI.SPLIT_PAYMENT,")
                    Strsql.Append("       TOTALI.IDCOND_PAG,")
                    Strsql.Append("       TOTALI.SCADENZA,")
                    Strsql.Append("       TOTALI.CODICE_EF_CONDPAG,")
                    Strsql.Append("       TOTALI.IDMOD_PAG,")
                    Strsql.Append("       TOTALI.DESCR,")
                    Strsql.Append("       TOTALI.TIPO,")
                    Strsql.Append("       TOTALI.BORSELLINO,")
                    Strsql.Append("       TOTALI.CODICE_EF_PAGAMENTO,")
                    Strsql.Append("       TOTALI.DESCR_EF_PAGAMENTO,")
                    Strsql.Append("       TOTALI.IMPORTO")
                    Strsql.Append("       FROM")
                    Strsql.Append("       (      ")
                    Strsql.Append("       SELECT")
                    Strsql.Append("       V_EF_DOCUMENTI.IDDOC,")
                    Strsql.Append("       V_EF_DOCUMENTI.TOTALE_DOCUMENTO_SCONTATO,")
                    Strsql.Append("       V_EF_DOCUMENTI.SPLIT_PAYMENT,")
                    Strsql.Append("       V_EF_DOCUMENTI.IDCOND_PAG,")
                    Strsql.Append("       PAGAMENTI.SCADENZA,")
                    Strsql.Append("       V_EF_DOCUMENTI.CODICE_EF_CONDPAG,")
                    Strsql.Append("       PAGAMENTI.IDMOD_PAG,")
                    Strsql.Append("       V_EF_MOD_PAG.DESCR,")
                    Strsql.Append("       V_EF_MOD_PAG.TIPO,")
                    Strsql.Append("       V_EF_MOD_PAG.BORSELLINO,")
                    Strsql.Append("       V_EF_MOD_PAG.CODICE_EF AS CODICE_EF_PAGAMENTO,")
                    Strsql.Append("       V_EF_MOD_PAG.DESCR_EF AS DESCR_EF_PAGAMENTO,")
                    Strsql.Append("       PAGAMENTI.IMPORTO,")
                    ' TOTALE_PAGATO is an analytic sum, so each payment row keeps its own IMPORTO
                    ' and also carries the document's full paid sum.
                    Strsql.Append("       SUM(PAGAMENTI.IMPORTO) OVER (PARTITION BY V_EF_DOCUMENTI.IDDOC) AS TOTALE_PAGATO")
                    Strsql.Append("       FROM ")
                    Strsql.Append("       V_EF_DOCUMENTI,")
                    Strsql.Append("       (")
                    Strsql.Append("          SELECT ")
                    Strsql.Append("          SCADENZE.IDDOC,")
                    ' TRUNC drops the time of day, so payments due on the same day in the same
                    ' mode are summed into one row. That also makes the (document, day, mode)
                    ' triple unique for the RIGA ordering.
                    Strsql.Append("          TRUNC(SCADENZE.DATA_SCADENZA) AS SCADENZA,")
                    Strsql.Append("          PAGAMENTI.IDMOD_PAG,")
                    Strsql.Append("          SUM(PAGAMENTI.IMPORTO) AS IMPORTO")
                    Strsql.Append("          FROM ")
                    Strsql.Append("          V_SCADENZE SCADENZE,")
                    Strsql.Append("          V_PAGAMENTI PAGAMENTI")
                    Strsql.Append("          WHERE")
                    ' Only due dates with IDSTATO 0 and payments with IDSTATO 1 count; rows in
                    ' other states are left out of both the payment rows and TOTALE_PAGATO.
                    Strsql.Append("          SCADENZE.IDSTATO = 0")
                    Strsql.Append("          AND ")
                    Strsql.Append("          PAGAMENTI.IDSTATO = 1")
                    Strsql.Append("          AND")
                    Strsql.Append("          SCADENZE.IDSCAD = PAGAMENTI.IDSCAD")
                    Strsql.Append("          GROUP BY ")
                    Strsql.Append("          SCADENZE.IDDOC,")
                    Strsql.Append("          TRUNC(SCADENZE.DATA_SCADENZA),")
                    Strsql.Append("          PAGAMENTI.IDMOD_PAG")
                    Strsql.Append("          ORDER BY ")
                    Strsql.Append("          SCADENZE.IDDOC,")
                    Strsql.Append("          TRUNC(SCADENZE.DATA_SCADENZA),")
                    Strsql.Append("          PAGAMENTI.IDMOD_PAG")
                    Strsql.Append("       ) PAGAMENTI,")
                    Strsql.Append("       V_EF_MOD_PAG")
                    Strsql.Append("       WHERE")
                    ' These inner joins drop payments of documents outside V_EF_DOCUMENTI and
                    ' payments in a mode missing from MOD_PAG. A document with no qualifying
                    ' payment has no row in this view.
                    Strsql.Append("       PAGAMENTI.IDDOC = V_EF_DOCUMENTI.IDDOC")
                    Strsql.Append("       AND ")
                    Strsql.Append("       PAGAMENTI.IDMOD_PAG = V_EF_MOD_PAG.IDMOD_PAG")
                    Strsql.Append("       ORDER BY ")
                    Strsql.Append("       PAGAMENTI.IDDOC,")
                    Strsql.Append("       PAGAMENTI.SCADENZA,")
                    Strsql.Append("       PAGAMENTI.IDMOD_PAG")
                    Strsql.Append("       ) TOTALI")
                    Strsql.Append("    ) BASE_PAGAMENTI")
                    Strsql.Append(" ) CALC_PAGAMENTI")
                    Strsql.Append(" ORDER BY ")
                    Strsql.Append(" CALC_PAGAMENTI.IDDOC,")
                    Strsql.Append(" CALC_PAGAMENTI.RIGA")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'sequence di extract
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_SEQUENCES WHERE SEQUENCE_NAME = 'SEQ_EF_EXTRACT'")
                ' SEQ_EF_EXTRACT supplies the IDEXP that tags one export run across the four
                ' EXP_EF_ tables. USER_SEQUENCES is checked to decide whether it must be created.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The sequence is created with the EVOLUTION prefix. The procedure calls it
                    ' unqualified, and as a definer's-rights program it resolves the name in its
                    ' own schema, EVOLUTION.
                    Strsql.Append(" CREATE SEQUENCE EVOLUTION.SEQ_EF_EXTRACT")
                    ' START WITH 2 and INCREMENT BY 2 give 2, 4, 6 and so on. CACHE 20 can lose
                    ' cached values on an instance restart, leaving gaps. NOCYCLE makes NEXTVAL
                    ' fail at MAXVALUE instead of wrapping.
                    Strsql.Append("   START WITH 2")
                    Strsql.Append("   INCREMENT BY 2")
                    Strsql.Append("   MAXVALUE 9999999999999999999999999999")
                    Strsql.Append("   MINVALUE 2")
                    Strsql.Append("   NOCYCLE")
                    Strsql.Append("   CACHE 20")
                    Strsql.Append("   NOORDER")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                'TABELLA DI EXPORT
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EXP_EF_DOCUMENTI'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' EXP_EF_DOCUMENTI holds one header snapshot per export: configuration values,
                    ' document data and party details, keyed by IDEXP and IDDOC. A document
                    ' exported twice has two rows with different IDEXP.
                    Strsql.Append(" CREATE TABLE EXP_EF_DOCUMENTI")
                    Strsql.Append(" (")
                    Strsql.Append(" IDEXP NUMBER NOT NULL,")
                    Strsql.Append(" REGIME VARCHAR2(255),")
                    Strsql.Append(" SOCIO_UNICO VARCHAR2(255),")
                    Strsql.Append(" STATO_LIQUIDAZIONE VARCHAR2(255),")
                    Strsql.Append(" CODICE_DESTINATARIO VARCHAR2(255),")
                    Strsql.Append(" CODICE_SDI VARCHAR2(255),")
                    Strsql.Append(" CODICE_REA_PV VARCHAR2(255),")
                    Strsql.Append(" CODICE_REA VARCHAR2(255),")
                    Strsql.Append(" CAPITALE_SOCIALE VARCHAR2(255),")
                    Strsql.Append(" ANNO VARCHAR2(4),")
                    Strsql.Append(" CONTATORE NUMBER,")
                    Strsql.Append(" DATA_INS DATE,")
                    ' STATO_DOCUMENTO defaults to 0, and the procedure also writes 0 explicitly;
                    ' nothing in this method changes it afterwards.
                    Strsql.Append(" STATO_DOCUMENTO NUMBER DEFAULT 0 NOT NULL,")
                    Strsql.Append(" DATA_DOCUMENTO DATE,")
                    Strsql.Append(" IDDOC NUMBER,")
                    Strsql.Append(" IDTIP_DOC NUMBER,")
                    Strsql.Append(" CODICE_EF_TIPDOC VARCHAR2(255),")
                    Strsql.Append(" DESC_EF_TIPDOC VARCHAR2(255),")
                    Strsql.Append(" IDMITT NUMBER,")
                    Strsql.Append(" IDDEST NUMBER,")
                    Strsql.Append(" IDVALUTA VARCHAR2(3),")
                    Strsql.Append(" SPLIT_PAYMENT NUMBER DEFAULT 0,")
                    Strsql.Append(" IDCOND_PAG NUMBER,")
                    Strsql.Append(" TOTALE_DOCUMENTO NUMBER,")
                    Strsql.Append(" TOTALE_DOCUMENTO_SCONTATO NUMBER,")
                    ' TOTALE_RIGHE_SCONTATO and ARROTONDAMENTO_DOCUMENTO exist only here, not in
                    ' V_EF_DOCUMENTI; the procedure computes them at export time.
                    Strsql.Append(" TOTALE_RIGHE_SCONTATO NUMBER,")
                    Strsql.Append(" ARROTONDAMENTO_DOCUMENTO NUMBER,")
                    Strsql.Append(" CODICE_EF_CONDPAG VARCHAR2(255),")
                    Strsql.Append(" DESCR_EF_CONDPAG VARCHAR2(255),")
                    ' The party columns have fixed widths. An ANAGRAFICA value longer than these
                    ' limits makes the procedure's INSERT fail with a value-too-large error.
                    Strsql.Append(" MITT_PARTITA_IVA VARCHAR2(15),")
                    Strsql.Append(" MITT_COD_FISC VARCHAR2(16),")
                    Strsql.Append(" MITT_RAG_SOC VARCHAR2(100),")
                    Strsql.Append(" MITT_COGNOME VARCHAR2(50),")
                    Strsql.Append(" MITT_NOME VARCHAR2(50),")
                    Strsql.Append(" MITT_INDIRIZZO VARCHAR2(100),")
                    Strsql.Append(" MITT_CIVICO VARCHAR2(20),")
                    Strsql.Append(" MITT_CAP VARCHAR2(10),")
                    Strsql.Append(" MITT_LOCALITA VARCHAR2(100),")
                    Strsql.Append(" MITT_PROV VARCHAR2(2),")
                    Strsql.Append(" MITT_IDNAZ VARCHAR2(4),")
                    Strsql.Append(" DEST_PARTITA_IVA VARCHAR2(15),")
                    Strsql.Append(" DEST_COD_FISC VARCHAR2(16),")
                    Strsql.Append(" DEST_RAG_SOC VARCHAR2(100),")
                    Strsql.Append(" DEST_COGNOME VARCHAR2(50),")
                    Strsql.Append(" DEST_NOME VARCHAR2(50),")
                    Strsql.Append(" DEST_INDIRIZZO VARCHAR2(100),")
                    Strsql.Append(" DEST_CIVICO VARCHAR2(20),")
                    Strsql.Append(" DEST_CAP VARCHAR2(10),")
                    Strsql.Append(" DEST_LOCALITA VARCHAR2(100),")
                    Strsql.Append(" DEST_PROV VARCHAR2(2),")
                    Strsql.Append(" DEST_IDNAZ VARCHAR2(4)")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                ' The first of two indexes with the same columns in opposite order. IDEXP first
                ' serves the V_LEXP views, which join on IDEXP and IDDOC.
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EXP_EF_DOCUMENTI1'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EXP_EF_DOCUMENTI1 ON EXP_EF_DOCUMENTI (IDEXP, IDDOC)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                ' IDDOC first serves the MAX(IDEXP) grouping per IDDOC in V_LEXP_EF_IDDOC and
                ' lookups by document.
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EXP_EF_DOCUMENTI2'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE INDEX IDX_EXP_EF_DOCUMENTI2 ON EXP_EF_DOCUMENTI (IDDOC, IDEXP)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If

                '*****************************************************************************
                'RIGHE
                'TABELLA DI EXPORT DELLE RIGHE
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EXP_EF_VENDITE'")
                ' EXP_EF_VENDITE holds a per-line snapshot of the unit values in V_EF_VENDITE. The
                ' TOT_ columns are not stored; V_LEXP_EF_VENDITE recomputes them from QTA.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE TABLE EXP_EF_VENDITE")
                    Strsql.Append(" (")
                    Strsql.Append(" IDEXP NUMBER NOT NULL,")
                    Strsql.Append(" IDDOC NUMBER,")
                    Strsql.Append(" IDVEND NUMBER,")
                    Strsql.Append(" IDARTICOLO NUMBER,")
                    Strsql.Append(" DESCRIZIONE VARCHAR2(255),")
                    Strsql.Append(" DESCRIZIONE_ESTESA VARCHAR2(255),")
                    Strsql.Append(" SIGLA_UDM VARCHAR2(10),")
                    Strsql.Append(" CODICE VARCHAR2(30),")
                    Strsql.Append(" BAR_CODE VARCHAR2(100),")
                    Strsql.Append(" QTA NUMBER,")
                    Strsql.Append(" NUM_CONFEZIONI NUMBER,")
                    Strsql.Append(" IDPREZZO NUMBER,")
                    Strsql.Append(" PREZZO NUMBER,")
                    Strsql.Append(" ARROTONDAMENTO_LISTINO NUMBER,")
                    Strsql.Append(" PERC_IDSCONTO NUMBER,")
                    Strsql.Append(" PRC_SCONTO1 NUMBER,")
                    Strsql.Append(" PRC_SCONTO2 NUMBER,")
                    Strsql.Append(" VAL_SCONTO NUMBER,")
                    Strsql.Append(" SCONTO_RIGA NUMBER,")
                    Strsql.Append(" PREZZO_SCONTATO_RIGA NUMBER,")
                    Strsql.Append(" PERC_SCONTO_DOCUMENTO NUMBER,")
                    Strsql.Append(" SCONTO NUMBER,")
                    Strsql.Append(" PREZZO_SCONTATO NUMBER,")
                    Strsql.Append(" IDIVA NUMBER,")
                    Strsql.Append(" PERC_IVA NUMBER,")
                    Strsql.Append(" DESC_IVA VARCHAR2(100),")
                    Strsql.Append(" ARROTONDAMENTO_IVA NUMBER,")
                    Strsql.Append(" CODICE_EF_IVA VARCHAR2(255),")
                    Strsql.Append(" DESC_EF_IVA VARCHAR2(255),")
                    Strsql.Append(" IMPONIBILE NUMBER,")
                    Strsql.Append(" IMPOSTA NUMBER,")
                    Strsql.Append(" SCONTO_IMPONIBILE_RIGA NUMBER,")
                    Strsql.Append(" IMPONIBILE_SCONTATO_RIGA NUMBER,")
                    Strsql.Append(" IMPOSTA_SCONTATA_RIGA NUMBER,")
                    Strsql.Append(" SCONTO_IMPONIBILE NUMBER,")
                    Strsql.Append(" IMPONIBILE_SCONTATO NUMBER,")
                    Strsql.Append(" IMPOSTA_SCONTATA NUMBER")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EXP_EF_VENDITE'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The index on (IDEXP, IDDOC) matches the join in V_LEXP_EF_VENDITE.
                    Strsql.Append("CREATE INDEX IDX_EXP_EF_VENDITE ON EXP_EF_VENDITE (IDEXP, IDDOC)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************

                '*****************************************************************************
                'IVA
                'TABELLA DI EXPORT DELL'IVA
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EXP_EF_IVA'")
                ' EXP_EF_IVA holds the per-rate totals copied from V_EF_TRANS_IVA for one export.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE TABLE EXP_EF_IVA")
                    Strsql.Append(" (")
                    Strsql.Append(" IDEXP NUMBER NOT NULL,")
                    Strsql.Append(" IDDOC NUMBER,")
                    Strsql.Append(" SPLIT_PAYMENT NUMBER,")
                    Strsql.Append(" IDIVA NUMBER,")
                    Strsql.Append(" PERC_IVA NUMBER,")
                    Strsql.Append(" DESC_IVA VARCHAR2(100),")
                    Strsql.Append(" CODICE_EF_IVA VARCHAR2(255),")
                    Strsql.Append(" DESC_EF_IVA VARCHAR2(255),")
                    Strsql.Append(" TOT_LORDO NUMBER,")
                    Strsql.Append(" TOT_LORDO_SCONTI NUMBER,")
                    Strsql.Append(" TOT_LORDO_SCONTATO NUMBER,")
                    Strsql.Append(" TOT_IMPONIBILE NUMBER,")
                    Strsql.Append(" TOT_IMPOSTA NUMBER,")
                    Strsql.Append(" TOT_IMPONIBILE_SCONTI NUMBER,")
                    Strsql.Append(" TOT_IMPONIBILE_SCONTATO NUMBER,")
                    Strsql.Append(" TOT_IMPOSTA_SCONTATA NUMBER")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EXP_EF_IVA'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' IDIVA is included because one export has one row per document and VAT rate.
                    Strsql.Append("CREATE INDEX IDX_EXP_EF_IVA ON EXP_EF_IVA (IDEXP, IDDOC, IDIVA)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************

                '*****************************************************************************
                'PAGAMENTI
                'TABELLA DI EXPORT DEI PAGAMENTI
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'EXP_EF_PAGAMENTI'")
                ' EXP_EF_PAGAMENTI holds the payment rows copied from V_EF_TRANS_PAGAMENTI.
                ' SPLIT_PAYMENT is not stored here; V_LEXP_EF_PAGAMENTI takes it from the header
                ' export instead.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append("CREATE TABLE EXP_EF_PAGAMENTI")
                    Strsql.Append(" (")
                    ' IDEXP is NOT NULL in all four export tables; it is the only link between the
                    ' rows of one run.
                    Strsql.Append(" IDEXP NUMBER NOT NULL,")
                    Strsql.Append(" IDDOC NUMBER,")
                    Strsql.Append(" IDCOND_PAG NUMBER,")
                    Strsql.Append(" CODICE_EF_CONDPAG VARCHAR2(255),")
                    Strsql.Append(" SCADENZA DATE,")
                    Strsql.Append(" RIGA NUMBER,")
                    Strsql.Append(" IDMOD_PAG NUMBER,")
                    Strsql.Append(" DESCR VARCHAR2(30),")
                    Strsql.Append(" TIPO VARCHAR2(1),")
                    Strsql.Append(" BORSELLINO NUMBER DEFAULT 0,")
                    Strsql.Append(" CODICE_EF_PAGAMENTO VARCHAR2(255),")
                    Strsql.Append(" DESCR_EF_PAGAMENTO VARCHAR2(255),")
                    Strsql.Append(" IMPORTO NUMBER,")
                    Strsql.Append(" TOTALE_DOCUMENTO NUMBER,")
                    Strsql.Append(" TOTALE_PAGATO NUMBER,")
                    Strsql.Append(" SCONTO_PAGAMENTO NUMBER,")
                    Strsql.Append(" INCREMENTO_PAGAMENTO NUMBER")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                rsTest = Connection.ExecuteQuery("SELECT * FROM USER_INDEXES WHERE INDEX_NAME = 'IDX_EXP_EF_PAGAMENTI'")
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' The index follows the key of a payment row within one export: document, mode
                    ' and row number.
                    Strsql.Append("CREATE INDEX IDX_EXP_EF_PAGAMENTI ON EXP_EF_PAGAMENTI (IDEXP, IDDOC, IDMOD_PAG, RIGA)")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************

                '*****************************************************************************
                'VISTE INTERNE
                'documenti
                Strsql = New System.Text.StringBuilder
                ' V_LEXP_EF_IDDOC has no existence check and is replaced on each call. For each
                ' IDDOC it keeps the highest IDEXP, and every V_LEXP_ view joins through it on
                ' both IDDOC and IDEXP to show only that export. IDDOC 7 exported under IDEXP 4
                ' and 10 gives the row (7, 10).
                Strsql.Append("CREATE OR REPLACE VIEW V_LEXP_EF_IDDOC AS SELECT IDDOC, MAX(IDEXP) AS IDEXP FROM EXP_EF_DOCUMENTI GROUP BY IDDOC ORDER BY IDDOC")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                Strsql = New System.Text.StringBuilder
                ' Gives the full header row of that latest export for each document. It depends on
                ' V_LEXP_EF_IDDOC, created just before, and is itself read by V_LEXP_EF_PAGAMENTI
                ' below.
                Strsql.Append(" CREATE OR REPLACE VIEW V_LEXP_EF_DOCUMENTI AS")
                Strsql.Append(" SELECT")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDEXP,")
                Strsql.Append(" EXP_EF_DOCUMENTI.REGIME,")
                Strsql.Append(" EXP_EF_DOCUMENTI.SOCIO_UNICO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.STATO_LIQUIDAZIONE,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_DESTINATARIO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_SDI,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_REA_PV,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_REA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CAPITALE_SOCIALE,")
                Strsql.Append(" EXP_EF_DOCUMENTI.ANNO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CONTATORE,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DATA_INS,")
                Strsql.Append(" EXP_EF_DOCUMENTI.STATO_DOCUMENTO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DATA_DOCUMENTO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDDOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDTIP_DOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_EF_TIPDOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DESC_EF_TIPDOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDMITT,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDDEST,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDVALUTA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.SPLIT_PAYMENT,")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDCOND_PAG,")
                Strsql.Append(" EXP_EF_DOCUMENTI.TOTALE_DOCUMENTO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.TOTALE_DOCUMENTO_SCONTATO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.TOTALE_RIGHE_SCONTATO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.ARROTONDAMENTO_DOCUMENTO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.CODICE_EF_CONDPAG,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DESCR_EF_CONDPAG,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_PARTITA_IVA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_COD_FISC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_RAG_SOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_COGNOME,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_NOME,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_INDIRIZZO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_CIVICO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_CAP,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_LOCALITA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_PROV,")
                Strsql.Append(" EXP_EF_DOCUMENTI.MITT_IDNAZ,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_PARTITA_IVA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_COD_FISC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_RAG_SOC,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_COGNOME,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_NOME,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_INDIRIZZO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_CIVICO,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_CAP,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_LOCALITA,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_PROV,")
                Strsql.Append(" EXP_EF_DOCUMENTI.DEST_IDNAZ")
                Strsql.Append(" FROM")
                ' Joining on both IDDOC and IDEXP is what filters out older exports; joining on
                ' IDDOC alone would return every snapshot.
                Strsql.Append(" EXP_EF_DOCUMENTI, V_LEXP_EF_IDDOC")
                Strsql.Append(" WHERE")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDDOC = V_LEXP_EF_IDDOC.IDDOC")
                Strsql.Append(" AND")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDEXP = V_LEXP_EF_IDDOC.IDEXP")
                Strsql.Append(" ORDER BY")
                Strsql.Append(" EXP_EF_DOCUMENTI.IDDOC")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                'righe
                Strsql = New System.Text.StringBuilder
                ' Gives the line rows of the latest export, with the TOT_ columns and the
                ' F_DESC_SCONTI_RIGA texts recomputed from the stored unit values by the same
                ' formulas as V_EF_VENDITE. A change to those formulas there needs the same change
                ' here.
                Strsql.Append(" CREATE OR REPLACE VIEW V_LEXP_EF_VENDITE AS")
                Strsql.Append(" SELECT")
                Strsql.Append(" EXP_EF_VENDITE.IDEXP,")
                Strsql.Append(" EXP_EF_VENDITE.IDDOC,")
                Strsql.Append(" EXP_EF_VENDITE.IDVEND,")
                Strsql.Append(" EXP_EF_VENDITE.IDARTICOLO,")
                Strsql.Append(" EXP_EF_VENDITE.DESCRIZIONE,")
                Strsql.Append(" EXP_EF_VENDITE.DESCRIZIONE_ESTESA,")
                Strsql.Append(" EXP_EF_VENDITE.SIGLA_UDM,")
                Strsql.Append(" EXP_EF_VENDITE.CODICE,")
                Strsql.Append(" EXP_EF_VENDITE.BAR_CODE,")
                Strsql.Append(" EXP_EF_VENDITE.QTA,")
                Strsql.Append(" EXP_EF_VENDITE.NUM_CONFEZIONI,")
                Strsql.Append(" EXP_EF_VENDITE.IDPREZZO,")
                Strsql.Append(" EXP_EF_VENDITE.PREZZO,")
                Strsql.Append(" EXP_EF_VENDITE.ARROTONDAMENTO_LISTINO,")
                Strsql.Append(" EXP_EF_VENDITE.PERC_IDSCONTO,")
                Strsql.Append(" EXP_EF_VENDITE.PRC_SCONTO1,")
                Strsql.Append(" EXP_EF_VENDITE.PRC_SCONTO2,")
                Strsql.Append(" EXP_EF_VENDITE.VAL_SCONTO,")
                Strsql.Append(" EXP_EF_VENDITE.SCONTO_RIGA,")
                Strsql.Append(" EXP_EF_VENDITE.PREZZO_SCONTATO_RIGA,")
                Strsql.Append(" EXP_EF_VENDITE.PERC_SCONTO_DOCUMENTO,")
                Strsql.Append(" EXP_EF_VENDITE.SCONTO,")
                Strsql.Append(" EXP_EF_VENDITE.PREZZO_SCONTATO,")
                Strsql.Append(" EXP_EF_VENDITE.IDIVA,")
                Strsql.Append(" EXP_EF_VENDITE.PERC_IVA,")
                Strsql.Append(" EXP_EF_VENDITE.DESC_IVA,")
                Strsql.Append(" EXP_EF_VENDITE.ARROTONDAMENTO_IVA,")
                Strsql.Append(" EXP_EF_VENDITE.CODICE_EF_IVA,")
                Strsql.Append(" EXP_EF_VENDITE.DESC_EF_IVA,")
                Strsql.Append(" EXP_EF_VENDITE.IMPONIBILE,")
                Strsql.Append(" EXP_EF_VENDITE.IMPOSTA,")
                Strsql.Append(" EXP_EF_VENDITE.SCONTO_IMPONIBILE_RIGA,")
                Strsql.Append(" EXP_EF_VENDITE.IMPONIBILE_SCONTATO_RIGA,")
                Strsql.Append(" EXP_EF_VENDITE.IMPOSTA_SCONTATA_RIGA,")
                Strsql.Append(" EXP_EF_VENDITE.SCONTO_IMPONIBILE,")
                Strsql.Append(" EXP_EF_VENDITE.IMPONIBILE_SCONTATO,")
                Strsql.Append(" EXP_EF_VENDITE.IMPOSTA_SCONTATA,")
                ' Append and AppendLine are mixed in this statement. The line breaks only separate
                ' tokens and do not change the SQL.
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO                   AS TOT_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.SCONTO_RIGA              AS TOT_SCONTO_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO_SCONTATO_RIGA     AS TOT_SCONTATO_RIGA,")
                Strsql.AppendLine(" F_DESC_SCONTI_RIGA(EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO, EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO_SCONTATO_RIGA, EXP_EF_VENDITE.PERC_IDSCONTO, EXP_EF_VENDITE.PRC_SCONTO1, EXP_EF_VENDITE.PRC_SCONTO2, EXP_EF_VENDITE.VAL_SCONTO, EXP_EF_VENDITE.QTA, 0) AS DESC_SCONTI_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.SCONTO                   AS TOT_SCONTO,")
                Strsql.AppendLine(" F_DESC_SCONTI_RIGA(EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO, EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO_SCONTATO_RIGA, EXP_EF_VENDITE.PERC_IDSCONTO, EXP_EF_VENDITE.PRC_SCONTO1, EXP_EF_VENDITE.PRC_SCONTO2, EXP_EF_VENDITE.VAL_SCONTO, EXP_EF_VENDITE.QTA, EXP_EF_VENDITE.PERC_SCONTO_DOCUMENTO) AS DESC_SCONTI_TOT,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.PREZZO_SCONTATO          AS TOT_SCONTATO,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPONIBILE               AS TOT_IMPONIBILE,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPOSTA                  AS TOT_IMPOSTA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.SCONTO_IMPONIBILE_RIGA   AS TOT_SCONTO_IMPONIBILE_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPONIBILE_SCONTATO_RIGA AS TOT_IMPONIBILE_SCONTATO_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPOSTA_SCONTATA_RIGA    AS TOT_IMPOSTA_SCONTATA_RIGA,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.SCONTO_IMPONIBILE        AS TOT_SCONTO_IMPONIBILE,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPONIBILE_SCONTATO      AS TOT_IMPONIBILE_SCONTATO,")
                Strsql.AppendLine(" EXP_EF_VENDITE.QTA * EXP_EF_VENDITE.IMPOSTA_SCONTATA         AS TOT_IMPOSTA_SCONTATA")
                ' Joined through V_LEXP_EF_IDDOC, so lines of an older export of the same document
                ' are hidden.
                Strsql.Append(" FROM V_LEXP_EF_IDDOC, EXP_EF_VENDITE")
                Strsql.Append(" WHERE")
                Strsql.Append(" V_LEXP_EF_IDDOC.IDDOC = EXP_EF_VENDITE.IDDOC")
                Strsql.Append(" AND")
                Strsql.Append(" V_LEXP_EF_IDDOC.IDEXP = EXP_EF_VENDITE.IDEXP")
                Strsql.Append(" ORDER BY ")
                Strsql.Append(" EXP_EF_VENDITE.IDDOC, EXP_EF_VENDITE.IDVEND")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                'iva
                Strsql = New System.Text.StringBuilder
                ' Gives the VAT totals of the latest export per document, through the same
                ' two-column join.
                Strsql.Append(" CREATE OR REPLACE VIEW V_LEXP_EF_IVA AS")
                Strsql.Append(" SELECT")
                Strsql.Append(" EXP_EF_IVA.IDEXP,")
                Strsql.Append(" EXP_EF_IVA.IDDOC,")
                Strsql.Append(" EXP_EF_IVA.SPLIT_PAYMENT,")
                Strsql.Append(" EXP_EF_IVA.IDIVA,")
                Strsql.Append(" EXP_EF_IVA.PERC_IVA,")
                Strsql.Append(" EXP_EF_IVA.DESC_IVA,")
                Strsql.Append(" EXP_EF_IVA.CODICE_EF_IVA,")
                Strsql.Append(" EXP_EF_IVA.DESC_EF_IVA,")
                Strsql.Append(" EXP_EF_IVA.TOT_LORDO,")
                Strsql.Append(" EXP_EF_IVA.TOT_LORDO_SCONTI,")
                Strsql.Append(" EXP_EF_IVA.TOT_LORDO_SCONTATO,")
                Strsql.Append(" EXP_EF_IVA.TOT_IMPONIBILE,")
                Strsql.Append(" EXP_EF_IVA.TOT_IMPOSTA,")
                Strsql.Append(" EXP_EF_IVA.TOT_IMPONIBILE_SCONTI,")
                Strsql.Append(" EXP_EF_IVA.TOT_IMPONIBILE_SCONTATO,")
                Strsql.Append(" EXP_EF_IVA.TOT_IMPOSTA_SCONTATA")
                Strsql.Append(" FROM")
                Strsql.Append(" V_LEXP_EF_IDDOC, EXP_EF_IVA")
                Strsql.Append(" WHERE")
                Strsql.Append(" V_LEXP_EF_IDDOC.IDDOC = EXP_EF_IVA.IDDOC")
                Strsql.Append(" AND")
                Strsql.Append(" V_LEXP_EF_IDDOC.IDEXP = EXP_EF_IVA.IDEXP")
                Strsql.Append(" ORDER BY")
                Strsql.Append(" EXP_EF_IVA.IDDOC,")
                Strsql.Append(" EXP_EF_IVA.IDIVA")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                'pagamenti
                Strsql = New System.Text.StringBuilder
                ' Joined to V_LEXP_EF_DOCUMENTI rather than V_LEXP_EF_IDDOC, so each payment row
                ' also carries year, counter, dates and SPLIT_PAYMENT from the header. A payment
                ' export with no header row under the same IDEXP does not appear.
                Strsql.Append("CREATE OR REPLACE VIEW V_LEXP_EF_PAGAMENTI AS")
                Strsql.Append(" SELECT")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.IDEXP,")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.ANNO,")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.CONTATORE,")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.DATA_INS,")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.DATA_DOCUMENTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.IDDOC,")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.SPLIT_PAYMENT,")
                Strsql.Append(" EXP_EF_PAGAMENTI.IDCOND_PAG,")
                Strsql.Append(" EXP_EF_PAGAMENTI.CODICE_EF_CONDPAG,")
                Strsql.Append(" EXP_EF_PAGAMENTI.SCADENZA,")
                Strsql.Append(" EXP_EF_PAGAMENTI.RIGA,")
                Strsql.Append(" EXP_EF_PAGAMENTI.IDMOD_PAG,")
                Strsql.Append(" EXP_EF_PAGAMENTI.DESCR,")
                Strsql.Append(" EXP_EF_PAGAMENTI.TIPO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.BORSELLINO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.CODICE_EF_PAGAMENTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.DESCR_EF_PAGAMENTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.IMPORTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.TOTALE_DOCUMENTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.TOTALE_PAGATO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.SCONTO_PAGAMENTO,")
                Strsql.Append(" EXP_EF_PAGAMENTI.INCREMENTO_PAGAMENTO")
                Strsql.Append(" FROM")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI, EXP_EF_PAGAMENTI")
                Strsql.Append(" WHERE")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.IDDOC = EXP_EF_PAGAMENTI.IDDOC")
                Strsql.Append(" AND")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.IDEXP = EXP_EF_PAGAMENTI.IDEXP")
                Strsql.Append(" ORDER BY")
                Strsql.Append(" V_LEXP_EF_DOCUMENTI.IDDOC,")
                Strsql.Append(" EXP_EF_PAGAMENTI.RIGA")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                '*****************************************************************************

                '*****************************************************************************
                'PROCEDURA DI EXPORT DEL DOCUMENTO
                rsTest = Connection.ExecuteQuery("SELECT * FROM ALL_OBJECTS WHERE OWNER = 'EVOLUTION' AND OBJECT_NAME = 'P_EF_EXPORT_DOCUMENTO'")
                ' The check is made in the EVOLUTION schema, like the function's, but bTest forces
                ' the procedure to be replaced on each call anyway.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Or bTest Then
                    Strsql = New System.Text.StringBuilder
                    ' Takes a document id and returns through nIdExp the IDEXP under which its
                    ' rows were written, so the caller can read the snapshot back by that key.
                    ' Unqualified table and view names in the body resolve in the EVOLUTION schema
                    ' that owns the procedure.
                    Strsql.Append("CREATE OR REPLACE PROCEDURE EVOLUTION.P_EF_EXPORT_DOCUMENTO(parIDDOC IN NUMBER, nIdExp OUT NUMBER)")
                    Strsql.Append(" IS")
                    Strsql.Append("    nIdExpCounter NUMBER;")
                    Strsql.Append("    nTOTALE_RIGHE_SCONTATO NUMBER;")
                    Strsql.Append("    nARROTONDAMENTO_DOCUMENTO NUMBER;")
                    Strsql.Append(" BEGIN")
                    ' The sequence is read once, and the value is reused by all four inserts, so
                    ' header, lines, VAT totals and payments of one run share a single IDEXP.
                    Strsql.Append("    SELECT SEQ_EF_EXTRACT.NEXTVAL INTO nIdExpCounter FROM DUAL;")
                    Strsql.Append("    nIdExp := nIdExpCounter;")
                    ' Sums the line totals after all discounts for this document. NVL turns a
                    ' document with no lines into 0 rather than NULL.
                    Strsql.Append("    SELECT NVL(SUM(TOT_SCONTATO), 0) INTO nTOTALE_RIGHE_SCONTATO FROM V_EF_VENDITE WHERE IDDOC = parIDDOC;")
                    Strsql.Append("    INSERT INTO EXP_EF_DOCUMENTI")
                    Strsql.Append("    (")
                    Strsql.Append("    IDEXP,")
                    Strsql.Append("    REGIME,")
                    Strsql.Append("    SOCIO_UNICO,")
                    Strsql.Append("    STATO_LIQUIDAZIONE,")
                    Strsql.Append("    CODICE_DESTINATARIO,")
                    Strsql.Append("    CODICE_SDI,")
                    Strsql.Append("    CODICE_REA_PV,")
                    Strsql.Append("    CODICE_REA,")
                    Strsql.Append("    CAPITALE_SOCIALE,")
                    Strsql.Append("    ANNO,")
                    Strsql.Append("    CONTATORE,")
                    Strsql.Append("    DATA_INS,")
                    Strsql.Append("    STATO_DOCUMENTO,")
                    Strsql.Append("    DATA_DOCUMENTO,")
                    Strsql.Append("    IDDOC,")
                    Strsql.Append("    IDTIP_DOC,")
                    Strsql.Append("    CODICE_EF_TIPDOC,")
                    Strsql.Append("    DESC_EF_TIPDOC,")
                    Strsql.Append("    IDMITT,")
                    Strsql.Append("    IDDEST,")
                    Strsql.Append("    IDVALUTA,")
                    Strsql.Append("    SPLIT_PAYMENT,")
                    Strsql.Append("    IDCOND_PAG,")
                    Strsql.Append("    TOTALE_DOCUMENTO,")
                    Strsql.Append("    TOTALE_DOCUMENTO_SCONTATO,")
                    Strsql.Append("    TOTALE_RIGHE_SCONTATO,")
                    Strsql.Append("    ARROTONDAMENTO_DOCUMENTO,")
                    Strsql.Append("    CODICE_EF_CONDPAG,")
                    Strsql.Append("    DESCR_EF_CONDPAG,")
                    Strsql.Append("    MITT_PARTITA_IVA,")
                    Strsql.Append("    MITT_COD_FISC,")
                    Strsql.Append("    MITT_RAG_SOC,")
                    Strsql.Append("    MITT_COGNOME,")
                    Strsql.Append("    MITT_NOME,")
                    Strsql.Append("    MITT_INDIRIZZO,")
                    Strsql.Append("    MITT_CIVICO,")
                    Strsql.Append("    MITT_CAP,")
                    Strsql.Append("    MITT_LOCALITA,")
                    Strsql.Append("    MITT_PROV,")
                    Strsql.Append("    MITT_IDNAZ,")
                    Strsql.Append("    DEST_PARTITA_IVA,")
                    Strsql.Append("    DEST_COD_FISC,")
                    Strsql.Append("    DEST_RAG_SOC,")
                    Strsql.Append("    DEST_COGNOME,")
                    Strsql.Append("    DEST_NOME,")
                    Strsql.Append("    DEST_INDIRIZZO,")
                    Strsql.Append("    DEST_CIVICO,")
                    Strsql.Append("    DEST_CAP,")
                    Strsql.Append("    DEST_LOCALITA,")
                    Strsql.Append("    DEST_PROV,")
                    Strsql.Append("    DEST_IDNAZ")
                    Strsql.Append("    )")
                    Strsql.Append("    SELECT")
                    ' nIdExp was assigned just above, so each select can tag its rows with it even
                    ' though it is an OUT parameter.
                    Strsql.Append("    nIdExp AS IDEXP,")
                    Strsql.Append("    V_EF_CONFIG.REGIME,")
                    Strsql.Append("    V_EF_CONFIG.SOCIO_UNICO,")
                    Strsql.Append("    V_EF_CONFIG.STATO_LIQUIDAZIONE,")
                    Strsql.Append("    V_EF_CONFIG.CODICE_DESTINATARIO,")
                    Strsql.Append("    V_EF_CONFIG.CODICE_SDI,")
                    Strsql.Append("    V_EF_CONFIG.CODICE_REA_PV,")
                    Strsql.Append("    V_EF_CONFIG.CODICE_REA,")
                    Strsql.Append("    V_EF_CONFIG.CAPITALE_SOCIALE,")
                    Strsql.Append("    V_EF_DOCUMENTI.ANNO,")
                    Strsql.Append("    V_EF_DOCUMENTI.CONTATORE,")
                    Strsql.Append("    V_EF_DOCUMENTI.DATA_INS,")
                    ' Every new export header starts with STATO_DOCUMENTO 0.
                    Strsql.Append("    0 AS STATO_DOCUMENTO,")
                    Strsql.Append("    V_EF_DOCUMENTI.DATA_DOCUMENTO,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDDOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDTIP_DOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.CODICE_EF_TIPDOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.DESC_EF_TIPDOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDMITT,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDDEST,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDVALUTA,")
                    Strsql.Append("    V_EF_DOCUMENTI.SPLIT_PAYMENT,")
                    Strsql.Append("    V_EF_DOCUMENTI.IDCOND_PAG,")
                    Strsql.Append("    V_EF_DOCUMENTI.TOTALE_DOCUMENTO,")
                    Strsql.Append("    V_EF_DOCUMENTI.TOTALE_DOCUMENTO_SCONTATO,")
                    Strsql.Append("    nTOTALE_RIGHE_SCONTATO AS TOTALE_RIGHE_SCONTATO,")
                    ' ARROTONDAMENTO_DOCUMENTO is the document's discounted total minus that line
                    ' sum. A total of 100.00 against lines summing to 99.98 stores 0.02, and a
                    ' document with no lines stores its whole total.
                    Strsql.Append("    V_EF_DOCUMENTI.TOTALE_DOCUMENTO_SCONTATO - nTOTALE_RIGHE_SCONTATO AS ARROTONDAMENTO_DOCUMENTO,")
                    Strsql.Append("    V_EF_DOCUMENTI.CODICE_EF_CONDPAG,")
                    Strsql.Append("    V_EF_DOCUMENTI.DESCR_EF_CONDPAG,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_PARTITA_IVA,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_COD_FISC,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_RAG_SOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_COGNOME,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_NOME,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_INDIRIZZO,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_CIVICO,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_CAP,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_LOCALITA,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_PROV,")
                    Strsql.Append("    V_EF_DOCUMENTI.MITT_IDNAZ,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_PARTITA_IVA,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_COD_FISC,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_RAG_SOC,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_COGNOME,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_NOME,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_INDIRIZZO,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_CIVICO,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_CAP,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_LOCALITA,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_PROV,")
                    Strsql.Append("    V_EF_DOCUMENTI.DEST_IDNAZ")
                    ' V_EF_CONFIG has no join condition, so its single pivoted row is attached to
                    ' the document row. If the document is absent from V_EF_DOCUMENTI, no header
                    ' is written, but the inserts that follow still run.
                    Strsql.Append("    FROM V_EF_DOCUMENTI, V_EF_CONFIG WHERE V_EF_DOCUMENTI.IDDOC = parIDDOC;")
                    Strsql.Append("    ")
                    Strsql.Append("    INSERT INTO EXP_EF_VENDITE")
                    Strsql.Append("    (")
                    Strsql.Append("    IDEXP,")
                    Strsql.Append("    IDDOC,")
                    Strsql.Append("    IDVEND,")
                    Strsql.Append("    IDARTICOLO,")
                    Strsql.Append("    DESCRIZIONE,")
                    Strsql.Append("    DESCRIZIONE_ESTESA,")
                    Strsql.Append("    SIGLA_UDM,")
                    Strsql.Append("    CODICE,")
                    Strsql.Append("    BAR_CODE,")
                    Strsql.Append("    QTA,")
                    Strsql.Append("    NUM_CONFEZIONI,")
                    Strsql.Append("    IDPREZZO,")
                    Strsql.Append("    PREZZO,")
                    Strsql.Append("    ARROTONDAMENTO_LISTINO,")
                    Strsql.Append("    PERC_IDSCONTO,")
                    Strsql.Append("    PRC_SCONTO1,")
                    Strsql.Append("    PRC_SCONTO2,")
                    Strsql.Append("    VAL_SCONTO,")
                    Strsql.Append("    SCONTO_RIGA,")
                    Strsql.Append("    PREZZO_SCONTATO_RIGA,")
                    Strsql.Append("    PERC_SCONTO_DOCUMENTO,")
                    Strsql.Append("    SCONTO,")
                    Strsql.Append("    PREZZO_SCONTATO,")
                    Strsql.Append("    IDIVA,")
                    Strsql.Append("    PERC_IVA,")
                    Strsql.Append("    DESC_IVA,")
                    Strsql.Append("    ARROTONDAMENTO_IVA,")
                    Strsql.Append("    CODICE_EF_IVA,")
                    Strsql.Append("    DESC_EF_IVA,")
                    Strsql.Append("    IMPONIBILE,")
                    Strsql.Append("    IMPOSTA,")
                    Strsql.Append("    SCONTO_IMPONIBILE_RIGA,")
                    Strsql.Append("    IMPONIBILE_SCONTATO_RIGA,")
                    Strsql.Append("    IMPOSTA_SCONTATA_RIGA,")
                    Strsql.Append("    SCONTO_IMPONIBILE,")
                    Strsql.Append("    IMPONIBILE_SCONTATO,")
                    Strsql.Append("    IMPOSTA_SCONTATA")
                    Strsql.Append("    )")
                    Strsql.Append("    SELECT")
                    Strsql.Append("    nIdExp AS IDEXP,")
                    Strsql.Append("    V_EF_VENDITE.IDDOC,")
                    Strsql.Append("    V_EF_VENDITE.IDVEND,")
                    Strsql.Append("    V_EF_VENDITE.IDARTICOLO,")
                    Strsql.Append("    V_EF_VENDITE.DESCRIZIONE,")
                    Strsql.Append("    V_EF_VENDITE.DESCRIZIONE_ESTESA,")
                    Strsql.Append("    V_EF_VENDITE.SIGLA_UDM,")
                    Strsql.Append("    V_EF_VENDITE.CODICE,")
                    Strsql.Append("    V_EF_VENDITE.BAR_CODE,")
                    Strsql.Append("    V_EF_VENDITE.QTA,")
                    Strsql.Append("    V_EF_VENDITE.NUM_CONFEZIONI,")
                    Strsql.Append("    V_EF_VENDITE.IDPREZZO,")
                    Strsql.Append("    V_EF_VENDITE.PREZZO,")
                    Strsql.Append("    V_EF_VENDITE.ARROTONDAMENTO_LISTINO,")
                    Strsql.Append("    V_EF_VENDITE.PERC_IDSCONTO,")
                    Strsql.Append("    V_EF_VENDITE.PRC_SCONTO1,")
                    Strsql.Append("    V_EF_VENDITE.PRC_SCONTO2,")
                    Strsql.Append("    V_EF_VENDITE.VAL_SCONTO,")
                    Strsql.Append("    V_EF_VENDITE.SCONTO_RIGA,")
                    Strsql.Append("    V_EF_VENDITE.PREZZO_SCONTATO_RIGA,")
                    Strsql.Append("    V_EF_VENDITE.PERC_SCONTO_DOCUMENTO,")
                    Strsql.Append("    V_EF_VENDITE.SCONTO,")
                    Strsql.Append("    V_EF_VENDITE.PREZZO_SCONTATO,")
                    Strsql.Append("    V_EF_VENDITE.IDIVA,")
                    Strsql.Append("    V_EF_VENDITE.PERC_IVA,")
                    Strsql.Append("    V_EF_VENDITE.DESC_IVA,")
                    Strsql.Append("    V_EF_VENDITE.ARROTONDAMENTO_IVA,")
                    Strsql.Append("    V_EF_VENDITE.CODICE_EF_IVA,")
                    Strsql.Append("    V_EF_VENDITE.DESC_EF_IVA,")
                    Strsql.Append("    V_EF_VENDITE.IMPONIBILE,")
                    Strsql.Append("    V_EF_VENDITE.IMPOSTA,")
                    Strsql.Append("    V_EF_VENDITE.SCONTO_IMPONIBILE_RIGA,")
                    Strsql.Append("    V_EF_VENDITE.IMPONIBILE_SCONTATO_RIGA,")
                    Strsql.Append("    V_EF_VENDITE.IMPOSTA_SCONTATA_RIGA,")
                    Strsql.Append("    V_EF_VENDITE.SCONTO_IMPONIBILE,")
                    Strsql.Append("    V_EF_VENDITE.IMPONIBILE_SCONTATO,")
                    Strsql.Append("    V_EF_VENDITE.IMPOSTA_SCONTATA")
                    Strsql.Append("    FROM")
                    ' Line rows come straight from V_EF_VENDITE for this document. The ORDER BY
                    ' affects only the order of insertion.
                    Strsql.Append("    V_EF_VENDITE WHERE V_EF_VENDITE.IDDOC = parIDDOC")
                    Strsql.Append("    ORDER BY ")
                    Strsql.Append("    V_EF_VENDITE.IDVEND;")
                    Strsql.Append("    ")
                    Strsql.Append("    INSERT INTO EXP_EF_IVA")
                    Strsql.Append("    (")
                    Strsql.Append("    IDEXP,")
                    Strsql.Append("    IDDOC,")
                    Strsql.Append("    SPLIT_PAYMENT,")
                    Strsql.Append("    IDIVA,")
                    Strsql.Append("    PERC_IVA,")
                    Strsql.Append("    DESC_IVA,")
                    Strsql.Append("    CODICE_EF_IVA,")
                    Strsql.Append("    DESC_EF_IVA,")
                    Strsql.Append("    TOT_LORDO,")
                    Strsql.Append("    TOT_LORDO_SCONTI,")
                    Strsql.Append("    TOT_LORDO_SCONTATO,")
                    Strsql.Append("    TOT_IMPONIBILE,")
                    Strsql.Append("    TOT_IMPOSTA,")
                    Strsql.Append("    TOT_IMPONIBILE_SCONTI,")
                    Strsql.Append("    TOT_IMPONIBILE_SCONTATO,")
                    Strsql.Append("    TOT_IMPOSTA_SCONTATA")
                    Strsql.Append("    )")
                    Strsql.Append("    SELECT")
                    Strsql.Append("    nIdExp AS IDEXP,")
                    Strsql.Append("    V_EF_TRANS_IVA.IDDOC,")
                    Strsql.Append("    V_EF_TRANS_IVA.SPLIT_PAYMENT,")
                    Strsql.Append("    V_EF_TRANS_IVA.IDIVA,")
                    Strsql.Append("    V_EF_TRANS_IVA.PERC_IVA,")
                    Strsql.Append("    V_EF_TRANS_IVA.DESC_IVA,")
                    Strsql.Append("    V_EF_TRANS_IVA.CODICE_EF_IVA,")
                    Strsql.Append("    V_EF_TRANS_IVA.DESC_EF_IVA,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_LORDO,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_LORDO_SCONTI,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_LORDO_SCONTATO,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_IMPONIBILE,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_IMPOSTA,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_IMPONIBILE_SCONTI,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_IMPONIBILE_SCONTATO,")
                    Strsql.Append("    V_EF_TRANS_IVA.TOT_IMPOSTA_SCONTATA")
                    Strsql.Append("    FROM")
                    ' Copies the per-rate totals of this document from V_EF_TRANS_IVA, which
                    ' already joined V_EF_DOCUMENTI for SPLIT_PAYMENT.
                    Strsql.Append("    V_EF_TRANS_IVA WHERE IDDOC = parIDDOC ORDER BY V_EF_TRANS_IVA.IDDOC, V_EF_TRANS_IVA.IDIVA;")
                    Strsql.Append("    ")
                    Strsql.Append("    INSERT INTO EXP_EF_PAGAMENTI")
                    Strsql.Append("    (")
                    Strsql.Append("    IDEXP,")
                    Strsql.Append("    IDDOC,")
                    Strsql.Append("    IDCOND_PAG,")
                    Strsql.Append("    CODICE_EF_CONDPAG,")
                    Strsql.Append("    SCADENZA,")
                    Strsql.Append("    RIGA,")
                    Strsql.Append("    IDMOD_PAG,")
                    Strsql.Append("    DESCR,")
                    Strsql.Append("    TIPO,")
                    Strsql.Append("    BORSELLINO,")
                    Strsql.Append("    CODICE_EF_PAGAMENTO,")
                    Strsql.Append("    DESCR_EF_PAGAMENTO,")
                    Strsql.Append("    IMPORTO,")
                    Strsql.Append("    TOTALE_DOCUMENTO,")
                    Strsql.Append("    TOTALE_PAGATO,")
                    Strsql.Append("    SCONTO_PAGAMENTO,")
                    Strsql.Append("    INCREMENTO_PAGAMENTO")
                    Strsql.Append("    )")
                    Strsql.Append("    SELECT")
                    Strsql.Append("    nIdExp AS IDEXP,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.IDDOC,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.IDCOND_PAG,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.CODICE_EF_CONDPAG,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.SCADENZA,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.RIGA,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.IDMOD_PAG,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.DESCR,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.TIPO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.BORSELLINO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.CODICE_EF_PAGAMENTO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.DESCR_EF_PAGAMENTO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.IMPORTO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.TOTALE_DOCUMENTO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.TOTALE_PAGATO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.SCONTO_PAGAMENTO,")
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI.INCREMENTO_PAGAMENTO")
                    Strsql.Append("    FROM")
                    ' Copies the payment rows with their computed shares. SPLIT_PAYMENT from the
                    ' view is not copied, since the export table has no such column.
                    Strsql.Append("    V_EF_TRANS_PAGAMENTI WHERE IDDOC = parIDDOC ORDER BY V_EF_TRANS_PAGAMENTI.IDDOC, V_EF_TRANS_PAGAMENTI.RIGA, V_EF_TRANS_PAGAMENTI.IDMOD_PAG;")
                    Strsql.Append("    ")
                    ' The body issues no COMMIT, so its four inserts stay in the caller's
                    ' transaction and are undone together on a rollback.
                    Strsql.Append(" END;")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************

                '*****************************************************************************
                'INSERIMENTI CODICI EVOLUTION
                Strsql = New System.Text.StringBuilder
                ' Seeds the reference code lists in one statement on every call. The NOT IN on
                ' (TABELLA, CODICE) skips pairs already present, so existing descriptions are
                ' never updated, while a code newly added to this list is inserted on the next
                ' call.
                Strsql.Append("INSERT INTO EF_CODICI")
                Strsql.Append(" SELECT TABELLA, CODICE, DESCR FROM")
                Strsql.Append(" (")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF01' AS CODICE, 'Ordinario' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF02' AS CODICE, 'Contribuenti minimi (art.1, c.96-117, L. 244/07)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF03' AS CODICE, 'Nuove iniziative produttive (art.13, L. 388/00)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF04' AS CODICE, 'Agricoltura e attività connesse e pesca (artt.34 e 34-bis, DPR 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF05' AS CODICE, 'Vendita sali e tabacchi (art.74, c.1, DPR. 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF06' AS CODICE, 'Commercio fiammiferi (art.74, c.1, DPR  633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF07' AS CODICE, 'Editoria (art.74, c.1, DPR  633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF08' AS CODICE, 'Gestione servizi telefonia pubblica (art.74, c.1, DPR 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF09' AS CODICE, 'Rivendita documenti di trasporto pubblico e di sosta (art.74, c.1, DPR  633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF10' AS CODICE, 'Intrattenimenti, giochi e altre attività di cui alla tariffa allegata al DPR 640/72 (art.74, c.6, DPR 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF11' AS CODICE, 'Agenzie viaggi e turismo (art.74-ter, DPR 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF12' AS CODICE, 'Agriturismo (art.5, c.2, L. 413/91)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF13' AS CODICE, 'Vendite a domicilio (art.25-bis, c.6, DPR  600/73)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF14' AS CODICE, 'Rivendita beni usati, oggetti d’arte, d’antiquariato o da collezione (art.36, DL 41/95)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF15' AS CODICE, 'Agenzie di vendite all’asta di oggetti d’arte, antiquariato o da collezione (art.40-bis, DL 41/95)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF16' AS CODICE, 'IVA per cassa P.A. (art.6, c.5, DPR 633/72)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF17' AS CODICE, 'IVA per cassa (art. 32-bis, DL 83/2012)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF18' AS CODICE, 'Altro' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'REGIME' AS TABELLA, 'RF19' AS CODICE, 'Regime forfettario (art.1, c.54-89, L. 190/2014)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'SOCIO_UNICO' AS TABELLA, 'SU' AS CODICE, 'Socio Unico' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'SOCIO_UNICO' AS TABELLA, 'SM' AS CODICE, 'Più soci' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'STATO_LIQUIDAZIONE' AS TABELLA, 'LS' AS CODICE, 'In liquidazione' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'STATO_LIQUIDAZIONE' AS TABELLA, 'LN' AS CODICE, 'Non in liquidazione' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC01' AS CODICE, 'Cassa nazionale previdenza e assistenza avvocati e procuratori legali' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC02' AS CODICE, 'Cassa previdenza dottori commercialisti' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC03' AS CODICE, 'Cassa previdenza e assistenza geometri' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC04' AS CODICE, 'Cassa nazionale previdenza e assistenza ingegneri e architetti liberi professionisti' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC05' AS CODICE, 'Cassa nazionale del notariato' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC06' AS CODICE, 'Cassa nazionale previdenza e assistenza ragionieri e periti commerciali' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC07' AS CODICE, 'Ente nazionale assistenza agenti e rappresentanti di commercio (ENASARCO)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC08' AS CODICE, 'Ente nazionale previdenza e assistenza consulenti del lavoro (ENPACL)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC09' AS CODICE, 'Ente nazionale previdenza e assistenza medici (ENPAM)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC10' AS CODICE, 'Ente nazionale previdenza e assistenza farmacisti (ENPAF)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC11' AS CODICE, 'Ente nazionale previdenza e assistenza veterinari (ENPAV)' AS DESCR FROM DUAL UNION ALL")
                ' The doubled quote inside the literal is an escaped apostrophe; a single one
                ' would end the string early and break the statement.
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC12' AS CODICE, 'Ente nazionale previdenza e assistenza impiegati dell''agricoltura (ENPAIA)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC13' AS CODICE, 'Fondo previdenza impiegati imprese di spedizione e agenzie marittime' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC14' AS CODICE, 'Istituto nazionale previdenza giornalisti italiani (INPGI)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC15' AS CODICE, 'Opera nazionale assistenza orfani sanitari italiani (ONAOSI)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC16' AS CODICE, 'Cassa autonoma assistenza integrativa giornalisti italiani (CASAGIT)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC17' AS CODICE, 'Ente previdenza periti industriali e periti industriali laureati (EPPI)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC18' AS CODICE, 'Ente previdenza e assistenza pluricategoriale (EPAP)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC19' AS CODICE, 'Ente nazionale previdenza e assistenza biologi (ENPAB)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC20' AS CODICE, 'Ente nazionale previdenza e assistenza professione infermieristica (ENPAPI)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC21' AS CODICE, 'Ente nazionale previdenza e assistenza psicologi (ENPAP)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_CASSA' AS TABELLA,	'TC22' AS CODICE, 'INPS' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'COND_PAG' AS TABELLA, 'TP01' AS CODICE, 'pagamento a rate' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'COND_PAG' AS TABELLA, 'TP02' AS CODICE, 'pagamento completo' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'COND_PAG' AS TABELLA, 'TP03' AS CODICE, 'anticipo' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP01' AS CODICE, 'contanti' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP02' AS CODICE, 'assegno' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP03' AS CODICE, 'assegno circolare' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP04' AS CODICE, 'contanti presso Tesoreria' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP05' AS CODICE, 'bonifico' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP06' AS CODICE, 'vaglia cambiario' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP07' AS CODICE, 'bollettino bancario' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP08' AS CODICE, 'carta di pagamento' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP09' AS CODICE, 'RID' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP10' AS CODICE, 'RID utenze' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP11' AS CODICE, 'RID veloce' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP12' AS CODICE, 'RIBA' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP13' AS CODICE, 'MAV' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP14' AS CODICE, 'quietanza erario' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP15' AS CODICE, 'giroconto su conti di contabilità speciale' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP16' AS CODICE, 'domiciliazione bancaria' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP17' AS CODICE, 'domiciliazione postale' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP18' AS CODICE, 'bollettino di c/c postale' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP19' AS CODICE, 'SEPA Direct Debit' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP20' AS CODICE, 'SEPA Direct Debit CORE' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP21' AS CODICE, 'SEPA Direct Debit B2B' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'MOD_PAG' AS TABELLA, 'MP22' AS CODICE, 'Trattenuta su somme già riscosse' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD01' AS CODICE, 'fattura' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD02' AS CODICE, 'acconto/anticipo su fattura' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD03' AS CODICE, 'acconto/anticipo su parcella' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD04' AS CODICE, 'nota di credito' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD05' AS CODICE, 'nota di debito' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'TIPO_DOCUMENTO' AS TABELLA, 'TD06' AS CODICE, 'parcella' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'SCONTO_MAGGIORAZIONE' AS TABELLA, 'SC' AS CODICE, 'sconto' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'SCONTO_MAGGIORAZIONE' AS TABELLA, 'MG' AS CODICE, 'maggiorazione' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N1' AS CODICE, 'escluse ex art. 15' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N2' AS CODICE, 'non soggette' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N3' AS CODICE, 'non imponibili' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N4' AS CODICE, 'esenti' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N5' AS CODICE, 'regime del margine' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N6' AS CODICE, 'inversione contabile (reverse charge)' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'IVA' AS TABELLA, 'N7' AS CODICE, 'IVA assolta in altro stato UE (vendite a distanza ex art. 40 c. 3 e 4 e art. 41 c. 1 lett. b,  DL 331/93; prestazione di servizi di telecomunicazioni, tele-radiodiffusione ed elettronici ex art. 7-sexies lett. f, g, art. 74-sexies DPR 633/72)' AS DESCR FROM DUAL")
                ' All EF_CODICI columns are NOT NULL, so the NOT IN subquery can hold no NULL
                ' pair. A NULL there would make NOT IN exclude every row.
                Strsql.Append(" ) WHERE (TABELLA, CODICE) NOT IN (SELECT TABELLA, CODICE FROM EF_CODICI)")
                Connection.ExecuteNonQuery(Strsql.ToString, False)

                ' Seeds one default row per CONFIG_ list read by V_EF_CONFIG. It must run after
                ' the statement above, because three DESCR values are looked up from REGIME,
                ' SOCIO_UNICO and STATO_LIQUIDAZIONE rows that it inserts. A missing row would
                ' give a NULL DESCR, and the NOT NULL column would reject the whole insert.
                Strsql = New System.Text.StringBuilder
                Strsql.Append("INSERT INTO EF_CODICI")
                Strsql.Append(" SELECT")
                Strsql.Append(" TABELLA,")
                Strsql.Append(" CODICE,")
                Strsql.Append(" DESCR")
                Strsql.Append(" FROM")
                Strsql.Append(" (")
                ' The scalar subquery returns one value only while (TABELLA, CODICE) is unique; a
                ' duplicated pair would raise a too-many-rows error for the whole statement.
                Strsql.Append(" SELECT 'CONFIG_REGIME'              AS TABELLA, 'RF01'      AS CODICE, (SELECT DESCR FROM EF_CODICI WHERE TABELLA = 'REGIME' AND CODICE = 'RF01') AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_SOCIO_UNICO'         AS TABELLA, 'SU'        AS CODICE, (SELECT DESCR FROM EF_CODICI WHERE TABELLA = 'SOCIO_UNICO' AND CODICE = 'SU') AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_STATO_LIQUIDAZIONE'  AS TABELLA, 'LN'        AS CODICE, (SELECT DESCR FROM EF_CODICI WHERE TABELLA = 'STATO_LIQUIDAZIONE' AND CODICE = 'LN') AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_CODICE_DESTINATARIO' AS TABELLA, '0000000'   AS CODICE, 'Codice destinatario' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_CODICE_SDI'          AS TABELLA, '000'       AS CODICE, 'SDI' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_CODICE_REA_PV'       AS TABELLA, 'MI'        AS CODICE, 'Provincia Codice Rea' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_CODICE_REA'          AS TABELLA, '123456'    AS CODICE, 'Codice Rea' AS DESCR FROM DUAL UNION ALL")
                Strsql.Append(" SELECT 'CONFIG_CAPITALE_SOCIALE'    AS TABELLA, '1.00' AS CODICE, 'Capitale Sociale' AS DESCR FROM DUAL")
                ' The filter tests TABELLA alone. Once a CONFIG_ list has any row, such as a value
                ' entered by hand, this default is not added again and the existing value stands.
                Strsql.Append(" ) WHERE (TABELLA) NOT IN (SELECT TABELLA FROM EF_CODICI)")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                '*****************************************************************************

                '*****************************************************************************
                'CONDIZIONI DI PAGAMENTO
                Strsql = New System.Text.StringBuilder
                ' Maps condition 2 to 'TP02' and condition 4 to 'TP01'. Condition 2 is also the
                ' default that V_EF_DOCUMENTI gives documents with no condition. Ids already
                ' present are skipped, whatever code they hold.
                Strsql.Append("INSERT INTO EF_CONDPAG (IDCOND_PAG, CODICE)")
                Strsql.Append(" SELECT IDCOND_PAG, CODICE FROM ")
                Strsql.Append(" (SELECT 2 AS IDCOND_PAG, 'TP02' AS CODICE FROM DUAL")
                Strsql.Append("  UNION ALL")
                Strsql.Append("  SELECT 4 AS IDCOND_PAG, 'TP01' AS CODICE FROM DUAL)")
                Strsql.Append(" WHERE IDCOND_PAG NOT IN (SELECT IDCOND_PAG FROM EF_CONDPAG)")
                Connection.ExecuteNonQuery(Strsql.ToString, False)
                '*****************************************************************************

                '*****************************************************************************
                'MODALITA' DI PAGAMENTO
                rsTest = Connection.ExecuteQuery("SELECT * FROM EF_MODPAG")
                ' Payment modes are seeded only when EF_MODPAG is completely empty. Once any
                ' mapping exists, new MOD_PAG rows must be mapped some other way.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    ' No column list is given, so each branch must select IDMOD_PAG and then the
                    ' code, in the table's column order. Rows are picked by TIPO and exact DESCR
                    ' text, so a mode whose description differs in spelling or case gets no
                    ' mapping and shows NULL codes in V_EF_MOD_PAG.
                    Strsql.Append("INSERT INTO EF_MODPAG")
                    'tutti quelli di cassa
                    Strsql.Append(" SELECT IDMOD_PAG, 'MP01' AS CODICE FROM MOD_PAG WHERE TIPO = 'C'")
                    Strsql.Append(" UNION ALL")
                    'tutti quelli di tipo pos
                    Strsql.Append(" SELECT IDMOD_PAG, 'MP08' AS CODICE FROM MOD_PAG WHERE TIPO = 'V' AND DESCR IN ('BANCOMAT', 'CARTA DI CREDITO', 'NCR', 'POS MANUALE', 'INGENICO', 'TICKET')")
                    Strsql.Append(" UNION ALL")
                    'tutti quelli di tipo bonifico
                    Strsql.Append(" SELECT IDMOD_PAG, 'MP05' AS CODICE FROM MOD_PAG WHERE TIPO = 'V' AND DESCR = 'BONIFICO'")
                    Strsql.Append(" UNION ALL")
                    'tutti quelli con trattenuta
                    Strsql.Append(" SELECT IDMOD_PAG, 'MP22' AS CODICE FROM MOD_PAG WHERE DESCR IN ('GIFTCARD', 'COUPON')")
                    ' The branch above has no TIPO filter, while the next one requires TIPO 'R';
                    ' both produce the code 'MP22'.
                    Strsql.Append(" UNION ALL")
                    'tutti quelli con rimborso
                    Strsql.Append(" SELECT IDMOD_PAG, 'MP22' AS CODICE FROM MOD_PAG WHERE TIPO = 'R' AND DESCR IN ('TICKET')")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************

                '*****************************************************************************
                '****MODIFICA CLASSI ANAGRAFICA ELETTRONICHE                            *******
                '*****************************************************************************

                '*****************************************************************************
                'TABELLA FUNZIONI_CHECK_ANAGRAFICA 
                '*****************************************************************************
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_CHECK_ANAGRAFICA'")
                ' Created only when missing, and this method adds no rows to it. Lengths use BYTE
                ' semantics, so 30 bytes hold fewer than 30 characters when multi-byte characters
                ' are stored. DATA_INS defaults to SYSDATE.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append(" CREATE TABLE FUNZIONI_CHECK_ANAGRAFICA")
                    Strsql.Append(" (")
                    Strsql.Append("   TIPO      VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   CODICE    VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   NOME_DLL  VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   DESCR     VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   PACKEG    BLOB,")
                    Strsql.Append("   DATA_INS  DATE                                DEFAULT SYSDATE               NOT NULL")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************
                'TABELLA FUNZIONI_CHECK_ANAGRAFICA_DLL se non esiste
                '*****************************************************************************
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_CHECK_ANAGRAFICA_DLL'")
                ' Same guard and the same BYTE-length columns, with DATA_INS defaulting to SYSDATE
                ' and PACKEG as an optional BLOB.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append(" CREATE TABLE FUNZIONI_CHECK_ANAGRAFICA_DLL")
                    Strsql.Append(" (")
                    Strsql.Append("   CODICE    VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   NOME_DLL  VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   DATA_INS  DATE                                DEFAULT SYSDATE               NOT NULL,")
                    Strsql.Append("   PACKEG    BLOB")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************
                'TABELLA FUNZIONI_QRCODE_ANAGRAFICA
                '*****************************************************************************
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_QRCODE_ANAGRAFICA'")
                ' Created only when missing, with the same column conventions as
                ' FUNZIONI_CHECK_ANAGRAFICA but without TIPO.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append(" CREATE TABLE FUNZIONI_QRCODE_ANAGRAFICA")
                    Strsql.Append(" (")
                    Strsql.Append("   CODICE    VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   NOME_DLL  VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   DESCR     VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   PACKEG    BLOB,")
                    Strsql.Append("   DATA_INS  DATE                                DEFAULT SYSDATE               NOT NULL")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                '*****************************************************************************
                'TABELLA FUNZIONI_QRCODE_ANAGRAFICA_DLL se non esiste
                '*****************************************************************************
                rsTest = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_QRCODE_ANAGRAFICA_DLL'")
                ' Last object of the method. Same guard and the same column shape as
                ' FUNZIONI_CHECK_ANAGRAFICA_DLL.
                bEof = rsTest.EOF
                rsTest.Close()
                If bEof Then
                    Strsql = New System.Text.StringBuilder
                    Strsql.Append(" CREATE TABLE FUNZIONI_QRCODE_ANAGRAFICA_DLL")
                    Strsql.Append(" (")
                    Strsql.Append("   CODICE    VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   NOME_DLL  VARCHAR2(30 BYTE)                   NOT NULL,")
                    Strsql.Append("   DATA_INS  DATE                                DEFAULT SYSDATE               NOT NULL,")
                    Strsql.Append("   PACKEG    BLOB")
                    Strsql.Append(" )")
                    Connection.ExecuteNonQuery(Strsql.ToString, False)
                End If
                ' Reached only when every statement above ran without raising an exception.
                CheckDatabase = True
            Catch ex As Exception
                ' The exception is rethrown on the next line, so a failure reaches the caller as
                ' an exception; the False set here is never seen as a return value.
                CheckDatabase = False
                ' The rethrow leaves objects created earlier in this call in place, since each DDL
                ' statement has already committed.
                Throw ex
            End Try
        End Function
    End Class
End Namespace
