' Manages an article's variants, entry and exit movement types, branch links and property values,
' plus a set of plain settings. The Load methods read rows for IdArticolo through Connection into
' in-memory members such as VariantiArticolo, FilialiArticolo and TipoCausaleEnt/TipoCausaleUsc.
' The Save methods rewrite the stored rows from those members: they delete every row for the
' article and insert one per item, inside a transaction on either the caller's connection or oCon.
' ModVariantiEdit is set by LoadVarianti and stored by SaveModVariantiEditArticolo, and it decides
' whether VariantiArticoloCategoria may fall back to the category's variants. The reorder time is
' kept as a TimeSpan and converted to and from a date measured from 1 January 2000.
Option Explicit On
Imports System

Imports Priradex.Data
Imports System.Data

Namespace ClassiArticoli

Partial Public Class clsArticolo

#Region " Varianti "

    ''' <summary>
    ''' Returns the article's own variants whenever at least one is loaded. With none, the result
    ''' depends on ModVariantiEdit: when it is set, the article must not inherit, so an empty list
    ''' comes back; otherwise the category's variants are used.
    ''' </summary>
    Public ReadOnly Property VariantiArticoloCategoria() As Collection
        Get
            If ModVariantiEdit Then
                If oVariantiArticolo IsNot Nothing AndAlso oVariantiArticolo.Count > 0 Then
                    Return oVariantiArticolo
                Else
                    ' A new empty Collection is built on each call, so anything a caller adds to
                    ' it is not kept on the article.
                    Return New Collection
                End If
            Else
                If oVariantiArticolo IsNot Nothing AndAlso oVariantiArticolo.Count > 0 Then
                    Return oVariantiArticolo
                Else
                    ' Fallback used only while the article has no variants of its own and has not
                    ' been marked as edited.
                    Return VariantiCategoria
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the variants of the nearest ancestor category that defines any, climbing the parent
    ''' chain one category at a time. The climb starts at the parent of the article's category, so
    ''' variants defined on the article's own category are not read here. The result is an empty
    ''' Collection when no category is known, no ancestor has variants, or a query fails.
    ''' </summary>
    Private Function VariantiCategoriaAncheIndirette() As Collection
        Dim oVariante As clsVarianteArticolo
        Dim oListaVarianti As Collection
        oListaVarianti = New Collection
        Dim sSql As String = ""
        Dim ors As IRecordSet = Nothing
        Dim nIdCategoria As Long = 0
        ' An already loaded Categoria object is preferred; otherwise the category id is read from
        ' the ARTICOLI row.
        If Categoria IsNot Nothing Then
            nIdCategoria = Categoria.IdCategoria
        Else
            ' A failure here is swallowed and leaves nIdCategoria at 0, which skips the whole
            ' ancestor walk.
            Try
                sSql = "select IDCATEGORIA from ARTICOLI where IDARTICOLO = " & IdArticolo.ToString
                ors = Connection.ExecuteQuery(sSql)
                If Not ors.EOF Then
                    If Not ors.Fields("idcategoria").IsNull Then
                        nIdCategoria = ors.Fields("idcategoria").Value
                    End If
                End If
                ors.Close()
            Catch ex As Exception

            End Try

        End If

        ' Zero means no category is known, so the empty list is returned.
        If nIdCategoria > 0 Then
            Try
                Dim lNext As Boolean = True
                Dim nIdCategoriaPadre As Long = 0
                ' Reads only the parent id; a null or non-positive parent leaves nIdCategoriaPadre
                ' at 0 and the loop below never runs.
                sSql = "select IDCATEGORIA_PADRE from CATEGORIA_ARTICOLI where IDCATEGORIA = " & nIdCategoria.ToString
                ors = Connection.ExecuteQuery(sSql)
                If Not ors.EOF Then
                    If Not ors.Fields("IDCATEGORIA_PADRE").IsNull Then
                        If ors.Fields("IDCATEGORIA_PADRE").Value > 0 Then
                            nIdCategoriaPadre = ors.Fields("IDCATEGORIA_PADRE").Value
                        End If
                    End If
                End If
                ors.Close()

                lNext = (nIdCategoriaPadre > 0)
                While lNext
                    ' Outer join (the Oracle "(+)" form) of one category row with its variants, so
                    ' the category row comes back even when it has no variants; IDVARIANTE is then
                    ' null and IDCATEGORIA_PADRE tells where to climb. Example: the article is in
                    ' category 5, whose parent 3 has no variants and whose grandparent 1 has
                    ' variants A and B. The pass on 3 returns one row with null IDVARIANTE and
                    ' parent 1; the pass on 1 returns rows A and B, which are collected, and the
                    ' loop ends.
                    sSql = "select " & _
                                " c.idcategoria, " & _
                                " c.idcategoria_padre, " & _
                                " av.idvariante, " & _
                                " av.tipo," & _
                                " av.descr " & _
                                " from " & _
                                " categoria_articoli c, " & _
                                " (select  " & _
                                "  va.idcategoria, " & _
                                "  va.idvariante, " & _
                                "  va.tipo, " & _
                                "  a.descr  " & _
                                "  from  " & _
                                "  articoli_varianti va, " & _
                                "  articoli a  " & _
                                "  where  " & _
                                "  va.idcategoria = " & nIdCategoriaPadre.ToString & _
                                "  and  " & _
                                "  va.idvariante = a.idarticolo " & _
                                " ) av " & _
                                "where " & _
                                " c.idcategoria = " & nIdCategoriaPadre.ToString & _
                                " and " & _
                                " c.idcategoria = av.idcategoria(+)"
                    ors = Connection.ExecuteQuery(sSql)
                    ' No row means the parent id has no CATEGORIA_ARTICOLI row, so the climb stops
                    ' with what has been collected.
                    If Not ors.EOF Then
                        ' Only the first row is tested: because of the outer join, a null variant
                        ' there means the category has no variants at all.
                        If ors.Fields("IDVARIANTE").IsNull Then
                            ' A category with no variants and no parent is the top of the chain,
                            ' so the climb ends with an empty list.
                            If ors.Fields("IDCATEGORIA_PADRE").IsNull Then
                                lNext = False
                            Else
                                nIdCategoriaPadre = ors.Fields("IDCATEGORIA_PADRE").Value
                                lNext = (nIdCategoriaPadre > 0)
                            End If
                        Else
                            ' The first ancestor that has variants ends the climb; variants of
                            ' higher ancestors are not merged in.
                            lNext = False
                            While Not ors.EOF
                                oVariante = New clsVarianteArticolo(ors.Fields("idvariante").Value, ors.Fields("descr").Value.ToString)
                                ' The numeric tipo column is mapped onto the enum; any value other
                                ' than the two known ones becomes NonDefinito.
                                If ors.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                    oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.InAggiunta
                                ElseIf ors.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InRimozione Then
                                    oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.InRimozione
                                Else
                                    oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.NonDefinito
                                End If
                                ' The key is the variant's article id as text. A repeated id makes
                                ' Collection.Add throw, and the outer Catch then returns only the
                                ' variants added so far.
                                oListaVarianti.Add(oVariante, oVariante.IdArticolo.ToString)
                                ors.MoveNext()
                            End While
                        End If
                    Else
                        lNext = False
                    End If
                    ors.Close()
                End While

            Catch ex As Exception

            End Try
        End If

        Return oListaVarianti
    End Function

    ''' <summary>
    ''' Replaces VariantiArticolo with the article's stored variants and refreshes ModVariantiEdit.
    ''' It needs an open Connection; without one it returns False and leaves both untouched. It
    ''' returns True when the variant query and fill succeed, even if the flag lookup fails.
    ''' </summary>
    Public Function LoadVarianti() As Boolean
        Dim lOk As Boolean = False
        If Connection IsNot Nothing AndAlso Connection.State = ConnectionState.Open Then
            Try
                lOk = True
                Dim sSql As String = ""
                Dim ors As IRecordSet = Nothing

                sSql = " select"
                sSql = sSql & " v.idcategoria,"
                sSql = sSql & " v.idarticolo,"
                sSql = sSql & " v.idvariante,"
                sSql = sSql & " v.tipo,"
                sSql = sSql & " a.descr"

                sSql = sSql & " from"
                ' Descriptions come from DISTINCT rows of v_ricerca_articoli, so repeated view
                ' rows for the same article and text join only once. Two different texts for one
                ' variant would give two rows, and the second Add would throw on the repeated key
                ' and make the load return False.
                sSql = sSql & " articoli_varianti v, (select distinct idarticolo, descrizione_estesa as descr from v_ricerca_articoli) a"

                sSql = sSql & " where"
                sSql = sSql & " v.idarticolo = " & IdArticolo.ToString
                sSql = sSql & " and"
                ' Inner join, so a variant whose article has no row in the view is not loaded.
                sSql = sSql & " v.idvariante = a.idarticolo"

                ors = Connection.ExecuteQuery(sSql)
                ' Clearing happens only after the query has run. A failing query therefore keeps
                ' the old list, while a failure during the fill leaves it partly rebuilt.
                VariantiArticolo.Clear()
                Dim oVariante As clsVarianteArticolo
                If Not ors.EOF Then
                    While Not ors.EOF
                        oVariante = New clsVarianteArticolo(ors.Fields("idvariante").Value, ors.Fields("descr").Value.ToString)
                        ' Same tipo mapping as in VariantiCategoriaAncheIndirette: unknown values
                        ' become NonDefinito.
                        If ors.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                            oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.InAggiunta
                        ElseIf ors.Fields("tipo").Value = clsVarianteArticolo.DefTipoVariante.InRimozione Then
                            oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.InRimozione
                        Else
                            oVariante.TipoVariante = clsVarianteArticolo.DefTipoVariante.NonDefinito
                        End If
                        VariantiArticolo.Add(oVariante, oVariante.IdArticolo.ToString)
                        ors.MoveNext()
                    End While
                End If
                ors.Close()

                ' Reset first, so a failing lookup (swallowed by the inner Try) leaves the flag
                ' False without failing the load.
                ModVariantiEdit = False
                Try
                    ' The flag is the presence of any row for this article; the row's content is
                    ' not read.
                    sSql = "select IDARTICOLO from MOD_ARTICOLO_VARIANTI_EDIT where IDARTICOLO = :pIDARTICOLO"
                    ors = Connection.ExecuteQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo))
                    If Not ors.EOF Then
                        ModVariantiEdit = True
                    End If
                    ors.Close()
                Catch ex As Exception

                End Try

            Catch ex As Exception
                lOk = False
            End Try
        End If
        Return lOk
    End Function

    ''' <summary>
    ''' Stores ModVariantiEdit as the presence or absence of one row in mod_articolo_varianti_edit.
    ''' The delete and the optional insert run in one transaction on ExternalConnection when given,
    ''' otherwise on oCon. It returns False when neither connection exists, and on any error after
    ''' rolling back.
    ''' </summary>
    Public Function SaveModVariantiEditArticolo(Optional ByVal ExternalConnection As IConnection = Nothing) As Boolean
        Dim lOk As Boolean = False
        Try
            Dim sSql As String = ""

            If ExternalConnection IsNot Nothing Then
                Try
                    ExternalConnection.BeginTransaction()

                    ' Deleting first makes repeated saves idempotent: at most one row per article,
                    ' and none when the flag is off.
                    sSql = "delete from mod_articolo_varianti_edit where idarticolo = " & IdArticolo.ToString
                    ExternalConnection.ExecuteNonQuery(sSql, False)

                    If ModVariantiEdit Then
                        sSql = "insert into mod_articolo_varianti_edit (idarticolo) values (" & IdArticolo.ToString & ")"
                        ExternalConnection.ExecuteNonQuery(sSql, False)
                    End If

                    ExternalConnection.EndTransaction()
                    lOk = True
                Catch ex As Exception
                    ExternalConnection.RollBack()
                End Try
            ElseIf oCon IsNot Nothing Then
                Try
                    oCon.BeginTransaction()

                    sSql = "delete from mod_articolo_varianti_edit where idarticolo = " & IdArticolo.ToString
                    oCon.ExecuteNonQuery(sSql, False)

                    If ModVariantiEdit Then
                        sSql = "insert into mod_articolo_varianti_edit (idarticolo) values (" & IdArticolo.ToString & ")"
                        oCon.ExecuteNonQuery(sSql, False)
                    End If

                    oCon.EndTransaction()
                    lOk = True
                Catch ex As Exception
                    oCon.RollBack()
                End Try
            Else
                lOk = False
            End If
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

    ''' <summary>
    ''' Rewrites the article's rows in articoli_varianti from VariantiArticolo and then calls
    ''' CheckCreateCombinazioniVariantiSingolo, all inside one transaction on ExternalConnection or,
    ''' failing that, on oCon. Every row is written with idcategoria 0 and tipo 0; the items'
    ''' TipoVariante is not stored here. With neither connection the method returns False.
    ''' </summary>
    Public Function SaveVarianti(Optional ByVal ExternalConnection As IConnection = Nothing) As Boolean
        Dim lOk As Boolean = False
        Try
            Dim sSql As String = ""

            If ExternalConnection IsNot Nothing Then
                Try
                    ExternalConnection.BeginTransaction()

                    ' Delete-then-insert, so an empty VariantiArticolo removes all variant links
                    ' of the article.
                    sSql = "delete from articoli_varianti where idarticolo = " & IdArticolo.ToString
                    ExternalConnection.ExecuteNonQuery(sSql, False)

                    ' Enumerating items as clsVarianteArticolo means any other object in the
                    ' collection throws a cast error, and the transaction is rolled back.
                    For Each oItem As clsVarianteArticolo In VariantiArticolo

                        sSql = "insert into articoli_varianti"
                        sSql = sSql & " ("
                        sSql = sSql & " idcategoria,"
                        sSql = sSql & " idarticolo,"
                        sSql = sSql & " idvariante,"
                        sSql = sSql & " tipo"
                        sSql = sSql & " )"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " 0,"
                        sSql = sSql & " " & IdArticolo.ToString & ","
                        sSql = sSql & " " & oItem.IdArticolo.ToString & ","
                        sSql = sSql & " 0"
                        sSql = sSql & " )"

                        ExternalConnection.ExecuteNonQuery(sSql, False)

                    Next oItem

                    ' Runs before EndTransaction on the same connection, with 0 and the article
                    ' id, so its work is part of the same transaction as the rows just written.
                    Call clsItemVarianteCombinazioni.CheckCreateCombinazioniVariantiSingolo(ExternalConnection, 0, IdArticolo)

                    ExternalConnection.EndTransaction()
                    lOk = True
                Catch ex As Exception
                    ExternalConnection.RollBack()
                End Try

            ElseIf oCon IsNot Nothing Then
                Try
                    oCon.BeginTransaction()

                    sSql = "delete from articoli_varianti where idarticolo = " & IdArticolo.ToString
                    oCon.ExecuteNonQuery(sSql, False)

                    For Each oItem As clsVarianteArticolo In VariantiArticolo

                        sSql = "insert into articoli_varianti"
                        sSql = sSql & " ("
                        sSql = sSql & " idcategoria,"
                        sSql = sSql & " idarticolo,"
                        sSql = sSql & " idvariante,"
                        sSql = sSql & " tipo"
                        sSql = sSql & " )"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " 0,"
                        sSql = sSql & " " & IdArticolo.ToString & ","
                        sSql = sSql & " " & oItem.IdArticolo.ToString & ","
                        sSql = sSql & " 0"
                        sSql = sSql & " )"

                        oCon.ExecuteNonQuery(sSql, False)

                    Next oItem

                    Call clsItemVarianteCombinazioni.CheckCreateCombinazioniVariantiSingolo(oCon, 0, IdArticolo)

                    oCon.EndTransaction()
                    lOk = True
                Catch ex As Exception
                    oCon.RollBack()
                End Try

                ' An explicit COMMIT is sent on oCon after the transaction block, whether that
                ' block ended in EndTransaction or in RollBack.
                oCon.ExecuteNonQuery("COMMIT", False)

                ' Each flag table holds one row per article while its flag is on: the row is
                ' deleted and then re-inserted only when the flag is set. These statements pass
                ' True as the last argument and run after the transaction block. A failure here
                ' lands in the outer Catch and returns False even though the variant rows may
                ' already be saved.
                sSql = "delete from ART_VIEW_DIBA_VEN where IDARTICOLO = :pIDARTICOLO"
                oCon.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                If ViewDibaInVendita Then
                    sSql = "insert into ART_VIEW_DIBA_VEN (IDARTICOLO) values (:pIDARTICOLO)"
                    oCon.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                End If

                sSql = "delete from ARTICOLI_PROTETTI where IDARTICOLO = :pIDARTICOLO"
                ' The ARTICOLI_PROTETTI and ARTICOLI_GIACENZA_NEGATIVA statements run through
                ' Connection, whereas ART_VIEW_DIBA_VEN above runs through oCon.
                Connection.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                If ProtezioneLogin Then
                    sSql = "insert into ARTICOLI_PROTETTI (IDARTICOLO) values (:pIDARTICOLO)"
                    Connection.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                End If

                sSql = "delete from ARTICOLI_GIACENZA_NEGATIVA where IDARTICOLO = :pIDARTICOLO"
                Connection.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                If EntrataAutomaticaGiacenzaNegativa Then
                    sSql = "insert into ARTICOLI_GIACENZA_NEGATIVA (IDARTICOLO) values (:pIDARTICOLO)"
                    Connection.ExecuteNonQuery(sSql, New clsParameters(":pIDARTICOLO", IdArticolo), True)
                End If

            Else
                lOk = False
            End If
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

