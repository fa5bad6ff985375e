' Lists each row of the iva table, ordered by descr, as a list item that wraps a clsIVA built from
' the row's idiva. Selecting an item stores its clsIVA in oIva and enables OK. OK closes the
' dialog with DialogResult.OK only once something has been selected, and the caller then reads the
' Iva property.
Imports ClassiArticolo.ClassiArticoli
Namespace EvBox
Public Class frmSelectIvaBox
    Inherits ClassiInterfaccia.frmBase

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ' Chiamata richiesta da Progettazione Windows Form.
        Call InitializeComponent()

        ' Aggiungere eventuali inizializzazioni dopo la chiamata a InitializeComponent().
        Me.oConnection = Connection
        Me.oIva = Nothing
        ' The list is filled only here, so rows added to the table later appear only in a newly
        ' created dialog.
        InitListaIVA()
    End Sub

    Private oConnection As Priradex.Data.IConnection
    Private oIva As clsIVA = Nothing


    Private Sub InitListaIVA()
        Dim Sql As String
        Dim rs As Priradex.Data.IRecordSet
        Dim IdIva As Long

        Sql = "select * from iva order by descr"
        rs = CType(oConnection.ExecuteQuery(Sql), Priradex.Data.IRecordSet)
        lstVieIVA.Clear()
        Do Until rs.EOF
            Dim oIvaCorrente As clsIVA

            ' Only the key is read from the row, and a separate clsIVA is created from it on the
            ' same connection.
            IdIva = CType(rs.Fields("idiva").Value, Long)
            oIvaCorrente = New clsIVA(IdIva, oConnection, False)

            Dim Item As New clsListViewIvaItem(oIvaCorrente)

            Item.ImageIndex = 0
            lstVieIVA.Items.Add(Item)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With no selection yet, the click does nothing and the dialog stays open.
        If Not oIva Is Nothing Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Public ReadOnly Property Iva() As clsIVA
        Get
            Return oIva
        End Get
    End Property

    Private Sub lstVieIVA_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstVieIVA.SelectedIndexChanged
        ' When the selection is cleared, Count is zero, so oIva and btnOK keep their previous
        ' values.
        If lstVieIVA.SelectedItems.Count > 0 Then
            oIva = CType(lstVieIVA.SelectedItems(0), clsListViewIvaItem).Iva
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Public Class clsListViewIvaItem
        Inherits ListViewItem

        Sub New(ByVal Iva As clsIVA)
            MyBase.New()
            Me.oIva = Iva
            ' The item shows the Descr of the clsIVA it wraps.
            MyBase.Text = Me.oIva.Descr
        End Sub

        Private oIva As clsIVA

        Public ReadOnly Property Iva() As clsIVA
            Get
                Return oIva
            End Get
        End Property

    End Class
End Class
End Namespace
