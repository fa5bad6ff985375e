' Runs a modal dialog that decides how a clsTastiera gets saved: under its current description,
' under a new description, or over another row of the tastiere table. The constructor fills
' ListViewT from the database and prefills the text box. The buttons set ModeSave, whose setter
' switches the text box, the list and btnSAVE on or off. Picking a list item stores the target id.
' btnSAVE checks the input for the current mode and closes with OK. Callers then read Descrizione
' and IdOverwriteTastiera, which stay empty or zero for the default save.
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiInterfaccia

Public Class frmSaveTastieraAs
    Inherits ClassiInterfaccia.frmBase
    Private oConneciton As IConnection = Nothing
    Private oTastiera As clsTastiera = Nothing
    ''' <summary>
    ''' 0 saves under the current description, 1 saves under a new description, and 2 overwrites a
    ''' listed row.
    ''' </summary>
    Private nModeSave As Integer = 0
    ''' <summary>
    ''' These two values are returned to the caller through IdOverwriteTastiera and Descrizione.
    ''' </summary>
    Private nIdTastieraSave As Long = 0
    Private cDescrTastieraSave As String = ""

    Public Sub New(ByVal Connection As IConnection, ByVal Tastiera As clsTastiera)
        InitializeComponent()
        oConneciton = Connection
        oTastiera = Tastiera
        ' LoadTastiere leaves btnOverwrite and the list disabled when the table has no rows.
        LoadTastiere()
        txtSaveAs.Text = Tastiera.Descr
    End Sub


    ''' <summary>
    ''' The order inside each case matters because EnableEditNome reads ListViewT.Enabled. Case 1
    ''' disables the list first so the text box becomes editable. Case 2 keeps the text box disabled
    ''' while the loaded list is enabled. EnableEditNome(True) also clears the text.
    ''' </summary>
    Public Property ModeSave() As Integer
        Get
            Return nModeSave
        End Get
        Set(ByVal Value As Integer)
            nModeSave = Value

            Select Case nModeSave
                Case 0
                    txtSaveAs.Text = oTastiera.Descr
                    EnableEditNome(False)
                    EnableList(False)
                Case 1
                    EnableList(False)
                    EnableEditNome(True)
                Case 2
                    EnableEditNome(True)
                    EnableList(True)
            End Select

        End Set
    End Property

    Private Sub EnableList(ByVal Enabled As Boolean)
        If Enabled Then
            ' The list is enabled only if it holds items, so an empty table leaves nothing to
            ' pick.
            ListViewT.Enabled = (ListViewT.Items.Count > 0)
        Else
            ListViewT.Enabled = False
        End If
    End Sub

    Private Sub InitFormSave()
        EnableEditNome(False)
        LoadTastiere()
    End Sub

    Private Sub EnableEditNome(ByVal Enabled As Boolean)
        If Enabled Then
            txtSaveAs.Text = ""
            txtSaveAs.Select()
        End If

        ' The text box is editable only while the list is disabled. The user either types a name
        ' or picks a row, never both.
        txtSaveAs.Enabled = (Enabled AndAlso (Not ListViewT.Enabled))
        btnSAVE.Enabled = Enabled
    End Sub

    Private Sub LoadTastiere()
        ListViewT.Items.Clear()
        btnOverwrite.Enabled = False
        ListViewT.Enabled = False

        Try
            Dim cSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            Dim oItem As clsListViewItemTastiera = Nothing

            cSQL = "select * from tastiere order by descr"
            oRs = oConneciton.ExecuteQuery(cSQL)

            While Not oRs.EOF
                ' A null or 0 tipo gives FixLayout True, which shows image 1. Any other value
                ' shows image 0.
                If oRs.Fields("tipo").IsNull OrElse oRs.Fields("tipo").Value = 0 Then
                    oItem = New clsListViewItemTastiera(oRs.Fields("descr").Value.ToString, oRs.Fields("idtastiera").Value, True)
                Else
                    oItem = New clsListViewItemTastiera(oRs.Fields("descr").Value.ToString, oRs.Fields("idtastiera").Value, False)
                End If

                ListViewT.Items.Add(oItem)
                oRs.MoveNext()
            End While

            oRs.Close()
            ' Overwrite is offered only when at least one row was loaded.
            btnOverwrite.Enabled = (ListViewT.Items.Count > 0)
            ListViewT.Enabled = (ListViewT.Items.Count > 0)

        Catch ex As Exception
            ' On an error, the list and btnOverwrite stay disabled because they were reset at the
            ' top.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Class clsListViewItemTastiera
        Inherits ListViewItem
        Public IdTastiera As Long = 0

        Public Sub New(ByVal cDescr As String, ByVal nId As Long, ByVal FixLayout As Boolean)
            Me.Text = cDescr
            IdTastiera = nId
            If FixLayout Then
                Me.ImageIndex = 1
            Else
                Me.ImageIndex = 0
            End If
        End Sub
    End Class

    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveAs.Click
        ModeSave = 1
    End Sub

    Private Sub btnOverwrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOverwrite.Click
        ModeSave = 2
    End Sub

    Private Sub ListViewT_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListViewT.SelectedIndexChanged
        If ListViewT.SelectedItems.Count > 0 Then
            ' Choosing the record being saved is refused: a message is shown, and the text box and
            ' btnSAVE are disabled.
            If DirectCast(ListViewT.SelectedItems(0), clsListViewItemTastiera).IdTastiera = oTastiera.IdTastiera Then
                BoxMsgBox.Message("Selezionare una tastiera differente da quella corrente o utilizzare ""Salva Tastiera"".", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                EnableEditNome(False)
                Exit Sub
            Else
                nIdTastieraSave = DirectCast(ListViewT.SelectedItems(0), clsListViewItemTastiera).IdTastiera
                ' The description is cleared, so Descrizione is empty after an overwrite. The text
                ' box only displays the chosen name.
                btnSAVE.Enabled = (ModeSave = 2)
                cDescrTastieraSave = ""
                txtSaveAs.Text = ListViewT.SelectedItems(0).Text
            End If
        End If
    End Sub

    Public ReadOnly Property Descrizione() As String
        Get
            Return cDescrTastieraSave
        End Get
    End Property

    Public ReadOnly Property IdOverwriteTastiera() As Long
        Get
            Return nIdTastieraSave
        End Get
    End Property

    ''' <summary>
    ''' The default save closes with OK, id 0 and an empty description.
    ''' </summary>
    Private Sub btnSaveDEFAULT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveDEFAULT.Click
        ModeSave = 0
        nIdTastieraSave = 0
        cDescrTastieraSave = ""
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSAVE.Click
        ' Mode 1 needs non-blank text that no existing row uses. Mode 2 needs a selected row. If
        ' the check fails, or the mode is 0, the dialog stays open.
        If ModeSave = 1 Then
            If txtSaveAs.Text.Trim().Length > 0 AndAlso CheckNomeTastiera() Then
                nIdTastieraSave = 0
                cDescrTastieraSave = txtSaveAs.Text
                Me.DialogResult = DialogResult.OK
                Exit Sub
            End If
        ElseIf ModeSave = 2 Then
            If ListViewT.SelectedItems.Count > 0 Then
                nIdTastieraSave = DirectCast(ListViewT.SelectedItems(0), clsListViewItemTastiera).IdTastiera
                Me.DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If
    End Sub

    Private Function CheckNomeTastiera() As Boolean
        Dim ret As Boolean = False

        Try
            Dim cSQL As String = ""
            Dim oRs As IRecordSet = Nothing

            ' Single quotes are doubled so the typed name fits inside the SQL string literal.
            cSQL = "select * from tastiere where descr = '" & txtSaveAs.Text.Replace("'", "''") & "'"
            oRs = oConneciton.ExecuteQuery(cSQL)
            ' EOF means no row has this descr. Typing an existing name returns a row, so the
            ' result is False and the duplicate message is shown.
            ret = oRs.EOF
            oRs.Close()

            If Not ret Then
                BoxMsgBox.Message("Descrzione tastiera duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If

        Catch ex As Exception
            ' A query error counts as an invalid name, and no message is shown.
            ret = False
        End Try

        Return ret
    End Function

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ' Abort tells the caller that nothing was chosen.
        Me.DialogResult = DialogResult.Abort
    End Sub
End Class
