' A dialog for editing how one location type looks and behaves: its description, whether it
' manages seats or has a plain capacity, its background image, its border, and the layout of the
' name, seats, time and state texts, plus separate text and image settings for each sale state.
' Each preview label carries a Tag, and its change events are routed by that Tag into the matching
' entry of TipoUbicazione.Layout, so the object is updated while the user edits. A PropertyGrid
' edits a wrapper around whichever label the side buttons select. The preview panel is split into
' a 3x3 grid of cells and three full-width rows, and labels are moved into one of these by their
' alignment and Extended flag. Dragging the right or bottom border strip resizes the object, and
' the zoom buttons scale the preview.
Imports ClassiGestionePosti
Imports Priradex.Data
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Public Class frmLayoutTipoUbicazione
    Inherits ClassiInterfaccia.frmBase

#Region "Declare"
    ''' <summary>
    ''' Read only by the constructor that takes an id, to build the object; nothing else in this
    ''' form uses it.
    ''' </summary>
    Dim oConnection As IConnection = Nothing
    ''' <summary>
    ''' The single object that every Capture handler writes into directly, so it already holds all
    ''' edits when the dialog closes.
    ''' </summary>
    Dim oTipoUbicazione As clsTipoUbicazione = Nothing
    ''' <summary>
    ''' Zoom factor for the preview. The ZoomValue setter keeps it at 1 or above, and
    ''' ResizeTipoUbicazione multiplies the border width by it.
    ''' </summary>
    Dim nZoom As Single = 1
    ''' <summary>
    ''' True from the first left-button move over a border strip until the button is released, the
    ''' pointer leaves, or a move arrives without the left button.
    ''' </summary>
    Dim lResizing As Boolean = False
    ''' <summary>
    ''' Pointer position in the border strip's coordinates, taken when a drag starts. It is not
    ''' updated during the drag, so every later move is measured against this starting point.
    ''' </summary>
    Dim oLastPoint As New Point(0, 0)

    ''' <summary>
    ''' Builds the object from its id through the given connection, then fills the form from it.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdTipoUbicazione As Int64)
        Me.InitializeComponent()
        Me.Connection = Connection
        Me.TipoUbicazione = New clsTipoUbicazione(IdTipoUbicazione, Me.Connection)
        ' InitForm reads TipoUbicazione throughout, so it has to run after the property is
        ' assigned.
        Call InitForm()
    End Sub

    ''' <summary>
    ''' Edits the caller's instance in place. Handlers write into it as the user works, so the
    ''' caller sees those changes whatever DialogResult is returned.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal TipoUbicazione As clsTipoUbicazione)
        Me.InitializeComponent()
        Me.Connection = Connection
        Me.TipoUbicazione = TipoUbicazione
        Call InitForm()
    End Sub

#End Region

#Region "Properties"
    Private Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal oConnection As IConnection)
            Me.oConnection = oConnection
        End Set
    End Property

    Public Property TipoUbicazione() As clsTipoUbicazione
        Get
            Return Me.oTipoUbicazione
        End Get
        Set(ByVal TipoUbicazione As clsTipoUbicazione)
            Me.oTipoUbicazione = TipoUbicazione
        End Set
    End Property

    ''' <summary>
    ''' Copies the object's values into the controls first and attaches change handlers afterwards,
    ''' so the initial assignments do not echo back into the layout. It then builds the state
    ''' buttons, hooks the border strips and drop targets, and lays out the preview.
    ''' </summary>
    Private Sub InitForm()
        Me.txtDescr.Text = Me.TipoUbicazione.Descr
        ' chkPosti_CheckedChanged acts only while the box is enabled, so disabling it here keeps
        ' the programmatic Checked assignment below from resetting the image or the capacity.
        Me.chkPosti.Enabled = False
        If Me.TipoUbicazione.GestionePosti Then
            Me.chkPosti.Checked = True
            ' With seat management on, capacity is forced to 0. The spinner is disabled before its
            ' value is zeroed, so NumUpDnCapacita_ValueChanged skips it, and the object is then
            ' set explicitly.
            Me.NumUpDnCapacita.Enabled = False
            Me.NumUpDnCapacita.Value = 0
            Me.TipoUbicazione.GestionePosti = True
            Me.TipoUbicazione.Capacita = 0
        Else
            Me.chkPosti.Checked = False
            Me.TipoUbicazione.GestionePosti = False
            ' Without seat management the stored capacity is shown and becomes editable.
            Me.NumUpDnCapacita.Value = Me.TipoUbicazione.Capacita
            Me.NumUpDnCapacita.Enabled = True
        End If
        Me.chkPosti.Enabled = True

        '--------------
        Me.lblStandard.Font = Me.TipoUbicazione.Layout.Standard.Font
        Me.lblStandard.ForeColor = Me.TipoUbicazione.Layout.Standard.ForeColor
        Me.lblStandard.MyBackColor = Me.TipoUbicazione.Layout.Standard.BackColor
        '-----------
        Me.lblStandard.BorderSize = Me.TipoUbicazione.Layout.Standard.BorderSize
        Me.lblStandard.BorderColor = Me.TipoUbicazione.Layout.Standard.BorderColor
        Me.lblStandard.BorderColorSelected = Me.TipoUbicazione.Layout.Standard.BorderColorSelected
        '--------------
        If Me.TipoUbicazione.ImmagineEsterna Is Nothing Then
            If Me.TipoUbicazione.GestionePosti Then
                Me.TipoUbicazione.ImmagineEsterna = My.Resources.homeUbicazione
            Else
                Me.TipoUbicazione.ImmagineEsterna = My.Resources.tableUbicazione
            End If
        End If
        Me.lblStandard.ImageInside = Me.TipoUbicazione.ImmagineEsterna

        ' Changing the standard label's image updates the object's external image, the preview
        ' background and the state image panel (see CaptureStandardImageChange).
        AddHandler Me.lblStandard.ImageInsideChanged, AddressOf Me.CaptureStandardImageChange

        Call AddHandlerChanges(Me.lblStandard)

        '--------------
        Me.lblUbicazione.BorderType = IIf(Me.TipoUbicazione.Layout.Name.Visible, DashStyle.Solid, DashStyle.Dot)
        Me.lblUbicazione.ContentAlignment = Me.TipoUbicazione.Layout.Name.Alignment
        Me.lblUbicazione.Font = Me.TipoUbicazione.Layout.Name.Font
        Me.lblUbicazione.ForeColor = Me.TipoUbicazione.Layout.Name.ForeColor
        Me.lblUbicazione.MyBackColor = Me.TipoUbicazione.Layout.Name.BackColor
        Me.lblUbicazione.Opacity = Me.TipoUbicazione.Layout.Name.Opacity
        Me.lblUbicazione.Extended = Me.TipoUbicazione.Layout.Name.Extended
        ' Of the four text labels, only the name label receives a FlatStyle here.
        Me.lblUbicazione.MyFlatStyle = Me.TipoUbicazione.Layout.Name.FlatStyle

        Call AddHandlerChanges(Me.lblUbicazione)
        '-----------------
        Me.lblPosti.BorderType = IIf(Me.TipoUbicazione.Layout.Seat.Visible, DashStyle.Solid, DashStyle.Dot)
        Me.lblPosti.ContentAlignment = Me.TipoUbicazione.Layout.Seat.Alignment
        Me.lblPosti.Font = Me.TipoUbicazione.Layout.Seat.Font
        Me.lblPosti.ForeColor = Me.TipoUbicazione.Layout.Seat.ForeColor
        Me.lblPosti.MyBackColor = Me.TipoUbicazione.Layout.Seat.BackColor
        Me.lblPosti.Opacity = Me.TipoUbicazione.Layout.Seat.Opacity
        Me.lblPosti.Extended = Me.TipoUbicazione.Layout.Seat.Extended

        Call AddHandlerChanges(Me.lblPosti)
        '------------------
        Me.lblMinuti.BorderType = IIf(Me.TipoUbicazione.Layout.Time.Visible, DashStyle.Solid, DashStyle.Dot)
        Me.lblMinuti.ContentAlignment = Me.TipoUbicazione.Layout.Time.Alignment
        Me.lblMinuti.Font = Me.TipoUbicazione.Layout.Time.Font
        Me.lblMinuti.ForeColor = Me.TipoUbicazione.Layout.Time.ForeColor
        Me.lblMinuti.MyBackColor = Me.TipoUbicazione.Layout.Time.BackColor
        Me.lblMinuti.Opacity = Me.TipoUbicazione.Layout.Time.Opacity
        Me.lblMinuti.Extended = Me.TipoUbicazione.Layout.Time.Extended

        Call AddHandlerChanges(Me.lblMinuti)
        '-----------------
        Me.lblStatoTesto.BorderType = IIf(Me.TipoUbicazione.Layout.State.Visible, DashStyle.Solid, DashStyle.Dot)
        Me.lblStatoTesto.ContentAlignment = Me.TipoUbicazione.Layout.State.Alignment
        Me.lblStatoTesto.Font = Me.TipoUbicazione.Layout.State.Font
        Me.lblStatoTesto.ForeColor = Me.TipoUbicazione.Layout.State.ForeColor
        Me.lblStatoTesto.MyBackColor = Me.TipoUbicazione.Layout.State.BackColor
        Me.lblStatoTesto.Opacity = Me.TipoUbicazione.Layout.State.Opacity
        Me.lblStatoTesto.Extended = Me.TipoUbicazione.Layout.State.Extended
        ' Only the state label carries an ImageVisible flag, taken from the common State entry.
        Me.lblStatoTesto.ImageVisible = Me.TipoUbicazione.Layout.State.ImageVisible

        ' The state label now reaches CaptureStateImageChange through this line and again through
        ' AddHandlerChanges below. That handler writes only when the Tag is "STATE" or starts with
        ' "STATE_".
        AddHandler Me.lblStatoTesto.ImageInsideChanged, AddressOf Me.CaptureStateImageChange

        Call AddHandlerChanges(Me.lblStatoTesto)
        '----------------
        Call ChangeContentAlignment(Me.lblUbicazione)
        Call ChangeContentAlignment(Me.lblPosti)
        Call ChangeContentAlignment(Me.lblMinuti)
        Call ChangeContentAlignment(Me.lblStatoTesto)

        ' Reapplies the same solid or dotted border styles from the Visible flags, this time with
        ' the BorderTypeChanged handlers attached.
        Call ChangeCheckedTesto(Me.lblUbicazione, Me.TipoUbicazione.Layout.Name.Visible)
        Call ChangeCheckedTesto(Me.lblPosti, Me.TipoUbicazione.Layout.Seat.Visible)
        Call ChangeCheckedTesto(Me.lblMinuti, Me.TipoUbicazione.Layout.Time.Visible)
        Call ChangeCheckedTesto(Me.lblStatoTesto, Me.TipoUbicazione.Layout.State.Visible)


        ' When seats are managed, the seats, time and state labels are hidden and only the name
        ' label remains in the preview.
        Me.lblPosti.Visible = Not Me.TipoUbicazione.GestionePosti
        Me.lblMinuti.Visible = Not Me.TipoUbicazione.GestionePosti
        Me.lblStatoTesto.Visible = Not Me.TipoUbicazione.GestionePosti

        '---------------
        Me.pnlUbicazione.MyBackGroundImage = Me.TipoUbicazione.ImmagineEsterna
        ' The ZoomValue setter calls ResizeTipoUbicazione, so this already lays out the preview at
        ' real size, using whatever MarginBase the panel has at this point.
        Me.ZoomValue = 1

        ' For Each with a typed variable casts every child of pnlSelItem to clsBoxButton, so any
        ' other kind of control there throws. Each button's Tag chooses the case in
        ' CaptureButtonItemSelected.
        For Each oButton As ClassiInterfaccia.clsBoxButton In Me.pnlSelItem.Controls
            AddHandler oButton.Click, AddressOf Me.CaptureButtonItemSelected
        Next

        'Stati di una ubicazione
        Call InitStatiUbicazione()

        ' The list of state buttons stays hidden until the STATE item is chosen.
        Me.HideStati()

        'Aggiungo gestoreche mi gestisce il resize del tipo di ubicazione
        Call AddHandlerBorder(Me.pnlBorderTOP)
        Call AddHandlerBorder(Me.pnlBorderLeft)
        Call AddHandlerBorder(Me.pnlBorderBottom)
        Call AddHandlerBorder(Me.pnlBorderRight)

        ' setto la grandezza di movimento sul bordo
        Me.pnlUbicazione.MarginBase = Me.TipoUbicazione.Layout.Standard.BorderSize
        ' The four border strips take the selected border colour, so they stand out as drag
        ' handles.
        Me.pnlBorderTOP.BackColor = Me.TipoUbicazione.Layout.Standard.BorderColorSelected
        Me.pnlBorderBottom.BackColor = Me.TipoUbicazione.Layout.Standard.BorderColorSelected
        Me.pnlBorderLeft.BackColor = Me.TipoUbicazione.Layout.Standard.BorderColorSelected
        Me.pnlBorderRight.BackColor = Me.TipoUbicazione.Layout.Standard.BorderColorSelected

        '---------------
        Me.ResizeTipoUbicazione()

        ' gestisco il drop dell'immagine sullo schermo
        AddHandler Me.pnlScreenTipoUbicazione.DragEnter, AddressOf CaptureDragEnter
        ' Both drop targets share the same handlers; CaptureDragDrop tells them apart by the
        ' sender's Name.
        AddHandler Me.pnlScreenTipoUbicazione.DragDrop, AddressOf CaptureDragDrop

        ' gestisco il drop dell'immagine sullo stato
        AddHandler Me.pnlImageStato.DragEnter, AddressOf CaptureDragEnter
        AddHandler Me.pnlImageStato.DragDrop, AddressOf CaptureDragDrop

    End Sub

    ''' <summary>
    ''' Wires one preview label's change events to the handlers that copy its values into the layout
    ''' entry matching its Tag. Some of these events pass the label itself, others pass sender and
    ''' EventArgs.
    ''' </summary>
    Private Sub AddHandlerChanges(ByVal oLabel As clsLabelTextUbicazione)
        AddHandler oLabel.BorderTypeChanged, AddressOf Me.CaptureChangeVisible

        AddHandler oLabel.FontChanged, AddressOf Me.CaptureChangeFont
        AddHandler oLabel.ForeColorChanged, AddressOf Me.CaptureChangeForecolor
        AddHandler oLabel.MyBackColorChanged, AddressOf Me.CaptureChangeBackColor
        AddHandler oLabel.ExtendedChanged, AddressOf Me.CaptureChangeExtended
        AddHandler oLabel.ContentAlignmentChanged, AddressOf Me.CaptureChangeAlignment
        AddHandler oLabel.BorderChanged, AddressOf Me.CaptureBorderChanged
        AddHandler oLabel.OpacityChanged, AddressOf Me.CaptureOpacityChanged
        ' Every label passed here reaches CaptureStateImageChange, which does nothing for labels
        ' whose Tag is not "STATE" and does not start with "STATE_".
        AddHandler oLabel.ImageInsideChanged, AddressOf Me.CaptureStateImageChange

    End Sub

    ''' <summary>
    ''' All four strips get these handlers, but CaptureBorderMouseMove resizes only for the Tags
    ''' "RIGHT" and "BOTTOM".
    ''' </summary>
    Private Sub AddHandlerBorder(ByVal oPanelBorder As Panel)
        AddHandler oPanelBorder.MouseMove, AddressOf Me.CaptureBorderMouseMove
        AddHandler oPanelBorder.MouseLeave, AddressOf Me.CaptureBorderMouseLeave
        AddHandler oPanelBorder.MouseUp, AddressOf Me.CaptureBorderMouseUP
    End Sub

    ''' <summary>
    ''' Adds one button per value of StatoRigaUbicazione to pnlItemStato, splitting the panel's
    ''' inner height evenly between them.
    ''' </summary>
    Private Sub InitStatiUbicazione()
        Dim oButton As ClassiInterfaccia.clsBoxButton = Nothing
        Dim nLungEnum As Int64 = [Enum].GetValues(GetType(clsUbicazioneInVendita.StatoRigaUbicazione)).LongLength
        ' Example: an inner height of 200 after padding, with 4 enum values, gives each button a
        ' height of 50.
        Dim nHeightBtn As Single = (Me.pnlItemStato.Height - Me.pnlItemStato.Padding.Vertical) / nLungEnum

        For Each oStato As clsUbicazioneInVendita.StatoRigaUbicazione In [Enum].GetValues(GetType(clsUbicazioneInVendita.StatoRigaUbicazione))
            oButton = New ClassiInterfaccia.clsBoxButton
            oButton.Text = oStato.ToString
            ' The enum value itself is kept in Tag; CaptureStatoUbicazioneSelected reads it back
            ' to find the state's layout entry.
            oButton.Tag = oStato
            oButton.LastPressed = False
            oButton.Height = nHeightBtn
            oButton.Dock = DockStyle.Top
            oButton.Font = New Font(oButton.Font, FontStyle.Bold)
            AddHandler oButton.Click, AddressOf Me.CaptureStatoUbicazioneSelected
            Me.pnlItemStato.Controls.Add(oButton)

            oButton.Visible = True
            ' Top-docked controls are stacked from the back of the z-order, so bringing each new
            ' button to the front places it below the earlier ones and keeps enum order from top
            ' to bottom.
            oButton.BringToFront()
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Acts only while the box is enabled, which excludes the assignment made in InitForm.
    ''' </summary>
    Private Sub chkPosti_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPosti.CheckedChanged
        If Me.chkPosti.Enabled Then
            If Me.chkPosti.Checked Then
                Me.NumUpDnCapacita.Enabled = False
                Me.NumUpDnCapacita.Value = 0
                Me.TipoUbicazione.GestionePosti = True
                Me.TipoUbicazione.Capacita = 0
                ' Switching modes replaces any custom image with that mode's built-in default.
                Me.TipoUbicazione.ImmagineEsterna = My.Resources.homeUbicazione
                Me.lblStandard.ImageInside = Me.TipoUbicazione.ImmagineEsterna
            Else
                Me.TipoUbicazione.GestionePosti = False
                ' The stored capacity is loaded while the spinner is still disabled from the
                ' checked state, so ValueChanged does not write it back before the spinner is
                ' enabled.
                Me.NumUpDnCapacita.Value = Me.TipoUbicazione.Capacita
                Me.NumUpDnCapacita.Enabled = True
                Me.TipoUbicazione.ImmagineEsterna = My.Resources.tableUbicazione
                Me.lblStandard.ImageInside = Me.TipoUbicazione.ImmagineEsterna
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only values entered while the spinner is enabled are stored; programmatic changes made while
    ''' it is disabled are ignored.
    ''' </summary>
    Private Sub NumUpDnCapacita_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUpDnCapacita.ValueChanged
        If Me.NumUpDnCapacita.Enabled Then
            Me.TipoUbicazione.Capacita = Me.NumUpDnCapacita.Value
        End If
    End Sub

    Private Sub btnABORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnABORT.Click
        ' Only sets the result; edits already written into TipoUbicazione stay there.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' The description is the one value copied at save time. Every other setting was written
        ' into the object as it was edited.
        Me.TipoUbicazione.Descr = Me.txtDescr.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#Region "Procedure"

    Private Sub ViewStati()
        Me.pnlStato.Visible = True
        ' Brought to the front so the state list covers the controls it overlaps.
        Me.pnlStato.BringToFront()
    End Sub

    Private Sub HideStati()
        Me.pnlStato.Visible = False
    End Sub

    ''' <summary>
    ''' Lays out the preview from TipoUbicazione.Size and the current zoom: four border strips along
    ''' the edges, three full-width rows and a 3x3 grid of cells inside them. Drag, zoom and border
    ''' handlers call this after changing any of those inputs.
    ''' </summary>
    Private Sub ResizeTipoUbicazione()

        ' dimensiono il pannello
        Me.pnlUbicazione.Left = 0
        Me.pnlUbicazione.Top = 0
        If Not (oTipoUbicazione Is Nothing) Then Me.pnlUbicazione.Size = Me.TipoUbicazione.Size

        ' Scaling is applied after the panel takes the object's size, so the measurements below
        ' use the panel's dimensions after ImpostaZoom.
        Call ImpostaZoom(Me.ZoomValue)

        'definisco le dimensioni base del bordo e lo imposto
        Dim nWBorder As Single = Me.pnlUbicazione.MarginBase * Me.nZoom

        ' creo la posizione dei bordi
        Dim nWPnlColumn As Single = (Me.pnlUbicazione.Width - (nWBorder * 2)) / 3
        Dim nHPnlRow As Single = (Me.pnlUbicazione.Height - (nWBorder * 2)) / 3

        ' The strips overlap at the corners: top and bottom run the full width, left and right the
        ' full height.
        Me.pnlBorderTOP.Location = New Point(0, 0)
        Me.pnlBorderTOP.Size = New Size(Me.pnlUbicazione.Width, nWBorder)

        Me.pnlBorderBottom.Location = New Point(0, Me.pnlUbicazione.Height - nWBorder)
        Me.pnlBorderBottom.Size = New Size(Me.pnlUbicazione.Width, nWBorder)

        Me.pnlBorderLeft.Location = New Point(0, 0)
        Me.pnlBorderLeft.Size = New Size(nWBorder, Me.pnlUbicazione.Height)

        Me.pnlBorderRight.Location = New Point(Me.pnlUbicazione.Width - nWBorder, 0)
        Me.pnlBorderRight.Size = New Size(nWBorder, Me.pnlUbicazione.Height)

        '---------------------------
        Me.pnlTop.Width = nWPnlColumn * 3
        Me.pnlTop.Height = nHPnlRow
        Me.pnlMiddle.Width = nWPnlColumn * 3
        Me.pnlMiddle.Height = nHPnlRow
        Me.pnlBottom.Width = nWPnlColumn * 3
        Me.pnlBottom.Height = nHPnlRow

        Me.pnlTop.Location = New Point(nWBorder, nWBorder)
        ' Each row starts at the Bottom of the one above, so the rows follow the rounded heights
        ' actually set rather than a recomputed position.
        Me.pnlMiddle.Location = New Point(nWBorder, Me.pnlTop.Bottom)
        Me.pnlBottom.Location = New Point(nWBorder, Me.pnlMiddle.Bottom)

        Me.pnlTL.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlTC.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlTR.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlML.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlMC.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlMR.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlBL.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlBC.Size = New Size(nWPnlColumn, nHPnlRow)
        Me.pnlBR.Size = New Size(nWPnlColumn, nHPnlRow)

        Me.pnlTL.Location = New Point(nWBorder, nWBorder)
        ' Cells are chained by the Right and Bottom of their neighbours, so the rounding of each
        ' cell carries over to the next instead of leaving gaps.
        Me.pnlTC.Location = New Point(Me.pnlTL.Right, Me.pnlTL.Top)
        Me.pnlTR.Location = New Point(Me.pnlTC.Right, Me.pnlTL.Top)

        Me.pnlML.Location = New Point(nWBorder, Me.pnlTL.Bottom)
        Me.pnlMC.Location = New Point(Me.pnlML.Right, Me.pnlML.Top)
        Me.pnlMR.Location = New Point(Me.pnlMC.Right, Me.pnlML.Top)

        Me.pnlBL.Location = New Point(nWBorder, Me.pnlML.Bottom)
        Me.pnlBC.Location = New Point(Me.pnlBL.Right, Me.pnlBL.Top)
        Me.pnlBR.Location = New Point(Me.pnlBC.Right, Me.pnlBL.Top)

    End Sub

    ''' <summary>
    ''' Passes the same factor for width and height to the panel's MyScale.
    ''' </summary>
    Private Sub ImpostaZoom(ByVal nZoomValue As Single)

        Dim sSize As SizeF

        sSize = New SizeF(nZoomValue, nZoomValue)

        'imposto lo zoom
        Me.pnlUbicazione.MyScale(sSize)

    End Sub

    ''' <summary>
    ''' Shows the property grid for the text item whose button was pressed and, for STATE, also
    ''' opens the state list.
    ''' </summary>
    Private Sub CaptureButtonItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.PropertyGrid.Visible = True
        Me.PropertyGrid.BringToFront()

        Dim sTagPressed As Object = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Tag
        ' The button's Tag is an Object compared against string literals; a Tag matching none of
        ' them changes nothing beyond showing the grid.
        Select Case sTagPressed
            Case "STANDARD"
                Me.HideStati()
                ' The image panel shows the standard image while the standard item is selected.
                Me.pnlImageStato.BackgroundImage = Me.lblStandard.ImageInside

                '------------
                Me.SetPropertyTextStandardObject(Me.lblStandard)
                Me.lblTitleProperties.Text = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
            Case "NAME"
                Me.HideStati()
                '------------
                Me.SetPropertyTextObject(Me.lblUbicazione)
                Me.lblTitleProperties.Text = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
            Case "SEAT"
                Me.HideStati()
                '------------
                Me.SetPropertyTextObject(Me.lblPosti)
                Me.lblTitleProperties.Text = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
            Case "TIME"
                Me.HideStati()
                '------------
                Me.SetPropertyTextObject(Me.lblMinuti)
                Me.lblTitleProperties.Text = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
            Case "STATE"
                'Visulizzo Gli stati e mi metto in attesa della selezione di 1
                Me.lblStatoTesto.Tag = "STATE"
                Call Me.ViewStati()

                '------------
                Call Me.SetPropertyTextStatoObject(Me.lblStatoTesto)
                Me.lblTitleProperties.Text = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
        End Select
    End Sub

    ''' <summary>
    ''' Loads one sale state's stored layout into the shared state label and re-targets it at that
    ''' state. A state with no entry in StatiLayout is ignored, and any exception is swallowed.
    ''' </summary>
    Private Sub CaptureStatoUbicazioneSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim oStatoUbicazione As clsUbicazioneInVendita.StatoRigaUbicazione = DirectCast(sender, ClassiInterfaccia.clsBoxButton).Tag
            If Me.TipoUbicazione.Layout.StatiLayout.ContainsKey(oStatoUbicazione) Then
                Dim oLayoutItem As clsTipoUbicazioneLayoutItem = DirectCast(Me.TipoUbicazione.Layout.StatiLayout(oStatoUbicazione), clsTipoUbicazioneLayoutItem)

                ' The Tag is set before the assignments below because each of them raises a change
                ' event routed by Tag. Setting it first makes those events write into this state's
                ' entry, not into the entry the label was editing before.
                Me.lblStatoTesto.Tag = "STATE_" + oStatoUbicazione.ToString
                Me.lblStatoTesto.BorderType = IIf(oLayoutItem.Visible, DashStyle.Solid, DashStyle.Dot)
                Me.lblStatoTesto.ContentAlignment = oLayoutItem.Alignment
                Me.lblStatoTesto.Extended = oLayoutItem.Extended
                Me.lblStatoTesto.Font = oLayoutItem.Font
                Me.lblStatoTesto.ForeColor = oLayoutItem.ForeColor
                Me.lblStatoTesto.MyBackColor = oLayoutItem.BackColor
                Me.lblStatoTesto.Opacity = oLayoutItem.Opacity
                Me.lblStatoTesto.Text = oStatoUbicazione.ToString
                ' The grid shows the label's image fields, so they are loaded from this state. Each
                ' setter writes both fields back into the entry, hence the values are read first.
                Dim oImageStato As Image = oLayoutItem.Image
                Dim lImageVisible As Boolean = oLayoutItem.ImageVisible
                Me.lblStatoTesto.ImageVisible = lImageVisible
                Me.lblStatoTesto.ImageInside = oImageStato
                ' clsPropertiesTextStato offers image visibility and image fields for a single
                ' state, and no border fields.
                Me.SetPropertyTextStatoObject(Me.lblStatoTesto)
                ' With no stored image, the panel shows the renderer's default image for this
                ' state. The default is only displayed here, not written into the entry.
                If Not oLayoutItem.Image Is Nothing Then
                    Me.pnlImageStato.BackgroundImage = oLayoutItem.Image
                Else
                    Me.pnlImageStato.BackgroundImage = clsUbicazioneRenderer.GetStandardImageStato(oStatoUbicazione)
                End If
                ' The title joins the state-list button's text with the chosen state's name.
                Me.lblTitleProperties.Text = Me.btnStato.Text + ": " + DirectCast(sender, ClassiInterfaccia.clsBoxButton).Text
            End If

        Catch ex As Exception

        End Try
    End Sub

