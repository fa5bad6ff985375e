' Shows the owner's favourite articles as a scrollable column of picture buttons and returns the
' one the user picks. The form is built for either a frmBoxBar or a usrTastieraORDINE.
' PreferitiInternal reads and writes that owner's favourites list, and each owner-specific call
' checks the two fields in the same order. InitArticoliPreferiti adds buttons only for list
' entries not yet shown, so it can run again while the owner's oThreadLoadPreferiti is still
' filling the list. Picking a button or creating a new article sets ArticoloSelezionato and closes
' the dialog with OK, while the sort buttons only reorder the buttons already shown.
Imports System.IO
Imports ClassiArticolo.ClassiArticoli
Imports System.Drawing.Imaging
Imports ClassiInterfaccia.clsScroller

Namespace EvBox
Public Class frmPreferitiBox

    ''' <summary>
    ''' Sizes the form 50 pixels shorter than the bar and shows the favourites already loaded;
    ''' Connection is used only to open the new-article editor.
    ''' </summary>
    Public Sub New(oFrmBoxBar As EvBox.frmBoxBar, Connection As Priradex.Data.IConnection)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oFrmBoxBar = oFrmBoxBar

        Me.Height = Me.oFrmBoxBar.Height - 50

        Me.Connection = Connection

        Call Me.InitArticoliPreferiti()

    End Sub
    ''' <summary>
    ''' Same as the bar constructor but bound to an order keypad, so only oUsrTastieraOrdine is set
    ''' and the bar field stays Nothing.
    ''' </summary>
    Public Sub New(oUsrTastieraOrdine As usrTastieraORDINE, Connection As Priradex.Data.IConnection)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oUsrTastieraOrdine = oUsrTastieraOrdine

        Me.Height = Me.oUsrTastieraOrdine.Height - 50

        Me.Connection = Connection

        Call Me.InitArticoliPreferiti()

    End Sub

#Region "Declare"

    ''' <summary>
    ''' Passes reads and writes straight through to the owner's Preferiti, so the form keeps no list
    ''' of its own; with no owner the getter returns Nothing and the setter does nothing.
    ''' </summary>
    Private Property PreferitiInternal() As SortedList
        Get
            If Me.oFrmBoxBar IsNot Nothing Then
                Return Me.oFrmBoxBar.Preferiti
            ElseIf Me.oUsrTastieraOrdine IsNot Nothing Then
                Return Me.oUsrTastieraOrdine.Preferiti
            Else
                Return Nothing
            End If
        End Get
        Set(value As SortedList)
            If Me.oFrmBoxBar IsNot Nothing Then
                Me.oFrmBoxBar.Preferiti = value
            ElseIf Me.oUsrTastieraOrdine IsNot Nothing Then
                Me.oUsrTastieraOrdine.Preferiti = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the chosen article when the dialog closes with OK; it stays Nothing when the dialog
    ''' closes through btnExit.
    ''' </summary>
    Public ArticoloSelezionato As clsArticolo = Nothing
    Private Connection As Priradex.Data.IConnection = Nothing


    Private oFrmBoxBar As EvBox.frmBoxBar = Nothing
    Private oUsrTastieraOrdine As usrTastieraORDINE = Nothing

#End Region

