' Brings an Oracle schema for stock inventories up to the shape the rest of the code expects, one
' step at a time. Each step queries a data dictionary view (user_views, user_indexes, user_tables
' or user_tab_columns) for one object and runs the CREATE or ALTER only when no row comes back, so
' a run against a schema that is already up to date changes nothing. The steps run in a fixed
' order: the view and the sales indexes first, then the per-movement INV_ tables, then INVENTARIO
' with its added columns and the backfill of missing documents, then the same for
' INVENTARIO_PROVVISORIO. After that come the INV_MODALITA seed and the backup and offline-file
' tables. Both backfills share one lIDCAT_GIACENZA value, read from PROPRIETA_GENERALI between the
' two halves.
Imports Priradex.Data
Imports System.IO.Compression

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Issues every query and DDL statement through the given open connection and returns nothing.
    ''' An exception raised outside the settings lookup propagates and stops the remaining steps.
    ''' Objects already created stay in place, since Oracle commits each DDL statement on its own.
    ''' Because every step first checks for its object, a later call picks up the steps that are
    ''' still missing. Being Private, the method is reachable only from code in the mdlBaseClasses
    ''' module.
    ''' </summary>
    Private Sub CheckCreateInventari(ByVal oConnection As IConnection)
        Dim sSQL As String = ""
        Dim oRecordSet As IRecordSet = Nothing
        Dim bCreateInventarioProvvisorio As Boolean = False
        ' Set only when INV_MODALITA is created by this call; it holds back the seeding of that
        ' table until both inventory tables exist and have been backfilled further down.
        Dim bSeedModalita As Boolean = False

        '*** 20200215 - CONTROLLO ESISTENZA VISTA
        sSQL = "select "
        ' Oracle keeps unquoted object names in upper case in its dictionary views, so the literal
        ' names compared here and in every later check have to stay upper case to match.
        sSQL = sSQL & " view_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_views "
        sSQL = sSQL & " where "
        sSQL = sSQL & " view_name = 'V_ARTICOLI_MAGAZZINO'"

        ' A name lookup returns at most the matching row; EOF on the result means the object does
        ' not exist, and that is the only case in which the branch runs.
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' CREATE OR REPLACE is reached only when the view is absent, so an existing view is
            ' never redefined by this step, even if its definition differs. The vbCrLf separators
            ' only lay the statement out over several lines.
            sSQL = "CREATE OR REPLACE VIEW V_ARTICOLI_MAGAZZINO AS"
            sSQL = sSQL & vbCrLf & " SELECT"
            sSQL = sSQL & vbCrLf & " ARTICOLI.IDARTICOLO,"
            sSQL = sSQL & vbCrLf & " ARTICOLI.IDUDM,"
            sSQL = sSQL & vbCrLf & " ARTICOLI.SCALA_UDM"
            sSQL = sSQL & vbCrLf & " FROM"
            ' Implicit inner join on IDARTICOLO. An article is listed only if it has IDSTATO 0 and
            ' IDTIPO_GIACENZA 1 and at least one ARTICOLI_TIPO_CAUSALE row with TIPO_MOVIMENTO 'E'
            ' and IDTIPO_CAUSALE 1; it is listed once for each such row.
            sSQL = sSQL & vbCrLf & " ARTICOLI, ARTICOLI_TIPO_CAUSALE"
            sSQL = sSQL & vbCrLf & " WHERE"
            sSQL = sSQL & vbCrLf & " ARTICOLI.IDSTATO = 0"
            sSQL = sSQL & vbCrLf & " AND"
            sSQL = sSQL & vbCrLf & " ARTICOLI.IDTIPO_GIACENZA = 1"
            sSQL = sSQL & vbCrLf & " AND"
            sSQL = sSQL & vbCrLf & " ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'"
            sSQL = sSQL & vbCrLf & " AND"
            sSQL = sSQL & vbCrLf & " ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = 1"
            sSQL = sSQL & vbCrLf & " AND"
            sSQL = sSQL & vbCrLf & " ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        ' Each recordset is closed before the variable is reassigned to the next query; without
        ' the Close, that cursor would stay open on the connection for the rest of the run.
        oRecordSet.Close()

        '*** 20220920 - CONTROLLO ESISTENZA INDICI: VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        ' Indexes are matched by name only. An index that already exists under this name is kept
        ' whatever its columns are, and an index on the same columns under another name does not
        ' stop this one from being created.
        sSQL = sSQL & " index_name = 'IDX_VEN_DOC_GRP_SUBR'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "CREATE INDEX IDX_VEN_DOC_GRP_SUBR ON VENDITE (IDDOC, IDGRUPPO, SUB_RIGA)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20220920 - CONTROLLO ESISTENZA INDICI: VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        sSQL = sSQL & " index_name = 'IDX_VEN_DOC_STATO_ART'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Same three columns family as the previous index but led by IDSTATO, so lookups that
            ' filter on IDSTATO first can use it.
            sSQL = "CREATE INDEX IDX_VEN_DOC_STATO_ART ON VENDITE (IDSTATO, IDDOC, IDARTICOLO)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20220920 - CONTROLLO ESISTENZA INDICI: STORICO_VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        sSQL = sSQL & " index_name = 'IDX_VEN_DOC_GRP_SUBR_S'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Each VENDITE index in this method has a twin on STORICO_VENDITE with the same
            ' columns and an _S suffix. Every twin is checked and created on its own, so one can
            ' exist without the other.
            sSQL = "CREATE INDEX IDX_VEN_DOC_GRP_SUBR_S ON STORICO_VENDITE (IDDOC, IDGRUPPO, SUB_RIGA)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20220920 - CONTROLLO ESISTENZA INDICI: STORICO_VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        sSQL = sSQL & " index_name = 'IDX_VEN_DOC_STATO_ART_S'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "CREATE INDEX IDX_VEN_DOC_STATO_ART_S ON STORICO_VENDITE (IDSTATO, IDDOC, IDARTICOLO)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20240226 - CONTROLLO ESISTENZA INDICI: VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        sSQL = sSQL & " index_name = 'IDX_VEN_DOCDATARTSTATO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Leads with IDDOC and puts DATA_INS second, unlike the two earlier VENDITE indexes,
            ' whose column lists differ from this one.
            sSQL = "CREATE INDEX IDX_VEN_DOCDATARTSTATO ON VENDITE (IDDOC, DATA_INS, IDSTATO, IDARTICOLO)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20240226 - CONTROLLO ESISTENZA INDICI: STORICO_VENDITE
        sSQL = "select "
        sSQL = sSQL & " index_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_indexes "
        sSQL = sSQL & " where "
        sSQL = sSQL & " index_name = 'IDX_VEN_DOCDATARTSTATO_S'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "CREATE INDEX IDX_VEN_DOCDATARTSTATO_S ON STORICO_VENDITE (IDDOC, DATA_INS, IDSTATO, IDARTICOLO)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20171026 - CONTROLLO ESISTENZA TABELLE
        '*** INV_ARTICOLI
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        ' The INV_ tables are checked and created one at a time, each with its own query, so a
        ' database that already has some of them gets only the missing ones.
        sSQL = sSQL & " table_name = 'INV_ARTICOLI'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' One row per inventory and article, holding the costs, the previous inventory's date
            ' and id, and the starting and counted quantities.
            sSQL = "CREATE TABLE INV_ARTICOLI"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO             DATE,"
            sSQL = sSQL & "   COSTO_LORDO                 NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO                 NUMBER,"
            sSQL = sSQL & "   IDTIP_DOC_INVENTARIO        NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO_PRECEDENTE  DATE,"
            sSQL = sSQL & "   IDINVENTARIO_PRECEDENTE     NUMBER,"
            sSQL = sSQL & "   QTA_INIZIALE                NUMBER,"
            sSQL = sSQL & "   QTA_CONTATA                 NUMBER,"
            ' The composite key allows one row per article within each inventory; inserting the
            ' same IDINVENTARIO and IDARTICOLO pair a second time fails with a unique constraint
            ' error.
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** INV_ENTRATE
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_ENTRATE'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' INV_ENTRATE and the INV_ tables after it share one layout: the same composite key
            ' plus a single QTA column, with one table for each kind of movement named in the
            ' section title.
            sSQL = "CREATE TABLE INV_ENTRATE"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190126 - INV_ENTRATE_AUTO
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_ENTRATE_AUTO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Same layout as INV_ENTRATE, kept as a separate table; INVENTARIO has matching _AUTO
            ' columns.
            sSQL = "CREATE TABLE INV_ENTRATE_AUTO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - INV_ENTRATE_RESI
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_ENTRATE_RESI'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Same layout again; INVENTARIO later gets matching _RESI columns through its ALTER
            ' checks.
            sSQL = "CREATE TABLE INV_ENTRATE_RESI"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** INV_USCITE
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_USCITE'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            sSQL = "CREATE TABLE INV_USCITE"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** INV_TRASFERIMENTI
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_TRASFERIMENTI'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            sSQL = "CREATE TABLE INV_TRASFERIMENTI"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20170209 - INV_DEPERITO
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_DEPERITO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            sSQL = "CREATE TABLE INV_DEPERITO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20180215 - INV_CONSUMI
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_CONSUMI'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            sSQL = "CREATE TABLE INV_CONSUMI"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** INV_VENDUTO
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_VENDUTO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            sSQL = "CREATE TABLE INV_VENDUTO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA                         NUMBER,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO, IDARTICOLO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** INV_MODALITA
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INV_MODALITA'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            ' Unlike the movement tables, this one is keyed by IDINVENTARIO alone, so it holds at
            ' most one MODALITA per inventory. MODALITA cannot be null and takes 'ABILITATO' when
            ' an insert leaves it out.
            sSQL = "CREATE TABLE INV_MODALITA"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   MODALITA                    VARCHAR2(100) DEFAULT 'ABILITATO' NOT NULL,"
            sSQL = sSQL & "   PRIMARY KEY (IDINVENTARIO)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
            ' Only a table created in this call gets seeded. If INV_MODALITA already existed,
            ' inventories that lack a row there are not filled in by this method.
            bSeedModalita = True
        End If
        oRecordSet.Close()

        bCreateInventarioProvvisorio = False

        '*** INVENTARIO
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            ' The CREATE lists the base columns and the _AUTO ones. IDCAT_GIACENZA, the _RESI
            ' columns and IDPREZZO come from the ALTER checks that follow, so a table created now
            ' and one created earlier end up with the same set of columns.
            sSQL = "CREATE TABLE INVENTARIO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO             DATE,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO                 NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO                 NUMBER,"
            sSQL = sSQL & "   IDTIP_DOC_INVENTARIO        NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO_PRECEDENTE  DATE,"
            sSQL = sSQL & "   IDINVENTARIO_PRECEDENTE     NUMBER,"
            sSQL = sSQL & "   QTA_INIZIALE                NUMBER,"
            sSQL = sSQL & "   QTA_ENTRATA                 NUMBER,"
            sSQL = sSQL & "   QTA_USCITA                  NUMBER,"
            sSQL = sSQL & "   QTA_DEPERITA                NUMBER,"
            sSQL = sSQL & "   QTA_TRASFERITA              NUMBER,"
            sSQL = sSQL & "   QTA_CONSUMATA               NUMBER,"
            sSQL = sSQL & "   QTA_ATTESA                  NUMBER,"
            sSQL = sSQL & "   QTA_CONTATA                 NUMBER,"
            sSQL = sSQL & "   DIFFERENZA                  NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_INIZIALE        NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_ENTRATO         NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_USCITO          NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_DEPERITO        NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_TRASFERITO      NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_CONSUMATO       NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_ATTESO          NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_CONTATO         NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_DIFF            NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_INIZIALE        NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_ENTRATO         NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_USCITO          NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_DEPERITO        NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_TRASFERITO      NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_CONSUMATO       NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_ATTESO          NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_CONTATO         NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_DIFF            NUMBER,"
            ' Because the _AUTO columns are already in the CREATE, their ALTER checks below find
            ' them and do nothing on a newly created table.
            sSQL = sSQL & "   QTA_ENTRATA_AUTO            NUMBER DEFAULT 0,"
            sSQL = sSQL & "   COSTO_LORDO_ENTRATO_AUTO    NUMBER DEFAULT 0,"
            sSQL = sSQL & "   COSTO_NETTO_ENTRATO_AUTO    NUMBER DEFAULT 0"
            ' There is no primary key, so the database does not stop duplicate rows. The backfill
            ' below avoids them by skipping documents whose id is already present as IDINVENTARIO.
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO QTA_ENTRATA_AUTO 
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        ' Each column check queries user_tab_columns for one table and column pair; a missing row
        ' means the column is absent, and it is added with an ALTER.
        sSQL = sSQL & " column_name = 'QTA_ENTRATA_AUTO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' When a column is added with a DEFAULT, Oracle gives existing rows that value.
            ' Inventories stored before the column existed therefore read 0 here rather than null.
            sSQL = "alter table INVENTARIO add(QTA_ENTRATA_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO COSTO_LORDO_ENTRATO_AUTO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_LORDO_ENTRATO_AUTO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO add(COSTO_LORDO_ENTRATO_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO COSTO_NETTO_ENTRATO_AUTO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_NETTO_ENTRATO_AUTO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO add(COSTO_NETTO_ENTRATO_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190204 - CONTROLLO ESISTENZA CAMPO IDCAT_GIACENZA
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'IDCAT_GIACENZA'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Existing rows get 2, the same value lIDCAT_GIACENZA starts from below when no
            ' setting overrides it.
            sSQL = "alter table INVENTARIO add(IDCAT_GIACENZA NUMBER DEFAULT 2)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO QTA_ENTRATA_RESI 
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'QTA_ENTRATA_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO add(QTA_ENTRATA_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO COSTO_LORDO_ENTRATO_RESI
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_LORDO_ENTRATO_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO add(COSTO_LORDO_ENTRATO_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO COSTO_NETTO_ENTRATO_RESI
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_NETTO_ENTRATO_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO add(COSTO_NETTO_ENTRATO_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20220824 - CONTROLLO ESISTENZA CAMPO IDPREZZO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'IDPREZZO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Last column added to INVENTARIO by this method; existing rows read 0.
            sSQL = "alter table INVENTARIO add(IDPREZZO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190204 - CONTROLLO ESISTENZA CAMPI IDARTICOLO, IDCAT_GIACENZA E QTA_CONTATA IN ARTICOLI E INVENTARIO E INVENTARIO_PROVVISORIO
        CheckCampiInventari(oConnection, False)

        ' Passed as the third argument of QueryCreateInventarioNormalizzato to both backfills, so
        ' it is worked out once and shared. It starts at 2. If FLG_EDIT_CATGIACENZA is 'ABILITATO'
        ' it becomes 6, and then, if MAGAZZINO_VENDITA holds a numeric VALORE, it takes that
        ' number. Examples: flag absent gives 2; flag on and VALORE '4' gives 4; flag on and
        ' VALORE 'X' or null gives 6.
        Dim lIDCAT_GIACENZA As Long = 2

        Try
            lIDCAT_GIACENZA = 2

            ' Any exception from these settings queries is swallowed. lIDCAT_GIACENZA keeps
            ' whatever it held when the error occurred, and the schema steps carry on.
            Try
                Dim bControl As Boolean = False
                ' Only the presence of a matching row is tested. The flag counts as on only when
                ' VALORE is exactly 'ABILITATO', because Oracle string comparison is case
                ' sensitive by default.
                Dim oRS As IRecordSet = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA' AND VALORE = 'ABILITATO'")
                If Not oRS.EOF Then

                    bControl = True

                    lIDCAT_GIACENZA = 6      '*** ORDINABILE
                End If
                oRS.Close()


                If bControl Then        '*** SE E' ABILITATO OBBLIGO SUL CAMBIO CATEGORIA ALLORA VA A PRENDERE IDMAGAZZINO_VENDITA DA PROPRIETA_GENERALI
                    ' Read only when the flag is on; with the flag off, MAGAZZINO_VENDITA is
                    ' ignored and lIDCAT_GIACENZA stays 2.
                    oRS = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'MAGAZZINO_VENDITA'")
                    If Not oRS.EOF Then
                        If Not oRS.Fields("VALORE").IsNull Then
                            ' Null and non-numeric values are both skipped, keeping 6; only a
                            ' value that IsNumeric accepts is converted to Long and used.
                            If IsNumeric(CType(oRS.Fields("VALORE").Value, Object).ToString) Then
                                lIDCAT_GIACENZA = CType(CType(oRS.Fields("VALORE").Value, Object).ToString, Long)
                            End If
                        End If
                    End If
                    oRS.Close()
                End If

            Catch ex As Exception

            End Try

        Catch ex2 As Exception

        End Try

        ' Lists type-20 documents with IDSTATO 0 in V_DOCUMENTI whose id does not yet appear as
        ' IDINVENTARIO in INVENTARIO, in ascending id order. MINUS also drops repeated ids, so
        ' each document is built once. Running after the column steps means the rows are inserted
        ' into the final column set.
        sSQL = "SELECT IDDOC FROM (SELECT IDDOC FROM V_DOCUMENTI WHERE IDTIP_DOC = 20 AND IDSTATO = 0 MINUS SELECT DISTINCT IDINVENTARIO AS IDDOC FROM INVENTARIO) ORDER BY IDDOC"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        Do While Not oRecordSet.EOF
            ' The result set was fixed when the query ran, so rows inserted inside this loop do
            ' not change the list being walked.
            Dim lIDDOC As Long = CLng(oRecordSet.Fields("iddoc").Value)

            ' Runs for each document before its rows are inserted, with the same document type and
            ' id as the INSERT.
            PrepareInventario(oConnection, 20, lIDDOC)

            '*** PRENDO TUTTI GLI ARTICOLI DI INVENTARIO
            sSQL = "INSERT INTO INVENTARIO " & QueryCreateInventarioNormalizzato(20, lIDDOC, lIDCAT_GIACENZA)

            ' The INSERT has no column list, so values land in INVENTARIO columns by position. The
            ' select built by QueryCreateInventarioNormalizzato has to produce them in the table's
            ' column order and count, or the statement fails or fills the wrong columns.
            oConnection.ExecuteNonQuery(sSQL, True)

            ' If PrepareInventario or the INSERT throws, the loop stops; the documents not yet
            ' handled are still missing from INVENTARIO, so a later call picks them up again.
            oRecordSet.MoveNext()
        Loop
        oRecordSet.Close()

        bCreateInventarioProvvisorio = False

        '*** INVENTARIO_PROVVISORIO
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            ' Created with the same columns as INVENTARIO and put through the same column checks,
            ' so the same kind of insert query fits both tables.
            sSQL = "CREATE TABLE INVENTARIO_PROVVISORIO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDINVENTARIO                NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO             DATE,"
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO                 NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO                 NUMBER,"
            sSQL = sSQL & "   IDTIP_DOC_INVENTARIO        NUMBER,"
            sSQL = sSQL & "   DATA_INVENTARIO_PRECEDENTE  DATE,"
            sSQL = sSQL & "   IDINVENTARIO_PRECEDENTE     NUMBER,"
            sSQL = sSQL & "   QTA_INIZIALE                NUMBER,"
            sSQL = sSQL & "   QTA_ENTRATA                 NUMBER,"
            sSQL = sSQL & "   QTA_USCITA                  NUMBER,"
            sSQL = sSQL & "   QTA_DEPERITA                NUMBER,"
            sSQL = sSQL & "   QTA_TRASFERITA              NUMBER,"
            sSQL = sSQL & "   QTA_CONSUMATA               NUMBER,"
            sSQL = sSQL & "   QTA_ATTESA                  NUMBER,"
            sSQL = sSQL & "   QTA_CONTATA                 NUMBER,"
            sSQL = sSQL & "   DIFFERENZA                  NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_INIZIALE        NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_ENTRATO         NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_USCITO          NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_DEPERITO        NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_TRASFERITO      NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_CONSUMATO       NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_ATTESO          NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_CONTATO         NUMBER,"
            sSQL = sSQL & "   COSTO_LORDO_DIFF            NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_INIZIALE        NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_ENTRATO         NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_USCITO          NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_DEPERITO        NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_TRASFERITO      NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_CONSUMATO       NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_ATTESO          NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_CONTATO         NUMBER,"
            sSQL = sSQL & "   COSTO_NETTO_DIFF            NUMBER,"
            sSQL = sSQL & "   QTA_ENTRATA_AUTO            NUMBER DEFAULT 0,"
            sSQL = sSQL & "   COSTO_LORDO_ENTRATO_AUTO    NUMBER DEFAULT 0,"
            sSQL = sSQL & "   COSTO_NETTO_ENTRATO_AUTO    NUMBER DEFAULT 0"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO QTA_ENTRATA_AUTO 
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'QTA_ENTRATA_AUTO'"
        ' From here the column checks repeat those made for INVENTARIO, in the same order and with
        ' the same defaults, against INVENTARIO_PROVVISORIO.
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(QTA_ENTRATA_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO COSTO_LORDO_ENTRATO_AUTO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_LORDO_ENTRATO_AUTO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(COSTO_LORDO_ENTRATO_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190121 - CONTROLLO ESISTENZA CAMPO COSTO_NETTO_ENTRATO_AUTO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_NETTO_ENTRATO_AUTO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(COSTO_NETTO_ENTRATO_AUTO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190204 - CONTROLLO ESISTENZA CAMPO IDCAT_GIACENZA
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'IDCAT_GIACENZA'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Default 2, matching INVENTARIO, so rows written before the column existed read the
            ' same value in both tables.
            sSQL = "alter table INVENTARIO_PROVVISORIO add(IDCAT_GIACENZA NUMBER DEFAULT 2)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO QTA_ENTRATA_RESI 
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'QTA_ENTRATA_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(QTA_ENTRATA_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO COSTO_LORDO_ENTRATO_RESI
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_LORDO_ENTRATO_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(COSTO_LORDO_ENTRATO_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20191223 - CONTROLLO ESISTENZA CAMPO COSTO_NETTO_ENTRATO_RESI
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'COSTO_NETTO_ENTRATO_RESI'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(COSTO_NETTO_ENTRATO_RESI NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20220824 - CONTROLLO ESISTENZA CAMPO IDPREZZO
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'IDPREZZO'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            sSQL = "alter table INVENTARIO_PROVVISORIO add(IDPREZZO NUMBER DEFAULT 0)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190204 - CONTROLLO ESISTENZA CAMPI IDARTICOLO, IDCAT_GIACENZA E QTA_CONTATA IN ARTICOLI E INVENTARIO E INVENTARIO_PROVVISORIO
        CheckCampiInventari(oConnection, True)

        ' Same backfill as for INVENTARIO, but for type-34 documents and into
        ' INVENTARIO_PROVVISORIO; the lIDCAT_GIACENZA value computed above is reused unchanged.
        sSQL = "SELECT IDDOC FROM (SELECT IDDOC FROM V_DOCUMENTI WHERE IDTIP_DOC = 34 AND IDSTATO = 0 MINUS SELECT DISTINCT IDINVENTARIO AS IDDOC FROM INVENTARIO_PROVVISORIO) ORDER BY IDDOC"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        Do While Not oRecordSet.EOF
            Dim lIDDOC As Long = CLng(oRecordSet.Fields("iddoc").Value)

            PrepareInventario(oConnection, 34, lIDDOC)

            '*** PRENDO TUTTI GLI ARTICOLI DI INVENTARIO
            sSQL = "INSERT INTO INVENTARIO_PROVVISORIO " & QueryCreateInventarioNormalizzato(34, lIDDOC, lIDCAT_GIACENZA)

            ' Positional INSERT again; it depends on INVENTARIO_PROVVISORIO having its columns in
            ' the order the select produces them.
            oConnection.ExecuteNonQuery(sSQL, True)

            oRecordSet.MoveNext()
        Loop
        ' Closed only after the loop, so the cursor stays open across all the inserts made while
        ' walking it.
        oRecordSet.Close()

        ' Placed after both backfills so that inventories inserted by those loops in this same
        ' call also get their INV_MODALITA row.
        If bSeedModalita Then
            ' Once both inventory tables exist, seeds one row for every inventory id already in INVENTARIO or
            ' INVENTARIO_PROVVISORIO. The outer DISTINCT turns an id found in both tables into a
            ' single row, as the primary key on IDINVENTARIO requires. MINUS skips ids already
            ' present in INV_MODALITA.
            sSQL = "INSERT INTO INV_MODALITA (IDINVENTARIO, MODALITA) SELECT IDINVENTARIO, 'ABILITATO' AS MODALITA FROM (SELECT DISTINCT IDINVENTARIO FROM (SELECT DISTINCT IDINVENTARIO FROM INVENTARIO UNION ALL SELECT DISTINCT IDINVENTARIO FROM INVENTARIO_PROVVISORIO) MINUS SELECT IDINVENTARIO FROM INV_MODALITA)"

            ' If this insert throws, the table already exists, so a later call finds it, leaves
            ' bSeedModalita False and does not seed it.
            oConnection.ExecuteNonQuery(sSQL)
        End If

        '*** BACK_INVENTARIO_PROVVISORIO
        '*** 20170427
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'BACK_INVENTARIO_PROVVISORIO'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            bCreateInventarioProvvisorio = True

            ' Holds article ids with counted quantities and, after the check below, an
            ' IDCAT_GIACENZA. It has no key and no IDINVENTARIO column, so this schema does not
            ' tie its rows to any inventory.
            sSQL = "CREATE TABLE BACK_INVENTARIO_PROVVISORIO"
            sSQL = sSQL & " ("
            sSQL = sSQL & "   IDARTICOLO                  NUMBER,"
            sSQL = sSQL & "   QTA_CONTATA                 NUMBER)"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** 20190204 - CONTROLLO ESISTENZA CAMPO IDCAT_GIACENZA
        sSQL = "select "
        sSQL = sSQL & " column_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tab_columns "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'BACK_INVENTARIO_PROVVISORIO'"
        sSQL = sSQL & " and"
        sSQL = sSQL & " column_name = 'IDCAT_GIACENZA'"
        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' Existing rows get 2, as for the same column in the two inventory tables.
            sSQL = "alter table BACK_INVENTARIO_PROVVISORIO add(IDCAT_GIACENZA NUMBER DEFAULT 2)"
            oConnection.ExecuteNonQuery(sSQL)
        End If
        oRecordSet.Close()

        '*** FILES_INVENTARI_OFFLINE
        sSQL = "select "
        sSQL = sSQL & " table_name "
        sSQL = sSQL & " from "
        sSQL = sSQL & " user_tables "
        sSQL = sSQL & " where "
        sSQL = sSQL & " table_name = 'FILES_INVENTARI_OFFLINE'"

        oRecordSet = oConnection.ExecuteQuery(sSQL)
        If oRecordSet.EOF Then
            ' One row per inventory date and IDPOSTAZIONE, as the composite key requires.
            ' FILE_OFFLINE holds the file as a BLOB, DATA_INS defaults to the insert time through
            ' SYSDATE, and both LAST_DATA columns may stay null.
            sSQL = "CREATE TABLE FILES_INVENTARI_OFFLINE"
            sSQL = sSQL & " ("
            sSQL = sSQL & " DATA_INVENTARIO DATE NOT NULL,"
            sSQL = sSQL & " IDPOSTAZIONE NUMBER NOT NULL,"
            sSQL = sSQL & " DATA_INS DATE DEFAULT SYSDATE NOT NULL,"
            sSQL = sSQL & " LAST_DATA_DOWNLOAD DATE,"
            sSQL = sSQL & " LAST_DATA_UPLOAD DATE,"
            sSQL = sSQL & " FILE_OFFLINE BLOB,"
            sSQL = sSQL & " PRIMARY KEY (DATA_INVENTARIO, IDPOSTAZIONE)"
            sSQL = sSQL & " )"

            oConnection.ExecuteNonQuery(sSQL)
        End If
        ' Final step; the recordset opened for this last check is closed before the method
        ' returns.
        oRecordSet.Close()
    End Sub


End Module
