''' <summary>
''' A waiting form whose public properties pass straight through to three child controls: a picture
''' box for an image, a label for text, and a Vista-style progress panel for the maximum and current
''' value. Setting the image or text repaints that control at once, and setting Value also pumps
''' pending window messages, so progress stays visible while the caller runs long work on the UI
''' thread.
''' </summary>
Public Class frmProgressBar
    ''' <summary>
    ''' Holds the last icon given to InfoIcon; Nothing until one is set.
    ''' </summary>
    Dim oIcon As System.Drawing.Icon = Nothing

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Public Sub ApplyHourglassImage()
        Me.InfoImage = My.Resources.hourglass
    End Sub

    Public Property InfoImage() As Image
        Get
            Return Me.pctWaiting.Image
        End Get
        Set(ByVal Valore As Image)
            Me.pctWaiting.Image = Valore
            ' Refresh repaints immediately, so the new image shows even when the caller is busy.
            Me.pctWaiting.Refresh()
        End Set
    End Property

    Public Property InfoImageSize() As Size
        Get
            Return Me.pctWaiting.Size
        End Get
        Set(ByVal Valore As Size)
            Me.pctWaiting.Size = Valore
        End Set
    End Property
    Public Property InfoImageSizeMode() As PictureBoxSizeMode
        Get
            Return Me.pctWaiting.SizeMode
        End Get
        Set(ByVal Valore As PictureBoxSizeMode)
            Me.pctWaiting.SizeMode = Valore
        End Set
    End Property


    Public Property InfoIcon() As System.Drawing.Icon
        Get
            Return oIcon
        End Get
        Set(ByVal Valore As System.Drawing.Icon)
            oIcon = Valore
            ' A Nothing icon is stored but leaves the current image unchanged.
            If oIcon IsNot Nothing Then
                Me.InfoImage = oIcon.ToBitmap()
            End If
        End Set
    End Property

    Public Property InfoText() As String
        Get
            Return lblInfo.Text
        End Get
        Set(ByVal Valore As String)
            lblInfo.Text = Valore
            lblInfo.Refresh()
        End Set
    End Property


    Public Property MaxValue() As Long
        Get
            Return Me.ClsPanelProgressBarLikeVista.MaxValue
        End Get
        Set(ByVal Valore As Long)
            Try
                ' Any exception from the panel is discarded, so the caller never sees a failed
                ' assignment.
                Me.ClsPanelProgressBarLikeVista.MaxValue = Valore
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property Value() As Long
        Get
            Return Me.ClsPanelProgressBarLikeVista.Value

        End Get
        Set(ByVal Valore As Long)
            Try
                Me.ClsPanelProgressBarLikeVista.Value = Valore
                ' DoEvents handles queued messages so the bar repaints and the form stays
                ' responsive during the caller's loop.
                Application.DoEvents()
            Catch ex As Exception

            End Try
        End Set
    End Property

End Class