#Region "Revisione Capture modifiche"

    ''' <summary>
    ''' Stores the label's Visible flag, read from its border style, in the layout entry named by
    ''' its Tag. The STANDARD case does nothing. A Tag of the form "STATE_x" is matched against the
    ''' keys of StatiLayout. Unlike the other Capture handlers this one has no Try block.
    ''' </summary>
    Private Sub CaptureChangeVisible(ByVal oLabel As clsLabelTextUbicazione)
        Select Case oLabel.Tag
            Case "STANDARD"
            Case "NAME"
                Me.TipoUbicazione.Layout.Name.Visible = (oLabel.BorderType = DashStyle.Solid)
            Case "SEAT"
                Me.TipoUbicazione.Layout.Seat.Visible = (oLabel.BorderType = DashStyle.Solid)
            Case "TIME"
                Me.TipoUbicazione.Layout.Time.Visible = (oLabel.BorderType = DashStyle.Solid)
            Case "STATE"
                Me.TipoUbicazione.Layout.State.Visible = (oLabel.BorderType = DashStyle.Solid)
            Case Else
                ' Example: the Tag "STATE_X" becomes "X" and is compared with each key's ToString,
                ' which for enum keys is the value's name.
                If oLabel.Tag.ToString.StartsWith("STATE_") Then
                    For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                        If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                            DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Visible = (oLabel.BorderType = DashStyle.Solid)
                            Exit For
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same routing as CaptureChangeVisible, for the font. The sender must be a
    ''' clsLabelTextUbicazione, otherwise the cast throws and the exception is swallowed.
    ''' </summary>
    Private Sub CaptureChangeFont(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oLabel As clsLabelTextUbicazione = DirectCast(sender, clsLabelTextUbicazione)
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.Font = oLabel.Font
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.Font = oLabel.Font
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.Font = oLabel.Font
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.Font = oLabel.Font
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.Font = oLabel.Font
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Font = oLabel.Font
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the text colour in the entry chosen by the label's Tag; exceptions are swallowed.
    ''' </summary>
    Private Sub CaptureChangeForecolor(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oLabel As clsLabelTextUbicazione = DirectCast(sender, clsLabelTextUbicazione)
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.ForeColor = oLabel.ForeColor
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.ForeColor = oLabel.ForeColor
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.ForeColor = oLabel.ForeColor
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.ForeColor = oLabel.ForeColor
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.ForeColor = oLabel.ForeColor
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).ForeColor = oLabel.ForeColor
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores MyBackColor, the label's own background property, rather than the inherited
    ''' BackColor.
    ''' </summary>
    Private Sub CaptureChangeBackColor(ByVal oLabel As clsLabelTextUbicazione)
        Try
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.BackColor = oLabel.MyBackColor
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.BackColor = oLabel.MyBackColor
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.BackColor = oLabel.MyBackColor
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.BackColor = oLabel.MyBackColor
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.BackColor = oLabel.MyBackColor
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).BackColor = oLabel.MyBackColor
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the label's opacity, which clsPropertiesText keeps as a whole number from 0 to 100.
    ''' </summary>
    Private Sub CaptureOpacityChanged(ByVal oLabel As clsLabelTextUbicazione)
        Try
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.Opacity = oLabel.Opacity
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.Opacity = oLabel.Opacity
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.Opacity = oLabel.Opacity
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.Opacity = oLabel.Opacity
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.Opacity = oLabel.Opacity
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Opacity = oLabel.Opacity
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Besides storing the flag, this moves the label between a single cell and a full-width row
    ''' through ChangeContentAlignment.
    ''' </summary>
    Private Sub CaptureChangeExtended(ByVal oLabel As clsLabelTextUbicazione)
        Try
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.Extended = oLabel.Extended
                    Me.ChangeContentAlignment(oLabel)
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.Extended = oLabel.Extended
                    Me.ChangeContentAlignment(oLabel)
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.Extended = oLabel.Extended
                    Me.ChangeContentAlignment(oLabel)
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.Extended = oLabel.Extended
                    Me.ChangeContentAlignment(oLabel)
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.Extended = oLabel.Extended
                    Me.ChangeContentAlignment(oLabel)
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Extended = oLabel.Extended
                                Me.ChangeContentAlignment(oLabel)
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A new alignment moves the label into a different cell or row, so the label is placed again
    ''' after the value is stored.
    ''' </summary>
    Private Sub CaptureChangeAlignment(ByVal oLabel As clsLabelTextUbicazione)
        Try
            Select Case oLabel.Tag
                Case "STANDARD"
                    Me.TipoUbicazione.Layout.Standard.Alignment = oLabel.ContentAlignment
                    Me.ChangeContentAlignment(oLabel)
                Case "NAME"
                    Me.TipoUbicazione.Layout.Name.Alignment = oLabel.ContentAlignment
                    Me.ChangeContentAlignment(oLabel)
                Case "SEAT"
                    Me.TipoUbicazione.Layout.Seat.Alignment = oLabel.ContentAlignment
                    Me.ChangeContentAlignment(oLabel)
                Case "TIME"
                    Me.TipoUbicazione.Layout.Time.Alignment = oLabel.ContentAlignment
                    Me.ChangeContentAlignment(oLabel)
                Case "STATE"
                    Me.TipoUbicazione.Layout.State.Alignment = oLabel.ContentAlignment
                    Me.ChangeContentAlignment(oLabel)
                Case Else
                    If oLabel.Tag.ToString.StartsWith("STATE_") Then
                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Alignment = oLabel.ContentAlignment
                                Me.ChangeContentAlignment(oLabel)
                                Exit For
                            End If
                        Next
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Border Standard"

    ''' <summary>
    ''' Border settings exist only in the Standard entry whatever the label's Tag, and the border
    ''' size also sets the preview's MarginBase. The full relayout is needed because the strip
    ''' widths and the cell sizes depend on it.
    ''' </summary>
    Private Sub CaptureBorderChanged(ByVal oLabel As clsLabelTextUbicazione)
        'propago le modifiche
        Me.TipoUbicazione.Layout.Standard.BorderSize = oLabel.BorderSize
        Me.TipoUbicazione.Layout.Standard.BorderColor = oLabel.BorderColor
        Me.TipoUbicazione.Layout.Standard.BorderColorSelected = oLabel.BorderColorSelected
        'Modifico le dimensioni del bordo sull'ubicazione
        Me.pnlUbicazione.MarginBase = oLabel.BorderSize
        Me.pnlBorderTOP.BackColor = oLabel.BorderColorSelected
        Me.pnlBorderBottom.BackColor = oLabel.BorderColorSelected
        Me.pnlBorderLeft.BackColor = oLabel.BorderColorSelected
        Me.pnlBorderRight.BackColor = oLabel.BorderColorSelected

        'Ridisegno l'intero oggetto secondo il bordo
        'Nota potrei pure non ridisegnare ma verificare nel resize le posizioni 
        'dellla modifica della misura di uno dei parametri che intervengono nel conteggio degli spazi
        'es: se sposto il bordo da 10 a 20 spazi prima lo spazio da sommare sulle colonne erano 10 nuovi 20
        'dovrei pure rivedere la grandezza delle colonne

        Me.ResizeTipoUbicazione()

    End Sub

    ''' <summary>
    ''' One image serves three places: the object's external image, the preview background and the
    ''' state image panel.
    ''' </summary>
    Private Sub CaptureStandardImageChange(ByVal oLabel As clsLabelTextUbicazione)
        Me.TipoUbicazione.ImmagineEsterna = oLabel.ImageInside
        Me.pnlUbicazione.MyBackGroundImage = oLabel.ImageInside
        Me.pnlImageStato.BackgroundImage = oLabel.ImageInside
    End Sub

    ''' <summary>
    ''' For a specific state, stores both the image and its visibility in that state's entry and
    ''' shows the image in the panel. For the common "STATE" Tag, only visibility is stored. Any
    ''' other Tag is ignored.
    ''' </summary>
    Private Sub CaptureStateImageChange(ByVal oLabel As clsLabelTextUbicazione)
        Try
            If oLabel.Tag.ToString.StartsWith("STATE_") Then

                For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                    If oDictiaonary.Key.ToString = oLabel.Tag.ToString.Replace("STATE_", "") Then
                        DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Image = oLabel.ImageInside
                        DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).ImageVisible = oLabel.ImageVisible
                        Me.pnlImageStato.BackgroundImage = oLabel.ImageInside
                        Exit For
                    End If
                Next
            ElseIf oLabel.Tag.ToString = "STATE" Then
                Me.TipoUbicazione.Layout.State.ImageVisible = oLabel.ImageVisible
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CaptureBorderMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The first move with the left button held only starts the drag and records its point;
        ' later moves change the size.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not Me.lResizing Then
                Me.lResizing = True
                Me.oLastPoint = e.Location
            Else
                'definisco l'incremento o il decremento della dimensione dell'ubicazione
                Select Case DirectCast(sender, Panel).Tag.ToString
                    Case "RIGHT"
                        ' Example: the drag starts at X = 3 and the pointer moves to X = 8, so the
                        ' width grows by 5. A following move to X = 10 adds 7 more, because the
                        ' offset is measured from the start point each time.
                        If e.Location.X > oLastPoint.X Then
                            'espando
                            Me.TipoUbicazione.Size = New Size(Me.TipoUbicazione.Size.Width + Math.Abs(e.Location.X - oLastPoint.X), Me.TipoUbicazione.Size.Height)
                        ElseIf e.Location.X < oLastPoint.X Then
                            'restringo
                            Me.TipoUbicazione.Size = New Size(Me.TipoUbicazione.Size.Width - Math.Abs(e.Location.X - oLastPoint.X), Me.TipoUbicazione.Size.Height)
                        End If
                        Me.ResizeTipoUbicazione()

                    Case "BOTTOM"
                        ' Same rule for height, using the Y offset from the drag's start point.
                        If e.Location.Y > oLastPoint.Y Then
                            'espando
                            Me.TipoUbicazione.Size = New Size(Me.TipoUbicazione.Size.Width, Me.TipoUbicazione.Size.Height + Math.Abs(e.Location.Y - oLastPoint.Y))
                        ElseIf e.Location.Y < oLastPoint.Y Then
                            'restringo
                            Me.TipoUbicazione.Size = New Size(Me.TipoUbicazione.Size.Width, Me.TipoUbicazione.Size.Height - Math.Abs(e.Location.Y - oLastPoint.Y))
                        End If
                        Me.ResizeTipoUbicazione()
                End Select

            End If
        Else
            ' A move without the left button held ends any drag in progress.
            Me.lResizing = False
        End If
    End Sub

    Private Sub CaptureBorderMouseUP(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.lResizing = False
    End Sub

    Private Sub CaptureBorderMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.lResizing = False
    End Sub

    Private Sub CaptureBorderMouseOver(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.lResizing = False
    End Sub

#End Region

#Region "Property Object"

    ''' <summary>
    ''' Points the grid at a new wrapper for the label: text settings only, no image or border
    ''' fields. Each grid edit sets the label, and the label's events then store the value in the
    ''' layout.
    ''' </summary>
    Private Sub SetPropertyTextObject(ByVal oLabel As clsLabelTextUbicazione)
        'Creo il gestore dell'oggetto propriet
        Dim oItem As New clsPropertiesText(oLabel)

        'rendo non schiacciato il pulsante
        For Each oButton As ClassiInterfaccia.clsBoxButton In Me.pnlSelItem.Controls
            ' Clears the pressed look on every item button; the For Each cast requires each child
            ' of pnlSelItem to be a clsBoxButton.
            oButton.LastPressed = False
        Next

        'imposto l'oggetto da utilizzare
        PropertyGrid.SelectedObject = oItem

        'Imposto il titolo sul formam
        Me.lblTitleProperties.Text = oLabel.Text
    End Sub

    ''' <summary>
    ''' The standard wrapper hides position and extension and adds the image and border fields.
    ''' </summary>
    Private Sub SetPropertyTextStandardObject(ByVal oLabel As clsLabelTextUbicazione)
        'Creo il gestore dell'oggetto propriet
        Dim oItem As New clsPropertiesTextStandard(oLabel)

        'rendo non schiacciato il pulsante
        For Each oButton As ClassiInterfaccia.clsBoxButton In Me.pnlSelItem.Controls
            oButton.LastPressed = False
        Next

        'imposto l'oggetto da utilizzare
        PropertyGrid.SelectedObject = oItem
    End Sub

    ''' <summary>
    ''' The state wrapper adds image visibility and image fields for the label's current state.
    ''' </summary>
    Private Sub SetPropertyTextStatoObject(ByVal oLabel As clsLabelTextUbicazione)
        'Creo il gestore dell'oggetto propriet
        Dim oItem As New clsPropertiesTextStato(oLabel)

        'rendo non schiacciato il pulsante
        For Each oButton As ClassiInterfaccia.clsBoxButton In Me.pnlSelItem.Controls
            oButton.LastPressed = False
        Next

        ' in presenza di uno stato, setto l'immagine associata se c'nella proprita' dell'oggetto
        Me.pnlImageStato.BackgroundImage = oLabel.ImageInside

        'imposto l'oggetto da utilizzare
        PropertyGrid.SelectedObject = oItem
    End Sub

