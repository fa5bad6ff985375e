' Windows form for maintaining inventory sectors in the SETTORI_INVENTARIO table: it lists them in
' a grid filtered by enabled state, adds them singly or as numbered batches, switches their
' enabled flag and prints one label page per sector. Every database call goes through the
' connection handed to the constructor, and LoadGrid rebuilds the grid after each change. The add
' panel builds names from a prefix, a number range, a parity choice and a suffix.
' CalcolaSimulazione previews those names live, and the save handler repeats the same range
' arithmetic to create them. Printing first reads three layout sizes kept in PROPRIETA_GENERALI,
' lets the user edit them and writes them back, then builds a PDF from GetPageSettore pages and
' opens it.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports libPrintDocuments
Imports System.IO
Imports System.Text

Public Class frmEditSettoriInventarioOffline
  Inherits ClassiInterfaccia.frmBase

#Region "Costruttore"
  ''' <summary>
  ''' Connection supplied by the caller; every query, insert, update and transaction in the form
  ''' runs on it.
  ''' </summary>
  Private Connection As Priradex.Data.IConnection = Nothing

  ''' <summary>
  ''' Width holds the label font size, 14 until a stored FONT_TEXT_SETTORE value or a user edit
  ''' replaces it; Height is saved and reloaded but never read when building pages.
  ''' </summary>
  Private oFont_TEXT As New Drawing.Size(14, 0)
  ''' <summary>
  ''' Box size of the printed description and of the second page row; it stays 0x0 until
  ''' InizializzaDimensioni finds a stored value or the user enters one.
  ''' </summary>
  Private oSize_TEXT As New Size(0, 0)
  ''' <summary>
  ''' Box size of the printed EAN13 barcode, loaded from SIZE_BARCODE_SETTORE and edited in the same
  ''' way.
  ''' </summary>
  Private oSize_BARCODE As New Size(0, 0)

  ''' <summary>
  ''' Stores the connection and defers the first grid load to the Shown event, so the query runs
  ''' only once the form is displayed.
  ''' </summary>
  Public Sub New(ByVal oConnection As Priradex.Data.IConnection)

    ' La chiamata è richiesta dalla finestra di progettazione.
    InitializeComponent()

    Connection = oConnection
    AddHandler Me.Shown, AddressOf CaptureShown

  End Sub

  Private Sub CaptureShown(ByVal sender As Object, ByVal e As EventArgs)

    Me.LoadGrid()

  End Sub
#End Region

