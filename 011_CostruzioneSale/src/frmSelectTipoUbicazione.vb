' A dialog that lists the location types stored in the tipo_ubicazione table and lets the user
' pick one. The constructor stores the connection and calls LoadTipiUbicazione, which fills the
' list view with one item per row, each item carrying its clsTipoUbicazione. Selecting an item
' sets TipoUbicazioneCorrente, which also enables the OK button. OK closes with DialogResult.OK
' only when a type is selected, and the caller then reads TipoUbicazione. Exit closes with
' DialogResult.Abort.
Imports System.ComponentModel
Imports Priradex.Data
Imports ClassiGestionePosti
Imports ClassiArticolo
Imports ClassiInterfaccia


Public Class frmSelectTipoUbicazione
    Inherits frmBase

#Region "Attributi"

    Dim oConnection As IConnection
    Dim oTipoUbicazione As clsTipoUbicazione = Nothing

#End Region

#Region "Code"

    ''' <summary>
    ''' List view item that keeps the clsTipoUbicazione it displays, so the selection handler gets
    ''' the object back by casting the selected item; the shown text is the type's description.
    ''' </summary>
    Private Class ListViewItemTipoUbicazione
        Inherits ListViewItem

#Region "Attributi"

        Private oTipoUbicazione As clsTipoUbicazione

#End Region

#Region "Code"
        Public Sub New(ByVal TipoUbicazione As clsTipoUbicazione)

            Me.ForeColor = Color.WhiteSmoke
            Me.BackColor = Color.Black
            Me.oTipoUbicazione = TipoUbicazione
            Me.Text = TipoUbicazione.Descr

        End Sub

        Public Property TipoUbicazione() As clsTipoUbicazione
            Get
                Return Me.oTipoUbicazione
            End Get
            Set(ByVal Value As clsTipoUbicazione)
                Me.oTipoUbicazione = Value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region "Init"

    Public Sub New(ByVal Connection As IConnection)

        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        Me.InitializeComponent()

        ' The connection must be set before loading, because LoadTipiUbicazione runs its query
        ' through this property.
        Me.Connection = Connection
        Me.LoadTipiUbicazione()

    End Sub

    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal Value As IConnection)
            Me.oConnection = Value

        End Set
    End Property

#End Region

#Region "Property"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Abort tells the caller no choice was confirmed; TipoUbicazione may still return an
        ' earlier selection.
        Me.DialogResult = DialogResult.Abort
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' With nothing selected the click does nothing and the dialog stays open.
        If Not Me.TipoUbicazioneCorrente Is Nothing Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

    Public ReadOnly Property TipoUbicazione() As clsTipoUbicazione
        Get
            Return Me.TipoUbicazioneCorrente
        End Get
    End Property

    Private Property TipoUbicazioneCorrente() As clsTipoUbicazione
        Get
            Return Me.oTipoUbicazione
        End Get
        Set(ByVal Value As clsTipoUbicazione)
            Me.oTipoUbicazione = Value
            ' OK is enabled exactly when a type is held, so assigning Nothing disables it.
            Me.btnOK.Enabled = Not Me.oTipoUbicazione Is Nothing
        End Set
    End Property

#End Region

#Region "Methods-Function"
    Private Sub LoadTipiUbicazione()

        Dim ListViewItemTipoUbicazioneCorrente As ListViewItemTipoUbicazione
        Dim TmpImage As Image

        Try
            Dim sSQL As String
            Dim oRec As IRecordSet

            Me.TipoUbicazioneCorrente = Nothing

            'Pulisco la listview e carico i livelli figli presenti
            Me.ListViewTipiUbicazione.SelectedItems.Clear()
            Me.ListViewTipiUbicazione.Items.Clear()

            ' Saves the default image, empties the list of icons from any earlier load, then
            ' re-adds the image under IMG_0 so items without their own image can still use it.
            TmpImage = Me.ImageListTipoUbicazione.Images.Item("IMG_0")
            Me.ImageListTipoUbicazione.Images.Clear()
            Me.ImageListTipoUbicazione.Images.Add("IMG_0", TmpImage)

            Me.TipoUbicazioneCorrente = Nothing

            ' Rows with an id of 0 or less are left out, and the order by descr gives the list
            ' order.
            sSQL = "select * from tipo_ubicazione where idtipo_ubicazione > 0 order by descr"
            oRec = Me.Connection.ExecuteQuery(sSQL)

            While oRec.EOF = False

                ' Only the id is read from the row; clsTipoUbicazione is built from that id and
                ' the connection.
                ListViewItemTipoUbicazioneCorrente = New ListViewItemTipoUbicazione(New clsTipoUbicazione(CType(oRec.Fields("idtipo_ubicazione").Value, Long), Me.Connection))
                ' Types with no external image use IMG_0; otherwise the image is keyed as IMG_
                ' plus the id, so id 7 gives IMG_7.
                If ListViewItemTipoUbicazioneCorrente.TipoUbicazione.ImmagineEsterna Is Nothing Then
                    ListViewItemTipoUbicazioneCorrente.ImageKey = "IMG_0"
                Else
                    'Cerco eventale icona già associata
                    If Me.ImageListTipoUbicazione.Images.IndexOfKey("IMG_" + ListViewItemTipoUbicazioneCorrente.TipoUbicazione.IdTipoUbicazione.ToString()) = -1 Then
                        'Non presente
                        Me.ImageListTipoUbicazione.Images.Add("IMG_" + ListViewItemTipoUbicazioneCorrente.TipoUbicazione.IdTipoUbicazione.ToString(), ListViewItemTipoUbicazioneCorrente.TipoUbicazione.ImmagineEsterna)
                        ListViewItemTipoUbicazioneCorrente.ImageKey = "IMG_" + ListViewItemTipoUbicazioneCorrente.TipoUbicazione.IdTipoUbicazione.ToString()
                    End If
                End If
                Me.ListViewTipiUbicazione.Items.Add(ListViewItemTipoUbicazioneCorrente)

                oRec.MoveNext()
            End While

            oRec.Close()

            Me.ListViewTipiUbicazione.SelectedItems.Clear()

        Catch ex As Exception
            ' Any error while loading is shown in a message box, and the dialog stays open with
            ' the items added before the error.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            Exit Try
        End Try

    End Sub

#End Region

    Private Sub ListViewTipiUbicazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewTipiUbicazione.SelectedIndexChanged

        If Me.ListViewTipiUbicazione.SelectedItems.Count > 0 Then
            ' When the selection is cleared the count is 0, so the current type and the OK button
            ' keep their state.
            Me.TipoUbicazioneCorrente = CType(Me.ListViewTipiUbicazione.SelectedItems(0), ListViewItemTipoUbicazione).TipoUbicazione
        End If

    End Sub
End Class
