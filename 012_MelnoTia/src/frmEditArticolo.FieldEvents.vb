' Keeps the article being edited in step with the form's controls and checks it before it is
' saved. Each field handler copies its control's value into Articolo unless LoadingArticolo is
' set, so filling the form from an existing article does not write back into it. Some handlers
' chain through control events: choosing a unit refills the scale list, whose own handler then
' sets the article's scale, and toggling stock management enables or resets the stock controls.
' Saving runs CheckDatiArticolo, whose checks stop at the first failure, then SaveArticolo, and
' sets DialogResult to OK only when both succeed.
Imports System.Runtime.InteropServices
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports System.IO
Imports System.Threading
Imports ClassiAnagrafica

Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

#Region "Declaration"
    ' The image this form last loaded from a file: only that one is disposed when another replaces it.
    Private oImageDaFile As System.Drawing.Image = Nothing
#End Region

    ''' <summary>
    ''' Preselects a default unit and scale in the two combos, returning True only when a matching
    ''' scale item was found and selected. Needs an open Connection; otherwise it returns False
    ''' without touching the combos.
    ''' </summary>
    Public Function InitUDMStandard() As Boolean
        Dim lResult As Boolean = False
        Dim SQL As String
        Try
            If Not Connection Is Nothing AndAlso Connection.State = ConnectionState.Open Then
                ' Only units whose description contains PEZZI and that have exactly one scale row
                ' qualify, so MIN just returns that single scale. Only the first row returned is
                ' used.
                SQL = "select UDM.IDUDM, MIN(SCALA_UDM.SCALA_UDM) AS SCALA_UDM from UDM, SCALA_UDM " & _
                      "where UDM.DESCR LIKE '%PEZZI%' and UDM.IDUDM = SCALA_UDM.IDUDM group by UDM.IDUDM having COUNT(*) = 1"
                Dim Rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
                ' An empty result leaves both combos as they were and the result False.
                If Not Rs.EOF Then
                    If Rs.Fields("idudm").IsNull = False Then
                        Dim IdUDM As New clsScalaUDM(CType(Rs.Fields("idudm").Value.ToString, Long), CType(Rs.Fields("scala_udm").Value.ToString, Long), Connection)
                        ' Selecting the unit raises cmbUDM_SelectedIndexChanged, which refills
                        ' cmbSCALA_UDM; the scale loop below searches that refilled list, so the
                        ' two loops must stay in this order.
                        For Each udm As clsUDM In cmbUDM.Items
                            If udm.IdUdm = IdUDM.IdUdm Then
                                cmbUDM.SelectedItem = udm
                                Exit For
                            End If
                        Next
                        For Each su As clsScalaUDM In cmbSCALA_UDM.Items
                            If su.IdUdm = IdUDM.IdUdm AndAlso su.ScalaUdm = IdUDM.ScalaUdm Then
                                cmbSCALA_UDM.SelectedItem = su
                                lResult = True
                                Exit For
                            End If
                        Next

                    End If
                End If
                Rs.Close()
            End If
        Catch ex As Exception
            ' Any failure, including a value that cannot convert to Long, is reported as False
            ' rather than raised.
            lResult = False
        End Try
        Return lResult
    End Function


    ''' <summary>
    ''' Setting the article's category, and for a new article regenerating its code, happens only
    ''' for user changes, not while the form is being filled.
    ''' </summary>
    Private Sub cmbCATEGORIA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCATEGORIA.SelectedIndexChanged
        If LoadingArticolo = False AndAlso Not cmbCATEGORIA.SelectedItem Is Nothing Then
            Articolo.Categoria = New clsCategoriaArticolo(CType(cmbCATEGORIA.SelectedItem, clsCategoriaArticolo).IdCategoria, Connection)
            ' Only a new article (IdArticolo 0) gets a fresh code and model from the category; an
            ' existing article keeps its code.
            If Articolo.IdArticolo = 0 Then
                UsrCodArt.SetUsrCodArt(oConnection, Articolo, True, "")
                AssignModello()
            End If
        End If
    End Sub

    Private Sub txtDESCR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDESCR.GotFocus
        txtDESCR.SelectAll()
    End Sub


    ''' <summary>
    ''' When the article has no extended name yet, leaving a non-empty description copies the
    ''' description into txtNOME, whose TextChanged handler then stores it as Nome.
    ''' </summary>
    Private Sub txtDESCR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDESCR.LostFocus

        If Not Articolo Is Nothing Then
            If Articolo.Nome.Trim = "" Then
                If txtDESCR.Text <> "" Then
                    txtNOME.Text = Articolo.Descr
                End If
            Else
                ' The question is asked at most once per round of description edits:
                ' txtDESCR_TextChanged sets lFirstAskDescrChanged and it is cleared here or by any
                ' edit of txtNOME.
                If txtDESCR.Text <> "" AndAlso txtNOME.Text.Trim <> Articolo.Descr.Trim AndAlso lFirstAskDescrChanged Then
                    lFirstAskDescrChanged = False
                    If BoxMsgBox.Message("Aggiornare la descrizione estesa ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        txtNOME.Text = Articolo.Descr
                        txtNOME.SelectAll()
                        txtNOME.Focus()
                    End If
                End If
            End If
        End If

    End Sub


    Private Sub txtDESCR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDESCR.TextChanged
        If LoadingArticolo = False Then
            Articolo.Descr = txtDESCR.Text
            ' Arms the one-time question in txtDESCR_LostFocus about updating the extended name.
            lFirstAskDescrChanged = True
        End If
    End Sub

    Private Sub usrCodArt_CodiceChanged(ByVal Codice As System.String) Handles UsrCodArt.CodiceChanged
        If LoadingArticolo = False Then
            Articolo.Codice = Codice
        End If
    End Sub

    Private Sub usrCodArt_KeyPressArrowDown() Handles UsrCodArt.KeyPressArrowDown
        If txtPrezzoLordo.Enabled Then
            txtPrezzoLordo.Focus()
        End If
    End Sub


    Private Sub txtNOME_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNOME.TextChanged
        If LoadingArticolo = False Then
            Articolo.Nome = txtNOME.Text
            ' A manual edit of the extended name means the user has chosen it, so the question
            ' about replacing it is no longer asked.
            lFirstAskDescrChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Runs both for user changes and while the form is being filled: the scale list is always
    ''' rebuilt for the chosen unit, but the article itself is changed only outside loading.
    ''' </summary>
    Private Sub cmbUDM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUDM.SelectedIndexChanged
        If cmbUDM.SelectedItem Is Nothing = False Then
            Dim UDM As clsUDM = CType(cmbUDM.SelectedItem, clsUDM)
            ' Scales come back ordered by scala_udm, which sets the order of the items in
            ' cmbSCALA_UDM.
            Dim SQL As String = "select * from scala_udm where idudm = " & UDM.IdUdm.ToString & " order by scala_udm"
            Dim Rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(SQL)
            ' A new unit clears the article's scale, so a stale scale from the previous unit
            ' cannot survive; the label shows "..." until a scale is picked.
            If LoadingArticolo = False Then
                Articolo.Udm = UDM
                lblSIGLA_UDM.Text = "..."
                Articolo.ScalaUdm = Nothing
            End If
            cmbSCALA_UDM.Items.Clear()
            Do Until Rs.EOF
                cmbSCALA_UDM.Items.Add(New clsScalaUDM(CType(Rs.Fields("idudm").Value.ToString, Long), CType(Rs.Fields("scala_udm").Value.ToString, Long), Rs.Fields("descr").Value.ToString, Rs.Fields("sigla").Value.ToString))
                Rs.MoveNext()
            Loop
            Rs.Close()
            ' With no scale rows for the unit the combo is disabled, and CheckDatiArticolo will
            ' then stop on the missing scale.
            cmbSCALA_UDM.Enabled = cmbSCALA_UDM.Items.Count > 0

            ' A unit with exactly one scale has it selected automatically; outside loading this
            ' also fires cmbSCALA_UDM_SelectedIndexChanged, which sets Articolo.ScalaUdm.
            If cmbSCALA_UDM.Enabled And cmbSCALA_UDM.Items.Count = 1 Then
                cmbSCALA_UDM.SelectedIndex = 0
                lblSIGLA_UDM.Text = CType(cmbSCALA_UDM.SelectedItem, clsScalaUDM).Sigla
            End If
            ' The scale checkbox is shown and enabled only after a user-made unit choice, not when
            ' the form is filled.
            If LoadingArticolo = False Then
                chkBilancia.Enabled = True
                chkBilancia.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Errors while applying the chosen scale are ignored, leaving the article and label as far as
    ''' they got.
    ''' </summary>
    Private Sub cmbSCALA_UDM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSCALA_UDM.SelectedIndexChanged
        If LoadingArticolo = False AndAlso cmbSCALA_UDM.SelectedItem Is Nothing = False Then
            Try
                Dim SUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = CType(cmbSCALA_UDM.SelectedItem, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                Articolo.ScalaUdm = SUDM
                lblSIGLA_UDM.Text = SUDM.Sigla
                ' The NR scale forces zero decimals on both the article and the precision slider.
                If SUDM.Sigla = "NR" Then
                    Articolo.Decimali = 0
                    TrackBarPrecisione.Value = CType(Articolo.Decimali, Integer)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The Enabled test keeps changes made while the checkbox is disabled from reaching the
    ''' article.
    ''' </summary>
    Private Sub chkBilancia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBilancia.CheckedChanged
        If chkBilancia.Enabled AndAlso LoadingArticolo = False Then
            Articolo.FlagBilancia = chkBilancia.Checked
        End If
    End Sub

    Private Sub chkGIACENZA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGIACENZA.CheckedChanged
        If LoadingArticolo = False Then
            ' Checked maps to stock type id 1 and unchecked to 0; whether stock is managed comes
            ' from that type's Gestibile, not from the checkbox itself.
            Articolo.TipoGiacenza = New clsTipoGiacenza(CLng(IIf(chkGIACENZA.Checked, 1, 0)), Connection)
            If Articolo.TipoGiacenza.Gestibile Then
                chkFLAG_SERIALE.Enabled = True
                chkEntrataAutomaticaGiacenzaNegativa.Enabled = True
                TrackBarPrecisione.Enabled = True
                txtQtaScortaMinima.Enabled = True
                txtQtaScortaMassima.Enabled = True
                txtGiacenza.Enabled = False
                ' A carico causale is preselected only when none is chosen: the first item whose
                ' Carico.Tipo is A. A user's existing choice is kept. The same rule applies to
                ' scarico below.
                If cmbCarico.SelectedItem Is Nothing Then
                    For Each tc As clsTipoCausale In cmbCarico.Items
                        If tc.Carico.Tipo = "A" Then
                            cmbCarico.SelectedItem = tc
                            Exit For
                        End If
                    Next
                End If
                If cmbScarico.SelectedItem Is Nothing Then
                    For Each tc As clsTipoCausale In cmbScarico.Items
                        If tc.Scarico.Tipo = "A" Then
                            cmbScarico.SelectedItem = tc
                            Exit For
                        End If
                    Next
                End If

                cmbCarico.Enabled = True
                cmbScarico.Enabled = True
            Else
                ' Turning stock management off also resets the dependent values; unchecking
                ' chkFLAG_SERIALE here fires its handler, which sets Serializzabile to False on
                ' the article.
                chkFLAG_SERIALE.Enabled = False
                TrackBarPrecisione.Enabled = False
                txtQtaScortaMinima.Enabled = False
                txtQtaScortaMassima.Enabled = False
                chkEntrataAutomaticaGiacenzaNegativa.Enabled = False
                chkFLAG_SERIALE.Checked = False
                chkEntrataAutomaticaGiacenzaNegativa.Checked = False
                txtGiacenza.Number = 0
                txtGiacenza.Enabled = False
                cmbCarico.Enabled = False
                cmbScarico.Enabled = False
                TrackBarPrecisione.Value = 0
            End If
        End If
    End Sub

    Private Sub chkFLAG_SERIALE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFLAG_SERIALE.CheckedChanged
        If LoadingArticolo = False Then
            Articolo.Serializzabile = chkFLAG_SERIALE.Checked
        End If
    End Sub

    ''' <summary>
    ''' The dialog only accepts existing files, and the file is checked again before loading.
    ''' </summary>
    Private Sub btnBrowseImageFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseImageFile.Click
        Dim result As DialogResult
        OpenFileDialogArticolo.CheckFileExists = True
        OpenFileDialogArticolo.FileName = ""
        OpenFileDialogArticolo.Title = "Selezione immagine articolo"
        result = OpenFileDialogArticolo.ShowDialog
        If result = System.Windows.Forms.DialogResult.OK Then
            If OpenFileDialogArticolo.FileName.Trim <> "" Then
                If System.IO.File.Exists(OpenFileDialogArticolo.FileName) = True Then
                    ' The previous file image is kept until the picture box and the article point
                    ' at the new one, then disposed, so nothing shown still references a disposed
                    ' image. Image.FromFile holds the file open for as long as the image lives.
                    Dim oldImage As System.Drawing.Image = oImageDaFile
                    pctARTICOLO.Image = System.Drawing.Image.FromFile(OpenFileDialogArticolo.FileName)
                    Articolo.Image = pctARTICOLO.Image
                    oImageDaFile = pctARTICOLO.Image
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The image is only detached here; oImageDaFile still holds the last file image, and the next
    ''' browse disposes it.
    ''' </summary>
    Private Sub btnClearImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearImage.Click
        pctARTICOLO.Image = Nothing
        Articolo.Image = Nothing
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        SaveEditArticolo()
    End Sub

    ''' <summary>
    ''' Stops the discount-code timer so it cannot tick while the form is closing.
    ''' </summary>
    Private Sub frmEditArticolo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        TimerCodiciSconto.Stop()
    End Sub

    ''' <summary>
    ''' Enter saves unless a barcode is being read. A form-level KeyDown only sees keys typed in
    ''' child controls when KeyPreview is on.
    ''' </summary>
    Private Sub frmEditArticolo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter AndAlso lInBarCode = False Then
            SaveEditArticolo()
        End If
    End Sub


    ''' <summary>
    ''' Closes the form with OK only when both the checks and the save succeed; on any failure the
    ''' form stays open with the focus left by CheckDatiArticolo.
    ''' </summary>
    Private Sub SaveEditArticolo()
        Dim lResult As Boolean
        lResult = CheckDatiArticolo()
        ' Reset before anything else so a failed save never leaves a True from an earlier attempt.
        ReplicaPerProprieta = False
        If lResult Then
            lResult = SaveArticolo()
            ' For an article without managed stock, ExistGiacenza is called after a successful
            ' save.
            If lResult AndAlso Articolo.TipoGiacenza.Gestibile = False Then
                Articolo.ExistGiacenza()
            End If
        End If
        ' AndAlso short-circuits, so the branch check and the question run only after a successful
        ' save with the option on.
        If lResult AndAlso lProponiGrigliaListiniFiliali AndAlso CheckExistFilialiAndPropagazione() AndAlso BoxMsgBox.Message("Verificare i listini delle filiali per questo prodotto ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            Dim g As New frmGridLiistini(Connection, 0, -1, -1, Articolo.IdArticolo)
            g.ShowDialog()
            g.Close()
            g.Dispose()
        End If
        ' ReplicaPerProprieta is raised only after a successful save triggered with
        ' btnSAVE.MouseAnternateArea set.
        If lResult AndAlso btnSAVE.MouseAnternateArea Then
            ReplicaPerProprieta = True
        End If
        ' Setting DialogResult closes the form when it is shown modally.
        If lResult Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs its checks in order, each only if all earlier ones passed, so the user sees one message
    ''' and the focus moves to the first offending control. Some checks can be overridden by
    ''' answering Yes; the rest block the save.
    ''' </summary>
    Private Function CheckDatiArticolo() As Boolean
        Dim lResult As Boolean = True
        Dim SQL As String = ""
        Dim Rs As Priradex.Data.IRecordSet = Nothing
        ' The code is taken from UsrCodArt first, so the code checks below see what is currently
        ' typed even if CodiceChanged did not fire.
        Articolo.Codice = UsrCodArt.Codice
        If lResult Then
            lResult = Not Articolo.Categoria Is Nothing
            If lResult = False Then
                BoxMsgBox.Message("Indicare una categoria per questo articolo.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If cmbCATEGORIA.Items.Count > 0 And cmbCATEGORIA.Enabled Then cmbCATEGORIA.Focus()
            End If
        End If

        If lResult Then
            lResult = Articolo.Descr.Trim <> ""
            If lResult = False Then
                BoxMsgBox.Message("Indicare una descrizione per questo articolo.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If txtDESCR.Enabled Then
                    txtDESCR.Focus()
                End If
            End If
        End If

        If lResult Then
            lResult = Articolo.Nome.Trim <> ""
            If lResult = False Then
                BoxMsgBox.Message("Indicare una descrizione estesa per questo articolo.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If txtNOME.Enabled Then
                    txtNOME.Focus()
                End If
            End If
        End If

        If lResult Then
            lResult = UsrCodArt.Codice.Trim <> ""
            If lResult = False Then
                ' A missing code is not an error: Yes continues, No stops. In both cases the focus
                ' goes to the code control when it is enabled.
                lResult = BoxMsgBox.Message("Codice Mnemonico dell'articolo non inserito. Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                If UsrCodArt.Enabled Then
                    UsrCodArt.Focus()
                End If
            End If
        End If

        If lResult Then
            lResult = Not Articolo.Udm Is Nothing
            If lResult = False Then
                BoxMsgBox.Message("Indicare il tipo di unità di misura per questo articolo.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If cmbUDM.Items.Count > 0 And cmbUDM.Enabled Then cmbUDM.Focus()
            End If
        End If
        If lResult Then
            lResult = Not Articolo.ScalaUdm Is Nothing
            If lResult = False Then
                BoxMsgBox.Message("Indicare l'unità di misura per questo articolo.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If cmbSCALA_UDM.Items.Count > 0 And cmbSCALA_UDM.Enabled Then cmbSCALA_UDM.Focus()
            End If
        End If

        ' The duplicate-description count only covers rows with idstato 0 and, for a saved
        ' article, excludes the article itself. Example: editing article 15 named VITE while
        ' another such row is also VITE gives numero 1, so lResult becomes False and the user is
        ' asked.
        If lResult Then
            If Articolo.IdArticolo = 0 Then
                SQL = "select count(*) as numero from articoli where descr = '" & Articolo.Descr.Trim.ToUpper.Replace("'", "''") & "' and idstato = 0"
            Else
                SQL = "select count(*) as numero from articoli where descr = '" & Articolo.Descr.Trim.ToUpper.Replace("'", "''") & "' and idstato = 0"
                SQL &= " and idarticolo <> " & Articolo.IdArticolo.ToString
            End If
            Rs = Connection.ExecuteQuery(SQL)
            ' An empty or null count leaves lResult True, so the check passes.
            If Rs.EOF = False AndAlso Rs.Fields("numero").IsNull = False Then
                lResult = Rs.Fields("numero").Value = 0
            End If
            Rs.Close()
            ' Unlike the code check below, a duplicate description can be accepted by answering
            ' Yes.
            If lResult = False Then
                lResult = BoxMsgBox.Message("Attenzione !!! Descrizione articolo duplicata." & vbNewLine & "Proseguire Comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                If lResult = False AndAlso txtDESCR.Enabled Then
                    txtDESCR.Focus()
                End If
            End If
        End If

        If lResult AndAlso Articolo.Codice.Trim <> "" Then
            If Articolo.IdArticolo = 0 Then
                ' Unlike the description, a duplicate code blocks the save. It is counted over all
                ' rows, whatever their idstato. An empty code confirmed by the user is not checked.
                SQL = "select count(*) as numero from articoli where codice = '" & Articolo.Codice.Trim.ToUpper.Replace("'", "''") & "' "
            Else
                SQL = "select count(*) as numero from articoli where codice = '" & Articolo.Codice.Trim.ToUpper.Replace("'", "''") & "' "
                SQL &= " and idarticolo <> " & Articolo.IdArticolo.ToString
            End If
            Rs = Connection.ExecuteQuery(SQL)
            If Rs.EOF = False AndAlso Rs.Fields("numero").IsNull = False Then
                lResult = Rs.Fields("numero").Value = 0
            End If
            Rs.Close()
            If lResult = False Then
                BoxMsgBox.Message("Attenzione !!! Codice articolo duplicato.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                If UsrCodArt.Enabled Then
                    UsrCodArt.Focus()
                End If
            End If
        End If

        ' With stock enabled both causali must be chosen, and they may not both have type N.
        If lResult Then
            If chkGIACENZA.Checked Then
                If cmbCarico.SelectedItem Is Nothing Then
                    lResult = False
                    BoxMsgBox.Message("Selezionare il tipo di CARICO per la gestione della giacenza.", MsgBoxStyle.Question Or MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    If cmbCarico.Enabled Then
                        cmbCarico.Focus()
                    End If
                End If
                If lResult AndAlso cmbScarico.SelectedItem Is Nothing Then
                    lResult = False
                    BoxMsgBox.Message("Selezionare il tipo di SCARICO per la gestione della giacenza.", MsgBoxStyle.Question Or MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    If cmbScarico.Enabled Then
                        cmbScarico.Focus()
                    End If
                End If
                If lResult AndAlso CType(cmbCarico.SelectedItem, clsTipoCausale).Carico.Tipo = "N" AndAlso CType(cmbScarico.SelectedItem, clsTipoCausale).Scarico.Tipo = "N" Then
                    lResult = False
                    BoxMsgBox.Message("Selezionare almeno un tipo di CARICO e/o un tipo di SCARICO per la gestione della giacenza.", MsgBoxStyle.Question Or MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End If
            End If
        End If


        ' Only for an article already saved (IdArticolo > 0): the causali are compared with the
        ' ones expected for its bill of materials, and all mismatches are collected into one
        ' question.
        If lResult Then
            Try
                If Not Articolo Is Nothing AndAlso Articolo.IdArticolo > 0 Then
                    Dim msg As String = ""
                    Dim TcCarico As clsTipoCausale = Nothing
                    Dim TcScarico As clsTipoCausale = Nothing
                    If cmbCarico.SelectedItem IsNot Nothing Then
                        ' An item that does not convert leaves the causale as Nothing, which is
                        ' reported below as a mismatch.
                        Try
                            TcCarico = cmbCarico.SelectedItem
                        Catch ex As Exception
                        End Try
                    End If
                    If cmbScarico.SelectedItem IsNot Nothing Then
                        Try
                            TcScarico = cmbScarico.SelectedItem
                        Catch ex As Exception

                        End Try
                    End If
                    If Articolo.GetIdDistintaBase > 0 Then
                        'articolo con distinta base associata
                        If chkGIACENZA.Checked = False Then
                            ' For an article with a bill of materials and stock off, the user must
                            ' confirm; the causali are not compared in that case.
                            lResult = BoxMsgBox.Message("Articolo con componenti nella distinta base. Confermare senza abilitare la giacenza ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        Else
                            ' Going by the messages, with stock on the expected carico type is N
                            ' and the expected scarico type is C.
                            If TcCarico Is Nothing Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere NESSUNA MOVIMENTAZIONE."

                            ElseIf TcCarico.Carico Is Nothing Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere NESSUNA MOVIMENTAZIONE."

                            ElseIf TcCarico.Carico.Tipo <> "N" Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere NESSUNA MOVIMENTAZIONE."

                            End If
                            If TcScarico Is Nothing Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO COMPONENTI."

                            ElseIf TcScarico.Scarico Is Nothing Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO COMPONENTI."

                            ElseIf TcScarico.Scarico.Tipo <> "C" Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO COMPONENTI."

                            End If
                        End If
                        ' Any mismatch turns into a Yes/No question; Yes keeps lResult True
                        ' despite the wrong causali.
                        If msg.Trim <> "" Then
                            lResult = BoxMsgBox.Message("Articolo con componenti nella distinta base." & vbNewLine & "Causali Carico/Scarico non corrette:" & msg & vbNewLine & "Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    Else
                        ' Without a bill of materials the check only applies with stock on, and
                        ' both causali are expected to have type A.
                        If chkGIACENZA.Checked = True Then
                            If TcCarico Is Nothing Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere CARICO ARTICOLO."

                            ElseIf TcCarico.Carico Is Nothing Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere CARICO ARTICOLO."

                            ElseIf TcCarico.Carico.Tipo <> "A" Then
                                msg &= vbNewLine & "La causale di carico dovrebbe essere CARICO ARTICOLO."

                            End If

                            If TcScarico Is Nothing Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO ARTICOLO."

                            ElseIf TcScarico.Scarico Is Nothing Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO ARTICOLO."

                            ElseIf TcScarico.Scarico.Tipo <> "A" Then
                                msg &= vbNewLine & "La causale di scarico dovrebbe essere SCARICO ARTICOLO."

                            End If
                            If msg.Trim <> "" Then
                                lResult = BoxMsgBox.Message("Articolo senza componenti nella distinta base." & vbNewLine & "Causali Carico/Scarico non corrette:" & msg & vbNewLine & "Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
        ' An exception in the last block is swallowed and lResult keeps the value it had at that
        ' point.
        Return lResult
    End Function

End Class