#End Region


#Region "Cambio Allineamento e Estensione Oggetto"

    ''' <summary>
    ''' Moves the label into a preview container chosen by its alignment. An extended label goes to
    ''' the row panel of its vertical position; otherwise it goes to the single cell. Example:
    ''' BottomRight goes to pnlBottom if extended and to pnlBR if not. The z-order is then rebuilt
    ''' so occupied panels lie on top.
    ''' </summary>
    Private Sub ChangeContentAlignment(ByVal oLabel As clsLabelTextUbicazione)

        If oLabel.Extended Then
            'se deve essere esteso:
            'i pannelli hanno un valore e quindi posso richiamare l'immagine del tag
            Select Case oLabel.ContentAlignment
                Case ContentAlignment.TopLeft
                    oLabel.Parent = Me.pnlTop
                    oLabel.TextAlign = ContentAlignment.TopLeft
                Case ContentAlignment.TopCenter
                    oLabel.Parent = Me.pnlTop
                    oLabel.TextAlign = ContentAlignment.TopCenter
                Case ContentAlignment.TopRight
                    oLabel.Parent = Me.pnlTop
                    oLabel.TextAlign = ContentAlignment.TopRight
                Case ContentAlignment.MiddleLeft
                    oLabel.Parent = Me.pnlMiddle
                    oLabel.TextAlign = ContentAlignment.MiddleLeft
                Case ContentAlignment.MiddleCenter
                    oLabel.Parent = Me.pnlMiddle
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                Case ContentAlignment.MiddleRight
                    oLabel.Parent = Me.pnlMiddle
                    oLabel.TextAlign = ContentAlignment.MiddleRight
                Case ContentAlignment.BottomLeft
                    oLabel.Parent = Me.pnlBottom
                    oLabel.TextAlign = ContentAlignment.BottomLeft
                Case ContentAlignment.BottomCenter
                    oLabel.Parent = Me.pnlBottom
                    oLabel.TextAlign = ContentAlignment.BottomCenter
                Case ContentAlignment.BottomRight
                    oLabel.Parent = Me.pnlBottom
                    oLabel.TextAlign = ContentAlignment.BottomRight
            End Select
            Call Me.AdjustZOrderPanels()
            Exit Sub
        End If

        'se non esteso
        Select Case oLabel.ContentAlignment
            Case ContentAlignment.TopLeft
                oLabel.Parent = Me.pnlTL
                oLabel.TextAlign = ContentAlignment.TopLeft
            Case ContentAlignment.TopCenter
                oLabel.Parent = Me.pnlTC
                oLabel.TextAlign = ContentAlignment.TopCenter
            Case ContentAlignment.TopRight
                oLabel.Parent = Me.pnlTR
                oLabel.TextAlign = ContentAlignment.TopRight
            Case ContentAlignment.MiddleLeft
                oLabel.Parent = Me.pnlML
                oLabel.TextAlign = ContentAlignment.MiddleLeft
            Case ContentAlignment.MiddleCenter
                oLabel.Parent = Me.pnlMC
                oLabel.TextAlign = ContentAlignment.MiddleCenter
            Case ContentAlignment.MiddleRight
                oLabel.Parent = Me.pnlMR
                oLabel.TextAlign = ContentAlignment.MiddleRight
            Case ContentAlignment.BottomLeft
                oLabel.Parent = Me.pnlBL
                oLabel.TextAlign = ContentAlignment.BottomLeft
            Case ContentAlignment.BottomCenter
                oLabel.Parent = Me.pnlBC
                oLabel.TextAlign = ContentAlignment.BottomCenter
            Case ContentAlignment.BottomRight
                oLabel.Parent = Me.pnlBR
                oLabel.TextAlign = ContentAlignment.BottomRight
        End Select
        Call Me.AdjustZOrderPanels()
    End Sub

    Private Sub ChangeExtend(ByVal oLabel As clsLabelTextUbicazione)
        Call Me.ChangeContentAlignment(oLabel)
    End Sub

