' Sets up the stock-document form from the current Documento: InitForm fills the stock-category,
' packaging and carriage combos from the database and fixed lists, then branches on the document
' type id. Each branch sets the movement code, the party category, the default parties, which
' panels show, and which stock category is preselected. After the branch, it reads permission
' flags, sets the date and reference fields, copies transport data into the controls, and builds
' the row grid. When DocImportFrom is set, it also locks the row buttons and imports rows from
' that source document. The date picker's Enabled state decides whether dtDoc_ValueChanged writes
' dates back to Documento, so the order of enabling and assigning values in InitForm matters.
Imports Priradex.Data
Imports Priradex.Data.Connection
Imports ClassiInterfaccia.clsGridStandard
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports daReport
Imports CyreRix

Partial Public Class frmDocMag
    Inherits frmBase

    Private Sub InitForm()
        ' Default stock category ids preselected on new documents. They are 6 (nIdCategoriaDefault)
        ' and 4 (nIdCategoriaDefaultEntrataCF) when FLG_EDIT_CATGIACENZA is ABILITATO, otherwise 2.
        ' A missing property counts as DISABILITATO, so both become 2.
        Dim nIdCategoriaDefault As Long = 2
        Dim nIdCategoriaDefaultEntrataCF As Long = 2
        ' The flag affects both the default ids and the category query below: ABILITATO lists only
        ' categories above 2, otherwise only category 2.
        Dim lCanChanhePacking As Boolean = (ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO")
        If lCanChanhePacking Then
            nIdCategoriaDefault = 6
            nIdCategoriaDefaultEntrataCF = 4
        Else
            nIdCategoriaDefault = 2
            nIdCategoriaDefaultEntrataCF = 2
        End If

        '-- Reset Tipo a DateTimePicker -->
        dtDoc.MinDate = New Date(1753, 1, 1, 0, 0, 0)
        ' The picker is disabled before Value is assigned, so dtDoc_ValueChanged ignores the
        ' change and does not overwrite Documento.DataIns with DataDocumento.
        dtDoc.Enabled = False
        dtDoc.Value = Documento.DataDocumento

        InitEdit()

        cmbAspetto.Items.Clear()
        cmbAspetto.Items.Add("SCATOLE")
        cmbAspetto.SelectedIndex = 0

        cmbPorto.Items.Clear()
        cmbPorto.Items.Add("FRANCO")
        cmbPorto.Items.Add("ASSEGNATO")
        cmbPorto.SelectedIndex = 0

        cmbCatMittente.Items.Clear()
        cmbCatDestinatario.Items.Clear()
        ' Any database error here is caught and ignored, which leaves both category combos empty.
        ' No preselection below can then match.
        Try
            Dim cQuery As Object

            ' Lists each permitted category that has at least one GIACENZE row with IDSTATO = 1,
            ' once, sorted by description.
            cQuery = "SELECT DISTINCT CATEGORIE_GIACENZA.IDCATEGORIA, CATEGORIE_GIACENZA.DESCR" & _
                        " FROM CATEGORIE_GIACENZA, GIACENZE" & _
                        " WHERE GIACENZE.IDSTATO = 1 AND GIACENZE.IDCAT_GIACENZA = CATEGORIE_GIACENZA.IDCATEGORIA" & _
                        IIf(lCanChanhePacking, " AND CATEGORIE_GIACENZA.IDCATEGORIA > 2", " AND CATEGORIE_GIACENZA.IDCATEGORIA = 2") & _
                        " ORDER BY CATEGORIE_GIACENZA.DESCR"

            Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            While Not rs.EOF
                ' Two separate items are built from the same row, so each combo holds its own
                ' objects.
                Dim it As New clsItemComboStandard(rs.Fields("idcategoria").Value, rs.Fields("descr").Value)
                Dim itD As New clsItemComboStandard(rs.Fields("idcategoria").Value, rs.Fields("descr").Value)

                cmbCatMittente.Items.Add(it)
                cmbCatDestinatario.Items.Add(itD)
                rs.MoveNext()
            End While
            rs.Close()

        Catch ex As Exception
        End Try

        ' IdNegozio is taken from the first NEGOZIO row only. If there is no row, the value is
        ' null, or the query fails, IdNegozio keeps its earlier value.
        Try
            Dim cQuery As String = "SELECT IDNEGOZIO FROM NEGOZIO"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not rs.EOF AndAlso Not rs.Fields("IDNEGOZIO").IsNull Then
                IdNegozio = rs.Fields("IDNEGOZIO").Value
            End If
            rs.Close()
        Catch ex As Exception
        End Try

        ' Only ids 38, 22, 14, 26, 32, 30 and 40 have a branch. Any other type leaves
        ' cTipoMovimento, CategoriaAnagrafica, the labels and the panels as they already were.
        If (Documento.TipoDocumento.IdTipoDocumento = 38) Then '-- Ordine Fornitore

            cTipoMovimento = "N"
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("FO", Connection)
            grpAnagrafica.Text = CategoriaAnagrafica.Descr
            lblAnagrafica.Text = "Destinatario " & CategoriaAnagrafica.Descr


            ' A new order that is not imported keeps an existing Mittente and falls back to
            ' anagrafica 1 only when it has none. Destinatario is cleared so the user must choose
            ' the supplier.
            If Documento.IdDoc = 0 AndAlso DocImportFrom Is Nothing Then '-- Carica anagrafica di default


                If Documento.Mittente Is Nothing OrElse Documento.Mittente.IdAnagrafica = 0 Then
                    Documento.Mittente = New clsAnagrafica(1, Connection)
                End If

                Documento.Destinatario = Nothing
                Documento.DestinatarioMerce = Nothing

                '-- Campo dati Anagrafica risulta vuoto e consentita la selezione tranne che in fase di importazione da altro documento...

                txtAnagrafica.Text = ""
                Me.lCanSelectAnagrafica = True

            Else


                ' Saved or imported orders lock party selection. The text shows the saved
                ' Destinatario, or the Destinatario of the source document when importing.
                Me.lCanSelectAnagrafica = False

                If Not Documento Is Nothing AndAlso Documento.IdDoc > 0 Then
                    SetDescAnagrafica(Documento.Destinatario)
                Else
                    If Not DocImportFrom Is Nothing Then
                        SetDescAnagrafica(DocImportFrom.Destinatario)
                    End If
                End If
            End If
            lblDataDoc.Text = "Data/ora Ordine"

            pnlAnagrafica.Visible = True

            ' Orders show no stock-category panels and no transport group, because no stock
            ' movement happens yet.
            pnlCatGiacenza.Visible = False
            pnlCatGiacenza.Enabled = False

            pnlCatGiacenzaMittente.Enabled = False
            pnlCatGiacenzaMittente.Visible = False

            pnlCatGiacenzaDestinatario.Enabled = False
            pnlCatGiacenzaDestinatario.Visible = False

            grpTrasporto.Enabled = False
            grpTrasporto.Visible = False

            btnImportArticoliMittente.Text = "Inserisci" & vbCrLf & "Articoli" & vbCrLf & "Fornitore"

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 22) Then '-- Entrata normale

            cTipoMovimento = "E"
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("FO", Connection)
            grpAnagrafica.Text = CategoriaAnagrafica.Descr
            lblAnagrafica.Text = "Mittente " & CategoriaAnagrafica.Descr

            ' A new entry clears Mittente so the supplier is chosen by the user. Destinatario and
            ' DestinatarioMerce are filled with anagrafica 1 only when Destinatario is missing or
            ' has id 0.
            If Documento.IdDoc = 0 AndAlso DocImportFrom Is Nothing Then '-- Carica anagrafica di default
                Documento.Mittente = Nothing
                If Documento.Destinatario Is Nothing OrElse Documento.Destinatario.IdAnagrafica = 0 Then
                    Documento.Destinatario = New clsAnagrafica(1, Connection)
                    '-- In fase di creazione di original Entrata e imnpostata anagrafica associata al mio Negozio._
                    '--      non importando articoli da un precedente documento il movimento di Entrata e sempre con Merce dell'Azienda._
                    Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
                End If
                '-- Campo dati Anagrafica risulta vuoto e consentita la selezione tranne che in fase di importazione da altro documento...
                txtAnagrafica.Text = ""
                Me.lCanSelectAnagrafica = True

            Else

                Me.lCanSelectAnagrafica = False

                If Not Documento Is Nothing AndAlso Documento.IdDoc > 0 Then
                    SetDescAnagrafica(Documento.Mittente)
                Else
                    If Not DocImportFrom Is Nothing Then
                        ' When importing from an order (type 38), the order's Destinatario becomes
                        ' this entry's Mittente and is also stored in AnagraficaArticoli. Any
                        ' other source passes its own Mittente through unchanged.
                        If Not DocImportFrom.TipoDocumento Is Nothing AndAlso DocImportFrom.TipoDocumento.IdTipoDocumento = 38 Then
                            SetDescAnagrafica(DocImportFrom.Destinatario)
                            Documento.Mittente = DocImportFrom.Destinatario
                            If Documento.Destinatario Is Nothing OrElse Documento.Destinatario.IdAnagrafica = 0 Then
                                Documento.Destinatario = New clsAnagrafica(1, Connection)

                                '-- Il campo Merce Esterna risulta sestito...

                                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
                            End If
                            AnagraficaArticoli = Documento.Mittente
                        Else
                            SetDescAnagrafica(DocImportFrom.Mittente)
                            Documento.Mittente = DocImportFrom.Mittente
                            If Documento.Destinatario Is Nothing OrElse Documento.Destinatario.IdAnagrafica = 0 Then
                                Documento.Destinatario = New clsAnagrafica(1, Connection)
                                '-- Il campo Merce Esterna risulta sestito...
                                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
                            End If
                        End If
                    End If

                End If
            End If

            lblDataDoc.Text = "Data/ora di Entrata"

            pnlAnagrafica.Visible = True

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            pnlCatGiacenzaMittente.Enabled = False
            pnlCatGiacenzaMittente.Visible = False

            ' The destination category can be changed only on a new document. A saved document
            ' shows its stored category read-only.
            pnlCatGiacenzaDestinatario.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaDestinatario.Visible = True

            ' IIf evaluates both arguments, and the Id comparison is made against whichever one is
            ' chosen. A saved category that is not in the loaded list, for example 2 when the flag
            ' is ABILITATO, leaves the combo without a selection.
            For Each xx As clsItemComboStandard In cmbCatDestinatario.Items
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaDestinatarioMerce) Then
                    cmbCatDestinatario.SelectedItem = xx
                    Exit For
                End If
            Next

            grpTrasporto.Enabled = True
            grpTrasporto.Visible = True

            btnImportArticoliMittente.Text = "Inserisci" & vbCrLf & "Articoli" & vbCrLf & "Fornitore"

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 14) Then '-- Entrata C/F

            cTipoMovimento = "E"
            ' Entry C/F takes its party category from CF rather than FO, and it always resets both
            ' receiving parties on a new document, even if they were already set.
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("CF", Connection)
            grpAnagrafica.Text = CategoriaAnagrafica.Descr
            lblAnagrafica.Text = "Mittente " & CategoriaAnagrafica.Descr

            If Documento.IdDoc = 0 AndAlso DocImportFrom Is Nothing Then '-- Carica anagrafica di default
                Documento.Mittente = Nothing
                Documento.Destinatario = New clsAnagrafica(1, Connection)
                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
                '-- Campo dati Anagrafica risulta vuoto e consentita la selezione tranne che in fase di importazione da altro documento...
                txtAnagrafica.Text = ""
                Me.lCanSelectAnagrafica = True

            Else

                ' Imported C/F entries only display the source Mittente. Documento.Mittente is not
                ' copied here, unlike in the normal entry branch.
                Me.lCanSelectAnagrafica = False

                If Not Documento Is Nothing AndAlso Documento.IdDoc > 0 Then
                    SetDescAnagrafica(Documento.Mittente)
                Else
                    If Not DocImportFrom Is Nothing Then
                        SetDescAnagrafica(DocImportFrom.Mittente)
                    End If
                End If
            End If

            lblDataDoc.Text = "Data/ora di Entrata"

            pnlAnagrafica.Visible = True

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            pnlCatGiacenzaMittente.Enabled = False
            pnlCatGiacenzaMittente.Visible = False

            pnlCatGiacenzaDestinatario.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaDestinatario.Visible = True

            For Each xx As clsItemComboStandard In cmbCatDestinatario.Items
                ' Entry C/F defaults to nIdCategoriaDefaultEntrataCF (4 or 2), not nIdCategoriaDefault.
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefaultEntrataCF, Documento.IdCategoriaDestinatarioMerce) Then
                    cmbCatDestinatario.SelectedItem = xx
                    Exit For
                End If
            Next

            grpTrasporto.Enabled = True
            grpTrasporto.Visible = True

            ' The supplier-articles button is hidden for this type instead of being relabelled.
            btnImportArticoliMittente.Visible = False

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 26) Then '-- Uscita normale


            cTipoMovimento = "U"
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("CF", Connection)
            grpAnagrafica.Text = CategoriaAnagrafica.Descr
            lblAnagrafica.Text = "Destinatario " & CategoriaAnagrafica.Descr

            If Documento.IdDoc = 0 AndAlso DocImportFrom Is Nothing Then '-- Carica anagrafica di default

                ' A new exit fills all three parties with anagrafica 1. Unlike the entry branches,
                ' it immediately shows DestinatarioMerce instead of leaving the text empty.
                Documento.Mittente = New clsAnagrafica(1, Connection)

                Documento.Destinatario = New clsAnagrafica(1, Connection)
                '-- Se l'Uscita di Merce ha Anagrafica e Merce dalla stessa Anagrafica...
                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)

                SetDescAnagrafica(Documento.DestinatarioMerce)

                Me.lCanSelectAnagrafica = True

            Else

                ' For saved or imported exits, the displayed party is always DestinatarioMerce,
                ' taken from this document or from the source document.
                If Not Documento Is Nothing AndAlso Documento.IdDoc > 0 Then
                    SetDescAnagrafica(Documento.DestinatarioMerce)
                Else
                    If Not DocImportFrom Is Nothing Then
                        SetDescAnagrafica(DocImportFrom.DestinatarioMerce)
                    End If
                End If

                Me.lCanSelectAnagrafica = False

            End If

            lblDataDoc.Text = "Data/ora di Uscita"

            pnlAnagrafica.Visible = True

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            ' An exit draws stock from the sender side, so only the source category panel is
            ' shown. It can be edited only while the document is new.
            pnlCatGiacenzaMittente.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaMittente.Visible = True

            pnlCatGiacenzaDestinatario.Enabled = False
            pnlCatGiacenzaDestinatario.Visible = False


            ' The preselection follows the same rule as the entry branches, but it matches against
            ' IdCategoriaMittente for saved documents.
            For Each xx As clsItemComboStandard In cmbCatMittente.Items

                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaMittente) Then
                    cmbCatMittente.SelectedItem = xx
                    Exit For
                End If

            Next

            grpTrasporto.Enabled = True
            grpTrasporto.Visible = True

            btnImportArticoliMittente.Visible = False

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 32) Then '-- Uscita a Cliente C/F


            cTipoMovimento = "U"
            ' The party category comes from AZ, even though the label reads Destinatario.
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("AZ", Connection)
            grpAnagrafica.Text = CategoriaAnagrafica.Descr
            lblAnagrafica.Text = "Destinatario " & CategoriaAnagrafica.Descr

            If Documento.IdDoc = 0 AndAlso DocImportFrom Is Nothing Then '-- Carica anagrafica di default

                Documento.Mittente = New clsAnagrafica(1, Connection)

                Documento.Destinatario = New clsAnagrafica(1, Connection)
                '-- Se l'Uscita di Merce ha Anagrafica e Merce dalla stessa Anagrafica...
                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)

                SetDescAnagrafica(Documento.DestinatarioMerce)

                Me.lCanSelectAnagrafica = True

            Else

                If Not Documento Is Nothing AndAlso Documento.IdDoc > 0 Then
                    SetDescAnagrafica(Documento.DestinatarioMerce)
                Else
                    If Not DocImportFrom Is Nothing Then
                        ' When the source is type 16 with a Mittente, that Mittente becomes both
                        ' Destinatario and DestinatarioMerce. Every other source only has its
                        ' DestinatarioMerce displayed, and the parties are not changed.
                        If Not DocImportFrom.TipoDocumento Is Nothing AndAlso DocImportFrom.TipoDocumento.IdTipoDocumento = 16 AndAlso Not DocImportFrom.Mittente Is Nothing Then
                            Documento.Destinatario = DocImportFrom.Mittente
                            Documento.DestinatarioMerce = DocImportFrom.Mittente
                            SetDescAnagrafica(DocImportFrom.Mittente)
                        Else
                            SetDescAnagrafica(DocImportFrom.DestinatarioMerce)
                        End If
                    End If
                End If

                Me.lCanSelectAnagrafica = False

            End If

            lblDataDoc.Text = "Data/ora di Uscita"

            pnlAnagrafica.Visible = True

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            pnlCatGiacenzaMittente.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaMittente.Visible = True

            pnlCatGiacenzaDestinatario.Enabled = False
            pnlCatGiacenzaDestinatario.Visible = False


            For Each xx As clsItemComboStandard In cmbCatMittente.Items
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaMittente) Then
                    cmbCatMittente.SelectedItem = xx
                    Exit For
                End If
            Next

            grpTrasporto.Enabled = True
            grpTrasporto.Visible = True

            ' This exit type is the only exit that keeps the articles button, relabelled for the
            ' recipient.
            btnImportArticoliMittente.Text = "Inserisci" & vbCrLf & "Articoli" & vbCrLf & "Destinatario"

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 30) Then '-- Uscita Capo C/L


            cTipoMovimento = "U"
            ' The party category is built from MiaAzienda's own category id, not looked up by a
            ' type code.
            CategoriaAnagrafica = New clsCategoriaAnagrafica(MiaAzienda.CategoriaAnagrafica.IdCategoria, Connection)

            grpAnagrafica.Text = ""
            lblAnagrafica.Text = ""

            ' Default parties are set for every new document of this type, including imported
            ' ones, because DocImportFrom is not checked here.
            If Documento.IdDoc = 0 Then
                Documento.Mittente = New clsAnagrafica(1, Connection)
                Documento.Destinatario = New clsAnagrafica(1, Connection)
                '-- Se l'Uscita di Merce ha Anagrafica e Merce dalla stessa Anagrafica...
                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
            End If
            ' The description is filled even though pnlAnagrafica is hidden below, and selection
            ' is always locked.
            SetDescAnagrafica(Documento.DestinatarioMerce)
            Me.lCanSelectAnagrafica = False

            lblDataDoc.Text = "Data/ora di Uscita"

            pnlAnagrafica.Visible = False

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            pnlCatGiacenzaMittente.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaMittente.Visible = True

            pnlCatGiacenzaDestinatario.Enabled = False
            pnlCatGiacenzaDestinatario.Visible = False

            '-- Potrebbe essere troppo specifico...Vediamo se il cliente lo vuole...
            For Each xx As clsItemComboStandard In cmbCatMittente.Items
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaMittente) Then
                    cmbCatMittente.SelectedItem = xx
                    Exit For
                End If
            Next

            grpTrasporto.Enabled = False
            grpTrasporto.Visible = False

            btnImportArticoliMittente.Visible = False

        ElseIf (Documento.TipoDocumento.IdTipoDocumento = 40) Then

            ' Transfer: both source and destination category are editable on new documents, and
            ' both default to nIdCategoriaDefault.
            cTipoMovimento = "X"
            ' A transfer moves stock between two categories of the same parties, so the party
            ' panel is hidden and both category panels are shown.
            CategoriaAnagrafica = clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("CF", Connection)

            grpAnagrafica.Text = ""
            lblAnagrafica.Text = ""

            If Documento.IdDoc = 0 Then
                Documento.Mittente = New clsAnagrafica(1, Connection)
                Documento.Destinatario = New clsAnagrafica(1, Connection)
                Documento.DestinatarioMerce = New clsAnagrafica(1, Connection)
            End If
            SetDescAnagrafica(Documento.Mittente)
            Me.lCanSelectAnagrafica = False

            lblDataDoc.Text = "Data/ora Trasferimento"

            pnlAnagrafica.Visible = False

            pnlCatGiacenza.Visible = True
            pnlCatGiacenza.Enabled = True

            pnlCatGiacenzaMittente.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaMittente.Visible = True

            pnlCatGiacenzaDestinatario.Enabled = (Documento.IdDoc = 0)
            pnlCatGiacenzaDestinatario.Visible = True

            ' pnlSpace is made visible only in this branch.
            pnlSpace.Visible = True

            '-- Potrebbe essere troppo specifico...Vediamo se il cliente lo vuole...
            For Each xx As clsItemComboStandard In cmbCatMittente.Items
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaMittente) Then
                    cmbCatMittente.SelectedItem = xx
                    Exit For
                End If
            Next
            '-- Potrebbe essere troppo specifico...Vediamo se il cliente lo vuole...
            For Each xx As clsItemComboStandard In cmbCatDestinatario.Items
                If xx.Id = IIf(Documento.IdDoc = 0, nIdCategoriaDefault, Documento.IdCategoriaDestinatarioMerce) Then
                    cmbCatDestinatario.SelectedItem = xx
                    Exit For
                End If
            Next

            grpTrasporto.Enabled = False
            grpTrasporto.Visible = False

            btnImportArticoliMittente.Text = "Inserisci" & vbCrLf & "Art.Mag." & vbCrLf & "Partenza"

        End If

        ' Which price-list flag applies depends on the price-list type of the document. These
        ' flags, and the two below, count a missing property as ABILITATO, the opposite of
        ' FLG_EDIT_CATGIACENZA.
        If GetIdTipoListinoDocumento = clsTipoListino.DefTipiListino.Listino_Acquisto Then
            lCanEditListino = (ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_LISTINO_ACQUISTO", "ABILITATO") = "ABILITATO")
        Else
            lCanEditListino = (ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_LISTINO_VENDITA", "ABILITATO") = "ABILITATO")
        End If

        lCanEditArticoli = (ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_ARTICOLI", "ABILITATO") = "ABILITATO")
        lCanEditAnagrafica = (ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_ANAGRAFICA", "ABILITATO") = "ABILITATO")

        '-- Abilitazione modifica data nel caso di Documento nuovo
        If Documento.IdDoc = 0 Then

            ' The picker is enabled before Value is assigned, so each assignment below that
            ' changes the value fires dtDoc_ValueChanged. That handler writes both DataDocumento
            ' and DataIns.
            dtDoc.Enabled = True

            TextForm = Documento.TipoDocumento.Descr

            ' A set dMinDate becomes both the earliest allowed date and the starting value.
            ' Without it, a new document starts at the current time.
            If dMinDate <> Date.MinValue Then
                dtDoc.MinDate = dMinDate
                dtDoc.Value = dMinDate
            Else
                dtDoc.Value = Date.Now
            End If

            txtRifDoc.ReadOnly = False
            txtRifDoc.Text = Documento.Riferimento

            ' An imported document shows the source reference and locks it. Otherwise, the
            ' reference can be edited on new documents.
            If Not DocImportFrom Is Nothing Then
                txtRifDoc.Text = DocImportFrom.Riferimento
                txtRifDoc.ReadOnly = True
            End If

        Else
            dtDoc.Enabled = False
            ' Saved documents add their id to the title, for example "... n.125" for IdDoc 125.
            ' Their date and reference stay read-only.
            TextForm = Documento.TipoDocumento.Descr & " n." & Documento.IdDoc.ToString
            txtRifDoc.ReadOnly = True
            txtRifDoc.Text = Documento.Riferimento
            If Not DocImportFrom Is Nothing Then
                txtRifDoc.Text = DocImportFrom.Riferimento
            End If
        End If

        ' A DataIns later than the current floor replaces the shown date. A DataIns of
        ' Date.MinValue fails the test, because it is earlier than 1753 or dMinDate, and leaves
        ' the earlier value in place.
        If Documento.DataIns > dtDoc.MinDate Then
            dtDoc.Value = Documento.DataIns
        End If


        If Not Documento.Vettore Is Nothing Then
            SetDescVettore(Documento.Vettore)
        End If

        ' The saved carriage text must match an entry exactly. With no match, FRANCO stays
        ' selected.
        If Documento.Porto.Trim <> "" Then
            For Each xx As Object In cmbPorto.Items
                If xx.ToString = Documento.Porto Then
                    cmbPorto.SelectedItem = xx
                    Exit For
                End If
            Next
        End If

        If Documento.AspettoEsteriore.Trim <> "" Then
            Dim isfound As Boolean = False
            For Each xx As Object In cmbAspetto.Items
                If xx.ToString = Documento.AspettoEsteriore Then
                    isfound = True
                    cmbAspetto.SelectedItem = xx
                    Exit For
                End If
            Next
            ' A packaging value that is not in the list is still shown, as free text in the combo.
            If Not isfound Then
                cmbAspetto.Text = Documento.AspettoEsteriore
            End If
        End If

        ' The saved parcel count is applied only when it fits the control's range. An out-of-range
        ' value would raise an error in NumericUpDown, so the control keeps its current value
        ' instead.
        If Documento.NumColli >= NumColli.Minimum AndAlso Documento.NumColli <= NumColli.Maximum Then
            NumColli.Value = Documento.NumColli
        End If

        '-- Correzione per i documenti senza Anagrafica
        If pnlAnagrafica.Visible OrElse pnlCatGiacenza.Visible Then

            grpAnagrafica.Visible = True
            grpAnagrafica.Height = IIf(pnlAnagrafica.Visible, pnlAnagrafica.Height, 0) + IIf(pnlCatGiacenza.Visible, pnlCatGiacenza.Height, 0) + grpAnagrafica.Padding.Vertical + 20

        Else
            pnlCatGiacenza.Visible = False
        End If

        ToolTipDocMag.SetToolTip(txtRifDoc, "Riferimento del documento")
        ToolTipDocMag.SetToolTip(dtDoc, "Data/ora del documento")

        ' The row grid is built only after the header fields are set, and before any rows are
        ' imported.
        InitGridRighe()

        ' Import mode disables every row-editing button first. The source rows are then loaded,
        ' passing the two states EVASO and PARZ_EVASO to the import.
        If Not DocImportFrom Is Nothing Then
            btnImport.Enabled = False
            btnImportArticoliMagazzino.Enabled = False
            btnImportArticoliMittente.Enabled = False
            btnDelALL.Enabled = False
            btnDelRIGA.Enabled = False

            ImportArticoliDaAltroDocumento(DocImportFrom.IdDoc, DocImportFrom.TipoDocumento.IdTipoDocumento, {clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.EVASO, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.PARZ_EVASO})

        End If
    End Sub

    ''' <summary>
    ''' The handler writes back only while the picker is enabled, so the dates InitForm assigns
    ''' while it is disabled do not change Documento. Each write sets DataDocumento and DataIns to
    ''' the same value.
    ''' </summary>
    Private Sub dtDoc_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtDoc.ValueChanged
        If dtDoc.Enabled Then
            Documento.DataDocumento = dtDoc.Value
            Documento.DataIns = dtDoc.Value
        End If
    End Sub

    ''' <summary>
    ''' The description is read with a bound parameter for the type id. The result is "" when no row
    ''' is found, the value is null, or the query fails.
    ''' </summary>
    Private Function GetDescTipoDocumento(IdTipDoc As Long) As String
        GetDescTipoDocumento = ""
        Try
            Dim rs As IRecordSet = Connection.ExecuteQuery("SELECT DESCR FROM TIPO_DOCUMENTO WHERE IDTIP_DOC = :pIDTIP_DOC", New clsParameters(":pIDTIP_DOC", IdTipDoc))
            If Not rs.EOF AndAlso Not rs.Fields("descr").IsNull Then
                GetDescTipoDocumento = rs.Fields("descr").Value.ToString
            End If
            rs.Close()
        Catch ex As Exception
        End Try

    End Function

End Class
