''' <summary>
''' A modal dialog that lists options as check boxes and returns the values of the checked ones.
''' Callers add options with AddOption before showing the form. Once the user picks OK or Abort,
''' which sets DialogResult, callers read SelectedItems. The All, None and Reverse buttons change
''' every option at once.
''' </summary>
Public Class frmMenuChecks
    Public Sub New()
        Me.InitializeComponent()
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK_c.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnABORT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnABORT_c.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Public Sub AddOption(ByVal Text As String, ByVal Value As Object)
        Dim chk As New clsBoxCheckBox
        chk.Text = Text
        chk.Tag = Value
        chk.CheckAlign = ContentAlignment.MiddleLeft
        chk.SizeCheckBox = New System.Drawing.Size(30, 30)
        chk.Font = Me.Font
        ' Each option spans the client width less the horizontal padding and is at least 50 pixels
        ' tall. For example, a client width of 400 with 10 pixels of padding on each side gives a
        ' minimum size of 380 by 50.
        chk.MinimumSize = New Size(Me.ClientRectangle.Width - Me.Padding.Horizontal, 50)
        AddHandler chk.Click, AddressOf CaptureCheckClick
        pnlItems.Controls.Add(chk)
    End Sub

    Public Sub AddOption(ByVal Text As String, ByVal Value As Object, ByVal Checked As Boolean)
        Dim chk As New clsBoxCheckBox
        chk.Text = Text
        chk.Tag = Value
        chk.CheckAlign = ContentAlignment.MiddleLeft
        chk.SizeCheckBox = New System.Drawing.Size(30, 30)
        chk.Font = Me.Font
        chk.MinimumSize = New Size(Me.ClientRectangle.Width - Me.Padding.Horizontal, 50)
        ' This is the only difference from the two-argument overload, which leaves the check box
        ' at its default state.
        chk.Checked = Checked
        AddHandler chk.Click, AddressOf CaptureCheckClick
        pnlItems.Controls.Add(chk)
    End Sub

    Private Sub CaptureCheckClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chk As clsBoxCheckBox = DirectCast(sender, clsBoxCheckBox)
        ' Each Click inverts the Checked state of the check box that raised it.
        chk.Checked = Not chk.Checked
    End Sub

    Public Function SelectedItems() As Collection
        Dim ris As New Collection
        ' The loop casts every control in pnlItems to clsBoxCheckBox, so the panel must hold
        ' nothing else. Values come back in panel order, duplicates are kept, and the result is
        ' empty when nothing is checked.
        For Each currItem As clsBoxCheckBox In pnlItems.Controls
            If currItem.Checked Then
                ris.Add(currItem.Tag)
            End If
        Next
        Return ris
    End Function

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        For Each currItem As clsBoxCheckBox In pnlItems.Controls
            currItem.Checked = True
        Next
    End Sub

    Private Sub btnNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNone.Click
        For Each currItem As clsBoxCheckBox In pnlItems.Controls
            currItem.Checked = False
        Next
    End Sub

    Private Sub btnReverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReverse.Click
        For Each currItem As clsBoxCheckBox In pnlItems.Controls
            currItem.Checked = Not currItem.Checked
        Next
    End Sub
End Class
