' Builds the main window of the operator-management tool: it opens and shares one database
' connection, logs each access, and opens child forms for groups, operators and configuration as
' MDI children or dialogs. Opening a child disables the menu panel, and the child's Disposed event
' re-enables it. Operator editing is a hand-off: the list raises OperatoreSelected, the list is
' hidden while a detail form is open, and it is shown and refreshed when that form is disposed. A
' separate export writes every operator to an XML file the user picks.
Imports ClasseOperatore
Imports System.Xml
Imports System.Text
Imports Priradex.Data

Public Class frmMainGestioneOperatori

#Region " Private "
    ''' <summary>
    ''' Shared by every handler and passed to each child form, so all forms work on the same open
    ''' connection.
    ''' </summary>
    Private Conn As IConnection

    ''' <summary>
    ''' Kept in a field because CaptureOperatoreSelected and CaptureOperatoreClose must hide, show
    ''' and refresh this same list instance.
    ''' </summary>
    Private oFrmOperatori As frmOperatori
#End Region

#Region " Public "
    Private OnlyEvolution As Boolean = False
    ''' <summary>
    ''' Zero skips the permission checks in btnGruppi_Click and btnConfig_Click; any other value is
    ''' checked with CheckFunzioneOperatore and written to the access log.
    ''' </summary>
    Private IdOperatoreAdminUser As Long = 0
#End Region

#Region " Constructor "
    Public Sub New(ByVal Connection As Priradex.Data.oracle.CConnectionOracle, _
    ByVal IdOperatoreAdminUser As Long, _
    Optional ByVal OnlyEvolution As Boolean = False)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Conn = Connection
        Me.IdOperatoreAdminUser = IdOperatoreAdminUser

        Me.OnlyEvolution = OnlyEvolution

        ' The main-access log entry is written only when the connection was already open or
        ' Conn.Open reports success; if the open fails, nothing is logged and construction carries
        ' on.
        If (Not Conn.State = ConnectionState.Open) Then
            If Conn.Open Then
                clsOperatore.WriteLogAdminUser(Conn, Me.IdOperatoreAdminUser, clsMultiLanguageOperatori.ml_string("Accesso PRINCIPALE Gestione Operatori"), 0)
            End If
        Else
            clsOperatore.WriteLogAdminUser(Conn, Me.IdOperatoreAdminUser, clsMultiLanguageOperatori.ml_string("Accesso PRINCIPALE Gestione Operatori"), 0)
        End If
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()
        Me.Text = clsMultiLanguageOperatori.ml_string(Me.Text)
        ' Button captions in the designer are source-language keys, translated here at run time.
        Me.btnConfig.Text = clsMultiLanguageOperatori.ml_string(Me.btnConfig.Text)
        Me.btnExit.Text = clsMultiLanguageOperatori.ml_string(Me.btnExit.Text)
        Me.btnExport.Text = clsMultiLanguageOperatori.ml_string(Me.btnExport.Text)
        Me.btnGruppi.Text = clsMultiLanguageOperatori.ml_string(Me.btnGruppi.Text)
        Me.btnOperatori.Text = clsMultiLanguageOperatori.ml_string(Me.btnOperatori.Text)
    End Sub
#End Region

