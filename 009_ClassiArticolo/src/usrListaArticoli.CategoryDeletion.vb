' Deletes an article category from the article list control, taking a different path depending on
' whether the category has subcategories and which categories in its subtree have articles.
' DeleteCategoria first builds the subtree with GetTreeCategoria and the part of it that has
' articles with GetTreeCategorieLinkedToArticolo. It then asks the user through message boxes and
' option menus. Where another category is needed, it uses GetNewIdcategoria to pick one outside
' the subtree, and then runs SQL updates or deletes on the shared Connection. The remaining
' handlers drive the article menu: opening it, remembering the article to edit or copy, switching
' between the Normal, OnlyHide and All view modes and reloading, and raising the supplier event.
Imports Priradex.Data
Imports Priradex.Xml
Imports Priradex.Data.sqlserver
Imports Priradex.Data.postgres

Imports ClassiInterfaccia.clsFiles
Imports ClassiInterfaccia

Imports ClassiArticolo.ClassiArticoli

Imports System.ComponentModel


Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region " Property e variabili private "
    'Dichiarazione variabili private


#End Region

#Region " Eventi "

#End Region

#Region " Function private "

    ''' <summary>
    ''' Returns True only after the user confirmed and the chosen delete, row-state update or
    ''' article move ran without error; a refusal, a cancel or a failure leaves it False. Three
    ''' flags choose the case: no subcategories; subcategories with at least one of them linked to
    ''' articles; subcategories with nothing in the tree linked; or subcategories unlinked while the
    ''' category itself is linked.
    ''' </summary>
    Private Function DeleteCategoria(ByVal IdCategoria As Long) As Boolean

        Dim lReturnValue As Boolean = False

        Dim IdCategoriaSostitutiva As Long = 0
        Dim CollCategorieSostitutive As New Collection

        ' Filled only in the branch without subcategories, by looking up the category's own key in
        ' the linked collection.
        Dim CategoriaArticoloLinked As clsCategoriaNumArticoliLinked = Nothing


        ' Both collections are keyed by the category id as a string. The tree holds Long ids,
        ' starting with IdCategoria itself. The linked one holds clsCategoriaNumArticoliLinked
        ' entries, and only for tree members with NumeroArticoli above 0.
        ' GetTreeCategorieLinkedToArticolo walks the tree again on its own.
        Dim CollCategorieTree As Collection = GetTreeCategoria(IdCategoria)
        Dim CollCategorieTreeLinkeed As Collection = GetTreeCategorieLinkedToArticolo(IdCategoria)

        ' The tree starts with the category itself, so a count above 1 means it has at least one
        ' descendant.
        Dim lCategoriaHaveSubCats As Boolean = CollCategorieTree.Count > 1
        ' True when the category being deleted has articles of its own, regardless of its
        ' descendants.
        Dim lCategoriaTreeLinked As Boolean = CollCategorieTreeLinkeed.Contains(IdCategoria.ToString)
        Dim lArtcoliAssociatiSubCategorie = False

        Dim CollMSgOption As New Collection

        Dim sChoice As String = ""

        Dim sqlString = ""


        Dim OldCat As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo

        OldCat = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoria, Connection)

        Dim NweCategoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo = Nothing

        'Ricerca di articoli nelle sottocategorie da cancellare.
        If CollCategorieTreeLinkeed.Count > 0 Then
            ' Example deleting category 5: linked keys {"5"} give False, {"9"} give True because
            ' the one linked category is a descendant, and {"5","9"} give True because with two
            ' entries at least one is not the category itself. An empty collection leaves the flag
            ' False.
            If CollCategorieTreeLinkeed.Count > 1 Then
                lArtcoliAssociatiSubCategorie = True
            Else
                If CollCategorieTreeLinkeed.Contains(IdCategoria.ToString) Then
                    lArtcoliAssociatiSubCategorie = False
                Else
                    lArtcoliAssociatiSubCategorie = True
                End If
            End If
        End If

        'La categoria non ha sotto categorie:
        If Not lCategoriaHaveSubCats Then

            'La categoria non ha articoli associati.
            If Not lCategoriaTreeLinked Then
                ' Only reached for a category with no subcategories and no linked articles. A Yes
                ' sets the return value before the delete runs, and the catch resets it to False
                ' if the delete fails.
                lReturnValue = BoxMsgBox.Message(False, clsCulturMessages.Translate("Eliminare la categoria") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("(non esistono articoli con questa categoria) ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                If lReturnValue = True Then
                    Try
                        sqlString = "delete from categoria_articoli where idcategoria = " & IdCategoria.ToString

                        ' The outcome is closed by sending commit or rollback as plain statements
                        ' through ExecuteNonQuery, not with the BeginTransaction, EndTransaction
                        ' and RollBack calls used by the subcategory move further down.
                        Connection.ExecuteNonQuery(sqlString, False)
                        Connection.ExecuteNonQuery("commit", False)

                        BoxMsgBox.Message("Categoria eliminata correttamente.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                    Catch ex As Exception
                        Connection.ExecuteNonQuery("rollback", False)

                        lReturnValue = False

                        BoxMsgBox.Message(False, clsCulturMessages.Translate("Errore durante la cancellazione della categoria") + vbCrLf + ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, System.Drawing.ContentAlignment.MiddleCenter)

                    End Try
                End If
            Else 'La categoria è associata a degli articoli.

                'Si recuperano le informazioni della categoria associata ad articoli
                'e si controlla il numero.
                CategoriaArticoloLinked = CollCategorieTreeLinkeed(IdCategoria.ToString)

                ' When none of the linked articles is counted in NumeroArticoliEnable, the
                ' category row is kept and only its idstato_riga is set to 1 after confirmation.
                ' Otherwise the user must first choose a category to move the articles to.
                If CategoriaArticoloLinked IsNot Nothing AndAlso _
                    CategoriaArticoloLinked.NumeroArticoli > 0 Then

                    'La categoria non ha articoli abilitati associati
                    'posso eliminarla senza alcun apprinta menti successivi.
                    If CategoriaArticoloLinked.NumeroArticoliEnable = 0 Then
                        lReturnValue = BoxMsgBox.Message(False, clsCulturMessages.Translate("Eliminare la categoria") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("(non esistono articoli con questa categoria) ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                        If lReturnValue = True Then
                            'Procdiamo con la cancellazione:
                            sqlString = "update categoria_articoli set idstato_riga = 1 where idcategoria = " & CategoriaArticoloLinked.IdCategoria.ToString
                            ' Unlike the hard delete above, no Try surrounds this update and its
                            ' commit, so a database exception leaves DeleteCategoria and reaches
                            ' the caller.
                            Connection.ExecuteNonQuery(sqlString, False)
                            Connection.ExecuteNonQuery("commit", False)
                        End If
                    Else
                        'La categoria è associata a degli articoli.
                        If BoxMsgBox.Message(False, clsCulturMessages.Translate("La categoria") + " " + vbCrLf + OldCat.Descr + vbCrLf + clsCulturMessages.Translate("è abbinata a") + " " & IIf(CategoriaArticoloLinked.NumeroArticoli = 1, clsCulturMessages.Translate("un articolo"), CategoriaArticoloLinked.NumeroArticoli.ToString + " " + clsCulturMessages.Translate("articoli") + ".") & vbCrLf & clsCulturMessages.Translate("Procedere selezionando una categoria sostitutiva ?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            'Recupero la categoria sostitutiva degli articoli associata che non deve esssere un
                            'sottoamo della categoria da cancellare:
                            CollCategorieSostitutive.Clear()
                            ' The exclusion set is the whole subtree, which here is only the
                            ' category itself. It is handed to the selector so the articles cannot
                            ' be moved into the category being removed.
                            For Each IdCategoriaTree As Long In CollCategorieTree
                                CollCategorieSostitutive.Add(IdCategoriaTree, IdCategoriaTree.ToString)
                            Next

                            ' Root is not selectable here. A result of -1 means the dialog was
                            ' cancelled or failed, which the > 0 test below treats as "do
                            ' nothing".
                            IdCategoriaSostitutiva = GetNewIdcategoria(CollCategorieSostitutive, False)

                            ' The returned id is checked against the exclusion set again after the
                            ' dialog; -1 or an excluded id leads to no change and a False result.
                            If IdCategoriaSostitutiva > 0 And Not CollCategorieSostitutive.Contains(IdCategoriaSostitutiva.ToString) Then
                                NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, Connection)

                                If BoxMsgBox.Message("Spostare gli articoli dalla categoria " & vbCrLf & OldCat.Descr & vbCrLf & " alla categoria " & vbCrLf & NweCategoria.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                    ' The wait cursor is cleared after the Try, so it returns both
                                    ' on success and after a handled error.
                                    UseWaitCursor = True

                                    Try
                                        sqlString = "update articoli set idcategoria = " & IdCategoriaSostitutiva.ToString
                                        sqlString &= " where idcategoria = " & IdCategoria.ToString

                                        ' The value returned by ExecuteNonQuery is compared with
                                        ' the article count loaded for the category. For example,
                                        ' with NumeroArticoli 12, a statement touching 12 rows is
                                        ' committed, while 11 or 13 rows are rolled back and the
                                        ' method returns False.
                                        If CategoriaArticoloLinked.NumeroArticoli = Connection.ExecuteNonQuery(sqlString, False) Then
                                            Connection.ExecuteNonQuery("commit", False)
                                            BoxMsgBox.Message("Spostamento degli articoli alla categoria selezionata terminata con successo", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)

                                            lReturnValue = True
                                        Else
                                            Connection.ExecuteNonQuery("rollback", False)
                                            lReturnValue = False
                                            BoxMsgBox.Message("Errore nello spostamento degli articoli alla categoria selexionata.", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                                        End If
                                    Catch ex As Exception
                                        Connection.ExecuteNonQuery("rollback", False)
                                        lReturnValue = False
                                        BoxMsgBox.Message("Errore nello spostamento degli articoli alla categoria selexionata." + vbCrLf & ex.ToString, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                                    End Try

                                    UseWaitCursor = False

                                End If
                            End If
                        End If

                    End If

                End If

            End If

            'La categoria ha delle sotto categorie con articoli associati:
        ElseIf lArtcoliAssociatiSubCategorie Then

            'La categoria non ha articoli associati mentre le sotto categorie si.
            If Not lCategoriaTreeLinked Then

                'Possibilta di spostare le sotto categorie:

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                      clsCulturMessages.Translate("Spostare le sottocategorie ad un altro livello"), _
                                                      "MOVE_CATEGORIE"))

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                     clsCulturMessages.Translate("Eliminare le sottocategorie " & vbCrLf & "dopo aver indicato le categorie sostitutive per gli articoli interessati"), _
                                                                     "DELETE_CATEGORIE"))

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                                           clsCulturMessages.Translate("Annulla l'operazione"), _
                                                                                           "ANNULLA"))

                ' The Select Case below matches sChoice against the keys given to the three
                ' entries. Any other value falls through every Case and leaves the return value
                ' False.
                sChoice = BoxMsgBox.MessageMenuFreeResult(False, _
                                                            clsCulturMessages.Translate("Eliminazione di") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("e Sottocategorie"), _
                                                            clsCulturMessages.Translate("La categoria") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("da eliminare non è stata assegnata ad alcun articolo") & vbCrLf & _
                                                            clsCulturMessages.Translate("Mentre alcune sottocategorie hanno articoli associati.") & vbCrLf & _
                                                            clsCulturMessages.Translate("Scegliere cosa fare con le sottocategorie:"), _
                                                            CollMSgOption)

                Select Case sChoice

                    'Caso di spostamento delle sottocategorie ad altro livello
                    'e cancellazione della categoria da eliminare.
                    Case "MOVE_CATEGORIE"

                        'Recupero la categoria sostitutiva degli articoli associata che non deve esssere un
                        'sottoamo della categoria da cancellare:
                        CollCategorieSostitutive.Clear()
                        ' Excluding the whole subtree keeps the subcategories from being
                        ' re-parented under one of themselves or under the category about to be
                        ' deleted, which would form a loop in the parent links.
                        For Each IdCategoriaTree As Long In CollCategorieTree
                            CollCategorieSostitutive.Add(IdCategoriaTree, IdCategoriaTree.ToString)
                        Next

                        ' Root is selectable here, and 0 stands for "no parent category", which
                        ' moves the subcategories to the top level. GetNewIdcategoria returns -1
                        ' on cancel or error, which the >= 0 test below refuses.
                        IdCategoriaSostitutiva = GetNewIdcategoria(CollCategorieSostitutive, True)

                        ' Here 0 passes the test and means the top level, while -1 fails it.
                        If IdCategoriaSostitutiva >= 0 And Not CollCategorieSostitutive.Contains(IdCategoriaSostitutiva.ToString) Then

                            If IdCategoriaSostitutiva = 0 Then
                                ' Id 0 has no row to load, so the object is built in memory with a
                                ' translated label, used only for the confirmation text.
                                NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, clsCulturMessages.Translate("Nessuna categoria superiore"))
                            Else
                                NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, Connection)
                            End If

                            If BoxMsgBox.Message(False, clsCulturMessages.Translate("Spostare le sottocategorie alla categoria") & vbCrLf & NweCategoria.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                UseWaitCursor = True

                                'Inizializzazione e avvio della transazione di spostamento delle 
                                'sottocategorie.
                                Connection.BeginTransaction()

                                Try

                                    ' Only direct children of the deleted category get a new
                                    ' parent; deeper descendants keep their own parent ids, so
                                    ' each child moves together with its whole subtree. Example:
                                    ' deleting 5, which has child 7 and grandchild 8, and choosing
                                    ' 2 sets 7's parent to 2 while 8 stays under 7.
                                    sqlString = "update categoria_articoli "
                                    sqlString &= " set idcategoria_padre = " & IdCategoriaSostitutiva.ToString
                                    sqlString &= " where "
                                    sqlString &= " idcategoria_padre = " & IdCategoria.ToString

                                    Connection.ExecuteNonQuery(sqlString, False)

                                    ' CheckLivelloCategoria runs after the update and before the
                                    ' commit. A False result rolls the move back, and the message
                                    ' shows the maximum returned by GetMaxLivelloCategoria.
                                    lReturnValue = CheckLivelloCategoria(Connection, IdCategoria)

                                    If Not lReturnValue Then
                                        Connection.RollBack()
                                        UseWaitCursor = False
                                        BoxMsgBox.MessageExclamation(String.Format("Attenzione superato il livello massimo di {0} delle categorie articoli.", GetMaxLivelloCategoria().ToString), MsgBoxStyle.OkOnly, System.Drawing.ContentAlignment.MiddleCenter)
                                    End If

                                    'Cancellazione della categoria da eliminare:
                                    ' The move stays uncommitted until the delete succeeds, so the
                                    ' rollback in the catch block undoes both.
                                    If lReturnValue Then
                                        ' Skipped when the depth check failed, since RollBack has
                                        ' already run and lReturnValue is False at that point.
                                        sqlString = "delete from categoria_articoli" & _
                                                   " where idcategoria =  " & IdCategoria.ToString

                                        Connection.ExecuteNonQuery(sqlString, False)
                                        Connection.EndTransaction()

                                        lReturnValue = True
                                        UseWaitCursor = False
                                        BoxMsgBox.Message("Spostamento sottocategorie e cancellazione categoria terminato con successo.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                                    End If
                                Catch ex As Exception
                                    ' Any exception from the update, the depth check or the delete
                                    ' lands here, and the method returns False.
                                    BoxMsgBox.Message("Errore durante lo spostamento delle sottocategorie." & vbCrLf & ex.ToString, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                                    Connection.RollBack()
                                    lReturnValue = False
                                End Try


                                ' Covers the catch path, which does not clear the wait cursor
                                ' itself.
                                UseWaitCursor = False
                            End If
                        End If


                        'Caso di eliminzione della categoria e delle sotto categorie.
                    Case "DELETE_CATEGORIE"

                    Case "ANNULLA"
                        lReturnValue = False

                End Select

            Else

                'La categoria da eliminare e alcune sue sottocategorie sono associate ad articoli.

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                     clsCulturMessages.Translate("Spostare le sottocategorie ad un altro livello"), _
                                                                     "MOVE_CATEGORIE"))

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                     clsCulturMessages.Translate("Eliminare le sottocategorie " & vbCrLf & "dopo aver indicato le categorie sostitutive per gli articoli interessati"), _
                                                                     "DELETE_CATEGORIE"))

                CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                                           clsCulturMessages.Translate("Annulla l'operazione"), _
                                                                                           "ANNULLA"))


                ' This menu is shown when both the category and some of its descendants have
                ' articles.
                sChoice = BoxMsgBox.MessageMenuFreeResult(False, _
                                                            clsCulturMessages.Translate("Eliminazione di") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("e Sottocategorie"), _
                                                            clsCulturMessages.Translate("La categoria da eliminare e alcune sue sottocategorie" & vbCrLf & _
                                                                                        "sono state assegnate ad alcuni articoli.") & vbCrLf & _
                                                            clsCulturMessages.Translate("E' necessario per la categoria") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("indicare una categoria sostitutiva per gli articoli interessati.") & vbCrLf & _
                                                            clsCulturMessages.Translate("Mentre per le sottocategorie è possibile:"), _
                                                            CollMSgOption)


                Select Case sChoice

                    Case "MOVE_CATEGORIE"

                        'Recupero la categoria sostitutiva degli articoli associata che non deve esssere un
                        'sottoamo della categoria da cancellare:
                        CollCategorieSostitutive.Clear()
                        For Each IdCategoriaTree As Long In CollCategorieTree
                            CollCategorieSostitutive.Add(IdCategoriaTree, IdCategoriaTree.ToString)
                        Next

                        ' With CanSelectRoot False the top level is not offered here. The >= 0
                        ' test below would still route an id of 0 to the in-memory label.
                        IdCategoriaSostitutiva = GetNewIdcategoria(CollCategorieSostitutive, False)

                        If IdCategoriaSostitutiva >= 0 And Not CollCategorieSostitutive.Contains(IdCategoriaSostitutiva.ToString) Then

                            If IdCategoriaSostitutiva = 0 Then
                                ' As in the branch above, 0 gets an in-memory object with a fixed
                                ' label instead of a database load.
                                NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(0, "Categorie dirette senza categoria superiore")
                            Else
                                NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, Connection)
                            End If

                            If BoxMsgBox.Message("Spostare le sottocategorie alla categoria" & vbCrLf & NweCategoria.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            End If
                        End If

                    Case "DELETE_CATEGORIE"

                    Case "ANNULLA"
                        lReturnValue = False

                End Select
            End If

            'La categoria che si vuole eliminare e le sue sottocategorie non sono associate ad articoli:
        ElseIf Not lCategoriaTreeLinked Then

            'Possibilta di spostare le sotto categorie:

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                  clsCulturMessages.Translate("Spostare le sottocategorie ad un altro livello"), _
                                                  "MOVE_CATEGORIE"))

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                 clsCulturMessages.Translate("Eliminare le sottocategorie"), _
                                                                 "DELETE_CATEGORIE"))

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                                       clsCulturMessages.Translate("Annulla l'operazione"), _
                                                                                       "ANNULLA"))

            ' Reached when the category has subcategories and nothing in its tree has articles.
            sChoice = BoxMsgBox.MessageMenuFreeResult(False, _
                                                        clsCulturMessages.Translate("Sottocategorie della categoria da eliminare"), _
                                                        clsCulturMessages.Translate("La categoria da eliminare e le sue sottocategorie non sono associate ad alcun articolo." & vbCrLf & _
                                                                                    "Scegliere cosa fare con le sottocategorie:"), _
                                                        CollMSgOption)


            Select Case sChoice
                Case "MOVE_CATEGORIE"

                    'Recupero la categoria sostitutiva degli articoli associata che non deve esssere un
                    'sottoamo della categoria da cancellare:
                    CollCategorieSostitutive.Clear()
                    For Each IdCategoriaTree As Long In CollCategorieTree
                        CollCategorieSostitutive.Add(IdCategoriaTree, IdCategoriaTree.ToString)
                    Next

                    IdCategoriaSostitutiva = GetNewIdcategoria(CollCategorieSostitutive, False)

                    ' The > 0 test rejects both a cancel (-1) and the top level (0).
                    If IdCategoriaSostitutiva > 0 And Not CollCategorieSostitutive.Contains(IdCategoriaSostitutiva.ToString) Then

                        NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, Connection)

                        If BoxMsgBox.Message(False, clsCulturMessages.Translate("Spostare gli articoli delle sottocategorie alla categoria") & vbCrLf & NweCategoria.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        End If
                    End If

                Case "DELETE_CATEGORIE"

                Case "ANNULLA"
                    lReturnValue = False

            End Select

        Else

            'La categoria ha articoli associati mentre le sottocategorie no.

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                 clsCulturMessages.Translate("Spostare le sottocategorie ad un altro livello"), _
                                                                 "MOVE_CATEGORIE"))

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                 clsCulturMessages.Translate("Eliminare le sottocategorie"), _
                                                                 "DELETE_CATEGORIE"))

            CollMSgOption.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu( _
                                                                                       clsCulturMessages.Translate("Annulla l'operazione"), _
                                                                                       "ANNULLA"))

            ' Reached when the category itself has articles and none of its subcategories do.
            sChoice = BoxMsgBox.MessageMenuFreeResult(False, _
                                                   clsCulturMessages.Translate("Sottocategorie di") + " " + OldCat.Descr, _
                                                   clsCulturMessages.Translate("La categoria") + " " + OldCat.Descr + " " + clsCulturMessages.Translate("da eliminare ha alcuni articoli associati." & vbCrLf & _
                                                                                "Mentre le sue sottocategorie non sono associate ad alcun articolo." & vbCrLf & _
                                                                                "Dopo aver indicato una categoria sostitutiva cosa fare per le sottocategorie:"), _
                                                   CollMSgOption)


            Select Case sChoice

                Case "MOVE_CATEGORIE"

                    'Recupero la categoria sostitutiva degli articoli associata che non deve esssere un
                    'sottoamo della categoria da cancellare:
                    CollCategorieSostitutive.Clear()
                    For Each IdCategoriaTree As Long In CollCategorieTree
                        CollCategorieSostitutive.Add(IdCategoriaTree, IdCategoriaTree.ToString)
                    Next

                    IdCategoriaSostitutiva = GetNewIdcategoria(CollCategorieSostitutive, False)

                    If IdCategoriaSostitutiva >= 0 And Not CollCategorieSostitutive.Contains(IdCategoriaSostitutiva.ToString) Then
                        NweCategoria = New ClassiArticolo.ClassiArticoli.clsCategoriaArticolo(IdCategoriaSostitutiva, Connection)
                        BoxMsgBox.Message(False, clsCulturMessages.Translate("Spostare le sottocategorie alla categoria") & vbCrLf & NweCategoria.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, System.Drawing.ContentAlignment.MiddleCenter)
                    End If

                Case "DELETE_CATEGORIE"

                Case "ANNULLA"

            End Select

        End If


        ' Every branch falls through to this single exit, so lReturnValue holds whatever the last
        ' confirmation or statement left in it.
        Return lReturnValue
    End Function


    ''' <summary>
    ''' Opens the category selector and returns the chosen id. It returns -1 when the user cancels or
    ''' the form raises an error, so "cancelled" is never taken for a selection of the top level, 0.
    ''' CategorieNonValide is handed to the form as the ids not to offer, and CanSelectRoot controls
    ''' whether the top level can be chosen.
    ''' </summary>
    Private Function GetNewIdcategoria(Optional ByVal CategorieNonValide As Collection = Nothing, Optional ByVal CanSelectRoot As Boolean = False) As Long
        Dim foSelectCategoria As frmSelectCategoria
        Dim lReturnValue As Long = -1

        Try
            foSelectCategoria = New frmSelectCategoria(Connection, CategorieNonValide, CanSelectRoot, False)
            If foSelectCategoria.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The selection is read from the form before it is disposed.
                lReturnValue = foSelectCategoria.IdCategoriaSelected
            End If

            foSelectCategoria.Dispose()
        Catch ex As Exception
            BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.OkOnly, System.Drawing.ContentAlignment.MiddleCenter)
            lReturnValue = -1
        End Try

        Return lReturnValue
    End Function

    'Restituisce la lista delle categorie a partire da un nodo discendenti:
    Private Function GetTreeCategoria(ByVal IdCategoriaRoot As Long) As Collection
        Dim CollCategorie As New Collection
        Dim sqlString As String = ""
        Dim RecordSet As Priradex.Data.IRecordSet
        Dim IdCategoriaPadre As Long = CLng(IdCategoriaRoot.ToString)
        Dim IdCategoriaFiglia As Long = 0

        Try
            ' The root goes in first, so once this Add has run the collection is never empty, and
            ' callers can test Count > 1 to detect descendants.
            CollCategorie.Add(IdCategoriaRoot, IdCategoriaRoot.ToString)

            ' The walk is iterative and keeps one recordset: the children of IdCategoriaPadre, the
            ' level currently being scanned. Each id is stored under its own string key, so
            ' Contains tells which categories were already visited.
            sqlString = "select * from categoria_articoli where idcategoria_padre = " & IdCategoriaPadre.ToString
            RecordSet = Connection.ExecuteQuery(sqlString)

            ' Example with root 1, children 2 and 3, and 4 under 2. The walk adds 2, descends and
            ' adds 4, finds 4 has no children and rereads 2's children, skips 4, climbs to 1,
            ' skips 2, adds 3, rereads 1's children, skips 2 and 3, and stops at the end of the
            ' root's list. The result is 1, 2, 4, 3.
            Do While Not RecordSet.EOF
                IdCategoriaFiglia = CLng(RecordSet.Fields("idcategoria").Value)

                ' Every climb rereads the parent's children from the first row, so ids already
                ' collected are passed over here with MoveNext; this skipping is also what
                ' finishes each level.
                If Not CollCategorie.Contains(IdCategoriaFiglia.ToString) Then
                    CollCategorie.Add(IdCategoriaFiglia, IdCategoriaFiglia.ToString)

                    'Si scende di un livello:
                    IdCategoriaPadre = IdCategoriaFiglia
                    RecordSet.Close()

                    sqlString = "select * from categoria_articoli where idcategoria_padre = " & IdCategoriaPadre.ToString
                    RecordSet = Connection.ExecuteQuery(sqlString)

                    ' A leaf's parent is looked up by query and the parent's child list is read
                    ' again from the top, so the scan resumes at that level.
                    If RecordSet.EOF Then
                        'Nessuna sottocategoria: si risale al padre.
                        sqlString = "select idcategoria_padre from categoria_articoli where idcategoria = " & IdCategoriaFiglia.ToString
                        RecordSet = Connection.ExecuteQuery(sqlString)

                        If Not RecordSet.EOF Then
                            IdCategoriaPadre = CLng(RecordSet.Fields("idcategoria_padre").Value)
                            RecordSet.Close()

                            sqlString = "select * from categoria_articoli where idcategoria_padre = " & IdCategoriaPadre.ToString
                            RecordSet = Connection.ExecuteQuery(sqlString)
                        End If
                    End If
                Else
                    RecordSet.MoveNext()

                    ' The IdCategoriaPadre <> IdCategoriaRoot test stops the climb at the root:
                    ' once the root's children are exhausted, the recordset stays at EOF and the
                    ' loop ends. A parent lookup that finds no row also leaves the recordset at
                    ' EOF and ends the walk.
                    If RecordSet.EOF AndAlso IdCategoriaPadre <> IdCategoriaRoot Then
                        'Sottocategorie esaurite: si risale al padre.
                        sqlString = "select idcategoria_padre from categoria_articoli where idcategoria = " & IdCategoriaPadre.ToString
                        RecordSet = Connection.ExecuteQuery(sqlString)

                        If Not RecordSet.EOF Then
                            IdCategoriaPadre = CLng(RecordSet.Fields("idcategoria_padre").Value)
                            RecordSet.Close()

                            sqlString = "select * from categoria_articoli where idcategoria_padre = " & IdCategoriaPadre.ToString
                            RecordSet = Connection.ExecuteQuery(sqlString)
                        End If
                    End If
                End If
            Loop

            RecordSet.Close()
        Catch ex As Exception
            ' On error the message is shown and the ids gathered so far are returned.
            BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

        Return CollCategorie
    End Function

    'Restituisce le categorie dell'albero che hanno articoli associati:
    Private Function GetTreeCategorieLinkedToArticolo(ByVal IdCategoria As Long) As Collection
        Dim CollCategorieLinked As New Collection
        Dim CollCategorieTree As Collection
        Dim CategoriaLinked As clsCategoriaNumArticoliLinked

        Try
            ' This is a separate walk from the one DeleteCategoria builds, so each delete reads
            ' the tree from the database twice.
            CollCategorieTree = GetTreeCategoria(IdCategoria)

            For Each IdCategoriaTree As Long In CollCategorieTree
                If Not CollCategorieLinked.Contains(IdCategoriaTree.ToString) Then
                    ' An object is built for each tree member with the connection, and only those
                    ' whose NumeroArticoli is above 0 are kept. Keying them by id string lets
                    ' callers test or fetch a single category directly.
                    CategoriaLinked = New clsCategoriaNumArticoliLinked(IdCategoriaTree, Connection)

                    If CategoriaLinked.NumeroArticoli > 0 Then
                        CollCategorieLinked.Add(CategoriaLinked, IdCategoriaTree.ToString)
                    End If
                End If
            Next
        Catch ex As Exception
            ' After an error the partial collection is returned, and categories missing from it
            ' are treated by callers as having no articles.
            BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

        Return CollCategorieLinked
    End Function

    'Indica se esistono articoli associati alla categoria:
    Private Function CategoriaNumArticoliLinked(ByVal IdCategoria As Long) As Boolean
        Dim NumeroArticoli As Long = 0

        Try
            ' The count query yields one row; an empty result or a null value leaves the count at
            ' 0.
            Dim sqlString As String = "select count(*) as numero from articoli where idcategoria = " & IdCategoria.ToString
            Dim RecordSet As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sqlString)

            If Not RecordSet.EOF AndAlso Not RecordSet.Fields("numero").IsNull Then
                NumeroArticoli = CLng(RecordSet.Fields("numero").Value)
            End If

            RecordSet.Close()
        Catch ex As Exception
            ' Any failure counts as no articles, so the method returns False.
            NumeroArticoli = 0
        End Try

        ' Example: a count of 3 gives True and a count of 0 gives False.
        Return NumeroArticoli <> 0
    End Function

#End Region

#Region " Menu articoli "

    Private Sub ToolStripButtonART_Options_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonART_Options.Click
        ' The context menu is shown against ToolStripMenuArticoli, using that item's Location as
        ' the position.
        ContextMenuStripARTICOLI.Show(ToolStripMenuArticoli, ToolStripMenuArticoli.Location)
    End Sub

    Private Sub ToolStripMenuItemART_EDIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_EDIT.Click
        Try
            ' If ArticoloClick returns Nothing, IdArticoloSelected keeps its previous value; an
            ' exception is caught without a message and also leaves it unchanged.
            Dim ArticoloSelected As ClassiArticolo.ClassiArticoli.clsArticolo = ArticoloClick()

            If ArticoloSelected IsNot Nothing Then
                IdArticoloSelected = ArticoloSelected.IdArticolo
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolStripMenuItemART_COPY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_COPY.Click
        Dim ArticoloSelected As ClassiArticolo.ClassiArticoli.clsArticolo = ArticoloClick()

        If ArticoloSelected IsNot Nothing Then
            ' Only the id is stored here; no copy is made by this handler.
            IdArticoloToCopy = ArticoloSelected.IdArticolo
        End If
    End Sub

    Private Sub ToolStripMenuItemART_ONLYNORMAL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_ONLYNORMAL.Click
        ' All three view handlers follow the same order: set the view mode, ask a load in progress
        ' (tracked by lLoadingArticoli) to cancel, then call LoadArticoli again. CancelAsync only
        ' signals the worker and does not wait for it to stop.
        nViewArticoliHide = DefTypeViewHideArticoli.Normal

        If lLoadingArticoli Then
            BackgroundWorkerLoadArticoli.CancelAsync()
        End If

        LoadArticoli("", 0, False)
    End Sub

    Private Sub ToolStripMenuItemART_ONLYHIDE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_ONLYHIDE.Click
        ' Same sequence as the Normal handler, with the OnlyHide mode.
        nViewArticoliHide = DefTypeViewHideArticoli.OnlyHide

        If lLoadingArticoli Then
            BackgroundWorkerLoadArticoli.CancelAsync()
        End If

        LoadArticoli("", 0, False)
    End Sub

    Private Sub ToolStripMenuItemART_ALL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_ALL.Click
        ' Same sequence as the Normal handler, with the All mode.
        nViewArticoliHide = DefTypeViewHideArticoli.All

        If lLoadingArticoli Then
            BackgroundWorkerLoadArticoli.CancelAsync()
        End If

        LoadArticoli("", 0, False)
    End Sub

    Private Sub ToolStripMenuItemART_FORNITORI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_FORNITORI.Click
        ' The event is raised, with this control as its argument, only when IsEditArticoliEnabled
        ' returns True.
        If IsEditArticoliEnabled() Then
            RaiseEvent FornitoriAbitualiClicked(Me)
        End If
    End Sub

#End Region

End Class
