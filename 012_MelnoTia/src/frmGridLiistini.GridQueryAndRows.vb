' Builds the Oracle query that fills the price-list grid and keeps the grid's rows, key indexes
' and inline editor in step with the user. GetQueryGridListiniAnagraficaFULL reads the form's
' _LOAD selectors, the pre-filter list and the history checkbox to produce one SQL string, with
' one row per anagrafica/article price and a placeholder row where no usable price exists. As rows
' are added, their keys are recorded in oKeys (placeholders) or oKeysDefault (head-company rows),
' and removed rows are pruned from both. Clicks toggle a row's enabled state or open the editor
' through OpenEdit, and CloseEdit tears the editor down and can reopen it on a queued neighbouring
' row.
Imports ClassiAnagrafica.clsAnagrafica
Imports ClassiArticolo.clsArticolo
Imports ClassiInterfaccia.clsSkinClass
Imports ClassiInterfaccia.clsUtil
Imports IConnection.ConnectionFactory
Imports libMultiCalendLISTINO.clsDateTimePikerValidita
Imports libMultiCalendLISTINO.libMultiCalendLISTINO
Imports libPrintDocuments.libPrintDocuments
Imports CyreRix.CyreRix
Imports System.Security.Permissions
Imports ClassiInterfaccia.frmBase
Imports System.Drawing.Drawing2D
Imports ClassiAnagrafica
Imports ClasseOperatore
Imports IConnection



Partial Public Class frmGridLiistini
    Inherits ClassiInterfaccia.frmBase
#Region "Code Designer"


