''' <summary>
''' A dialog for choosing a screen resolution, a screen mode and a keyboard type (CASSA or ORDINI),
''' which reports the chosen size to the caller. The resolution radio buttons in GroupBox1 carry
''' captions such as "1024 x 768". Checking one of them, or switching the keyboard type, parses that
''' caption into txtWidth and txtHeight. It also shows the remaining keyboard area, after
''' subtracting GetSizeToRemove, in the two labels. After OK, callers read DefVideoSizeAll,
''' DefVideoWidth, DefVideoHeight, ScreenMode and GetDescrSize.
''' </summary>
Public Class frmDefVideoTastiera
    Inherits ClassiInterfaccia.frmBase


#Region " Costanti "
    ''' <summary>
    ''' Returns the margins subtracted from a resolution: 0 wide and 33 high when the flag is True,
    ''' otherwise 305 wide and 173 high. The initial values repeat the Else branch.
    ''' </summary>
    Public Shared Function GetSizeToRemove(ByVal lTastieraordini As Boolean) As Size
        Dim nWidthToRemove As Integer = 305
        Dim nHeightToRemove As Integer = 165 + 8
        If lTastieraordini Then
            nWidthToRemove = 0
            nHeightToRemove = 33
        Else
            nWidthToRemove = 305
            nHeightToRemove = 165 + 8
        End If
        Return New Size(nWidthToRemove, nHeightToRemove)
    End Function
    ''' <summary>
    ''' Subtracts the margins without clamping: 1024 x 768 gives 719 x 595 when the flag is False
    ''' and 1024 x 735 when it is True, while a screen narrower than 305 gives a negative width.
    ''' </summary>
    Public Shared Function CalcTastieraFromSizeScreen(ByVal Screen As Size, ByVal lTastieraOrdini As Boolean) As Size
        Dim nWidth As Integer = Screen.Width - GetSizeToRemove(lTastieraOrdini).Width
        Dim nHeight As Integer = Screen.Height - GetSizeToRemove(lTastieraOrdini).Height
        Return New Size(nWidth, nHeight)
    End Function
