' Maintains two lists on the settings form: payment methods, each with an optional picture and
' promotion, and VAT rates, each with a department, an external code and the stored default-rate
' property. Both lists follow the same cycle. An Init routine reloads a combo box from the
' database and leaves the editor cleared and disabled. Picking an entry copies its values into the
' editor and enables it, and a New button sets an append flag and opens an empty editor. Save
' builds an INSERT or UPDATE from the editor controls, commits, and calls Init again. The flags
' lAppendModPag and lAppendTabIva decide between insert and update, and only the Init routines set
' them back to False.
Imports ClassiInterfaccia

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    Private Function CreateStringFasceListino(ByVal oItem As clsListViewItemFasciaTipoListino) As String
        Return Me.ToString
    End Function

    ''' <summary>
    ''' Both combos are disabled while they are cleared and refilled. EditModPagSelected does
    ''' nothing while cmbModPag is disabled, so the selection changes caused by Items.Clear cannot
    ''' push stale values into the editor. The combos are enabled again at the end even when a query
    ''' failed, after the error has been shown.
    ''' </summary>
    Private Sub InitModMag()

        Me.cmbModPag.SelectedItem = Nothing
        Me.cmbModPag.Enabled = False
        Me.cmbPromozione.SelectedItem = Nothing
        Me.cmbPromozione.Enabled = False
        ' Leaving append mode drops any pending New, so the next save updates the selected method
        ' or does nothing.
        Me.lAppendModPag = False
        ClassiArticolo.ClassiArticoli.clsSingletonCollection.Reset("MOD_PAG")
        EnableDisableModPag(False)
        Try
            Dim sSQL As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            Me.cmbModPag.Items.Clear()
            sSQL = " SELECT"
            sSQL = sSQL & " MP.IDMOD_PAG,"
            sSQL = sSQL & " MP.DESCR,"
            sSQL = sSQL & " MP.TIPO,"
            ' Together with the (+) outer join, methods that have no image row are still returned,
            ' with ID_IMMAGINE 0.
            sSQL = sSQL & " NVL(I.IDMOD_PAG,0) AS ID_IMMAGINE,"
            sSQL = sSQL & " MP.PERCENTUALE,"
            sSQL = sSQL & " MP.CODICE_ESTERNO"
            sSQL = sSQL & " FROM"
            sSQL = sSQL & " MOD_PAG MP, IMMAGINE_MOD_PAG I"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " MP.IDMOD_PAG = I.IDMOD_PAG(+)"
            sSQL = sSQL & " ORDER BY"
            ' The sort key puts cash-type rows first: a 'C' row "Contanti" sorts as "0Contanti"
            ' and a 'V' row "Bancomat" sorts as "1Bancomat", so Contanti comes before Bancomat
            ' despite the alphabet.
            sSQL = sSQL & " DECODE(TIPO,'C','0','1')||MP.DESCR"
            oRs = Me.Connection.ExecuteQuery(sSQL)
            Dim oModPag As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
            Dim lFirst As Boolean = True
            'Modalità di Pagamento
            While Not oRs.EOF
                ' Only the id and the connection come from the recordset. The flag is True for the
                ' first row and False for every later one.
                oModPag = New ClassiArticolo.ClassiArticoli.clsModPag(oRs.Fields("idmod_pag").Value, Me.Connection, lFirst)
                lFirst = False
                Me.cmbModPag.Items.Add(oModPag)
                oRs.MoveNext()
            End While
            oRs.Close()

            '----------------------------------------------------------

            'Promozioni
            Me.cmbPromozione.Items.Clear()
            sSQL = " SELECT"
            sSQL = sSQL & " IDSCONTO,"
            sSQL = sSQL & " DESCR,"
            sSQL = sSQL & " PERC,"
            sSQL = sSQL & " NVL(FLAG_RIGHE, 0) AS FLAG_RIGHE"
            sSQL = sSQL & " FROM"
            sSQL = sSQL & " CODICI_SCONTO"
            sSQL = sSQL & " ORDER BY"
            sSQL = sSQL & " DESCR"
            Dim oPromo As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
            ' This id-0 placeholder always sits at the top of the promotion list. btnSaveModPag
            ' treats id 0 like no selection and writes null.
            oPromo = New ClassiArticolo.ClassiArticoli.clsCodiceSconto(0, "Nessuna promozione", 0D, False)
            Me.cmbPromozione.Items.Add(oPromo)
            oRs = Me.Connection.ExecuteQuery(sSQL)
            While Not oRs.EOF
                ' FLAG_RIGHE is NVL'd to 0 in the query, so a missing flag becomes False and only
                ' a stored 1 becomes True.
                oPromo = New ClassiArticolo.ClassiArticoli.clsCodiceSconto(oRs.Fields("idsconto").Value, oRs.Fields("descr").Value, oRs.Fields("perc").Value, oRs.Fields("flag_righe").Value = 1)
                Me.cmbPromozione.Items.Add(oPromo)
                oRs.MoveNext()
            End While
            oRs.Close()

            '----------------------------------------------------------

        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
        End Try


        Me.cmbModPag.Enabled = True
        Me.cmbPromozione.Enabled = True
    End Sub

    ''' <summary>
    ''' Every editor control is switched together. Disabling also blanks the values, so the editor
    ''' never shows data left from an earlier selection. numScontoModPag is reset but not enabled or
    ''' disabled here. cmbPromozione is disabled here too, yet InitModMag enables it again in its
    ''' last lines while the rest of the editor stays disabled.
    ''' </summary>
    Private Sub EnableDisableModPag(ByVal Enabled As Boolean)
        Me.txtDescrModPag.Enabled = Enabled
        Me.txtModPagExt.Enabled = Enabled
        Me.pctModPag.Enabled = Enabled
        Me.btnSaveModPag.Enabled = Enabled
        Me.pctChangeImageModPag.Enabled = Enabled
        Me.chkModPag.Enabled = Enabled
        Me.chkTicketRestaurant.Enabled = Enabled
        Me.chkCoupon.Enabled = Enabled
        Me.chkPrepagato.Enabled = Enabled
        Me.chkACredito.Enabled = Enabled
        Me.chkBorsellino.Enabled = Enabled
        Me.btnDelModPag.Enabled = Enabled
        Me.cmbPromozione.Enabled = Enabled
        If Enabled = False Then
            Me.pctModPag.Image = Nothing
            Me.txtDescrModPag.Text = ""
            Me.chkModPag.Checked = False
            Me.chkTicketRestaurant.Checked = False
            Me.chkCoupon.Checked = False
            Me.chkPrepagato.Checked = False
            Me.chkACredito.Checked = False
            Me.chkBorsellino.Checked = False
            Me.numScontoModPag.Value = 0
            Me.cmbPromozione.SelectedItem = Nothing
            Me.txtModPagExt.Text = ""
        End If
    End Sub

    Private Sub cmbModPag_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModPag.SelectedIndexChanged
        EditModPagSelected()

    End Sub

    ''' <summary>
    ''' Checks the type flags in the order cash, ticket, coupon, prepaid, credit; the first true one
    ''' decides the type passed on, and an empty type is passed when none is set. Any error is
    ''' swallowed and leaves the editor as it was.
    ''' </summary>
    Private Sub EditModPagSelected()
        If Me.cmbModPag.Enabled Then
            Try
                If Not Me.cmbModPag.SelectedItem Is Nothing Then
                    Dim oModPag As ClassiArticolo.ClassiArticoli.clsModPag =
                        DirectCast(Me.cmbModPag.SelectedItem, ClassiArticolo.ClassiArticoli.clsModPag)
                    Me.txtDescrModPag.Text = oModPag.Descr
                    Me.pctModPag.Image = oModPag.Image
                    Me.txtModPagExt.Text = oModPag.CodiceEsterno
                    If oModPag.IsCash Then
                        ImpostaTipoModPag("C")
                    Else
                        If oModPag.IsTicketRestaurant Then
                            ImpostaTipoModPag("R")
                        Else
                            If oModPag.IsCoupon Then
                                ImpostaTipoModPag("X")
                            Else
                                If oModPag.IsPrepagato Then
                                    ImpostaTipoModPag("P")
                                Else
                                    If oModPag.IsACredito Then
                                        ImpostaTipoModPag("A")
                                    Else
                                        ImpostaTipoModPag("")
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Me.numScontoModPag.Value = oModPag.Percentuale
                    ' The purse box is ticked only for a prepaid method that has the flag. This
                    ' mirrors the save, which stores borsellino 1 only when both the prepaid and
                    ' purse boxes are checked.
                    Me.chkBorsellino.Checked = oModPag.IsPrepagato AndAlso oModPag.Borsellino
                    ' Clearing first means that a method with no promotion, or with one whose id
                    ' is not in the list, shows no promotion instead of the previous one.
                    Me.cmbPromozione.SelectedItem = Nothing
                    If Not oModPag.CodiceSconto Is Nothing Then
                        For Each oPromo As ClassiArticolo.ClassiArticoli.clsCodiceSconto In Me.cmbPromozione.Items
                            If oPromo.IdSconto = oModPag.CodiceSconto.IdSconto Then
                                Me.cmbPromozione.SelectedItem = oPromo
                                Exit For
                            End If
                        Next
                    End If
                    EnableDisableModPag(True)
                    Me.txtDescrModPag.SelectAll()
                    Me.txtDescrModPag.Focus()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' In append mode a new row is inserted, even if a method is also selected; otherwise the
    ''' selected method is updated. With neither, nothing is written. The picture is stored
    ''' afterwards, and InitModMag always runs at the end, even after an error, so the list is
    ''' reloaded and append mode is left.
    ''' </summary>
    Private Sub btnSaveModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveModPag.Click
        Try
            If Not (Me.cmbModPag.SelectedItem Is Nothing) Or Me.lAppendModPag Then
                Dim lId As Long = 0
                Dim oModPag As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
                Dim sSQL As String = ""
                If Me.lAppendModPag Then
                    sSQL = "insert into mod_pag  "
                    sSQL = sSQL & " (descr, percentuale, codice_esterno, borsellino, idsconto, tipo)"
                    ' Quotes are doubled, so a description such as Carta d'oro becomes the literal
                    ' 'Carta d''oro'. The description is also trimmed.
                    sSQL = sSQL & " values('" & Me.txtDescrModPag.Text.Replace("'", "''").Trim & "',"
                    ' The decimal is formatted in the current culture. Replacing the comma turns a
                    ' value such as 2,5 into 2.5, which SQL accepts as a number.
                    sSQL = sSQL & Me.numScontoModPag.Value.ToString.Replace(",", ".") & ","
                    If Me.txtModPagExt.Text.Trim = "" Then
                        sSQL = sSQL & " null,"
                    Else
                        sSQL = sSQL & " '" & Me.txtModPagExt.Text.Replace("'", "''") & "',"
                    End If
                    If Me.chkPrepagato.Checked AndAlso Me.chkBorsellino.Checked Then
                        sSQL = sSQL & " 1,"
                    Else
                        sSQL = sSQL & " 0,"
                    End If
                    If Not Me.cmbPromozione.SelectedItem Is Nothing AndAlso
                     DirectCast(Me.cmbPromozione.SelectedItem, ClassiArticolo.ClassiArticoli.clsCodiceSconto).IdSconto > 0 Then
                        sSQL = sSQL & " " & DirectCast(Me.cmbPromozione.SelectedItem, ClassiArticolo.ClassiArticoli.clsCodiceSconto).IdSconto.ToString & ","
                    Else
                        sSQL = sSQL & " null,"
                    End If
                    ' The first checked box among cash, ticket, coupon, prepaid and credit decides
                    ' the type; with none checked the row gets 'V'. The update branch below uses
                    ' the same order.
                    If Me.chkModPag.Checked Then
                        sSQL = sSQL & " 'C')"
                    Else
                        If Me.chkTicketRestaurant.Checked Then
                            sSQL = sSQL & " 'R')"
                        Else
                            If Me.chkCoupon.Checked Then
                                sSQL = sSQL & " 'X')"
                            Else
                                If Me.chkPrepagato.Checked Then
                                    sSQL = sSQL & " 'P')"
                                Else
                                    If Me.chkACredito.Checked Then
                                        sSQL = sSQL & " 'A')"
                                    Else
                                        sSQL = sSQL & " 'V')"
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' This overload is given the key column name, and its return value is taken as
                    ' the new row's IDMOD_PAG. lId is needed because the picture statements below
                    ' are keyed on it.
                    lId = System.Convert.ToInt64(Me.Connection.ExecuteNonQuery(sSQL, "IDMOD_PAG", False))
                Else
                    oModPag = DirectCast(Me.cmbModPag.SelectedItem, ClassiArticolo.ClassiArticoli.clsModPag)
                    ' From here on lId holds the id of the method being saved, in both branches.
                    lId = oModPag.IdModPag
                    sSQL = "update mod_pag set "
                    sSQL = sSQL & " descr = '" & Me.txtDescrModPag.Text.Replace("'", "''").Trim & "',"
                    sSQL = sSQL & " percentuale = " & Me.numScontoModPag.Value.ToString.Replace(",", ".") & ","
                    If Me.txtModPagExt.Text.Trim = "" Then
                        sSQL = sSQL & " codice_esterno = null,"
                    Else
                        sSQL = sSQL & " codice_esterno = '" & Me.txtModPagExt.Text.Replace("'", "''") & "',"
                    End If
                    If Me.chkPrepagato.Checked AndAlso Me.chkBorsellino.Checked Then
                        sSQL = sSQL & " borsellino = 1,"
                    Else
                        sSQL = sSQL & " borsellino = 0,"
                    End If
                    If Not Me.cmbPromozione.SelectedItem Is Nothing AndAlso
                     DirectCast(Me.cmbPromozione.SelectedItem, ClassiArticolo.ClassiArticoli.clsCodiceSconto).IdSconto > 0 Then
                        sSQL = sSQL & " idsconto = " & DirectCast(Me.cmbPromozione.SelectedItem, ClassiArticolo.ClassiArticoli.clsCodiceSconto).IdSconto.ToString & ","
                    Else
                        sSQL = sSQL & " idsconto = null,"
                    End If
                    If Me.chkModPag.Checked Then
                        sSQL = sSQL & " tipo = 'C'"
                    Else
                        If Me.chkTicketRestaurant.Checked Then
                            sSQL = sSQL & " tipo = 'R'"
                        Else
                            If Me.chkCoupon.Checked Then
                                sSQL = sSQL & " tipo = 'X'"
                            Else
                                If Me.chkPrepagato.Checked Then
                                    sSQL = sSQL & " tipo = 'P'"
                                Else
                                    If Me.chkACredito.Checked Then
                                        sSQL = sSQL & " tipo = 'A'"
                                    Else
                                        sSQL = sSQL & " tipo = 'V'"
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Uses the same id that was copied into lId above.
                    sSQL = sSQL & " where idmod_pag = " & oModPag.IdModPag.ToString
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                End If
                ' The row change is committed here, before any picture statement runs.
                Me.Connection.ExecuteNonQuery("commit", False)
                ' With no picture in the editor, the image row is removed. The method then loads
                ' through the outer join with ID_IMMAGINE 0.
                If Me.pctModPag.Image Is Nothing Then
                    sSQL = "update immagine_mod_pag set immagine = null where idmod_pag = " & lId.ToString()
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    Me.Connection.ExecuteNonQuery("commit", False)
                    sSQL = "delete from immagine_mod_pag where idmod_pag = " & lId.ToString
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    Me.Connection.ExecuteNonQuery("commit", False)
                Else
                    Dim oStream As New System.IO.MemoryStream
                    ' The picture is encoded as PNG whatever format the source file had.
                    Me.pctModPag.Image.Save(oStream, System.Drawing.Imaging.ImageFormat.Png)
                    sSQL = "delete immagine_mod_pag where idmod_pag = " & lId.ToString
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    ' An image row with a null image is inserted and committed first, because the
                    ' condition handed to SaveStream selects this row by idmod_pag, so the row has
                    ' to exist before the picture is written.
                    sSQL = "insert into immagine_mod_pag (idmod_pag,immagine) values(" & lId.ToString & ",null)"
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    Me.Connection.ExecuteNonQuery("commit", False)
                    Me.Connection.SaveStream("immagine_mod_pag", "immagine",
                        "idmod_pag = " & lId.ToString, oStream)
                End If
            End If
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
        End Try
        InitModMag()
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading both lists and leaving append mode.
    ''' </summary>
    Private Sub btnAbortModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbortModPag.Click
        InitModMag()
    End Sub

    ''' <summary>
    ''' Enters insert mode. Only the False call blanks the fields, and the True call then unlocks
    ''' them. The cmbModPag selection is left as it is, but the save checks the append flag first.
    ''' </summary>
    Private Sub btnNewModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewModPag.Click
        Me.lAppendModPag = True
        EnableDisableModPag(False)
        EnableDisableModPag(True)
        Me.txtDescrModPag.Focus()

    End Sub

    ''' <summary>
    ''' The picture box and the change-picture control open the same chooser.
    ''' </summary>
    Private Sub pctModPag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctModPag.Click
        ScegliImmagineModPag()
    End Sub

    Private Sub pctChangeImageModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctChangeImageModPag.Click
        ScegliImmagineModPag()
    End Sub

    ''' <summary>
    ''' The selected method is deleted only when no payment row uses it, and only after the user
    ''' confirms.
    ''' </summary>
    Private Sub btnDelModPag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelModPag.Click

        Try
            If Not Me.cmbModPag.SelectedItem Is Nothing Then
                Dim oModPag As ClassiArticolo.ClassiArticoli.clsModPag =
                    DirectCast(Me.cmbModPag.SelectedItem, ClassiArticolo.ClassiArticoli.clsModPag)
                Dim sSQL As String = ""
                Dim lResp As Boolean = False
                ' In Oracle, rownum = 1 is applied before the COUNT, so at most one payment row is
                ' counted. numero is therefore 0 when the method is unused and 1 when it is used
                ' once or more, however many payments exist.
                sSQL = " select count(idmod_pag) as numero from ("
                sSQL = sSQL & " select idmod_pag ,"
                sSQL = sSQL & " CASE WHEN idmod_pag = " & oModPag.IdModPag.ToString
                sSQL = sSQL & " THEN 1"
                sSQL = sSQL & " END priority"
                sSQL = sSQL & " from pagamenti"
                sSQL = sSQL & " where idmod_pag = " & oModPag.IdModPag.ToString
                sSQL = sSQL & " )"
                sSQL = sSQL & " where rownum = 1"
                Dim oRs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(sSQL)
                ' An empty result counts as unused. A null count leaves lResp False, which blocks
                ' the delete.
                If oRs.EOF Then
                    lResp = True
                Else
                    If Not oRs.Fields("numero").IsNull AndAlso oRs.Fields("numero").Value = 1 Then
                        lResp = False 'la modalita di pagamento è associata ad uno o piu' documenti
                    Else
                        If Not oRs.Fields("numero").IsNull AndAlso oRs.Fields("numero").Value = 0 Then
                            lResp = True
                        End If
                    End If

                End If
                oRs.Close()
                If lResp Then
                    lResp = BoxMsgBox.Message("Eliminare la modalità di pagamento " & oModPag.Descr & " ?",
                                MsgBoxStyle.YesNo + MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                    If lResp Then
                        ' The image row is removed before the method row, and the single commit
                        ' below covers both deletes.
                        sSQL = "delete from immagine_mod_pag where idmod_pag = " & oModPag.IdModPag.ToString
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        sSQL = "delete from mod_pag where idmod_pag = " & oModPag.IdModPag.ToString
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)
                        InitModMag()
                    End If
                Else
                    BoxMsgBox.Message("Modalità di pagamento utilizzata. Impossibile eliminarla.",
                                      MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                End If
            End If

        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog starts in Pictures, then Documents, otherwise in its own default folder.
    ''' Cancelling the dialog offers to remove the current picture, which is how a picture is
    ''' dropped from an existing method. Changes stay in the picture box until btnSaveModPag writes
    ''' them.
    ''' </summary>
    Private Sub ScegliImmagineModPag()
        Me.OpenFileDialog.FileName = ""
        If System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyPictures) Then
            Me.OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        Else
            If System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments) Then
                Me.OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
        End If
        Me.OpenFileDialog.Title = "Immagine modalità di Pagamento"
        If Me.OpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' If the chosen file no longer exists, the picture box keeps its previous image.
            If System.IO.File.Exists(Me.OpenFileDialog.FileName) Then
                ' A copy of the picture is kept, so the file is closed once it has been read.
                Using oImg As System.Drawing.Image = System.Drawing.Image.FromFile(Me.OpenFileDialog.FileName)
                    Me.pctModPag.Image = New System.Drawing.Bitmap(oImg)
                End Using
            End If
        Else
            If Not Me.pctModPag.Image Is Nothing AndAlso
             BoxMsgBox.MessageQuestion("Eliminare l'immagine ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                Me.pctModPag.Image = Nothing
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reloads the VAT rates ordered by percentage, leaves append mode and blanks and disables the
    ''' editor. Errors are swallowed silently, so a failed query can leave the list partly filled.
    ''' </summary>
    Private Sub InitTabIva()
        Dim Default_ As Boolean = True
        Me.lAppendTabIva = False
        EnableDisableIVA(False)
        Me.cmbIVA.Items.Clear()
        Try
            Dim sSQL As String = "select * from iva order by perc"
            Dim oRs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(sSQL)
            While Not oRs.EOF
                ' Default_ is True only for the first row, which is the lowest percentage, and
                ' False for every later one.
                Me.cmbIVA.Items.Add(New ClassiArticolo.ClassiArticoli.clsIVA(oRs.Fields("idiva").Value, Me.Connection, Default_))
                Default_ = False
                oRs.MoveNext()
            End While
            oRs.Close()
            Me.cmbRepartoIVA.Items.Clear()
            ' The department list is rebuilt on each reload as the two-digit strings 01 to 99; for
            ' example, 7 becomes "07".
            For i As Int64 = 1 To 99
                Me.cmbRepartoIVA.Items.Add(Format(i, "00"))
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub EnableDisableIVA(ByVal Enabled As Boolean)
        Me.txtDescrIva.Enabled = Enabled
        Me.txtDecIva.Enabled = Enabled
        Me.txtPercIva.Enabled = Enabled
        Me.cmbRepartoIVA.Enabled = Enabled
        Me.btnSaveIVA.Enabled = Enabled
        Me.btnDelIVA.Enabled = Enabled
        Me.txtCodExternIVA.Enabled = Enabled
        Me.chkIVADefault.Enabled = Enabled
        If Enabled = False Then
            Me.txtDescrIva.Text = ""
            Me.txtDecIva.Value = 0
            Me.txtPercIva.Value = 0
            Me.cmbRepartoIVA.SelectedItem = Nothing
            Me.txtCodExternIVA.Text = ""
            Me.chkIVADefault.Checked = False
        End If

    End Sub

    Private Sub cmbIVA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIVA.SelectedIndexChanged

        OpenEditIva()

    End Sub

    ''' <summary>
    ''' When the selection is empty, for example while Items.Clear runs, DirectCast yields Nothing.
    ''' The first property access then throws, and the empty catch leaves the editor untouched.
    ''' </summary>
    Private Sub OpenEditIva()
        Try
            Dim oIva As ClassiArticolo.ClassiArticoli.clsIVA = DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA)
            Me.txtDescrIva.Text = oIva.Descr
            Me.txtPercIva.Value = oIva.Perc
            Me.txtDecIva.Value = oIva.Arrotondamento
            ' The department is selected only if the list holds an equal item. A stored "07"
            ' matches, but a value outside 01–99 leaves the combo empty, and the save then refuses
            ' until a department is chosen.
            If Me.cmbRepartoIVA.Items.Contains(oIva.Reparto) Then
                Me.cmbRepartoIVA.SelectedItem = oIva.Reparto
            Else
                Me.cmbRepartoIVA.SelectedItem = Nothing
            End If
            Me.txtCodExternIVA.Text = oIva.CodExtern
            Me.chkIVADefault.Checked = oIva.IsDefault
            EnableDisableIVA(True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved VAT edits by reloading the list and leaving append mode.
    ''' </summary>
    Private Sub btnUndoIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndoIVA.Click
        InitTabIva()
    End Sub
    ''' <summary>
    ''' The description is checked first, then the department; the first missing one gets a message
    ''' and focus, and nothing is written. After validation passes, each statement is committed on
    ''' its own. InitTabIva runs after every save attempt, even a failed one, but not after a
    ''' validation stop, so the typed input stays in the editor.
    ''' </summary>
    Private Sub btnSaveIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIVA.Click
        Dim lok As Boolean = True
        Dim sSQL As String = ""

        lok = (Me.txtDescrIva.Text.Trim <> "")
        If Not lok Then
            BoxMsgBox.Message("Indicare una descrizione.",
                              MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
            Me.txtDescrIva.Focus()
        End If
        If lok Then
            lok = Not (Me.cmbRepartoIVA.SelectedItem Is Nothing)
            If Not lok Then
                BoxMsgBox.Message("Indicare un reparto.",
                                  MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                Me.cmbRepartoIVA.Focus()
            End If
        End If
        If lok Then
            Try
                Dim IVAdefault As String = ""

                'recupero iva default
                sSQL = "select VALORE from PROPRIETA_GENERALI where PROPRIETA='IVA_DEFAULT'"
                ' The current default id is read as text. It stays empty when the property is
                ' missing or null, and any rate saved with the box checked then becomes the
                ' default.
                Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(sSQL)
                If Not rs.EOF Then
                    If Not rs.Fields("valore").IsNull Then IVAdefault = rs.Fields("valore").Value.ToString
                End If
                rs.Close()

                '-------SALVA-----------
                If Me.lAppendTabIva = True Then
                    sSQL = "insert into iva (descr, perc, arrotondamento, reparto)"
                    sSQL = sSQL & " values"
                    sSQL = sSQL & " ("
                    sSQL = sSQL & " '" & Me.txtDescrIva.Text.Replace("'", "''") & "',"
                    sSQL = sSQL & Me.txtPercIva.Value.ToString.Replace(",", ".") & ","
                    sSQL = sSQL & Me.txtDecIva.Value.ToString.Replace(",", ".") & ","
                    sSQL = sSQL & " '" & Me.cmbRepartoIVA.SelectedItem.ToString.Replace("'", "''") & "')"
                    ' The returned value is taken as the new idiva. Both the external-code row and
                    ' the default property below use it.
                    Dim nIva As Long = System.Convert.ToInt64(Me.Connection.ExecuteNonQuery(sSQL, "idiva", False))
                    Me.Connection.ExecuteNonQuery("commit", False)

                    If Me.txtCodExternIVA.Text.Trim <> "" Then
                        sSQL = "insert into DECODE_IVA (IDIVA,COD_EXTERN) values (" & nIva.ToString & ",'" & Me.txtCodExternIVA.Text.Replace("'", "''") & "')"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)
                    End If

                    'aggiorno iva default
                    If IVAdefault <> nIva.ToString.Trim And Me.chkIVADefault.Checked Then
                        sSQL = "delete from PROPRIETA_GENERALI where PROPRIETA='IVA_DEFAULT'"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)

                        sSQL = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
                        sSQL = sSQL & " values"
                        sSQL = sSQL & " ('IVA_DEFAULT', '" & nIva.ToString.Trim & "')"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)

                    End If


                Else

                    sSQL = "update iva set "
                    sSQL = sSQL & " descr = '" & Me.txtDescrIva.Text.Replace("'", "''") & "',"
                    sSQL = sSQL & " perc = " & Me.txtPercIva.Value.ToString.Replace(",", ".") & ","
                    sSQL = sSQL & " arrotondamento = " & Me.txtDecIva.Value.ToString.Replace(",", ".") & ","
                    sSQL = sSQL & " reparto = '" & Me.cmbRepartoIVA.SelectedItem.ToString.Replace("'", "''") & "'"
                    sSQL = sSQL & " where"
                    ' The update is keyed on the rate that is still selected in cmbIVA.
                    sSQL = sSQL & " idiva = " & DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA).IdIva.ToString

                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    Me.Connection.ExecuteNonQuery("commit", False)

                    'gestione codici extern iva
                    sSQL = "delete from decode_iva "
                    ' The external code is replaced by delete and then insert. Emptying the field
                    ' therefore removes the mapping, and at most one code per rate is written
                    ' here.
                    sSQL = sSQL & " where"
                    sSQL = sSQL & " idiva = " & DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA).IdIva.ToString
                    Me.Connection.ExecuteNonQuery(sSQL, False)
                    Me.Connection.ExecuteNonQuery("commit", False)

                    If Me.txtCodExternIVA.Text.Trim <> "" Then
                        sSQL = "insert into DECODE_IVA (IDIVA,COD_EXTERN) values (" & DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA).IdIva.ToString & ",'" & Me.txtCodExternIVA.Text.Replace("'", "''") & "')"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)
                    End If

                    'aggiorno iva default
                    If IVAdefault <> DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA).IdIva.ToString.Trim And Me.chkIVADefault.Checked Then
                        sSQL = "delete from PROPRIETA_GENERALI where PROPRIETA='IVA_DEFAULT'"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)

                        sSQL = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE)"
                        sSQL = sSQL & " values"
                        sSQL = sSQL & " ('IVA_DEFAULT', '" & DirectCast(Me.cmbIVA.SelectedItem, ClassiArticolo.ClassiArticoli.clsIVA).IdIva.ToString.Trim & "')"
                        Me.Connection.ExecuteNonQuery(sSQL, False)
                        Me.Connection.ExecuteNonQuery("commit", False)

                    End If

                End If



            Catch ex As Exception
                BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
            End Try
            InitTabIva()
        End If
    End Sub

    ''' <summary>
    ''' Blanks and unlocks the editor, then sets append mode. The cmbIVA selection stays, but the
    ''' save checks lAppendTabIva first and inserts.
    ''' </summary>
    Private Sub btnNewIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewIVA.Click
        EnableDisableIVA(False)
        EnableDisableIVA(True)
        Me.lAppendTabIva = True
    End Sub

End Class