#Region " Menu Management "

    ''' <summary>
    ''' Disabling the whole panel stops a second child form from being opened while one is active;
    ''' CaptureCloseChildForm turns it back on when that child is disposed.
    ''' </summary>
    Private Sub EnableDisableMenu(ByVal Enabled As Boolean)
        Me.PanelMenu.Enabled = Enabled
    End Sub

    Private Sub btnGruppi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGruppi.Click

        ' OrElse means the permission query is not run at all when the id is zero.
        If (Me.IdOperatoreAdminUser = 0 OrElse clsOperatore.CheckFunzioneOperatore(Conn, Me.IdOperatoreAdminUser, "GROUP_MANAGER")) Then
            clsOperatore.WriteLogAdminUser(Conn, Me.IdOperatoreAdminUser, clsMultiLanguageOperatori.ml_string("Accesso Gestione Gruppi"), 0)
            Dim oForm As New frmGruppi(Conn, Me.IdOperatoreAdminUser)
            oForm.MdiParent = Me
            ' The menu is re-enabled from Disposed, which fires when the MDI child is closed.
            AddHandler oForm.Disposed, AddressOf CaptureCloseChildForm
            EnableDisableMenu(False)
            oForm.Show()
        Else
            MessageBox.Show("Operazione non abilitata.", "Controllo", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub btnOperatori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOperatori.Click
        clsOperatore.WriteLogAdminUser(Conn, Me.IdOperatoreAdminUser, clsMultiLanguageOperatori.ml_string("Accesso Lista Operatori"), 0)
        ' The panel is disabled while a list is open, so this only replaces the field after the
        ' previous list has been disposed.
        oFrmOperatori = Nothing
        oFrmOperatori = New frmOperatori(Conn, Me.IdOperatoreAdminUser, OnlyEvolution)
        oFrmOperatori.MdiParent = Me
        AddHandler oFrmOperatori.Disposed, AddressOf CaptureCloseChildForm
        ' Selecting an operator in the list arrives here as an id, not as a form.
        AddHandler oFrmOperatori.OperatoreSelected, AddressOf CaptureOperatoreSelected
        EnableDisableMenu(False)
        oFrmOperatori.Dock = DockStyle.Left
        oFrmOperatori.Show()
    End Sub

    Private Sub CaptureOperatoreSelected(ByVal idOperatore As Int64)
        ' The list is hidden, not closed, so its Disposed handler does not fire and the menu stays
        ' disabled while the detail form is open.
        oFrmOperatori.Hide()
        Dim oFrm As New frmOperatore(Conn, idOperatore, Me.IdOperatoreAdminUser)
        AddHandler oFrm.Disposed, AddressOf CaptureOperatoreClose
        oFrm.MdiParent = Me
        oFrm.Dock = DockStyle.Top
        oFrm.Show()
    End Sub
    Private Sub CaptureOperatoreClose(ByVal Sender As Object, ByVal e As System.EventArgs)
        oFrmOperatori.Show()
        ' Reloads the grid so that changes saved in the detail form appear in the list.
        oFrmOperatori.InitGrid()
    End Sub

    Private Sub CaptureCloseChildForm(ByVal Sender As Object, ByVal e As System.EventArgs)
        EnableDisableMenu(True)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            Me.UseWaitCursor = True
            'Create Document
            Dim document As New System.Xml.XmlDocument()
            'Add the xml declaration
            Dim [declare] As XmlDeclaration = document.CreateXmlDeclaration("1.0", Nothing, Nothing)
            document.AppendChild([declare])
            'Add the root element
            Dim root As XmlElement = document.CreateElement("OPERATORI")
            document.AppendChild(root)
            Dim attr As XmlAttribute
            Dim node_oper As XmlNode
            ' Rows are ordered by surname and then first name, and that order is carried into the
            ' XML.
            Dim strSQL As String = "select idoperatore, cognome, nome from operatori order by cognome, nome"
            Dim oRs As IRecordSet
            oRs = Conn.ExecuteQuery(strSQL)
            Dim valString As String = ""
            While (Not oRs.EOF)
                node_oper = document.CreateElement("OPERATORE")

                attr = document.CreateAttribute("CODICE")
                ' The id is written without a null check, unlike the name columns.
                attr.Value = oRs.Fields("idoperatore").Value.ToString
                node_oper.Attributes.Append(attr)

                attr = document.CreateAttribute("COGNOME")
                ' Null surnames and first names become empty attributes, so every OPERATORE
                ' element always has all three attributes.
                If (oRs.Fields("cognome").IsNull) Then
                    valString = ""
                Else
                    valString = oRs.Fields("cognome").Value.ToString
                    valString = GetXmlValidString(valString)
                End If
                attr.Value = valString
                node_oper.Attributes.Append(attr)

                attr = document.CreateAttribute("NOME")
                Dim snome As String
                If (oRs.Fields("nome").IsNull) Then
                    snome = ""
                Else
                    snome = oRs.Fields("nome").Value.ToString
                    snome = GetXmlValidString(snome)
                End If
                attr.Value = snome
                node_oper.Attributes.Append(attr)

                root.AppendChild(node_oper)

                oRs.MoveNext()
            End While
            oRs.Close()

            'Save the document to a file.
            SaveFileDialog.Reset()
            SaveFileDialog.DefaultExt = "xml"
            SaveFileDialog.FileName = "Operatori.xml"
            SaveFileDialog.Title = clsMultiLanguageOperatori.ml_string("Salvataggio Esportazione Operatori")
            SaveFileDialog.CreatePrompt = False
            SaveFileDialog.OverwritePrompt = True
            ' The wait cursor is turned off while the save dialog is open and turned back on only
            ' for the write to disk.
            Me.UseWaitCursor = False
            If (SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.UseWaitCursor = True
                document.Save(SaveFileDialog.FileName)
            End If

        Catch ex As Exception
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, clsMultiLanguageOperatori.ml_string("Salvataggio Esportazione Operatori"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' This runs on both the normal path and the error path, so the cursor is always restored,
        ' including when the dialog is cancelled.
        Me.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' ASCIIEncoding replaces each character outside 7-bit ASCII with '?', and decoding those bytes
    ''' as UTF-8 gives the same ASCII text back, so "Müller" becomes "M?ller".
    ''' </summary>
    Private Function GetXmlValidString(ByVal Text As String) As String
        Dim retVal As String = ""
        Try
            Dim str As String = Text

            Dim oEncoding As New System.Text.ASCIIEncoding()
            ' Encode the string.
            Dim encodedBytes As Byte() = oEncoding.GetBytes(str)

            retVal = Encoding.UTF8.GetString(encodedBytes)
        Catch ex As Exception
            ' If the encoding fails, the text is returned unchanged.
            retVal = Text
        End Try
        Return retVal
    End Function

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' The configuration form needs the "ALL" function, unlike group management, which needs
        ' "GROUP_MANAGER".
        If (Me.IdOperatoreAdminUser = 0 OrElse clsOperatore.CheckFunzioneOperatore(Conn, Me.IdOperatoreAdminUser, "ALL")) Then
            clsOperatore.WriteLogAdminUser(Conn, Me.IdOperatoreAdminUser, clsMultiLanguageOperatori.ml_string("Accesso Parametri di Configurazione Gestione Operatori"), 0)
            Dim oFrm As New frmUsersSettings(Conn)
            oFrm.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            oFrm.Close()
            oFrm.Dispose()
        Else
            MessageBox.Show("Operazione non abilitata.", "Controllo", MessageBoxButtons.OK)
        End If
    End Sub
#End Region
End Class