#Region "Gestione pulsanti"

  Private oListaSettori As BindingSource = Nothing

  ''' <summary>
  ''' Reloads all sectors and keeps those that match the filter radios; with all three radios
  ''' unchecked the result is empty. Binding to the item type first gives the grid its columns even
  ''' when no row passes the filter.
  ''' </summary>
  Private Function GetRows() As BindingSource

    Dim oLista As List(Of clsSettoreInventario) = clsSettoreInventario.GetSettori(Connection, False)

    Dim oSource As New BindingSource()
    oSource.DataSource = GetType(clsSettoreInventario)

    For Each oItemSettore As clsSettoreInventario In oLista

      ' AndAlso binds tighter than OrElse, so this reads: ALL, or (enabled and ENABLED checked),
      ' or (disabled and DISABLED checked).
      If radioALL.Checked _
        OrElse oItemSettore.Enabled AndAlso radioENABLED.Checked _
        OrElse oItemSettore.Enabled = False AndAlso radioDISABLED.Checked Then

        oSource.Add(oItemSettore)

      End If

    Next

    Return oSource

  End Function

  ''' <summary>
  ''' Rebinds the grid to a fresh query, sizes the columns to their content and clears the automatic
  ''' selection so that no row starts selected. It is called after inserts, enable/disable actions
  ''' and filter changes.
  ''' </summary>
  Private Sub LoadGrid()

    Me.dgvSETTORI.DataSource = GetRows()

    Me.dgvSETTORI.Refresh()
    Me.dgvSETTORI.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    Me.dgvSETTORI.Refresh()

    Me.dgvSETTORI.ClearSelection()

    ' Headers generated from property names are matched after trimming and upper-casing, then
    ' relabelled; any header not listed keeps its property name.
    For Each oColumn As DataGridViewColumn In Me.dgvSETTORI.Columns

      Dim cText As String = oColumn.HeaderText
      Dim cHeaderText As String = oColumn.HeaderText.Trim.ToUpper
      Select Case cHeaderText

        Case "IDSETTORE"

          oColumn.HeaderText = "Id Interno"

        Case "BARCODE"

          oColumn.HeaderText = "BARCODE"

        Case "ENABLED"

          oColumn.HeaderText = "Abilitato"

        Case "DESCR"

          oColumn.HeaderText = "Descrizione"

      End Select

    Next

  End Sub

  ''' <summary>
  ''' Setting DialogResult closes the form when it was shown modally and returns Abort to the
  ''' caller.
  ''' </summary>
  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

    Me.DialogResult = DialogResult.Abort

  End Sub

  ''' <summary>
  ''' Start number, parity and suffix only matter for batches (quantity above 1). For a single
  ''' sector they are disabled and reset, and each reset can raise its own change handler, which
  ''' recomputes the preview.
  ''' </summary>
  Private Sub ImpostaControlliNuoviSettori()

    Dim lAbilita As Boolean = Me.numQTA.Value > 1

    Me.numInizio.Enabled = lAbilita

    Me.radioPARI.Enabled = lAbilita
    Me.radioDISPARI.Enabled = lAbilita
    Me.radioPARI_DISPARI.Enabled = lAbilita
    Me.txtSuffisso.Enabled = lAbilita

    If Not lAbilita Then

      Me.numInizio.Value = Me.numInizio.Minimum
      Me.radioPARI_DISPARI.Checked = True
      Me.txtSuffisso.Text = ""

    End If

  End Sub

  ''' <summary>
  ''' Previews the names the add button would create: the prefix alone for a single sector,
  ''' otherwise "prefix first..last suffix". Example: start 3 and quantity 4 give 3..6. Even moves
  ''' the odd start to 4 and leaves 6, showing "4..6". Odd keeps 3 and moves 6 to 7, showing "3..7".
  ''' </summary>
  Private Sub CalcolaSimulazione()

    Me.lblSimulazione.Text = Me.txtPrefisso.Text
    If Me.numQTA.Value > 1 Then

      Dim nIniziale As Integer = CInt(Me.numInizio.Value)
      Dim nFinale As Integer = CInt(Me.numInizio.Value + Me.numQTA.Value - 1)

      If Me.radioPARI.Checked Then

        ' Dividing by 2 gives a Double and Fix drops its fraction, so the two differ only for odd
        ' numbers; an odd bound is pushed up to the next even number.
        If nIniziale / 2 <> Fix(nIniziale / 2) Then

          nIniziale += 1

        End If

        If nFinale / 2 <> Fix(nFinale / 2) Then

          nFinale += 1

        End If

      ElseIf Me.radioDISPARI.Checked Then

        ' Mirror of the even case: an even bound is pushed up to the next odd number.
        If nIniziale / 2 = Fix(nIniziale / 2) Then

          nIniziale += 1

        End If

        If nFinale / 2 = Fix(nFinale / 2) Then

          nFinale += 1

        End If

      End If

      ' This range arithmetic must stay in step with btnSAVE_ADD_Click, which repeats it to create
      ' the sectors.
      Me.lblSimulazione.Text += " " & nIniziale.ToString & ".." & nFinale.ToString & " " & Me.txtSuffisso.Text

    End If

  End Sub

  ''' <summary>
  ''' Quantity decides which batch controls are usable, so the controls are reset before the preview
  ''' is rebuilt.
  ''' </summary>
  Private Sub numQTA_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numQTA.ValueChanged

    ImpostaControlliNuoviSettori()
    CalcolaSimulazione()

  End Sub

  Private Sub numInizio_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numInizio.ValueChanged

    CalcolaSimulazione()

  End Sub

  Private Sub txtPrefisso_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrefisso.TextChanged

    CalcolaSimulazione()

  End Sub

  Private Sub txtSuffisso_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuffisso.TextChanged

    CalcolaSimulazione()

  End Sub

  Private Sub radioPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioPARI.CheckedChanged

    CalcolaSimulazione()

  End Sub

  Private Sub radioDISPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioDISPARI.CheckedChanged

    CalcolaSimulazione()

  End Sub

  Private Sub radioPARI_DISPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioPARI_DISPARI.CheckedChanged

    CalcolaSimulazione()

  End Sub

  ''' <summary>
  ''' Disabling the grid stops dgvSETTORI_SelectionChanged from bringing in the edit panel while
  ''' adding. Setting the quantity to 1 raises ValueChanged only when the value actually changes, so
  ''' the preview is also recomputed explicitly.
  ''' </summary>
  Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click

    Me.dgvSETTORI.Enabled = False
    Me.pnlEdit.Visible = False
    Me.pnlADD.Visible = True
    Me.pnlADD.Enabled = True
    Me.numQTA.Value = 1
    CalcolaSimulazione()

  End Sub

  Private Sub dgvSETTORI_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvSETTORI.SelectionChanged

    ' Selection changes are ignored while the grid is disabled during an add.
    If Me.dgvSETTORI.Enabled Then

      If Me.pnlEdit.Visible = False Then
        Me.pnlEdit.Visible = True
      End If

      SetEditRow()

    End If

  End Sub

  ''' <summary>
  ''' Hides the add panel and blanks the edit fields. pnlEdit is disabled during the reset and then
  ''' given back its previous Enabled state, so the text-change handlers, which check that flag,
  ''' treat the cleared fields as no edit.
  ''' </summary>
  Private Sub SetEditRow()

    Dim lEnabled As Boolean = Me.pnlEdit.Enabled
    Me.pnlADD.Enabled = False
    Me.pnlADD.Visible = False

    Me.pnlEdit.Enabled = False

    Me.txtIDSETTORE.Text = ""
    Me.txtBARCODE.Text = ""
    Me.txtDESCR.Text = ""
    If Me.dgvSETTORI.SelectedRows.Count > 0 Then

      Dim oSettore As clsSettoreInventario = Me.dgvSETTORI.SelectedRows.Item(0).DataBoundItem

    End If

    Me.pnlEdit.Enabled = lEnabled

  End Sub

  Private Sub txtBARCODE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBARCODE.TextChanged

    If Me.pnlEdit.Enabled = True Then

    End If

  End Sub

  Private Sub txtDESCR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDESCR.TextChanged

    If Me.pnlEdit.Enabled = True Then

    End If

  End Sub

  Private Sub btnSAVE_MODIFY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE_MODIFY.Click

  End Sub

  ''' <summary>
  ''' Creates the sectors in two passes. First every name in the range is looked up in
  ''' SETTORI_INVENTARIO, and the first existing name stops the save with a message. Only when none
  ''' exists are the rows inserted. The add panel stays locked meanwhile and is re-enabled when a
  ''' duplicate is found.
  ''' </summary>
  Private Sub btnSAVE_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE_ADD.Click

    Me.pnlADD.Enabled = False

    Dim nIniziale As Integer = CInt(Me.numInizio.Value)
    Dim nFinale As Integer = CInt(Me.numInizio.Value + Me.numQTA.Value - 1)

    If Me.numQTA.Value > 1 Then

      If Me.radioPARI.Checked Then

        If nIniziale / 2 <> Fix(nIniziale / 2) Then

          nIniziale += 1

        End If

        If nFinale / 2 <> Fix(nFinale / 2) Then

          nFinale += 1

        End If

      ElseIf Me.radioDISPARI.Checked Then

        If nIniziale / 2 = Fix(nIniziale / 2) Then

          nIniziale += 1

        End If

        If nFinale / 2 = Fix(nFinale / 2) Then

          nFinale += 1

        End If

      End If

    Else

      ' A single sector runs the loop once over 1..1; the number itself is not used in its name.
      nIniziale = 1
      nFinale = 1

    End If

    Dim nOk As Boolean = True
    ' With a parity choice the loop steps by 2 over the adjusted bounds. Example: prefix "A",
    ' start 3, quantity 4, even: 4 To 6 Step 2 gives "A 4" and "A 6". With both parities, 3 To 6
    ' gives "A 3" through "A 6".
    For nCont As Integer = nIniziale To nFinale Step If(Me.numQTA.Value > 1 AndAlso Not Me.radioPARI_DISPARI.Checked, 2, 1)

      Dim cSettore As String = Me.txtPrefisso.Text.Trim
      If Me.numQTA.Value > 1 Then

        ' A separating space is added only when text already precedes the number or the suffix.
        cSettore &= IIf(cSettore.Trim <> "", " ", "") & nCont.ToString.Trim
        If Me.txtSuffisso.Text.Trim <> "" Then

          cSettore &= IIf(cSettore.Trim <> "", " ", "") & Me.txtSuffisso.Text.Trim

        End If

      End If

      Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDSETTORE FROM SETTORI_INVENTARIO WHERE DESCR = :pDESCR", New Priradex.Data.clsParameters(":pDESCR", cSettore))
      ' EOF on the first read means no row has this description, so the name is free.
      nOk = oRs.EOF
      oRs.Close()

      If nOk = False Then

        BoxMsgBox.Message("Descrizione settore duplicato:" & Chr(13) & Chr(10) & cSettore, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Exit For

      End If

    Next

    If nOk = True Then

      ' Rebuilds exactly the same names as the check loop above, so both loops must change
      ' together.
      For nCont As Integer = nIniziale To nFinale Step If(Me.numQTA.Value > 1 AndAlso Not Me.radioPARI_DISPARI.Checked, 2, 1)

        Dim cSettore As String = Me.txtPrefisso.Text.Trim

        If Me.numQTA.Value > 1 Then

          cSettore &= IIf(cSettore.Trim <> "", " ", "") & nCont.ToString.Trim
          If Me.txtSuffisso.Text.Trim <> "" Then

            cSettore &= IIf(cSettore.Trim <> "", " ", "") & Me.txtSuffisso.Text.Trim

          End If

        End If

        Dim oBuffer As New StringBuilder
        oBuffer.Append("INSERT INTO SETTORI_INVENTARIO (BAR_CODE, ENABLED, DESCR) VALUES (:pBAR_CODE, 1, :pDESCR)")

        Dim oPars As New Priradex.Data.clsParameters
        ' Every new sector gets a fresh barcode from clsArticolo.GetNewBarCode and starts enabled
        ' (ENABLED = 1).
        oPars.Add(":pBAR_CODE", clsArticolo.GetNewBarCode(Connection))
        oPars.Add(":pDESCR", cSettore)

        Connection.ExecuteNonQuery(oBuffer.ToString, oPars, True)

      Next
      ' Hides the panel and reloads the grid so the new sectors appear, subject to the current
      ' filter.
      Me.pnlADD.Visible = False
      LoadGrid()

    Else

      Me.pnlADD.Enabled = True

    End If

  End Sub

  ''' <summary>
  ''' Sets ENABLED = 1 on each selected sector by its IdSettore, then reloads the grid once; rows
  ''' that no longer match the filter drop out of it.
  ''' </summary>
  Private Sub bntENABLE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntENABLE.Click

    If Me.dgvSETTORI.SelectedRows.Count > 0 Then

      For Each oDataRowSelected As DataGridViewRow In Me.dgvSETTORI.SelectedRows

        Dim oSettore As clsSettoreInventario = oDataRowSelected.DataBoundItem

        Dim oBuffer As New StringBuilder
        oBuffer.Append("UPDATE SETTORI_INVENTARIO SET ENABLED = 1 WHERE IDSETTORE = :pIDSETTORE")

        Dim oPars As New Priradex.Data.clsParameters
        oPars.Add(":pIDSETTORE", oSettore.IdSettore)

        Connection.ExecuteNonQuery(oBuffer.ToString, oPars, True)

      Next
      LoadGrid()

    End If

  End Sub

  ''' <summary>
  ''' Works like enabling, but writes ENABLED = 0.
  ''' </summary>
  Private Sub btnDISABLE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDISABLE.Click

    If Me.dgvSETTORI.SelectedRows.Count > 0 Then

      For Each oDataRowSelected As DataGridViewRow In Me.dgvSETTORI.SelectedRows

        Dim oSettore As clsSettoreInventario = oDataRowSelected.DataBoundItem

        Dim oBuffer As New StringBuilder
        oBuffer.Append("UPDATE SETTORI_INVENTARIO SET ENABLED = 0 WHERE IDSETTORE = :pIDSETTORE")

        Dim oPars As New Priradex.Data.clsParameters
        oPars.Add(":pIDSETTORE", oSettore.IdSettore)

        Connection.ExecuteNonQuery(oBuffer.ToString, oPars, True)

      Next
      LoadGrid()

    End If

  End Sub

  ''' <summary>
  ''' Reads the three layout sizes from PROPRIETA_GENERALI, each stored as "WIDTHxHEIGHT" text; for
  ''' example, "300x80" becomes Size(300, 80). A missing row or null value keeps the current field.
  ''' Any error, such as text without an "x" or a non-integer part, is swallowed: sizes read before
  ''' the error stay updated and the rest stay unchanged.
  ''' </summary>
  Private Sub InizializzaDimensioni()

    Try

      Dim cSQL As String = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'SIZE_TEXT_SETTORE'"
      Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
      If Not oRs.EOF AndAlso Not oRs.Fields("VALORE").IsNull Then

        Dim cBuffer As String = CStr(oRs.Fields("VALORE").Value)
        oSize_TEXT = New Drawing.Size(Integer.Parse(cBuffer.Split("x"c)(0)), Integer.Parse(cBuffer.Split("x"c)(1)))

      End If
      oRs.Close()

      cSQL = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FONT_TEXT_SETTORE'"
      oRs = Connection.ExecuteQuery(cSQL)
      If Not oRs.EOF AndAlso Not oRs.Fields("VALORE").IsNull Then

        Dim cBuffer As String = CStr(oRs.Fields("VALORE").Value)
        oFont_TEXT = New Drawing.Size(Integer.Parse(cBuffer.Split("x"c)(0)), Integer.Parse(cBuffer.Split("x"c)(1)))

      End If
      oRs.Close()

      cSQL = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'SIZE_BARCODE_SETTORE'"
      oRs = Connection.ExecuteQuery(cSQL)
      If Not oRs.EOF AndAlso Not oRs.Fields("VALORE").IsNull Then

        Dim cBuffer As String = CStr(oRs.Fields("VALORE").Value)
        oSize_BARCODE = New Drawing.Size(Integer.Parse(cBuffer.Split("x"c)(0)), Integer.Parse(cBuffer.Split("x"c)(1)))

      End If
      oRs.Close()

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Refreshes the sizes from the database, lets the user confirm or change each one, then replaces
  ''' the three property rows in one transaction. Each key is deleted and then inserted, so it ends
  ''' with exactly one row, and any failure rolls back all six statements.
  ''' </summary>
  Private Sub ImpostaDimensioni()

    InizializzaDimensioni()

    Me.oSize_TEXT = ImpostaSingolaDimensione("Riquadro Descrizione", Me.oSize_TEXT, False)
    Me.oFont_TEXT = ImpostaSingolaDimensione("Font Descrizione", Me.oFont_TEXT, True)
    Me.oSize_BARCODE = ImpostaSingolaDimensione("Riquadro Barcode", Me.oSize_BARCODE, False)

    Connection.BeginTransaction()
    Try

      Connection.ExecuteNonQuery("DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'SIZE_TEXT_SETTORE'", False)
      Connection.ExecuteNonQuery("DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FONT_TEXT_SETTORE'", False)
      Connection.ExecuteNonQuery("DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'SIZE_BARCODE_SETTORE'", False)

      ' Values are integers formatted as "WIDTHxHEIGHT", the same shape InizializzaDimensioni
      ' parses.
      Connection.ExecuteNonQuery("INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES('SIZE_TEXT_SETTORE','" & Me.oSize_TEXT.Width.ToString & "x" & Me.oSize_TEXT.Height.ToString & "')", False)
      Connection.ExecuteNonQuery("INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES('FONT_TEXT_SETTORE','" & Me.oFont_TEXT.Width.ToString & "x" & Me.oFont_TEXT.Height.ToString & "')", False)
      Connection.ExecuteNonQuery("INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE) VALUES('SIZE_BARCODE_SETTORE','" & Me.oSize_BARCODE.Width.ToString & "x" & Me.oSize_BARCODE.Height.ToString & "')", False)

      Connection.EndTransaction()

    Catch ex As Exception

      Connection.RollBack()

    End Try

  End Sub

  ''' <summary>
  ''' Works on a copy of oSize and returns it. Only values the user confirms replace the width or
  ''' height, so declining at the first prompt returns the input unchanged. Font mode edits only
  ''' Width, which holds the font size.
  ''' </summary>
  Private Function ImpostaSingolaDimensione(ByVal cTitle As String, ByVal oSize As Size, ByVal lFont As Boolean) As Size

    Dim oSizeBack As New Size(oSize.Width, oSize.Height)
    If lFont Then

      If BoxMsgBox.Message("Modificare il font di" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & oSize.Width.ToString & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

        Dim nFont As Integer = oSize.Width
        Dim cBuffer As String = ""

        ' Repeats until a number is confirmed or the user declines to retry; a non-numeric entry,
        ' including a cancelled box, is reported as invalid. CInt rounds non-integers, to even on
        ' halves, so "12.5" gives 12.
        Do While True

          cBuffer = InputBox("Font:", cTitle, nFont.ToString)
          If Not IsNumeric(cBuffer) Then

            BoxMsgBox.Message("Numero non valido.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            If BoxMsgBox.Message("Modificare Font" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & oSize.Width.ToString & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

              Exit Do

            End If

          Else

            If BoxMsgBox.Message("Confermare il font" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

              nFont = CInt(cBuffer)
              oSizeBack.Width = nFont
              Exit Do

            Else
              If BoxMsgBox.Message("Modificare il font" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

                Exit Do

              End If

            End If

          End If

        Loop

      End If

    Else

      If BoxMsgBox.Message("Modificare le dimensioni di" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & oSize.Width.ToString & "x" & oSize.Height.ToString & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

        Dim nLarghezza As Integer = oSize.Width
        Dim nAltezza As Integer = oSize.Height
        Dim cBuffer As String = ""
        Dim lContinua As Boolean = False

        ' Each pass asks for the width first; a confirmed width jumps to the height prompt through
        ' the Altezza label with lContinua set.
        Do While True

          'Calcola Larghezza
          cBuffer = InputBox("Larghezza:", cTitle, nLarghezza.ToString)
          If Not IsNumeric(cBuffer) Then

            BoxMsgBox.Message("Numero non valido.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            If BoxMsgBox.Message("Modificare la larghezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & oSize.Width.ToString & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

              lContinua = False
              Exit Do

            End If

          Else

            If BoxMsgBox.Message("Confermare la larghezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

              lContinua = True
              nLarghezza = CInt(cBuffer)
              oSizeBack.Width = nLarghezza
              GoTo Altezza

            Else
              If BoxMsgBox.Message("Modificare la larghezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

                lContinua = False
                Exit Do

              End If

            End If

          End If

' lContinua is false here when the width was rejected but a retry was chosen, so the loop returns
' to the width prompt. After an invalid or rejected height with a retry, the loop also restarts
' from the width, prefilled with the confirmed value.
Altezza:
          If lContinua Then

            lContinua = False
            'Calcola altezza
            cBuffer = InputBox("Altezza:", cTitle, nAltezza.ToString)
            If Not IsNumeric(cBuffer) Then

              BoxMsgBox.Message("Numero non valido.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
              If BoxMsgBox.Message("Modificare l'altezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & oSize.Height.ToString & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

                lContinua = False
                Exit Do

              End If

            Else

              If BoxMsgBox.Message("Confermare l'altezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                nAltezza = CInt(cBuffer)
                oSizeBack.Height = nAltezza
                ' A width confirmed earlier has already been written to oSizeBack, so quitting at
                ' the height prompt still returns the new width.
                Exit Do

              Else
                If BoxMsgBox.Message("Modificare la larghezza" & Chr(13) & Chr(10) & cTitle & Chr(13) & Chr(10) & cBuffer & "?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then

                  lContinua = False
                  Exit Do

                End If

              End If

            End If

          End If

        Loop

      End If

    End If

    Return oSizeBack

  End Function

  ''' <summary>
  ''' Runs the size prompts and saves the sizes before building the document, so every print uses
  ''' the stored layout. With a selection, the user may print only the selected rows; otherwise
  ''' every grid row under the current filter gets one page.
  ''' </summary>
  Private Sub btnPRINT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPRINT.Click

    ImpostaDimensioni()

    Try

      Dim cFilePDF As String = clsPdfDocument.GetTemptPdfFileName("SETTORI_INVENTARIO")

      Dim oPrintItems As New clsPrintItems
      If Me.dgvSETTORI.SelectedRows.Count > 0 AndAlso BoxMsgBox.Message("Stampare solo le righe selezionate ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

        For Each oCur As DataGridViewRow In Me.dgvSETTORI.SelectedRows

          Dim oSet As clsSettoreInventario = oCur.DataBoundItem
          Dim oPage As clsPrintAtomPage = GetPageSettore(oSet)
          ' Taking Count + 1 before each add keys the pages 1, 2, 3... in grid order.
          oPrintItems.Pages.Add(oPrintItems.Pages.Count + 1, oPage)

        Next

      Else

        For Each oCur As DataGridViewRow In Me.dgvSETTORI.Rows

          Dim oSet As clsSettoreInventario = oCur.DataBoundItem
          Dim oPage As clsPrintAtomPage = GetPageSettore(oSet)
          oPrintItems.Pages.Add(oPrintItems.Pages.Count + 1, oPage)

        Next

      End If

      ' Writes the PDF in the layout chosen through clsPrintPdfA4orLandscape.MenuA4orLandScape,
      ' then opens the file as a process.
      oPrintItems.PrintToFile(cFilePDF, clsPrintPdfA4orLandscape.MenuA4orLandScape)

      Dim oProcPdf As New Process
      oProcPdf.StartInfo.FileName = cFilePDF
      ' The temporary PDF is deleted after the opened process exits, when a process was started
      ' (a viewer already running may still be opening it). A failed delete is ignored.
      If oProcPdf.Start() Then
        oProcPdf.WaitForExit()
        Try

          File.Delete(cFilePDF)

        Catch ex As Exception

        End Try
      End If
      oProcPdf.Dispose()

    Catch ex As Exception

      BoxMsgBox.Message(ex.Message, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

    End Try

  End Sub

  ''' <summary>
  ''' Builds one three-row page for a sector: the description in bold, a row the size of the
  ''' description box, and the centred EAN13 barcode. Items built with "COMMAND" pass a value and a
  ''' keyword (A4 page size, margins of 20, centring, font size, bold, no border) ahead of the
  ''' content item in their row.
  ''' </summary>
  Private Function GetPageSettore(ByVal oSettore As clsSettoreInventario) As clsPrintAtomPage

    Dim oPage As New clsPrintAtomPage

    Dim oRowTitolo As New clsPrintAtomRow
    Dim oItem As clsPrintAtomItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "A4", "PAGE_SIZE", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "20", "MARGIN_LEFT", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "20", "MARGIN_RIGHT", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "20", "MARGIN_TOP", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "20", "MARGIN_BOTTOM", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "CENTER", "ALIGN", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    ' The font size comes from oFont_TEXT.Width, as set in ImpostaDimensioni.
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", oFont_TEXT.Width.ToString, "FONTSIZE", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "BOLD", "FONTSTYLE", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "FALSE", "BORDER", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(oSize_TEXT.Width, oSize_TEXT.Height), oSettore.Descr, oFont_TEXT.Width.ToString, FontStyle.Bold)
    oRowTitolo.AddItem(oItem)
    oPage.Rows.Add(oPage.Rows.Count + 1, oRowTitolo)

    oRowTitolo = New clsPrintAtomRow
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "FALSE", "BORDER", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    ' Second row: a Chr(0) item at size 14, in a box the size of the description box.
    oItem = New clsPrintAtomItem(New Size(oSize_TEXT.Width, oSize_TEXT.Height), Chr(0), 14, FontStyle.Bold)
    oRowTitolo.AddItem(oItem)
    oPage.Rows.Add(oPage.Rows.Count + 1, oRowTitolo)

    oRowTitolo = New clsPrintAtomRow
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "FALSE", "BORDER", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    oItem = New clsPrintAtomItem(New Size(0, 0), "COMMAND", "CENTER", "ALIGN", 0, FontStyle.Regular)
    oRowTitolo.AddItem(oItem)
    ' The barcode text is the sector's stored BarCode, the value generated for it at insert.
    oItem = New clsPrintAtomItem(New Size(Me.oSize_BARCODE.Width, Me.oSize_BARCODE.Height), oSettore.BarCode, "EAN13")
    oRowTitolo.AddItem(oItem)
    oPage.Rows.Add(oPage.Rows.Count + 1, oRowTitolo)

    Return oPage

  End Function

  ''' <summary>
  ''' Plain barcode/description pair that GetRowsToPrint fills.
  ''' </summary>
  Private Class clsItemPrintSettore

    Private cBarCode As String = ""
    Private cDescr As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal cNewBarCode As String, ByVal cNewDescr As String)

      cBarCode = cNewBarCode
      cDescr = cNewDescr

    End Sub

    Public Property BarCode As String
      Get
        Return cBarCode
      End Get
      Set(value As String)

        cBarCode = value

      End Set
    End Property

    Public Property Descrizione As String
      Get
        Return cDescr
      End Get
      Set(value As String)

        cDescr = value

      End Set
    End Property

  End Class

  ''' <summary>
  ''' Copies the barcode and description from the selected rows, or from all grid rows, into a
  ''' binding source of clsItemPrintSettore items.
  ''' </summary>
  Private Function GetRowsToPrint(ByVal lSelected As Boolean) As BindingSource

    Dim oSource As New BindingSource()
    oSource.DataSource = GetType(clsItemPrintSettore)

    If lSelected Then

      For Each oDataRowSelected As DataGridViewRow In Me.dgvSETTORI.SelectedRows

        Dim oSettore As clsSettoreInventario = oDataRowSelected.DataBoundItem
        oSource.Add(New clsItemPrintSettore(oSettore.BarCode, oSettore.Descr))

      Next

    Else

      For Each oDataRow As DataGridViewRow In Me.dgvSETTORI.Rows

        Dim oSettore As clsSettoreInventario = oDataRow.DataBoundItem
        oSource.Add(New clsItemPrintSettore(oSettore.BarCode, oSettore.Descr))

      Next

    End If

    Return oSource

  End Function

  ''' <summary>
  ''' CheckedChanged fires both for the radio being unchecked and for the one being checked, so
  ''' switching the filter reloads the grid twice.
  ''' </summary>
  Private Sub radioENABLED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioENABLED.CheckedChanged

    Me.LoadGrid()

  End Sub

  Private Sub radioDISABLED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioDISABLED.CheckedChanged

    Me.LoadGrid()

  End Sub

  Private Sub radioALL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioALL.CheckedChanged

    Me.LoadGrid()

  End Sub

#End Region

End Class