#End Region

    ''' <summary>
    ''' Holds the "W x H" description; it is set from SizeDefault in the constructor and replaced
    ''' each time a captioned radio becomes checked.
    ''' </summary>
    Private cDecSize As String = ""
    Public Sub New(ByVal SizeDefault As Size, ByVal ScreenMode As ClassiArticolo.clsTastiera.DefScreenMode)
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        cDecSize = SizeDefault.Width.ToString & " x " & SizeDefault.Height.ToString
        Me.ScreenMode = ScreenMode
        ' Handlers are attached before the default radio is checked, so that checking it raises
        ' CaptureRadioCheckedChange and fills the numeric fields and labels.
        Me.InitHandlerRadioButtons()
        Dim lDefFound As String = SizeDefault.Width.ToString & " x " & SizeDefault.Height.ToString
        ' Every control in GroupBox1 is cast to RadioButton. The caption must match the text
        ' exactly, and if none matches nothing is checked and the fields keep their designer
        ' values.
        For Each r As RadioButton In GroupBox1.Controls
            If r.Text = lDefFound Then
                r.Checked = True
                Exit For
            End If
        Next
    End Sub

    Private Sub InitHandlerRadioButtons()
        For Each r As RadioButton In GroupBox1.Controls
            AddHandler r.CheckedChanged, AddressOf Me.CaptureRadioCheckedChange
        Next
    End Sub
    Public Function GetDescrSize() As String
        Return cDecSize
    End Function
    ''' <summary>
    ''' Builds the same "W x H" format as the captions, so Size(800, 600) gives "800 x 600", which
    ''' can match a radio caption.
    ''' </summary>
    Public Shared Function GetDescrSize(ByVal Size As Size) As String
        Return Size.Width.ToString.Trim & " x " & Size.Height.ToString.Trim
    End Function

    ''' <summary>
    ''' Fires for both the radio being unchecked and the one being checked; only the checked one
    ''' does any work.
    ''' </summary>
    Private Sub CaptureRadioCheckedChange(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim rd As RadioButton = CType(sender, RadioButton)
            Dim nWidth As Long = 0
            Dim nHeight As Long = 0
            If rd.Checked = True Then
                ' Captions are split on single spaces, so parts(0) is the width and parts(2) the
                ' height: "1280 x 1024" gives 1280 and 1024. A checked radio without "x" leaves
                ' both at 0, and any parse error is swallowed by the empty Catch.
                If rd.Text.Contains("x") Then
                    Dim parts() As String = rd.Text.Split(" "c)
                    nWidth = CInt(parts(0))
                    nHeight = CInt(parts(2))
                    cDecSize = nWidth.ToString & " x " & nHeight.ToString
                End If
                Me.txtWidth.Value = CDec(nWidth)
                Me.txtHeight.Value = CDec(nHeight)
                ' The labels show resolution minus margins for the current keyboard type, the same
                ' figures DefVideoWidth and DefVideoHeight return.
                Me.lblWidthTas.Text = CStr(nWidth - GetSizeToRemove(Me.radioORDINI.Checked).Width)
                Me.lblHeightTas.Text = CStr(nHeight - GetSizeToRemove(Me.radioORDINI.Checked).Height)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnESC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Public ReadOnly Property DefVideoSizeAll() As Size
        Get
            ' The full resolution, with no margins removed.
            Return New Size(CInt(txtWidth.Value), CInt(txtHeight.Value))
        End Get
    End Property
    Public ReadOnly Property DefVideoWidth() As Integer
        Get
            ' For example, with txtWidth at 1024 and CASSA selected this returns 1024 - 305 = 719.
            Return CInt(txtWidth.Value - GetSizeToRemove(Me.radioORDINI.Checked).Width)
        End Get
    End Property
    Public ReadOnly Property DefVideoHeight() As Integer
        Get
            Return CInt(txtHeight.Value - GetSizeToRemove(Me.radioORDINI.Checked).Height)
        End Get
    End Property
    Public Property ScreenMode() As ClassiArticolo.clsTastiera.DefScreenMode
        Get
            ' If none of the three radios is checked, the getter falls through and returns the
            ' enum's default value.
            If radioDefVideoMAXIMIZE.Checked Then
                Return ClassiArticolo.clsTastiera.DefScreenMode.Normal
            ElseIf radioDefVideoEXACT.Checked Then
                Return ClassiArticolo.clsTastiera.DefScreenMode.EXACT
            ElseIf radioDefVideoPROPORTIONAL.Checked Then
                Return ClassiArticolo.clsTastiera.DefScreenMode.PROPORTIONAL
            End If
        End Get
        Set(ByVal value As ClassiArticolo.clsTastiera.DefScreenMode)
            ' Checks one radio and explicitly clears the other two; any value outside the three
            ' cases leaves the radios unchanged.
            Select Case value
                Case ClassiArticolo.clsTastiera.DefScreenMode.Normal
                    Me.radioDefVideoMAXIMIZE.Checked() = True
                    Me.radioDefVideoEXACT.Checked() = False
                    Me.radioDefVideoPROPORTIONAL.Checked() = False
                    Exit Select
                Case ClassiArticolo.clsTastiera.DefScreenMode.EXACT
                    Me.radioDefVideoMAXIMIZE.Checked() = False
                    Me.radioDefVideoEXACT.Checked() = True
                    Me.radioDefVideoPROPORTIONAL.Checked() = False
                    Exit Select
                Case ClassiArticolo.clsTastiera.DefScreenMode.PROPORTIONAL
                    Me.radioDefVideoMAXIMIZE.Checked() = False
                    Me.radioDefVideoEXACT.Checked() = False
                    Me.radioDefVideoPROPORTIONAL.Checked() = True
                    Exit Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Switching keyboard type raises this handler and radioORDINI's, so AdjustToRemove runs twice
    ''' with the same result.
    ''' </summary>
    Private Sub radioCASSA_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioCASSA.CheckedChanged
        Me.AdjustToRemove()

    End Sub
    Private Sub radioORDINI_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioORDINI.CheckedChanged
        Me.AdjustToRemove()
    End Sub
    ''' <summary>
    ''' Swaps the picture (image 0 for CASSA, image 1 otherwise, ignoring a missing image), then
    ''' recomputes the fields from the checked resolution radio so the labels reflect the new
    ''' margins.
    ''' </summary>
    Private Sub AdjustToRemove()
        If radioCASSA.Checked Then
            Select Case System.Windows.Forms.SystemInformation.ArrangeStartingPosition
                Case Windows.Forms.ArrangeStartingPosition.BottomLeft
                Case Windows.Forms.ArrangeStartingPosition.BottomRight
                Case Windows.Forms.ArrangeStartingPosition.TopLeft
                Case Windows.Forms.ArrangeStartingPosition.TopRight
                Case CType(4, Windows.Forms.ArrangeStartingPosition)
                Case CType(5, Windows.Forms.ArrangeStartingPosition)
                Case CType(6, Windows.Forms.ArrangeStartingPosition)
                Case CType(7, Windows.Forms.ArrangeStartingPosition)
                Case Windows.Forms.ArrangeStartingPosition.Hide
            End Select

            Dim maxWndsize As Size = System.Windows.Forms.SystemInformation.MaxWindowTrackSize
            Dim minimizedSpacing As Size = System.Windows.Forms.SystemInformation.MinimizedWindowSpacingSize
            Dim WorkingArea As Rectangle = System.Windows.Forms.SystemInformation.WorkingArea

            Try
                PictureBox1.Image = ImageListTIPO.Images.Item(0)
            Catch ex As Exception

            End Try
        Else
            Try
                PictureBox1.Image = ImageListTIPO.Images.Item(1)
            Catch ex As Exception

            End Try
        End If
        Dim nWidth As Long = 0
        Dim nHeight As Long = 0
        ' Repeats the caption parsing of CaptureRadioCheckedChange, but without a Try and without
        ' updating cDecSize.
        For Each r As RadioButton In GroupBox1.Controls
            If r.Checked Then
                If r.Text.Contains("x") Then
                    Dim parts() As String = r.Text.Split(" "c)
                    nWidth = CInt(parts(0))
                    nHeight = CInt(parts(2))
                End If
                Me.txtWidth.Value = CDec(nWidth)
                Me.txtHeight.Value = CDec(nHeight)
                Me.lblWidthTas.Text = CStr(nWidth - GetSizeToRemove(Me.radioORDINI.Checked).Width)
                Me.lblHeightTas.Text = CStr(nHeight - GetSizeToRemove(Me.radioORDINI.Checked).Height)
            End If
        Next
    End Sub
End Class
