''' <summary>
''' Shows, in a list view, every movement row of the given article read from the movimenti table in
''' idmov order. The constructor stores the connection and article and then fills the list at once.
''' Each row becomes one item with its date, type, quantity and the Sigla of a clsScalaUDM built
''' from that row. A load error is shown in a message box instead of being thrown. The exit button
''' closes the form with DialogResult OK.
''' </summary>
Public Class frmGiacenze
    Inherits ClassiInterfaccia.frmBase

#Region "Var"

    Private oConnection As Priradex.Data.IConnection = Nothing
    Private oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing


#End Region

#Region "Sub New"

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo)
        InitializeComponent()
        oConnection = Connection
        oArticolo = Articolo
        ' InitGiacenze reads oArticolo and oConnection, so both assignments must come before this
        ' call.
        InitGiacenze()
    End Sub
#End Region


#Region "Init"
    Private Sub InitGiacenze()

        Try

            Dim sSQL As String = "select * from movimenti where idarticolo = " & oArticolo.IdArticolo.ToString() & " order by idmov"

            Dim rSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

            Dim olstItem As System.Windows.Forms.ListViewItem = Nothing
            Dim olstSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
            Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing

            ' Each row becomes one ListViewItem whose subitems go in this order: date, type,
            ' quantity, unit sigla.
            While Not rSet.EOF

                olstItem = New System.Windows.Forms.ListViewItem(rSet.Fields("idmov").Value.ToString())

                olstSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem()
                olstSubItem.Text = Format(rSet.Fields("data_ins").Value, "dd-MM-yyyy HH.mm.ss")
                olstItem.SubItems.Add(olstSubItem)

                olstSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem()
                ' A tipo other than E or U leaves the text empty, but the subitem is still added
                ' so the later columns keep their position.
                If rSet.Fields("tipo").Value.ToString() = "E" Then
                    olstSubItem.Text = "ENTRATA"
                ElseIf rSet.Fields("tipo").Value.ToString() = "U" Then
                    olstSubItem.Text = "USCITA"
                End If
                olstItem.SubItems.Add(olstSubItem)


                olstSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem()
                If oArticolo.Decimali = 0 Then
                    olstSubItem.Text = Format(rSet.Fields("qta").Value, "#,##0")
                Else
                    ' For example, Decimali 3 gives "0".PadLeft(3, "0"c) = "000", so the pattern
                    ' is "#,##0.000" and 1234.5 shows as 1.234,500 or 1,234.500 depending on
                    ' culture.
                    olstSubItem.Text = Format(rSet.Fields("qta").Value, "#,##0." & "0".PadLeft(CInt(oArticolo.Decimali), "0"c))
                End If
                olstItem.SubItems.Add(olstSubItem)

                ' A new clsScalaUDM is built per row from idudm and scala_udm, each turned into a
                ' string and then into a Long.
                oScalaUDM = New ClassiArticolo.ClassiArticoli.clsScalaUDM(CLng(rSet.Fields("idudm").Value.ToString()), CLng(rSet.Fields("scala_udm").Value.ToString()), oConnection)

                olstSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem()
                olstSubItem.Text = oScalaUDM.Sigla
                olstItem.SubItems.Add(olstSubItem)

                Me.lstViewGiacenze.Items.Add(olstItem)

                rSet.MoveNext()
            End While

            rSet.Close()

        Catch ex As Exception
            ' An exception ends the loop, and any rows already added stay in the list.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

    End Sub
#End Region

#Region "btnEvent"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' DialogResult is set before Close so the caller sees OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
        Me.Dispose()
    End Sub

#End Region

End Class
