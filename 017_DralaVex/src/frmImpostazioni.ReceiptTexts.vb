' Holds part of a settings form: it manages the extra receipt texts stored in TEXT_INFO_SCONTRINO
' for each document type, and a few print and cache options. The text editor loops on a list menu,
' then passes the chosen entry through a chain of prompts. Each prompt is gated by one go-ahead
' flag before the row is inserted or updated and its header and footer blobs are written.
' FormGetValue is the shared modal editor for those prompts, and CaptureKeyUp clamps line lengths
' for it. The remaining handlers clear the image cache and keep the two order-number checkboxes
' from both being checked.
Imports System.IO
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase


#Region " Impostazioni "

#Region " TESTI INTEGRATIVI "

    ''' <summary>
    ''' Repeats until the user picks Abbandona: it lists the entries for the selected document type,
    ''' then lets the user create, edit, enable or disable one. Any exception shows its message and
    ''' leaves the loop, because the Try surrounds the whole Do.
    ''' </summary>
    Private Sub btnTextInfoScontrino_Click(sender As Object, e As EventArgs) Handles btnTextInfoScontrino.Click

        Try
            ' With no document type selected there is nothing to list, so the click does nothing.
            If lstTipDocSendMail.SelectedItem Is Nothing Then Exit Sub
            Dim tip As clsTipDocSendMail = lstTipDocSendMail.SelectedItem
            Dim nIdInfo As Object = ""
            ' Each pass re-reads the table, so changes saved on the previous pass show up in the
            ' menu.
            Do
                Dim cmmnu As New Collection
                Dim option1 As frmBoxMenu.BoxMsgBoxOptionMenu

                Dim cSQL = "SELECT IDINFO, DESCR, ENABLED, INIZIO_VALIDITA, FINE_VALIDITA FROM TEXT_INFO_SCONTRINO " +
                           "WHERE IDTIP_DOC = :pIDTIP_DOC " +
                           "ORDER BY IDINFO"
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTIP_DOC", tip.IdTipDoc))
                Do While Not rs.EOF
                    Dim cRiga = rs.Fields("DESCR").Value.ToString.Trim
                    ' ENABLED is read as a 1/0 flag; any value other than 1 is shown as disabled.
                    If rs.Fields("ENABLED").Value = 1 Then
                        cRiga = cRiga + " (abilitato)"
                    Else
                        cRiga = cRiga + " (disabilitato)"
                    End If
                    cRiga = cRiga + vbCrLf + "dal " + Format(rs.Fields("INIZIO_VALIDITA").Value, "dd-MM-yyyy")
                    ' A NULL end date means the entry is open-ended, so only the start date is
                    ' printed.
                    If Not rs.Fields("FINE_VALIDITA").IsNull Then
                        cRiga = cRiga + " al " + Format(rs.Fields("FINE_VALIDITA").Value, "dd-MM-yyyy")
                    End If

                    ' The option's return value is the IDINFO as text, which is parsed back to a
                    ' Long once chosen.
                    option1 = New frmBoxMenu.BoxMsgBoxOptionMenu(cRiga, rs.Fields("IDINFO").Value.ToString)
                    cmmnu.Add(option1)

                    rs.MoveNext()
                Loop
                rs.Close()

                ' The "+" and "X" sentinels cannot be confused with the numeric IDs used by the
                ' entry options.
                option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Nuovo", "+")
                cmmnu.Add(option1)

                option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "X")
                cmmnu.Add(option1)

                nIdInfo = BoxMsgBox.MessageMenuFreeResult("Menu", "Testi integrativi", cmmnu)
                cmmnu = New Collection

                If nIdInfo = "X" Then
                    Exit Do
                End If

                ' A value of 0 marks a new entry; later prompts and the final save use it to
                ' choose between insert and update wording and SQL.
                Dim nIdinfo2used As Long = 0
                ' Nothing for a Date is Date.MinValue, which the code below treats as "no end
                ' date".
                Dim dInizioV As Date = Nothing
                Dim dFineV As Date = Nothing
                Dim cDescr As String = ""
                Dim cTextHead As String = ""
                Dim cTextFoot As String = ""
                ' Acts as a go-ahead flag carried through every step below; any cancelled dialog
                ' clears it, and every later step is skipped.
                Dim lInsert As Boolean = False

                Dim PS As New Priradex.Data.clsParameters()

                cmmnu = New Collection

                If nIdInfo = "+" Then
                    lInsert = True
                Else

                    nIdinfo2used = Long.Parse(nIdInfo)
                    cSQL = "SELECT DESCR, ENABLED, INIZIO_VALIDITA, FINE_VALIDITA, TEXT_HEADER, TEXT_FOOTER FROM TEXT_INFO_SCONTRINO WHERE IDINFO = :pIDINFO"
                    rs = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDINFO", nIdinfo2used))
                    ' If the row no longer exists, the flag stays False, nothing is edited, and
                    ' the loop shows the list again.
                    lInsert = Not rs.EOF
                    If lInsert Then
                        cDescr = rs.Fields("DESCR").Value.ToString
                        Dim lEnabled As Long = rs.Fields("ENABLED").Value
                        dInizioV = rs.Fields("INIZIO_VALIDITA").Value
                        If Not rs.Fields("FINE_VALIDITA").IsNull Then dFineV = rs.Fields("FINE_VALIDITA").Value Else dFineV = Nothing
                        ' Header and footer are stored as UTF-8 byte blobs, so they are decoded to
                        ' strings for editing.
                        If Not rs.Fields("TEXT_HEADER").IsNull Then cTextHead = System.Text.Encoding.UTF8.GetString(rs.Fields("TEXT_HEADER").Value) Else cTextHead = ""
                        If Not rs.Fields("TEXT_FOOTER").IsNull Then cTextFoot = System.Text.Encoding.UTF8.GetString(rs.Fields("TEXT_FOOTER").Value) Else cTextFoot = ""
                        cmmnu = New Collection

                        option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Modifica", "MODIFY")
                        cmmnu.Add(option1)

                        If lEnabled = 1 Then
                            option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Disabilita", "DISABLE")
                        Else
                            option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Abilita", "ENABLE")
                        End If
                        cmmnu.Add(option1)

                        option1 = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "X")
                        cmmnu.Add(option1)

                        nIdInfo = BoxMsgBox.MessageMenuFreeResult("Menu", cDescr, cmmnu)
                        If nIdInfo = "MODIFY" Then
                            lInsert = True
                        Else
                            lInsert = False

                            ' Enable and Disable write immediately and leave the flag False, so
                            ' the editing prompts are skipped and the next pass lists the new
                            ' state.
                            If nIdInfo = "ENABLE" Then
                                cSQL = "UPDATE TEXT_INFO_SCONTRINO SET ENABLED = 1 WHERE IDINFO = :pIDINFO"
                                PS = New Priradex.Data.clsParameters(":pIDINFO", nIdinfo2used)
                                oConnection.ExecuteNonQuery(cSQL, PS, True)

                            ElseIf nIdInfo = "DISABLE" Then
                                cSQL = "UPDATE TEXT_INFO_SCONTRINO SET ENABLED = 0 WHERE IDINFO = :pIDINFO"
                                PS = New Priradex.Data.clsParameters(":pIDINFO", nIdinfo2used)
                                oConnection.ExecuteNonQuery(cSQL, PS, True)

                            End If
                        End If


                    End If

                End If

                If lInsert Then
                    lInsert = False
                    ' A limit of -1 gives a single-line box for the description.
                    If FormGetValue("Descrizione", cDescr, -1) = DialogResult.OK Then
                        lInsert = True
                    End If
                End If

                ' The receipt type (10) gets a 32-character line limit in the text editors; 0 means
                ' multiline with no limit, while -1 (the description) gives a single-line box.
                Dim nMaxLen As Integer = If(tip.IdTipDoc = clsDocumento.DefTipiDocumento.Scontrino, 32, 0)
                If lInsert Then
                    ' Only a Yes followed by OK in the editor lets the flow continue past the
                    ' header step.
                    If BoxMsgBox.Message(If(nIdinfo2used = 0, "Inserire", "Modificare") + " testo prima dei prodotti ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        lInsert = False
                        If FormGetValue("Testo prima dei prodotti", cTextHead, nMaxLen) = DialogResult.OK Then
                            lInsert = True
                        End If
                    Else
                        lInsert = False
                    End If
                End If

                If lInsert Then
                    ' Answering No here keeps the flag True, so the footer keeps its loaded value
                    ' and editing goes on.
                    If BoxMsgBox.Message(If(nIdinfo2used = 0, "Inserire", "Modificare") + " testo dopo i prodotti ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        lInsert = False
                        If FormGetValue("Testo dopo i prodotti", cTextFoot, nMaxLen) = DialogResult.OK Then
                            lInsert = True
                        End If
                    Else
                        lInsert = True
                    End If
                End If

                If lInsert Then
                    lInsert = False
                    ' New entries start from the current date; existing ones start from their
                    ' stored start date.
                    dInizioV = If(nIdinfo2used = 0, Date.Now, dInizioV)
                    If FormGetValue("Inizio Validita'", dInizioV, 0) = DialogResult.OK Then
                        lInsert = True
                    End If
                End If

                ' Answering No leaves the end date unchanged and continues. With Yes, an existing
                ' end date can first be removed by setting it back to Date.MinValue.
                If lInsert Then
                    If BoxMsgBox.Message(If(nIdinfo2used = 0, "Inserire", "Modificare") + " fine validita' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        lInsert = False
                        If dFineV <> Date.MinValue Then
                            If BoxMsgBox.Message("Eliminare la fine validita' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                dFineV = Date.MinValue
                                lInsert = True
                            End If
                        End If
                        If Not lInsert Then
                            ' New entries, or entries with no end date, default the picker to now.
                            ' Otherwise the stored end date is offered, e.g. an entry ending 31-12
                            ' opens on 31-12.
                            dFineV = If(nIdinfo2used = 0, Date.Now, If(dFineV = Date.MinValue, Date.Now, dFineV))
                            If FormGetValue("Fine Validita'", dFineV, 0) = DialogResult.OK Then
                                lInsert = True
                            End If
                        End If
                    End If
                End If

                If lInsert Then
                    ' A save needs at least one non-blank text; otherwise a message is shown and
                    ' nothing is written on this pass.
                    lInsert = cTextHead.Trim <> "" OrElse cTextFoot.Trim <> ""
                    If Not lInsert Then
                        BoxMsgBox.Message("Indicare almeno un testo primo o dopo i prodotti", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End If
                End If

                If lInsert Then
                    If nIdinfo2used > 0 Then

                        PS = New Priradex.Data.clsParameters()
                        ' TRUNC drops the time of day from both dates. Both blobs are set to NULL
                        ' first, so a text cleared by the user ends up NULL, because only
                        ' non-blank texts are rewritten below.
                        cSQL = "UPDATE TEXT_INFO_SCONTRINO SET " +
                               " DESCR = :pDESCR , " +
                               "INIZIO_VALIDITA = TRUNC(:pINIZIO_VALIDITA)" +
                               If(dFineV <> Date.MinValue, ", FINE_VALIDITA = TRUNC(:pFINE_VALIDITA)", ", FINE_VALIDITA = NULL") +
                               ", TEXT_HEADER = NULL" +
                               ", TEXT_FOOTER = NULL" +
                               " WHERE IDINFO = :pIDINFO"
                        PS.Add(":pIDINFO", nIdinfo2used)
                        PS.Add(":pDESCR", cDescr)
                        PS.Add(":pINIZIO_VALIDITA", dInizioV)
                        ' The end-date parameter is added only when the SQL above contains its
                        ' placeholder.
                        If dFineV <> Date.MinValue Then PS.Add(":pFINE_VALIDITA", dFineV)
                        oConnection.ExecuteNonQuery(cSQL, PS, True)

                        If cTextHead.Trim <> "" Then
                            ' The blob is written through SaveStream using a WHERE clause built
                            ' from the numeric key, after the row update has run.
                            oConnection.SaveStream("TEXT_INFO_SCONTRINO", "TEXT_HEADER", "IDINFO = " + nIdinfo2used.ToString, New MemoryStream(System.Text.Encoding.UTF8.GetBytes(cTextHead)))
                        End If

                        If cTextFoot.Trim <> "" Then
                            oConnection.SaveStream("TEXT_INFO_SCONTRINO", "TEXT_FOOTER", "IDINFO = " + nIdinfo2used.ToString, New MemoryStream(System.Text.Encoding.UTF8.GetBytes(cTextFoot)))
                        End If

                    Else

                        PS = New Priradex.Data.clsParameters()
                        ' New entries are always inserted enabled; the end-date column is listed
                        ' only when a date was chosen.
                        cSQL = "INSERT INTO TEXT_INFO_SCONTRINO (IDTIP_DOC, DESCR, ENABLED, INIZIO_VALIDITA" + If(dFineV <> Date.MinValue, ", FINE_VALIDITA", "") +
                               ") VALUES (" +
                               ":pIDTIP_DOC, :pDESCR, 1, :pINIZIO_VALIDITA" + If(dFineV <> Date.MinValue, ", :pFINE_VALIDITA", "") + ")"
                        PS.Add(":pIDTIP_DOC", tip.IdTipDoc)
                        PS.Add(":pDESCR", cDescr)
                        PS.Add(":pINIZIO_VALIDITA", dInizioV)
                        If dFineV <> Date.MinValue Then PS.Add(":pFINE_VALIDITA", dFineV)
                        ' The overload given "IDINFO" yields the new row's key, which is needed
                        ' for the WHERE clause of the blob writes below.
                        nIdinfo2used = oConnection.ExecuteNonQuery(cSQL, "IDINFO", PS, True).ToString

                        If cTextHead.Trim <> "" Then
                            oConnection.SaveStream("TEXT_INFO_SCONTRINO", "TEXT_HEADER", "IDINFO = " + nIdinfo2used.ToString, New MemoryStream(System.Text.Encoding.UTF8.GetBytes(cTextHead)))
                        End If

                        If cTextFoot.Trim <> "" Then
                            oConnection.SaveStream("TEXT_INFO_SCONTRINO", "TEXT_FOOTER", "IDINFO = " + nIdinfo2used.ToString, New MemoryStream(System.Text.Encoding.UTF8.GetBytes(cTextFoot)))
                        End If
                    End If
                End If
                rs.Close()

            Loop
        Catch ex As Exception
            ' Reports the error to the user instead of letting it escape the click handler.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a modal form at run time to edit one value; the runtime type of oValue decides the
    ''' editor. The edited value is written back only when OK is pressed. nMaxCharPerLine -1 gives a
    ''' single-line box, 0 a multiline box with no limit, and above 0 a multiline box with a ruler
    ''' and line clamping.
    ''' </summary>
    Private Function FormGetValue(cTitle As String, ByRef oValue As Object, nMaxCharPerLine As Integer) As DialogResult

        ' Abort is the result if the dialog never returns OK.
        Dim nReturn As DialogResult = Windows.Forms.DialogResult.Abort

        Dim fForm As New ClassiInterfaccia.frmBase
        fForm.WindowState = FormWindowState.Normal
        fForm.StartPosition = FormStartPosition.CenterScreen
        fForm.TopMost = True
        fForm.Padding = New Padding(5)
        fForm.ButtonsFormEnabled = False
        fForm.TextForm = cTitle

        ' The footer is docked first so that the editor added later fills whatever space remains.
        Dim pFooter As New Panel
        pFooter.Dock = DockStyle.Bottom
        pFooter.Height = 80
        fForm.Controls.Add(pFooter)
        pFooter.BringToFront()

        Dim btnESCI As New ClassiInterfaccia.clsBoxButton
        btnESCI.Text = "Abbandona"
        btnESCI.Font = New Font(btnESCI.Font, FontStyle.Bold)
        btnESCI.TranslateObject = True
        btnESCI.DialogResult = Windows.Forms.DialogResult.Abort
        btnESCI.Dock = DockStyle.Left
        pFooter.Controls.Add(btnESCI)
        btnESCI.BringToFront()

        ' Bringing the Fill button to the front lets it take the width left over by the
        ' left-docked Abbandona button.
        Dim btnOK As New ClassiInterfaccia.clsBoxButton
        btnOK.Font = New Font(btnOK.Font, FontStyle.Bold)
        btnOK.Text = "OK"
        btnOK.TranslateObject = True
        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnOK.Dock = DockStyle.Fill
        pFooter.Controls.Add(btnOK)
        btnOK.BringToFront()

        ' GetType needs a non-null value; the callers in this file always pass a String or a Date.
        Dim tyDef = oValue.GetType()

        Dim txtControl As Control = Nothing
        Select Case tyDef.Name
            Case "String"
                If nMaxCharPerLine > 0 Then
                    ' The ruler uses the same monospaced font as the text box, so the bar falls
                    ' just after the last allowed column. For a limit of 32, "Limite 32" is padded
                    ' to 32 characters and the bar sits in column 33.
                    Dim lblLimit = New Label With {
                            .AutoSize = False,
                            .Font = New Font("Courier New", 10, FontStyle.Regular),
                            .ForeColor = Color.WhiteSmoke,
                            .BackColor = Color.DarkGray,
                            .BorderStyle = BorderStyle.Fixed3D,
                            .Dock = DockStyle.Bottom,
                            .Text = ("Limite " + nMaxCharPerLine.ToString).PadRight(nMaxCharPerLine) + "|"}
                    fForm.Controls.Add(lblLimit)
                    lblLimit.BringToFront()
                End If
                Dim txtValue As New TextBox With {
                        .WordWrap = nMaxCharPerLine <> -1,
                        .Multiline = nMaxCharPerLine <> -1,
                        .Dock = DockStyle.Fill,
                        .Text = oValue.ToString,
                        .Font = New Font("Courier New", 10, FontStyle.Regular)}
                fForm.Controls.Add(txtValue)
                txtValue.BringToFront()
                txtControl = txtValue
                ' The limit travels in Tag so that the shared KeyUp handler can read it from the
                ' sender.
                If nMaxCharPerLine > 0 Then
                    txtValue.Tag = nMaxCharPerLine
                    AddHandler txtValue.KeyUp, AddressOf CaptureKeyUp
                End If

            Case "DateTime"
                Dim dtpValue As New DateTimePicker
                dtpValue.Dock = DockStyle.Fill
                ' Dates outside the picker's range, such as Date.MinValue for a missing end date,
                ' are not assigned, and the picker keeps its default.
                If CDate(oValue) >= dtpValue.MinDate AndAlso CDate(oValue) <= dtpValue.MaxDate Then
                    dtpValue.Value = CDate(oValue)
                End If
                fForm.Controls.Add(dtpValue)
                dtpValue.BringToFront()
                txtControl = dtpValue
        End Select

        ' Closing the window without a button returns a result other than OK, which counts as a
        ' cancel.
        nReturn = fForm.ShowDialog()

        If nReturn = Windows.Forms.DialogResult.OK Then
            Select Case tyDef.Name
                Case "String"
                    Dim txt As TextBox = txtControl
                    oValue = txt.Text

                Case "DateTime"
                    Dim dtp As DateTimePicker = txtControl
                    oValue = dtp.Value

            End Select
        End If

        ' The control values have already been copied into oValue, so the form can be released
        ' here.
        fForm.Dispose()
        Return nReturn

    End Function

    ''' <summary>
    ''' After each key release, cuts every line of the text box to the length stored in its Tag.
    ''' This also catches pasted text. Wrapped visual lines are not counted, because Lines splits
    ''' only on real line breaks.
    ''' </summary>
    Private Sub CaptureKeyUp(sender As Object, e As KeyEventArgs)

        Dim nL As Integer = 0
        ' The array is sized to the current line count, so each line keeps its position.
        Dim cRows(CType(sender, TextBox).Lines.Length - 1) As String
        Dim lTrim As Boolean = False
        For Each cR As String In CType(sender, TextBox).Lines
            ' For example, with Tag 32 a 35-character line keeps its first 32 characters.
            If cR.Length > CInt(CType(sender, TextBox).Tag) Then
                cR = cR.Substring(0, CInt(CType(sender, TextBox).Tag))
                lTrim = True
            End If
            cRows(nL) = cR
            nL += 1
        Next
        ' The text is reassigned only when something was cut, so ordinary typing does not rewrite
        ' the box.
        If lTrim Then
            CType(sender, TextBox).Lines = cRows
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Yes also calls SetClearCacheImages with the database connection, on top of clearing this
    ''' workstation. No leads to a second question that clears only this workstation.
    ''' </summary>
    Private Sub btnResetCache_Click(sender As Object, e As EventArgs) Handles btnResetCache.Click


        If BoxMsgBox.Message("Eliminare la Cache di tutte le postazioni ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

            clsArticolo.SetClearCacheImages(Connection)
            clsArticolo.ClearCacheImages()

        Else

            If BoxMsgBox.Message("Eliminare la Cache di questa postazione ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                clsArticolo.ClearCacheImages()

            End If

        End If

    End Sub

#End Region

#Region " Stampa "

    ''' <summary>
    ''' Disabling the other checkbox before unchecking it makes that box's own handler fail its
    ''' Enabled test, which stops the two handlers from triggering each other. Unchecking one box
    ''' never checks the other, so both can end up off.
    ''' </summary>
    Private Sub chkNumOrdineCasuale_CheckedChanged(sender As Object, e As EventArgs) Handles chkNumOrdineCasuale.CheckedChanged

        If chkNumOrdineCasuale.Enabled AndAlso chkNumOrdineCasuale.Checked Then
            chkNumOrdineGiorno.Enabled = False
            ' Inside this branch the expression is always False, so the other option is simply
            ' unchecked.
            chkNumOrdineGiorno.Checked = Not chkNumOrdineCasuale.Checked
            chkNumOrdineGiorno.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the handler above, with the roles of the two checkboxes swapped.
    ''' </summary>
    Private Sub chkNumOrdineGiorno_CheckedChanged(sender As Object, e As EventArgs) Handles chkNumOrdineGiorno.CheckedChanged

        If chkNumOrdineGiorno.Enabled AndAlso chkNumOrdineGiorno.Checked Then
            chkNumOrdineCasuale.Enabled = False
            chkNumOrdineCasuale.Checked = Not chkNumOrdineGiorno.Checked
            chkNumOrdineCasuale.Enabled = True
        End If

    End Sub

#End Region

End Class
