' Brings the inventory tables of the current Oracle schema to one key layout and can be run more
' than once. CheckCampiInventari works through either the definitive or the provisional header
' table plus the INV_ detail tables. For each table it drops the old two-column primary key, adds
' the price and discount columns if they are missing, and then adds the five-column primary key.
' Each step first reads the data dictionary and only changes the table when the check finds work
' to do.
Imports System.Resources
Imports System.Reflection
Imports Microsoft.Win32
Imports ClassiInterfaccia
Imports ClassiInterfaccia.mdlAutoUpdate
Imports ClassiInterfaccia.cResourceString
Imports Priradex.Data
Imports ClassiInterfaccia.mdlInterface
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports PriradexTss
Imports PriradexTss18
Imports System.Reflection.Emit
Imports System.Web
Imports System.Collections.Generic
Imports System.IO.Compression

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' lProvvisorio chooses INVENTARIO_PROVVISORIO instead of INVENTARIO as the header table. The
    ''' INV_ tables are handled in both cases.
    ''' </summary>
    Private Sub CheckCampiInventari(ByVal oConnection As Priradex.Data.IConnection, lProvvisorio As Boolean)
        Dim sql As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Dim lista As List(Of String) = New List(Of String)
        If lProvvisorio Then
            lista.Add("INVENTARIO_PROVVISORIO")
        Else
            lista.Add("INVENTARIO")
        End If
        lista.Add("INV_ARTICOLI")
        lista.Add("INV_ENTRATE")
        lista.Add("INV_ENTRATE_AUTO")
        lista.Add("INV_ENTRATE_RESI")
        lista.Add("INV_USCITE")
        lista.Add("INV_TRASFERIMENTI")
        lista.Add("INV_DEPERITO")
        lista.Add("INV_CONSUMI")
        lista.Add("INV_VENDUTO")
        ' The steps for each table must run in this order. A table can hold only one primary key,
        ' so the old key has to go first, and the new key needs its columns to exist before it is
        ' created.
        For Each tabella As String In lista
            sql = " SELECT * FROM ("
            sql &= " SELECT "
            sql &= " CONS.CONSTRAINT_NAME,"
            sql &= " LISTAGG(COLS.COLUMN_NAME,',') WITHIN GROUP (ORDER BY COLS.POSITION) AS NOMI_COLONNE_CHIAVE,"
            sql &= " COUNT(DISTINCT COLS.COLUMN_NAME) AS NUMERO_COLONNE_CHIAVE"
            sql &= " FROM "
            sql &= " ALL_CONSTRAINTS CONS, ALL_CONS_COLUMNS COLS"
            sql &= " WHERE"
            sql &= " COLS.OWNER = USER "
            sql &= " AND COLS.TABLE_NAME = '{0}'"
            sql &= " AND CONS.CONSTRAINT_TYPE = 'P'"
            sql &= " AND CONS.CONSTRAINT_NAME = COLS.CONSTRAINT_NAME"
            sql &= " AND CONS.OWNER = COLS.OWNER"
            sql &= " GROUP BY CONS.CONSTRAINT_NAME"
            ' LISTAGG joins the key columns in constraint position order, so this finds only a
            ' primary key on exactly IDINVENTARIO then IDARTICOLO. The table name is matched in
            ' upper case, which is how Oracle stores unquoted names in the dictionary.
            sql &= " ) WHERE NUMERO_COLONNE_CHIAVE = 2 AND NOMI_COLONNE_CHIAVE = 'IDINVENTARIO,IDARTICOLO'"
            oRs = oConnection.ExecuteQuery(String.Format(sql, tabella))
            If oRs.EOF = False Then
                ' CASCADE also drops constraints that depend on this key, such as foreign keys
                ' that reference it.
                sql = String.Format("ALTER TABLE {0} DROP CONSTRAINT {1} CASCADE", tabella, oRs.Fields("CONSTRAINT_NAME").Value.ToString())
                oConnection.ExecuteNonQuery(sql, False)
            End If
            oRs.Close()
            sql = "Select "
            sql &= " column_name "
            sql &= " from "
            sql &= " user_tab_columns "
            sql &= " where "
            sql &= " table_name = '{0}'"
            sql &= " and"
            sql &= " column_name = 'IDPREZZO'"
            oRs = oConnection.ExecuteQuery(String.Format(sql, tabella))
            ' EOF means no such column exists in the user's schema, so the column is added.
            ' DEFAULT 0 gives existing rows a non-null value, which they need before the column
            ' can join the primary key.
            If oRs.EOF Then
                sql = "alter table {0} add(IDPREZZO NUMBER DEFAULT 0)"
                oConnection.ExecuteNonQuery(String.Format(sql, tabella), False)
            End If
            oRs.Close()
            sql = "select "
            sql &= " column_name "
            sql &= " from "
            sql &= " user_tab_columns "
            sql &= " where "
            sql &= " table_name = '{0}'"
            sql &= " and"
            sql &= " column_name = 'PRC_SCONTO1'"
            oRs = oConnection.ExecuteQuery(String.Format(sql, tabella))
            If oRs.EOF Then
                sql = "alter table {0} add(PRC_SCONTO1 NUMBER DEFAULT 0)"
                oConnection.ExecuteNonQuery(String.Format(sql, tabella), False)
            End If
            oRs.Close()
            sql = "select "
            sql &= " column_name "
            sql &= " from "
            sql &= " user_tab_columns "
            sql &= " where "
            sql &= " table_name = '{0}'"
            sql &= " and"
            sql &= " column_name = 'PRC_SCONTO2'"
            oRs = oConnection.ExecuteQuery(String.Format(sql, tabella))
            If oRs.EOF Then
                sql = "alter table {0} add(PRC_SCONTO2 NUMBER DEFAULT 0)"
                oConnection.ExecuteNonQuery(String.Format(sql, tabella), False)
            End If
            oRs.Close()

            sql = " SELECT * FROM ("
            sql &= " SELECT "
            sql &= " CONS.CONSTRAINT_NAME,"
            sql &= " LISTAGG(COLS.COLUMN_NAME,',') WITHIN GROUP (ORDER BY COLS.POSITION) AS NOMI_COLONNE_CHIAVE,"
            sql &= " COUNT(DISTINCT COLS.COLUMN_NAME) AS NUMERO_COLONNE_CHIAVE"
            sql &= " FROM "
            sql &= " ALL_CONSTRAINTS CONS, ALL_CONS_COLUMNS COLS"
            sql &= " WHERE"
            sql &= " COLS.OWNER = USER "
            sql &= " AND COLS.TABLE_NAME = '{0}'"
            sql &= " AND CONS.CONSTRAINT_TYPE = 'P'"
            sql &= " AND CONS.CONSTRAINT_NAME = COLS.CONSTRAINT_NAME"
            sql &= " AND CONS.OWNER = COLS.OWNER"
            sql &= " GROUP BY CONS.CONSTRAINT_NAME"
            ' The same query as before, now looking for the five-column key in the exact order
            ' IDINVENTARIO, IDARTICOLO, IDPREZZO, PRC_SCONTO1, PRC_SCONTO2. A key with these
            ' columns in any other order does not match.
            sql &= " ) WHERE NUMERO_COLONNE_CHIAVE = 5 AND NOMI_COLONNE_CHIAVE = 'IDINVENTARIO,IDARTICOLO,IDPREZZO,PRC_SCONTO1,PRC_SCONTO2'"
            oRs = oConnection.ExecuteQuery(String.Format(sql, tabella))
            If oRs.EOF Then
                ' This is reached only when the five-column key is missing. For example, if a
                ' table had the two-column key, that key was dropped above, and this statement now
                ' creates the new one. On a second run the key is found and nothing changes.
                sql = String.Format("ALTER TABLE {0} ADD(PRIMARY KEY (IDINVENTARIO,IDARTICOLO,IDPREZZO,PRC_SCONTO1,PRC_SCONTO2))", tabella)
                oConnection.ExecuteNonQuery(sql, False)
            End If
            oRs.Close()
        Next
    End Sub

End Module
