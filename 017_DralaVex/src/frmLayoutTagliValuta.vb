' Lets the user lay out pictures of a currency's denominations on a panel by dragging and resizing
' them, and stores each one's position and size in layout_tagli_valuta. The constructor fills the
' currency combo, and choosing a currency builds a clsValuta and calls LoadTagliValuta, which
' rebuilds one PictureBox per denomination. The boxes are placed from stored layout or flowed
' automatically. The mouse handlers on every box share the lDragging and lResizing flags and the
' myPointClicked anchor, and MouseUp ends either mode. OK saves every box and closes only on
' success, while the auto button deletes the stored layout and closes. The grid checkbox and
' trackbar drive both the drawn grid and the snapping of moves and sizes.
Imports System.Drawing

Public Class frmLayoutTagliValuta

    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Set by cmbValuta_SelectedIndexChanged. LoadTagliValuta reads its IdValuta, so it must be set
    ''' before any load.
    ''' </summary>
    Private oValuta As ClassiArticolo.ClassiArticoli.clsValuta = Nothing
    ''' <summary>
    ''' While True, cmbValuta_SelectedIndexChanged ignores the event, so filling the combo does not
    ''' trigger a load.
    ''' </summary>
    Private lAssign As Boolean = False

#Region "Keyboard Dragging"

    ''' <summary>
    ''' lDragging and lResizing are the two modes of a left-button gesture and are never both set by
    ''' the move handler. myPointClicked is the press point in the box's own coordinates, used as
    ''' the drag anchor or the resize reference.
    ''' </summary>
    Private lDragging As Boolean = False
    Private lResizing As Boolean = False
    Private aMoveToPoint As Point
    Private myPointClicked As Point

#End Region

#Region "New"

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        ' collegamento al database
        oConnection = Connection

        'Carico le valute
        LoadValute()
    End Sub

#End Region

#Region "Load Valute"

    Private Sub LoadValute()
        ' Raised before Clear and Add so the combo's index changes during filling do not load
        ' tagli. It is reset after the Try, so it clears even when the query fails.
        lAssign = True
        Try
            ' The DECODE gives EUR the key 0 and every other currency 1, so EUR is listed first
            ' and the rest follow alphabetically by idvaluta.
            Dim cmd As String = "select * from valuta order by decode(idvaluta,'EUR',0,1), idvaluta"
            Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cmd)
            cmbValuta.Items.Clear()
            While Not oRecordSet.EOF
                cmbValuta.Items.Add(New ClassiInterfaccia.clsItemComboStandard(oRecordSet.Fields("idvaluta").Value.ToString, oRecordSet.Fields("descr").Value.ToString))
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        lAssign = False
    End Sub

#End Region

#Region "Load Tagli Valuta"

    ''' <summary>
    ''' Empties the panel before a reload. The panel must hold only PictureBox controls, since both
    ''' loops cast each child to PictureBox.
    ''' </summary>
    Private Sub ResetTagliValuta()
        If pnlLayout.Controls.Count > 0 Then
            For Each obj As PictureBox In pnlLayout.Controls
                RemoveHandler obj.MouseMove, AddressOf CaptureMouseMoveTaglio
                RemoveHandler obj.MouseUp, AddressOf CaptureMouseUpTaglio
                RemoveHandler obj.MouseLeave, AddressOf CaptureMouseLeaveTaglio
            Next
            ' The boxes are copied to an array and the collection is cleared before disposing.
            ' Disposing a child while looping over Controls would change the collection under the
            ' loop.
            Dim aTagli(pnlLayout.Controls.Count - 1) As PictureBox
            pnlLayout.Controls.CopyTo(aTagli, 0)
            pnlLayout.Controls.Clear()
            For Each obj As PictureBox In aTagli
                If obj.Image IsNot Nothing Then obj.Image.Dispose()
                obj.Dispose()
            Next
        End If
    End Sub

    ''' <summary>
    ''' With ForceAutoLayout, stored sizes and positions are ignored and every box is sized by type
    ''' and flowed across the panel. Stored rows are not deleted.
    ''' </summary>
    Private Sub LoadTagliValuta(Optional ByVal ForceAutoLayout As Boolean = False)
        Call ResetTagliValuta()

        Try
            'vado a prendere tutti i tagli della valuta selezionata, con il relativo layout (left e top)
            Dim cmd As String = ""
            cmd = "select"
            cmd &= " iv.idvaluta,"
            cmd &= " iv.valore,"
            cmd &= " iv.tipo,"
            cmd &= " iv.immagine,"
            cmd &= " ltv.left,"
            cmd &= " ltv.top,"
            cmd &= " ltv.width,"
            cmd &= " ltv.height"
            cmd &= " from"
            ' The Oracle (+) marks an outer join. Every image of the currency yields a row even
            ' without a layout row, and then left, top, width and height come back null.
            cmd &= " immagini_valuta iv, layout_tagli_valuta ltv"
            cmd &= " where"
            cmd &= " iv.idvaluta = '" & oValuta.IdValuta.Replace("'", "''") & "'"
            cmd &= " and"
            cmd &= " iv.idvaluta = ltv.idvaluta(+)"
            cmd &= " and"
            cmd &= " iv.valore = ltv.valore(+)"
            cmd &= " order by "
            cmd &= " iv.valore"
            Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cmd)

            Dim oPictureBox As PictureBox
            Dim aPosition As Point = New Point(0, 0)
            Dim aSizeLastTaglio As Size = New Size(0, 0)
            While Not oRecordSet.EOF
                Try
                    oPictureBox = New PictureBox
                    ' The value is kept in Tag with any decimal comma turned into a dot, so
                    ' Savelayoutvaluta can paste it into SQL as a numeric literal. For example,
                    ' 0,5 becomes 0.5.
                    oPictureBox.Tag = oRecordSet.Fields("valore").Value.ToString.Replace(",", ".")
                    oPictureBox.BackColor = Color.Transparent
                    If Not oRecordSet.Fields("immagine").IsNull Then
                        Dim imgT() As Byte = oRecordSet.Fields("immagine").Value
                        ' The stream is left open because Image.FromStream needs its stream for as
                        ' long as the image is used.
                        Dim strM As New System.IO.MemoryStream(imgT)
                        oPictureBox.Image = Image.FromStream(strM)
                    End If
                    oPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                    ' The stored size is used only when both width and height are present.
                    ' Otherwise tipo B gets 200 by 100 and anything else gets 100 by 100.
                    If ForceAutoLayout = False AndAlso Not oRecordSet.Fields("width").IsNull AndAlso Not oRecordSet.Fields("height").IsNull Then
                        oPictureBox.Size = New Size(oRecordSet.Fields("width").Value, oRecordSet.Fields("height").Value)
                    Else
                        If oRecordSet.Fields("tipo").Value.ToString = "B" Then
                            oPictureBox.Size = New Size(200, 100)
                        Else
                            If oRecordSet.Fields("valore").Value = 1 OrElse oRecordSet.Fields("valore").Value = 2 Then
                                oPictureBox.Size = New Size(100, 100)
                            Else
                                oPictureBox.Size = New Size(100, 100)
                            End If
                        End If
                    End If
                    ' A stored position is used only when both left and top are present. Otherwise
                    ' the box flows on from the previous one, whose location is in aPosition and
                    ' size in aSizeLastTaglio.
                    If ForceAutoLayout = False AndAlso Not oRecordSet.Fields("left").IsNull AndAlso Not oRecordSet.Fields("top").IsNull Then
                        aPosition = New Point(oRecordSet.Fields("left").Value, oRecordSet.Fields("top").Value)
                    Else
                        'non è gestita la data in cui variano i tagli dell'Euro
                        If aPosition.X + aSizeLastTaglio.Width + oPictureBox.Size.Width > pnlLayout.Width Then
                            aPosition.X = 0
                            aPosition.Y += aSizeLastTaglio.Height + 2
                        Else
                            aPosition.X += aSizeLastTaglio.Width + 1
                        End If
                    End If
                    AddHandler oPictureBox.MouseMove, AddressOf CaptureMouseMoveTaglio
                    AddHandler oPictureBox.MouseUp, AddressOf CaptureMouseUpTaglio
                    AddHandler oPictureBox.MouseLeave, AddressOf CaptureMouseLeaveTaglio
                    pnlLayout.Controls.Add(oPictureBox)
                    oPictureBox.Location = aPosition
                    oPictureBox.Visible = True
                    ' The applied location becomes the flow origin for the next row, so after a
                    ' stored box the automatic flow continues from where that box sits.
                    aPosition = New Point(oPictureBox.Left, oPictureBox.Top)
                    aSizeLastTaglio = oPictureBox.Size
                Catch ex As Exception

                End Try
                ' MoveNext is outside the inner Try, so a row that fails to build is skipped and
                ' the loop still advances.
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "TagliValuta movement"

    Private Sub CaptureMouseMoveTaglio(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Width in pixels of the right and bottom edge bands that select resizing instead of
        ' moving.
        Dim DIST As Single = 10
        Try
            Dim pct As PictureBox = sender
            Dim IsResizable As Boolean = False
            Dim IsMovable As Boolean = False

            ' The cursor and the allowed mode are worked out only when not dragging. On a 100 by
            ' 100 box, the point (95,95) gives the corner resize, (95,50) width only, (50,95)
            ' height only and (50,50) the hand for moving.
            If Not lDragging Then
                If e.Location.X >= pct.Width - DIST Then
                    If e.Location.Y > pct.Height - DIST Then
                        pct.Cursor = Cursors.SizeNWSE
                        IsResizable = True
                    Else
                        pct.Cursor = Cursors.SizeWE
                        IsResizable = True
                    End If
                Else
                    If e.Location.Y > pct.Height - DIST Then
                        pct.Cursor = Cursors.SizeNS
                        IsResizable = True
                    Else
                        pct.Cursor = Cursors.Hand
                        IsMovable = True
                    End If
                End If
            End If

            ' A gesture starts on the first move with the left button down, not on MouseDown. That
            ' move only records the anchor, and later moves apply the drag or resize.
            If (e.Button = Windows.Forms.MouseButtons.Left) Then
                Try

                    If Not lDragging AndAlso IsMovable And Not lResizing Then
                        lDragging = True
                        myPointClicked = New Point(e.X, e.Y)
                        pct.BringToFront()

                    ElseIf lDragging Then

                        ' The round trip through the form's screen and client coordinates leaves
                        ' the point at e.X, e.Y, relative to the box.
                        aMoveToPoint = Me.PointToScreen(New Point(e.X, e.Y))
                        aMoveToPoint = Me.PointToClient(New Point(aMoveToPoint.X, aMoveToPoint.Y))


                        ' The piece moves by the mouse point minus the point first clicked.
                        aMoveToPoint.Offset(myPointClicked.X * -1, myPointClicked.Y * -1)
                        ' The new location is the box location plus the mouse shift from the
                        ' pressed point. For a box at (50,40) pressed at (10,10), a mouse at
                        ' (15,12) gives (55,42). The result is then kept from going negative.
                        aMoveToPoint.Offset(pct.Location.X * 1, pct.Location.Y * 1)
                        If aMoveToPoint.X < 0 Then aMoveToPoint.X = 0
                        If aMoveToPoint.Y < 0 Then aMoveToPoint.Y = 0
                        If chkGrid.Checked Then
                            ' Each coordinate snaps to the nearest multiple of the grid step, and
                            ' ties go to the lower multiple. With a step of 20, X 55 gives 2.75,
                            ' which is nearer 3, so X becomes 60. X 50 gives 2.5, which is a tie,
                            ' so X becomes 40.
                            If Math.Abs((aMoveToPoint.X / TrackBarGrid.Value) - Math.Ceiling(aMoveToPoint.X / TrackBarGrid.Value)) < Math.Abs((aMoveToPoint.X / TrackBarGrid.Value) - Math.Floor(aMoveToPoint.X / TrackBarGrid.Value)) Then
                                aMoveToPoint.X = Math.Ceiling(aMoveToPoint.X / TrackBarGrid.Value) * TrackBarGrid.Value
                            Else
                                aMoveToPoint.X = Math.Floor(aMoveToPoint.X / TrackBarGrid.Value) * TrackBarGrid.Value
                            End If
                            If Math.Abs((aMoveToPoint.Y / TrackBarGrid.Value) - Math.Ceiling(aMoveToPoint.Y / TrackBarGrid.Value)) < Math.Abs((aMoveToPoint.Y / TrackBarGrid.Value) - (Math.Floor(aMoveToPoint.Y / TrackBarGrid.Value))) Then
                                aMoveToPoint.Y = Math.Ceiling(aMoveToPoint.Y / TrackBarGrid.Value) * TrackBarGrid.Value
                            Else
                                aMoveToPoint.Y = Math.Floor(aMoveToPoint.Y / TrackBarGrid.Value) * TrackBarGrid.Value
                            End If
                        End If
                        pct.Location = aMoveToPoint
                    ElseIf (Not lResizing) And IsResizable And Not lDragging Then
                        lResizing = True
                        myPointClicked = New Point(e.X, e.Y)
                        pct.BringToFront()

                    ElseIf lResizing Then
                        ' The box keeps its top-left corner while resizing, so the mouse shift
                        ' from the reference point is the change in width and height.
                        Dim DeltaWidth As Single = e.X - myPointClicked.X
                        Dim DeltaHeight As Single = e.Y - myPointClicked.Y
                        Dim NW As Single = 0
                        Dim NH As Single = 0
                        If chkGrid.Checked Then
                            NW = pct.Width + DeltaWidth
                            NH = pct.Height + DeltaHeight
                            If Not DeltaWidth = 0 Then
                                ' The width snaps to the nearest multiple of the step with ties
                                ' going up. The height below ties going down.
                                If Math.Abs(NW - (Math.Floor(NW / TrackBarGrid.Value) * TrackBarGrid.Value)) < Math.Abs(NW - (Math.Ceiling(NW / TrackBarGrid.Value) * TrackBarGrid.Value)) Then
                                    NW = Math.Floor(NW / TrackBarGrid.Value) * TrackBarGrid.Value
                                Else
                                    NW = Math.Ceiling(NW / TrackBarGrid.Value) * TrackBarGrid.Value
                                End If
                            End If
                            If Not DeltaHeight = 0 Then
                                If Math.Abs(NH - (Math.Ceiling(NH / TrackBarGrid.Value) * TrackBarGrid.Value)) < Math.Abs(NH - (Math.Floor(NH / TrackBarGrid.Value) * TrackBarGrid.Value)) Then
                                    NH = Math.Ceiling(NH / TrackBarGrid.Value) * TrackBarGrid.Value
                                Else
                                    NH = Math.Floor(NH / TrackBarGrid.Value) * TrackBarGrid.Value
                                End If
                            End If
                            ' The reference moves only on an axis whose size changed, so small
                            ' shifts add up until the size reaches the next multiple. With a step
                            ' of 20 and a width of 100, an 8 pixel shift gives 108, which rounds
                            ' back to 100 and keeps the reference. A later shift of 12 from that
                            ' reference gives 112, which snaps to 120 and resets the reference.
                            If Not pct.Width = NW Then myPointClicked = New Point(e.X, myPointClicked.Y)
                            If Not pct.Height = NH Then myPointClicked = New Point(myPointClicked.X, e.Y)
                            pct.Width = NW
                            pct.Height = NH
                        Else
                            NW = pct.Width + DeltaWidth
                            NH = pct.Height + DeltaHeight
                            ' Without the grid, the reference follows the mouse on every move, so
                            ' each delta is only the shift since the last event.
                            myPointClicked = New Point(e.X, e.Y)
                            pct.Width = NW
                            pct.Height = NH
                        End If
                        ' The cursor is refreshed to show which axes changed during this move. A
                        ' move with no change keeps the current cursor.
                        If Not DeltaWidth = 0 Then
                            If Not DeltaHeight = 0 Then
                                pct.Cursor = Cursors.SizeNWSE
                            Else
                                pct.Cursor = Cursors.SizeWE
                            End If
                        ElseIf Not DeltaHeight = 0 Then
                            pct.Cursor = Cursors.SizeNS
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Releasing the button ends whichever mode is active, so the next left-button move starts a
    ''' new gesture.
    ''' </summary>
    Private Sub CaptureMouseUpTaglio(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        lDragging = False
        lResizing = False
    End Sub

    Private Sub CaptureMouseLeaveTaglio(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "cmbValuta_SelectedIndexChanged"

    Private Sub cmbValuta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValuta.SelectedIndexChanged
        ' oValuta is cleared first, so a failed lookup leaves no currency set. An empty or blank
        ' id loads nothing and leaves the panel as it was.
        If Not lAssign Then
            oValuta = Nothing
            Try
                Dim idvaluta As String = ""
                If Not cmbValuta.SelectedItem Is Nothing Then
                    idvaluta = CType(cmbValuta.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id.ToString
                End If
                If idvaluta.Trim <> "" Then
                    oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(idvaluta, Me.oConnection)
                    Call LoadTagliValuta()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

#Region "Buttons (Click and Enable)"

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Setting DialogResult closes the modal dialog without saving anything.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The dialog closes with OK only when every box was saved. On failure it stays open after
        ' the error message.
        If Savelayoutvaluta() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Writes one layout row per box on the panel: it looks up the row for the currency and value,
    ''' then inserts it if absent or updates it if present. Each statement is committed on its own,
    ''' so an error part way leaves earlier boxes saved and returns False after showing the message.
    ''' With no currency selected, reading Id fails and takes the same error path.
    ''' </summary>
    Private Function Savelayoutvaluta() As Boolean
        Dim lRet As Boolean = True
        Try
            Dim Cmd As String = ""
            Dim Valore As String = ""
            Dim trovato As Boolean = False
            Dim valuta As String = CType(cmbValuta.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id.ToString

            For Each Tagli As PictureBox In pnlLayout.Controls

                Valore = Tagli.Tag.ToString
                Cmd = "select * from layout_tagli_valuta where"
                Cmd &= " idvaluta = '" & valuta.Replace("'", "''") & "'"
                Cmd &= " and"
                ' Valore comes from the box Tag, already in dot-decimal form, and is written
                ' unquoted as a number.
                Cmd &= " valore = " & Valore
                Dim RsTmp As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(Cmd)
                ' trovato is True when the query returned no rows, meaning no layout is stored yet
                ' for this value and an insert is needed.
                trovato = RsTmp.EOF
                RsTmp.Close()

                If trovato Then
                    Cmd = "insert into layout_tagli_valuta (idvaluta, valore, left, top, width, height)"
                    Cmd &= " values ("
                    Cmd &= " '" & valuta.Replace("'", "''") & "',"
                    Cmd &= " " & Valore & ","
                    Cmd &= " " & Tagli.Left.ToString.Replace(",", ".") & ","
                    Cmd &= " " & Tagli.Top.ToString.Replace(",", ".") & ","
                    Cmd &= " " & Tagli.Width.ToString.Replace(",", ".") & ","
                    Cmd &= " " & Tagli.Height.ToString.Replace(",", ".")
                    Cmd &= " )"
                    oConnection.ExecuteNonQuery(Cmd, False)
                    oConnection.ExecuteNonQuery("COMMIT", False)
                Else
                    Cmd = "update layout_tagli_valuta "
                    Cmd &= " set "
                    Cmd &= " left = " & Tagli.Left.ToString.Replace(",", ".") & ","
                    Cmd &= " top = " & Tagli.Top.ToString.Replace(",", ".") & ","
                    Cmd &= " width = " & Tagli.Width.ToString.Replace(",", ".") & ","
                    Cmd &= " height = " & Tagli.Height.ToString.Replace(",", ".")
                    Cmd &= " where "
                    Cmd &= " idvaluta = '" & valuta.Replace("'", "''") & "'"
                    Cmd &= " and "
                    Cmd &= " valore = " & Valore
                    oConnection.ExecuteNonQuery(Cmd, False)
                    oConnection.ExecuteNonQuery("COMMIT", False)

                End If
            Next

        Catch ex As Exception
            lRet = False
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Return lRet
    End Function

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            If cmbValuta.SelectedItem IsNot Nothing Then
                ' Reflows the boxes without touching the stored rows. The new layout replaces them
                ' only if OK is then pressed.
                LoadTagliValuta(True)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Griglia"

    Private Sub pnlLayout_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlLayout.Paint
        If chkGrid.Checked Then
            ' The grid is drawn only while chkGrid is checked, with a spacing equal to the
            ' trackbar value. That same value is used as the snapping step in
            ' CaptureMouseMoveTaglio.
            System.Windows.Forms.ControlPaint.DrawGrid(e.Graphics, New System.Drawing.Rectangle(0, 0, pnlLayout.ClientRectangle.Width, pnlLayout.ClientRectangle.Height), New System.Drawing.Size(TrackBarGrid.Value, TrackBarGrid.Value), pnlLayout.BackColor)
        End If
    End Sub

    Private Sub chkGrid_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGrid.CheckedChanged
        ' Repaints the panel so the grid appears or disappears. Snapping reads the checkbox
        ' directly and needs no update.
        pnlLayout.Invalidate()
    End Sub

    Private Sub TrackBarGrid_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBarGrid.Scroll
        ' Repaints with the new spacing. Moves and resizes pick up the new step on their next
        ' event.
        pnlLayout.Invalidate()
    End Sub

#End Region

    ''' <summary>
    ''' Deletes every stored layout row of the selected currency and closes with OK. The next load
    ''' then finds null layout columns through the outer join and flows the boxes automatically.
    ''' Errors leave the dialog open without a message.
    ''' </summary>
    Private Sub btnAuto_Click(sender As System.Object, e As System.EventArgs) Handles btnAuto.Click
        If cmbValuta.SelectedItem IsNot Nothing Then
            Try

                Dim valuta As String = CType(cmbValuta.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id.ToString

                Dim Cmd As String = "delete from layout_tagli_valuta where idvaluta = '" & valuta.Replace("'", "''") & "'"

                oConnection.ExecuteNonQuery(Cmd, False)
                oConnection.ExecuteNonQuery("commit", False)

                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
