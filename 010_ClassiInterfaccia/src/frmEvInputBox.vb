''' <summary>
''' Shows a modal prompt and returns the entered text, or an empty string unless the user confirms
''' with OK. Each shared GetInputValue builds the form with a prompt and an initial value, sets the
''' title and mode, shows the dialog, reads Value, then closes and disposes the form. IsMultiLine
''' decides which control is shown and which one Value reads, so it must be set before ShowDialog.
''' </summary>
Public Class frmEvInputBox
    Private lIsMultiLine As Boolean = False
    ''' <summary>
    ''' A cancelled prompt and an empty confirmed entry both return "".
    ''' </summary>
    Public Shared Function GetInputValue(ByVal cTitle As String, ByVal cDesc As String, ByVal cValue As String, ByVal lMultiLine As Boolean) As String
        Dim cRet As String = ""
        Dim frm As New frmEvInputBox(cDesc, cValue)

        frm.Title = cTitle
        frm.IsMultiLine = lMultiLine

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cRet = frm.Value
        End If

        frm.Close()
        frm.Dispose()

        Return cRet
    End Function

    ''' <summary>
    ''' Always single-line: the array fills the combo's list, and the result is whatever text the
    ''' combo holds, picked or typed.
    ''' </summary>
    Public Shared Function GetInputValue(ByVal cTitle As String, ByVal cDesc As String, ByVal aValue As String()) As String
        Dim cRet As String = ""
        Dim frm As New frmEvInputBox(cDesc, "")

        frm.Title = cTitle
        frm.IsMultiLine = False

        frm.Items.Clear()
        For Each cElement As String In aValue
            frm.Items.Add(cElement)
        Next

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cRet = frm.Value
        End If

        frm.Close()
        frm.Dispose()

        Return cRet
    End Function

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Sub New(ByVal cDesc As String, ByVal cValue As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblPrompt.Text = cDesc
        cmbValue.Text = cValue
        ' Both controls get the initial value, so Value returns it whichever mode is set later.
        txtMultiLine.Text = cValue

    End Sub

    Public ReadOnly Property Value() As String
        Get
            ' IIf evaluates both texts, and the flag chooses which one is returned.
            Return CStr(IIf(IsMultiLine, txtMultiLine.Text, cmbValue.Text))
        End Get
    End Property

    Public ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
        Get
            Return cmbValue.Items
        End Get
    End Property

    Public Property Description() As String
        Get
            Return lblPrompt.Text
        End Get
        Set(ByVal value As String)
            lblPrompt.Text = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.TextForm
        End Get
        Set(ByVal value As String)
            Me.TextForm = value
        End Set
    End Property

    Public Property IsMultiLine() As Boolean
        Get
            Return lIsMultiLine
        End Get
        Set(ByVal value As Boolean)
            lIsMultiLine = value
            ' The form is taller in multiline mode (403 high against 171) to fit the text box.
            If lIsMultiLine = True Then
                cmbValue.Visible = False
                txtMultiLine.Visible = True
                Me.Size = New Size(403, 403)
            Else
                cmbValue.Visible = True
                txtMultiLine.Visible = False
                Me.Size = New Size(403, 171)

            End If
        End Set
    End Property
End Class