#End Region

#Region " Tipo Causale "

    ''' <summary>
    ''' Both movement types start as clsTipoCausale with id 0, so an article with no rows still ends
    ''' up with two objects. Each row with tipo_movimento 'E' replaces the entry type and each 'U'
    ''' row replaces the exit type; with several rows of the same kind the last one read wins, and
    ''' other codes are ignored. On error it returns False and keeps whatever was set up to that
    ''' point.
    ''' </summary>
    Public Function LoadTipoCausale() As Boolean
        TipoCausaleEnt = New clsTipoCausale(0, Connection)
        TipoCausaleUsc = New clsTipoCausale(0, Connection)
        Dim lOk As Boolean = True
        Try
            Dim sSql As String = "select * from articoli_tipo_causale where idarticolo = " & IdArticolo.ToString
            Dim ors As IRecordSet = Connection.ExecuteQuery(sSql)
            While Not ors.EOF
                If ors.Fields("tipo_movimento").Value.ToString = "E" Then
                    TipoCausaleEnt = New clsTipoCausale(ors.Fields("idtipo_causale").Value, Connection)
                End If
                If ors.Fields("tipo_movimento").Value.ToString = "U" Then
                    TipoCausaleUsc = New clsTipoCausale(ors.Fields("idtipo_causale").Value, Connection)
                End If
                ors.MoveNext()
            End While
            ors.Close()
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

#End Region

#Region " Filiali "

    ''' <summary>
    ''' LoadFiliali and SaveFiliali work on this collection directly and never create it. It must be
    ''' assigned before LoadFiliali runs, otherwise the Clear call there throws and the load returns
    ''' False.
    ''' </summary>
    Public Property FilialiArticolo() As Collection
        Get
            Return oFilialiArticolo
        End Get
        Set(ByVal Value As Collection)
            oFilialiArticolo = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds FilialiArticolo with one clsAnagrafica per linked registry row, each built with the
    ''' article's Connection. It needs an open Connection, otherwise it returns False and changes
    ''' nothing. Items are added without a key, so repeated links give repeated entries.
    ''' </summary>
    Public Function LoadFiliali() As Boolean
        Dim lOk As Boolean = False
        If Connection IsNot Nothing AndAlso Connection.State = ConnectionState.Open Then
            Try
                lOk = True
                Dim sSql As String = ""
                Dim ors As IRecordSet = Nothing

                sSql = " select"
                sSql = sSql & " a.idanagrafica"

                sSql = sSql & " from"
                sSql = sSql & " anagrafica a, categoria_anagrafica ca, articoli_filiali af"

                sSql = sSql & " where"
                sSql = sSql & " af.idarticolo = " & IdArticolo.ToString
                sSql = sSql & " and"
                sSql = sSql & " af.idanagrafica = a.idanagrafica"
                sSql = sSql & " and"
                ' Only registry rows whose category has tipo_anagrafica 'AZ' are loaded; links
                ' stored for other kinds are skipped.
                sSql = sSql & " ca.tipo_anagrafica = 'AZ'"
                sSql = sSql & " and"
                sSql = sSql & " a.idcategoria = ca.idcategoria"

                ors = Connection.ExecuteQuery(sSql)
                FilialiArticolo.Clear()
                Dim oFiliale As clsAnagrafica
                If Not ors.EOF Then
                    While Not ors.EOF
                        oFiliale = New clsAnagrafica(ors.Fields("idanagrafica").Value, Connection)
                        FilialiArticolo.Add(oFiliale)
                        ors.MoveNext()
                    End While
                End If
                ors.Close()
            Catch ex As Exception
                lOk = False
            End Try
        End If
        Return lOk
    End Function

    ''' <summary>
    ''' Rewrites the article's rows in articoli_filiali from FilialiArticolo in one transaction, on
    ''' ExternalConnection when given, otherwise on oCon. Every link is inserted with enabled 0,
    ''' idprezzo 0, inizio_validita set to the database's current time and a null fine_validita, so
    ''' each save resets those columns for all links. It returns False when neither connection
    ''' exists or on error, after rolling back.
    ''' </summary>
    Public Function SaveFiliali(Optional ByVal ExternalConnection As IConnection = Nothing) As Boolean
        Dim lOk As Boolean = False
        Try
            Dim sSql As String = ""

            If ExternalConnection IsNot Nothing Then
                Try
                    ExternalConnection.BeginTransaction()

                    sSql = "delete from articoli_filiali where idarticolo = " & IdArticolo.ToString
                    ExternalConnection.ExecuteNonQuery(sSql, False)

                    ' Items must be clsAnagrafica; any other object throws a cast error and rolls
                    ' the transaction back.
                    For Each oItem As clsAnagrafica In FilialiArticolo

                        sSql = "insert into articoli_filiali"
                        sSql = sSql & " ("
                        sSql = sSql & " idanagrafica,"
                        sSql = sSql & " idarticolo,"
                        sSql = sSql & " enabled,"
                        sSql = sSql & " idprezzo,"
                        sSql = sSql & " inizio_validita,"
                        sSql = sSql & " fine_validita"
                        sSql = sSql & " )"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & oItem.IdAnagrafica.ToString & ","
                        sSql = sSql & " " & IdArticolo.ToString & ","
                        sSql = sSql & " 0, 0, sysdate, null"
                        sSql = sSql & " )"

                        ExternalConnection.ExecuteNonQuery(sSql, False)

                    Next oItem

                    ExternalConnection.EndTransaction()
                    lOk = True

                Catch ex As Exception
                    ExternalConnection.RollBack()
                End Try

            ElseIf oCon IsNot Nothing Then
                Try
                    oCon.BeginTransaction()

                    sSql = "delete from articoli_filiali where idarticolo = " & IdArticolo.ToString
                    oCon.ExecuteNonQuery(sSql, False)

                    For Each oItem As clsAnagrafica In FilialiArticolo

                        sSql = "insert into articoli_filiali"
                        sSql = sSql & " ("
                        sSql = sSql & " idanagrafica,"
                        sSql = sSql & " idarticolo,"
                        sSql = sSql & " enabled,"
                        sSql = sSql & " idprezzo,"
                        sSql = sSql & " inizio_validita,"
                        sSql = sSql & " fine_validita"
                        sSql = sSql & " )"
                        sSql = sSql & " values"
                        sSql = sSql & " ("
                        sSql = sSql & " " & oItem.IdAnagrafica.ToString & ","
                        sSql = sSql & " " & IdArticolo.ToString & ","
                        sSql = sSql & " 0, 0, sysdate, null"
                        sSql = sSql & " )"

                        oCon.ExecuteNonQuery(sSql, False)

                    Next oItem

                    oCon.EndTransaction()
                    lOk = True

                Catch ex As Exception
                    oCon.RollBack()
                End Try

                ' As in SaveVarianti, a COMMIT is sent on oCon after the transaction block
                ' whatever its outcome.
                oCon.ExecuteNonQuery("COMMIT", False)
            Else
                lOk = False
            End If
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