#Region "Function"


    ''' <summary>
    ''' Position in the owner's list of the next favourite to become a button.
    ''' </summary>
    Private IndexLoad As Integer = 0
    Private Sub InitArticoliPreferiti()
        Try

            ' Starting from the current button count makes a repeated call skip favourites that
            ' already have a button.
            Me.IndexLoad = Me.pnlScrollArticolipreferiti.Controls.Count

            ' For example, with 3 buttons shown and 5 favourites, indexes 3 and 4 are added, and
            ' the loop ends when the count reaches 5. Each pass must add exactly one control, or
            ' the loop would not end.
            Do While Me.pnlScrollArticolipreferiti.Controls.Count < Me.PreferitiInternal.Count

                Dim oArticolo As clsArticolo = Me.PreferitiInternal.GetByIndex(Me.IndexLoad)
                IndexLoad += 1
                Call AddArticolo(oArticolo)

            Loop


            ' Refresh stays usable only while the owner's loading thread is still running, because
            ' only then can new favourites appear.
            If Me.oFrmBoxBar IsNot Nothing Then
                Me.btnRefresh.Enabled = Me.oFrmBoxBar.oThreadLoadPreferiti.IsAlive
            ElseIf Me.oUsrTastieraOrdine IsNot Nothing Then
                Me.btnRefresh.Enabled = Me.oUsrTastieraOrdine.oThreadLoadPreferiti.IsAlive
            End If


        Catch ex As Exception

        End Try
    End Sub
    Public Delegate Sub DelegateAddArticolo(oArticolo As clsArticolo)
    ''' <summary>
    ''' May be called from another thread, so it re-invokes itself on the UI thread before creating
    ''' any control.
    ''' </summary>
    Private Sub AddArticolo(value As clsArticolo)
        If Me.InvokeRequired Then
            Dim d As New DelegateAddArticolo(AddressOf AddArticolo)
            Dim aStr() As Object = {value}
            Me.Invoke(d, aStr)
            Exit Sub
        End If
        ' Width is the outer panel's width minus its horizontal padding taken twice, and the
        ' height is fixed at 65.
        Dim btn As New clsButtonArticoloPreferito(value, New System.Drawing.Size(Me.pnlMainArticoliPreferiti.Width - Me.pnlMainArticoliPreferiti.Padding.Horizontal * 2, 65))
        AddHandler btn.Click, AddressOf CaptureArticoloPreferitoPressed
        Me.pnlScrollArticolipreferiti.Controls.Add(btn)
        btn.Visible = True 'necessario
        btn.SendToBack()

    End Sub

    Private Sub CaptureArticoloPreferitoPressed(sender As Object, e As EventArgs)
        Try

            ' DirectCast throws on any other sender type rather than returning Nothing; the empty
            ' Catch swallows that.
            Dim btn As clsButtonArticoloPreferito = DirectCast(sender, clsButtonArticoloPreferito)
            If btn IsNot Nothing AndAlso btn.Articolo IsNot Nothing Then

                Me.ArticoloSelezionato = btn.Articolo

                ' Setting DialogResult on the modal form closes it, and ShowDialog returns OK to
                ' the caller.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If


        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ' Abort closes the dialog without touching ArticoloSelezionato.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

#End Region

#Region "ArticoliPreferiti"

    Private Sub btnNewArticoloPreferiti_Click(sender As System.Object, e As System.EventArgs) Handles btnNewArticoloPreferiti.Click

        Dim oFrmArticolo As New MelnoTia.frmEditArticolo(0, Me.Connection)
        Dim Articolo As clsArticolo = Nothing


        oFrmArticolo.OpenViewkeyboard = True
        oFrmArticolo.InitUDMStandard()


        ' An article counts only if the editor returned OK and gave it an ID above zero; it is
        ' then added to the owner's favourites and returned as the selection.
        If oFrmArticolo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Articolo = oFrmArticolo.Articolo

            If Articolo IsNot Nothing AndAlso Articolo.IdArticolo > 0 Then 'Articolo.IdArticolo = 0 se nuovo, ma con dialog.ok se non time-out
                If Me.oFrmBoxBar IsNot Nothing Then
                    Call Me.oFrmBoxBar.AddNewArticoloPreferito(Articolo.IdArticolo)
                ElseIf Me.oUsrTastieraOrdine IsNot Nothing Then
                    Call Me.oUsrTastieraOrdine.AddNewArticoloPreferito(Articolo.IdArticolo)
                End If


                Me.ArticoloSelezionato = Articolo
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here on
        ' every path.
        oFrmArticolo.Dispose()


    End Sub

    ''' <summary>
    ''' Button that carries its article, shows the description in bold and a 48x48 picture on the
    ''' left.
    ''' </summary>
    Private Class clsButtonArticoloPreferito
        Inherits ClassiInterfaccia.clsBoxButton

        Public Articolo As clsArticolo

        Public Sub New(Articolo As clsArticolo, oSize As Size)

            MyBase.New()

            Me.BorderStyle = DefBorderStyle.RoundRect

            Me.Articolo = Articolo

            Me.Text = Articolo.Descr
            Me.Size = oSize
            Me.ImageAlign = ContentAlignment.MiddleLeft
            Me.TextAlign = ContentAlignment.MiddleCenter

            Me.Font = New Font(Me.Font, FontStyle.Bold)

            If Me.Articolo.Image IsNot Nothing Then

                ' Scales the article image to 48x48 with bicubic filtering, then reloads it from a
                ' BMP stream so the button's image no longer depends on the two bitmaps disposed
                ' below.
                Dim bmpRead As New Bitmap(Me.Articolo.Image)
                Dim bmp As New Bitmap(48, 48)
                Dim g As Graphics = Graphics.FromImage(bmp)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(bmpRead, New Rectangle(0, 0, 48, 48), New Rectangle(0, 0, bmpRead.Width, bmpRead.Height), GraphicsUnit.Pixel)
                g.Dispose()

                Dim ms As New MemoryStream()
                bmp.Save(ms, ImageFormat.Bmp)


                bmpRead.Dispose()
                bmp.Dispose()

                ' Image.FromStream needs its stream for as long as the image is used, so ms is not
                ' disposed here.
                Me.Image = Image.FromStream(ms)
            Else
                ' Articles without an image get the standard favourites icon.
                Me.Image = Global.My.Resources.chemistry_fav_48

            End If

        End Sub
    End Class

#End Region

#Region "Sort"


    ''' <summary>
    ''' Direction of the last sort, 1 or 2, shared by both sort buttons and read by
    ''' AssignSortedItems.
    ''' </summary>
    Private nLastTypeSort As Integer = 1


    Public Class clsButtonArticoloSort
        Inherits ClassiInterfaccia.clsBoxButton

        Public nSortType As Integer = 1

        Public Property SortType() As Integer
            Get
                Return nSortType
            End Get
            Set(value As Integer)
                ' Invalidate makes the button repaint at once with the arrow for the new
                ' direction.
                nSortType = value
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)

            ' Type 1 draws a down arrow and any other value an up arrow, in the top-left corner.
            If Me.SortType = 1 Then
                pevent.Graphics.DrawIcon(My.Resources.allwhiteminifrecciadown, 5, 5)
            Else
                pevent.Graphics.DrawIcon(My.Resources.allwhiteminifrecciaup, 5, 5)
            End If
        End Sub

    End Class

    Private Sub btnArtTOP_Click(sender As System.Object, e As System.EventArgs) Handles btnArtTOP.Click

        ' Scrolls to the top by putting the inner panel back at the origin of its parent.
        If Me.pnlScrollArticolipreferiti.Controls.Count > 1 Then
            Me.pnlScrollArticolipreferiti.Location = New Point(0, 0)
            Me.pnlMainArticoliPreferiti.PerformLayout()
        End If

    End Sub
    Private Sub btnArtBOT_Click(sender As System.Object, e As System.EventArgs) Handles btnArtBOT.Click
        If Me.pnlScrollArticolipreferiti.Controls.Count > 1 Then
            ' Aligns the inner panel's bottom with its parent's: a 1000-pixel panel in a 400-pixel
            ' parent moves to y = -600.
            Me.pnlScrollArticolipreferiti.Location = New Point(0, Me.pnlScrollArticolipreferiti.Parent.Height - Me.pnlScrollArticolipreferiti.Height)
        End If
    End Sub

    Private Sub btnArtOrdName_Click(sender As System.Object, e As System.EventArgs) Handles btnArtOrdName.Click

        Dim oSort As New SortedList

        ' Each click flips the direction between 1 and 2 and records it for AssignSortedItems.
        If Me.btnArtOrdName.SortType = 1 Then
            Me.btnArtOrdName.SortType = 2
        Else
            Me.btnArtOrdName.SortType = 1
        End If
        Me.nLastTypeSort = Me.btnArtOrdName.SortType
        For Each btnArt As clsButtonArticoloPreferito In Me.pnlScrollArticolipreferiti.Controls
            ' The key pairs the description with the padded ID, so buttons sharing a description
            ' are all kept and still sorted by name.
            If oSort.ContainsKey(btnArt.Articolo.Descr & vbTab & btnArt.Articolo.IdArticolo.ToString("000000000000")) = False Then
                oSort.Add(btnArt.Articolo.Descr & vbTab & btnArt.Articolo.IdArticolo.ToString("000000000000"), btnArt)
            End If
        Next
        Call AssignSortedItems(oSort)

    End Sub

    Private Sub btnArtOrdDate_Click(sender As System.Object, e As System.EventArgs) Handles btnArtOrdDate.Click

        Dim oSort As New SortedList

        'ordine per data

        If Me.btnArtOrdDate.SortType = 1 Then
            Me.btnArtOrdDate.SortType = 2
        Else
            Me.btnArtOrdDate.SortType = 1
        End If
        Me.nLastTypeSort = Me.btnArtOrdDate.SortType

        For Each btnArt As clsButtonArticoloPreferito In Me.pnlScrollArticolipreferiti.Controls
            ' Orders by ID alone. Padding to 12 digits makes string order match numeric order, so
            ' 9 sorts before 10 as "000000000009" before "000000000010".
            If oSort.ContainsKey(btnArt.Articolo.IdArticolo.ToString("000000000000")) = False Then
                oSort.Add(btnArt.Articolo.IdArticolo.ToString("000000000000"), btnArt)
            End If
        Next

        Call AssignSortedItems(oSort)

    End Sub

    ''' <summary>
    ''' Re-adds the buttons in key order; afterwards the panel holds only the buttons that are in
    ''' oSort.
    ''' </summary>
    Private Sub AssignSortedItems(oSort As SortedList)

        ' Clear only detaches the buttons. They keep their Click handler, stay alive in oSort and are re-added below.
        Me.pnlScrollArticolipreferiti.Controls.Clear()
        For Each fn As DictionaryEntry In oSort
            Dim btn As clsButtonArticoloPreferito = DirectCast(fn.Value, clsButtonArticoloPreferito)

            Me.pnlScrollArticolipreferiti.Controls.Add(btn)
            btn.Visible = True

            ' In direction 2 each button is brought to the front as it is added, so the z-order
            ' ends up the reverse of direction 1.
            If Me.nLastTypeSort = 2 Then
                btn.BringToFront()
            End If
        Next

        ' Returns the scroll position to the top after reordering, as btnArtTOP does.
        Me.pnlScrollArticolipreferiti.Location = New Point(0, 0)
        Me.pnlMainArticoliPreferiti.PerformLayout()
    End Sub


#End Region

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click

        ' Adds any favourites the owner has loaded since the last call and updates whether Refresh
        ' stays enabled.
        Call InitArticoliPreferiti()

    End Sub

End Class
End Namespace
