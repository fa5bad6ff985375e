' Holds the search control's helper types along with its grid-key, layout-menu and print-button
' handlers. Enter in the row grid closes any edit, takes IDARTICOLO from the first selected row
' and raises IdArticoloSelected. The two layout menu items are mutually exclusive, and each one
' sets ConfigurazioneDiStampa, checks the configuration and then reloads articles. The print
' button works only when a print provider is assigned.
Imports System.Data.SqlClient
Imports Priradex.Data
Imports Priradex.Data.sqlClient
Imports ClassiInterfaccia

Partial Public Class usrSearchArticolo
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Column descriptor whose defaults are index 0, visible, empty strings, zero width,
    ''' middle-left alignment and no cell. The five-argument constructor sets only name,
    ''' description, index, visibility and width.
    ''' </summary>
    Public Class clsItemColonna
        Public Index As Int32 = 0
        Public Visible As Boolean = True
        Public Nome As String = ""
        Public Desc As String = ""
        Public Width As Integer = 0
        Public Format As String = ""
        Public Align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft
        Public IsBarCode As Boolean = False
        Public Value As Object = Nothing
        Public Cell As DataGridViewCell = Nothing

        Public Sub New()

        End Sub

        Public Sub New(cNome As String, cDesc As String, nIndex As Int32, lVisible As Boolean, nWidth As Integer)
            Me.Nome = cNome
            Me.Desc = cDesc
            Me.Index = nIndex
            Me.Visible = lVisible
            Me.Width = nWidth
        End Sub
    End Class

    Public Class TextBoxExRaiseTab
        Inherits System.Windows.Forms.TextBox

        Private _TabRaisesEvents As Boolean = False

        ''' <summary>
        ''' Tab normally moves focus and never reaches the control as a key. Returning
        ''' TabRaisesEvents here lets Tab arrive as a key event when the property is True, while
        ''' every other key keeps the base TextBox handling.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            If keyData = Keys.Tab Then
                Return _TabRaisesEvents
            Else
                Return MyBase.IsInputKey(keyData)
            End If
        End Function

        Public Property TabRaisesEvents() As Boolean
            Get
                Return _TabRaisesEvents
            End Get
            Set(ByVal value As Boolean)
                _TabRaisesEvents = value
            End Set
        End Property
    End Class

    Public Interface IPrintGridArticoliProvider
        Sub Print(oGrid As DataGridView)
    End Interface

    Public Delegate Sub ListaArticoliSelectedEventHandler(ByVal IdArticolo As Int64)
    Public Delegate Sub IdArticoloSelectedEventHandler(ByVal IdArticolo As Int64)
    Public Delegate Sub EditArticoloSelectedEventHandler(ByVal IdArticolo As Int64)
    Public Delegate Sub IdArtsSelectionChangeEventHandler()
    Public Delegate Sub AbortEventHandler()


    Private Sub dgvRow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvRow.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress also marks the event handled and keeps KeyPress from firing for
            ' this Enter.
            e.SuppressKeyPress = True
            Me.CloseEdit()
            If dgvRow.SelectedRows.Count > 0 Then
                Application.DoEvents()
                ' Only the first selected row is read. SetRowSelectedValues runs before
                ' IdArticoloSelected is raised, so handlers see IdArticolo and those values
                ' already set.
                IdArticolo = dgvRow.SelectedRows(0).Cells("IDARTICOLO").Value
                Me.SetRowSelectedValues()
                RaiseEvent IdArticoloSelected(IdArticolo)
            End If
        End If
    End Sub

    'MENU STAMPA

    Private Sub ToolStripMenuLayoutView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuLayoutView.Click
        ' Any exception is reported to the user. The menu checks and the layout flag are already
        ' switched by the time the reload runs.
        Try
            Me.CloseEdit()
            ToolStripMenuLayoutView.Checked = True
            ToolStripMenuLayoutPrint.Checked = False
            ConfigurazioneDiStampa = False
            ' LoadConfigurazione runs only when CheckCreateChangeConfigurazione returns False.
            ' lFirstLoad is set before LoadArticoli in either case.
            Me.lConfigurazioneChanged = Me.CheckCreateChangeConfigurazione()
            If Not Me.lConfigurazioneChanged Then Me.LoadConfigurazione()
            Me.lFirstLoad = True
            Me.LoadArticoli()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same sequence as the view handler, but checks the print item and sets
    ''' ConfigurazioneDiStampa to True.
    ''' </summary>
    Private Sub ToolStripMenuLayoutPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuLayoutPrint.Click
        Try
            Me.CloseEdit()
            ToolStripMenuLayoutView.Checked = False
            ToolStripMenuLayoutPrint.Checked = True
            ConfigurazioneDiStampa = True
            Me.lConfigurazioneChanged = Me.CheckCreateChangeConfigurazione()
            If Not Me.lConfigurazioneChanged Then Me.LoadConfigurazione()
            Me.lFirstLoad = True
            Me.LoadArticoli()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnPrint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPrint.MouseDown
        ' When no provider is assigned, right click also does nothing, so the context menu is
        ' never shown.
        If oPrintGridArticoliProvider Is Nothing Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            oPrintGridArticoliProvider.Print(dgvRow)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' The button's Location is converted through this control's PointToScreen, which gives
            ' screen coordinates when btnPrint is a direct child of this control.
            Dim oPoint As Drawing.Point = Me.PointToScreen(btnPrint.Location)
            ContextMenuPrint.Show(oPoint)
        End If
    End Sub

End Class

Public Interface IEditVariantiCategoria
    Sub EditVariantiCategoria(ByVal IdCategoria As Int64)
End Interface