#End Region

    ''' <summary>
    ''' For each entry in Proprieta, replaces the single proprieta_articoli row for this article and
    ''' property with the current value, then adds that value to the PROPRIETA_ARTICOLI_VALORI
    ''' catalog if it is new. Every statement runs directly on oCon with no transaction opened here.
    ''' An error in the delete or insert stops the loop and returns False, and properties already
    ''' handled stay written. A null or empty Proprieta returns True.
    ''' </summary>
    Public Function SaveProprieta() As Boolean
        Dim Salvataggio As Boolean = True
        Try

            If Proprieta IsNot Nothing Then
                For Each Item As DictionaryEntry In Proprieta
                    ' Every dictionary value must be a clsProprietaBase, otherwise DirectCast
                    ' throws and the save returns False.
                    Dim oProprietaValore As clsProprietaBase = DirectCast(Item.Value, clsProprietaBase)
                    Dim sSql As String = ""
                    Dim Parametri As clsParameters
                    Parametri = New clsParameters
                    Parametri.Add(":pIDARTICOLO", IdArticolo)
                    Parametri.Add(":pIDPROPRIETA", oProprietaValore.NomeProprieta.IdProprieta)
                    sSql = "delete from proprieta_articoli where idarticolo = :pIDARTICOLO and IDPROPRIETA = :pIDPROPRIETA"
                    oCon.ExecuteNonQuery(sSql, Parametri, False)

                    Parametri = New clsParameters
                    Parametri.Add(":pIDARTICOLO", IdArticolo)
                    Parametri.Add(":pIDPROPRIETA", oProprietaValore.NomeProprieta.IdProprieta)
                    ' The value is stored as text via ToString, so a null Value throws and ends
                    ' the save with False.
                    Parametri.Add(":pVALORE", oProprietaValore.Value.ToString)
                    sSql = "insert into proprieta_articoli (IDARTICOLO, IDPROPRIETA, VALORE) values (:pIDARTICOLO, :pIDPROPRIETA, :pVALORE)"

                    oCon.ExecuteNonQuery(sSql, Parametri, False)

                    Try
                        ' MINUS keeps only the pairs for this property that the catalog does not
                        ' yet contain, and each surviving pair gets the next SEQ_IDVALORE id.
                        ' Example: the article's value "Rosso" with a catalog holding only "Blu"
                        ' inserts one row for "Rosso"; if "Rosso" is already listed, nothing is
                        ' inserted. Errors in this step are swallowed, so catalog upkeep never
                        ' fails the save.
                        sSql = "INSERT INTO PROPRIETA_ARTICOLI_VALORI "
                        sSql += " (IDPROPRIETA, VALORE, IDVALORE) "
                        sSql += " SELECT "
                        sSql += " IDPROPRIETA, "
                        sSql += " VALORE, "
                        sSql += " SEQ_IDVALORE.NEXTVAL AS IDVALORE "
                        sSql += " FROM "
                        sSql += " ("
                        sSql += " SELECT DISTINCT IDPROPRIETA, VALORE FROM PROPRIETA_ARTICOLI WHERE VALORE IS NOT NULL AND IDPROPRIETA = :pIDPROPRIETA AND IDARTICOLO = :pIDARTICOLO"
                        sSql += " MINUS"
                        sSql += " SELECT DISTINCT IDPROPRIETA, VALORE FROM PROPRIETA_ARTICOLI_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = :pIDPROPRIETA"
                        sSql += " )"
                        Parametri = New clsParameters
                        Parametri.Add(":pIDARTICOLO", IdArticolo)
                        Parametri.Add(":pIDPROPRIETA", oProprietaValore.NomeProprieta.IdProprieta)
                        Dim NumeroNuoviValoriProprieta As String = oCon.ExecuteNonQuery(sSql, Parametri, False).ToString


                    Catch ex As Exception

                    End Try

                Next
            End If
        Catch ex As Exception
            Salvataggio = False
        End Try
        Return Salvataggio

    End Function

    ''' <summary>
    ''' Falls back to the category's print id when the article has none. Example: nIdPrint 0 with a
    ''' category print id of 7 reads as 7, while nIdPrint 3 reads as 3. The setter writes only the
    ''' article's own value.
    ''' </summary>
    Public Property IdPrint() As Long
        Get
            Dim nId As Long = nIdPrint
            If nId = 0 AndAlso Categoria IsNot Nothing Then
                nId = Categoria.IdPrint
            End If
            Return nId
        End Get
        Set(ByVal value As Long)
            nIdPrint = value
        End Set
    End Property

    ''' <summary>
    ''' The article's own print id without the category fallback; it is 0 when none is set.
    ''' </summary>
    Public ReadOnly Property IdPrintArticolo() As Long
        Get
            Return nIdPrint
        End Get
    End Property

    Public Property FlagBilancia() As Boolean
        Get
            Return lFlagBilancia
        End Get
        Set(ByVal Value As Boolean)
            lFlagBilancia = Value
        End Set
    End Property

    Public Property ValoreBollato() As Boolean
        Get
            Return lValoreBollato
        End Get
        Set(ByVal Value As Boolean)
            lValoreBollato = Value
        End Set
    End Property

    Public Property EmettereCouponInScontrino() As Boolean
        Get
            Return lEmettereCouponInScontrino
        End Get
        Set(ByVal Value As Boolean)
            lEmettereCouponInScontrino = Value
        End Set
    End Property

    Public Property PercCouponInScontrino() As Decimal
        Get
            Return nPercCouponInScontrino
        End Get
        Set(ByVal value As Decimal)
            nPercCouponInScontrino = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so callers must convert what they read; nothing checks the value stored.
    ''' </summary>
    Public Property ValCouponInScontrino() As Object
        Get
            Return nValCouponInScontrino
        End Get
        Set(ByVal value As Object)
            nValCouponInScontrino = value
        End Set
    End Property

    Public Property ViewDibaInVendita() As Boolean
        Get
            Return lViewDibaInVendita
        End Get
        Set(ByVal Value As Boolean)
            lViewDibaInVendita = Value
        End Set
    End Property

    Public Property ModProponiMenu() As Long
        Get
            Return nModProponiMenu
        End Get
        Set(ByVal value As Long)
            nModProponiMenu = value
        End Set
    End Property

    Public Property ProtezioneLogin() As Boolean
        Get
            Return lProtezioneLogin
        End Get
        Set(ByVal Value As Boolean)
            lProtezioneLogin = Value
        End Set
    End Property

    Public Property EntrataAutomaticaGiacenzaNegativa() As Boolean
        Get
            Return lEntrataAutomaticaGiacenzaNegativa
        End Get
        Set(ByVal Value As Boolean)
            lEntrataAutomaticaGiacenzaNegativa = Value
        End Set
    End Property

    Public Property ArrotondamentoCent() As Long
        Get
            Return nArrotondamentoCent
        End Get
        Set(ByVal value As Long)
            nArrotondamentoCent = value
        End Set
    End Property

    Public Property QtaConfezione() As Decimal
        Get
            Return nQtaConfezione
        End Get
        Set(ByVal value As Decimal)
            nQtaConfezione = value
        End Set
    End Property

    Public Property CodiciSconto() As SortedList
        Get
            Return oCodiciSconto
        End Get
        Set(ByVal Value As SortedList)
            oCodiciSconto = Value
        End Set
    End Property

    Public Property ArticoloMacro() As Boolean
        Get
            Return lArticoloMacro
        End Get
        Set(ByVal Value As Boolean)
            lArticoloMacro = Value
        End Set
    End Property

    Public Property IdArticoloMacroParent() As Long
        Get
            Return nIdArticoloMacroParent
        End Get
        Set(ByVal value As Long)
            nIdArticoloMacroParent = value
        End Set
    End Property

    Public Property FunzioniArticolo() As ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsFunzioniArticoloLink
        Get
            Return oFunzioniArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsFunzioniArticoloLink)
            oFunzioniArticolo = value
        End Set
    End Property
    ''' <summary>
    ''' Questa proprietà conterrà l'elenco dei modelli di scontrino cortesia che l'articolo è autorizzato a stampare
    ''' la motivazione principale però sta nelle entità in cascata quando si deve stampare uno scontrino in una sede ma magari ci sono più configurazioni (es: Colori).
    ''' </summary>
    ''' <value>List(Of clsModelloScontrinoCortesia)</value>
    ''' <returns>List(Of clsModelloScontrinoCortesia)</returns>
    Public Property ListaModScontriniCortesia() As List(Of FunzioniArticoli.clsModelloScontrinoCortesia)
        Get
            Return oListaModScontriniCortesia
        End Get
        Set(ByVal value As List(Of FunzioniArticoli.clsModelloScontrinoCortesia))
            oListaModScontriniCortesia = value
        End Set
    End Property

