' Exercises the place-type and place-tree editors against the database opened by Db009. Each test
' first runs Seed to delete rows left by earlier runs whose names or descriptions start with P011
' or T011. It then inserts what it needs and opens a form, calling the form's event handlers
' through Ui012.Invoke. Handlers that open modal dialogs block, so OnShown starts a timer before
' the call. On each tick the timer answers any visible message box and runs the test's action once
' on the awaited dialog, which closes it through the dialog's own save or OK handler. Results are
' read back with SQL or from the form's controls, and each test closes its own connection at the
' end.
Imports System.Windows.Forms
Imports Priradex.Data
Imports CostruzioneSale

''' <summary>
''' 011's jobs as its menu opens them, on the stand-in database: the place types (new through the layout
''' designer, edit, delete, articles) and the places tree editor (children through the naming wizard, save).
''' </summary>
<Collection("Db009")>
Public Class CostruzioneSaleTests

    ''' <summary>Runs act on each dialog of type F once it is shown, and answers message boxes with answer.</summary>
    Private Shared Function OnShown(Of F As Form)(act As Action(Of F), Optional answer As DialogResult = DialogResult.Yes, Optional messages As List(Of String) = Nothing) As Timer
        ' A WinForms timer ticks on the UI thread, so it keeps firing while a modal dialog runs
        ' its own message loop.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 ' The visible forms are copied to a list first, because clicking
                                 ' can close forms and change Application.OpenForms during the
                                 ' loop.
                                 For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                     If TypeOf frm Is ClassiInterfaccia.frmMsgBoxInternal Then
                                         ' The message text is recorded before the box is
                                         ' answered, but only when a list was passed.
                                         If messages IsNot Nothing Then messages.Add(Db008.Ctl(Of Label)(frm, "lblMessage").Text)
                                         ' The button whose DialogResult matches answer is
                                         ' preferred; a box without one, such as an OK-only box
                                         ' when Yes is asked, gets its first visible button.
                                         Dim btn = AllButtons(frm).FirstOrDefault(Function(x) x.Visible AndAlso x.DialogResult = answer)
                                         If btn Is Nothing Then btn = AllButtons(frm).First(Function(x) x.Visible)
                                         btn.PerformClick()
                                     ElseIf TypeOf frm Is F AndAlso frm.Tag Is Nothing Then
                                         frm.Tag = "done"
                                         act(DirectCast(frm, F))
                                     End If
                                 Next
                             End Sub
        ' The caller must Stop the returned timer once the blocking call returns, or it keeps
        ' answering the dialogs of later steps.
        tmr.Start()
        Return tmr
    End Function

    Private Shared Function AllButtons(root As Control) As IEnumerable(Of Button)
        ' Walks the control tree depth first, yielding every Button and descending into every
        ' other control.
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is Button, {DirectCast(c, Button)}, AllButtons(c)))
    End Function

    Private Shared Function Seed() As IConnection
        Dim oConn = Db009.OpenChecked()
        ' Rows are deleted before the rows they reference: first places named P011 or of a T011
        ' type, then the types' article rows, then the types themselves.
        For Each cSql In {"delete from UBICAZIONE where NOME like 'P011%' or IDTIPO_UBICAZIONE in (select IDTIPO_UBICAZIONE from TIPO_UBICAZIONE where DESCR like 'T011%')",
                          "delete from TIPO_UBICAZIONE_ARTICOLI where DSC_UBICAZIONE like 'T011%'",
                          "delete from TIPO_UBICAZIONE where DESCR like 'T011%'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Return oConn
    End Function

    Private Shared Function IdTipo(oConn As IConnection, cDescr As String) As Object
        ' The result is null when no type has that description, and the delete checks rely on
        ' that.
        Return Db009.Scalar(oConn, "select IDTIPO_UBICAZIONE from TIPO_UBICAZIONE where DESCR = :p", New clsParameters(":p", cDescr))
    End Function

    ''' <summary>The type T011 TAVOLO with its cover article (9101, COPERTO) in its list; returns its id.</summary>
    Private Shared Function TipoTavolo(oConn As IConnection) As Object
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 TAVOLO', 0, 4, 'Tahoma', 10, 0, 0, 0, 0, 80, 60)")
        ' The id is generated by the database, so it is read back by description before the
        ' article row that refers to it is inserted.
        Dim nId = IdTipo(oConn, "T011 TAVOLO")
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE_ARTICOLI (IDTIPO_UBICAZIONE, DSC_UBICAZIONE, IDARTICOLO, DSC_ARTICOLO, MIN, MAX, SHARED, ORDINE) values (" & nId & ", 'T011 TAVOLO', 9101, 'COPERTO', 1, 1, 1, 1)")
        Return nId
    End Function

    Private Shared Sub SelectTipo(oList As ListView, cDescr As String)
        ' First throws when no item has that text, so a missing type fails the test at the
        ' selection.
        oList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = cDescr).Selected = True
    End Sub

    <Fact>
    Public Sub APlaceTypeIsCreatedEditedAndDeletedOnlyWhenUnused()
        Dim oConn = Seed()
        Dim oFrm As New frmTipoUbicazione(oConn)
        oFrm.Show()
        Dim oList = Db008.Ctl(Of ListView)(oFrm, "ListViewTipiUbicazione")

        ' new: the layout designer opens on a blank type and its description is confirmed
        Dim tmr = OnShown(Of frmLayoutTipoUbicazione)(Sub(f)
                                                            ' Typing the description and saving inside the
                                                            ' designer ends its modal loop, which lets
                                                            ' btnNew_Click return.
                                                            Db008.Ctl(Of TextBox)(f, "txtDescr").Text = "T011 BANCO"
                                                            Ui012.Invoke(f, "btnSAVE_Click", Nothing, EventArgs.Empty)
                                                        End Sub)
        ' This call blocks until the designer closes; the timer registered above fills the
        ' designer in and saves.
        Ui012.Invoke(oFrm, "btnNew_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Dim nId = IdTipo(oConn, "T011 BANCO")
        Assert.NotNull(nId)
        ' A new type must also get at least one layout row and an image row; count(*) comes back
        ' as a decimal, hence CDec.
        Assert.True(CDec(Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = " & nId)) > 0)
        Assert.NotNull(Db009.Scalar(oConn, "select ESTERNA from IMMAGINI_TIPO_UBICAZIONE where IDTIPO_UBICAZIONE = " & nId))
        ' The main form's list is refreshed with the new type.
        Assert.Contains("T011 BANCO", oList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

        ' edit keeps the id
        SelectTipo(oList, "T011 BANCO")
        tmr = OnShown(Of frmLayoutTipoUbicazione)(Sub(f)
                                                       ' The designer opens on the selected type and shows
                                                       ' its current description.
                                                       Assert.Equal("T011 BANCO", Db008.Ctl(Of TextBox)(f, "txtDescr").Text)
                                                       Db008.Ctl(Of TextBox)(f, "txtDescr").Text = "T011 BANCONE"
                                                       Ui012.Invoke(f, "btnSAVE_Click", Nothing, EventArgs.Empty)
                                                   End Sub)
        Ui012.Invoke(oFrm, "btnEdit_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        ' Renaming updates the same row, so the id under the new name equals the one created
        ' above.
        Assert.Equal(nId, IdTipo(oConn, "T011 BANCONE"))

        ' a type some place uses stays; an unused one goes after the question
        oConn.ExecuteNonQuery("insert into UBICAZIONE (IDPARENT, IDTIPO_UBICAZIONE, NOME, ENABLED, ORDINE) values (-11, " & nId & ", 'P011 USO', 1, 1)")
        ' The place P011 USO inserted above now uses the type, so the first delete must refuse.
        SelectTipo(oList, "T011 BANCONE")
        Dim oMsg As New List(Of String)
        ' With F = Form and an empty action, the timer only answers message boxes with Yes and
        ' collects their text; it stays running through both delete attempts.
        tmr = OnShown(Of Form)(Sub(f) Return, DialogResult.Yes, oMsg)
        Ui012.Invoke(oFrm, "btnDelete_Click", Nothing, EventArgs.Empty)
        ' Exactly one message was shown, the refusal saying the type is in use, so no confirmation
        ' question came first.
        Assert.Contains("utilizzato", oMsg.Single())
        Assert.Equal(nId, IdTipo(oConn, "T011 BANCONE"))
        oConn.ExecuteNonQuery("delete from UBICAZIONE where NOME = 'P011 USO'")
        ' With the place gone the type is unused; the question is answered Yes, and the type and
        ' its layout rows are removed.
        Ui012.Invoke(oFrm, "btnDelete_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Null(IdTipo(oConn, "T011 BANCONE"))
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = " & nId))
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub TheArticlesOfATypeAreShownByGroupAndSaved()
        Dim oConn = Seed()
        Dim nId = TipoTavolo(oConn)
        Dim oFrm As New frmTipoUbicazione(oConn)
        oFrm.Show()
        SelectTipo(Db008.Ctl(Of ListView)(oFrm, "ListViewTipiUbicazione"), "T011 TAVOLO")

        ' the group and its article show; the group is taken away and the list confirmed
        Dim nGruppi As Integer = -1, nArt As Integer = -1
        Dim tmr = OnShown(Of frmTipoUbicazioneArticoli)(Sub(f)
                                                             Dim dgvGruppi = Db008.Ctl(Of DataGridView)(f, "dgvGruppi")
                                                             ' The counts are stored in outer variables because
                                                             ' they are asserted only after the dialog has closed
                                                             ' and btnARTICOLI_Click has returned.
                                                             nGruppi = dgvGruppi.Rows.Count
                                                             dgvGruppi.Rows(0).Selected = True
                                                             nArt = Db008.Ctl(Of DataGridView)(f, "dgvArt").Rows.Count
                                                             ' Deleting the selected group removes its article,
                                                             ' so OK saves an empty list.
                                                             Ui012.Invoke(f, "btnGrpDEL_Click", Nothing, EventArgs.Empty)
                                                             Ui012.Invoke(f, "btnOK_Click", Nothing, EventArgs.Empty)
                                                         End Sub)
        Ui012.Invoke(oFrm, "btnARTICOLI_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Equal(1, nGruppi)
        Assert.Equal(1, nArt)
        ' OK removed every article row of the type.
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_ARTICOLI where IDTIPO_UBICAZIONE = " & nId))
        oFrm.Dispose()
        oConn.Close()
    End Sub

    ''' <summary>Articles of a type that can't all be read (one has no maximum) are not offered for editing in part, so
    ''' confirming can't drop the others.</summary>
    <Fact>
    Public Sub ArticlesThatCannotAllBeReadAreKept()
        Dim oConn = Seed()
        Dim nId = TipoTavolo(oConn)
        ' A second article with a null MAX, which the articles dialog cannot read in full.
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE_ARTICOLI (IDTIPO_UBICAZIONE, DSC_UBICAZIONE, IDARTICOLO, DSC_ARTICOLO, MIN, MAX, SHARED, ORDINE) values (" & nId & ", 'T011 TAVOLO', 9104, 'LIMONE', 0, null, 2, 2)")
        Dim oFrm As New frmTipoUbicazione(oConn)
        oFrm.Show()
        SelectTipo(Db008.Ctl(Of ListView)(oFrm, "ListViewTipiUbicazione"), "T011 TAVOLO")
        Dim oMsg As New List(Of String)
        ' Message boxes are answered OK and collected; the action confirms the articles dialog
        ' only if that dialog opens.
        Dim tmr = OnShown(Of frmTipoUbicazioneArticoli)(Sub(f) Ui012.Invoke(f, "btnOK_Click", Nothing, EventArgs.Empty), DialogResult.OK, oMsg)
        Ui012.Invoke(oFrm, "btnARTICOLI_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        ' Both article rows remain, and exactly one message was shown.
        Assert.Equal(2D, Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_ARTICOLI where IDTIPO_UBICAZIONE = " & nId))
        Assert.Single(oMsg)
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ChildrenNamedByTheWizardAreSavedUnderTheRoot()
        Dim oConn = Seed()
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 SALA', 1, 0, 'Tahoma', 10, 0, 0, 0, 0, 100, 100)")
        Dim oFrm As New frmUbicazione(oConn)
        ' Creating frmUbicazione makes the root place when it is missing: the row with type 0,
        ' parent 0 and order 0.
        Dim nRoot = Db009.Scalar(oConn, "select IDUBICAZIONE from UBICAZIONE where IDTIPO_UBICAZIONE = 0 and IDPARENT = 0 and ORDINE = 0")
        Assert.NotNull(nRoot)

        ' Aggiungi: the type is picked, then three names P011-1..3 are made from a prefix and a number
        Dim tmrTipo = OnShown(Of frmSelectTipoUbicazione)(Sub(f)
                                                               ' Two timers run at once, one for each dialog that
                                                               ' Aggiungi opens in turn: the type picker here and
                                                               ' the naming wizard below.
                                                               SelectTipo(Db008.Ctl(Of ListView)(f, "ListViewTipiUbicazione"), "T011 SALA")
                                                               Ui012.Invoke(f, "btnOK_Click", Nothing, EventArgs.Empty)
                                                           End Sub)
        Dim lNomi As New List(Of String)
        Dim tmrNum = OnShown(Of frmNumUbicazioni)(Sub(f)
                                                       ' Three names, numbered from 1 after the prefix
                                                       ' P011-.
                                                       Db008.Ctl(Of NumericUpDown)(f, "txtQuantita").Value = 3
                                                       Db008.Ctl(Of CheckBox)(f, "chkNUMERI").Checked = True
                                                       Db008.Ctl(Of TextBox)(f, "txtNomePrefisso").Text = "P011-"
                                                       Db008.Ctl(Of NumericUpDown)(f, "NumUpDnNumeriINIZIO").Value = 1
                                                       ' btnOk_Click only builds the names into
                                                       ' ListBoxNomi; they are copied out before
                                                       ' btnSave_Click confirms them.
                                                       Ui012.Invoke(f, "btnOk_Click", Nothing, EventArgs.Empty)
                                                       lNomi.AddRange(Db008.Ctl(Of ListBox)(f, "ListBoxNomi").Items.Cast(Of String))
                                                       Ui012.Invoke(f, "btnSave_Click", Nothing, EventArgs.Empty)
                                                   End Sub)
        ' Blocks until both dialogs are done, and only then are the two timers stopped.
        Ui012.Invoke(oFrm, "btnADD_Click", Nothing, EventArgs.Empty)
        tmrTipo.Stop()
        tmrNum.Stop()
        Assert.Equal({"P011-1", "P011-2", "P011-3"}, lNomi)

        Dim oMsg As New List(Of String)
        ' The save confirmation is answered OK and its text collected.
        Dim tmr = OnShown(Of Form)(Sub(f) Return, DialogResult.OK, oMsg)
        Ui012.Invoke(oFrm, "btnSAVE_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Contains("successo", oMsg.Single())
        ' The saved children are read in ORDINE order, so their names must come back in the order
        ' the wizard built them.
        Dim rs As IRecordSet = oConn.ExecuteQuery("select NOME from UBICAZIONE where IDPARENT = " & nRoot & " and NOME like 'P011%' order by ORDINE")
        Dim lSaved As New List(Of String)
        While Not rs.EOF
            lSaved.Add(rs.Fields("NOME").Value)
            rs.MoveNext()
        End While
        rs.Close()
        Assert.Equal(lNomi, lSaved)
        oFrm.Dispose()
        oConn.Close()
    End Sub

    ''' <summary>The root place, made by the places editor when it is missing, with one child of a new type T011 SALA.</summary>
    Private Shared Function RootWithChild(oConn As IConnection, cChild As String, nPosti As Integer) As Object
        ' The editor is created and disposed at once, only so that it creates the root place when
        ' it is missing.
        Dim oFrm0 As New frmUbicazione(oConn)
        oFrm0.Dispose()
        Dim nRoot = Db009.Scalar(oConn, "select IDUBICAZIONE from UBICAZIONE where IDTIPO_UBICAZIONE = 0 and IDPARENT = 0 and ORDINE = 0")
        ' nPosti sets POSTI on both the new type and the child.
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 SALA', " & nPosti & ", 0, 'Tahoma', 10, 0, 0, 0, 0, 100, 100)")
        Dim oPar As New clsParameters(":pRoot", nRoot)
        oPar.Add(":pTipo", IdTipo(oConn, "T011 SALA"))
        oPar.Add(":pPosti", nPosti)
        oPar.Add(":pNome", cChild)
        ' The child hangs under the root through IDPARENT, with ORDINE 9999 and a 100×100 size at
        ' the origin.
        oConn.ExecuteNonQuery("insert into UBICAZIONE (IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, top, left, WIDTH, HEIGHT, LAYOUT) values (:pRoot, :pTipo, :pPosti, 0, :pNome, 1, 0, 9999, 0, 0, 100, 100, -1)", oPar)
        Return nRoot
    End Function

    Private Shared Function ChildButton(oFrm As frmUbicazione, cNome As String) As ClassiGestionePosti.clsButtonUbicazione
        ' Child buttons live in pnlFlowChild and are matched by their place's Nome.
        Return Db008.Ctl(Of Control)(oFrm, "pnlFlowChild").Controls.OfType(Of ClassiGestionePosti.clsButtonUbicazione).First(Function(b) b.Ubicazione.Nome = cNome)
    End Function

    <Fact>
    Public Sub NumbersWithRowsAndColumnsKeepTheProgressiveNumberInEachName()
        Dim oConn = Seed()
        Dim nRoot = RootWithChild(oConn, "P011 ALTRO", 1)
        ' The wizard is opened directly on type T011 SALA and the root, without going through the
        ' editor.
        Dim oFrm As New frmNumUbicazioni(New ClassiGestionePosti.clsTipoUbicazione(CLng(IdTipo(oConn, "T011 SALA")), oConn), New ClassiGestionePosti.clsUbicazione(CLng(nRoot), oConn))
        oFrm.Show()
        Db008.Ctl(Of NumericUpDown)(oFrm, "txtQuantita").Value = 4
        Db008.Ctl(Of TextBox)(oFrm, "txtNomePrefisso").Text = "P011-"
        Db008.Ctl(Of CheckBox)(oFrm, "chkNUMERI").Checked = True
        ' Rows are on, with '/' before the column and nothing before the row, and two columns to a
        ' row.
        Db008.Ctl(Of CheckBox)(oFrm, "chkRIGHE").Checked = True
        Db008.Ctl(Of TextBox)(oFrm, "txtNomeRiga").Text = "/"
        Db008.Ctl(Of TextBox)(oFrm, "txtNomeColonna").Text = ""
        Db008.Ctl(Of NumericUpDown)(oFrm, "NumUpDnColPerRiga").Value = 2
        ' Worked example: the third name is the prefix P011-, then number 3, row (3−1)\2+1 = 2,
        ' '/', column (3−1) mod 2+1 = 1, giving P011-32/1.
        Ui012.Invoke(oFrm, "btnOk_Click", Nothing, EventArgs.Empty)
        ' number, then row and column, two columns a row
        Assert.Equal({"P011-11/1", "P011-21/2", "P011-32/1", "P011-42/2"}, Db008.Ctl(Of ListBox)(oFrm, "ListBoxNomi").Items.Cast(Of String))
        oFrm.Close()
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub AChildDraggedInFreeLayoutMovesWithThePointer()
        Dim oConn = Seed()
        RootWithChild(oConn, "P011 DRAG", 1)
        Dim oFrm As New frmUbicazione(oConn)
        ' Free layout places children by coordinates; dragging needs the panel unlocked, so the
        ' lock is toggled only when Blocked is set.
        Ui012.Invoke(oFrm, "btnAlignFREE_Click", Nothing, EventArgs.Empty)
        Dim pnl = DirectCast(Db008.Ctl(Of Control)(oFrm, "pnlFlowChild"), ClassiGestionePosti.clsPanelContainerUbicazioni)
        If pnl.Blocked Then Ui012.Invoke(oFrm, "btnLockUnlock_Click", Nothing, EventArgs.Empty)
        Assert.False(pnl.Blocked)
        ' Grid size 0 is applied through the scroll handler so the moves below can be checked to
        ' the pixel.
        Db008.Ctl(Of TrackBar)(oFrm, "TrackBarGridSize").Value = 0
        Ui012.Invoke(oFrm, "TrackBarGridSize_Scroll", Nothing, EventArgs.Empty)
        Dim oBtn = ChildButton(oFrm, "P011 DRAG")
        oBtn.Location = New Drawing.Point(100, 50)

        ' grabbed at (10,10), then the pointer goes 20 right and 5 down, twice
        Ui012.Invoke(oFrm, "CaptureChildButtonMouseMove", oBtn, New MouseEventArgs(MouseButtons.Left, 0, 10, 10, 0))
        ' The earlier move at (10,10) records the grab point; the move to (30,15) shifts the
        ' button by (20,5), so (100,50) becomes (120,55).
        Ui012.Invoke(oFrm, "CaptureChildButtonMouseMove", oBtn, New MouseEventArgs(MouseButtons.Left, 0, 30, 15, 0))
        Assert.Equal(New Drawing.Point(120, 55), oBtn.Location)
        ' The same coordinates move it another (20,5), to (140,60): the pointer position is
        ' relative to the button, which has moved under it.
        Ui012.Invoke(oFrm, "CaptureChildButtonMouseMove", oBtn, New MouseEventArgs(MouseButtons.Left, 0, 30, 15, 0))
        Assert.Equal(New Drawing.Point(140, 60), oBtn.Location)
        ' Mouse up writes the new location into the place's Left and Top.
        Ui012.Invoke(oFrm, "CaptureChildButtonMouseUp", oBtn, New MouseEventArgs(MouseButtons.Left, 0, 30, 15, 0))
        Assert.Equal(140.0F, CSng(oBtn.Ubicazione.Left))
        Assert.Equal(60.0F, CSng(oBtn.Ubicazione.Top))
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ADeletedChildIsNotOpenedAfterwards()
        Dim oConn = Seed()
        RootWithChild(oConn, "P011 VIA", 1)
        Dim oFrm As New frmUbicazione(oConn)
        Dim oBtn = ChildButton(oFrm, "P011 VIA")
        ' The click selects the child so btnDEL_Click acts on it; deleting only disables the
        ' place, it does not remove the button.
        Ui012.Invoke(oFrm, "CaptureChildButtonClick", oBtn, EventArgs.Empty)
        Ui012.Invoke(oFrm, "btnDEL_Click", Nothing, EventArgs.Empty)
        Assert.False(oBtn.Ubicazione.Enabled)

        ' Apri has nothing left to open: the editor stays on the root, where Salva is
        Ui012.Invoke(oFrm, "btnOPEN_Click", Nothing, EventArgs.Empty)
        Assert.True(Db008.Ctl(Of Control)(oFrm, "btnSAVE").Enabled)
        Assert.False(Db008.Ctl(Of Control)(oFrm, "btnBack").Enabled)
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ALabelWithoutTextPaintsItsStandardBand()
        Using oLbl As New clsLabelTextUbicazione With {.Size = New Drawing.Size(100, 30), .Text = "", .MyFlatStyle = FlatStyle.Standard, .MyBackColor = Drawing.Color.Red},
              oBmp As New Drawing.Bitmap(100, 30),
              g As Drawing.Graphics = Drawing.Graphics.FromImage(oBmp)
            ' Painting a standard-style label with empty text must not throw; finishing the paint
            ' is the whole check.
            Ui012.Invoke(oLbl, "OnPaint", New PaintEventArgs(g, oLbl.ClientRectangle))
        End Using
    End Sub

    <Fact>
    Public Sub AZoomedPlaceTypeDrawsItsFittedImageInsideThePanel()
        Using oImg As New Drawing.Bitmap(300, 300), gImg = Drawing.Graphics.FromImage(oImg),
              oPnl As New clsPanelLayoutTipoUbicazione With {.Size = New Drawing.Size(100, 100), .MyBackGroundImage = oImg},
              oBmp As New Drawing.Bitmap(200, 200), g = Drawing.Graphics.FromImage(oBmp)
            ' The 300×300 image is all red, so any pixel it covers reads red.
            gImg.Clear(Drawing.Color.Red)
            ' zoom 2, as the layout designer's zoom in sets it on a type smaller than its image
            oPnl.MyScale(New Drawing.SizeF(2, 2))
            ' The 100×100 panel, scaled by 2, paints into a 200×200 bitmap.
            Ui012.Invoke(oPnl, "OnPaint", New PaintEventArgs(g, oPnl.ClientRectangle))
            ' The centre (100,100) is covered by the image while the corner (0,0) is not, so the
            ' image is fitted inside the panel rather than filling it.
            Assert.Equal(Drawing.Color.Red.ToArgb, oBmp.GetPixel(100, 100).ToArgb)
            Assert.NotEqual(Drawing.Color.Red.ToArgb, oBmp.GetPixel(0, 0).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ASingleStateOffersItsOwnImageFieldsAndNoBorder()
        Dim oConn = Seed()
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 TAVOLO', 0, 4, 'Tahoma', 10, 0, 0, 0, 0, 80, 60)")
        Dim oTipo As New ClassiGestionePosti.clsTipoUbicazione(CLng(IdTipo(oConn, "T011 TAVOLO")), oConn)
        ' The Occupato state's layout item and its image are taken before the designer opens, so
        ' object identity can be compared later.
        Dim oOccupato = DirectCast(oTipo.Layout.StatiLayout(ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione.Occupato), ClassiGestionePosti.clsTipoUbicazioneLayoutItem)
        Dim oImage = oOccupato.Image
        Dim oFrm As New frmLayoutTipoUbicazione(oConn, oTipo)
        oFrm.Show()

        ' Stato, then Occupato: the grid edits that state
        Ui012.Invoke(oFrm, "CaptureButtonItemSelected", Db008.Ctl(Of Control)(oFrm, "btnStato"), EventArgs.Empty)
        ' Choosing Stato and then the Occupato button puts that state's item in the property grid.
        Ui012.Invoke(oFrm, "CaptureStatoUbicazioneSelected", Db008.Ctl(Of Control)(oFrm, "pnlItemStato").Controls.Cast(Of Control).First(Function(b) b.Text = "Occupato"), EventArgs.Empty)
        Dim oGridItem = Db008.Ctl(Of PropertyGrid)(oFrm, "PropertyGrid").SelectedObject
        ' The properties are read through TypeDescriptor, as the property grid shows them: no
        ' BorderSize, ImageVisible on, and the very same Image object.
        Dim oProps = System.ComponentModel.TypeDescriptor.GetProperties(oGridItem)
        Assert.Null(oProps.Find("BorderSize", False))
        Assert.True(CBool(oProps("ImageVisible").GetValue(oGridItem)))
        Assert.Same(oImage, oProps("Image").GetValue(oGridItem))

        ' switching the state's image off keeps its image
        oProps("ImageVisible").SetValue(oGridItem, False)
        ' Turning ImageVisible off through the grid must leave the item's Image object in place.
        Assert.Same(oImage, oOccupato.Image)
        oFrm.Close()
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub PlacesDragSelectedInThePanelAreDeletedTogether()
        Dim oConn = Seed()
        Dim oPar As New clsParameters(":pRoot", RootWithChild(oConn, "P011 SEL1", 1))
        oPar.Add(":pTipo", IdTipo(oConn, "T011 SALA"))
        ' A second child under the same root and type, with the next lower ORDINE.
        oConn.ExecuteNonQuery("insert into UBICAZIONE (IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, top, left, WIDTH, HEIGHT, LAYOUT) values (:pRoot, :pTipo, 1, 0, 'P011 SEL2', 1, 0, 9998, 0, 0, 100, 100, -1)", oPar)
        Dim oFrm As New frmUbicazione(oConn)
        oFrm.Show() ' on the screen, where the panel is not at the origin
        Ui012.Invoke(oFrm, "btnAlignFREE_Click", Nothing, EventArgs.Empty)
        Dim pnl = Db008.Ctl(Of Control)(oFrm, "pnlFlowChild")
        Dim oSel1 = ChildButton(oFrm, "P011 SEL1"), oSel2 = ChildButton(oFrm, "P011 SEL2")
        ' Bounds are set directly: SEL1 spans x 100–200 and SEL2 x 300–400, both y 50–150.
        oSel1.Bounds = New Drawing.Rectangle(100, 50, 100, 100)
        oSel2.Bounds = New Drawing.Rectangle(300, 50, 100, 100)

        ' pressed at (205,40) between the two, the pointer goes left first, then right and down over the second only
        For Each oAt In {New Drawing.Point(205, 40), New Drawing.Point(150, 40), New Drawing.Point(310, 160)}
            ' Moves go to the panel's own OnMouseMove in panel coordinates; the pointer is pressed
            ' at (205,40) and detours left to x 150, over SEL1, before heading to SEL2.
            Ui012.Invoke(pnl, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, oAt.X, oAt.Y, 0))
        Next
        ' Release at (310,160) leaves the rectangle x 205–310, y 40–160, which touches SEL2 (x
        ' 300–400) but not SEL1 (x 100–200), despite the detour.
        Ui012.Invoke(pnl, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 0, 310, 160, 0))
        ' Delete disables only the places left selected.
        Ui012.Invoke(oFrm, "btnDEL_Click", Nothing, EventArgs.Empty)
        Assert.True(oSel1.Ubicazione.Enabled)
        Assert.False(oSel2.Ubicazione.Enabled)
        oFrm.Dispose()
        oConn.Close()
    End Sub

End Class
