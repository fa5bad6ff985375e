' Supports the article edit form: it sets tooltips on the editing controls, summarises an
' article's discount codes as text, blinks the discount-code button, reads two yes/no settings
' from the database and exposes the connection and article properties. The Articolo setter stores
' the article and calls InitFormArticolo to fill the form. InitFormFromOtherIdArticolo uses that
' setter to prefill the form from another article. The last two tooltips read oArticolo when they
' are set, so SetToolTipEditArticolo gives article-specific text only after an article is
' assigned. The query helpers swallow errors, which leaves their flags False.
Imports System.IO

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Each SetToolTip call replaces any earlier text for that control, so calling this again after
    ''' the article changes refreshes the validity and discount-code tooltips built from oArticolo.
    ''' </summary>
    Private Sub SetToolTipEditArticolo()
        ToolTipEditArticolo.SetToolTip(chkBilancia, "Abilitare questa opzione per far comparire la maschera di richiesta della quantità in vendita." & vbCrLf & _
        "Di Default Abilitato per i prodotti con Unità di misura in peso (Massa)")
        ToolTipEditArticolo.SetToolTip(cmbCATEGORIA, "Selezionare la categoria del prodotto.")
        ToolTipEditArticolo.SetToolTip(txtDESCR, "Inserire la descrizione del prodotto.")
        ToolTipEditArticolo.SetToolTip(chkVendibile, "Abilita/Disabilita la vendita del prodotto.")
        ToolTipEditArticolo.SetToolTip(cmbUDM, "Tipo Unità di misura.")
        ToolTipEditArticolo.SetToolTip(cmbSCALA_UDM, "Unità di misura.")
        ToolTipEditArticolo.SetToolTip(chkGIACENZA, "Abilita/Disabilita la giacenza del prodotto.")
        ToolTipEditArticolo.SetToolTip(txtGiacenza, "Giacenza attuale")
        ToolTipEditArticolo.SetToolTip(TrackBarPrecisione, "Definisce quanti decimali devono essere gestini nella giacenza del prodotto.")
        ToolTipEditArticolo.SetToolTip(cmbCarico, "Selezionare la modalità di ingresso a magazzino del prodotto:" & vbCrLf & _
        "Nessuna Movimentazione." & vbCrLf & _
        "Carico articolo a magazzino quando arriva una bolla dal fornitore." & vbCrLf & _
        "Carico articolo a magazzino e scarico immediato dei suoi componenti (componenti della Distinta base)" & vbCrLf & _
        "Carico a magazzino dei componenti che costituiscono questo prodotto (componenti della Distinta base)")
        ToolTipEditArticolo.SetToolTip(cmbScarico, "Selezionare la modalità di scarico del prodotto:" & vbCrLf & _
        "Nessuna Movimentazione" & vbCrLf & _
        "Carico articolo a magazzino." & vbCrLf & _
        "Scarico articolo da magazzino e carico dei suoi componenti (componenti della distinta base)" & vbCrLf & _
        "Scarico dei componenti che costituiscono questo prodotto (componenti della distinta base)")

        ToolTipEditArticolo.SetToolTip(cmbValuta, "Valuta del listino del prodotto.")
        ToolTipEditArticolo.SetToolTip(txtPrezzoNetto, "Prezzo al netto dell'IVA (Imponibile).")
        ToolTipEditArticolo.SetToolTip(cmbIVA, "Aliquota IVA del prodotto.")
        ToolTipEditArticolo.SetToolTip(txtValIVA, "Valore IVA calcolato.")
        ToolTipEditArticolo.SetToolTip(txtPrezzoLordo, "Prezzo comprensivo di IVA (Importo).")
        ToolTipEditArticolo.SetToolTip(txtQtaUnitaria, "Quantita riferita al prezzo: 1 come default, se il prezzo è riferito ad una quantità superiore indicarlo in questa sezione.")
        ToolTipEditArticolo.SetToolTip(txtQtaConfezione, "Quantita riferita a quanto contenuto nell'eventuale confezione.")
        ToolTipEditArticolo.SetToolTip(chkVariabile, "Selezionare questa opzione se il prezzo del prodotto varia ad ogni vendita. Comparirà una maschera in vendita per inserire il valore con l'aliquota del prodotto.")
        ToolTipEditArticolo.SetToolTip(chkValoreBollato, "Selezionare questa opzione se si tratta di un prodotto Gratta&Vinci.")
        ToolTipEditArticolo.SetToolTip(chkArrotonda5cent, "Arrotondamento per difetto ai 5 cent, es.: se importo in cassa vale da 1,21 a 1,24 risultato 1,20. Se da 1,26 a 1,29 risultato 1,25")

        ' This replaces the chkVendibile text set earlier in this method, because a ToolTip keeps
        ' one text per control.
        ToolTipEditArticolo.SetToolTip(chkVendibile, "Prodotto vendibile o meno al pubblico")

        ToolTipEditArticolo.SetToolTip(NumericUpDownArrotondamento, "Indica quanti decimali considerare nel caso dell'applicazione di sconti.")
        ToolTipEditArticolo.SetToolTip(chkSconto, "Abilitare questa opzione per consentire lo scontro su questo prodotto.")
        ToolTipEditArticolo.SetToolTip(NumericUpDownSconto, "Indicare la massima percentuale di sconto applicabile.")
        ToolTipEditArticolo.SetToolTip(cmbPrint, "Selezionare una stampante comande specifica per questo articolo se differente dalla categoria di appartenenza.")
        ToolTipEditArticolo.SetToolTip(btnDistintaBase, "Selezionare questo pulsante per entrare nella gestione della distinta base (Ricetta) del prodotti.")
        ToolTipEditArticolo.SetToolTip(btnVarianti, "Selezionare questo pulsante per entrare nella gestione delle varianti legate al prodotto e/o alla sua categoria di appartenenza.")
        ToolTipEditArticolo.SetToolTip(txtBarCode, "BarCode del prodotto per l'utilizzo del riconoscimento veloce in vendita.")
        ToolTipEditArticolo.SetToolTip(btkVirtualKeyboard, "Apre/Chiude la tastiera su video.")
        ToolTipEditArticolo.SetToolTip(btnEXIT, "Abbandona l'inserimento/modifica del prodotto.")
        ToolTipEditArticolo.SetToolTip(btnSAVE, "Conferma l'inserimento/modifica del prodotto.")
        ToolTipEditArticolo.SetToolTip(btnBrowseImageFile, "Selezione un file immagine da applicare al prodotto.")
        ToolTipEditArticolo.SetToolTip(btnClearImage, "Elimina l'immagine legata al prodotto.")
        ToolTipEditArticolo.SetToolTip(chkFLAG_SERIALE, "Abilitare la giacenza con indicazione del numero di serie per ogni pezzo.")
        ToolTipEditArticolo.SetToolTip(chkCouponArticolo, "Abilitare l'emissione di un coupon (% dell'importo o valore fisso) quando viene emesso questo articolo.")
        ToolTipEditArticolo.SetToolTip(NumericUpDownCoupon, "Percentuale da applicare all'importo dello scontrino per determinare il valore del coupon da emettere.")
        ToolTipEditArticolo.SetToolTip(txtValCoupon, "Valore fisso da applicare nel coupon da emettere.")
        ' Falls back to an empty tooltip when there is no article or the article has no validity
        ' object.
        ToolTipEditArticolo.SetToolTip(btnValiditaArticolo, If(Not oArticolo Is Nothing AndAlso Not oArticolo.ValiditaArticolo Is Nothing, oArticolo.ValiditaArticolo.GetDescrizione, ""))
        ToolTipEditArticolo.SetToolTip(UsrCodArt, "Codice Mnemonico dell'articolo. Premi freccia in basso per passare subito al prezzo.")
        ToolTipEditArticolo.SetToolTip(btnCodiciSconto, GetDescrCodiciSconto)
    End Sub


    ''' <summary>
    ''' Starts from a fixed header and adds one line per discount-code entry that has a
    ''' CodiceSconto: its description, its percentage and a status taken from PercMax (-2 disabled,
    ''' -1 enabled, any other value shown as the maximum). For example, Perc 10 with PercMax 5 adds
    ''' "Descr (10%) Massimo sconto applicabile 5%". An entry that throws is skipped by the inner
    ''' Catch, and the outer Catch keeps whatever text was built before the error.
    ''' </summary>
    Private Function GetDescrCodiciSconto() As String
        Dim cDescr As String = "Codici Sconto per articolo (Indipendente dallo sconto generico dell'articolo)"

        If Not oArticolo Is Nothing AndAlso Not oArticolo.CodiciSconto Is Nothing Then
            Try
                For Each oEntry As DictionaryEntry In oArticolo.CodiciSconto
                    Try
                        ' Implicit conversion from the Object value; if the entry holds another
                        ' type the exception is caught and only that entry is skipped.
                        Dim oCSA As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = oEntry.Value
                        If Not oCSA.CodiceSconto Is Nothing Then
                            cDescr &= vbCrLf & oCSA.CodiceSconto.Descr & " (" & oCSA.CodiceSconto.Perc.ToString & "%) "
                            If oCSA.PercMax = -2 Then
                                cDescr &= "Disabilitato"
                            ElseIf oCSA.PercMax = -1 Then
                                cDescr &= "Abilitato"
                            Else
                                cDescr &= "Massimo sconto applicabile " & oCSA.PercMax.ToString & "%"
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
        End If

        Return cDescr
    End Function

    ''' <summary>
    ''' True as soon as the article has at least one discount-code entry, whatever its status; any
    ''' exception gives False.
    ''' </summary>
    Private Function ExistCodiciScontoCodificati() As Boolean
        Dim lExist As Boolean = False
        Try
            lExist = Not oArticolo Is Nothing AndAlso Not oArticolo.CodiciSconto Is Nothing AndAlso oArticolo.CodiciSconto.Count > 0
        Catch ex As Exception
            lExist = False
        End Try
        Return lExist
    End Function
    ''' <summary>
    ''' True only if some entry with a CodiceSconto has PercMax -1 or a value above zero; entries
    ''' with PercMax -2 or 0 do not count.
    ''' </summary>
    Private Function ExistAlmenoUnCodiceScontoAbilitato() As Boolean
        Dim lExist As Boolean = False
        If Not oArticolo Is Nothing AndAlso Not oArticolo.CodiciSconto Is Nothing Then
            Try
                For Each oEntry As DictionaryEntry In oArticolo.CodiciSconto
                    Try
                        Dim oCSA As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = oEntry.Value
                        If Not oCSA.CodiceSconto Is Nothing AndAlso oCSA.PercMax <> -2 Then
                            If oCSA.PercMax = -1 Then
                                lExist = True
                            Else
                                lExist = oCSA.PercMax > 0
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    ' Leaving at the first match stops a later entry from setting lExist back to
                    ' False through the PercMax > 0 test.
                    If lExist = True Then Exit For
                Next
            Catch ex As Exception

            End Try
        End If

        Return lExist
    End Function


    ''' <summary>
    ''' While the button is enabled, each tick swaps between Gold text with a Gold border and Orange
    ''' text with a DimGray border, which makes it blink. A disabled button keeps its current
    ''' colours.
    ''' </summary>
    Private Sub TimerCodiciSconto_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCodiciSconto.Tick
        If btnCodiciSconto.Enabled Then
            If btnCodiciSconto.ForeColorEnabled = Color.Orange Then
                btnCodiciSconto.ForeColorEnabled = Color.Gold
                btnCodiciSconto.BorderColor = Color.Gold
            Else
                btnCodiciSconto.ForeColorEnabled = Color.Orange
                btnCodiciSconto.BorderColor = Color.DimGray
            End If
        End If
    End Sub

    Private Sub InitFlagScaricoImmediato()
        ' Reset first so a failed query cannot leave an earlier True in place.
        lProprietaGeneraliScaricoImmediato = False


        Try
            Dim cSQL As String = "select * from proprieta_generali where proprieta = 'FLG_SCARICO_IMMEDIATO' and valore = 'ABILITATO'"

            ' Any failure here, including a missing connection, lands in the empty Catch and the
            ' flag stays False.
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)

            ' One or more matching rows is enough; the row content is not read.
            lProprietaGeneraliScaricoImmediato = Not oRs.EOF

            oRs.Close()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Sets lFilialiAbilitate to True only if some anagrafica of a category with tipo_anagrafica
    ''' 'AZ' has idanagrafica_superiore 1. Errors leave it False.
    ''' </summary>
    Private Sub InitFilialiAbilitate()
        lFilialiAbilitate = False


        Try
            Dim cSQL As String = "select a.idanagrafica from anagrafica a, categoria_anagrafica ca where ca.tipo_anagrafica = 'AZ' and a.idanagrafica_superiore = 1 and a.idcategoria = ca.idcategoria"

            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)

            lFilialiAbilitate = Not oRs.EOF

            oRs.Close()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The setter opens the connection straight away if it is not already open, so later
    ''' ExecuteQuery calls can assume an open connection. Nothing is accepted and stored without
    ''' opening.
    ''' </summary>
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
            If Not oConnection Is Nothing AndAlso oConnection.State <> ConnectionState.Open Then
                oConnection.Open()
            End If
        End Set
    End Property

    Public Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsArticolo)
            oArticolo = value
            ' Every assignment repopulates the form with no copy flag and no source price lists,
            ' including the assignment inside InitFormFromOtherIdArticolo.
            InitFormArticolo(False, "", Nothing)

        End Set
    End Property


    ''' <summary>
    ''' Only stores the flag; nothing in this part of the class reads it.
    ''' </summary>
    Public Property OpenViewkeyboard() As Boolean
        Get
            Return lOpenViewkeyboard
        End Get
        Set(ByVal value As Boolean)
            lOpenViewkeyboard = value
        End Set
    End Property

    Public Property ViewKeyboard() As Boolean
        Get
            ' Reports True whenever the current size differs from oOriginalSize, whether or not
            ' the setter changed it.
            Return Not Me.Size = oOriginalSize

        End Get
        Set(ByVal value As Boolean)
            ' Only the height changes (800 with the keyboard, 573 without); the width stays, and
            ' the form is re-centred for its new height.
            If value Then
                Me.Height = 800
            Else
                Me.Height = 573
            End If
            Me.CenterToScreen()
        End Set
    End Property

    ''' <summary>
    ''' Expects a "X;Y;W;H" string: "10;20;100;30" puts the control at (10,20) with size 100x30.
    ''' CInt rounds halves to even, so 12.5 becomes 12. Fewer than four parts or a non-numeric part
    ''' throws to the caller. Single.Parse follows the current culture's number format.
    ''' </summary>
    Private Sub SetOriginalSizeLocationOneControl(ByVal cLocationAndSizeInfo As String, ByVal oControl As Control)
        Dim X As Single = Single.Parse(cLocationAndSizeInfo.Split(";"c)(0))
        Dim Y As Single = Single.Parse(cLocationAndSizeInfo.Split(";"c)(1))
        Dim w As Single = Single.Parse(cLocationAndSizeInfo.Split(";"c)(2))
        Dim h As Single = Single.Parse(cLocationAndSizeInfo.Split(";"c)(3))
        oControl.Location = New Point(CInt(X), CInt(Y))
        oControl.Size = New Size(CInt(w), CInt(h))
    End Sub

    ''' <summary>
    ''' Prefills the form as a copy of another article. The source article loads through the
    ''' Connection argument, but the gallery query uses the form's own Connection property, so both
    ''' must be usable. LoadingArticolo is set True here and not reset in this method.
    ''' </summary>
    Public Sub InitFormFromOtherIdArticolo(ByVal IdArticoloToCopy As Long, ByVal Connection As Priradex.Data.IConnection, Optional ByVal ListaProprieta As SortedList = Nothing)
        LoadingArticolo = True

        Dim oArticoloToCopy As New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticoloToCopy, Connection)
        If Not ListaProprieta Is Nothing Then
            ' A supplied property list replaces the one loaded with the source article.
            oArticoloToCopy.Proprieta = ListaProprieta
        End If


        ' Price lists are loaded before the clone so they can be passed to InitFormArticolo at the
        ' end.
        oArticoloToCopy.LoadListiniArticolo(True)


        ' Assigning through the property triggers InitFormArticolo once with empty defaults,
        ' before the full call at the end of this method.
        Articolo = New ClassiArticolo.ClassiArticoli.clsArticolo(oArticoloToCopy, True)

        ' Barcode and code are blanked so the copy does not carry the source's identifiers, while
        ' name and description are copied explicitly.
        Articolo.BarCode = ""
        Articolo.Nome = oArticoloToCopy.Nome
        Articolo.Descr = oArticoloToCopy.Descr
        Articolo.Codice = ""

        ' A fresh list drops any images from an article shown earlier; keys are INDICE values, so
        ' the gallery stays in index order.
        oListImageGallery = New SortedList

        Dim cSQL As String = "select * from GALLERIA_ARTICOLI"
        cSQL &= " where "
        cSQL &= " IDARTICOLO = " & IdArticoloToCopy.ToString
        cSQL &= " order by"
        cSQL &= " INDICE"

        Dim oRs As Priradex.Data.IRecordSet
        oRs = Me.Connection.ExecuteQuery(cSQL)
        While Not oRs.EOF
            ' Rows with a null image are skipped. A decode failure or a duplicate INDICE
            ' (SortedList.Add throws on a duplicate key) is caught, and only that image is lost.
            If Not oRs.Fields("IMMAGINE").IsNull Then

                Try
                    Dim ImageData As Byte() = DirectCast(oRs.Fields("IMMAGINE").Value, Byte())

                    ' The MemoryStream is left open, as Image.FromStream needs its stream for the
                    ' whole life of the image.
                    Dim ImgCurrent As Image = Image.FromStream(New MemoryStream(ImageData))

                    Dim lIndice As Long = CLng(oRs.Fields("INDICE").Value)
                    oListImageGallery.Add(lIndice, ImgCurrent)
                Catch ex As Exception
                End Try
            End If

            oRs.MoveNext()
        End While
        oRs.Close()


        ' The final fill runs in copy mode with the source's code and price lists, after the
        ' gallery images are ready.
        InitFormArticolo(True, oArticoloToCopy.Codice, oArticoloToCopy.ListiniArticolo)
    End Sub
End Class
