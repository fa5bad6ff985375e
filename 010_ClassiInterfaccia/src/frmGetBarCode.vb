Public Class frmGetBarCode


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.pnlBarCode.ControlLinked = UsrKeyT9.txtValue
        AddHandler Me.UsrKeyT9.OptionClick, AddressOf CaptureOptionClick
        ' Keeps Enter out of the text so it can confirm the dialog through KeyDown.
        Me.UsrKeyT9.txtValue.AcceptsReturn = False

        AddHandler Me.UsrKeyT9.txtValue.KeyPress, AddressOf CaptureKeyPress
        AddHandler Me.UsrKeyT9.txtValue.KeyDown, AddressOf CaptureKeyDown

    End Sub

    ''' <summary>
    ''' A scanner ends the code with a carriage return or a line feed: it confirms the dialog and
    ''' stays out of the text.
    ''' </summary>
    Private Sub CaptureKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ControlChars.Lf Then
            e.Handled = True
            Me.Accept()
        End If
    End Sub

    Private Sub CaptureKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Me.Accept()
            Return
        End If

        If e.KeyCode = Windows.Forms.Keys.Return Then Me.Accept()

    End Sub

    Private Sub CaptureOptionClick(ByVal Value As String)
        If Value = "OK" Then Me.Accept() : Return
        ' EXIT closes the dialog with Abort even when a value was entered.
        If Value = "EXIT" Then Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return UsrKeyT9.Value
        End Get
    End Property

    Private Sub Accept()
        ' An empty or blank value leaves the dialog open, so OK is never returned without a
        ' barcode.
        If UsrKeyT9.Value.Trim = "" Then Return
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
