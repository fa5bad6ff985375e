''' <summary>
''' A panel showing one gallery entry: a bordered number label on the left and, beside it, a panel
''' painted with the image at its natural size, with the item sized to fit both. Clicks and drag
''' events on either child go to shared handlers. Those handlers raise ItemClick and
''' ItemDragFileName, so the owner never handles the children directly. Indice drives the label text
''' and tab order, Selected only recolours the label, and assigning Image resizes the picture panel
''' and then the whole item.
''' </summary>
Public Class clsImageGalleryItem
    Inherits System.Windows.Forms.Panel


    Sub New(ByVal Indice As Long, ByVal Image As System.Drawing.Image)

        Me.Font = New Font("Tahoma", 10, FontStyle.Bold)

        LabelIndice = New System.Windows.Forms.Label()
        LabelIndice.Text = Indice.ToString()
        LabelIndice.Dock = DockStyle.Left
        LabelIndice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LabelIndice.ForeColor = Color.Black

        Dim stringSize As System.Drawing.Size
        ' The text is measured in the panel's bold Tahoma, wrapped at 50 pixels, and 50 pixels of
        ' padding are added. For example, a measured width of 20 gives a 70-pixel label.
        Using g As System.Drawing.Graphics = Me.CreateGraphics()
            stringSize = g.MeasureString(Indice.ToString(), Me.Font, 50).ToSize()
        End Using
        LabelIndice.Width = stringSize.Width + 50

        LabelIndice.BorderStyle = BorderStyle.FixedSingle

        Picture = New System.Windows.Forms.Panel()
        Picture.BackgroundImage = Image
        Picture.BackgroundImageLayout = ImageLayout.None
        Picture.Dock = DockStyle.Left
        Picture.Size = Image.Size
        Picture.BorderStyle = BorderStyle.Fixed3D
        Picture.AllowDrop = True

        BorderStyle = BorderStyle.Fixed3D
        AllowDrop = True
        LabelIndice.AllowDrop = True

        ' The extra pixel is added to the width, and the height follows the image, so the docked
        ' label stretches to the image height.
        Me.Size = New Size(LabelIndice.Width + Picture.Size.Width + 1, Picture.Height)
        Me.Controls.Add(LabelIndice)
        Me.Controls.Add(Picture)

        LabelIndice.Visible = True
        Picture.Visible = True

        ' Docking lays out from the back of the z-order, so bringing Picture to front last lets
        ' the label claim the left edge first and the picture sit to its right.
        LabelIndice.BringToFront()
        Picture.BringToFront()

        AddHandler LabelIndice.MouseClick, AddressOf CaptureMouseClick
        AddHandler LabelIndice.DragEnter, AddressOf CaptureDragEnter
        AddHandler LabelIndice.DragDrop, AddressOf CaptureDragDrop

        AddHandler Picture.MouseClick, AddressOf CaptureMouseClick
        AddHandler Picture.DragEnter, AddressOf CaptureDragEnter
        AddHandler Picture.DragDrop, AddressOf CaptureDragDrop

        ' Assigned through the property so TabIndex and the label text are set as well.
        Me.Indice = Indice
    End Sub

    Dim nIndice As Long = 0
    Dim lSelected As Boolean = False
    Public WithEvents LabelIndice As System.Windows.Forms.Label = Nothing
    Public WithEvents Picture As System.Windows.Forms.Panel = Nothing
    Private Sub CaptureMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent ItemClick(Me)
    End Sub

    Public Event ItemClick(ByVal sender As clsImageGalleryItem)
    Private Sub CaptureDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If e.Data.GetDataPresent(DataFormats.Bitmap) = True Then

            e.Effect = DragDropEffects.Copy

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Try
                ' Only the first dropped path is checked. Any exception leaves Effect unset, so
                ' the drop is refused.
                Dim FileName() As String = e.Data.GetData(DataFormats.FileDrop)
                If System.IO.File.Exists(FileName(0)) Then
                    e.Effect = DragDropEffects.Copy
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
    Public Event ItemDragFileName(ByVal sender As clsImageGalleryItem, ByVal ImageFile As String)

    Private Sub CaptureDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Try
                Dim FileName() As String = e.Data.GetData(DataFormats.FileDrop)
                If System.IO.File.Exists(FileName(0)) Then
                    ' Only the path is passed on, and loading the image is left to the event's
                    ' handler.
                    RaiseEvent ItemDragFileName(Me, FileName(0))
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

    Public Shadows Property Image As System.Drawing.Image
        Get
            Return Picture.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            Picture.BackgroundImage = value
            ' Reads back the value just assigned, then recomputes the item size with the same
            ' formula as the constructor.
            Picture.Size = Me.Image.Size
            Me.Size = New Size(LabelIndice.Width + Picture.Size.Width + 1, Picture.Height)
        End Set
    End Property

    Public Property Indice() As Long
        Get
            Return nIndice
        End Get
        Set(ByVal value As Long)
            nIndice = value
            ' CInt throws an OverflowException for values outside the Int32 range, so such indices
            ' cannot be set.
            Me.TabIndex = CInt(nIndice)
            LabelIndice.Text = nIndice.ToString()
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return lSelected
        End Get
        Set(ByVal value As Boolean)
            lSelected = value
            If lSelected Then
                ' A red number is the only visual mark of selection.
                LabelIndice.ForeColor = Color.Red
            Else
                LabelIndice.ForeColor = Color.Black
            End If
        End Set
    End Property
End Class