#End Region
#Region "Analisi e Query"

    ''' <summary>
    ''' Returns the SQL only; the caller must bind :pIDTIPO_LISTINO always, and :pIDCATEGORIA and
    ''' :pIDARTICOLO only when nIdCategoria_LOAD or nIdArticolo_LOAD is not -1, because those
    ''' placeholders are appended only then. The inner anagrafica × article subquery appears three
    ''' times, and all three copies must stay identical, or the placeholder branch will no longer
    ''' complement the first branch.
    ''' </summary>
    Private Function GetQueryGridListiniAnagraficaFULL() As String
        Dim oSB As New System.Text.StringBuilder

        oSB.Append(" SELECT ")
        oSB.Append(" X.IDROW,")
        oSB.Append(" X.ERROR,")
        oSB.Append(" X.IDANAGRAFICA,")
        oSB.Append(" X.ANAGRAFICA,")
        oSB.Append(" X.IDCATEGORIA,")
        oSB.Append(" X.CATEGORIA,")
        oSB.Append(" X.IDARTICOLO,")
        oSB.Append(" X.ARTICOLO,")
        oSB.Append(" X.IDLISTINO,")
        oSB.Append(" X.IDSTATO,")
        oSB.Append(" X.OLD_IDSTATO,")
        oSB.Append(" X.ABILITATO,")
        oSB.Append(" X.IDPREZZO,")
        oSB.Append(" X.IMPONIBILE,")
        oSB.Append(" X.IDIVA,")
        oSB.Append(" X.QTA_MIN,")
        oSB.Append(" X.QTA_MAX,")
        oSB.Append(" X.INIZIO_IDPREZZO,")
        oSB.Append(" X.OLD_INIZIO_IDPREZZO,")
        oSB.Append(" X.NEW_INIZIO_IDPREZZO,")
        oSB.Append(" X.FINE_IDPREZZO,")
        oSB.Append(" X.OLD_FINE_IDPREZZO,")
        oSB.Append(" X.NEW_FINE_IDPREZZO,")
        oSB.Append(" X.QTA_UNI,")
        oSB.Append(" X.IMPORTO,")
        oSB.Append(" X.OLD_IMPORTO,")
        oSB.Append(" X.VAL_IVA,")
        ' An IVA code with no row in iva shows as '?' rather than null.
        oSB.Append(" X.ARROTONDAMENTO, NVL((select descr from iva where idiva = X.IDIVA),'?') AS DESCR_IVA")
        oSB.Append(" FROM ")

        oSB.Append(" (")
        oSB.Append("select")
        ' IDROW and ERROR come back as the constant 0 from both branches. The query itself never
        ' computes them.
        oSB.Append(" 0 as idrow,")
        oSB.Append(" 0 as error,")
        oSB.Append(" listini_anagrafica.idanagrafica,")
        oSB.Append(" listini_anagrafica.anagrafica,")
        oSB.Append(" listini_anagrafica.idcategoria,")
        oSB.Append(" listini_anagrafica.categoria,")
        oSB.Append(" listini_anagrafica.idarticolo,")
        oSB.Append(" listini_anagrafica.articolo,")
        oSB.Append(" listini_anagrafica.idlistino,")
        ' With no matching listino row, the outer join yields nulls, so the defaults below apply:
        ' idstato 0, old_idstato and abilitato 1, idprezzo -1, qta_uni 1, arrotondamento 2. An
        ' idprezzo of -1 is what the grid code treats as "no price".
        oSB.Append(" nvl(listino.idstato,0) as idstato,")
        ' decode leaves 0 and 1 unchanged and maps null to 1, so a missing listino reads as
        ' abilitato 1 even though idstato is coalesced to 0.
        oSB.Append(" decode(listino.idstato,0,0,1,1,null,1) as old_idstato,")
        oSB.Append(" decode(listino.idstato,0,0,1,1,null,1) as abilitato,")
        oSB.Append(" nvl(listino.idprezzo, -1) as idprezzo,")
        oSB.Append(" nvl(listino.imponibile, 0) as imponibile,")
        oSB.Append(" nvl(listino.idiva, 0) as idiva,")
        oSB.Append(" nvl(listino.qta_min, 0) as qta_min,")
        oSB.Append(" listino.qta_max,")
        oSB.Append(" listino.inizio_idprezzo,")
        ' The OLD_ and NEW_ copies start equal. RefreshRowUpdated detects an edit by comparing
        ' them against each other and against IDSTATO and IMPORTO.
        oSB.Append(" listino.inizio_idprezzo as old_inizio_idprezzo,")
        oSB.Append(" listino.inizio_idprezzo as new_inizio_idprezzo,")
        oSB.Append(" listino.fine_idprezzo,")
        oSB.Append(" listino.fine_idprezzo as old_fine_idprezzo,")
        oSB.Append(" listino.fine_idprezzo as new_fine_idprezzo,")
        oSB.Append(" nvl(listino.qta_uni, 1) as qta_uni,")
        oSB.Append(" nvl(listino.importo, 0) as importo,")
        oSB.Append(" nvl(listino.importo, 0) as old_importo,")
        oSB.Append(" nvl(listino.val_iva, 0) as val_iva,")
        oSB.Append(" nvl(listino.arrotondamento, 2) as arrotondamento")
        oSB.Append(" from")
        oSB.Append(" (")

        oSB.Append("  select")
        oSB.Append(" anagrafica.idanagrafica,")
        oSB.Append(" anagrafica.anagrafica,")
        oSB.Append(" categoria_articoli.idcategoria,")
        oSB.Append(" categoria_articoli.descr as categoria,")
        oSB.Append(" articoli.idarticolo,")
        oSB.Append(" articoli.descr as articolo,")
        ' Picks the highest idlistino for this article and anagrafica with the requested list
        ' type, variant 0 and currency EUR, or 0 when there is none. An idlistino of 0 then finds
        ' no listino row in the outer join.
        oSB.Append(" nvl((select max(idlistino) from listini_articoli where idarticolo = articoli.idarticolo and idanagrafica = anagrafica.idanagrafica and idtipo_listino = " & ":pIDTIPO_LISTINO" & " and idvariante = 0 and idvaluta = 'EUR'),0) as idlistino")
        oSB.Append(" from")
        ' The article source pairs each article with its extended description from
        ' v_ricerca_articoli. DISTINCT drops repeated view rows for the same article.
        oSB.Append(" (select DISTINCT articoli.idarticolo, articoli.idstato, articoli.idcategoria, v_ricerca_articoli.descrizione_estesa as descr from articoli, v_ricerca_articoli where articoli.idarticolo = v_ricerca_articoli.idarticolo) articoli, categoria_articoli,")
        oSB.Append(" (")
        ' The anagrafica set is restricted to id 1 plus the ids in filiali, except when
        ' nIdAnagrafica_LOAD is -1 and the list type is neither -1 nor 0, where every anagrafica
        ' is taken. nIdAnagrafica_LOAD itself is never bound as a parameter.
        If nIdAnagrafica_LOAD = -1 Then
            If nIdTipoListino_LOAD = -1 OrElse nIdTipoListino_LOAD = 0 Then 'LISTINO VENDITA

                oSB.Append("  select")
                ' decode renames anagrafica 1 to 0. That 0 is what the ORDER BY puts first and
                ' what CaptureRowAdded treats as the head company.
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica,")
                oSB.Append("  (select 1 as idanagrafica from dual")
                oSB.Append("   union all")
                oSB.Append("   select idanagrafica from filiali) filiali")
                oSB.Append("  where")
                oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")
            Else

                oSB.Append("  select")
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica")

            End If
        Else

            oSB.Append("  select")
            oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
            oSB.Append("  anagrafica.descr as anagrafica")
            oSB.Append("  from")
            oSB.Append("  anagrafica,")
            oSB.Append("  (select 1 as idanagrafica from dual")
            oSB.Append("   union all")
            oSB.Append("   select idanagrafica from filiali) filiali")
            oSB.Append("  where")
            oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")

        End If

        oSB.Append("  ) anagrafica")
        oSB.Append(" where")
        oSB.Append(" articoli.idcategoria = categoria_articoli.idcategoria")
        If nIdCategoria_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" categoria_articoli.idcategoria = " & ":pIDCATEGORIA")
        End If
        If nIdArticolo_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" articoli.idarticolo = " & ":pIDARTICOLO")
        End If
        oSB.Append(" and ")
        ' Only articles with idstato 0 enter any branch.
        oSB.Append(" articoli.idstato = 0")
        oSB.Append(" ) listini_anagrafica, listino")

        oSB.Append(" where")
        ' The (+) makes this an Oracle outer join, so anagrafica/article pairs without a listino
        ' row still appear. The next condition keeps them, because nvl turns their null idstato
        ' into 0.
        oSB.Append(" listini_anagrafica.idlistino = listino.idlistino(+)")
        oSB.Append(" and ")
        oSB.Append(" nvl(listino.idstato,0) = 0")

        ' The second branch adds one placeholder row (idprezzo -1, null dates) per pair that the
        ' NOT IN subquery does not list.
        oSB.Append(" UNION ALL ")

        'SECONDA UNION ALL
        'IN REALTA SERVE SEMPLICEMENTE A COMPLETARE TUTTI GLI ARTICOLI/ANAGRAFICA MANCANTI.......INSERENDO UN RECORD FITTIZIO
        oSB.Append(" select ")
        oSB.Append(" 0 as idrow, ")
        oSB.Append(" 0 as error, ")
        oSB.Append(" listini_anagrafica.idanagrafica, ")
        oSB.Append(" listini_anagrafica.anagrafica, ")
        oSB.Append(" listini_anagrafica.idcategoria, ")
        oSB.Append(" listini_anagrafica.categoria, ")
        oSB.Append(" listini_anagrafica.idarticolo, ")
        oSB.Append(" listini_anagrafica.articolo, ")
        oSB.Append(" listini_anagrafica.idlistino, ")
        oSB.Append(" 0 as idstato, ")
        oSB.Append(" 1 as old_idstato, ")
        oSB.Append(" 1 as abilitato, ")
        oSB.Append(" -1 as idprezzo, ")
        oSB.Append(" 0 as imponibile, ")
        oSB.Append(" 0 as idiva, ")
        oSB.Append(" 0 as qta_min, ")
        oSB.Append(" NULL AS qta_max, ")
        oSB.Append(" NULL AS inizio_idprezzo, ")
        oSB.Append(" NULL AS old_inizio_idprezzo, ")
        oSB.Append(" NULL AS new_inizio_idprezzo, ")
        oSB.Append(" NULL AS fine_idprezzo, ")
        oSB.Append(" NULL AS old_fine_idprezzo, ")
        oSB.Append(" NULL AS new_fine_idprezzo, ")
        oSB.Append(" 1 as qta_uni, ")
        oSB.Append(" 0 as importo, ")
        oSB.Append(" 0 as old_importo, ")
        oSB.Append(" 0 as val_iva, ")
        oSB.Append(" 2 as arrotondamento ")
        oSB.Append(" from ")
        oSB.Append(" (  ")

        oSB.Append(" select")
        oSB.Append(" anagrafica.idanagrafica,")
        oSB.Append(" anagrafica.anagrafica,")
        oSB.Append(" categoria_articoli.idcategoria,")
        oSB.Append(" categoria_articoli.descr as categoria,")
        oSB.Append(" articoli.idarticolo,")
        oSB.Append(" articoli.descr as articolo,")
        oSB.Append(" nvl((select max(idlistino) from listini_articoli where idarticolo = articoli.idarticolo and idanagrafica = anagrafica.idanagrafica and idtipo_listino = " & ":pIDTIPO_LISTINO" & " and idvariante = 0 and idvaluta = 'EUR'),0) as idlistino")
        oSB.Append(" from")
        oSB.Append(" (select DISTINCT articoli.idarticolo, articoli.idstato, articoli.idcategoria, v_ricerca_articoli.descrizione_estesa as descr from articoli, v_ricerca_articoli where articoli.idarticolo = v_ricerca_articoli.idarticolo) articoli, categoria_articoli,")
        oSB.Append(" (")

        If nIdAnagrafica_LOAD = -1 Then
            If nIdTipoListino_LOAD = -1 OrElse nIdTipoListino_LOAD = 0 Then 'LISTINO VENDITA

                oSB.Append("  select")
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica,")
                oSB.Append("  (select 1 as idanagrafica from dual")
                oSB.Append("   union all")
                oSB.Append("   select idanagrafica from filiali) filiali")
                oSB.Append("  where")
                oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")
            Else

                oSB.Append("  select")
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica")

            End If
        Else

            oSB.Append("  select")
            oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
            oSB.Append("  anagrafica.descr as anagrafica")
            oSB.Append("  from")
            oSB.Append("  anagrafica,")
            oSB.Append("  (select 1 as idanagrafica from dual")
            oSB.Append("   union all")
            oSB.Append("   select idanagrafica from filiali) filiali")
            oSB.Append("  where")
            oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")

        End If

        oSB.Append("  ) anagrafica")
        oSB.Append(" where")
        oSB.Append(" articoli.idcategoria = categoria_articoli.idcategoria")
        If nIdCategoria_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" categoria_articoli.idcategoria = " & ":pIDCATEGORIA")
        End If
        If nIdArticolo_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" articoli.idarticolo = " & ":pIDARTICOLO")
        End If
        oSB.Append(" and ")
        oSB.Append(" articoli.idstato = 0")
        oSB.Append(" ) listini_anagrafica")

        oSB.Append(" WHERE")
        ' The subquery lists every pair that already has an open price (idprezzo > 0 and no end
        ' date) or no price at all. For example, a pair whose only listino rows carry a
        ' fine_idprezzo is missing from that list, so it gets a placeholder here next to its
        ' closed prices.
        oSB.Append(" (listini_anagrafica.idanagrafica, listini_anagrafica.idarticolo)")
        oSB.Append(" NOT IN ")
        oSB.Append(" (")
        oSB.Append("select")
        oSB.Append(" listini_anagrafica.idanagrafica,")
        oSB.Append(" listini_anagrafica.idarticolo")
        oSB.Append(" from")
        oSB.Append(" (")
        oSB.Append("  select")
        oSB.Append(" anagrafica.idanagrafica,")
        oSB.Append(" anagrafica.anagrafica,")
        oSB.Append(" categoria_articoli.idcategoria,")
        oSB.Append(" categoria_articoli.descr as categoria,")
        oSB.Append(" articoli.idarticolo,")
        oSB.Append(" articoli.descr as articolo,")
        oSB.Append(" nvl((select max(idlistino) from listini_articoli where idarticolo = articoli.idarticolo and idanagrafica = anagrafica.idanagrafica and idtipo_listino = " & ":pIDTIPO_LISTINO" & " and idvariante = 0 and idvaluta = 'EUR'),0) as idlistino")
        oSB.Append(" from")
        oSB.Append(" (select DISTINCT articoli.idarticolo, articoli.idstato, articoli.idcategoria, v_ricerca_articoli.descrizione_estesa as descr from articoli, v_ricerca_articoli where articoli.idarticolo = v_ricerca_articoli.idarticolo) articoli, categoria_articoli,")
        oSB.Append(" (")

        If nIdAnagrafica_LOAD = -1 Then
            If nIdTipoListino_LOAD = -1 OrElse nIdTipoListino_LOAD = 0 Then 'LISTINO VENDITA

                oSB.Append("  select")
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica,")
                oSB.Append("  (select 1 as idanagrafica from dual")
                oSB.Append("   union all")
                oSB.Append("   select idanagrafica from filiali) filiali")
                oSB.Append("  where")
                oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")
            Else

                oSB.Append("  select")
                oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
                oSB.Append("  anagrafica.descr as anagrafica")
                oSB.Append("  from")
                oSB.Append("  anagrafica")

            End If
        Else

            oSB.Append("  select")
            oSB.Append("  decode(anagrafica.idanagrafica,1,0,anagrafica.idanagrafica) as idanagrafica,")
            oSB.Append("  anagrafica.descr as anagrafica")
            oSB.Append("  from")
            oSB.Append("  anagrafica,")
            oSB.Append("  (select 1 as idanagrafica from dual")
            oSB.Append("   union all")
            oSB.Append("   select idanagrafica from filiali) filiali")
            oSB.Append("  where")
            oSB.Append("  anagrafica.idanagrafica = filiali.idanagrafica")

        End If

        oSB.Append("  ) anagrafica")
        oSB.Append(" where")
        oSB.Append(" articoli.idcategoria = categoria_articoli.idcategoria")
        If nIdCategoria_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" categoria_articoli.idcategoria = " & ":pIDCATEGORIA")
        End If
        If nIdArticolo_LOAD <> -1 Then
            oSB.Append(" and ")
            oSB.Append(" articoli.idarticolo = " & ":pIDARTICOLO")
        End If
        oSB.Append(" and ")
        oSB.Append(" articoli.idstato = 0")
        oSB.Append(" ) listini_anagrafica, listino")

        oSB.Append(" where")
        oSB.Append(" listini_anagrafica.idlistino = listino.idlistino(+)")
        oSB.Append(" and ")
        oSB.Append(" nvl(listino.idstato,0) = 0")
        oSB.Append(" and ")
        ' These two conditions define which first-branch rows already stand for the pair. Any
        ' other state of the pair receives a placeholder from the outer branch.
        oSB.Append(" ((listino.idprezzo > 0 and listino.fine_idprezzo is null)")
        oSB.Append("  or ")
        oSB.Append("  nvl(listino.idprezzo, -1) = -1)")

        oSB.Append(" )")

        oSB.Append(" ) X")

        ' The flag is reset on every build. It ends True only when a pre-filter is active and the
        ' head company was not among the checked names.
        lMiAziendaHide = False
        If lPreFilter Then

            Dim cList As String = ""
            If lstViewPreFilterAnagrafica.CheckedItems.Count > 0 Then
                lMiAziendaHide = True

                For Each oItem As ListViewItem In lstViewPreFilterAnagrafica.CheckedItems

                    If oItem.Text = cDescMiaAzienda Then lMiAziendaHide = False

                    If cList.Trim <> "" Then cList &= ", "
                    ' Each name is quoted with its single quotes doubled. For example, checked
                    ' items Rossi and D'Amico give 'Rossi', 'D''Amico'.
                    cList &= "'" + oItem.Text.Replace("'", "''") & "'"
                Next

                If lMiAziendaHide Then
                    ' The head company's description is always added to the IN list, so its rows
                    ' remain even when the user did not tick it. lMiAziendaHide records that it
                    ' was added implicitly.
                    cList &= ",'" + cDescMiaAzienda.Replace("'", "''") & "'"
                End If

                oSB.Append(" where X.ANAGRAFICA IN (" & cList & ")")

                ' Without historic data, only prices still open or ending after the database's
                ' current time are kept.
                If Not chkDatiStorici.Checked Then

                    oSB.Append(" and ")
                    oSB.Append(" (X.FINE_IDPREZZO > sysdate or X.FINE_IDPREZZO IS NULL)")
                End If

            ElseIf Not chkDatiStorici.Checked Then
                ' With no names checked, this is the only condition, so it needs no parentheses.
                ' When lPreFilter is False, no WHERE is appended and historic rows stay in
                ' regardless of chkDatiStorici.
                oSB.Append(" where ")
                oSB.Append(" X.FINE_IDPREZZO > sysdate or X.FINE_IDPREZZO IS NULL")
            End If
        End If

        oSB.Append(" order by ")
        oSB.Append(" X.CATEGORIA, ")
        oSB.Append(" X.ARTICOLO, ")
        ' Within each category and article, the head company (IDANAGRAFICA 0) sorts before every
        ' other anagrafica, and its prices follow in start, end and id order.
        oSB.Append(" decode(X.IDANAGRAFICA, 0, 0, 1), ")
        oSB.Append(" X.ANAGRAFICA, ")
        oSB.Append(" X.INIZIO_IDPREZZO, ")
        oSB.Append(" X.FINE_IDPREZZO, ")
        oSB.Append(" X.IDPREZZO")

        Return oSB.ToString()

    End Function


#End Region

    'ID PARAMETRI DI INPUT

    Private Sub RefreshRowUpdated(ByVal oRow As DataGridViewRow)

        ' The row is drawn red when changed, black when it holds a price, and dim gray for
        ' placeholders. Its background is the grid default when IDSTATO is 0, and light gray
        ' otherwise.
        Dim bIsChanged As Boolean = False
        Dim bIsEnabled As Boolean = (oRow.Cells("IDSTATO").Value = 0)
        Dim oBackColor As Color = Color.LightGray

        ' A placeholder (-1) is never changed, so it falls through to the last branch and is drawn
        ' dim gray.
        If oRow.Cells("IDPREZZO").Value = -1 Then
            'Prezzo non presente
            bIsChanged = False
        ElseIf oRow.Cells("IDPREZZO").Value = 0 Then
            'CASO ANOMALO!!!!! UN PREZZO DI LISTINO NON DEVE AVERE ID=0 MA PUO' COMUNQUE ESISTERE UN PRODOTTO CON ID=0
            bIsChanged = True

        Else

            ' A real price counts as changed when its state, start date, end date or amount
            ' differs from the value loaded by the query.
            bIsChanged = oRow.Cells("OLD_IDSTATO").Value <> oRow.Cells("IDSTATO").Value _
                    OrElse oRow.Cells("OLD_INIZIO_IDPREZZO").Value <> oRow.Cells("NEW_INIZIO_IDPREZZO").Value _
                    OrElse oRow.Cells("OLD_FINE_IDPREZZO").Value <> oRow.Cells("NEW_FINE_IDPREZZO").Value _
                    OrElse oRow.Cells("OLD_IMPORTO").Value <> oRow.Cells("IMPORTO").Value

        End If


        If bIsChanged Then

            For Each oCell As DataGridViewCell In oRow.Cells

                oCell.Style.ForeColor = Color.Red
                If bIsEnabled Then
                    oCell.Style.BackColor = dgvRow.DefaultCellStyle.BackColor
                Else
                    oCell.Style.BackColor = oBackColor
                End If
            Next

        ElseIf oRow.Cells("IDPREZZO").Value >= 0 Then

            For Each oCell As DataGridViewCell In oRow.Cells

                oCell.Style.ForeColor = Color.Black
                If bIsEnabled Then
                    oCell.Style.BackColor = dgvRow.DefaultCellStyle.BackColor
                Else
                    oCell.Style.BackColor = oBackColor
                End If
            Next
        Else

            For Each oCell As DataGridViewCell In oRow.Cells

                oCell.Style.ForeColor = Color.DimGray
                If bIsEnabled Then
                    oCell.Style.BackColor = dgvRow.DefaultCellStyle.BackColor
                Else
                    oCell.Style.BackColor = oBackColor
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The key joins anagrafica and article, e.g. anagrafica 0 and article 125 give "0_125". All
    ''' rows of the same pair share one key whatever their price.
    ''' </summary>
    Private Function GetRowKey(ByVal oRow As DataGridViewRow) As String
        Return oRow.Cells("IDANAGRAFICA").Value.ToString() & "_" & oRow.Cells("IDARTICOLO").Value.ToString()
    End Function

    ''' <summary>
    ''' Only the row at e.RowIndex is examined. The bounds check guards against an index the grid no
    ''' longer holds.
    ''' </summary>
    Private Sub CaptureRowAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)

        Dim cRowKey As String = ""


        If e.RowIndex >= 0 And e.RowIndex <= dgvRow.RowCount - 1 Then
            Dim oRow As DataGridViewRow = dgvRow.Rows(e.RowIndex)


            If oRow.Cells("IDPREZZO").Value = -1 Then


                cRowKey = GetRowKey(oRow)
                ' For placeholder rows, the first row registered for a key is kept and later
                ' duplicates are ignored.
                If Not oKeys.ContainsKey(cRowKey) Then
                    oKeys.Add(cRowKey, oRow)
                End If


            ElseIf oRow.Cells("IDANAGRAFICA").Value = 0 AndAlso oRow.Cells("IDSTATO").Value = 0 AndAlso oRow.Cells("OLD_FINE_IDPREZZO").Value = Nothing Then
                'CHIAVI PER AZIENDA MADRE
                'non li deve listare...
                cRowKey = GetRowKey(oRow)

                ' For active head-company rows where OLD_FINE_IDPREZZO = Nothing holds, the entry
                ' is removed and added again, so the most recently added row for the key replaces
                ' any earlier one.
                If oKeysDefault.ContainsKey(cRowKey) Then oKeysDefault.Remove(cRowKey)
                If Not oKeysDefault.ContainsKey(cRowKey) Then oKeysDefault.Add(cRowKey, oRow)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Undoes the key bookkeeping of CaptureRowAdded for the removed rows. The grid raises this
    ''' once they are gone, when e.RowIndex already holds the row after them, so the keys whose
    ''' stored row has left the grid are the ones dropped.
    ''' </summary>
    Private Sub CaptureRowRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)

        ' The keys and oKeysDefault lists are pruned in the same way. A stored row whose
        ' DataGridView is Nothing has left the grid, whatever indexes the event reports.
        For Each oList As SortedList In New SortedList() {oKeys, oKeysDefault}
            ' The loop walks backwards, so RemoveAt does not shift entries that have not been
            ' checked yet.
            For i As Integer = oList.Count - 1 To 0 Step -1
                If CType(oList.GetByIndex(i), DataGridViewRow).DataGridView Is Nothing Then oList.RemoveAt(i)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Any open editor is closed first, so a click never leaves an editor open on another row.
    ''' </summary>
    Private Sub CaptureGridRowCellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        CloseEdit()
        If IsEditListiniVenditaEnabled AndAlso e.RowIndex >= 0 Then
            ' A click on ABILITATO toggles the row at once, without opening the editor.
            ' Placeholder rows (IDPREZZO -1) ignore it.
            If e.ColumnIndex = dgvRow.Columns("ABILITATO").Index Then
                If Not dgvRow.Rows(e.RowIndex).Cells("IDPREZZO").Value = -1 Then
                    ' The anomalous id 0 can always be toggled, while other prices need the check
                    ' on the next branch.
                    If dgvRow.Rows(e.RowIndex).Cells("IDPREZZO").Value = 0 Then 'RECORD ANOMALO
                        'abilita/disabilita immediatamente...
                        Dim oCheck As DataGridViewCheckBoxCell = dgvRow.Rows(e.RowIndex).Cells("ABILITATO")
                        ' The toggle keeps ABILITATO and IDSTATO opposite. ABILITATO 0 becomes 1
                        ' with IDSTATO 0, and ABILITATO 1 becomes 0 with IDSTATO 1, after which
                        ' RefreshRowUpdated recolours the row.
                        If oCheck.Value = 0 Then
                            oCheck.Value = 1
                            dgvRow.Rows(e.RowIndex).Cells("IDSTATO").Value = 0
                        Else
                            oCheck.Value = 0
                            dgvRow.Rows(e.RowIndex).Cells("IDSTATO").Value = 1
                        End If
                        RefreshRowUpdated(dgvRow.Rows(e.RowIndex))
                    ElseIf dgvRow.Rows(e.RowIndex).Cells("OLD_FINE_IDPREZZO").Value = Nothing _
                    OrElse dgvRow.Rows(e.RowIndex).Cells("OLD_FINE_IDPREZZO").Value > GetNowFixedFine() Then 'EDITABILI
                        'abilita/disabilita immediatamente...
                        Dim oCheck As DataGridViewCheckBoxCell = dgvRow.Rows(e.RowIndex).Cells("ABILITATO")
                        If oCheck.Value = 0 Then
                            oCheck.Value = 1
                            dgvRow.Rows(e.RowIndex).Cells("IDSTATO").Value = 0
                        Else
                            oCheck.Value = 0
                            dgvRow.Rows(e.RowIndex).Cells("IDSTATO").Value = 1
                        End If
                        RefreshRowUpdated(dgvRow.Rows(e.RowIndex))
                    End If
                End If
            ElseIf dgvRow.Rows(e.RowIndex).Cells("IDSTATO").Value = 0 Then
                'apro il popup edit listino
                OpenEdit(dgvRow.Rows(e.RowIndex))
            End If
        End If
    End Sub

    Private Sub CaptureGridRowScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        ' lLockCloseEditOnScroll lets a scroll happen without closing the editor while the flag is
        ' set.
        If Not lLockCloseEditOnScroll Then CloseEdit()
    End Sub

    Private Sub CaptureGridRowSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any resize of the grid closes the editor.
        CloseEdit()
    End Sub

    ''' <summary>
    ''' Closing restores the edited row's height and hides and detaches the editor controls. If a
    ''' neighbouring row was queued in nNextRowIndexEdit or nPrevRowIndexEdit, it then selects that
    ''' row and reopens the editor on it, with the next row taking precedence.
    ''' </summary>
    Private Sub CloseEdit()

        If oRowEdit IsNot Nothing Then
            'ripristino il size precedente
            Try
                ' A failure while restoring the height is ignored, so the rest of the close still
                ' runs.
                oRowEdit.Height = nRowHeight
            Catch ex As Exception

            End Try

        End If
        oRowEdit = Nothing

        ' The editor controls are treated as created together, so only dtInizio is tested before
        ' all four are used.
        If Not dtInizio Is Nothing Then
            dtInizio.Enabled = False
            dtTermin.Enabled = False
            oTxtPrezzo.Enabled = False
            dtInizio.Visible = False
            dtTermin.Visible = False
            oTxtPrezzo.Visible = False
            oBtnSaveEdit.Enabled = False
            oBtnSaveEdit.Visible = False

            ' The controls are detached from the form only when they still have a parent, so
            ' repeated closes do no harm.
            If dtInizio.Parent IsNot Nothing Then Controls.Remove(dtInizio)
            If dtTermin.Parent IsNot Nothing Then Controls.Remove(dtTermin)
            If oTxtPrezzo.Parent IsNot Nothing Then Controls.Remove(oTxtPrezzo)
            If oBtnSaveEdit.Parent IsNot Nothing Then Controls.Remove(oBtnSaveEdit)


            If nNextRowIndexEdit <> -1 Then
                'seleziono l'elemento
                dgvRow.ClearSelection()
                Dim nPos As Integer = nNextRowIndexEdit

                ' Both queued indexes are cleared before the row is reopened, so the queued move
                ' is consumed exactly once.
                nPrevRowIndexEdit = -1
                nNextRowIndexEdit = -1


                dgvRow.Rows(nPos).Selected = True
                ' The grid is scrolled only when the target row's bottom, offset by pnlBody.Top,
                ' lies below the grid's bottom edge.
                If dgvRow.GetCellDisplayRectangle(dgvRow.Columns("ANAGRAFICA").Index, nPos, False).Bottom + pnlBody.Top > dgvRow.Bottom Then
                    dgvRow.FirstDisplayedCell = dgvRow.Rows(nPos).Cells("ANAGRAFICA")
                End If

                OpenEdit(dgvRow.Rows(nPos))
            ElseIf nPrevRowIndexEdit <> -1 Then

                dgvRow.ClearSelection()
                Dim nPos As Integer = nPrevRowIndexEdit

                nPrevRowIndexEdit = -1
                nNextRowIndexEdit = -1

                dgvRow.Rows(nPos).Selected = True
                ' For the previous row, a top at or above 0 means it is off the top of the view,
                ' so that row is scrolled to the first displayed position.
                If dgvRow.GetCellDisplayRectangle(dgvRow.Columns("ANAGRAFICA").Index, nPos, False).Top <= 0 Then
                    dgvRow.FirstDisplayedCell = dgvRow.Rows(nPos).Cells("ANAGRAFICA")
                End If

                OpenEdit(dgvRow.Rows(nPos))
            End If

        End If

    End Sub

End Class
