' Shows the rows of the tastiere table in a ListView and lets the user select, create, rename,
' delete or open them, reporting to the host control through events. LoadTastiere fills the list
' from the database, and selecting an item sets IdTastiera, which raises IdTastieraChanged and
' switches the action buttons. EnableEditDescr and DisableEditTastiera move the control into and
' out of edit mode. SaveTastiera checks the description for duplicates, asks for a layout type on
' new records, inserts or updates the row, commits and reloads. Connection must be assigned,
' either directly or through LoadTastiere, before loading, saving or deleting.
Imports System.Linq
Imports Priradex.Data
Imports ClassiInterfaccia

Public Class usrListaTastiere
    ''' <summary>
    ''' List item that carries the row id and description. The image is chosen from tipo: 0 shows
    ''' image 1 and any other value shows image 0, so a record saved as SINGOLO (tipo 1) shows the
    ''' same image 0 that its option had in the layout menu.
    ''' </summary>
    Private Class clsItemTastiera
        Inherits ListViewItem
        Public IdTastiera As Long
        Public Descr As String
        Public Tipo As Long
        Public Sub New(ByVal IdTastiera As Long, ByVal Descr As String, ByVal Tipo As Long)
            Me.ForeColor = Color.WhiteSmoke
            Me.IdTastiera = IdTastiera
            Me.Descr = Descr
            Me.Text = Descr
            If Tipo = 0 Then
                Me.ImageIndex = 1
            Else
                Me.ImageIndex = 0
            End If
        End Sub
        ''' <summary>
        ''' Returning Descr makes the item show its description wherever it is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Descr
        End Function
    End Class

    'eventi
    Public Event IdTastieraChanged(ByVal IdTastiera As Long)
    ''' <summary>
    ''' Raised after every successful save, for renames as well as inserts.
    ''' </summary>
    Public Event NewTastieraCreated(ByVal IdTastiera As Long)
    ''' <summary>
    ''' Raised when a save fails or the description is a duplicate.
    ''' </summary>
    Public Event EditTextTastieraAbort(ByVal IdTastiera As Long)
    ''' <summary>
    ''' Raised on a double-click of an item or from btnOpen.
    ''' </summary>
    Public Event WantOpenTastiera(ByVal IdTastiera As Long)
    Public Event WantCloseAll()

