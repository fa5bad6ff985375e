' Brings an Oracle schema up to the structure that the operator, group and permission code relies
' on. It creates or alters tables, a sequence, a trigger, object types, PL/SQL functions and views
' only when a data-dictionary lookup shows them missing or outdated, and it seeds a few rows into
' empty tables. The steps run as one long ordered sequence inside a Try, because later objects are
' built on earlier ones: the types feed the group functions, the functions feed V_GRUPPI_GRUPPI,
' which feeds V_GRUPPI_PER_OPERATORE and then V_OPERATORI_PER_OPERATORE, and
' V_OPERAZIONI_OPERATORI must exist before passwords are seeded. The flag bCreateViews records
' whether any hierarchy object was created, so that V_OPERAZIONI_GRUPPI is rebuilt at the end. The
' connected user name and the OnlyEvolution argument decide whether the local views, the
' EVOLUTION-schema copies, or both are built, while a wait form stays open until the checks finish
' or are skipped.
Imports System.Windows.Forms
Imports Priradex.Data


Partial Public Class clsOperatore

    ''' <summary>
    ''' Each create or alter below sits behind an existence test, so a repeated call on an
    ''' up-to-date schema mostly just reads the data dictionary. OnlyEvolution=True skips the
    ''' parametri_cassa and SUPERUSER seeding, and for a user other than CINEMA it still builds the
    ''' EVOLUTION views. OPERATORI and parametri_cassa are read and written here but never created,
    ''' so they must already exist.
    ''' </summary>
    Public Shared Sub CheckDatabase(ByVal oCon As IConnection, Optional ByVal OnlyEvolution As Boolean = False)
        Dim sSQL As String = ""
        Dim rs As IRecordSet = Nothing
        ' Built with id 0 so that its EvolutionEnabled and Evolution_USERS_Enabled properties can
        ' be read when choosing which EVOLUTION views to build; nothing else in this method uses
        ' it.
        Dim oOpCheck As New clsOperatore(oCon, 0L)
        Dim bCreateViews As Boolean = False
        ' The wait form is obtained before any database work and is closed at the end of whichever
        ' branch runs below.
        Dim frmWait As Form = GetFrmWait("Attendere...")
        Dim bNoCheck As Boolean = False
        Try
            ' The mere presence of a NO_CHECK_VERSIONE_DB row turns off every check; its value is
            ' never read. If the query fails, for example because PROPRIETA_GENERALI does not
            ' exist, the error is swallowed and bNoCheck stays False, so the checks run.
            Dim rs_param As IRecordSet = oCon.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'NO_CHECK_VERSIONE_DB'")
            bNoCheck = Not (rs_param.EOF)
            rs_param.Close()
        Catch ex As Exception

        End Try

        If bNoCheck = False Then

            Try


                ' The two parametri_cassa switches are seeded only when more than the EVOLUTION
                ' side is being prepared. A missing row is inserted as DISABILITATO and committed
                ' at once. An existing row keeps whatever value it already has.
                If OnlyEvolution = False Then
                    sSQL = "select * from parametri_cassa where property_name = 'CONCESSION_ENABLED'"
                    rs = oCon.ExecuteQuery(sSQL)
                    If rs.EOF Then
                        sSQL = "insert into parametri_cassa (property_name, property_value) values('CONCESSION_ENABLED','DISABILITATO')"
                        oCon.ExecuteNonQuery(sSQL, False)
                        oCon.ExecuteNonQuery("COMMIT", False)
                    End If
                    rs.Close()


                    sSQL = "select * from parametri_cassa where property_name = 'EVOLUTION_ENABLED'"
                    rs = oCon.ExecuteQuery(sSQL)
                    If rs.EOF Then
                        sSQL = "insert into parametri_cassa (property_name, property_value) values('EVOLUTION_ENABLED','DISABILITATO')"
                        oCon.ExecuteNonQuery(sSQL, False)
                        oCon.ExecuteNonQuery("COMMIT", False)
                    End If
                    rs.Close()

                End If

                'CONSIDERAZIONI: IL SINGOLO GRUPPO PUO AVERE APPARTENENZA A PIu GRUPPI IN OUTPUT LISTA E' ORDINATA PER LIVELLO
                'COS'E' LIVELLO? RAPPRESENTA IL "GRADO DI PARENTELA" (per esempio: se G1 ha come parent G2 che a sua volta ha come parent G3, G1 è figlio di G3
                '                                                      G3 avra livello 1; G2 livello 2; G1 livello 3 se G2 avesse un altro parent (VALIDITA RICORSIVA!))


                'pScopo:    Ritorna per un gruppo un elenco che indica tutti i gruppi gerarchicamente sotto
                'pParam:    Numerico - > id gruppo
                'pReturn:   table di [IDGRUPPO_PARENT, IDGRUPPO_CHILD]


                'pScopo:    Ritorna per un operatore il gruppo (o sottogruppo, qualora qualche gruppo figlio e comunque riconducibile) con ordine gerarchico più alto (N.B: se l'operatore fa parte di due o più gruppi che risiedono sullo stesso rango, ritorna il primo)
                'pParam:    Numerico -> id operatore
                'pReturn:   Numerico (0 -> operatore senza gruppo)


                'GRUPPI_OPERATORI
                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'GRUPPI_OPERATORI'"
                ' USER_TABLES and the other USER_ dictionary views list only objects owned by the
                ' connected schema, so every check acts on the current user's objects. Names are
                ' compared in upper case because that is how Oracle stores unquoted names.
                rs = oCon.ExecuteQuery(sSQL)
                If rs.EOF Then
                    rs.Close()
                    sSQL = "CREATE TABLE GRUPPI_OPERATORI (IDGRUPPO NUMBER NOT NULL, NOME VARCHAR2(50) NOT NULL, IDPARENT NUMBER DEFAULT 0 NOT NULL)"
                    oCon.ExecuteNonQuery(sSQL, False)
                Else
                    rs.Close()
                    ''AGGIUSTO STRUTTURA TABELLA GRUPPI_OPERATORI, ELIMINO IDOPERATORE
                    sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME='GRUPPI_OPERATORI' AND COLUMN_NAME = 'IDOPERATORE'"
                    rs = oCon.ExecuteQuery(sSQL)
                    ' An IDOPERATORE column marks the older layout of GRUPPI_OPERATORI. That
                    ' layout is not migrated: the table is dropped and recreated empty, so
                    ' existing group rows are lost. When OnlyEvolution is False, the SUPERUSER
                    ' seeding further down puts one group back.
                    If Not rs.EOF Then
                        sSQL = "DROP TABLE GRUPPI_OPERATORI"
                        oCon.ExecuteNonQuery(sSQL, False)
                        ' Dropping a table normally removes its triggers with it, so this DROP
                        ' TRIGGER can fail. The error is ignored, and the trigger check below
                        ' recreates TRG_GRUPPI_OPERATORI.
                        Try
                            sSQL = "DROP TRIGGER TRG_GRUPPI_OPERATORI"
                            oCon.ExecuteNonQuery(sSQL, False)
                        Catch ex As Exception

                        End Try
                        sSQL = "CREATE TABLE GRUPPI_OPERATORI (IDGRUPPO NUMBER NOT NULL, NOME VARCHAR2(50) NOT NULL, IDPARENT NUMBER DEFAULT 0 NOT NULL)"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                    rs.Close()

                    ''AGGIUSTO STRUTTURA TABELLA GRUPPI_OPERATORI, AGGIUNGO IDPARENT
                    sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME='GRUPPI_OPERATORI' AND COLUMN_NAME = 'IDPARENT'"
                    rs = oCon.ExecuteQuery(sSQL)
                    ' A table that already has the newer layout but predates the hierarchy gets
                    ' IDPARENT with default 0. This makes every existing group a root as far as
                    ' the functions below are concerned.
                    If rs.EOF Then
                        sSQL = "ALTER TABLE GRUPPI_OPERATORI ADD (IDPARENT NUMBER DEFAULT 0 NOT NULL)"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                    rs.Close()

                End If

                sSQL = "SELECT SEQUENCE_NAME FROM USER_SEQUENCES WHERE SEQUENCE_NAME = 'SEQ_GRUPPI_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' Group ids come from this sequence. Starting at 10 and stepping by 2, it hands
                ' out 10, 12, 14 and so on, so every generated id is even and at least 10. A
                ' generated id is therefore never 0, the value the functions below read as "no
                ' parent" or "no group".
                If rs.EOF Then
                    sSQL = " CREATE SEQUENCE SEQ_GRUPPI_OPERATORI"
                    sSQL &= "  START WITH 10"
                    sSQL &= "  INCREMENT BY 2"
                    sSQL &= "  MAXVALUE 9999999999999999999999999999"
                    sSQL &= "  MINVALUE 2"
                    sSQL &= "  NOCYCLE"
                    sSQL &= "  CACHE 20"
                    sSQL &= "  NOORDER"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "SELECT TRIGGER_NAME FROM USER_TRIGGERS WHERE TRIGGER_NAME = 'TRG_GRUPPI_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' The trigger fills IDGRUPPO from the sequence when an insert leaves it NULL or
                ' passes 0. That is how the SUPERUSER seed insert, which names only NOME, gets its
                ' id. Any other explicit id is kept exactly as given.
                If rs.EOF Then
                    sSQL = "CREATE TRIGGER TRG_GRUPPI_OPERATORI BEFORE"
                    sSQL &= " INSERT ON GRUPPI_OPERATORI FOR EACH ROW"
                    sSQL &= " DECLARE"
                    sSQL &= "     iCounter GRUPPI_OPERATORI.IDGRUPPO%TYPE;"
                    sSQL &= " BEGIN"
                    sSQL &= "     IF INSERTING THEN"
                    sSQL &= "         IF :new.IDGRUPPO IS NULL THEN"
                    sSQL &= "             Select SEQ_GRUPPI_OPERATORI.NEXTVAL INTO iCounter FROM Dual;"
                    sSQL &= "             :new.IDGRUPPO := iCounter;"
                    sSQL &= "         END IF;"
                    sSQL &= "         IF :new.IDGRUPPO = 0 THEN"
                    sSQL &= "             Select SEQ_GRUPPI_OPERATORI.NEXTVAL INTO iCounter FROM Dual;"
                    sSQL &= "             :new.IDGRUPPO := iCounter;"
                    sSQL &= "         END IF;"
                    sSQL &= "     END IF;"
                    sSQL &= " END;"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'GRUPPI_OPERATORI_LINK'"
                rs = oCon.ExecuteQuery(sSQL)
                ' No key is declared on the link table, so the same group/operator pair can be
                ' stored twice. For that reason F_HIGHEST_GRUPPO_OPERATORE and the views below
                ' read it through DISTINCT.
                If rs.EOF Then
                    sSQL = "CREATE TABLE GRUPPI_OPERATORI_LINK"
                    sSQL &= "("
                    sSQL &= "  IDGRUPPO     NUMBER                           NOT NULL,"
                    sSQL &= "  IDOPERATORE  NUMBER                           NOT NULL"
                    sSQL &= ")"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'OPERAZIONI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' OPERAZIONI is the catalogue of operation codes. The code 'ALL' seeded below has
                ' special meaning in V_OPERAZIONI_OPERATORI, where a group granted ALL or
                ' SUPERUSER receives every operation in this table.
                If rs.EOF Then
                    sSQL = " CREATE TABLE OPERAZIONI"
                    sSQL &= "("
                    sSQL &= "  IDOPERAZIONE  VARCHAR2(50)               NOT NULL,"
                    sSQL &= "  DESCRIZIONE   VARCHAR2(100)              NOT NULL"
                    sSQL &= ")"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                ' The SUPERUSER group is seeded only into an empty GRUPPI_OPERATORI, and the
                ' trigger assigns its id. On a fresh sequence it therefore becomes group 10, a
                ' root because IDPARENT defaults to 0.
                If OnlyEvolution = False Then

                    sSQL = "select * from GRUPPI_OPERATORI"
                    rs = oCon.ExecuteQuery(sSQL)
                    If rs.EOF Then
                        sSQL = "insert into GRUPPI_OPERATORI (NOME) values ('SUPERUSER')"
                        oCon.ExecuteNonQuery(sSQL, False)
                        oCon.ExecuteNonQuery("COMMIT", False)
                    End If
                    rs.Close()

                End If

                sSQL = "select * from OPERATORI"
                rs = oCon.ExecuteQuery(sSQL)
                ' An empty OPERATORI gets one bootstrap operator whose name, surname, login and
                ' password are all 'crea'. Its id comes from whatever OPERATORI itself provides,
                ' since this method creates no sequence or trigger for it.
                If rs.EOF Then
                    sSQL = "insert into OPERATORI (NOME, COGNOME, LOGIN, PASSWORD) VALUES('crea','crea','crea','crea')"
                    oCon.ExecuteNonQuery(sSQL, False)
                    oCon.ExecuteNonQuery("COMMIT", False)
                End If
                rs.Close()

                sSQL = "select * from GRUPPI_OPERATORI_LINK"
                rs = oCon.ExecuteQuery(sSQL)
                ' When the link table is empty, every operator is linked to every group through a
                ' cross join. On a fresh database that puts the one 'crea' operator into the one
                ' SUPERUSER group. On a database with, say, 3 operators and 2 groups but no links,
                ' it writes 6 rows.
                If rs.EOF Then
                    sSQL = "insert into GRUPPI_OPERATORI_LINK "
                    sSQL &= " select G.IDGRUPPO, O.IDOPERATORE from OPERATORI O, GRUPPI_OPERATORI G"
                    oCon.ExecuteNonQuery(sSQL, False)
                    oCon.ExecuteNonQuery("COMMIT", False)
                End If
                rs.Close()

                sSQL = "select * from OPERAZIONI"
                rs = oCon.ExecuteQuery(sSQL)
                ' 'ALL' is the only operation inserted here; clsOperazione.CheckTableOperazioni,
                ' called near the end, is a separate step.
                If rs.EOF Then
                    sSQL = "insert into OPERAZIONI (IDOPERAZIONE,DESCRIZIONE) VALUES('ALL','TUTTE LE OPERAZIONI')"
                    oCon.ExecuteNonQuery(sSQL, False)
                    oCon.ExecuteNonQuery("COMMIT", False)
                End If
                rs.Close()

                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'OPERAZIONI_ABILITATE_GRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                If rs.EOF Then
                    sSQL = " CREATE TABLE OPERAZIONI_ABILITATE_GRUPPI"
                    sSQL &= " ("
                    sSQL &= "   IDOPERAZIONE  VARCHAR2(50 BYTE)               NOT NULL,"
                    sSQL &= "   IDGRUPPO      NUMBER                          NOT NULL"
                    sSQL &= " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'OPERAZIONI_ABILITATE_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' These per-operator grants are read by V_OPERAZIONI_OPERATORI only to set
                ' HARD_LINKED. They do not by themselves give an operator any operation in that
                ' view.
                If rs.EOF Then
                    sSQL = " CREATE TABLE OPERAZIONI_ABILITATE_OPERATORI"
                    sSQL &= " ("
                    sSQL &= "   IDOPERAZIONE  VARCHAR2(50 BYTE)               NOT NULL,"
                    sSQL &= "   IDOPERATORE   NUMBER                          NOT NULL"
                    sSQL &= " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "select * from OPERAZIONI_ABILITATE_GRUPPI"
                rs = oCon.ExecuteQuery(sSQL)
                ' Like the link seeding, an empty grant table gets every operation for every
                ' group. On a fresh database this grants ALL to SUPERUSER, which is what later
                ' lets 'crea' pass the ALL test used for password seeding.
                If rs.EOF Then
                    sSQL = "insert into OPERAZIONI_ABILITATE_GRUPPI select OP.IDOPERAZIONE, G.IDGRUPPO FROM OPERAZIONI OP, GRUPPI_OPERATORI G"
                    oCon.ExecuteNonQuery(sSQL, False)
                    oCon.ExecuteNonQuery("COMMIT", False)
                End If
                rs.Close()

                ' bCreateViews is set here, by each type, function and view check below, and read
                ' once at the end to rebuild V_OPERAZIONI_GRUPPI. This check only records whether
                ' V_OPERAZIONI_GRUPPI is missing; the view itself is created later.
                sSQL = "SELECT VIEW_NAME FROM USER_VIEWS WHERE VIEW_NAME = 'V_OPERAZIONI_GRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                If rs.EOF Then
                    bCreateViews = True
                End If
                rs.Close()

                'T_OBJ_ROW_GRUPPI_GRUPPI
                sSQL = "select " & _
                       " type_name " & _
                       " from " & _
                       " user_types " & _
                       " where " & _
                       " type_name = 'T_OBJ_ROW_GRUPPI_GRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' The object type must exist before the table type that collects it, and both must
                ' exist before the functions that return them, because each CREATE compiles
                ' against what is already in the schema.
                If rs.EOF Then
                    bCreateViews = True
                    sSQL = "CREATE TYPE T_OBJ_ROW_GRUPPI_GRUPPI AS OBJECT (IDGRUPPO_PARENT NUMBER, IDGRUPPO_CHILD NUMBER)"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                'T_TAB_ROW_GRUPPI_GRUPPI
                sSQL = "select " & _
                       " type_name " & _
                       " from " & _
                       " user_types " & _
                       " where " & _
                       " type_name = 'T_TAB_ROW_GRUPPI_GRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' This statement uses CREATE OR REPLACE, but the EOF test around it still means it
                ' runs only when the table type is missing.
                If rs.EOF Then
                    bCreateViews = True
                    sSQL = "CREATE OR REPLACE TYPE T_TAB_ROW_GRUPPI_GRUPPI AS TABLE OF T_OBJ_ROW_GRUPPI_GRUPPI"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                'F_TABLE_T_GRUPPIGRUPPO
                sSQL = "select * from user_procedures where object_name = 'F_TABLE_T_GRUPPIGRUPPO'"
                rs = oCon.ExecuteQuery(sSQL)
                ' F_TABLE_T_GRUPPIGRUPPO returns (nIdGruppo, descendant) pairs. Its SELECT INTO
                ' raises NO_DATA_FOUND when the group id does not exist. Its recursion assumes the
                ' IDPARENT links form a tree that ends at 0.
                If rs.EOF Then
                    bCreateViews = True
                    'CREATE OR REPLACE FUNCTION F_TABLE_T_GRUPPIGRUPPO (nIdGruppo IN NUMBER)
                    sSQL = "CREATE OR REPLACE FUNCTION F_TABLE_T_GRUPPIGRUPPO (nIdGruppo IN NUMBER)"
                    sSQL &= "    RETURN T_TAB_ROW_GRUPPI_GRUPPI"
                    sSQL &= " IS"
                    sSQL &= "    v_tab          T_TAB_ROW_GRUPPI_GRUPPI;"
                    sSQL &= "    nIdParent      NUMBER;"
                    sSQL &= " BEGIN"
                    sSQL &= "    v_tab := T_TAB_ROW_GRUPPI_GRUPPI ();"
                    sSQL &= " "
                    sSQL &= "    SELECT IDPARENT"
                    sSQL &= "      INTO nIdParent"
                    sSQL &= "      FROM GRUPPI_OPERATORI"
                    sSQL &= "     WHERE IDGRUPPO = nIdGruppo;"
                    sSQL &= " "
                    ' A root group (IDPARENT 0) is paired with every group in the table, itself
                    ' included, not just with its own subtree. With groups 10 (root), 12 (parent
                    ' 10) and 14 (parent 12), F(10) yields (10,10), (10,12) and (10,14).
                    sSQL &= "    IF (nIdParent = 0)"
                    sSQL &= "    THEN"
                    sSQL &= "       FOR curGRUPPI IN (SELECT IDGRUPPO FROM GRUPPI_OPERATORI ORDER BY IDPARENT, IDGRUPPO)"
                    sSQL &= "       LOOP"
                    sSQL &= "          v_tab.EXTEND;"
                    sSQL &= "          v_tab (v_tab.LAST) := T_OBJ_ROW_GRUPPI_GRUPPI (nIdGruppo, curGRUPPI.IDGRUPPO);"
                    sSQL &= "       END LOOP;"
                    sSQL &= "    ELSE"
                    ' A non-root group is paired with its direct children, excluding itself.
                    ' Through the recursive call on each child, it is also paired with that
                    ' child's descendants, relabelled to nIdGruppo. With the same tree, F(12)
                    ' finds child 14 and adds (12,14), while F(14) adds nothing. So F(12) is just
                    ' (12,14), and the group never appears in its own list.
                    sSQL &= "       FOR curGRUPPI IN (SELECT IDGRUPPO FROM GRUPPI_OPERATORI WHERE IDPARENT = nIdGruppo AND IDGRUPPO <> nIdGruppo ORDER BY IDPARENT, IDGRUPPO)"
                    sSQL &= "       LOOP"
                    sSQL &= "          v_tab.EXTEND;"
                    sSQL &= "          v_tab (v_tab.LAST) := T_OBJ_ROW_GRUPPI_GRUPPI (nIdGruppo, curGRUPPI.IDGRUPPO);"
                    sSQL &= "          "
                    sSQL &= "          FOR curCHILDS in (SELECT * FROM TABLE(F_TABLE_T_GRUPPIGRUPPO(curGRUPPI.IDGRUPPO)))"
                    sSQL &= "          LOOP"
                    sSQL &= "            v_tab.EXTEND;"
                    sSQL &= "            v_tab (v_tab.LAST) := T_OBJ_ROW_GRUPPI_GRUPPI(nIdGruppo, curCHILDS.IDGRUPPO_CHILD);"
                    sSQL &= "          END LOOP;"
                    sSQL &= "       END LOOP;"
                    sSQL &= "    END IF;"
                    sSQL &= " "
                    sSQL &= "    RETURN v_tab;"
                    sSQL &= " END;"

                    oCon.ExecuteNonQuery(sSQL, False)
                End If

                'F_TABLE_T_GRUPPIGRUPPI
                sSQL = "select * from user_procedures where object_name = 'F_TABLE_T_GRUPPIGRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' F_TABLE_T_GRUPPIGRUPPI concatenates F_TABLE_T_GRUPPIGRUPPO for every group, in
                ' IDPARENT, IDGRUPPO order. For the tree above it returns (10,10), (10,12),
                ' (10,14) and (12,14), with F(14) contributing nothing. It calls the single-group
                ' function, so that function has to be created first.
                If rs.EOF Then
                    bCreateViews = True
                    'CREATE OR REPLACE FUNCTION F_TABLE_T_GRUPPIGRUPPI 
                    sSQL = "CREATE OR REPLACE FUNCTION F_TABLE_T_GRUPPIGRUPPI"
                    sSQL &= "    RETURN T_TAB_ROW_GRUPPI_GRUPPI"
                    sSQL &= " IS"
                    sSQL &= "    v_tab          T_TAB_ROW_GRUPPI_GRUPPI;"
                    sSQL &= " BEGIN"
                    sSQL &= "    v_tab := T_TAB_ROW_GRUPPI_GRUPPI ();"
                    sSQL &= "    FOR curGRUPPI IN (SELECT IDGRUPPO FROM GRUPPI_OPERATORI ORDER BY IDPARENT, IDGRUPPO)"
                    sSQL &= "    LOOP"
                    sSQL &= "          FOR curCHILDS in (SELECT * FROM TABLE(F_TABLE_T_GRUPPIGRUPPO(curGRUPPI.IDGRUPPO)))"
                    sSQL &= "          LOOP"
                    sSQL &= "            v_tab.EXTEND;"
                    sSQL &= "            v_tab (v_tab.LAST) := T_OBJ_ROW_GRUPPI_GRUPPI(curGRUPPI.IDGRUPPO, curCHILDS.IDGRUPPO_CHILD);"
                    sSQL &= "          END LOOP;"
                    sSQL &= "    END LOOP;"
                    sSQL &= "    RETURN v_tab;"
                    sSQL &= " END;"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If

                'F_LIVELLO_T_GRUPPO
                sSQL = "select * from user_procedures where object_name = 'F_LIVELLO_T_GRUPPO'"
                rs = oCon.ExecuteQuery(sSQL)
                ' F_LIVELLO_T_GRUPPO counts ancestors by following IDPARENT upward until it
                ' reaches a value not greater than 0. For the tree above, 10 gives 0, 12 gives 1
                ' and 14 gives 2, so a smaller number means closer to a root. The loop ends only
                ' if every parent chain reaches 0 or below.
                If rs.EOF Then
                    bCreateViews = True
                    'F_LIVELLO_T_GRUPPO (nIdGruppo IN NUMBER)
                    sSQL = "CREATE OR REPLACE FUNCTION F_LIVELLO_T_GRUPPO (nIdGruppo IN NUMBER)"
                    sSQL &= "     RETURN NUMBER"
                    sSQL &= " IS"
                    sSQL &= "     nRet NUMBER;"
                    sSQL &= "     nIdGruppoCorrente NUMBER;"
                    sSQL &= "     nIdParent NUMBER;"
                    sSQL &= " BEGIN"
                    sSQL &= "     nRet := 0;"
                    sSQL &= "     nIdGruppoCorrente := nIdGruppo;"
                    sSQL &= "     "
                    sSQL &= "     SELECT IDPARENT INTO nIdParent FROM GRUPPI_OPERATORI WHERE IDGRUPPO = nIdGruppoCorrente;"
                    sSQL &= "     "
                    sSQL &= "     WHILE nIdParent > 0"
                    sSQL &= "     LOOP"
                    sSQL &= "         nRet := nRet + 1;"
                    sSQL &= "         nIdGruppoCorrente := nIdParent;"
                    sSQL &= "         SELECT IDPARENT INTO nIdParent FROM GRUPPI_OPERATORI WHERE IDGRUPPO = nIdGruppoCorrente;"
                    sSQL &= "     END LOOP;"
                    sSQL &= "     "
                    sSQL &= "     RETURN nRet;"
                    sSQL &= " END;"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If

                'F_HIGHEST_GRUPPO_OPERATORE
                sSQL = "select * from user_procedures where object_name = 'F_HIGHEST_GRUPPO_OPERATORE'"
                rs = oCon.ExecuteQuery(sSQL)
                ' F_HIGHEST_GRUPPO_OPERATORE returns the linked group with the smallest level,
                ' that is, the one nearest a root, or 0 when the operator has no links. It calls
                ' F_LIVELLO_T_GRUPPO, so it must be created after that function.
                If rs.EOF Then
                    bCreateViews = True
                    'F_HIGHEST_GRUPPO_OPERATORE (nIdOperatore IN NUMBER)
                    sSQL = "CREATE OR REPLACE FUNCTION F_HIGHEST_GRUPPO_OPERATORE (nIdOperatore IN NUMBER)"
                    sSQL &= "     RETURN NUMBER"
                    sSQL &= " IS"
                    sSQL &= "     nLivello NUMBER;"
                    sSQL &= "     nIdGruppo NUMBER;"
                    sSQL &= "     nIdGruppoCorrente NUMBER;"
                    sSQL &= "     nLivelloCorrente NUMBER;"
                    sSQL &= " BEGIN"
                    sSQL &= "     nLivello := 0;"
                    sSQL &= "     nIdGruppo := 0;"
                    sSQL &= "     nIdGruppoCorrente := 0;"
                    sSQL &= "     nLivelloCorrente := 0;"
                    sSQL &= "     FOR curGRUPPI_OPERATORE IN (SELECT DISTINCT IDGRUPPO FROM GRUPPI_OPERATORI_LINK WHERE IDOPERATORE = nIdOperatore)"
                    sSQL &= "     LOOP"
                    sSQL &= "         nIdGruppoCorrente := curGRUPPI_OPERATORE.IDGRUPPO;"
                    sSQL &= "         nLivelloCorrente := F_LIVELLO_T_GRUPPO(nIdGruppoCorrente);"
                    ' nIdGruppo = 0 means no group has been taken yet, which works because
                    ' generated group ids are never 0. The strict < keeps the first group met on a
                    ' tie, and since the cursor has no ORDER BY, the database decides which one
                    ' comes first. Example: links to 14 (level 2) and 12 (level 1) return 12.
                    sSQL &= "         IF nIdGruppo = 0 THEN"
                    sSQL &= "             nIdGruppo := nIdGruppoCorrente;"
                    sSQL &= "             nLivello := nLivelloCorrente;"
                    sSQL &= "         ELSE"
                    sSQL &= "             IF nLivelloCorrente < nLivello THEN"
                    sSQL &= "                 nIdGruppo := nIdGruppoCorrente;"
                    sSQL &= "                 nLivello := nLivelloCorrente;"
                    sSQL &= "             END IF;"
                    sSQL &= "         END IF;"
                    sSQL &= "     END LOOP;"
                    sSQL &= "     RETURN nIdGruppo;"
                    sSQL &= " END;"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If

                'V_GRUPPI_GRUPPI
                sSQL = "select " & _
                       " view_name " & _
                       " from " & _
                       " user_views " & _
                       " where " & _
                       " view_name = 'V_GRUPPI_GRUPPI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' V_GRUPPI_GRUPPI adds parent and child names to the pairs from
                ' F_TABLE_T_GRUPPIGRUPPI. Its IDGRUPPO and NOME columns belong to the child, and
                ' V_GRUPPI_PER_OPERATORE relies on those names.
                If rs.EOF Then
                    bCreateViews = True
                    'V_GRUPPI_GRUPPI AS SELECT IDGRUPPO_PARENT, IDGRUPPO_CHILD FROM SELECT * FROM TABLE(F_TABLE_T_GRUPPIGRUPPI)
                    sSQL = "CREATE OR REPLACE VIEW V_GRUPPI_GRUPPI AS "
                    sSQL &= " SELECT"
                    sSQL &= " GRUPPI_PARENT.IDGRUPPO AS IDGRUPPO_PARENT,"
                    sSQL &= " GRUPPI_PARENT.NOME AS NOME_PARENT,"
                    sSQL &= " GRUPPI_CHILD.IDGRUPPO,"
                    sSQL &= " GRUPPI_CHILD.NOME"
                    sSQL &= " FROM"
                    sSQL &= " GRUPPI_OPERATORI GRUPPI_PARENT,"
                    sSQL &= " GRUPPI_OPERATORI GRUPPI_CHILD,"
                    sSQL &= " (SELECT IDGRUPPO_PARENT, IDGRUPPO_CHILD FROM TABLE(F_TABLE_T_GRUPPIGRUPPI)) X_GRUPPI"
                    sSQL &= " WHERE"
                    sSQL &= " GRUPPI_PARENT.IDGRUPPO = X_GRUPPI.IDGRUPPO_PARENT"
                    sSQL &= " AND"
                    sSQL &= " GRUPPI_CHILD.IDGRUPPO = X_GRUPPI.IDGRUPPO_CHILD"
                    sSQL &= " ORDER BY"
                    sSQL &= " GRUPPI_PARENT.IDGRUPPO,"
                    sSQL &= " GRUPPI_CHILD.IDGRUPPO"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()


                'V_GRUPPI_PER_OPERATORE
                Dim bRecreateV_GRUPPI_PER_OPERATORE As Boolean = False
                sSQL = "select " & _
                       " view_name " & _
                       " from " & _
                       " user_views " & _
                       " where " & _
                       " view_name = 'V_GRUPPI_PER_OPERATORE'"
                rs = oCon.ExecuteQuery(sSQL)
                Dim bExistV_GRUPPI_PER_OPERATORE As Boolean = Not (rs.EOF)
                If bExistV_GRUPPI_PER_OPERATORE = True Then
                    ' An existing V_GRUPPI_PER_OPERATORE is still rebuilt when some operator is
                    ' missing from it. The same flag then forces V_OPERATORI_PER_OPERATORE to be
                    ' rebuilt further down.
                    Dim rs_DATA As IRecordSet = oCon.ExecuteQuery("SELECT * FROM OPERATORI WHERE NOT EXISTS (SELECT NULL FROM V_GRUPPI_PER_OPERATORE WHERE V_GRUPPI_PER_OPERATORE.IDOPERATORE = OPERATORI.IDOPERATORE)")
                    If rs_DATA.EOF = False Then
                        bRecreateV_GRUPPI_PER_OPERATORE = True
                    End If
                    rs_DATA.Close()
                End If

                ' The view gives each operator one row per group in the pairs from V_GRUPPI_GRUPPI
                ' that start at a group the operator is linked to. An operator linked to root 10
                ' gets rows for 10, 12 and 14. One linked only to 12 gets a row for 14 alone,
                ' because F(12) leaves 12 out.
                If bExistV_GRUPPI_PER_OPERATORE = False OrElse bRecreateV_GRUPPI_PER_OPERATORE = True Then
                    bCreateViews = True
                    sSQL = "CREATE OR REPLACE VIEW V_GRUPPI_PER_OPERATORE AS"
                    sSQL &= " SELECT IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME, TELEFONO, EMAIL, IDGRUPPO, NOME_GRUPPO FROM ("
                    sSQL &= " SELECT"
                    sSQL &= " DISTINCT "
                    sSQL &= " OPERATORI.IDOPERATORE,"
                    sSQL &= " NVL(OPERATORI.LOGIN,'') AS LOGIN,"
                    sSQL &= " NVL(OPERATORI.PASSWORD,'') AS PASSWORD,"
                    sSQL &= " NVL(OPERATORI.NOME,'') AS NOME,"
                    sSQL &= " NVL(OPERATORI.COGNOME,'') AS COGNOME,"
                    sSQL &= " NVL(OPERATORI.TELEFONO,'') AS TELEFONO,"
                    sSQL &= " NVL(OPERATORI.EMAIL,'') AS EMAIL,"
                    sSQL &= " V_GRUPPI_GRUPPI.IDGRUPPO,"
                    sSQL &= " V_GRUPPI_GRUPPI.NOME AS NOME_GRUPPO"
                    sSQL &= " FROM"
                    sSQL &= " OPERATORI, GRUPPI_OPERATORI_LINK, V_GRUPPI_GRUPPI"
                    sSQL &= " WHERE"
                    sSQL &= " OPERATORI.IDOPERATORE = GRUPPI_OPERATORI_LINK.IDOPERATORE"
                    sSQL &= " AND"
                    sSQL &= " GRUPPI_OPERATORI_LINK.IDGRUPPO = V_GRUPPI_GRUPPI.IDGRUPPO_PARENT"
                    sSQL &= " AND"
                    sSQL &= " (GRUPPI_OPERATORI_LINK.IDGRUPPO <> V_GRUPPI_GRUPPI.IDGRUPPO OR V_GRUPPI_GRUPPI.IDGRUPPO = V_GRUPPI_GRUPPI.IDGRUPPO_PARENT)"
                    sSQL &= " UNION ALL"
                    sSQL &= " SELECT"
                    sSQL &= " DISTINCT "
                    sSQL &= " OPERATORI.IDOPERATORE,"
                    sSQL &= " NVL(OPERATORI.LOGIN,'') AS LOGIN,"
                    sSQL &= " NVL(OPERATORI.PASSWORD,'') AS PASSWORD,"
                    sSQL &= " NVL(OPERATORI.NOME,'') AS NOME,"
                    sSQL &= " NVL(OPERATORI.COGNOME,'') AS COGNOME,"
                    sSQL &= " NVL(OPERATORI.TELEFONO,'') AS TELEFONO,"
                    sSQL &= " NVL(OPERATORI.EMAIL,'') AS EMAIL,"
                    ' The second branch gives each operator with no link at all a single row with
                    ' IDGRUPPO 0, the same value F_HIGHEST_GRUPPO_OPERATORE returns for such an
                    ' operator.
                    sSQL &= " 0 AS IDGRUPPO,"
                    sSQL &= " '' AS NOME_GRUPPO"
                    sSQL &= " FROM"
                    sSQL &= " OPERATORI"
                    sSQL &= " WHERE"
                    sSQL &= " NOT EXISTS (SELECT NULL FROM GRUPPI_OPERATORI_LINK WHERE OPERATORI.IDOPERATORE = GRUPPI_OPERATORI_LINK.IDOPERATORE)"
                    sSQL &= " )"
                    sSQL &= " ORDER BY"
                    sSQL &= " IDOPERATORE,"
                    sSQL &= " IDGRUPPO"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                sSQL = "select " & _
                       " view_name " & _
                       " from " & _
                       " user_views " & _
                       " where " & _
                       " view_name = 'V_OPERATORI_PER_OPERATORE'"
                rs = oCon.ExecuteQuery(sSQL)
                ' The view is recreated when it is missing or when V_GRUPPI_PER_OPERATORE was
                ' rebuilt for missing operators. Only the CINEMA user builds the local view. Any
                ' other user builds only the EVOLUTION copy, and only when OnlyEvolution is True.
                If rs.EOF OrElse bRecreateV_GRUPPI_PER_OPERATORE = True Then
                    bCreateViews = True
                    If GetCurrentUser(oCon) = "CINEMA" Then
                        sSQL = "CREATE OR REPLACE VIEW V_OPERATORI_PER_OPERATORE AS"
                        sSQL &= " SELECT DISTINCT "
                        sSQL &= " IDOPERATORE_PARENT,"
                        sSQL &= " IDOPERATORE,"
                        sSQL &= " LOGIN,"
                        sSQL &= " PASSWORD,"
                        sSQL &= " NOME,"
                        sSQL &= " COGNOME,"
                        sSQL &= " TELEFONO,"
                        sSQL &= " EMAIL,"
                        sSQL &= " STATO_OPERATORE"
                        sSQL &= " FROM ("
                        sSQL &= " SELECT"
                        sSQL &= " DISTINCT"
                        sSQL &= " OPERATORI_PARENT.IDOPERATORE AS IDOPERATORE_PARENT,"
                        sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                        sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                        sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                        sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                        sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                        sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                        sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                        ' STATO_OPERATORE is ABILITATO when FINE is NULL. Otherwise GREATEST
                        ' returns SYSDATE once FINE is at or before the current moment, which
                        ' gives DISABILITATO. For example, a FINE of yesterday gives DISABILITATO
                        ' and a FINE of tomorrow gives ABILITATO.
                        sSQL &= " DECODE(OPERATORI_CHILD.FINE, NULL, 'ABILITATO', DECODE(GREATEST(SYSDATE, OPERATORI_CHILD.FINE), SYSDATE, 'DISABILITATO', 'ABILITATO')) AS STATO_OPERATORE"
                        sSQL &= " FROM"
                        sSQL &= " OPERATORI OPERATORI_PARENT,"
                        sSQL &= " OPERATORI OPERATORI_CHILD,"
                        sSQL &= " V_GRUPPI_PER_OPERATORE,"
                        sSQL &= " GRUPPI_OPERATORI_LINK"
                        sSQL &= " WHERE"
                        ' Each parent operator P is paired with every operator linked to any group
                        ' listed for P in V_GRUPPI_PER_OPERATORE. An operator linked to root 10
                        ' therefore sees everyone linked to 10, 12 or 14. Operators with no link
                        ' appear once, under parent 0, through the second branch.
                        sSQL &= " OPERATORI_PARENT.IDOPERATORE = V_GRUPPI_PER_OPERATORE.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " V_GRUPPI_PER_OPERATORE.IDGRUPPO = GRUPPI_OPERATORI_LINK.IDGRUPPO"
                        sSQL &= " AND"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT"
                        sSQL &= " DISTINCT"
                        sSQL &= " 0 AS IDOPERATORE_PARENT,"
                        sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                        sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                        sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                        sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                        sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                        sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                        sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                        sSQL &= " DECODE(OPERATORI_CHILD.FINE, NULL, 'ABILITATO', DECODE(GREATEST(SYSDATE, OPERATORI_CHILD.FINE), SYSDATE, 'DISABILITATO', 'ABILITATO')) AS STATO_OPERATORE"
                        sSQL &= " FROM"
                        sSQL &= " OPERATORI OPERATORI_CHILD"
                        sSQL &= " WHERE"
                        sSQL &= " NOT EXISTS (SELECT NULL FROM GRUPPI_OPERATORI_LINK WHERE GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE)"
                        sSQL &= " )"
                        sSQL &= " ORDER BY"
                        sSQL &= " IDOPERATORE_PARENT,"
                        sSQL &= " IDOPERATORE"
                        oCon.ExecuteNonQuery(sSQL, False)

                        ' The EVOLUTION copy reads the EVOLUTION schema's tables and needs the
                        ' right to create a view there. Any failure, such as that schema or its
                        ' tables being absent, is swallowed, so the local view above still stands.
                        Try
                            sSQL = "CREATE OR REPLACE VIEW EVOLUTION.V_OPERATORI_PER_OPERATORE AS"
                            sSQL &= " SELECT DISTINCT "
                            sSQL &= " IDOPERATORE_PARENT,"
                            sSQL &= " IDOPERATORE,"
                            sSQL &= " LOGIN,"
                            sSQL &= " PASSWORD,"
                            sSQL &= " NOME,"
                            sSQL &= " COGNOME,"
                            sSQL &= " TELEFONO,"
                            sSQL &= " EMAIL,"
                            sSQL &= " STATO_OPERATORE"
                            sSQL &= " FROM ("
                            sSQL &= " SELECT"
                            sSQL &= " DISTINCT"
                            sSQL &= " OPERATORI_PARENT.IDOPERATORE AS IDOPERATORE_PARENT,"
                            sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                            sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                            sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                            sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                            sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                            ' In the EVOLUTION schema the operator state comes from IDSTATO_RIGA
                            ' rather than FINE. A value of 1 gives DISABILITATO, and any other
                            ' value, NULL included, gives ABILITATO.
                            sSQL &= " DECODE(OPERATORI_CHILD.IDSTATO_RIGA, 1, 'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                            sSQL &= " FROM"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_PARENT,"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_CHILD,"
                            sSQL &= " EVOLUTION.V_GRUPPI_PER_OPERATORE,"
                            sSQL &= " EVOLUTION.GRUPPI_OPERATORI_LINK"
                            sSQL &= " WHERE"
                            sSQL &= " OPERATORI_PARENT.IDOPERATORE = V_GRUPPI_PER_OPERATORE.IDOPERATORE"
                            sSQL &= " AND"
                            sSQL &= " V_GRUPPI_PER_OPERATORE.IDGRUPPO = GRUPPI_OPERATORI_LINK.IDGRUPPO"
                            sSQL &= " AND"
                            sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE"
                            sSQL &= " UNION ALL"
                            sSQL &= " SELECT"
                            sSQL &= " DISTINCT"
                            sSQL &= " 0 AS IDOPERATORE_PARENT,"
                            sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                            sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                            sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                            sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                            sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                            sSQL &= " DECODE(OPERATORI_CHILD.IDSTATO_RIGA, 1, 'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                            sSQL &= " FROM"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_CHILD"
                            sSQL &= " WHERE"
                            sSQL &= " NOT EXISTS (SELECT NULL FROM GRUPPI_OPERATORI_LINK WHERE GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE)"
                            sSQL &= " )"
                            sSQL &= " ORDER BY"
                            sSQL &= " IDOPERATORE_PARENT,"
                            sSQL &= " IDOPERATORE"
                            oCon.ExecuteNonQuery(sSQL, False)
                        Catch ex As Exception

                        End Try
                    Else
                        ' Outside CINEMA the local view is not built. With OnlyEvolution, the
                        ' EVOLUTION copy is built without its own Try, so a failure here ends the
                        ' whole check through the outer Catch.
                        If OnlyEvolution = True Then
                            sSQL = "CREATE OR REPLACE VIEW EVOLUTION.V_OPERATORI_PER_OPERATORE AS"
                            sSQL &= " SELECT DISTINCT "
                            sSQL &= " IDOPERATORE_PARENT,"
                            sSQL &= " IDOPERATORE,"
                            sSQL &= " LOGIN,"
                            sSQL &= " PASSWORD,"
                            sSQL &= " NOME,"
                            sSQL &= " COGNOME,"
                            sSQL &= " TELEFONO,"
                            sSQL &= " EMAIL,"
                            sSQL &= " STATO_OPERATORE"
                            sSQL &= " FROM ("
                            sSQL &= " SELECT"
                            sSQL &= " DISTINCT"
                            sSQL &= " OPERATORI_PARENT.IDOPERATORE AS IDOPERATORE_PARENT,"
                            sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                            sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                            sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                            sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                            sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                            sSQL &= " DECODE(OPERATORI_CHILD.IDSTATO_RIGA, 1, 'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                            sSQL &= " FROM"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_PARENT,"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_CHILD,"
                            sSQL &= " EVOLUTION.V_GRUPPI_PER_OPERATORE,"
                            sSQL &= " EVOLUTION.GRUPPI_OPERATORI_LINK"
                            sSQL &= " WHERE"
                            sSQL &= " OPERATORI_PARENT.IDOPERATORE = V_GRUPPI_PER_OPERATORE.IDOPERATORE"
                            sSQL &= " AND"
                            sSQL &= " V_GRUPPI_PER_OPERATORE.IDGRUPPO = GRUPPI_OPERATORI_LINK.IDGRUPPO"
                            sSQL &= " AND"
                            sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE"
                            sSQL &= " UNION ALL"
                            sSQL &= " SELECT"
                            sSQL &= " DISTINCT"
                            sSQL &= " 0 AS IDOPERATORE_PARENT,"
                            sSQL &= " OPERATORI_CHILD.IDOPERATORE,"
                            sSQL &= " NVL(OPERATORI_CHILD.LOGIN,'') AS LOGIN,"
                            sSQL &= " NVL(OPERATORI_CHILD.PASSWORD,'') AS PASSWORD,"
                            sSQL &= " NVL(OPERATORI_CHILD.NOME,'') AS NOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.COGNOME,'') AS COGNOME,"
                            sSQL &= " NVL(OPERATORI_CHILD.TELEFONO,'') AS TELEFONO,"
                            sSQL &= " NVL(OPERATORI_CHILD.EMAIL,'') AS EMAIL,"
                            sSQL &= " DECODE(OPERATORI_CHILD.IDSTATO_RIGA, 1, 'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                            sSQL &= " FROM"
                            sSQL &= " EVOLUTION.OPERATORI OPERATORI_CHILD"
                            sSQL &= " WHERE"
                            sSQL &= " NOT EXISTS (SELECT NULL FROM GRUPPI_OPERATORI_LINK WHERE GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI_CHILD.IDOPERATORE)"
                            sSQL &= " )"
                            sSQL &= " ORDER BY"
                            sSQL &= " IDOPERATORE_PARENT,"
                            sSQL &= " IDOPERATORE"
                            oCon.ExecuteNonQuery(sSQL, False)
                        End If
                    End If
                End If
                rs.Close()

                sSQL = "Select VIEW_NAME FROM USER_VIEWS WHERE VIEW_NAME = 'V_OPERATORI_ALL'"
                rs = oCon.ExecuteQuery(sSQL)
                ' This view is created only when missing and never rebuilt, so a changed
                ' definition reaches an existing database only after the view is dropped. The nvl
                ' with a single space keeps the name, surname, phone and email columns from being
                ' NULL.
                If rs.EOF Then
                    bCreateViews = True
                    sSQL = "CREATE OR REPLACE VIEW V_OPERATORI_ALL AS"
                    sSQL &= " select "
                    sSQL &= " o.idoperatore, "
                    sSQL &= " o.login, "
                    sSQL &= " o.password, "
                    sSQL &= " nvl(o.nome,' ') as nome, "
                    sSQL &= " nvl(o.cognome, ' ') as cognome, "
                    sSQL &= " nvl(o.telefono, ' ') as telefono, "
                    sSQL &= " nvl(o.email, ' ') as email "
                    sSQL &= " from "
                    sSQL &= " operatori o "
                    sSQL &= " order by "
                    sSQL &= " o.login"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                ' V_OPERAZIONI_GRUPPI is rebuilt whenever any hierarchy check above created
                ' something, not only when the view itself is missing. It lists each group's
                ' grants exactly as stored in OPERAZIONI_ABILITATE_GRUPPI, without the ALL
                ' expansion done in V_OPERAZIONI_OPERATORI.
                If bCreateViews = True Then
                    sSQL = "CREATE OR REPLACE VIEW V_OPERAZIONI_GRUPPI AS"
                    sSQL &= " select "
                    sSQL &= " g.idgruppo, "
                    sSQL &= " op.idoperazione , "
                    sSQL &= " o.descrizione "
                    sSQL &= " from "
                    sSQL &= " operazioni_abilitate_gruppi op, gruppi_operatori g, operazioni o "
                    sSQL &= " where "
                    sSQL &= " op.idgruppo = g.idgruppo "
                    sSQL &= " and "
                    sSQL &= " op.idoperazione = o.idoperazione"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If

                Dim bCreateV_OPERAZIONI_OPERATORI As Boolean = False
                sSQL = "SELECT VIEW_NAME FROM USER_VIEWS WHERE VIEW_NAME = 'V_OPERAZIONI_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' The view is rebuilt when it is missing or lacks the ENABLED column.
                ' USER_TAB_COLUMNS also lists the columns of views, which is how an older
                ' definition without ENABLED is detected.
                bCreateV_OPERAZIONI_OPERATORI = rs.EOF
                rs.Close()
                If bCreateV_OPERAZIONI_OPERATORI = False Then
                    sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'V_OPERAZIONI_OPERATORI' AND COLUMN_NAME = 'ENABLED'"
                    rs = oCon.ExecuteQuery(sSQL)
                    bCreateV_OPERAZIONI_OPERATORI = rs.EOF
                    rs.Close()
                End If

                If bCreateV_OPERAZIONI_OPERATORI Then
                    If GetCurrentUser(oCon) = "CINEMA" Then
                        sSQL = " CREATE OR REPLACE VIEW V_OPERAZIONI_OPERATORI AS"
                        sSQL &= " SELECT"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE,"
                        sSQL &= " OPERAZIONI.DESCRIZIONE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.HARD_LINKED,"
                        sSQL &= " 'ABILITATO' AS ENABLED"
                        sSQL &= " FROM"
                        sSQL &= " OPERATORI, OPERAZIONI,"
                        sSQL &= " ("
                        sSQL &= " SELECT "
                        sSQL &= " DISTINCT"
                        sSQL &= " OPERATORI.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI.IDOPERAZIONE,"
                        ' HARD_LINKED is 1 when OPERAZIONI_ABILITATE_OPERATORI holds the same
                        ' operator and operation, otherwise 0. The scalar subquery must return at
                        ' most one row, or querying the view raises an error.
                        sSQL &= " DECODE((SELECT IDOPERAZIONE FROM OPERAZIONI_ABILITATE_OPERATORI WHERE IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE AND IDOPERATORE = OPERATORI.IDOPERATORE), NULL, 0, 1) AS HARD_LINKED"
                        sSQL &= " FROM "
                        sSQL &= " OPERATORI, GRUPPI_OPERATORI_LINK, OPERAZIONI_ABILITATE_GRUPPI,"
                        sSQL &= " ("
                        ' LISTA_OPERAZIONI lists each operation three times, under the join keys
                        ' 'ALL', 'SUPERUSER' and its own code. A group granted 'ALL' or
                        ' 'SUPERUSER' therefore matches every operation, while a group granted
                        ' code X matches only X. With OPERAZIONI holding ALL and X, a group
                        ' granted ALL gives its operators both ALL and X.
                        sSQL &= " SELECT 'ALL' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT 'SUPERUSER' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT IDOPERAZIONE AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM OPERAZIONI"
                        sSQL &= " ) LISTA_OPERAZIONI"
                        sSQL &= " WHERE"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDGRUPPO = OPERAZIONI_ABILITATE_GRUPPI.IDGRUPPO"
                        sSQL &= " AND"
                        sSQL &= " OPERAZIONI_ABILITATE_GRUPPI.IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE_JOIN"
                        sSQL &= " ) LISTA_OPERAZIONI_OPERATORE"
                        sSQL &= " WHERE"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE = OPERAZIONI.IDOPERAZIONE"
                        sSQL &= " AND"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        ' A NULL INIZIO or FINE counts as an open bound, so an operator is listed
                        ' only while its validity window includes the current time. ENABLED is
                        ' always 'ABILITATO' in this view because operators outside the window are
                        ' filtered out rather than flagged.
                        sSQL &= " NVL(OPERATORI.INIZIO, SYSDATE) <= SYSDATE"
                        sSQL &= " AND"
                        sSQL &= " NVL(OPERATORI.FINE, SYSDATE) >= SYSDATE"
                        oCon.ExecuteNonQuery(sSQL, False)

                        ' The EVOLUTION copy is built only when one of the two Evolution switches
                        ' on oOpCheck is on. Unlike the EVOLUTION V_OPERATORI_PER_OPERATORE, it is
                        ' not wrapped in its own Try, so a failure ends the check.
                        If oOpCheck.EvolutionEnabled OrElse oOpCheck.Evolution_USERS_Enabled Then
                            sSQL = " CREATE OR REPLACE VIEW EVOLUTION.V_OPERAZIONI_OPERATORI AS"
                            sSQL &= " SELECT"
                            sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE,"
                            sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE,"
                            sSQL &= " OPERAZIONI.DESCRIZIONE,"
                            sSQL &= " LISTA_OPERAZIONI_OPERATORE.HARD_LINKED,"
                            sSQL &= " 'ABILITATO' AS ENABLED"
                            sSQL &= " FROM"
                            sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.OPERAZIONI,"
                            sSQL &= " ("
                            sSQL &= " SELECT "
                            sSQL &= " DISTINCT"
                            sSQL &= " OPERATORI.IDOPERATORE,"
                            sSQL &= " LISTA_OPERAZIONI.IDOPERAZIONE,"
                            sSQL &= " DECODE((SELECT IDOPERAZIONE FROM EVOLUTION.OPERAZIONI_ABILITATE_OPERATORI WHERE IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE AND IDOPERATORE = OPERATORI.IDOPERATORE), NULL, 0, 1) AS HARD_LINKED"
                            sSQL &= " FROM "
                            sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.GRUPPI_OPERATORI_LINK, EVOLUTION.OPERAZIONI_ABILITATE_GRUPPI,"
                            sSQL &= " ("
                            sSQL &= " SELECT 'ALL' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                            sSQL &= " UNION ALL"
                            sSQL &= " SELECT 'SUPERUSER' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                            sSQL &= " UNION ALL"
                            sSQL &= " SELECT IDOPERAZIONE AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                            sSQL &= " ) LISTA_OPERAZIONI"
                            sSQL &= " WHERE"
                            sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI.IDOPERATORE"
                            sSQL &= " AND"
                            sSQL &= " GRUPPI_OPERATORI_LINK.IDGRUPPO = OPERAZIONI_ABILITATE_GRUPPI.IDGRUPPO"
                            sSQL &= " AND"
                            sSQL &= " OPERAZIONI_ABILITATE_GRUPPI.IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE_JOIN"
                            sSQL &= " ) LISTA_OPERAZIONI_OPERATORE"
                            sSQL &= " WHERE"
                            sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE = OPERAZIONI.IDOPERAZIONE"
                            sSQL &= " AND"
                            sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE = OPERATORI.IDOPERATORE"
                            sSQL &= " AND"
                            ' In EVOLUTION only operators with IDSTATO_RIGA equal to 0 are kept.
                            ' An operator whose IDSTATO_RIGA is NULL is left out, since NULL = 0
                            ' is not true.
                            sSQL &= " OPERATORI.IDSTATO_RIGA = 0"
                            oCon.ExecuteNonQuery(sSQL, False)
                        End If
                    Else
                        ' Users other than CINEMA build only the EVOLUTION copy, and they do so
                        ' whatever the Evolution switches or OnlyEvolution say.
                        sSQL = " CREATE OR REPLACE VIEW EVOLUTION.V_OPERAZIONI_OPERATORI AS"
                        sSQL &= " SELECT"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE,"
                        sSQL &= " OPERAZIONI.DESCRIZIONE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.HARD_LINKED,"
                        sSQL &= " 'ABILITATO' AS ENABLED"
                        sSQL &= " FROM"
                        sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.OPERAZIONI,"
                        sSQL &= " ("
                        sSQL &= " SELECT "
                        sSQL &= " DISTINCT"
                        sSQL &= " OPERATORI.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI.IDOPERAZIONE,"
                        sSQL &= " DECODE((SELECT IDOPERAZIONE FROM EVOLUTION.OPERAZIONI_ABILITATE_OPERATORI WHERE IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE AND IDOPERATORE = OPERATORI.IDOPERATORE), NULL, 0, 1) AS HARD_LINKED"
                        sSQL &= " FROM "
                        sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.GRUPPI_OPERATORI_LINK, EVOLUTION.OPERAZIONI_ABILITATE_GRUPPI,"
                        sSQL &= " ("
                        sSQL &= " SELECT 'ALL' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT 'SUPERUSER' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT IDOPERAZIONE AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " ) LISTA_OPERAZIONI"
                        sSQL &= " WHERE"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDGRUPPO = OPERAZIONI_ABILITATE_GRUPPI.IDGRUPPO"
                        sSQL &= " AND"
                        sSQL &= " OPERAZIONI_ABILITATE_GRUPPI.IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE_JOIN"
                        sSQL &= " ) LISTA_OPERAZIONI_OPERATORE"
                        sSQL &= " WHERE"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE = OPERAZIONI.IDOPERAZIONE"
                        sSQL &= " AND"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " OPERATORI.IDSTATO_RIGA = 0"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                End If
                rs.Close()

                ' AndAlso binds tighter than OrElse, so this block runs for CINEMA when
                ' EvolutionEnabled is on, and for any user whenever Evolution_USERS_Enabled is on.
                ' It reads remote dictionaries through DBLINK_CINEMA and DBLINK_EVOLUTION and
                ' reuses bCreateV_OPERAZIONI_OPERATORI for its own result.
                If GetCurrentUser(oCon) = "CINEMA" AndAlso oOpCheck.EvolutionEnabled OrElse oOpCheck.Evolution_USERS_Enabled Then
                    sSQL = "SELECT VIEW_NAME FROM USER_VIEWS@DBLINK_CINEMA WHERE VIEW_NAME = 'V_OPERAZIONI_OPERATORI'"
                    rs = oCon.ExecuteQuery(sSQL)
                    bCreateV_OPERAZIONI_OPERATORI = rs.EOF
                    rs.Close()
                    If bCreateV_OPERAZIONI_OPERATORI = False Then
                        sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS@DBLINK_EVOLUTION WHERE TABLE_NAME = 'V_OPERAZIONI_OPERATORI' AND COLUMN_NAME = 'ENABLED'"
                        rs = oCon.ExecuteQuery(sSQL)
                        bCreateV_OPERAZIONI_OPERATORI = rs.EOF
                        rs.Close()
                    End If

                    ' When the remote checks find the view missing or without ENABLED,
                    ' EVOLUTION.V_OPERAZIONI_OPERATORI is created with the same definition used
                    ' above. A view already built earlier in this call can therefore be replaced a
                    ' second time.
                    If bCreateV_OPERAZIONI_OPERATORI Then
                        sSQL = " CREATE OR REPLACE VIEW EVOLUTION.V_OPERAZIONI_OPERATORI AS"
                        sSQL &= " SELECT"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE,"
                        sSQL &= " OPERAZIONI.DESCRIZIONE,"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.HARD_LINKED,"
                        sSQL &= " 'ABILITATO' AS ENABLED"
                        sSQL &= " FROM"
                        sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.OPERAZIONI,"
                        sSQL &= " ("
                        sSQL &= " SELECT "
                        sSQL &= " DISTINCT"
                        sSQL &= " OPERATORI.IDOPERATORE,"
                        sSQL &= " LISTA_OPERAZIONI.IDOPERAZIONE,"
                        sSQL &= " DECODE((SELECT IDOPERAZIONE FROM EVOLUTION.OPERAZIONI_ABILITATE_OPERATORI WHERE IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE AND IDOPERATORE = OPERATORI.IDOPERATORE), NULL, 0, 1) AS HARD_LINKED"
                        sSQL &= " FROM "
                        sSQL &= " EVOLUTION.OPERATORI, EVOLUTION.GRUPPI_OPERATORI_LINK, EVOLUTION.OPERAZIONI_ABILITATE_GRUPPI,"
                        sSQL &= " ("
                        sSQL &= " SELECT 'ALL' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT 'SUPERUSER' AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " UNION ALL"
                        sSQL &= " SELECT IDOPERAZIONE AS IDOPERAZIONE_JOIN, IDOPERAZIONE FROM EVOLUTION.OPERAZIONI"
                        sSQL &= " ) LISTA_OPERAZIONI"
                        sSQL &= " WHERE"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " GRUPPI_OPERATORI_LINK.IDGRUPPO = OPERAZIONI_ABILITATE_GRUPPI.IDGRUPPO"
                        sSQL &= " AND"
                        sSQL &= " OPERAZIONI_ABILITATE_GRUPPI.IDOPERAZIONE = LISTA_OPERAZIONI.IDOPERAZIONE_JOIN"
                        sSQL &= " ) LISTA_OPERAZIONI_OPERATORE"
                        sSQL &= " WHERE"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERAZIONE = OPERAZIONI.IDOPERAZIONE"
                        sSQL &= " AND"
                        sSQL &= " LISTA_OPERAZIONI_OPERATORE.IDOPERATORE = OPERATORI.IDOPERATORE"
                        sSQL &= " AND"
                        sSQL &= " OPERATORI.IDSTATO_RIGA = 0"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                End If

                'tabella password
                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'PWD_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' PASSWORD holds up to 32 bytes and PASSWORD_SHA1 up to 160, filled by the seeding
                ' below from clsLoggerUser.MakeMD5 and MakeSHA1. An older table without
                ' PASSWORD_SHA1 gets the column added, and it stays NULL on the rows already
                ' there.
                If rs.EOF = True Then
                    sSQL = " CREATE TABLE PWD_OPERATORI"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & "   IDOPERATORE   NUMBER                           NOT NULL,"
                    sSQL = sSQL & "   PASSWORD      VARCHAR2(32 BYTE)                NOT NULL,"
                    sSQL = sSQL & "   DATA_INS      DATE                             NOT NULL,"
                    sSQL = sSQL & "   PASSWORD_SHA1 VARCHAR2(160 BYTE)"
                    sSQL = sSQL & " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                Else
                    rs.Close()
                    sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'PWD_OPERATORI' AND COLUMN_NAME = 'PASSWORD_SHA1'"
                    rs = oCon.ExecuteQuery(sSQL)
                    If rs.EOF = True Then
                        sSQL = " ALTER TABLE PWD_OPERATORI ADD"
                        sSQL = sSQL & " ("
                        sSQL = sSQL & "   PASSWORD_SHA1 VARCHAR2(160 BYTE)"
                        sSQL = sSQL & " )"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                End If
                rs.Close()

                'tabella storico password
                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'STORICO_PWD_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' The history table matches PWD_OPERATORI plus a mandatory DATA_SCAD, and it gets
                ' the same PASSWORD_SHA1 upgrade when the column is missing.
                If rs.EOF = True Then
                    sSQL = " CREATE TABLE STORICO_PWD_OPERATORI"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & "   IDOPERATORE  NUMBER                           NOT NULL,"
                    sSQL = sSQL & "   PASSWORD     VARCHAR2(32 BYTE)                NOT NULL,"
                    sSQL = sSQL & "   DATA_INS     DATE                             NOT NULL,"
                    sSQL = sSQL & "   DATA_SCAD    DATE                             NOT NULL,"
                    sSQL = sSQL & "   PASSWORD_SHA1 VARCHAR2(160 BYTE)"
                    sSQL = sSQL & " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                Else
                    rs.Close()
                    sSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'STORICO_PWD_OPERATORI' AND COLUMN_NAME = 'PASSWORD_SHA1'"
                    rs = oCon.ExecuteQuery(sSQL)
                    If rs.EOF = True Then
                        sSQL = " ALTER TABLE STORICO_PWD_OPERATORI ADD"
                        sSQL = sSQL & " ("
                        sSQL = sSQL & "   PASSWORD_SHA1 VARCHAR2(160 BYTE)"
                        sSQL = sSQL & " )"
                        oCon.ExecuteNonQuery(sSQL, False)
                    End If
                End If
                rs.Close()

                Dim iIdPrimoOpeAdm As Long
                sSQL = "select count(*) as numero from pwd_operatori"
                rs = oCon.ExecuteQuery(sSQL)
                ' Password rows are seeded only when PWD_OPERATORI is empty, and only for
                ' operators that V_OPERAZIONI_OPERATORI grants 'ALL'. This depends on that view
                ' having been created above. On a fresh database the only such operator is 'crea',
                ' whose stored plain password is hashed into both columns.
                If rs.EOF = True OrElse rs.Fields("numero").Value = 0 Then
                    rs.Close()
                    sSQL = " select"
                    sSQL = sSQL & " o.idoperatore,"
                    sSQL = sSQL & " o.login,"
                    sSQL = sSQL & " o.password"
                    sSQL = sSQL & " from"
                    sSQL = sSQL & " operatori o, v_operazioni_operatori op"
                    sSQL = sSQL & " where"
                    sSQL = sSQL & " o.idoperatore = op.idoperatore"
                    sSQL = sSQL & " and"
                    sSQL = sSQL & " op.idoperazione = 'ALL'"
                    rs = oCon.ExecuteQuery(sSQL)
                    While Not rs.EOF
                        ' Single quotes in the hash strings are doubled so they stay inside the
                        ' SQL literals, and the operator id is concatenated as text. DATA_INS
                        ' takes the database clock. One COMMIT after the loop makes every seeded
                        ' row visible together.
                        sSQL = "insert into pwd_operatori (idoperatore, password, password_sha1, data_ins) values(" & rs.Fields("idoperatore").Value.ToString & ",'" & clsLoggerUser.MakeMD5(rs.Fields("password").Value.ToString).Replace("'", "''") & "','" & clsLoggerUser.MakeSHA1(rs.Fields("password").Value.ToString).Replace("'", "''") & "',sysdate)"
                        oCon.ExecuteNonQuery(sSQL, False)
                        rs.MoveNext()
                    End While
                    rs.Close()
                    oCon.ExecuteNonQuery("COMMIT", False)
                Else
                    rs.Close()
                End If

                'tabella log utenti admin
                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'LOG_USER_ADMIN'"
                rs = oCon.ExecuteQuery(sSQL)
                ' All four columns are mandatory, so any writer must supply a date, two operator
                ' ids and a message of up to 200 characters. This method only creates the table
                ' and writes no rows.
                If rs.EOF = True Then
                    sSQL = " CREATE TABLE LOG_USER_ADMIN"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & "   DATA_INS     DATE   NOT NULL,"
                    sSQL = sSQL & "   IDOPERATORE  NUMBER NOT NULL,"
                    sSQL = sSQL & "   OPERAZIONE_MSG VARCHAR2(200) NOT NULL,"
                    sSQL = sSQL & "   IDOPERATORE_CHANGE NUMBER NOT NULL"
                    sSQL = sSQL & " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()


                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'PIN_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                ' Unlike the password tables, PIN is nullable, so a row can carry only PIN_SHA1.
                ' This table is only created, never altered, so a PIN_OPERATORI that already
                ' exists keeps whatever columns it has.
                If rs.EOF = True Then
                    sSQL = " CREATE TABLE PIN_OPERATORI"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & "   IDOPERATORE   NUMBER                           NOT NULL,"
                    sSQL = sSQL & "   PIN           VARCHAR2(32 BYTE)                ,"
                    sSQL = sSQL & "   DATA_INS      DATE                             NOT NULL,"
                    sSQL = sSQL & "   PIN_SHA1      VARCHAR2(160 BYTE)" '  non serve il PIN in chiaro per CINEMA
                    sSQL = sSQL & " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                'tabella storico pin
                sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'STORICO_PIN_OPERATORI'"
                rs = oCon.ExecuteQuery(sSQL)
                If rs.EOF = True Then
                    sSQL = " CREATE TABLE STORICO_PIN_OPERATORI"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & "   IDOPERATORE  NUMBER                           NOT NULL,"
                    sSQL = sSQL & "   PIN          VARCHAR2(32 BYTE)                ,"
                    sSQL = sSQL & "   DATA_INS     DATE                             NOT NULL,"
                    sSQL = sSQL & "   DATA_SCAD    DATE                             NOT NULL,"
                    sSQL = sSQL & "   PIN_SHA1     VARCHAR2(160 BYTE)"
                    sSQL = sSQL & " )"
                    oCon.ExecuteNonQuery(sSQL, False)
                End If
                rs.Close()

                'AGGIORNA LA COLONNA LOGIN A 100 BYTE
                sSQL = "SELECT DATA_LENGTH FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'OPERATORI' AND COLUMN_NAME = 'LOGIN'"
                rs = oCon.ExecuteQuery(sSQL)
                ' LOGIN is widened to 100 bytes only when its current length is below 100. A
                ' column already 100 or wider is left as it is, as is a missing column or a NULL
                ' length.
                If rs.EOF = False Then
                    If rs.Fields("DATA_LENGTH").IsNull = False Then
                        If rs.Fields("DATA_LENGTH").Value < 100 Then
                            sSQL = " ALTER TABLE OPERATORI MODIFY "
                            sSQL = sSQL & " ("
                            sSQL = sSQL & "   LOGIN VARCHAR2(100 BYTE)"
                            sSQL = sSQL & " )"
                            oCon.ExecuteNonQuery(sSQL, False)
                        End If
                    End If
                End If
                rs.Close()

                ' iIdPrimoOpeAdm gets the id of the 'crea' operator when that login exists, and
                ' otherwise keeps its default of 0.
                sSQL = "SELECT IDOPERATORE FROM OPERATORI WHERE LOGIN = 'crea'"
                rs = oCon.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    iIdPrimoOpeAdm = CLng(rs.Fields("IDOPERATORE").Value)
                End If
                rs.Close()
                ' clsOperazione.CheckTableOperazioni runs after every object above exists and
                ' inside the same outer Try, so if it throws, the checks after it are skipped.
                clsOperazione.CheckTableOperazioni(oCon)


                'CONTROLLO INVALIDE PACKAGE E FUNCTIONS (SOLO PER AMBIENTE IN MASCHERA)
                If GetCurrentUser(oCon) = "CINEMA" AndAlso clsSaverGestioneOperatori.EvolutionEnabled(oCon) = True Then
                    CheckPackegReplica(oCon)
                    Try
                        Dim sSQL2 As String = ""
                        Dim rs_changed2 As IRecordSet = Nothing
                        Dim nInitCount As Int64 = 0
                        Dim bAgain As Boolean = True

                        ' Invalid objects of the listed kinds are recompiled in passes, because
                        ' compiling one object can make a dependent one compilable on the next
                        ' pass. After each pass the invalid objects are counted again, and another
                        ' pass runs only if the count changed. Example: 5 invalid, 2 after the
                        ' first pass, 2 again after the second, so the loop stops with 2 left.
                        While bAgain
                            bAgain = False

                            sSQL2 = ("select OBJECT_TYPE, OBJECT_NAME from USER_OBJECTS where STATUS = 'INVALID' and OBJECT_TYPE in ('PACKAGE','FUNCTION','PROCEDURE','TYPE','TRIGGER','VIEW')")
                            rs_changed2 = oCon.ExecuteQuery(sSQL2)
                            nInitCount = CType(rs_changed2.RecordCount, Int64)
                            While Not (rs_changed2.EOF)
                                Try
                                    ' The statement is built from the dictionary's type and name,
                                    ' for example ALTER VIEW V_GRUPPI_GRUPPI COMPILE. An object
                                    ' that still fails to compile is simply left for the recount.
                                    sSQL2 = "alter " & rs_changed2.Fields("object_type").Value.ToString & " " & rs_changed2.Fields("object_name").Value.ToString & " compile"
                                    oCon.ExecuteNonQuery(sSQL2, False)
                                Catch ex As Exception

                                End Try
                                rs_changed2.MoveNext()
                            End While
                            rs_changed2.Close()

                            'vedo se sono riuscito a compilare qualcuno
                            sSQL2 = ("select OBJECT_TYPE, OBJECT_NAME from USER_OBJECTS where STATUS = 'INVALID' and OBJECT_TYPE in ('PACKAGE','FUNCTION','PROCEDURE','TYPE','TRIGGER','VIEW')")
                            rs_changed2 = oCon.ExecuteQuery(sSQL2)
                            If nInitCount <> rs_changed2.RecordCount Then
                                bAgain = True
                            End If
                            rs_changed2.Close()

                        End While
                    Catch ex As Exception

                    End Try
                End If

            Catch ex As Exception
                ' Any error in the checks ends up here: the remaining steps are skipped, the
                ' exception is discarded, and execution goes on to close the wait form. DDL that
                ' already ran stays in place, since Oracle commits each DDL statement.
                ex.ToString()
            End Try
            frmWait.Close()
            frmWait.Dispose()
        Else
            ' On the skipped path the form is closed only if GetFrmWait actually returned one.
            If frmWait IsNot Nothing Then
                frmWait.Close()
                frmWait.Dispose()
            End If
        End If
    End Sub

End Class