#End Region

    ''' <summary>
    ''' Maps a Visible flag to the border style that the preview and CaptureChangeVisible read back:
    ''' solid for shown, dotted for hidden.
    ''' </summary>
    Private Sub ChangeCheckedTesto(ByVal Label As clsLabelTextUbicazione, ByVal Checked As Boolean)
        If Checked Then
            Label.BorderType = DashStyle.Solid
        Else
            Label.BorderType = DashStyle.Dot
        End If
    End Sub

    Private Sub AdjustZOrderPanels()
        ' Cells are processed before rows, so an occupied row panel is brought to the front last
        ' and ends above any occupied cells it overlaps.
        Call Me.AdjustZOrderOnePanel(Me.pnlTL)
        Call Me.AdjustZOrderOnePanel(Me.pnlTC)
        Call Me.AdjustZOrderOnePanel(Me.pnlTR)
        Call Me.AdjustZOrderOnePanel(Me.pnlML)
        Call Me.AdjustZOrderOnePanel(Me.pnlMC)
        Call Me.AdjustZOrderOnePanel(Me.pnlMR)
        Call Me.AdjustZOrderOnePanel(Me.pnlBL)
        Call Me.AdjustZOrderOnePanel(Me.pnlBC)
        Call Me.AdjustZOrderOnePanel(Me.pnlBR)
        Call Me.AdjustZOrderOnePanel(Me.pnlTop)
        Call Me.AdjustZOrderOnePanel(Me.pnlMiddle)
        Call Me.AdjustZOrderOnePanel(Me.pnlBottom)
    End Sub

    ''' <summary>
    ''' Panels holding a label move to the front and empty ones to the back, so empty panels do not
    ''' cover labels in the overlapping cells and rows.
    ''' </summary>
    Private Sub AdjustZOrderOnePanel(ByVal oPanel As Panel)
        If oPanel.Controls.Count > 0 Then
            oPanel.BringToFront()
        Else
            oPanel.SendToBack()
        End If
    End Sub

    ' Zoom
    Public Property ZoomValue() As Single
        Get
            Return Me.nZoom
        End Get
        Set(ByVal VALUE As Single)
            ' Values below 1 are raised to 1. Example: zooming out from 1 asks for 0, which
            ' becomes 1 and shows "Dimensioni Reali"; zooming in from 2 gives 3, shown as "3 X".
            Me.nZoom = Math.Max(1, VALUE)
            If Me.nZoom = 1 Then
                Me.lblZoomValue.Text = "Dimensioni Reali"
            Else
                Me.lblZoomValue.Text = Me.nZoom.ToString + " X"
            End If
            ' Every zoom change lays out the whole preview again.
            Call Me.ResizeTipoUbicazione()
        End Set
    End Property

    Private Sub btnZoomIN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIN.Click
        Me.ZoomValue += 1
    End Sub

    Private Sub btnZoomOUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOUT.Click
        ' At real size this asks for 0, which the setter raises back to 1.
        Me.ZoomValue -= 1
    End Sub

    Private Sub btnZoomNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomNone.Click
        ' 0 is below the minimum, so the setter turns it into 1, which is real size.
        Me.ZoomValue = 0
    End Sub

