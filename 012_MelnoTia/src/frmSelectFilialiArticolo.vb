''' <summary>
''' Lets the user choose, in a checked list, which branches an article is enabled for. The
''' constructor stores the connection and article, then fills the list at once, so both must be
''' ready when the form is created. Each query row becomes an item that is pre-checked when its id
''' matches one of the article's current branches. The buttons clear, check or invert the ticks, and
''' OK or Exit set the dialog result. FilialiAbilitate turns the checked items into branch objects
''' loaded through the same connection.
''' </summary>
Public Class frmSelectFilialiArticolo

    Dim Connection As Priradex.Data.IConnection
    Dim Articolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        Me.Connection = Connection
        Me.Articolo = Articolo
        ' InitFiliali reads Connection and Articolo, so they must be assigned first.
        InitFiliali()

    End Sub

    Private Sub InitFiliali()
        Me.chkFiliali.Items.Clear()

        ' On any exception the list is emptied, the error is shown and confirming is disabled;
        ' the dialog still opens.
        Try
            Dim Qry As String = "select a.idanagrafica, a.descr from anagrafica a, categoria_anagrafica ca " & _
                                "where a.idanagrafica_superiore = 1 and ca.tipo_anagrafica = 'AZ' " & _
                                    "and a.idcategoria = ca.idcategoria " & _
                                "order by a.descr"

            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(Qry)
            Do Until rs.EOF
                Me.chkFiliali.Items.Add(New ClassiInterfaccia.clsItemComboStandard(rs.Fields("idanagrafica").Value, rs.Fields("descr").Value.ToString))
                ' The article's branches are scanned, and the first match checks the item just
                ' added, which sits at index Count - 1.
                For Each F As ClassiArticolo.ClassiArticoli.clsAnagrafica In Me.Articolo.FilialiArticolo
                    If F.IdAnagrafica = rs.Fields("idanagrafica").Value Then
                        Me.chkFiliali.SetItemChecked(Me.chkFiliali.Items.Count - 1, True)
                        Exit For
                    End If
                Next
                rs.MoveNext()
            Loop
            rs.Close()

        Catch ex As Exception
            Me.chkFiliali.Items.Clear()
            Me.btnOK.Enabled = False
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try

    End Sub
    ''' <summary>
    ''' The collection is rebuilt on every read. Items are taken in list order, which is
    ''' alphabetical by description, and a checked item is kept only if its Id has not been seen
    ''' yet. Each kept item yields a new clsAnagrafica built with the stored connection, and nothing
    ''' checked gives an empty Collection.
    ''' </summary>
    Public ReadOnly Property FilialiAbilitate() As Collection
        Get
            Dim C As New Collection
            Dim IdUtente As New SortedList

            For Each i As ClassiInterfaccia.clsItemComboStandard In Me.chkFiliali.Items
                If Me.chkFiliali.CheckedItems.Contains(i) AndAlso Not IdUtente.ContainsKey(i.Id) Then
                    IdUtente.Add(i.Id, i.Id)
                    Dim AnagCollaboratore As New ClassiArticolo.ClassiArticoli.clsAnagrafica(CLng(i.Id), Me.Connection)
                    C.Add(New ClassiArticolo.ClassiArticoli.clsAnagrafica(CLng(i.Id), Me.Connection))
                End If
            Next
            Return C
        End Get
    End Property

    Private Sub btnNONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNONE.Click
        For i As Integer = 0 To Me.chkFiliali.Items.Count - 1
            Me.chkFiliali.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        For i As Integer = 0 To Me.chkFiliali.Items.Count - 1
            Me.chkFiliali.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnREVERSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnREVERSE.Click
        For i As Integer = 0 To Me.chkFiliali.Items.Count - 1
            ' Each index is visited once, so its current state is read just before it is set. For
            ' example, if A is checked and B unchecked, A ends unchecked and B checked.
            Me.chkFiliali.SetItemChecked(i, Not Me.chkFiliali.CheckedItems.Contains(Me.chkFiliali.Items.Item(i)))
        Next
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort lets the caller tell a cancel apart from OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
