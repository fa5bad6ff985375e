' SaveArticolo writes the article being edited into the database as one long ordered sequence. The
' steps are: the ARTICOLI row, its two causal rows, the external decode codes, images and gallery,
' several saves delegated to Articolo, the price-list headers and price rows, properties, and a
' set of per-article flag tables. Every later statement is keyed on the article id, so the
' ARTICOLI insert or update must run first; a new article gets its id there. Values come partly
' from the Articolo object and partly straight from the form's controls. The form fields
' lProponiGrigliaListiniFiliali and dNowEditArticolo are shared with the rest of the form: the
' first is reset on entry and raised whenever a new article, price list or price change is
' written, and the second timestamps price rows. Any exception escaping the outer Try is shown in
' a message box and turns the result into False.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports ClassiInterfaccia

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Returns True only when every step inside the outer Try finishes. Inner Try blocks around
    ''' logging, properties and keyboard refresh requests swallow their own errors, so those
    ''' failures never change the result.
    ''' </summary>
    Private Function SaveArticolo() As Boolean
        ' Starts as False so that the Catch path, and any exit before the final assignment,
        ' reports failure.
        Dim bReturn As Boolean = False
        'inizio 13.04.2016
        lProponiGrigliaListiniFiliali = False
        'fine 13.04.2016
        Try
            ' A single buffer reused for every statement below; each block either reassigns it or
            ' appends to it, so a block that forgets the initial assignment would inherit the
            ' previous statement's text.
            Dim cSQL As String = ""
            'INSERT, UPDATE ARTICOLI
            Articolo.Codice = UsrCodArt.Codice
            ' An id of 0 marks an article that has never been stored, so a row is inserted; any
            ' other id updates the existing row in place.
            If Articolo.IdArticolo = 0 Then
                ' The 22 column names here pair positionally with the 22 values appended below.
                ' Adding or moving a column means editing both lists in the same position.
                cSQL = "insert into articoli "
                cSQL &= " ("
                cSQL &= " DESCR,"
                cSQL &= " NOME,"
                cSQL &= " BAR_CODE,"
                cSQL &= " IDUDM,"
                cSQL &= " SCALA_UDM,"
                cSQL &= " IDCATEGORIA,"
                cSQL &= " IDMODELLO_ARTICOLO,"
                cSQL &= " IDMODELLO_LISTINO,"
                cSQL &= " IDSTATO,"
                cSQL &= " IDTIPO_GIACENZA,"
                cSQL &= " IDFLAG_SERIALE,"
                cSQL &= " IDCRITERIO,"
                cSQL &= " VENDIBILE,"
                cSQL &= " DECIMALI,"
                cSQL &= " PREZZO_VARIABILE,"
                cSQL &= " VALORE_BOLLATO,"
                cSQL &= " ARROTONDAMENTO_CENT,"
                cSQL &= " VALIDITA_ARTICOLO,"
                cSQL &= " DATA_INS,"
                cSQL &= " DATA_AGG,"
                cSQL &= " QTA_CONFEZIONE,"
                cSQL &= " CODICE"
                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                ' Single quotes are doubled to form a valid SQL literal, so a description such as
                ' dell'olio is sent as 'dell''olio'. Description and name are trimmed before
                ' storing.
                cSQL &= " '" & Articolo.Descr.Trim.Replace("'", "''") & "',"
                cSQL &= " '" & Articolo.Nome.Trim.Replace("'", "''") & "',"
                ' A blank or whitespace-only bar code is stored as NULL. Otherwise the text is
                ' stored as typed, without trimming.
                If txtBarCode.Text.Trim <> "" Then
                    cSQL &= " '" & txtBarCode.Text.Replace("'", "''") & "',"
                Else
                    cSQL &= " null,"
                End If
                ' Numeric ids are concatenated with ToString, so they appear unquoted in the
                ' statement.
                cSQL &= " " & Articolo.Udm.IdUdm.ToString & ","
                cSQL &= " " & Articolo.ScalaUdm.ScalaUdm.ToString & ","
                cSQL &= " " & Articolo.Categoria.IdCategoria.ToString & ","
                cSQL &= Articolo.IdModello.ToString & ","
                ' These two literal zeros fill IDMODELLO_LISTINO and IDSTATO, which this form
                ' never sets.
                cSQL &= " 0,"
                cSQL &= " 0,"
                ' Booleans become the literals 1 and 0 through IIf.
                cSQL &= " " & IIf(Articolo.TipoGiacenza.Gestibile, "1", "0") & ","
                cSQL &= " " & IIf(Articolo.Serializzabile, "1", "0") & ","
                ' Literal zero for IDCRITERIO.
                cSQL &= " 0,"
                ' VENDIBILE stores the inverse of the Vendibile property: True writes 0 and False
                ' writes 1. The update at the same column keeps that mapping, and both must change
                ' together.
                cSQL &= " " & IIf(Articolo.Vendibile, "0", "1") & ","
                ' The track bar position is stored as the DECIMALI column.
                cSQL &= " " & TrackBarPrecisione.Value.ToString & ","
                If chkVariabile.Checked Then
                    cSQL &= " 1,"
                Else
                    cSQL &= " 0,"
                End If
                cSQL &= " " & IIf(chkValoreBollato.Checked, "1", "0") & ","
                cSQL &= " " & IIf(chkArrotonda5cent.Checked, "1", "0") & ","
                ' When the article has no validity object, the Definizione of a freshly
                ' constructed clsValiditaOggetto is written instead, so the column always receives
                ' some value.
                cSQL &= " " & "'" & If(Articolo.ValiditaArticolo IsNot Nothing, Articolo.ValiditaArticolo.Definizione, New clsValiditaOggetto().Definizione) & "',"
                ' Both the insert and the update timestamps use the database server's clock, not
                ' the client's.
                cSQL &= " sysdate,"
                cSQL &= " sysdate,"
                ' The number is turned into text with the current culture, so a decimal comma is
                ' replaced by a dot for the SQL literal: 2,5 becomes 2.5.
                cSQL &= " " & txtQtaConfezione.Number.ToString.Replace(",", ".") & ","
                ' On insert the article code is always produced in the database by
                ' F_GET_CODART_CONTATORE from the selected code type; the code shown in UsrCodArt
                ' is not written here.
                cSQL &= " F_GET_CODART_CONTATORE('" & UsrCodArt.TipoCodice.Replace("'", "''") & "')"
                cSQL &= " )"
                ' The value returned by this overload for the IDARTICOLO column becomes the new
                ' article's id on oArticolo, so the dependent rows written below can refer to it.
                oArticolo.IdArticolo = Connection.ExecuteNonQuery(cSQL, "IDARTICOLO", False)
                'inizio 13.04.2016
                lProponiGrigliaListiniFiliali = True
                'fine 13.04.2016
            Else
                ' The update rewrites most descriptive columns. It leaves IDMODELLO_LISTINO,
                ' IDSTATO, IDCRITERIO, DATA_INS and DATA_AGG as they are.
                cSQL = "update articoli "
                cSQL &= " set"
                cSQL &= " DESCR = '" & Articolo.Descr.Trim.Replace("'", "''") & "',"
                cSQL &= " NOME = '" & Articolo.Nome.Trim.Replace("'", "''") & "',"
                If txtBarCode.Text.Trim <> "" Then
                    cSQL &= " BAR_CODE = '" & txtBarCode.Text.Replace("'", "''") & "',"
                Else
                    cSQL &= " BAR_CODE = null,"
                End If
                ' CODICE has three outcomes. If the type and code are both non-blank and the
                ' control reports a change, a new counter value is generated. If both are
                ' non-blank and unchanged, the code copied from UsrCodArt is kept. If either is
                ' blank, the code is cleared to NULL.
                If UsrCodArt.TipoCodice.Trim <> "" AndAlso UsrCodArt.Codice.Trim <> "" Then
                    If UsrCodArt.HasChanged Then
                        cSQL &= " CODICE = F_GET_CODART_CONTATORE('" & UsrCodArt.TipoCodice.Replace("'", "''") & "'),"
                    Else
                        cSQL &= " CODICE = '" & Articolo.Codice.Replace("'", "''") & "',"
                    End If
                Else
                    cSQL &= " CODICE = null,"
                End If
                cSQL &= " IDUDM = " & Articolo.Udm.IdUdm.ToString & ","
                cSQL &= " SCALA_UDM = " & Articolo.ScalaUdm.ScalaUdm.ToString & ","
                cSQL &= " IDCATEGORIA = " & Articolo.Categoria.IdCategoria.ToString & ","
                cSQL &= " IDTIPO_GIACENZA = " & IIf(Articolo.TipoGiacenza.Gestibile, "1", "0") & ","
                cSQL &= " IDFLAG_SERIALE = " & IIf(Articolo.Serializzabile, "1", "0") & ","
                cSQL &= " VENDIBILE = " & IIf(Articolo.Vendibile, "0", "1") & ","
                cSQL &= " DECIMALI = " & TrackBarPrecisione.Value.ToString & ","
                cSQL &= " IDMODELLO_ARTICOLO = " & Articolo.IdModello.ToString & ","
                If chkVariabile.Checked Then
                    cSQL &= " PREZZO_VARIABILE = 1,"
                Else
                    cSQL &= " PREZZO_VARIABILE = 0,"
                End If
                cSQL &= " QTA_CONFEZIONE = " & txtQtaConfezione.Number.ToString.Replace(",", ".") & ","
                cSQL &= " VALORE_BOLLATO = " & IIf(chkValoreBollato.Checked, "1", "0") & ","
                cSQL &= " ARROTONDAMENTO_CENT = " & IIf(chkArrotonda5cent.Checked, "1", "0") & ","
                ' This is the last SET item, so it carries no trailing comma. Any column added
                ' after it must move the comma.
                cSQL &= " VALIDITA_ARTICOLO = '" & If(Articolo.ValiditaArticolo IsNot Nothing, Articolo.ValiditaArticolo.Definizione, New clsValiditaOggetto().Definizione) & "'"
                cSQL &= " where "
                ' The update is keyed only on the article id, so it touches at most the one row of
                ' this article.
                cSQL &= " IDARTICOLO = " & Articolo.IdArticolo.ToString
                ' This overload has no key column, and its return value is not used.
                Connection.ExecuteNonQuery(cSQL, False)
            End If
            'fine

            'INSERT, UPDATE ARTICOLI_TIPO_CAUSALE

            If cmbCarico.SelectedItem Is Nothing Then
                ' Forces the first entry when nothing is chosen, so the CType casts below find an
                ' item. On an empty combo, setting index 0 raises an exception that ends the save
                ' through the outer Catch.
                cmbCarico.SelectedIndex = 0
            End If

            ' Same fallback for the unload combo, which feeds the 'U' row below.
            If cmbScarico.SelectedItem Is Nothing Then
                cmbScarico.SelectedIndex = 0
            End If

            ' This is a check-then-write upsert that keeps one 'E' row per article. cmbCarico
            ' supplies its causal id; the 'U' block below repeats the pattern with cmbScarico.
            cSQL = "select * from articoli_tipo_causale where tipo_movimento = 'E' and idarticolo = " & Articolo.IdArticolo.ToString
            Dim oRecordSet As IRecordSet = Connection.ExecuteQuery(cSQL)
            ' EOF on the lookup means no 'E' row exists yet for this article, so one is inserted.
            ' Otherwise the existing row is updated.
            If oRecordSet.EOF Then
                cSQL = "insert into articoli_tipo_causale "
                cSQL &= " ("
                cSQL &= " idarticolo,"
                cSQL &= " tipo_movimento,"
                cSQL &= " idtipo_causale"
                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                cSQL &= " " & Articolo.IdArticolo.ToString & ","
                cSQL &= " 'E',"
                ' With stock handling unchecked, the causal id is written as 0 whatever the combo
                ' shows.
                If chkGIACENZA.Checked Then
                    cSQL &= " " & CType(cmbCarico.SelectedItem, clsTipoCausale).IdTipoCausale.ToString
                Else
                    cSQL &= " 0"
                End If
                cSQL &= " )"
                Connection.ExecuteNonQuery(cSQL, False)
            Else
                cSQL = "update articoli_tipo_causale "
                cSQL &= " set "
                ' Rewriting tipo_movimento with the value the WHERE clause already matches leaves
                ' it unchanged. Only idtipo_causale actually changes.
                cSQL &= " tipo_movimento = 'E',"
                If chkGIACENZA.Checked Then
                    cSQL &= " idtipo_causale = " & CType(cmbCarico.SelectedItem, clsTipoCausale).IdTipoCausale.ToString
                Else
                    cSQL &= " idtipo_causale = 0"
                End If
                cSQL &= " where"
                cSQL &= " idarticolo = " & Articolo.IdArticolo.ToString
                cSQL &= " and"
                cSQL &= " tipo_movimento = 'E'"
                Connection.ExecuteNonQuery(cSQL, False)
            End If
            ' The recordset is closed before the variable is reused for the 'U' lookup.
            oRecordSet.Close()
            ' Same upsert as above for the 'U' row, fed by cmbScarico.
            cSQL = "select * from articoli_tipo_causale where tipo_movimento = 'U' and idarticolo = " & Articolo.IdArticolo.ToString
            oRecordSet = Connection.ExecuteQuery(cSQL)
            If oRecordSet.EOF Then
                cSQL = "insert into articoli_tipo_causale "
                cSQL &= " ("
                cSQL &= " idarticolo,"
                cSQL &= " tipo_movimento,"
                cSQL &= " idtipo_causale"
                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                cSQL &= " " & Articolo.IdArticolo.ToString & ","
                cSQL &= " 'U',"
                If chkGIACENZA.Checked Then
                    ' Reads the unload combo, unlike the 'E' insert, which reads the load combo.
                    cSQL &= " " & CType(cmbScarico.SelectedItem, clsTipoCausale).IdTipoCausale.ToString
                Else
                    cSQL &= " 0"
                End If
                cSQL &= " )"
                Connection.ExecuteNonQuery(cSQL, False)
            Else
                cSQL = "update articoli_tipo_causale "
                cSQL &= " set "
                cSQL &= " tipo_movimento = 'U',"
                If chkGIACENZA.Checked Then
                    cSQL &= " idtipo_causale = " & CType(cmbScarico.SelectedItem, clsTipoCausale).IdTipoCausale.ToString
                Else
                    cSQL &= " idtipo_causale = 0"
                End If
                cSQL &= " where"
                cSQL &= " idarticolo = " & Articolo.IdArticolo.ToString
                cSQL &= " and"
                cSQL &= " tipo_movimento = 'U'"
                Connection.ExecuteNonQuery(cSQL, False)
            End If
            ' Closes the 'U' lookup; the variable is reused later for price-row lookups.
            oRecordSet.Close()

            ' Decode rows are replaced wholesale rather than merged. Every existing row for the
            ' article is deleted, then the current list is inserted again. A missing or empty list
            ' therefore leaves the article with no decode rows.
            cSQL = "delete from decode_articoli where idarticolo = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", oArticolo.IdArticolo), False)

            If oArticolo IsNot Nothing AndAlso oArticolo.ListaDecodeArticolo IsNot Nothing AndAlso oArticolo.ListaDecodeArticolo.Count > 0 Then
                Dim eDecode As DictionaryEntry
                Dim oDecode As clsDecodeArticolo
                Dim oDecodeToAdd As clsDecodeArticolo
                ' The list is enumerated as DictionaryEntry pairs, and each Value is taken as a
                ' clsDecodeArticolo. Rows are inserted in the collection's enumeration order.
                For Each eDecode In oArticolo.ListaDecodeArticolo
                    oDecode = eDecode.Value
                    ' Each entry is copied onto the saved article id, so entries built while the
                    ' article was still new, with id 0, are stored under the real id.
                    oDecodeToAdd = New clsDecodeArticolo(oArticolo.IdArticolo, oDecode.IdAnagrafica, oDecode.CodExtern, oDecode.CodCatalogo, oDecode.BarCode)
                    cSQL = "INSERT INTO DECODE_ARTICOLI " & _
                    " (IDARTICOLO, IDANAGRAFICA, COD_EXTERN, COD_CATALOGO, BAR_CODE)" & _
                    " VALUES" & _
                    " (:pIDARTICOLO, :pIDANAGRAFICA, :pCOD_EXTERN, :pCOD_CATALOGO, :pBAR_CODE)"
                    ' A fresh parameter set is built per row, so no values carry over between
                    ' inserts.
                    Dim oParam As New clsParameters()
                    oParam.Add(":pIDARTICOLO", oDecodeToAdd.IdArticolo)
                    oParam.Add(":pIDANAGRAFICA", oDecodeToAdd.IdAnagrafica)
                    oParam.Add(":pCOD_EXTERN", oDecodeToAdd.CodExtern)
                    oParam.Add(":pCOD_CATALOGO", oDecodeToAdd.CodCatalogo)
                    oParam.Add(":pBAR_CODE", oDecodeToAdd.BarCode)
                    Connection.ExecuteNonQuery(cSQL, oParam, False)
                Next
            End If

            ' An explicit COMMIT makes the article, causal and decode writes permanent before
            ' image handling starts. Failures after this point do not undo them.
            Connection.ExecuteNonQuery("COMMIT", False)

            ' Stored images are deleted on every save and written again only when Articolo.Image
            ' is set, so clearing the image on the form removes the stored one.
            cSQL = "delete from immagini_articolo where idarticolo = " + Articolo.IdArticolo.ToString
            Connection.ExecuteNonQuery(cSQL, False)
            'inizio 12.05.2016
            'serve per cancellare immagini non più attive
            cSQL = "delete from IMMAGINI_VARIANTI where idarticolo = " + Articolo.IdArticolo.ToString
            Connection.ExecuteNonQuery(cSQL, False)
            'fine 12.05.2016
            If Articolo.Image IsNot Nothing Then
                ' Saves the current main image through the shared static helper of clsArticolo.
                clsArticolo.SaveImageArticoloStatic(Connection, Articolo.IdArticolo, Articolo.Image)
            End If
            'inizio 03.01.2018
            'verifica presenza o meno condizione originale
            'altrimenti confronto un oObject con un oImage e  non mi risolve per articoli senza 
            '################################################################
            If oOriginalImage Is Nothing Then
                ' The keyboard prompt appears in every branch except one: both the original and
                ' the current image exist and Equals reports them equal. When both are Nothing the
                ' prompt still appears, and a Yes passes Nothing to SaveImageArticolo.
                If oArticolo.Image Is Nothing Then
                    ' The question, which asks whether keyboard layout images should be updated
                    ' too, is asked only when CheckArticolo returns True for this article.
                    If ClassiArticolo.clsTastiera.CheckArticolo(Connection, oArticolo.IdArticolo) Then
                        If BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            ClassiArticolo.clsTastiera.SaveImageArticolo(Connection, oArticolo.IdArticolo, oArticolo.Image)
                        End If
                    End If
                Else
                    ' The original image was Nothing and an image is now present, so the keyboard
                    ' images may need the new picture.
                    If ClassiArticolo.clsTastiera.CheckArticolo(Connection, oArticolo.IdArticolo) Then
                        If BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            ClassiArticolo.clsTastiera.SaveImageArticolo(Connection, oArticolo.IdArticolo, oArticolo.Image)
                        End If
                    End If
                End If
            Else
                ' The original image existed and has been removed; a Yes passes Nothing to the
                ' keyboard layouts.
                If oArticolo.Image Is Nothing Then
                    If ClassiArticolo.clsTastiera.CheckArticolo(Connection, oArticolo.IdArticolo) Then
                        If BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            ClassiArticolo.clsTastiera.SaveImageArticolo(Connection, oArticolo.IdArticolo, oArticolo.Image)
                        End If
                    End If
                Else
                    ' Both images exist, so only a difference reported by Equals leads to the
                    ' prompt.
                    If Not oOriginalImage.Equals(oArticolo.Image) Then
                        If ClassiArticolo.clsTastiera.CheckArticolo(Connection, oArticolo.IdArticolo) Then
                            If BoxMsgBox.Message("Aggiornare anche le immagini dei layouts di tastiera ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                ClassiArticolo.clsTastiera.SaveImageArticolo(Connection, oArticolo.IdArticolo, oArticolo.Image)
                            End If
                        End If
                    End If
                End If
            End If
            '##################################################################
            'fine 03.01.2018

            Articolo.IdPrint = CType(cmbPrint.SelectedItem, clsItemPrint).IdPrint
            ' IdPrint is assigned from cmbPrint just before this call. With no selection, the cast
            ' yields Nothing, reading IdPrint throws, and the outer Catch reports the failure.
            Articolo.SaveIdPrint()
            'Inizio 20.06.2017
            'salvo immagini se ce ne sono
            'inizio 30.08.2018
            If oListImageGallery IsNot Nothing AndAlso Articolo.IdArticolo > 0 Then
                'fine 30.08.2018
                cSQL = "delete from GALLERIA_ARTICOLI where IDARTICOLO = " & Articolo.IdArticolo.ToString
                ' The gallery is rebuilt from oListImageGallery only when that list exists and the
                ' article has an id. The delete is committed at once, before any rows are
                ' reinserted.
                Connection.ExecuteNonQuery(cSQL, False)
                Connection.ExecuteNonQuery("commit", False)
                ' Each key becomes the INDICE of its gallery row. Entries with a Nothing value are
                ' skipped, so that index ends up with no row.
                For Each imgData As DictionaryEntry In oListImageGallery
                    If imgData.Value IsNot Nothing Then
                        ' The row is inserted with a NULL image and committed first, so SaveStream
                        ' below has an existing row, matched by IDARTICOLO and INDICE, to write
                        ' the blob into.
                        cSQL = "insert into GALLERIA_ARTICOLI (IDARTICOLO, INDICE, IMMAGINE) values"
                        cSQL &= " ("
                        cSQL &= " " & Articolo.IdArticolo.ToString & ","
                        cSQL &= " " & imgData.Key.ToString & ","
                        cSQL &= " null"
                        cSQL &= " )"
                        Connection.ExecuteNonQuery(cSQL, False)
                        Connection.ExecuteNonQuery("commit", False)

                        Dim immage As System.Drawing.Image = imgData.Value
                        Dim immagineStream As New System.IO.MemoryStream
                        ' The gallery image is encoded as JPEG into memory. Position is then reset
                        ' to 0 so the Bitmap built from this stream reads it from the start.
                        immage.Save(immagineStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                        immagineStream.Position = 0

                        'inizio 03.04.2019
                        'resize immagine
                        Dim j As New ImageResizer.ImageJob() With {
                            .Instructions = New ImageResizer.Instructions("format=jpg"),
                            .DisposeSourceObject = True
                        }
                        ' Receives the ImageResizer output built with the format=jpg instruction.
                        ' DisposeSourceObject lets the job release the Bitmap it was given.
                        Dim m As New System.IO.MemoryStream
                        j.Source = New Bitmap(immagineStream)
                        j.Dest = m
                        j.Build()

                        ' The smaller encoding is stored. For example, an 80,000-byte first JPEG
                        ' against a 95,000-byte resized one keeps the first; m then refers to the
                        ' same stream as immagineStream.
                        If immagineStream.Length < m.Length Then
                            'significa che l'immagine originale è più piccola
                            'della conversione, quindi scelgo la originale
                            m.Dispose()
                            m = immagineStream
                        End If
                        'fine 03.04.2019

                        Connection.SaveStream("GALLERIA_ARTICOLI", "IMMAGINE", "IDARTICOLO = " & Articolo.IdArticolo.ToString & " and INDICE = " & imgData.Key.ToString, m)
                        ' When m was swapped to the first stream, both Dispose calls hit the same
                        ' MemoryStream; calling Dispose more than once on it is allowed.
                        m.Dispose()
                        immagineStream.Dispose()
                    End If
                Next
            End If
            ' The following Articolo methods persist discount codes, the scale flag, the coupon
            ' flag and branch data. They run after the article row exists, so they can use its id.
            Articolo.SaveCodiciSconto()
            Articolo.SaveFlagBilancia()
            Articolo.SaveFlagEmettereCoupon()
            Articolo.SaveFiliali(Nothing)
            ' Days, hours and minutes come from three numeric controls: 2, 3 and 30 give a reorder
            ' time of 2.03:30:00. The stock fields are assigned before SaveFlagsGiacenza is
            ' called.
            Articolo.TempoRiordino = New TimeSpan(numRiordinoGG.Value, numRiordinoHH.Value, numRiordinoMI.Value, 0)
            Articolo.QtaScortaMinima = txtQtaScortaMinima.Number
            Articolo.QtaScortaMassima = txtQtaScortaMassima.Number
            ' Immediate unload is True only when stock handling is also checked, whatever the
            ' second checkbox shows.
            Articolo.ScaricoImmediato = chkGIACENZA.Checked AndAlso chkScaricoImmediato.Checked
            Articolo.SaveFlagsGiacenza()


            'INSERT,UPDATE LISTINI E PREZZI
            Dim bUpdate As Boolean = False
            ' These flags are declared once outside the loops and reset at the start of every
            ' stored price row, so no result leaks from one row to the next.
            Dim bUpdateStato As Boolean = False
            Dim bUpdateImponibile As Boolean = False
            Dim bUpdateLordo As Boolean = False
            Dim bUpdateValIva As Boolean = False
            'inizio 30.05.2016
            Dim bUpdateAliquota As Boolean = False
            'fine 30.05.2016
            Dim bUpdateInizio As Boolean = False
            Dim bUpdateFine As Boolean = False
            Dim bUpdateQtaUni As Boolean = False
            Dim bUpdateArrotondamento As Boolean = False

            ' A price-list entry with IdListino 0 is new and gets a LISTINI_ARTICOLI header, but
            ' only if it holds at least one price row. A new empty entry writes nothing and keeps
            ' IdListino 0.
            For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                If oListinoArticolo.IdListino = 0 Then 'Insert listino_articolo
                    'inizio 11.12.2013 - no per listini segmentazione
                    'fine 11.12.2013 - si sempre
                    If oListinoArticolo.Listini.Count > 0 Then
                        ' The id is obtained before the insert because the LISTINO price rows
                        ' written below store it in their idlistino column.
                        oListinoArticolo.IdListino = GetNewIDLISTINO()
                        cSQL = "insert into listini_articoli"
                        cSQL &= " ("
                        cSQL &= " idlistino,"
                        cSQL &= " idarticolo,"
                        cSQL &= " idanagrafica,"
                        cSQL &= " idtipo_listino,"
                        cSQL &= " idvariante,"
                        cSQL &= " idvaluta"
                        cSQL &= " )"
                        cSQL &= " values"
                        cSQL &= " ("
                        cSQL &= " " & oListinoArticolo.IdListino.ToString & ","
                        cSQL &= " " & Articolo.IdArticolo.ToString & ","
                        cSQL &= " " & oListinoArticolo.IdAnagrafica.ToString & ","
                        cSQL &= " " & oListinoArticolo.TipoListino.IdTipoListino.ToString & ","
                        cSQL &= " " & oListinoArticolo.IdVariante.ToString & ","
                        ' The currency id is text, so it is quoted and its quotes are doubled.
                        cSQL &= " '" & oListinoArticolo.Valuta.IdValuta.Replace("'", "''") & "'"
                        cSQL &= " )"
                        'inizio 14.03.2014
                        Try
                            ' The statement is logged before it runs. The empty Catch keeps a
                            ' logging failure from stopping the save.
                            clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINI_ARTICOLI) cSQ = " & cSQL, Nothing)
                        Catch ex As Exception

                        End Try
                        Connection.ExecuteNonQuery(cSQL, False)

                        ' A new list saves its discount through the parameterless Save. An
                        ' existing list uses the overload that receives the list id, the
                        ' percentage and the connection.
                        If oListinoArticolo.Sconto IsNot Nothing Then
                            oListinoArticolo.Sconto.Save()
                        End If

                        'inizio 13.04.2016
                        lProponiGrigliaListiniFiliali = True
                        'fine 13.04.2016
                    End If
                Else 'lo Update dovra essere per gestire gli sconti di listini vecchi
                    If oListinoArticolo.Sconto IsNot Nothing Then
                        oListinoArticolo.Sconto.Save(oListinoArticolo.IdListino, oListinoArticolo.Sconto.Percentuale, Connection)
                    End If
                End If
                ' Price rows are processed for new and existing lists alike, using the IdListino
                ' set above.
                If oListinoArticolo.Listini.Count > 0 Then
                    For Each oListino As clsListino In oListinoArticolo.Listini
                        ' An IdPrezzo of zero or less marks a price row not yet stored. It is
                        ' inserted only when its state is 0; unstored rows in any other state are
                        ' ignored.
                        If oListino.IdPrezzo <= 0 Then
                            If oListino.IdStato = 0 Then
                                'inizio 13.04.2016
                                lProponiGrigliaListiniFiliali = True
                                'fine 13.04.2016
                                'Insert listino
                                cSQL = "insert into listino "
                                cSQL &= " ("
                                cSQL &= " idstato,"
                                cSQL &= " idlistino,"
                                cSQL &= " imponibile,"
                                cSQL &= " importo,"
                                cSQL &= " val_iva,"
                                cSQL &= " idiva,"
                                cSQL &= " qta_min,"
                                cSQL &= " qta_max,"
                                cSQL &= " qta_uni,"
                                cSQL &= " prezzo_variabile,"
                                cSQL &= " inizio_idprezzo,"
                                cSQL &= " fine_idprezzo,"
                                cSQL &= " arrotondamento"
                                cSQL &= " )"
                                cSQL &= " values"
                                cSQL &= " ("
                                ' New price rows always start with state 0, and qta_min and
                                ' qta_max are left NULL.
                                cSQL &= " 0,"
                                cSQL &= " " & oListinoArticolo.IdListino.ToString & ","
                                cSQL &= " " & oListino.Netto.ToString.Replace(",", ".") & ","
                                cSQL &= " " & oListino.Lordo.ToString.Replace(",", ".") & ","
                                cSQL &= " " & oListino.ValIva.ToString.Replace(",", ".") & ","
                                cSQL &= " " & oListino.Iva.IdIva.ToString & ","
                                cSQL &= " null,"
                                cSQL &= " null,"
                                cSQL &= " " & oListino.QtaUni.ToString.Replace(",", ".") & ","
                                cSQL &= " " & IIf(oListino.PrezzoVariabile, "1", "0") & ","
                                'inizio 31.03.2016
                                'ajusto il discorso della multioperatività
                                If oListino.InizioIdPrezzo = Nothing OrElse oListino.InizioIdPrezzo = Date.MinValue Then
                                    ' For a Date, Nothing is the default value Date.MinValue, so
                                    ' an unset start falls back to the form's dNowEditArticolo.
                                    ' The .NET pattern and the Oracle to_date mask must stay
                                    ' field-for-field identical: day, month, four-digit year,
                                    ' 24-hour clock with dot separators.
                                    cSQL &= " to_date('" & Format(dNowEditArticolo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                Else
                                    cSQL &= " to_date('" & Format(oListino.InizioIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                End If
                                'fine 31.03.2016
                                If oListino.FineIdPrezzo = Nothing Then
                                    ' An unset end date leaves the price row open-ended as NULL.
                                    cSQL &= " null,"
                                Else
                                    cSQL &= " to_date('" & Format(oListino.FineIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                End If
                                cSQL &= oListino.Arrotondamento.ToString.Replace(",", ".")
                                cSQL &= " )"
                                'inizio 14.03.2014
                                Try
                                    clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO) cSQ = " & cSQL, oListino)
                                Catch ex As Exception

                                End Try
                                ' The generated IDPREZZO is stored back on the price object, so a
                                ' second save of the same form updates this row instead of
                                ' inserting it again.
                                oListino.IdPrezzo = Connection.ExecuteNonQuery(cSQL, "IDPREZZO", False)
                            End If
                        Else
                            ' Reset here because these flags survive from the previous price row
                            ' of the loop.
                            bUpdateStato = False
                            bUpdate = False
                            bUpdateImponibile = False
                            bUpdateLordo = False
                            bUpdateValIva = False
                            bUpdateAliquota = False
                            bUpdateInizio = False
                            bUpdateFine = False
                            bUpdateQtaUni = False
                            bUpdateArrotondamento = False
                            'inizio 15.03.2014
                            Dim bAggiornaStatoPrezzoPrecedente As Boolean = False
                            'fine 15.03.2014
                            cSQL = "select * from listino where idprezzo = " & oListino.IdPrezzo.ToString
                            ' Looks up the stored version of the price row. If the row is missing,
                            ' every flag stays False and nothing is written for it.
                            oRecordSet = Connection.ExecuteQuery(cSQL)
                            If Not oRecordSet.EOF Then
                                ' A stored state of 0 and an edited state of 0 means the price row
                                ' is still live, so its fields are compared in a fixed order. That
                                ' order is imponibile, idiva, importo, val_iva, inizio_idprezzo,
                                ' fine_idprezzo, qta_uni, arrotondamento. Every field is compared,
                                ' and each differing field sets its own flag and bUpdate.
                                If oRecordSet.Fields("idstato").Value = 0 And oListino.IdStato = 0 Then 'in attivazione
                                    ' VB's And evaluates both sides of the state test above.
                                    ' bUpdate starts from the net-amount comparison, and
                                    ' bUpdateImponibile holds the same result, so whenever bUpdate
                                    ' is True at least one column flag is True too.
                                    bUpdate = oRecordSet.Fields("imponibile").Value <> oListino.Netto
                                    'inizio 30.05.2016
                                    'per gestire il ricalcolo del lordo se cambia l'IVA dell'articolo(listino)
                                    bUpdateImponibile = oRecordSet.Fields("imponibile").Value <> oListino.Netto
                                    'fine 30.05.2016
                                    bUpdateAliquota = oRecordSet.Fields("idiva").Value <> oListino.Iva.IdIva
                                    bUpdate = bUpdate OrElse bUpdateAliquota
                                    bUpdateLordo = oRecordSet.Fields("importo").Value <> oListino.Lordo
                                    bUpdate = bUpdate OrElse bUpdateLordo
                                    bUpdateValIva = oRecordSet.Fields("val_iva").Value <> oListino.ValIva
                                    bUpdate = bUpdate OrElse bUpdateValIva
                                    ' An edited start left unset is Date.MinValue, which differs
                                    ' from any stored date. The row is then flagged, and the
                                    ' in-place update writes dNowEditArticolo plus one second as
                                    ' the new start.
                                    bUpdateInizio = oRecordSet.Fields("inizio_idprezzo").Value <> oListino.InizioIdPrezzo
                                    bUpdate = bUpdate OrElse bUpdateInizio
                                    ' When the stored end is NULL, only an end date set on the
                                    ' form counts as a change. An unset end on both sides leaves
                                    ' the flags False.
                                    If oRecordSet.Fields("fine_idprezzo").IsNull Then
                                        If oListino.FineIdPrezzo <> Nothing Then
                                            bUpdate = True
                                            bUpdateFine = True
                                        End If
                                    Else
                                        bUpdateFine = oRecordSet.Fields("fine_idprezzo").Value <> oListino.FineIdPrezzo
                                        bUpdate = bUpdate OrElse bUpdateFine
                                    End If
                                    ' Unit quantity and rounding are compared last; each sets its
                                    ' own flag and folds into bUpdate.
                                    bUpdateQtaUni = oRecordSet.Fields("qta_uni").Value <> oListino.QtaUni
                                    bUpdate = bUpdate OrElse bUpdateQtaUni
                                    bUpdateArrotondamento = oRecordSet.Fields("arrotondamento").Value <> oListino.Arrotondamento
                                    bUpdate = bUpdate OrElse bUpdateArrotondamento
                                    'inizio 15.03.2014
                                ElseIf oRecordSet.Fields("idstato").Value = 0 And oListino.IdStato = 1 Then
                                    ' A live stored row that the form has moved to state 1 is only
                                    ' marked as state 1 below. No field comparison or new row
                                    ' happens.
                                    bUpdate = False
                                    bAggiornaStatoPrezzoPrecedente = True
                                    'fine 15.03.2014
                                End If
                            End If
                            ' The recordset is closed before any statement for this price row is
                            ' executed.
                            oRecordSet.Close()
                            'inizio 15.03.2014
                            If bAggiornaStatoPrezzoPrecedente Then
                                'inizio 13.04.2016
                                lProponiGrigliaListiniFiliali = True
                                'fine 13.04.2016
                                cSQL = "update listino set idstato = 1 where idprezzo = " & oListino.IdPrezzo.ToString
                                'inizio 14.03.2014
                                Try
                                    ' Logged before running, like every price statement, with
                                    ' errors ignored.
                                    clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO IDSTATO = 1) cSQ = " & cSQL, oListino)
                                Catch ex As Exception

                                End Try
                                ' Only idstato changes; amounts and dates of the row stay as
                                ' stored.
                                Connection.ExecuteNonQuery(cSQL, False)
                                'fine 15.03.2014
                            ElseIf bUpdate Then
                                'inizio 13.04.2016
                                lProponiGrigliaListiniFiliali = True
                                'fine 13.04.2016
                                'inizio 15.03.2014
                                'inizio 27.03.2012
                                If Not oListinoArticolo.MultiListino(dNowEditArticolo) And oListino.FineIdPrezzo = Nothing Then
                                    'fine 27.03.2012
                                    'inizio 31.03.2016
                                    If oListino.FineIdPrezzo = Nothing OrElse oListino.FineIdPrezzo = Date.MinValue Then
                                        ' A change to an open-ended row is handled in one of two
                                        ' ways. If MultiListino reports False for
                                        ' dNowEditArticolo, the stored row is closed at
                                        ' dNowEditArticolo minus one second and a new row starts
                                        ' at plus one second: at 10:00:00, the old row ends
                                        ' 09:59:59 and the new one starts 10:00:01. Otherwise, or
                                        ' when an end date is set, the row is updated in place.
                                        cSQL = "update listino set fine_idprezzo = :pFINE_IDPREZZO where idprezzo = " & oListino.IdPrezzo.ToString
                                        'inizio 14.03.2014
                                        Try
                                            clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO fine_idprezzo(1) = ...) cSQ = " & cSQL, oListino)
                                        Catch ex As Exception

                                        End Try
                                        'inizio 31.03.2016
                                        'creo un fine_idprezzo nel nuovo fine > inizio del precedente di un secondo
                                        Connection.ExecuteNonQuery(cSQL, New clsParameters(":pFINE_IDPREZZO", dNowEditArticolo.AddSeconds(-1)), False)
                                        'fine 31.03.2016
                                        'fine 15.03.2014
                                    Else
                                        'inizio 11.03.2016
                                        'ajustamento ai nuovi menu
                                        cSQL = "update listino set fine_idprezzo = :pFINE_IDPREZZO where idprezzo = " & oListino.IdPrezzo.ToString
                                        'inizio 14.03.2014
                                        Try
                                            clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO fine_idprezzo(2) = ...) cSQ = " & cSQL, oListino)
                                        Catch ex As Exception

                                        End Try
                                        Connection.ExecuteNonQuery(cSQL, New clsParameters(":pFINE_IDPREZZO", oListino.FineIdPrezzo), False)
                                        'fine 11.03.2016
                                        'fine 31.03.2016
                                    End If
                                    'Insert listino
                                    cSQL = "insert into listino "
                                    cSQL &= " ("
                                    cSQL &= " idstato,"
                                    cSQL &= " idlistino,"
                                    cSQL &= " imponibile,"
                                    cSQL &= " importo,"
                                    cSQL &= " val_iva,"
                                    cSQL &= " idiva,"
                                    cSQL &= " qta_min,"
                                    cSQL &= " qta_max,"
                                    cSQL &= " qta_uni,"
                                    cSQL &= " prezzo_variabile,"
                                    cSQL &= " inizio_idprezzo,"
                                    cSQL &= " fine_idprezzo,"
                                    cSQL &= " arrotondamento"
                                    cSQL &= " )"
                                    cSQL &= " values"
                                    cSQL &= " ("
                                    ' The replacement row is active (state 0) and is inserted
                                    ' open-ended, with a NULL end date.
                                    cSQL &= " 0,"
                                    cSQL &= " " & oListinoArticolo.IdListino.ToString & ","
                                    cSQL &= " " & oListino.Netto.ToString.Replace(",", ".") & ","
                                    cSQL &= " " & oListino.Lordo.ToString.Replace(",", ".") & ","
                                    cSQL &= " " & oListino.ValIva.ToString.Replace(",", ".") & ","
                                    cSQL &= " " & oListino.Iva.IdIva.ToString & ","
                                    cSQL &= " null,"
                                    cSQL &= " null,"
                                    cSQL &= " " & oListino.QtaUni.ToString.Replace(",", ".") & ","
                                    cSQL &= " " & IIf(oListino.PrezzoVariabile, "1", "0") & ","
                                    'inizio 31.03.2016
                                    'devo controllare se mi occorre fare prima dell'inserimento l'update della riga del listino precedente per definire il corretto inizio_idprezzo della nuova riga.
                                    'QUINDI se il fine_idprezzo del listino precedente è nullo faccio l'update e poi se serve faccio l'insert del nuovo listino con il nuovo inizio_idprezzo quindi > al precedente di fine_idprezzo
                                    'oppure se la riga precedente ha un fine_idprezzo definito = > alla nuova prezzoPartProgr, devo cambiare l'aldome dell'insert ed adeguare quindi l'inizio_idprezzo del nuovo listino al valore definito
                                    'di fine dal precedente e poi vado a fare l'insert
                                    'il nuovo metodo gestisce anche la funzione di multioperatività prevista fin dall'origine
                                    'inizio 15.03.2014
                                    If oListino.InizioIdPrezzo = Nothing OrElse oListino.InizioIdPrezzo = Date.MinValue Then
                                        ' Matches the close time above: the new row starts two
                                        ' seconds after the old row's end.
                                        cSQL &= " to_date('" & Format(dNowEditArticolo.AddSeconds(1), "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                    Else
                                        cSQL &= " to_date('" & Format(oListino.InizioIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                    End If
                                    'fine 15.03.2014
                                    cSQL &= " null,"
                                    ' Rounding is the last value, so it carries no trailing comma.
                                    cSQL &= " " & oListino.Arrotondamento.ToString.Replace(",", ".")
                                    'fine 31.03.2016
                                    cSQL &= " )"
                                    'inizio 14.03.2014
                                    Try
                                        clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO INSERT) cSQ = " & cSQL, oListino)
                                    Catch ex As Exception

                                    End Try
                                    ' From here on the price object refers to the new row, so a
                                    ' later save compares against it and not against the closed
                                    ' one.
                                    oListino.IdPrezzo = Connection.ExecuteNonQuery(cSQL, "IDPREZZO", False)
                                Else
                                    'Update listino
                                    cSQL = "update listino "
                                    ' Only columns whose flag was raised are written; unchanged
                                    ' columns keep their stored values.
                                    cSQL &= " set "
                                    If bUpdateImponibile Then
                                        cSQL &= " imponibile = " & oListino.Netto.ToString.Replace(",", ".") & ","
                                    End If
                                    If bUpdateLordo Then
                                        cSQL &= " importo = " & oListino.Lordo.ToString.Replace(",", ".") & ","
                                    End If
                                    If bUpdateValIva Then
                                        cSQL &= " val_iva = " & oListino.ValIva.ToString.Replace(",", ".") & ","
                                    End If
                                    'inizio 30.05.2016
                                    'per gestire il ricalcolo del lordo se cambia l'IVA dell'articolo(listino)
                                    If bUpdateAliquota Then
                                        ' The VAT id is written when the aliquota changed,
                                        ' alongside any recalculated amounts flagged above.
                                        cSQL &= " idiva = " & oListino.Iva.IdIva.ToString & ","
                                    End If
                                    'fine 30.05.2016
                                    If bUpdateQtaUni Then
                                        cSQL &= " qta_uni = " & oListino.QtaUni.ToString.Replace(",", ".") & ","
                                    End If
                                    If bUpdateArrotondamento Then
                                        cSQL &= " arrotondamento = " & oListino.Arrotondamento.ToString.Replace(",", ".") & ","
                                    End If
                                    If bUpdateInizio Then
                                        ' An unset start is replaced by dNowEditArticolo plus one
                                        ' second rather than being stored as Date.MinValue.
                                        If oListino.InizioIdPrezzo = Nothing OrElse oListino.InizioIdPrezzo = Date.MinValue Then
                                            cSQL &= " inizio_idprezzo = to_date('" & Format(dNowEditArticolo.AddSeconds(1), "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                        Else
                                            cSQL &= " inizio_idprezzo = to_date('" & Format(oListino.InizioIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                        End If
                                    End If
                                    If bUpdateFine Then
                                        ' An end cleared on the form is written back as NULL.
                                        If oListino.FineIdPrezzo = Nothing Then
                                            cSQL &= " fine_idprezzo = null,"
                                        Else
                                            cSQL &= " fine_idprezzo = to_date('" & Format(oListino.FineIdPrezzo, "dd-MM-yyyy HH.mm.ss") & "', 'DD-MM-YYYY HH24.MI.SS'),"
                                        End If
                                    End If
                                    ' Every SET item ends with a comma, so the last one is
                                    ' stripped: "set imponibile = 12.5," becomes "set imponibile =
                                    ' 12.5". At least one item is always present here, because
                                    ' bUpdate implies one flag.
                                    cSQL = cSQL.TrimEnd
                                    If cSQL.EndsWith(",") Then
                                        cSQL = cSQL.Substring(0, cSQL.Length - 1)
                                    End If
                                    cSQL &= " where idprezzo = " & oListino.IdPrezzo.ToString
                                    'inizio 14.03.2014
                                    Try
                                        clsListino.LogCambioListino(Connection, "frmEditArticolo.SaveArticolo (LISTINO UPDATE) cSQ = " & cSQL, oListino)
                                    Catch ex As Exception

                                    End Try
                                    oListino.IdPrezzo = Connection.ExecuteNonQuery(cSQL, "IDPREZZO", False)
                                End If
                            End If
                            'fine 14.03.2014
                        End If
                    Next
                End If
            Next
            ' Properties are saved inside their own transaction. A failure is rolled back and
            ' swallowed, so the save still reports success.
            If Articolo.Proprieta IsNot Nothing Then
                Connection.BeginTransaction()
                Try
                    Articolo.SaveProprieta()
                    Connection.EndTransaction()
                Catch ex As Exception
                    Connection.RollBack()
                End Try
            End If

            ' ARTICOLI_ANAGRAFICA is rebuilt from the price lists on every save. Old rows are
            ' deleted, then the insert-select below adds one row per qualifying IDANAGRAFICA.
            cSQL = "delete from ARTICOLI_ANAGRAFICA where IDARTICOLO = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            ' The insert has no column list, so the select's four columns, IDANAGRAFICA,
            ' IDARTICOLO, DATA_INS and STATO, must match the table's column order.
            cSQL = "INSERT INTO ARTICOLI_ANAGRAFICA"
            cSQL &= " SELECT"
            cSQL &= " IDANAGRAFICA, IDARTICOLO, SYSDATE AS DATA_INS, 0 AS STATO"
            cSQL &= " FROM"
            cSQL &= " ("
            cSQL &= " SELECT"
            cSQL &= " LA.IDANAGRAFICA,"
            cSQL &= " LA.IDARTICOLO"
            cSQL &= " FROM"
            ' Only price rows in state 0 count. The GROUP BY collapses several prices of the same
            ' list owner into a single row.
            cSQL &= " LISTINI_ARTICOLI LA, LISTINO L"
            cSQL &= " WHERE"
            cSQL &= " LA.IDARTICOLO = :pIDARTICOLO"
            cSQL &= " AND"
            cSQL &= " LA.IDLISTINO = L.IDLISTINO"
            cSQL &= " AND"
            cSQL &= " L.IDSTATO = 0"
            cSQL &= " AND"
            cSQL &= " LA.IDANAGRAFICA > 3"
            cSQL &= " AND"
            cSQL &= " LA.IDTIPO_LISTINO = 1"
            cSQL &= " GROUP BY"
            cSQL &= " LA.IDANAGRAFICA, LA.IDARTICOLO"
            cSQL &= " )"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            ' This and the following tables hold one row per article exactly when the matching
            ' checkbox is checked. Each is cleared and, if checked, refilled, so unchecking
            ' removes the row.
            cSQL = "delete from ART_VIEW_DIBA_VEN where IDARTICOLO = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            If chkViewDibaVendita.Checked Then
                cSQL = "insert into ART_VIEW_DIBA_VEN (IDARTICOLO) values (:pIDARTICOLO)"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)
            End If

            cSQL = "delete from ART_PROPONI_MENU where IDARTICOLO = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            ' A menu proposal row is written only when the DIBA view checkbox is checked, an item
            ' is selected and its Id is not -99.
            If chkViewDibaVendita.Checked AndAlso cmbProponiMenu.SelectedItem IsNot Nothing AndAlso CType(cmbProponiMenu.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id <> -99 Then
                cSQL = "insert into ART_PROPONI_MENU (IDARTICOLO, MODO) values (:pIDARTICOLO, :pMODALITA)"
                Dim oParam As New clsParameters()
                oParam.Add(":pIDARTICOLO", Articolo.IdArticolo)
                ' The selected item's Id is stored in the MODO column.
                oParam.Add(":pMODALITA", CType(cmbProponiMenu.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id)
                Connection.ExecuteNonQuery(cSQL, oParam, True)
            End If

            ' Protected-article flag: the row exists only while chkProtect is checked.
            cSQL = "delete from ARTICOLI_PROTETTI where IDARTICOLO = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            If chkProtect.Checked Then
                cSQL = "insert into ARTICOLI_PROTETTI (IDARTICOLO) values (:pIDARTICOLO)"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)
            End If

            ' Same delete-then-insert pattern for automatic entry on negative stock.
            cSQL = "delete from ARTICOLI_GIACENZA_NEGATIVA where IDARTICOLO = :pIDARTICOLO"
            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)

            If chkEntrataAutomaticaGiacenzaNegativa.Checked Then
                cSQL = "insert into ARTICOLI_GIACENZA_NEGATIVA (IDARTICOLO) values (:pIDARTICOLO)"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)
            End If

            ' Keyboard refresh requests are best effort: any error here is swallowed and does not
            ' affect the result.
            Try
                ' Pending requests with IDPOSTAZIONE 0 are removed, for every keyboard whose TIPO
                ' 3 nodes point at this article, before new ones are added.
                cSQL = "delete TASTIERE_UPDATES_REQUEST WHERE IDPOSTAZIONE = 0 AND IDTASTIERA IN (SELECT DISTINCT IDTASTIERA FROM NODI_TASTIERA WHERE TIPO = 3 AND IDARTICOLO = :pIDARTICOLO)"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)
                cSQL = "insert into TASTIERE_UPDATES_REQUEST (IDPOSTAZIONE, IDTASTIERA, LAST_UPDATE, LAST_REQUEST)"
                ' One request per distinct keyboard is inserted, stamped with the server time,
                ' with LAST_REQUEST left NULL.
                cSQL &= "SELECT 0 AS IDPOSTAZIONE, IDTASTIERA, SYSDATE AS LAST_UPDATE, NULL AS LAST_REQUEST FROM (SELECT DISTINCT IDTASTIERA FROM NODI_TASTIERA WHERE TIPO = 3 AND IDARTICOLO = :pIDARTICOLO)"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDARTICOLO", Articolo.IdArticolo), True)
            Catch ex As Exception

            End Try

            ' Reached only when every step above ran without an exception reaching the outer
            ' Catch.
            bReturn = True
        Catch ex As Exception
            ' The full exception text, including the stack trace, is shown to the user, and the
            ' save reports failure. Writes already committed, or executed before the failure, are
            ' not undone here.
            BoxMsgBox.Message(False, ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            bReturn = False
        End Try
        ' Callers learn of success or failure only through this value.
        Return bReturn
    End Function

End Class
