' Builds a dialog that lists check results as stacked rows, each showing a description, an
' optional detail line and a state picture, and grows its height to fit them. Callers make rows
' with GetNewItem (or the three-argument clsItemCheck constructor) and pass each to AddItem.
' AddItem picks the row's picture from its state, docks the row in pnlItems and resizes the form.
' The OK button closes the dialog with an OK result.
Namespace EvBox
Public Class frmCheckOperazioni

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Stato must be set before this call, because the picture is chosen here and not refreshed
    ''' later; Checked gets image 0, and both Unchecked and Indeterminate get image 1.
    ''' </summary>
    Public Sub AddItem(ByVal oItem As clsItemCheck)
        If oItem.Stato = Windows.Forms.CheckState.Checked Then
            oItem.ImageCheck = ImageListCheck.Images(0)
        Else
            oItem.ImageCheck = ImageListCheck.Images(1)
        End If
        oItem.Dock = Windows.Forms.DockStyle.Top
        pnlItems.Controls.Add(oItem)
        ' Top-docked controls are laid out from the back of the z-order forward, so bringing the
        ' new row to the front docks it last, placing it under the rows already added.
        oItem.BringToFront()
        AdjustSize()
    End Sub
    ''' <summary>
    ''' Takes the lowest Bottom among the rows as the content height and adds fixed chrome to it.
    ''' </summary>
    Private Sub AdjustSize()
        Dim nAdjustH As Integer = 0
        For Each oControl As Windows.Forms.Control In pnlItems.Controls
            If oControl.Bottom > nAdjustH Then
                nAdjustH = oControl.Bottom
            End If
        Next
        ' Example: three 60-pixel rows give a largest Bottom of 180; with pnlMenuTop 40 high, zero
        ' padding and a 3D border height of 2, Height = 33 + 40 + 180 + 0 + 4 = 257.
        Me.Height = 33 + Me.pnlMenuTop.Height + nAdjustH + Me.Padding.Vertical + Windows.Forms.SystemInformation.Border3DSize.Height * 2
    End Sub
    Public Property Title() As String
        Get
            Return Me.lblTitle.Text
        End Get
        Set(ByVal value As String)
            Me.lblTitle.Text = value
            ' Keeps the form's TextForm in step with the visible title label.
            Me.TextForm = value
        End Set
    End Property

    ''' <summary>
    ''' One row of the dialog: a fixed 48x48 picture on the right, with the description and optional
    ''' detail filling the rest.
    ''' </summary>
    Public Class clsItemCheck
        Inherits Windows.Forms.Panel
        Private nStato As Windows.Forms.CheckState = Windows.Forms.CheckState.Unchecked
        Private cDescr As String = ""
        Private cTextDetail As String = ""
        Private oPnlTexts As New Windows.Forms.Panel
        Private oPicture As New Windows.Forms.PictureBox
        Private oLabelDesc As New Windows.Forms.Label
        Private oLabelDetail As New Windows.Forms.Label
        ''' <summary>
        ''' Builds no child controls, so a row made this way shows no text or picture.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal Stato As Windows.Forms.CheckState, _
                       ByVal Descr As String, _
                       ByVal Text As String)

            ' The properties are assigned before InitControls because that method reads
            ' Descrizione and Detail to choose the layout.
            Me.Stato = Stato
            Me.Descrizione = Descr
            Me.Detail = Text
            InitControls()


        End Sub
        Private Sub InitControls()
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, 10, System.Drawing.FontStyle.Bold)
            Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            Me.ForeColor = Color.WhiteSmoke

            ' Example: with zero padding the row is 60 high, so a description paired with a detail
            ' gets (60 - 0) / 2 = 30 pixels.
            Me.Height = 60 + Me.Padding.Vertical


            oPicture.SizeMode = Windows.Forms.PictureBoxSizeMode.CenterImage
            oPicture.Size = New Size(48, 48)
            oPicture.MinimumSize = New Size(48, 48)
            oPicture.MaximumSize = New Size(48, 48)
            oPicture.Dock = Windows.Forms.DockStyle.Right

            Me.Controls.Add(oPicture)
            oPicture.BringToFront()

            ' Brought to the front after the picture, so it is docked last and fills the space
            ' left of the picture.
            oPnlTexts.Dock = Windows.Forms.DockStyle.Fill
            Me.Controls.Add(oPnlTexts)
            oPnlTexts.BringToFront()


            oLabelDesc.Text = Me.Descrizione
            oLabelDesc.AutoSize = False
            oLabelDesc.AutoEllipsis = True
            oLabelDesc.TextAlign = ContentAlignment.MiddleCenter
            ' With no detail text (blank or only spaces), the description fills the whole text
            ' area.
            If Detail.Trim = "" Then
                oLabelDesc.Dock = Windows.Forms.DockStyle.Fill
            Else
                oLabelDesc.Dock = Windows.Forms.DockStyle.Top
                oLabelDesc.Height = (Me.Height - Me.Padding.Vertical) / 2
            End If

            oPnlTexts.Controls.Add(oLabelDesc)
            oLabelDesc.BringToFront()

            If Detail.Trim <> "" Then
                oLabelDetail.Text = Me.Detail
                oLabelDetail.AutoSize = False
                oLabelDetail.AutoEllipsis = True
                oLabelDetail.TextAlign = ContentAlignment.MiddleLeft
                ' Docked after the Top description, it fills the lower half of the text area.
                oLabelDetail.Dock = Windows.Forms.DockStyle.Fill
                oPnlTexts.Controls.Add(oLabelDetail)
                oLabelDetail.BringToFront()
            End If

        End Sub

        Public Property ImageCheck() As Image
            Get
                Return oPicture.Image
            End Get
            Set(ByVal value As Image)
                oPicture.Image = value
            End Set
        End Property
        ''' <summary>
        ''' Stato, Descrizione and Detail only store values; changing them after construction does
        ''' not update the labels or the picture.
        ''' </summary>
        Public Property Stato() As Windows.Forms.CheckState
            Get
                Return nStato
            End Get
            Set(ByVal value As Windows.Forms.CheckState)
                nStato = value
            End Set
        End Property
        Public Property Descrizione() As String
            Get
                Return cDescr
            End Get
            Set(ByVal value As String)
                cDescr = value
            End Set
        End Property
        Public Property Detail() As String
            Get
                Return cTextDetail
            End Get
            Set(ByVal value As String)
                cTextDetail = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' When Text is omitted it defaults to empty, which gives a row with only the centred
    ''' description.
    ''' </summary>
    Public Shared Function GetNewItem(ByVal Stato As Windows.Forms.CheckState, _
                                      ByVal Descr As String, _
                                      Optional ByVal Text As String = "")
        Return New clsItemCheck(Stato, Descr, Text)
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a modal form closes it and returns OK to the caller of
        ' ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
