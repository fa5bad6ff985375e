' Shows a modal picker of connection names read from tnsevolution.ini, found beside the running
' assembly, and returns the chosen one. OpenConnectionForm builds the form, whose constructor
' calls InitConnections to turn matching file lines into buttons. A click runs CaptureSelection,
' which stores that button's tag, highlights it and, for the manual entry, lays a text box over
' it. btnOK_Click then closes with the tag or the typed text. Each construction also refills the
' shared update name from the file.
Imports System.Windows.Forms

Public Class frmConnect
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Holds the tag of the clicked button, or the typed manual name; btnAbort_Click resets it to
    ''' empty.
    ''' </summary>
    Dim cSelectedItem As String
    Dim lAddManualName As Boolean = False

    Public Sub New(Optional ByVal AddManualName As Boolean = False)
        InitializeComponent()
        lAddManualName = AddManualName
        ' Must follow InitializeComponent and the flag assignment, because it fills pnlConnect and
        ' reads lAddManualName.
        InitConnections()
    End Sub

    Public ReadOnly Property SelectedItem() As String
        Get
            Return cSelectedItem
        End Get
    End Property

    Private Shared cTnsNameAggiornamento As String = ""
    Public Shared ReadOnly Property TnsNameAggiornamento() As String
        Get
            Return cTnsNameAggiornamento
        End Get
    End Property

    Private Sub InitConnections()
        ' Shared across instances and cleared on every construction, so it reflects only the most
        ' recently read file.
        cTnsNameAggiornamento = ""
        Try
            Dim cPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
            Dim oFilePath As New System.IO.FileInfo(cPath)
            Dim cFileIni As String = oFilePath.DirectoryName & "\tnsevolution.ini"
            If System.IO.File.Exists(cFileIni) Then
                Dim aLinee() As String = System.IO.File.ReadAllLines(cFileIni)
                For Each cLinea As String In aLinee
                    ' A line such as "[Produzione]:PROD" splits into "[Produzione" and ":PROD";
                    ' dropping the first character of each gives button text "Produzione" and tag
                    ' "PROD".
                    If cLinea.StartsWith("[") AndAlso cLinea.Contains("]:") Then
                        Dim cTesto As String = cLinea.Split("]")(0)
                        Dim cTns As String = cLinea.Split("]")(1)
                        cTesto = cTesto.Substring(1)
                        cTns = cTns.Substring(1)
                        Dim oBtn As New ClassiInterfaccia.clsBoxButton()
                        oBtn.Tag = cTns
                        oBtn.Text = cTesto
                        oBtn.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectSimple
                        oBtn.Height = 45
                        oBtn.Dock = DockStyle.Top
                        AddHandler oBtn.MouseClick, AddressOf CaptureSelection
                        pnlConnect.Controls.Add(oBtn)
                        ' With Dock Top, a control brought to the front is docked last and so sits
                        ' below the earlier ones, so buttons appear in file order from the top.
                        oBtn.BringToFront()
                    ElseIf cLinea.StartsWith("*AGGIORNAMENTO*:") Then
                        ' If several lines carry this prefix, the last one wins.
                        cTnsNameAggiornamento = cLinea.Replace("*AGGIORNAMENTO*:", "")
                    End If
                Next
            End If
            If lAddManualName Then
                Dim oBtn As New ClassiInterfaccia.clsBoxButton()
                ' The button's tag is only a marker. If the text box is left blank, OK does
                ' not close the dialog.
                oBtn.Tag = "#MANUALE#"
                oBtn.Text = "Altro"
                oBtn.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.RoundRectSimple
                oBtn.Height = 45
                oBtn.Dock = DockStyle.Top
                AddHandler oBtn.MouseClick, AddressOf CaptureSelection
                pnlConnect.Controls.Add(oBtn)
                oBtn.BringToFront()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CaptureSelection(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim oBtn As ClassiInterfaccia.clsBoxButton = CType(sender, ClassiInterfaccia.clsBoxButton)
            cSelectedItem = oBtn.Tag
            ' Every button is visited so the clicked one turns bold yellow and any previously bold
            ' one goes back to regular orange; buttons sharing a tag all highlight.
            For Each oCtrl As Control In pnlConnect.Controls
                If oCtrl.Name <> "txtConnessioneManuale" Then
                    Dim oB As ClassiInterfaccia.clsBoxButton = Nothing
                    Try
                        ' Controls that are not box buttons fail the cast and are skipped.
                        oB = CType(oCtrl, ClassiInterfaccia.clsBoxButton)
                    Catch ex As Exception
                        oB = Nothing
                    End Try
                    If Not IsNothing(oB) Then
                        If oB.Tag = cSelectedItem Then
                            oB.Font = New Drawing.Font(oB.Font, Drawing.FontStyle.Bold)
                            oB.ForeColorEnabled = Color.Yellow
                            If oB.Tag = "#MANUALE#" Then
                                txtConnessioneManuale.Width = oBtn.Width - 20
                                ' Centres the box on the button: for a 300-wide button the box is
                                ' 280 wide and starts 10 pixels in.
                                txtConnessioneManuale.Location = New Point(oBtn.Left + ((oBtn.Width - txtConnessioneManuale.Width) / 2), oBtn.Top + ((oBtn.Height - txtConnessioneManuale.Height) / 2))
                                txtConnessioneManuale.Visible = True
                                txtConnessioneManuale.BringToFront()
                                txtConnessioneManuale.Focus()
                            Else
                                txtConnessioneManuale.Visible = False
                            End If
                        Else
                            If oB.Font.Bold Then
                                oB.Font = New Drawing.Font(oB.Font, Drawing.FontStyle.Regular)
                                oB.ForeColorEnabled = Color.Orange
                            End If
                        End If
                    End If
                End If
            Next
            ' OK is enabled only here, once a selection exists.
            btnOK.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Shared Function OpenConnectionForm(ByVal AddManualName As Boolean, ByRef oDialogResult As DialogResult) As String
        ' Abort stays the result if the dialog ends any way other than OK, including closing the
        ' window.
        oDialogResult = DialogResult.Abort
        Dim cRet As String = ""
        Dim cPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim oFilePath As New System.IO.FileInfo(cPath)
        If System.IO.File.Exists(oFilePath.DirectoryName & "\tnsevolution.ini") Or AddManualName Then
            Dim oFrm As New frmConnect(AddManualName)
            oFrm.TopMost = True
            If oFrm.ShowDialog() = DialogResult.OK Then
                oDialogResult = DialogResult.OK
                cRet = oFrm.SelectedItem
            End If
            oFrm.Close()
            oFrm.Dispose()
        Else
            ' With no file and no manual entry there is nothing to pick, so the caller gets OK
            ' with an empty name.
            oDialogResult = DialogResult.OK
        End If
        Return cRet
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtConnessioneManuale.Visible Then
            ' A blank box is ignored, so the tag from the click stays in place.
            If txtConnessioneManuale.Text.Trim <> "" Then
                cSelectedItem = txtConnessioneManuale.Text.Trim
            End If
        End If
        If cSelectedItem.Trim <> "" AndAlso cSelectedItem <> "#MANUALE#" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        cSelectedItem = ""
        ' Setting DialogResult closes the modal form, and OpenConnectionForm then returns an empty
        ' string.
        Me.DialogResult = DialogResult.Abort
    End Sub

End Class
