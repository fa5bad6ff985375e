' Makes sure the connected Oracle schema holds the tables, sequences, triggers and views this
' module works with. Each object is first looked up in the data dictionary (user_tables,
' user_sequences, user_triggers, user_views, user_tab_columns) and the DDL runs only when that
' lookup returns no row, so the routines can be run again on a schema that is already complete.
' CheckTablesOffline creates OFFLINE_TABLES and then registers a fixed list of table names through
' CheckSingleTableOffline, which inserts or updates one row per name with a WRITE_ONLY value.
' CheckTableLogFiscale and CheckTableWebIIS each build a sequence, then a table, then a
' before-insert trigger that draws keys from that sequence, and this order is what lets the
' trigger compile. CheckTablesOperatori builds the operator group and permission tables, fills
' empty ones from a remote database link, and defines two views over them.
Imports System.Data.OleDb
Imports Priradex.Data

Imports System.Security.Cryptography

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports ClassiInterfaccia

Imports ImageResizer


Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Creates OFFLINE_TABLES if it is missing, then records every listed table name with its mode.
    ''' The first group of names is written with mode 0 and the final group with mode 1. The
    ''' existence check must run before the per-table calls, because each of those calls reads and
    ''' writes OFFLINE_TABLES. Running the method again is harmless, but it resets the mode of each
    ''' listed name to the value hard-coded here.
    ''' </summary>
    Private Sub CheckTablesOffline(ByVal oConnection As IConnection)

        'verifico se la tabella non esista, nel caso la creo
        Dim strSQL As String = "select "

        ' user_tables lists only tables owned by the connected user, and Oracle stores unquoted
        ' identifiers in upper case, so the literal must be upper case to match.
        strSQL += " table_name "
        strSQL += " from "
        strSQL += " user_tables "
        strSQL += " where "
        strSQL += " table_name = 'OFFLINE_TABLES'"

        ' No row in the result means the table does not exist yet in this schema.
        Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery(strSQL)

        If oRecordSet.EOF Then

            oRecordSet.Close()

            strSQL = ""
            strSQL += " CREATE TABLE OFFLINE_TABLES"
            strSQL += " ("
            ' NAME allows up to 50 characters, which fits the longest names registered below. The
            ' table has no key or unique constraint, so a single row per name depends on
            ' CheckSingleTableOffline checking for the name before it inserts.
            strSQL += " NAME VARCHAR2(50) NOT NULL,"
            strSQL += " WRITE_ONLY NUMBER NOT NULL"
            strSQL += " )"
            oConnection.ExecuteNonQuery(strSQL, False)

        End If
        ' After the creation branch the table is known to exist, so the registration calls below
        ' can rely on it.
        oRecordSet.Close()

        'ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "ANAGRAFICA", 0)
        'ANAGRAFICA_UBICAZIONI	0
        CheckSingleTableOffline(oConnection, "ANAGRAFICA_UBICAZIONI", 0)
        'APP_MESSAGES	0
        CheckSingleTableOffline(oConnection, "APP_MESSAGES", 0)
        'ARTICOLI	0
        CheckSingleTableOffline(oConnection, "ARTICOLI", 0)
        'ARTICOLI_DA_PESARE	0
        CheckSingleTableOffline(oConnection, "ARTICOLI_DA_PESARE", 0)
        'ARTICOLI_SERIALI	0
        CheckSingleTableOffline(oConnection, "ARTICOLI_SERIALI", 0)
        'ARTICOLI_TIPO_CAUSALE	0
        CheckSingleTableOffline(oConnection, "ARTICOLI_TIPO_CAUSALE", 0)
        'ARTICOLI_VARIANTI	0
        CheckSingleTableOffline(oConnection, "ARTICOLI_VARIANTI", 0)
        'ATTRIBUTI	0
        CheckSingleTableOffline(oConnection, "ATTRIBUTI", 0)
        'CAMPI_CRITERI_GIAC	0
        CheckSingleTableOffline(oConnection, "CAMPI_CRITERI_GIAC", 0)
        'CATEGORIA_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "CATEGORIA_ANAGRAFICA", 0)
        'CATEGORIA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "CATEGORIA_ARTICOLI", 0)
        'CATEGORIE_GIACENZA	0
        CheckSingleTableOffline(oConnection, "CATEGORIE_GIACENZA", 0)
        'CATEGORIE_NOTE_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "CATEGORIE_NOTE_ANAGRAFICA", 0)
        'CAUSALI	0
        CheckSingleTableOffline(oConnection, "CAUSALI", 0)
        'COND_PAG	0
        CheckSingleTableOffline(oConnection, "COND_PAG", 0)
        'CRITERI_GIACENZA	0
        CheckSingleTableOffline(oConnection, "CRITERI_GIACENZA", 0)
        'DESC_CRITERI_GIAC	0
        CheckSingleTableOffline(oConnection, "DESC_CRITERI_GIAC", 0)
        'DISTINTA_BASE	0
        CheckSingleTableOffline(oConnection, "DISTINTA_BASE", 0)
        'ERRORI	0
        CheckSingleTableOffline(oConnection, "ERRORI", 0)
        'ESTENSIONE_FILE	0
        CheckSingleTableOffline(oConnection, "ESTENSIONE_FILE", 0)
        'FLAG_SERIALE	0
        CheckSingleTableOffline(oConnection, "FLAG_SERIALE", 0)
        'FRAZIONI_COND_PAG	0
        CheckSingleTableOffline(oConnection, "FRAZIONI_COND_PAG", 0)
        'FUNZIONI_OPERATORI	0
        CheckSingleTableOffline(oConnection, "FUNZIONI_OPERATORI", 0)
        'GALLERIA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "GALLERIA_ARTICOLI", 0)
        'GIORNI_SETTIMANA	0
        CheckSingleTableOffline(oConnection, "GIORNI_SETTIMANA", 0)
        'GRUPPI_OPERATORI	0
        CheckSingleTableOffline(oConnection, "GRUPPI_OPERATORI", 0)
        'GRUPPI_OPERATORI_LINK	0
        CheckSingleTableOffline(oConnection, "GRUPPI_OPERATORI_LINK", 0)
        'GRUPPI_VENDITE	0
        CheckSingleTableOffline(oConnection, "GRUPPI_VENDITE", 0)
        'IMMAGINE_CATEGORIA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "IMMAGINE_CATEGORIA_ARTICOLI", 0)
        'IMMAGINE_MOD_PAG	0
        CheckSingleTableOffline(oConnection, "IMMAGINE_MOD_PAG", 0)
        'IMMAGINI_ARTICOLO	0
        CheckSingleTableOffline(oConnection, "IMMAGINI_ARTICOLO", 0)
        'IMMAGINI_TIPO_UBICAZIONE	0
        CheckSingleTableOffline(oConnection, "IMMAGINI_TIPO_UBICAZIONE", 0)
        'IMMAGINI_VALUTA	0
        CheckSingleTableOffline(oConnection, "IMMAGINI_VALUTA", 0)
        'IVA	0
        CheckSingleTableOffline(oConnection, "IVA", 0)
        'IVA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "IVA_ARTICOLI", 0)
        'LAYOUT_TAGLI_VALUTA	0
        CheckSingleTableOffline(oConnection, "LAYOUT_TAGLI_VALUTA", 0)
        'LISTINI_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "LISTINI_ARTICOLI", 0)
        'LISTINO	0
        CheckSingleTableOffline(oConnection, "LISTINO", 0)
        'LISTINO_FASCE	0
        CheckSingleTableOffline(oConnection, "LISTINO_FASCE", 0)
        'MOD_ARTICOLI_VARIANTI_VENDITA	0
        CheckSingleTableOffline(oConnection, "MOD_ARTICOLI_VARIANTI_VENDITA", 0)
        'MOD_ARTICOLO_VARIANTI_VENDITA	0
        CheckSingleTableOffline(oConnection, "MOD_ARTICOLO_VARIANTI_VENDITA", 0)
        'MODELLI_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "MODELLI_ANAGRAFICA", 0)
        'MODELLI_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "MODELLI_ARTICOLI", 0)
        'MODELLI_DOCUMENTI	0
        CheckSingleTableOffline(oConnection, "MODELLI_DOCUMENTI", 0)
        'MODELLI_LISTINI	0
        CheckSingleTableOffline(oConnection, "MODELLI_LISTINI", 0)
        'MODELLI_VENDITE	0
        CheckSingleTableOffline(oConnection, "MODELLI_VENDITE", 0)
        'MOD_PAG	0
        CheckSingleTableOffline(oConnection, "MOD_PAG", 0)
        'NODI_TASTIERA	0
        CheckSingleTableOffline(oConnection, "NODI_TASTIERA", 0)
        'NOMI_GRUPPI_OPERATORI	0
        CheckSingleTableOffline(oConnection, "NOMI_GRUPPI_OPERATORI", 0)
        'NOMI_MODELLI_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "NOMI_MODELLI_ANAGRAFICA", 0)
        'NOMI_MODELLI_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "NOMI_MODELLI_ARTICOLI", 0)
        'NOMI_MODELLI_DOCUMENTI	0
        CheckSingleTableOffline(oConnection, "NOMI_MODELLI_DOCUMENTI", 0)
        'NOMI_MODELLI_LISTINI	0
        CheckSingleTableOffline(oConnection, "NOMI_MODELLI_LISTINI", 0)
        'NOMI_MODELLI_VENDITE	0
        CheckSingleTableOffline(oConnection, "NOMI_MODELLI_VENDITE", 0)
        'NOMI_PROPRIETA_ADDIZIONALI	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_ADDIZIONALI", 0)
        'NOMI_PROPRIETA_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_ANAGRAFICA", 0)
        'NOMI_PROPRIETA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_ARTICOLI", 0)
        'NOMI_PROPRIETA_DOCUMENTI	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_DOCUMENTI", 0)
        'NOMI_PROPRIETA_LISTINI	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_LISTINI", 0)
        'NOMI_PROPRIETA_VENDITE	0
        CheckSingleTableOffline(oConnection, "NOMI_PROPRIETA_VENDITE", 0)
        'NOTA_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "NOTA_ANAGRAFICA", 0)
        'NOTE_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "NOTE_ANAGRAFICA", 0)
        'OPERATORI	0
        CheckSingleTableOffline(oConnection, "OPERATORI", 0)
        'OPERAZIONI	0
        CheckSingleTableOffline(oConnection, "OPERAZIONI", 0)
        'OPERAZIONI_ABILITATE_GRUPPI	0
        CheckSingleTableOffline(oConnection, "OPERAZIONI_ABILITATE_GRUPPI", 0)
        'OPERAZIONI_ABILITATE_OPERATORI	0
        CheckSingleTableOffline(oConnection, "OPERAZIONI_ABILITATE_OPERATORI", 0)
        'PERMESSI_GRUPPI_OPERATORI	0
        CheckSingleTableOffline(oConnection, "PERMESSI_GRUPPI_OPERATORI", 0)
        'PIN_OPERATORI	0
        CheckSingleTableOffline(oConnection, "PIN_OPERATORI", 0)
        'POSTAZIONI	0
        CheckSingleTableOffline(oConnection, "POSTAZIONI", 0)
        'POSTAZIONI_PROPRIETA	0
        CheckSingleTableOffline(oConnection, "POSTAZIONI_PROPRIETA", 0)
        'POSTAZIONI_PROPRIETA_DEFAULT	0
        CheckSingleTableOffline(oConnection, "POSTAZIONI_PROPRIETA_DEFAULT", 0)
        'POSTAZIONI_TIPDOC_STAMPANTI	0
        CheckSingleTableOffline(oConnection, "POSTAZIONI_TIPDOC_STAMPANTI", 0)
        'POSTAZIONI_TIPDOC_STAMPANTI_DF	0
        CheckSingleTableOffline(oConnection, "POSTAZIONI_TIPDOC_STAMPANTI_DF", 0)
        'PROPRIETA_ADDIZIONALI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_ADDIZIONALI", 0)
        'PROPRIETA_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_ANAGRAFICA", 0)
        'PROPRIETA_ANAGRAFICA_VALORI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_ANAGRAFICA_VALORI", 0)
        'PROPRIETA_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_ARTICOLI", 0)
        'PROPRIETA_ARTICOLI_VALORI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_ARTICOLI_VALORI", 0)
        'PROPRIETA_GENERALI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_GENERALI", 0)
        'PROPRIETA_LISTINI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_LISTINI", 0)
        'PROPRIETA_LISTINI_VALORI	0
        CheckSingleTableOffline(oConnection, "PROPRIETA_LISTINI_VALORI", 0)
        'PWD_OPERATORI	0
        CheckSingleTableOffline(oConnection, "PWD_OPERATORI", 0)
        'SCALA_UDM	0
        CheckSingleTableOffline(oConnection, "SCALA_UDM", 0)
        'SCONTI_LISTINO	0
        CheckSingleTableOffline(oConnection, "SCONTI_LISTINO", 0)
        'STAMPANTI	0
        CheckSingleTableOffline(oConnection, "STAMPANTI", 0)
        'STAMPANTI_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "STAMPANTI_ARTICOLI", 0)
        'STAMPANTI_ARTICOLO	0
        CheckSingleTableOffline(oConnection, "STAMPANTI_ARTICOLO", 0)
        'STAMPANTI_CATEGORIA	0
        CheckSingleTableOffline(oConnection, "STAMPANTI_CATEGORIA", 0)
        'STAMPA_ORDINI_ALTRE_POSTAZIONI	0
        CheckSingleTableOffline(oConnection, "STAMPA_ORDINI_ALTRE_POSTAZIONI", 0)
        'STATI_FLAG	0
        CheckSingleTableOffline(oConnection, "STATI_FLAG", 0)
        'STATO_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "STATO_ANAGRAFICA", 0)
        'STATO_ARTICOLI	0
        CheckSingleTableOffline(oConnection, "STATO_ARTICOLI", 0)
        'STATO_AVANZAMENTO	0
        CheckSingleTableOffline(oConnection, "STATO_AVANZAMENTO", 0)
        'STATO_DOCUMENTI	0
        CheckSingleTableOffline(oConnection, "STATO_DOCUMENTI", 0)
        'STATO_GIACENZE	0
        CheckSingleTableOffline(oConnection, "STATO_GIACENZE", 0)
        'STATO_MOVIMENTI	0
        CheckSingleTableOffline(oConnection, "STATO_MOVIMENTI", 0)
        'STATO_PAGAMENTI	0
        CheckSingleTableOffline(oConnection, "STATO_PAGAMENTI", 0)
        'STATO_RIGA	0
        CheckSingleTableOffline(oConnection, "STATO_RIGA", 0)
        'STATO_SCADENZE	0
        CheckSingleTableOffline(oConnection, "STATO_SCADENZE", 0)
        'STILE_MODELLI_LISTINI	0
        CheckSingleTableOffline(oConnection, "STILE_MODELLI_LISTINI", 0)
        'TASTIERE	0
        CheckSingleTableOffline(oConnection, "TASTIERE", 0)
        'TASTIERE_POSTAZIONI	0
        CheckSingleTableOffline(oConnection, "TASTIERE_POSTAZIONI", 0)
        'TASTIERE_UPDATES_REQUEST	0
        CheckSingleTableOffline(oConnection, "TASTIERE_UPDATES_REQUEST", 0)
        'TIPO_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "TIPO_ANAGRAFICA", 0)
        'TIPO_ANAGRAFICA_ADDIZIONALE	0
        CheckSingleTableOffline(oConnection, "TIPO_ANAGRAFICA_ADDIZIONALE", 0)
        'TIPO_CARICO_SCARICO	0
        CheckSingleTableOffline(oConnection, "TIPO_CARICO_SCARICO", 0)
        'TIPO_CATEGORIE_GIACENZA	0
        CheckSingleTableOffline(oConnection, "TIPO_CATEGORIE_GIACENZA", 0)
        'TIPO_CAUSALE	0
        CheckSingleTableOffline(oConnection, "TIPO_CAUSALE", 0)
        'TIPO_DATO	0
        CheckSingleTableOffline(oConnection, "TIPO_DATO", 0)
        'TIPO_DOCUMENTO	0
        CheckSingleTableOffline(oConnection, "TIPO_DOCUMENTO", 0)
        'TIPO_GIACENZA	0
        CheckSingleTableOffline(oConnection, "TIPO_GIACENZA", 0)
        'TIPO_LISTINO	0
        CheckSingleTableOffline(oConnection, "TIPO_LISTINO", 0)
        'TIPO_MOVIMENTO	0
        CheckSingleTableOffline(oConnection, "TIPO_MOVIMENTO", 0)
        'TIPO_NOTE_ANAGRAFICA	0
        CheckSingleTableOffline(oConnection, "TIPO_NOTE_ANAGRAFICA", 0)
        'TIPO_NOTE_DOCUMENTI	0
        CheckSingleTableOffline(oConnection, "TIPO_NOTE_DOCUMENTI", 0)
        'TIPO_NOTE_VENDITE	0
        CheckSingleTableOffline(oConnection, "TIPO_NOTE_VENDITE", 0)
        'TIPO_PAGAMENTO	0
        CheckSingleTableOffline(oConnection, "TIPO_PAGAMENTO", 0)
        'TIPO_SCADENZA	0
        CheckSingleTableOffline(oConnection, "TIPO_SCADENZA", 0)
        'TIPO_UBICAZIONE	0
        CheckSingleTableOffline(oConnection, "TIPO_UBICAZIONE", 0)
        'TIPO_UBICAZIONE_LAYOUT	0
        CheckSingleTableOffline(oConnection, "TIPO_UBICAZIONE_LAYOUT", 0)
        'TIPO_UBICAZIONE_LAYOUT_STATI	0
        CheckSingleTableOffline(oConnection, "TIPO_UBICAZIONE_LAYOUT_STATI", 0)
        'TURNI_OCCUPAZIONE	0
        CheckSingleTableOffline(oConnection, "TURNI_OCCUPAZIONE", 0)
        'UBICAZIONE	0
        CheckSingleTableOffline(oConnection, "UBICAZIONE", 0)
        'UDM	0
        CheckSingleTableOffline(oConnection, "UDM", 0)
        'UDM_BILANCIA	0
        CheckSingleTableOffline(oConnection, "UDM_BILANCIA", 0)
        'VALUTA	0
        CheckSingleTableOffline(oConnection, "VALUTA", 0)
        'ZONE_LOCALE	0
        CheckSingleTableOffline(oConnection, "ZONE_LOCALE", 0)

        'CONTATORI_DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "CONTATORI_DOCUMENTI", 1)
        'DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "DOCUMENTI", 1)
        'MM_SESSIONI_DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "MM_SESSIONI_DOCUMENTI", 1)
        'MOVIMENTI	1
        CheckSingleTableOffline(oConnection, "MOVIMENTI", 1)
        'NOTE_DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "NOTE_DOCUMENTI", 1)
        'NOTE_GRUPPI_VENDITE	1
        CheckSingleTableOffline(oConnection, "NOTE_GRUPPI_VENDITE", 1)
        'NOTE_VENDITE	1
        CheckSingleTableOffline(oConnection, "NOTE_VENDITE", 1)
        'PAGAMENTI	1
        CheckSingleTableOffline(oConnection, "PAGAMENTI", 1)
        'PROGRESSIVI_DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "PROGRESSIVI_DOCUMENTI", 1)
        'PROPRIETA_DOCUMENTI	1
        CheckSingleTableOffline(oConnection, "PROPRIETA_DOCUMENTI", 1)
        'PROPRIETA_VENDITE	1
        CheckSingleTableOffline(oConnection, "PROPRIETA_VENDITE", 1)
        'SCADENZE	1
        CheckSingleTableOffline(oConnection, "SCADENZE", 1)
        'VENDITE	1
        CheckSingleTableOffline(oConnection, "VENDITE", 1)

    End Sub

    ''' <summary>
    ''' Inserts or updates a single OFFLINE_TABLES row: it selects by name and then chooses between
    ''' an insert and an update. Mode is written into WRITE_ONLY as its decimal text. For example,
    ''' TableName "VENDITE" with Mode 1 builds "insert into OFFLINE_TABLES (NAME, WRITE_ONLY) values
    ''' ( 'VENDITE',1 )".
    ''' </summary>
    Private Sub CheckSingleTableOffline(ByVal oConnection As IConnection, ByVal TableName As String, ByVal Mode As Long)

        ' The name is compared as an exact string, so a differently cased name such as "vendite"
        ' would not match and would get a separate row.
        Dim strSql As String = "Select * from OFFLINE_TABLES where NAME = '" & TableName & "'"
        Dim oRs As IRecordSet = oConnection.ExecuteQuery(strSql)
        ' EOF is read into a local before the recordset is closed, so the decision below no longer
        ' needs the open recordset.
        Dim bEof As Boolean = oRs.EOF
        oRs.Close()

        ' No matching row means the name is new and gets inserted. Otherwise its mode is
        ' overwritten.
        If bEof Then

            'inserisco
            strSql = "insert into OFFLINE_TABLES"
            strSql += " (NAME, WRITE_ONLY)"
            strSql += " values "
            strSql += " ("
            strSql += " '" & TableName & "',"
            strSql += Mode.ToString()
            strSql += " )"

            oConnection.ExecuteNonQuery(strSql, False)

        Else

            'effettuo un update
            strSql = "update OFFLINE_TABLES"
            ' The update touches every row carrying this name, so the row's WRITE_ONLY value
            ' always ends up equal to the Mode passed in this call, whatever it was before.
            strSql += " set"
            strSql += " WRITE_ONLY = " & Mode.ToString()
            strSql += " where "
            strSql += " NAME = '" & TableName & "'"

            oConnection.ExecuteNonQuery(strSql, False)

        End If

    End Sub

    ''' <summary>
    ''' Creates the sequence, then the LOG_FISCALE table, then the trigger that ties them together.
    ''' Each step is skipped when its object already exists. The whole body sits in one Try with an
    ''' empty Catch, so an error at any step ends the method quietly and leaves the later objects
    ''' uncreated until the next run.
    ''' </summary>
    Private Sub CheckTableLogFiscale(ByVal oConnection As IConnection)

        Dim strSql As String = ""

        Try

            'verifico se la sequence non esista, nel caso la creo
            strSql = "select * from user_sequences where sequence_name = 'SEQ_LOG_FISCALE'"
            ' user_sequences lists only sequences owned by the connected user. The name is matched
            ' in upper case, as Oracle stores it.
            Dim rs As IRecordSet = oConnection.ExecuteQuery(strSql)

            If rs.EOF Then

                'creo la sequence
                strSql = ""
                ' The sequence starts at 1, steps by 1 and does not wrap (nocycle). With cache 20,
                ' Oracle hands out values from a block of 20 held in memory, so an instance
                ' restart can leave gaps of up to 20 in IDLOG. Values are therefore increasing but
                ' not guaranteed contiguous.
                strSql = "create sequence SEQ_LOG_FISCALE increment by 1 start with 1"
                strSql += " maxvalue 1.0e28 minvalue 1 nocycle "
                strSql += " cache 20 noorder"
                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs.Close()

            'verifico se la tabella non esista, nel caso la creo
            strSql = "select table_name from user_tables where table_name = 'LOG_FISCALE'"

            Dim rs1 As IRecordSet = oConnection.ExecuteQuery(strSql)

            If rs1.EOF Then

                'creo la tabella
                strSql = ""
                ' IDLOG and DATA_INS are declared not null, yet callers can leave them out of an
                ' insert. The before-insert trigger fills both before the constraints are checked.
                ' The remaining numeric columns are also not null and must be supplied by whoever
                ' inserts.
                strSql += " create table LOG_FISCALE"
                strSql += " ("
                strSql += "   IDLOG number not null,"
                strSql += "   DATA_INS date not null,"
                strSql += "   IDDOC number not null,"
                strSql += "   IDVEND number not null,"
                strSql += "   IDPAG number not null,"
                strSql += "   IDPRINTER number not null,"
                strSql += "   VALUE number not null,"

                ' The text columns are nullable and limited to 100 or 500 characters, so longer
                ' values make the insert fail rather than being cut short.
                strSql += "   FUNCTION_NAME varchar2(100),"
                strSql += "   PARAMS varchar2(500),"
                strSql += "   RESPONSE varchar2(100),"
                strSql += "   LOG_DATA varchar2(500),"

                ' The primary key gives IDLOG a unique index, so every row needs a distinct
                ' sequence value.
                strSql += "   primary key (IDLOG)"
                strSql += " )"
                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs1.Close()

            'creo il trigger
            strSql = "select "
            strSql += " trigger_name "
            strSql += " from "
            strSql += " user_triggers "
            strSql += " where "
            strSql += " trigger_name = 'TRG_INS_LOGFISCALE'"

            Dim rs2 As IRecordSet = oConnection.ExecuteQuery(strSql)

            ' The trigger is created only when user_triggers has no trigger of this name. A
            ' trigger that already exists is left as it is, even though the statement uses create
            ' or replace.
            If rs2.EOF Then
                strSql = ""
                ' The trigger body refers to both LOG_FISCALE and SEQ_LOG_FISCALE, so it can only
                ' compile after the two blocks above have created them.
                strSql += " create or replace trigger TRG_INS_LOGFISCALE"
                strSql += " before insert on LOG_FISCALE"
                strSql += " FOR EACH ROW DECLARE"
                ' %TYPE gives the local variable the same type as the IDLOG column, so it follows
                ' any later change to that column. The vbTab characters are only whitespace inside
                ' the PL/SQL.
                strSql += " " & vbTab & "iCounter LOG_FISCALE.IDLOG%TYPE;"
                strSql += " BEGIN"
                ' Selecting nextval from dual is the single-row form for reading a sequence inside
                ' PL/SQL. Each inserted row consumes one value.
                strSql += " " & vbTab & "select SEQ_LOG_FISCALE.nextval into iCounter from dual;"
                strSql += " " & vbTab & ":new.IDLOG := iCounter;"
                ' Both columns are assigned unconditionally, so any IDLOG or DATA_INS value given
                ' by the caller is replaced by the next sequence number and the database server's
                ' current date and time.
                strSql += " " & vbTab & ":new.DATA_INS := sysdate;"
                strSql += " END;"

                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs2.Close()

        Catch oEx As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same sequence, table and trigger order as the fiscal log, applied to
    ''' WEB_IIS_REQUEST. Between the table and the trigger it adds a RESPONSE column whenever
    ''' user_tab_columns lacks it. The create statement here does not include RESPONSE, so a freshly
    ''' created table gains the column on the same run. As above, an empty Catch ends the method
    ''' quietly at the first failing step.
    ''' </summary>
    Private Sub CheckTableWebIIS(ByVal oConnection As IConnection)

        Dim strSql As String = ""

        Try

            'verifico se la sequence non esista, nel caso la creo
            strSql = "select * from user_sequences where sequence_name = 'SEQ_IDWEB_REQUEST'"
            Dim rs As IRecordSet = oConnection.ExecuteQuery(strSql)

            If rs.EOF Then

                'creo la sequence
                strSql = ""
                ' The sequence settings match SEQ_LOG_FISCALE, so request ids can also show gaps
                ' after a restart because of the 20-value cache.
                strSql = "create sequence SEQ_IDWEB_REQUEST increment by 1 start with 1"
                strSql += " maxvalue 1.0e28 minvalue 1 nocycle "
                strSql += " cache 20 noorder"
                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs.Close()

            'verifico se la tabella non esista, nel caso la creo
            strSql = "select table_name from user_tables where table_name = 'WEB_IIS_REQUEST'"

            Dim rs1 As IRecordSet = oConnection.ExecuteQuery(strSql)

            If rs1.EOF Then

                'creo la tabella
                strSql = ""
                ' IDREQUEST and DATA_INS are filled by the trigger below. TERMINALID, USERID,
                ' FUNCTION_NAME and PARAMS are nullable and capped at the lengths given.
                strSql += " create table WEB_IIS_REQUEST"
                strSql += " ("
                strSql += "   IDREQUEST number not null,"
                strSql += "   DATA_INS date not null,"
                strSql += "   TERMINALID varchar2(100),"
                strSql += "   USERID varchar2(50),"

                strSql += "   FUNCTION_NAME varchar2(100),"
                strSql += "   PARAMS varchar2(500),"

                strSql += "   primary key (IDREQUEST)"
                strSql += " )"
                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs1.Close()

            'verifico se la colonna non esista, nel caso la aggiungo
            strSql = "select column_name from user_tab_columns where table_name = 'WEB_IIS_REQUEST' and column_name = 'RESPONSE'"
            ' user_tab_columns holds one row per column of the user's tables. The table name and
            ' the column name are both matched in upper case.
            Dim rs4 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs4.EOF Then

                'aggiungo la colonna
                strSql = ""
                ' Oracle's add(...) form of alter table appends the column as nullable. Rows that
                ' already exist get null in RESPONSE.
                strSql += " alter table WEB_IIS_REQUEST"
                strSql += " add("
                strSql += "   RESPONSE varchar2(500)"
                strSql += " )"
                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs4.Close()

            'creo il trigger
            strSql = "select "
            strSql += " trigger_name "
            strSql += " from "
            strSql += " user_triggers "
            strSql += " where "
            strSql += " trigger_name = 'TRG_INS_WEBREQUEST'"

            Dim rs2 As IRecordSet = oConnection.ExecuteQuery(strSql)

            If rs2.EOF Then
                strSql = ""
                ' This trigger works the same way as the fiscal log trigger. It overwrites
                ' IDREQUEST with SEQ_IDWEB_REQUEST.nextval and DATA_INS with sysdate on every
                ' inserted row.
                strSql += " create or replace trigger TRG_INS_WEBREQUEST"
                strSql += " before insert on WEB_IIS_REQUEST"
                strSql += " FOR EACH ROW DECLARE"
                strSql += " " & vbTab & "iCounter WEB_IIS_REQUEST.IDREQUEST%TYPE;"
                strSql += " BEGIN"
                strSql += " " & vbTab & "select SEQ_IDWEB_REQUEST.nextval into iCounter from dual;"
                strSql += " " & vbTab & ":new.IDREQUEST := iCounter;"
                strSql += " " & vbTab & ":new.DATA_INS := sysdate;"
                strSql += " END;"

                oConnection.ExecuteNonQuery(strSql, False)

            End If
            rs2.Close()

        Catch oEx As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds GRUPPI_OPERATORI, GRUPPI_OPERATORI_LINK, OPERAZIONI and the two enabling tables, then
    ''' creates views over them. The existence checks and CREATE statements are not inside a Try, so
    ''' their errors reach the caller. Each seeding step has its own Try with an empty Catch, so a
    ''' failed copy from the database link is skipped and the method carries on.
    ''' </summary>
    Private Sub CheckTablesOperatori(ByVal oConnection As IConnection)


        Dim strSql As String = ""

        'verifico se la tabella non esista, nel caso la creo
        strSql = "select table_name from user_tables where table_name = 'GRUPPI_OPERATORI'"

        ' The table name is matched in upper case, as Oracle stores unquoted identifiers.
        Dim rs As IRecordSet = oConnection.ExecuteQuery(strSql)

        If rs.EOF Then

            'creo la tabella
            strSql = ""
            strSql += " CREATE TABLE GRUPPI_OPERATORI"
            strSql += " ("
            ' BYTE length semantics cap NOME at 50 bytes, not 50 characters, so multi-byte
            ' characters reduce how many characters fit.
            strSql += "   IDGRUPPO  NUMBER                              NOT NULL,"
            strSql += "   NOME      VARCHAR2(50 BYTE)                   NOT NULL,"
            strSql += " primary key (IDGRUPPO)"
            strSql += " )"
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs.Close()

        Try

            'lo uso nel CheckTableOffline, verifico l'esistenza della tabella
            strSql = "select * from GRUPPI_OPERATORI"
            Dim rs1 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs1.EOF Then


            End If
            rs1.Close()

        Catch oEx As Exception

        End Try

        'verifico se la tabella non esista, nel caso la creo
        strSql = "select table_name from user_tables where table_name = 'GRUPPI_OPERATORI_LINK'"

        ' The table name is matched in upper case, as Oracle stores unquoted identifiers.
        Dim rs2 As IRecordSet = oConnection.ExecuteQuery(strSql)

        If rs2.EOF Then

            'creo la tabella
            strSql = ""
            ' The link table has no key, so the same group and operator pair can be stored more
            ' than once. v_operazioni_operatori collapses such repeats through its group by.
            strSql += " CREATE TABLE GRUPPI_OPERATORI_LINK"
            strSql += " ("
            strSql += "   IDGRUPPO     NUMBER                           NOT NULL,"
            strSql += "   IDOPERATORE  NUMBER                           NOT NULL"
            strSql += " )"
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs2.Close()

        Try

            'lo uso nel CheckTableOffline, verifico l'esistenza della tabella
            strSql = "select * from GRUPPI_OPERATORI_LINK"
            ' The copy below runs only when the local table has no rows, so data already present
            ' locally is never merged with or replaced by remote rows.
            Dim rs11 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs11.EOF Then

                strSql = "insert into GRUPPI_OPERATORI_LINK"
                ' The @ suffix reads the same-named table through an Oracle database link. select
                ' * relies on the remote table having the same columns in the same order as the
                ' local one, or the insert fails.
                strSql += " select * from GRUPPI_OPERATORI_LINK@dblink_cinema"
                oConnection.ExecuteNonQuery(strSql, False)

                ' The insert is DML and, unlike the DDL above, is not committed implicitly.
                ' Without this commit the copied rows would stay visible only to this session
                ' until something else commits or rolls back.
                oConnection.ExecuteNonQuery("commit", False)

            End If
            rs11.Close()

        Catch oEx As Exception

        End Try

        ' The table name is matched in upper case, as Oracle stores unquoted identifiers.
        strSql = "select table_name from user_tables where table_name = 'OPERAZIONI'"

        Dim rs3 As IRecordSet = oConnection.ExecuteQuery(strSql)

        If rs3.EOF Then

            'creo la tabella
            strSql = ""
            strSql += " CREATE TABLE OPERAZIONI"
            strSql += " ("
            ' IDOPERAZIONE is a text key of up to 50 bytes. Both enabling tables store the same
            ' value to reference it.
            strSql += "   IDOPERAZIONE  VARCHAR2(50 BYTE)               NOT NULL,"
            strSql += "   DESCRIZIONE   VARCHAR2(100 BYTE)              NOT NULL,"
            strSql += " primary key (IDOPERAZIONE)"
            strSql += " )"
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs3.Close()

        ' Seeds OPERAZIONI from the database link when the local table is empty, as is done above
        ' for the link table.
        Try

            'lo uso nel CheckTableOffline, verifico l'esistenza della tabella
            strSql = "select * from OPERAZIONI"
            Dim rs12 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs12.EOF Then

                strSql = "insert into OPERAZIONI"
                strSql += " select * from OPERAZIONI@dblink_cinema"
                oConnection.ExecuteNonQuery(strSql, False)

                oConnection.ExecuteNonQuery("commit", False)

            End If
            rs12.Close()

        Catch oEx As Exception

        End Try

        'verifico se la tabella non esista, nel caso la creo
        strSql = "select table_name from user_tables where table_name = 'OPERAZIONI_ABILITATE_GRUPPI'"

        ' The table name is matched in upper case, as Oracle stores unquoted identifiers.
        Dim rs4 As IRecordSet = oConnection.ExecuteQuery(strSql)

        If rs4.EOF Then

            'creo la tabella
            strSql = ""
            ' Each row grants one operation to one group. Like the link table, it has no key, so a
            ' grant can be repeated.
            strSql += " CREATE TABLE OPERAZIONI_ABILITATE_GRUPPI"
            strSql += " ("
            strSql += " IDOPERAZIONE  VARCHAR2(50 BYTE)               NOT NULL,"
            strSql += " IDGRUPPO      NUMBER                          NOT NULL"
            strSql += " )"
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs4.Close()

        ' Group grants are copied from the database link only when the local table is empty.
        Try

            'lo uso nel CheckTableOffline, verifico l'esistenza della tabella
            strSql = "select * from OPERAZIONI_ABILITATE_GRUPPI"
            Dim rs13 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs13.EOF Then

                strSql = "insert into OPERAZIONI_ABILITATE_GRUPPI"
                strSql += " select * from OPERAZIONI_ABILITATE_GRUPPI@dblink_cinema"
                oConnection.ExecuteNonQuery(strSql, False)

                oConnection.ExecuteNonQuery("commit", False)

            End If
            rs13.Close()

        Catch oEx As Exception

        End Try

        'verifico se la tabella non esista, nel caso la creo
        strSql = "select table_name from user_tables where table_name = 'OPERAZIONI_ABILITATE_OPERATORI'"

        ' The table name is matched in upper case, as Oracle stores unquoted identifiers.
        Dim rs5 As IRecordSet = oConnection.ExecuteQuery(strSql)

        If rs5.EOF Then

            'creo la tabella
            strSql = ""
            ' Each row grants one operation directly to one operator, apart from any group
            ' membership.
            strSql += " CREATE TABLE OPERAZIONI_ABILITATE_OPERATORI"
            strSql += " ("
            strSql += "   IDOPERAZIONE  VARCHAR2(50 BYTE)               NOT NULL,"
            strSql += "   IDOPERATORE   NUMBER                          NOT NULL"
            strSql += " )"
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs5.Close()

        Try

            'lo uso nel CheckTableOffline, verifico l'esistenza della tabella
            strSql = "select * from OPERAZIONI_ABILITATE_OPERATORI"
            Dim rs14 As IRecordSet = oConnection.ExecuteQuery(strSql)
            If rs14.EOF Then

                strSql = "insert into OPERAZIONI_ABILITATE_OPERATORI"
                strSql += " select * from OPERAZIONI_ABILITATE_OPERATORI@dblink_cinema"
                oConnection.ExecuteNonQuery(strSql, False)

                oConnection.ExecuteNonQuery("commit", False)

            End If
            rs14.Close()

        Catch oEx As Exception

        End Try

        ' The view is created only when user_views has no such name. Editing the statement here
        ' therefore does not change a view that already exists in a schema.
        strSql = "select view_name from user_views where view_name = 'V_OPERAZIONI_GRUPPI'"
        Dim rs6 As IRecordSet = oConnection.ExecuteQuery(strSql)
        If rs6.EOF Then

            strSql = ""
            ' The view is named in lower case without quotes, so Oracle stores it as
            ' V_OPERAZIONI_GRUPPI, which is the name the lookup above matches.
            strSql += " create view v_operazioni_gruppi as select "
            strSql += " g.idgruppo, "
            strSql += " op.idoperazione , "
            strSql += " o.descrizione "
            strSql += " from "
            ' These are inner joins, so a grant whose group or operation is not present in
            ' GRUPPI_OPERATORI or OPERAZIONI does not appear in the view.
            strSql += " operazioni_abilitate_gruppi op, gruppi_operatori g, operazioni o "
            strSql += " where "
            strSql += " op.idgruppo = g.idgruppo "
            strSql += " and "
            strSql += " op.idoperazione = o.idoperazione"

            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs6.Close()

        ' As with the group view, this view is created only when missing, and an existing
        ' definition is left unchanged.
        strSql = "select view_name from user_views where view_name = 'V_OPERAZIONI_OPERATORI'"
        Dim rs7 As IRecordSet = oConnection.ExecuteQuery(strSql)
        If rs7.EOF Then

            strSql = ""
            ' Lists each operation an operator holds, together with its description and
            ' hard_linked. hard_linked is 1 when the grant is direct and 0 when it comes only
            ' through a group. The view joins OPERATORI, which is not created in this module, so
            ' creating it needs that table to exist already.
            strSql += " create view v_operazioni_operatori as select "
            strSql += " o.idoperatore, "
            strSql += " o.idoperazione, "
            strSql += " op.descrizione, "
            strSql += " o.hard_linked "
            strSql += " from "
            strSql += " ( "
            ' max(hard_linked) per operator and operation lets a direct grant win over a group
            ' grant. For example, if operator 7 belongs to group 2, which holds 'X', and is also
            ' granted 'X' directly, the rows (7,'X',0) and (7,'X',1) collapse to (7,'X',1). With
            ' only the group grant, the result would be (7,'X',0).
            strSql += " select idoperatore, idoperazione, max(hard_linked) as hard_linked from ( "

            strSql += " select "
            strSql += " g.idoperatore, "
            strSql += " op.idoperazione, "
            ' Grants that reach the operator through group membership are marked with 0.
            strSql += " 0 as hard_linked "
            strSql += " from "
            strSql += " operazioni_abilitate_gruppi op, "
            ' The inner subquery expands each operator into one row per group they belong to. An
            ' operator in no group contributes nothing on this side of the union.
            strSql += " (select o.idoperatore, l.idgruppo from operatori o, gruppi_operatori_link l where o.idoperatore = l.idoperatore) g "
            strSql += " where "
            strSql += " op.idgruppo = g.idgruppo "
            ' union all keeps both sources, including repeats. The group by around them is what
            ' reduces each operator and operation to a single row.
            strSql += " union all "
            strSql += " select "
            ' Direct grants are marked with 1. They are kept only for operators present in
            ' OPERATORI.
            strSql += " o.idoperatore, op.idoperazione, 1 as hard_linked from operazioni_abilitate_operatori op, operatori o where op.idoperatore = o.idoperatore "

            ' This grouping already yields one row per operator and operation. The outer group by
            ' below then only carries the description along with them.
            strSql += " ) group by idoperatore, idoperazione "

            ' The join to OPERAZIONI supplies the description and drops any grant whose operation
            ' is not defined there.
            strSql += " ) o, operazioni op "
            strSql += " where "
            strSql += " o.idoperazione = op.idoperazione "
            strSql += " group by "
            strSql += " o.idoperatore, "
            strSql += " o.idoperazione, "
            strSql += " op.descrizione, "
            strSql += " o.hard_linked"

            ' This statement is outside any Try, so a failure to create the view, for example when
            ' OPERATORI is missing, is passed on to the caller.
            oConnection.ExecuteNonQuery(strSql, False)

        End If
        rs7.Close()

    End Sub

End Module