#Region "Parametrizzazioni Centralizzate"
    '---------------------------------------------------------------------------------------------------------------------------------
    'PARAMETRIZZAZIONE REPLICA IN FILIALI
    '---------------------------------------------------------------------------------------------------------------------------------
#Region "Scarico Immediato"
    ''' <summary>
    ''' Questa proprietà dice, da listino, se uno scarico automatico va effettuato al passaggio dell'articolo o alla selezione della quantità voluta
    ''' N.B si fa rifermento allo scarico automatico magazzino acquisto a costo medio
    ''' </summary>
    ''' <value>Scarico immediato al passaggio dell'articolo?</value>
    ''' <returns>lScaricoImmediato</returns>
    Public Property ScaricoImmediato() As Boolean
        Get
            Return lScaricoImmediato
        End Get
        Set(ByVal Value As Boolean)
            lScaricoImmediato = Value
        End Set
    End Property
#End Region

#Region "Quantità di Scorta Minima, massima e tempo di riordino "
    ''' <summary>
    ''' Riporta la quantità di scorta minima da replicare
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Decimal</returns>
    ''' <remarks>E di valore solo se l'articolo ha magazzino gestito</remarks>
    Public Property QtaScortaMinima() As Decimal
        Get
            Return nQtaScortaMinima
        End Get
        Set(ByVal value As Decimal)
            nQtaScortaMinima = value
        End Set
    End Property
    ''' <summary>
    ''' Riporta la quantità di scorta massima da replicare
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Decimal</returns>
    ''' <remarks>E di valore solo se l'articolo ha magazzino gestito</remarks>
    Public Property QtaScortaMassima() As Decimal
        Get
            Return nQtaScortaMassima
        End Get
        Set(ByVal value As Decimal)
            nQtaScortaMassima = value
        End Set
    End Property
    ''' <summary>
    ''' Riporta il tempo di riordino da replicare
    ''' Il tempo di riordino cerca di rappresentare il lasso di tempo espresso in giorni, mesi, settimane, intercorrente tra una spedizione e l'altra.
    ''' </summary>
    ''' <value>TimeSpan</value>
    ''' <returns>TimeSpan</returns>
    Public Property TempoRiordino() As TimeSpan
        Get
            Return oTempoRiordino
        End Get
        Set(ByVal value As TimeSpan)
            oTempoRiordino = value
        End Set
    End Property
    ''' <summary>
    ''' Consente di impostare il tempo di riordino a livello di intervallo dato da una data e dall'origine che viene tenuta a 01/01/2000 00:00:00.000
    ''' Necessario in quanto la creazione di un timespan in virtu del lavoro di somma/sottrazione delle date va minimo dalle 24 ore ai 30 giorni
    ''' </summary>
    ''' <param name="dDateTimeRiordino">Interno della data secondo la quale si rinnecessita la spedizione</param>
    Public Sub SetTempoRiordinoFromDate(dDateTimeRiordino As DateTime)
        ' Stores the span from midnight of 1 January 2000 to the given date. Example: 15 January
        ' 2000 12:00 gives 14 days 12 hours; a date before the origin gives a negative span.
        Dim dOrigineIntervallo As New DateTime(2000, 1, 1)
        Me.TempoRiordino = (dDateTimeRiordino - dOrigineIntervallo)
    End Sub
    ''' <summary>
    ''' Consente di leggere il valore del tempo di riordino da timespan per aggiungerlo all'origine
    ''' Necessaria in quanto la rilettura di un timespan copre un lasso temporale, ma non lega a livello temporale una fine a partire dal tempo con data minima
    ''' </summary>
    ''' <value>Uno DateTime che contiene la data che rappresenta la necessita di spedizione concreta</value>
    ''' <returns>DateTime</returns>
    ''' <remarks>La data partirà sempre dal 01/01/2000 00:00:00 come zero e sommerà secondi, minuti, ore e giorni</remarks>
    Public ReadOnly Property GetTempoRiordinoToDate As DateTime
        Get
            ' Rebuilds a date by adding the span's seconds, minutes, hours and days components to
            ' the same origin; milliseconds are dropped. Example: a span of 14 days 12 hours gives
            ' 15 January 2000 12:00, matching SetTempoRiordinoFromDate to the second. A negative
            ' span has negative components, so the result falls before the origin.
            Dim dOrigineIntervallo As New DateTime(2000, 1, 1)
            dOrigineIntervallo = dOrigineIntervallo.AddSeconds(oTempoRiordino.Seconds)
            dOrigineIntervallo = dOrigineIntervallo.AddMinutes(oTempoRiordino.Minutes)
            dOrigineIntervallo = dOrigineIntervallo.AddHours(oTempoRiordino.Hours)
            dOrigineIntervallo = dOrigineIntervallo.AddDays(oTempoRiordino.Days)
            Return dOrigineIntervallo
        End Get
    End Property

#End Region

#Region "Fornitore Predefinito"
    ''' <summary>
    ''' Riporta il fornitore di default da replicare
    ''' </summary>
    ''' <value>Long</value>
    ''' <returns>Long</returns>
    ''' <remarks>Non è un fornitore come quantita e prezzo, non ci sono grafie o map code particolari collegate a questa classe</remarks>
    Public Property IdFornitoreDefault() As Long
        Get
            Return nIdFornitoreDefault
        End Get
        Set(ByVal value As Long)
            nIdFornitoreDefault = value
        End Set
    End Property
#End Region

#End Region

End Class

End Namespace