#End Region

#Region "Capture Drag/Drop"

    ''' <summary>
    ''' Only file drops are accepted, as copies; other data leaves the effect at None, so the drop
    ''' is refused.
    ''' </summary>
    Private Sub CaptureDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the first dropped file as an image. On the state image panel it becomes the current
    ''' state's image; anywhere else it becomes the object's external image and the preview
    ''' background. Any exception, such as a file that is not an image, is swallowed.
    ''' </summary>
    Private Sub CaptureDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then

                ' Only the first file of a multi-file drop is used.
                Dim lstFiles() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, True), String())
                If lstFiles.Length > 0 AndAlso File.Exists(lstFiles(0)) Then
                    Dim oImg As Image = Image.FromFile(lstFiles(0))

                    ' The target is identified by the control's Name, compared without regard to
                    ' case or surrounding spaces.
                    If DirectCast(sender, Control).Name.Trim.ToUpper = "PNLIMAGESTATO" Then
                        ' il drop e' avvenuto sull'immagine associata allo stato

                        For Each oDictiaonary As DictionaryEntry In Me.TipoUbicazione.Layout.StatiLayout
                            ' The current state comes from the state label's Tag; Convert.ToString
                            ' turns a missing Tag into an empty string instead of throwing.
                            If oDictiaonary.Key.ToString = Convert.ToString(Me.lblStatoTesto.Tag).Replace("STATE_", "") Then
                                DirectCast(oDictiaonary.Value, clsTipoUbicazioneLayoutItem).Image = oImg
                                Me.pnlImageStato.BackgroundImage = oImg
                                Exit For
                            End If
                        Next
                        ' If no state entry matched, nothing references the loaded image, so it is
                        ' disposed.
                        If Not Me.pnlImageStato.BackgroundImage Is oImg Then oImg.Dispose()

                    Else
                        ' il drop e' avvenuto sulla schermo principale: l'immagine e'quella di base
                        Me.TipoUbicazione.ImmagineEsterna = oImg
                        ' On the main preview the image replaces the external image, but
                        ' lblStandard's image is not reassigned here.
                        Me.pnlUbicazione.MyBackGroundImage = oImg
                    End If

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Classi"

    ''' <summary>
    ''' PropertyGrid target that maps each browsable property onto the preview label it wraps. The
    ''' label's change events then carry each edit into the layout. Category, Description and
    ''' DisplayName decide how each property appears in the grid.
    ''' </summary>
    Private Class clsPropertiesText
        Private oControl As clsLabelTextUbicazione = Nothing
        Public Sub New(ByRef Control As clsLabelTextUbicazione)
            Me.oControl = Control
        End Sub

        ''' <summary>
        ''' Hidden from the grid, so the label itself cannot be edited there; subclasses use it to
        ''' reach the label.
        ''' </summary>
        <Browsable(False)> _
        Property Control() As clsLabelTextUbicazione
            Get
                Return oControl
            End Get
            Set(ByVal oLabel As clsLabelTextUbicazione)
                Me.oControl = oLabel
            End Set
        End Property

        <Category("Testo") _
             , Description("Visibile.") _
             , DisplayName("Visibile")> _
        Public Property Visible() As Boolean
            Get
                ' Visible is read from the border style, following the same solid/dotted rule as
                ' ChangeCheckedTesto.
                Return (Me.oControl.BorderType = DashStyle.Solid)
            End Get
            Set(ByVal lVisible As Boolean)
                If lVisible Then
                    Me.oControl.BorderType = DashStyle.Solid
                Else
                    Me.oControl.BorderType = DashStyle.Dot
                End If
            End Set
        End Property

        <Category("Testo") _
             , Description("Carattere.") _
             , DisplayName("Carattere")> _
        Public Property Font() As Font
            Get
                Return Me.oControl.Font
            End Get
            Set(ByVal value As Font)
                Me.oControl.Font = value
            End Set
        End Property

        <Category("Testo") _
             , Description("Colore del Testo.") _
             , DisplayName("Colore del Testo")> _
        Public Property ForeColor() As Color
            Get
                Return Me.oControl.ForeColor
            End Get
            Set(ByVal value As Color)
                Me.oControl.ForeColor = value
            End Set
        End Property

        <Category("Testo") _
             , Description("Colore dello Sfondo.") _
             , DisplayName("Colore dello Sfondo")> _
        Public Property BackColor() As Color
            Get
                Return Me.oControl.MyBackColor
            End Get
            Set(ByVal value As Color)
                Me.oControl.MyBackColor = value
                ' Invalidate forces a repaint so the new background shows at once.
                Me.oControl.Invalidate()
            End Set
        End Property

        <Category("Testo") _
             , Description("Indicare la posizione del testo.") _
             , DisplayName("Posizione")> _
        Public Overridable Property Dock() As ContentAlignment
            Get
                Return Me.oControl.ContentAlignment
            End Get
            Set(ByVal value As ContentAlignment)
                Me.oControl.ContentAlignment = value
            End Set
        End Property

        <Category("Testo") _
             , Description("Indicare se la posizione della scritta deve occupare tutta la riga.") _
             , DisplayName("Esteso")> _
        Public Overridable Property Extend() As Boolean
            Get
                Return Me.oControl.Extended
            End Get
            Set(ByVal value As Boolean)
                Me.oControl.Extended = value
            End Set
        End Property

        <Category("Testo") _
             , Description("Opacita'") _
             , DisplayName("Opacita'") _
             , DefaultValue("100") _
             , Editor(GetType(OpacityEditor), GetType(UITypeEditor))> _
        Public Property Opacity() As String
            Get
                Return Me.oControl.Opacity & " %"
            End Get
            Set(ByVal value As String)
                ' Example: "75 %" becomes "75" and sets opacity 75; text that is not numeric, such
                ' as "abc", sets 100.
                Dim sValue As String = value.ToString.Replace(" ", "").Replace("%", "")
                If IsNumeric(sValue) Then
                    Me.oControl.Opacity = Integer.Parse(sValue)
                Else
                    Me.oControl.Opacity = 100
                End If

                Me.oControl.Invalidate()
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Drop-down editor that lets the grid set Opacity with a 0 to 100 trackbar.
    ''' </summary>
    Public Class OpacityEditor
        Inherits UITypeEditor

        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
            Return UITypeEditorEditStyle.DropDown
        End Function

        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
            Dim editorService As IWindowsFormsEditorService
            editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            ' Without the editor service, the value is returned unchanged and the property keeps
            ' its text.
            If (Not (editorService Is Nothing)) Then
                Dim oTrackBar As New TrackBar
                oTrackBar.Minimum = 0
                oTrackBar.Maximum = 100

                ' Assign the value of the property to the track bar 
                Dim sValue As String = value.ToString.Replace(" ", "").Replace("%", "")
                ' Example: "40 %" puts the trackbar at 40; text that is not numeric puts it at
                ' 100.
                If IsNumeric(sValue) Then
                    oTrackBar.Value = Integer.Parse(sValue)
                Else
                    oTrackBar.Value = 100
                End If

                oTrackBar.TickFrequency = 1
                ' Display the track bar. 
                editorService.DropDownControl(oTrackBar)
                ' Set the return value to that of the track bar. 
                value = oTrackBar.Value.ToString + " %"
            End If
            Return value
        End Function
    End Class

    ''' <summary>
    ''' Wrapper for the standard label: hides position and extension, and adds image and border
    ''' settings. Border edits reach CaptureBorderChanged, which the form hooks to the label's
    ''' BorderChanged event.
    ''' </summary>
    Private Class clsPropertiesTextStandard
        Inherits clsPropertiesText

        Public Sub New(ByVal Control As clsLabelTextUbicazione)
            MyBase.New(Control)
        End Sub

        <Browsable(False)> _
        Public Overrides Property Dock() As ContentAlignment
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal value As ContentAlignment)
                MyBase.Dock = value
            End Set
        End Property

        <Browsable(False)> _
        Public Overrides Property Extend() As Boolean
            Get
                Return MyBase.Extend
            End Get
            Set(ByVal value As Boolean)
                MyBase.Extend = value
            End Set
        End Property

        <Category("Immagine") _
             , Description("Indicare l'immagine di sfondo da utilizzare.") _
             , DisplayName("Immagine")> _
        Public Property Image() As Image
            Get
                Return Me.Control.ImageInside
            End Get
            Set(ByVal value As Image)
                ' Setting the image goes through the label's ImageInside, whose change event
                ' updates the object's external image and the preview.
                Me.Control.ImageInside = value
            End Set
        End Property

        <Category("Immagine") _
             , Description("Indicare la posizione dell'immagine.") _
             , DisplayName("Posizione Immagine")> _
        Public Property ImageAlign() As ContentAlignment
            Get
                Return Me.Control.ImageAlignInside
            End Get
            Set(ByVal value As ContentAlignment)
                Me.Control.ImageAlignInside = value
            End Set
        End Property

        <Category("Bordo") _
             , Description("Indicare la dimensione del bordo.") _
             , DisplayName("Dimensione Bordo")> _
        Public Property BorderSize() As Single
            Get
                Return Me.Control.BorderSize
            End Get
            Set(ByVal value As Single)
                ' The border size becomes the preview's MarginBase, so the border strips and grid
                ' cells are resized through CaptureBorderChanged.
                Me.Control.BorderSize = value
            End Set
        End Property

        <Category("Bordo") _
             , Description("Indicare il colore del bordo.") _
             , DisplayName("Colore Bordo")> _
        Public Property BorderColor() As Color
            Get
                Return Me.Control.BorderColor
            End Get
            Set(ByVal value As Color)
                Me.Control.BorderColor = value
            End Set
        End Property

        <Category("Bordo") _
             , Description("Indicare il colore del bordo quando selezionato.") _
             , DisplayName("Colore Bordo Selezionato")> _
        Public Property BorderColorSelected() As Color
            Get
                Return Me.Control.BorderColorSelected
            End Get
            Set(ByVal value As Color)
                Me.Control.BorderColorSelected = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Wrapper for the state label: keeps position and extension and adds image settings;
    ''' CaptureStateImageChange stores those image settings in the entry of the state named by the
    ''' label's Tag.
    ''' </summary>
    Private Class clsPropertiesTextStato
        Inherits clsPropertiesText

        Public Sub New(ByVal Control As clsLabelTextUbicazione)
            MyBase.New(Control)
        End Sub

        <Category("Immagine") _
             , Description("Indicare l'immagine da associare allo stato.") _
             , DisplayName("Immagine Visibile")> _
        Public Property ImageVisible() As Boolean
            Get
                Return Me.Control.ImageVisible
            End Get
            Set(ByVal value As Boolean)
                ' For a specific state this flag is stored together with the image; for the common
                ' "STATE" Tag only the flag is stored.
                Me.Control.ImageVisible = value
            End Set
        End Property


        <Category("Immagine") _
             , Description("Indicare l'immagine di sfondo da utilizzare.") _
             , DisplayName("Immagine")> _
        Public Property Image() As Image
            Get
                Return Me.Control.ImageInside
            End Get
            Set(ByVal value As Image)
                Me.Control.ImageInside = value
            End Set
        End Property

        <Category("Immagine") _
             , Description("Indicare la posizione dell'immagine.") _
             , DisplayName("Posizione Immagine")> _
        Public Property ImageAlign() As ContentAlignment
            Get
                Return Me.Control.ImageAlignInside
            End Get
            Set(ByVal value As ContentAlignment)
                Me.Control.ImageAlignInside = value
            End Set
        End Property
    End Class

#End Region


End Class