#Region " Codice generato da Progettazione Windows Form "

    ''' <summary>
    ''' Calling DisableEditTastiera here starts the control in browse mode, with the edit box and
    ''' action buttons disabled and IdTastiera set to 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        Me.ResizeRedraw = True
        'Inizializzo pannelli
        DisableEditTastiera()
    End Sub

#End Region

    'proprieta private
    Private nIdTastiera As Long = 0


    'proprieta pubbliche
    Public Property IdTastiera() As Long
        Get
            Return nIdTastiera
        End Get
        Set(ByVal Value As Long)
            ' IdTastieraChanged fires on every set, even when the value does not change. Delete,
            ' open and edit are enabled only for positive ids, so setting 0 disables them.
            nIdTastiera = Value
            RaiseEvent IdTastieraChanged(nIdTastiera)
            Me.TastieraEditable = (Value > 0)
        End Set
    End Property

    ''' <summary>
    ''' Write-only switch that enables or disables the three action buttons as a group.
    ''' </summary>
    Public WriteOnly Property TastieraEditable() As Boolean
        Set(ByVal Value As Boolean)
            btnDelete.Enabled = Value
            btnOpen.Enabled = Value
            btnEdit.Enabled = Value
        End Set
    End Property

    ' Gestione connessione database
    Private oCon As IConnection
    Public Property Connection() As IConnection
        Get
            Return oCon
        End Get
        Set(ByVal Value As IConnection)

            oCon = Value

        End Set
    End Property

    ''' <summary>
    ''' Exposes the checkbox state so the host can read it.
    ''' </summary>
    Public ReadOnly Property LoadListini() As Boolean
        Get
            Return Me.chkLoadListini.Checked
        End Get
    End Property

    ' METODI PUBBLICI -----------------------------------------------------------------
    Public Function LoadTastiere(Optional ByVal Connection As IConnection = Nothing) As Boolean
        Dim bRet As Boolean = False
        Dim sSQL As String
        Dim oRec As IRecordSet
        Dim oItem As clsItemTastiera

        ' The list is cleared first, so it is left empty or partly filled whenever loading fails.
        Me.lstTastiere.Items.Clear()

        If Connection IsNot Nothing Then
            Me.Connection = Connection
        End If

        ' With no connection the function returns False and leaves the list empty.
        If Me.Connection Is Nothing Then Exit Function
        Try
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If
            If Me.Connection.State = ConnectionState.Open Then
                ' nvl turns a null tipo into 0, so those items get image 1. Rows come back sorted
                ' by description.
                sSQL = "select idtastiera,descr,nvl(tipo,0) as tipo from tastiere order by descr"
                oRec = Me.Connection.ExecuteQuery(sSQL)
                While oRec.EOF = False
                    oItem = New clsItemTastiera(CType(oRec.Fields("idtastiera").Value, Long), oRec.Fields("descr").Value.ToString, CType(oRec.Fields("tipo").Value, Long))
                    Me.lstTastiere.Items.Add(oItem)
                    oRec.MoveNext()
                End While
                oRec.Close()
                ' True is returned only after every row has been read. Any exception is swallowed
                ' and the function returns False.
                bRet = True
            End If
        Catch ex As Exception

        End Try
        Return bRet
    End Function

    ' METODI PRIVATI ------------------------------------------------------------------
    Private Sub lstTastiere_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstTastiere.MouseDoubleClick
        Try
            If Me.lstTastiere.SelectedItems.Count > 0 Then
                Dim oItem As clsItemTastiera = CType(Me.lstTastiere.SelectedItems(0), clsItemTastiera)
                Me.IdTastiera = oItem.IdTastiera
                Me.txtEditTastiera.Text = oItem.Descr
                ' Pending UI messages, including repaints caused by IdTastieraChanged handlers,
                ' are processed before the host is asked to open the record.
                Application.DoEvents()
                RaiseEvent WantOpenTastiera(Me.IdTastiera)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstTastiere_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTastiere.SelectedIndexChanged
        Try
            ' When the selection becomes empty nothing happens here, so IdTastiera keeps its last
            ' value.
            If Me.lstTastiere.SelectedItems.Count > 0 Then
                Dim oItem As clsItemTastiera = CType(Me.lstTastiere.SelectedItems(0), clsItemTastiera)
                Me.IdTastiera = oItem.IdTastiera
                Me.txtEditTastiera.Text = oItem.Descr
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub EnableEditDescr()
        ' The list is disabled so the selection cannot change the target record during editing.
        Me.lstTastiere.Enabled = False
        pnlEdit.MinimumSize = New Size(0, 32)
        ' Top panel height is the menu height plus the edit panel height plus three vertical
        ' paddings. For example, 40 + 32 with all paddings 0 gives 72.
        Me.pnlTop.Size = New Size(0, Me.pnlMenu.Height + Me.pnlEdit.Height + Me.pnlEdit.Padding.Vertical + Me.pnlTop.Padding.Vertical + Me.pnlMenu.Padding.Vertical)
        Me.txtEditTastiera.Enabled = True
        Me.btnSave.Enabled = True
        Me.txtEditTastiera.Focus()
        ' The action buttons are disabled during editing, but IdTastiera keeps its value so the
        ' save can still tell an update from an insert.
        Me.TastieraEditable = False
    End Sub

    Public Sub DisableEditTastiera()
        pnlEdit.MinimumSize = New Size(0, 32)
        Me.txtEditTastiera.Text = ""
        Me.txtEditTastiera.Enabled = False
        Me.lstTastiere.Enabled = True
        Me.TastieraEditable = False
        Me.btnSave.Enabled = False
        ' Ends with IdTastiera = 0, which also resets any id set by a save that has just finished.
        Me.DeselectItem()
    End Sub

    Public Sub NewTastiera()
        Me.DeselectItem()
        ' An id of 0 makes SaveTastiera insert a new row instead of updating one.
        Me.IdTastiera = 0
        Me.txtEditTastiera.Text = ""
        Me.EnableEditDescr()
        Me.lstTastiere.Enabled = False
    End Sub

    Public Sub EditTastiera()
        ' Without a selected record (id 0) the call does nothing.
        If Me.IdTastiera > 0 Then
            Me.EnableEditDescr()
        End If
    End Sub

    Public Sub DeselectItem()
        ' The id is reset before the selection is cleared. A SelectedIndexChanged raised with no
        ' selection leaves the id untouched.
        Me.IdTastiera = 0
        Me.lstTastiere.SelectedItems.Clear()
    End Sub

    Private Sub SaveTastiera(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sSQL As String
        Dim bOk As Boolean = True
        Dim nTipoTastiera As Integer = 0

        Try
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If
            If Me.Connection.State = ConnectionState.Open Then
                Dim sSQLCheck As String = ""
                ' For a rename the record's own row is excluded from the check, and for a new
                ' record every row is checked. For example, renaming id 5 to "Bar" while id 7
                ' already has "Bar" finds a row, so bOk becomes False and the save stops.
                If Me.IdTastiera > 0 Then
                    sSQLCheck = "select idtastiera from tastiere where "
                    sSQLCheck &= " idtastiera <> " & Me.IdTastiera.ToString
                    sSQLCheck &= " and "
                    ' Single quotes are doubled so the text stays a valid SQL literal.
                    sSQLCheck &= " descr = '" & Me.txtEditTastiera.Text.Replace("'", "''") & "'"
                Else
                    sSQLCheck = "select idtastiera from tastiere where "
                    sSQLCheck &= " descr = '" & Me.txtEditTastiera.Text.Replace("'", "''") & "'"
                End If
                Dim oRec As IRecordSet = Me.Connection.ExecuteQuery(sSQLCheck)
                ' EOF with no rows means the description is not used elsewhere.
                bOk = oRec.EOF
                oRec.Close()
                If bOk = False Then
                    MsgBox("Descrizione tastiera duplicata !!!", MsgBoxStyle.Information)
                End If

                ' The layout type is asked for only when creating a record. A result of "SINGOLO"
                ' stores tipo 1, and any other result stores 0.
                If (bOk AndAlso (Me.IdTastiera = 0)) Then
                    Dim oColl As New Collection
                    Dim oOption As frmBoxMenu.BoxMsgBoxOptionMenu
                    Dim oImage As Image = New Bitmap(Me.ImageListListaTastiere.Images(0), 64, 64)
                    oOption = New frmBoxMenu.BoxMsgBoxOptionMenu("LAYOUT SINGOLO", "SINGOLO", oImage)
                    oColl.Add(oOption, Nothing, Nothing, Nothing)
                    oImage = New Bitmap(Me.ImageListListaTastiere.Images(1), 64, 64)
                    oOption = New frmBoxMenu.BoxMsgBoxOptionMenu("LAYOUT CON CATEGORIE", "DOPPIO", oImage)
                    oColl.Add(oOption, Nothing, Nothing, Nothing)

                    If BoxMsgBox.MessageMenuFreeResult("Layout Tastiera", "Selezionare il tipo di layout", oColl) = "SINGOLO" Then
                        nTipoTastiera = 1
                    Else
                        nTipoTastiera = 0
                    End If

                End If

                If bOk Then
                    If Me.IdTastiera > 0 Then
                        sSQL = "update tastiere set descr = '" & Me.txtEditTastiera.Text.Replace("'", "''") & "'"
                        sSQL &= " where "
                        sSQL &= " idtastiera = " & Me.IdTastiera.ToString
                    Else
                        sSQL = "insert into tastiere (idtastiera, descr, tipo)"
                        sSQL &= " values ("
                        sSQL &= " seq_tastiere.nextval,"
                        sSQL &= " '" & Me.txtEditTastiera.Text.Replace("'", "''") & "',"
                        sSQL &= " " & nTipoTastiera.ToString
                        sSQL &= " )"
                    End If
                    ' The value returned by the call, converted to Long, becomes IdTastiera and
                    ' raises IdTastieraChanged.
                    Me.IdTastiera = CType(Me.Connection.ExecuteNonQuery(sSQL, "idtastiera", False), Long)
                    ' The insert or update is committed explicitly with a separate statement.
                    Me.Connection.ExecuteNonQuery("commit", False)
                    RaiseEvent NewTastieraCreated(Me.IdTastiera)
                    ' The list is reloaded so it shows the new or renamed description in sorted
                    ' order.
                    Me.LoadTastiere()
                    Me.btnSave.Enabled = False
                End If

            End If
        Catch ex As Exception
            ' A failed save also raises the abort event below.
            bOk = False
            BoxMsgBox.Message("Errore durante il salvataggio della tastiera.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try
        If Not bOk Then RaiseEvent EditTextTastieraAbort(Me.IdTastiera)
        ' Edit mode is left in every case, including after a duplicate or an error.
        Me.DisableEditTastiera()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Me.NewTastiera()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        RaiseEvent WantOpenTastiera(Me.IdTastiera)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Me.EditTastiera()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Me.IdTastiera > 0 Then
            Try
                Dim sSQL As String = ""
                ' Rows in nodi_tastiera that belong to the record are deleted before the record
                ' itself, and one commit covers both deletes.
                sSQL = "delete from nodi_tastiera where idtastiera = " & Me.IdTastiera.ToString
                Me.Connection.ExecuteNonQuery(sSQL, False)
                sSQL = "delete from tastiere where idtastiera = " & Me.IdTastiera.ToString
                Me.Connection.ExecuteNonQuery(sSQL, False)
                Me.Connection.ExecuteNonQuery("COMMIT", False)
                Me.LoadTastiere()
            Catch ex As Exception
                ' If either delete fails, both are rolled back together.
                Me.Connection.ExecuteNonQuery("rollback", False)
                MsgBox("Errore durante l'eliminazione della tastiera.", MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        Me.DisableEditTastiera()
    End Sub

    Private Sub btnListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListView.Click
        ' Switches the list to a plain list display.
        Me.lstTastiere.View = View.List
    End Sub

    Private Sub btnIconView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIconView.Click
        ' Switches the list to large icons.
        Me.lstTastiere.View = View.LargeIcon
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Asks the host to close everything.
        RaiseEvent WantCloseAll()
    End Sub

    Private Sub chkLoadListini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoadListini.Click
        ' The Checked state is inverted on each click, and LoadListini reports the result.
        Me.chkLoadListini.Checked = Not (Me.chkLoadListini.Checked)
    End Sub
End Class
