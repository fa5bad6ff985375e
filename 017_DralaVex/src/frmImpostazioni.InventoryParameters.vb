' Settings-form code for inventory parameters, the mail test, article codes, payment-mode DLLs,
' the logo and the web-update DLL. InitParametriInventario fills the inventory checkboxes and the
' two totals lists from PROPRIETA_GENERALI rows whose VALORE is compared against "ABILITATO" or
' "TRUE". The add and remove handlers then edit the variable-totals list in memory. Its entries
' look like "name=[col1]op[col2]#type", and any fixed or variable total can serve as a column. The
' remaining handlers each run on their own against the shared Connection, OpenFileDialog and
' BoxMsgBox.
Imports ClassiInterfaccia
Imports ClassiInterfaccia.frmBoxMenu
Imports System.Collections.ObjectModel
Imports ClassiGestionePosti.clsGestionePosti
Imports libPrintDocuments.clsPrintItem
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

#Region " Proprietà "
#End Region

#Region " Dichiarazione di eventi "
    ''' <summary>
    ''' Sends a one-off test message using the settings object selected in lstTipDocSendMail; with
    ''' nothing selected it does nothing, and every failure from building the addresses to sending
    ''' ends in the error box with the full exception text.
    ''' </summary>
    Private Sub CaptureTipDocSendMailTestClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not lstTipDocSendMail.SelectedItem Is Nothing Then
            Dim Result As Boolean = False
            Dim ErrPrStr As String = ""
            Try
                Dim oConf As clsTipDocSendMail = lstTipDocSendMail.SelectedItem
                Using ms As New Net.Mail.MailMessage
                ms.From = New Net.Mail.MailAddress(oConf.Mittente)
                If oConf.Destinatari.Contains(";") Then
                    For Each dest As String In oConf.Destinatari.Split(";")
                        If dest.Trim <> "" Then ms.To.Add(New Net.Mail.MailAddress(dest))
                    Next
                Else
                    ms.To.Add(New Net.Mail.MailAddress(oConf.Destinatari))
                End If
                ms.Subject = "Test spedizione mail"
                ms.Body = "Test spedizione mail"
                Dim smtpMail As Net.Mail.SmtpClient
                ' A port of 0 means "not set": the one-argument SmtpClient constructor is used and
                ' keeps its default port.
                If oConf.Porta = 0 Then
                    smtpMail = New Net.Mail.SmtpClient(oConf.Smtp)
                Else
                    smtpMail = New Net.Mail.SmtpClient(oConf.Smtp, oConf.Porta)
                End If
                Using smtpMail
                ' Credentials are set only when both user and password are filled; otherwise the
                ' client keeps its default credential setting.
                If oConf.User <> "" AndAlso oConf.Password <> "" Then
                    smtpMail.UseDefaultCredentials = False
                    smtpMail.Credentials = New Net.NetworkCredential(oConf.User, oConf.Password)
                End If
                smtpMail.Send(ms)
                End Using
                ' Result becomes True only after Send returns, so any exception above leaves it
                ' False and fills ErrPrStr instead.
                Result = True
                End Using
            Catch ex As Exception
                Result = False
                ErrPrStr = ex.ToString
            End Try
            If Result Then
                BoxMsgBox.Message("Spedizione avvenuta. Verificare presso i destinatari.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            Else
                BoxMsgBox.Message("Spedizione Temrinata con errori." & Chr(13) & Chr(10) & "Dettaglio errore:" & Chr(13) & Chr(10) & ErrPrStr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
    End Sub
#End Region

#Region " Procedure "
    ''' <summary>
    ''' Loads the inventory settings in separate Try blocks, so a failure in one block shows its own
    ''' numbered message and the later blocks still run.
    ''' </summary>
    Private Sub InitParametriInventario()
        Dim vSQL As String = ""
        Dim rsLocal As IRecordSet
        Try

            Dim c As CheckBox
            ' Every control in grpInventarioRighe is treated as a CheckBox whose Tag holds the
            ' property name to look up; a control of another type would throw and stop the rest of
            ' this loop.
            For Each c In grpInventarioRighe.Controls
                vSQL = "select * from proprieta_generali where proprieta = :pPARAMETRO"
                rsLocal = Connection.ExecuteQuery(vSQL, New clsParameters(":pPARAMETRO", c.Tag.ToString))
                If Not rsLocal.EOF AndAlso Not rsLocal.Fields("valore").IsNull Then
                    ' A stored value checks the box only if it is exactly "ABILITATO"; a missing
                    ' row or a NULL value falls to the Else and checks it by default.
                    c.Checked = rsLocal.Fields("valore").Value.ToString = "ABILITATO"
                Else
                    c.Checked = True
                End If
                rsLocal.Close()
            Next
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 1" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            vSQL = "select * from proprieta_generali where proprieta = :pPARAMETRO"
            rsLocal = Connection.ExecuteQuery(vSQL, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT.Tag.ToString))
            If Not rsLocal.EOF AndAlso Not rsLocal.Fields("valore").IsNull Then
                chkINVENTARIO_TOT.Checked = rsLocal.Fields("valore").Value.ToString = "ABILITATO"
            Else
                chkINVENTARIO_TOT.Checked = True
            End If
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 2" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            vSQL = "select * from proprieta_generali where proprieta = :pPARAMETRO"
            rsLocal = Connection.ExecuteQuery(vSQL, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_LORDI.Tag.ToString))
            If Not rsLocal.EOF AndAlso Not rsLocal.Fields("valore").IsNull Then
                chkINVENTARIO_TOT_LORDI.Checked = rsLocal.Fields("valore").Value.ToString = "ABILITATO"
            Else
                chkINVENTARIO_TOT_LORDI.Checked = True
            End If
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 3" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            vSQL = "select * from proprieta_generali where proprieta = :pPARAMETRO"
            rsLocal = Connection.ExecuteQuery(vSQL, New clsParameters(":pPARAMETRO", chkINVENTARIO_TOT_NETTI.Tag.ToString))
            If Not rsLocal.EOF AndAlso Not rsLocal.Fields("valore").IsNull Then
                chkINVENTARIO_TOT_NETTI.Checked = rsLocal.Fields("valore").Value.ToString = "ABILITATO"
            Else
                chkINVENTARIO_TOT_NETTI.Checked = True
            End If
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 4" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            vSQL = "select * from proprieta_generali where proprieta = :pPARAMETRO"
            rsLocal = Connection.ExecuteQuery(vSQL, New clsParameters(":pPARAMETRO", chkINVENTARIO_MACRO_CAT.Tag.ToString))
            If Not rsLocal.EOF AndAlso Not rsLocal.Fields("valore").IsNull Then
                chkINVENTARIO_MACRO_CAT.Checked = rsLocal.Fields("valore").Value.ToString = "ABILITATO"
            Else
                ' Unlike the other checkboxes, the macro-category option defaults to unchecked
                ' when no value is stored.
                chkINVENTARIO_MACRO_CAT.Checked = False
            End If
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 4" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            ' Builds the twelve fixed totals as default rows, all "ABILITATO", then drops any
            ' default whose name already exists in PROPRIETA_GENERALI and appends the stored rows
            ' instead. For example, a stored INVENTARIO_VIEW_TOTFIX_VENDUTO = 'DISABILITATO'
            ' removes the VENDUTO default and returns the stored row, so VENDUTO appears unchecked
            ' while the other eleven stay checked.
            vSQL = "select PROPRIETA, VALORE from"
            vSQL &= " ("
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_INIZIALE' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_ENTRATO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_ENTRATO_AUT' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_ENTRATO_RES' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_USCITO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_DEPERITO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_TRASFERITO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_CONSUMO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_ATTESO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_CONTATO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_DIFFERENZA' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " union all"
            vSQL &= " select 'INVENTARIO_VIEW_TOTFIX_VENDUTO' as PROPRIETA, 'ABILITATO' as VALORE from dual"
            vSQL &= " ) where PROPRIETA not in (select PROPRIETA from PROPRIETA_GENERALI where PROPRIETA like 'INVENTARIO_VIEW_TOTFIX_%')"
            vSQL &= " union all"
            ' Stored rows with the prefix are all returned, including names outside the twelve
            ' defaults, so extra fixed totals also appear in the list.
            vSQL &= " select PROPRIETA, VALORE from PROPRIETA_GENERALI where PROPRIETA like 'INVENTARIO_VIEW_TOTFIX_%'"
            rsLocal = Connection.ExecuteQuery(vSQL)
            While Not rsLocal.EOF
                Dim Proprieta As String = rsLocal.Fields("proprieta").Value
                Dim Valore As String = rsLocal.Fields("valore").Value
                ' The list shows only the suffix, e.g. "INVENTARIO_VIEW_TOTFIX_USCITO" becomes
                ' "USCITO", and that suffix is what the column pickers offer.
                Dim vDescr As String = Proprieta.Replace("INVENTARIO_VIEW_TOTFIX_", "")
                lstTotaliInventario.Items.Add(vDescr, Valore = "ABILITATO")

                rsLocal.MoveNext()
            End While
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 4" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Try
            ' Each variable total is a separate row with the same PROPRIETA, so ordering by
            ' VALORE, including its first four characters, fixes the order of the list.
            vSQL = "select PROPRIETA, VALORE from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_VIEW_TOTVAR' order by VALORE"
            rsLocal = Connection.ExecuteQuery(vSQL)
            While Not rsLocal.EOF
                Dim Vare As String = rsLocal.Fields("valore").Value
                Dim vDescr As String = ""
                Dim vFormula1 As String = ""
                Dim vOp1 As String = ""
                Dim vFormula2 As String = ""
                Dim vTipo As String = ""
                Dim vChecked As String = ""
                ' A stored value has the form "XXXXname=col1|op|col2|type|checked". Substring(4)
                ' drops the first four characters of the name part, and the rest is rebuilt into
                ' the list format. For example, "ABCDMARGINE=CONTATO|-|ATTESO|VALORE|TRUE" becomes
                ' the checked item "MARGINE=[CONTATO]-[ATTESO]#VALORE".
                If Vare.Contains("=") Then
                    vDescr = Vare.Split("=")(0).Substring(4)
                    ' Values without "=" or "|" are skipped silently. A value with fewer than five
                    ' "|" parts throws, which ends the loop and shows message 5.
                    If Vare.Split("=")(1).Contains("|") Then
                        vFormula1 = "[" & Vare.Split("=")(1).Split("|")(0) & "]"
                        vOp1 = Vare.Split("=")(1).Split("|")(1)
                        vFormula2 = "[" & Vare.Split("=")(1).Split("|")(2) & "]"
                        vTipo = Vare.Split("=")(1).Split("|")(3)
                        vChecked = Vare.Split("=")(1).Split("|")(4)
                        lstTotaliInventarioVariabili.Items.Add(vDescr & "=" & vFormula1 & vOp1 & vFormula2 & "#" & vTipo, vChecked = "TRUE")
                    End If
                End If
                rsLocal.MoveNext()
            End While
            rsLocal.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento impostazioni generali Parametri Inventario 5" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try

    End Sub
#End Region

#Region " Gestione Eventi "
    ''' <summary>
    ''' Gives a code to every article whose CODICE is NULL. F_GET_CODART_CONTATORE is called in the
    ''' UPDATE with the selected code type, and the count of updated rows is reported.
    ''' </summary>
    Private Sub btnUpdateArticoliNULL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateArticoliNULL.Click
        Dim NCode As Long = 0
        ' Without a code type selected there is nothing to pass to the counter function, so the
        ' handler exits before changing the cursor.
        If cmbTipoCodArt.SelectedItem Is Nothing Then Exit Sub
        UseWaitCursor = True
        Try
            Dim vSQL As String = "update ARTICOLI set CODICE = F_GET_CODART_CONTATORE(:pTIPO_CODICE) where CODICE IS NULL"
            NCode = oConnection.ExecuteNonQuery(vSQL, New clsParameters(":pTIPO_CODICE", cmbTipoCodArt.SelectedItem.ToString), True)
            BoxMsgBox.Message("Aggiornati " & NCode.ToString & " Articoli", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Catch ex As Exception
            BoxMsgBox.Message("Errore aggiornamento codici articoli" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        End Try
        ' The wait cursor is reset after the Try, so it is cleared whether the update succeeded or
        ' failed.
        UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Builds a new variable total through a chain of prompts: name, first column, operator, second
    ''' column, then value or percentage. An empty answer at any step stops without adding anything.
    ''' For example, MARGINE, CONTATO, "-", ATTESO and VALORE add the checked item
    ''' "MARGINE=[CONTATO]-[ATTESO]#VALORE".
    ''' </summary>
    Private Sub btnInventarioAddTotale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInventarioAddTotale.Click
        Dim Nome As String = InputBox("Descrizione Colonna", "Nuova Colonna")
        Dim ColoneValori As String = ""
        Dim ColoneValori1 As String = ""
        Dim Tipo1 As String = ""
        Dim Tipo2 As String = ""

        Dim vcVal As New Collection
        Dim vcTipo1 As New Collection
        Dim vcTipo2 As New Collection
        If Nome.Trim <> "" Then
            ' The column choices are the fixed-total suffixes plus the names, the text before "=",
            ' of existing variable totals, so a new total can build on an earlier one.
            For Each key As String In lstTotaliInventario.Items
                vcVal.Add(New BoxMsgBoxOptionMenu(key, key), Nothing)
            Next
            For Each key As String In lstTotaliInventarioVariabili.Items
                vcVal.Add(New BoxMsgBoxOptionMenu(key.Split("=")(0), key.Split("=")(0)), Nothing)
            Next
            ColoneValori = BoxMsgBox.MessageMenuFreeResult("Selezionare la prima colonna: " & Nome, "", vcVal)
            If ColoneValori.Trim <> "" Then
                vcTipo1.Add(New BoxMsgBoxOptionMenu("ADDIZIONE (+)", "+"))
                vcTipo1.Add(New BoxMsgBoxOptionMenu("SOTTRAZIONE (-)", "-"))
                vcTipo1.Add(New BoxMsgBoxOptionMenu("MOLTIPLICAZIONE (*)", "*"))
                vcTipo1.Add(New BoxMsgBoxOptionMenu("DIVISIONE (/)", "/"))

                Tipo1 = BoxMsgBox.MessageMenuFreeResult("Selezionare l'operazione da compiere:", Nome & " = " & ColoneValori, vcTipo1)
                If Tipo1.Trim <> "" Then
                    ' The same column collection vcVal is offered again, so both operands may be
                    ' the same column.
                    ColoneValori1 = BoxMsgBox.MessageMenuFreeResult("Selezionare la seconda colonna:", Nome & " = " & ColoneValori & " " & Tipo1, vcVal)

                    If ColoneValori1.Trim <> "" Then
                        vcTipo2 = New Collection
                        vcTipo2.Add(New BoxMsgBoxOptionMenu("VALORE", "VALORE"))
                        vcTipo2.Add(New BoxMsgBoxOptionMenu("PERCENTUALE", "PERCENTUALE"))
                        Tipo2 = BoxMsgBox.MessageMenuFreeResult("Selezionare il tipo:", Nome, vcTipo2)
                        If Tipo2.Trim <> "" Then
                            lstTotaliInventarioVariabili.Items.Add(Nome & "=" & "[" & ColoneValori & "]" & Tipo1 & "[" & ColoneValori1 & "]#" & Tipo2, True)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected variable total from the list; nothing happens while the list is
    ''' disabled or has no selection.
    ''' </summary>
    Private Sub btnInventarioRemoveTotale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInventarioRemoveTotale.Click
        If lstTotaliInventarioVariabili.Enabled AndAlso Not lstTotaliInventarioVariabili.SelectedItem Is Nothing Then
            Dim Var As String = lstTotaliInventarioVariabili.SelectedItem.ToString
            If Var.Contains("=") Then
                Dim vDescr As String = Var.Split("=")(0)
                Dim vFormula1 As String = ""
                Dim vOp1 As String = ""
                Dim vFormula2 As String = ""
                Dim vChecked As String = ""
                ' When the part after "=" contains "|", an entry rebuilt from its first four parts
                ' is added before the selected entry is removed.
                If Var.Split("=")(1).Contains("|") Then
                    vFormula1 = Var.Split("=")(1).Split("|")(0)
                    vOp1 = Var.Split("=")(1).Split("|")(1)
                    vFormula2 = Var.Split("=")(1).Split("|")(2)
                    vChecked = Var.Split("=")(1).Split("|")(3)
                    lstTotaliInventarioVariabili.Items.Add(vDescr & "=" & vFormula1 & vOp1 & vFormula2, vChecked = "TRUE")
                End If
            End If
            lstTotaliInventarioVariabili.Items.Remove(lstTotaliInventarioVariabili.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Installs a provider DLL for the selected payment method. A main file is picked first, then
    ''' optional extra files in a second multi-select dialog, and both are passed to SetupDll with
    ''' the method's id.
    ''' </summary>
    Private Sub btnSetupModPag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetupModPag.Click
        If cmbModPag.Enabled AndAlso Not cmbModPag.SelectedItem Is Nothing Then
            Dim vModPag As clsModPag = cmbModPag.SelectedItem
            Dim vFileToSet As String = ""
            Dim vFileToSet2() As String
            OpenFileDialog.Multiselect = False
            If OpenFileDialog.ShowDialog = DialogResult.OK Then
                vFileToSet = OpenFileDialog.FileName
                If System.IO.File.Exists(vFileToSet) Then
                    If BoxMsgBox.Message("Aggiungere altri files ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        ' Multiselect is switched on only for the extra-files dialog and set back
                        ' to False afterwards, so later uses of the shared OpenFileDialog start in
                        ' single-file mode.
                        OpenFileDialog.Multiselect = True
                        If OpenFileDialog.ShowDialog = DialogResult.OK Then
                            vFileToSet2 = OpenFileDialog.FileNames
                        End If
                        OpenFileDialog.Multiselect = False
                    End If
                    ' If the user declines extra files or cancels that dialog, vFileToSet2 is
                    ' passed without ever being assigned.
                    If clsModPagProviderAssembly.SetupDll(Connection, vModPag.IdModPag, vFileToSet, vFileToSet2, False) Then
                        BoxMsgBox.Message("Installazione avvenuta correttamente.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        BoxMsgBox.Message("Errore durante l'installazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores a chosen image as the logo. It is saved in the IMMAGINI_TIPO_DOCUMENTO row with
    ''' IDTIP_DOC = 0, after being re-encoded as PNG.
    ''' </summary>
    Private Sub btnLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogo.Click
        OpenFileDialog.FileName = ""
        ' The dialog starts in the user's Pictures folder, or in Documents if Pictures does not
        ' exist; if neither exists the dialog keeps its previous directory.
        If System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyPictures) Then
            OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        Else
            If System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments) Then
                OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End If
        End If
        OpenFileDialog.Title = "Immagine Logo"

        If OpenFileDialog.ShowDialog = DialogResult.OK AndAlso IO.File.Exists(OpenFileDialog.FileName) Then
            Try
                Dim MmS As New System.IO.MemoryStream
                ' The image is copied to memory and disposed right away, because Image.FromFile
                ' keeps the source file locked until the image is disposed.
                Using img As System.Drawing.Image = System.Drawing.Bitmap.FromFile(OpenFileDialog.FileName)
                    img.Save(MmS, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim vSQL As Object
                ' The delete and insert leave exactly one row with IDTIP_DOC = 0 and a NULL image,
                ' and the commit makes it permanent. SaveStream then fills the IMMAGINE column of
                ' the row it selects with "IDTIP_DOC = 0".
                vSQL = "delete IMMAGINI_TIPO_DOCUMENTO where IDTIP_DOC = 0"
                Connection.ExecuteNonQuery(vSQL, False)
                vSQL = "insert into IMMAGINI_TIPO_DOCUMENTO (IDTIP_DOC,IMMAGINE) values(0,null)"
                Connection.ExecuteNonQuery(vSQL, False)
                Connection.ExecuteNonQuery("commit", False)
                Connection.SaveStream("IMMAGINI_TIPO_DOCUMENTO", "IMMAGINE", "IDTIP_DOC = 0", MmS)
            Catch ex As Exception
                BoxMsgBox.Message("Errore salvataggio logo" & Chr(13) & Chr(10) & ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads a web-update DLL chosen by the user into the database. Only when SetupDll reports
    ''' success does it confirm, run CheckDll, and create an instance from the connection to call
    ''' its Setup.
    ''' </summary>
    Private Sub btnWebUpdater_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWebUpdater.Click

        OpenFileDialog.Multiselect = False
        OpenFileDialog.Title = "Selezione la dll per l'aggiornamento Web"
        If OpenFileDialog.ShowDialog = DialogResult.OK AndAlso OpenFileDialog.FileName.Trim <> "" AndAlso IO.File.Exists(OpenFileDialog.FileName) Then
            If clsWebUpdateDllProvider.SetupDll(Connection, OpenFileDialog.FileName, True) Then
                BoxMsgBox.Message("Caricamento Avvenuto.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                clsWebUpdateDllProvider.CheckDll(Connection)
                clsWebUpdateDllProvider.CreateInstance(Connection).Setup(Connection)
            End If
        End If
    End Sub

#End Region

End Class
