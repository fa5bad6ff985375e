' Acts as the startup form. Once it is first shown, it picks a database from tns.ini, connects,
' checks the schema, runs the login, and then opens the main operator-management form. Activated
' starts Timer1, and the tick handler stops the timer and calls OpenOperatori, so this work runs a
' single time after the form is on screen. When more than one TNS entry is found, a dialog of
' buttons is built at run time. CaptureConnectButtonClick writes the chosen TNS into that dialog's
' Tag. Every path out of OpenOperatori ends with End, which terminates the application.
Imports ClasseOperatore
Imports System.Reflection

Public Class frmStartGestioneOperatori

    Private lStart As Boolean = False


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.lStart = False
    End Sub


    Private Sub frmStartGestioneOperatori_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' lStart guards against a second run, because Activated fires again whenever the form
        ' regains focus.
        If Not Me.lStart Then
            Me.lStart = True
            Me.Timer1.Enabled = True
            Me.Timer1.Start()
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped before the work starts, so a long login does not trigger further
        ' ticks.
        Me.Timer1.Stop()
        Me.OpenOperatori()
    End Sub

    Private Sub OpenOperatori()

        Dim oConMaster As New Priradex.Data.oracle.CConnectionOracle()
        Dim strConn As String = "user=CINEMA;password=YOUR_DB_PASSWORD;data source=cinema;"
        Try
            Dim strFileTns As String = New System.IO.FileInfo([Assembly].GetExecutingAssembly().Location).Directory.FullName + "\tns.ini"
            Dim oTnsList As New Dictionary(Of String, String)
            Dim strTnsDefault As String = ""

            If System.IO.File.Exists(strFileTns) Then

                For Each strLine As String In System.IO.File.ReadAllLines(strFileTns)

                    ' Lines are expected to look like "[Description]:tnsname". For "[Sede]:db2",
                    ' splitting on "]" gives "[Sede" and ":db2", and Substring(1) then yields
                    ' "Sede" and "db2". Only the text between the first and second "]" is kept as
                    ' the TNS name.
                    If strLine.StartsWith("[") AndAlso strLine.Contains("]:") Then

                        Dim strDescrizione As String = strLine.Split("]"c)(0)
                        Dim strTns As String = strLine.Split("]"c)(1)

                        strDescrizione = strDescrizione.Substring(1)
                        strTns = strTns.Substring(1)

                        ' A repeated TNS name keeps its first description. strTnsDefault ends up
                        ' holding the last distinct name that was added.
                        If Not oTnsList.ContainsKey(strTns) Then
                            oTnsList.Add(strTns, strDescrizione)
                            strTnsDefault = strTns
                        End If
                    End If
                Next

            End If

            ' With no file or no valid lines, strConn keeps the default data source "cinema". With
            ' exactly one entry, that entry is used without asking.
            If oTnsList.Count > 0 Then

                If oTnsList.Count = 1 Then
                    strConn = String.Format("user=CINEMA;password=YOUR_DB_PASSWORD;data source={0};", strTnsDefault)
                Else

                    Dim frmScegliTns As New Form
                    frmScegliTns.FormBorderStyle = FormBorderStyle.FixedDialog
                    frmScegliTns.WindowState = FormWindowState.Normal
                    frmScegliTns.StartPosition = FormStartPosition.CenterScreen
                    frmScegliTns.TopMost = True
                    ' With the control box hidden, the buttons are the only way to close the
                    ' dialog.
                    frmScegliTns.ControlBox = False

                    frmScegliTns.Text = "Operatori: Connessione..."


                    Dim btnheight As Integer = 60
                    Dim btnwidth As Integer = 200

                    ' The width leaves room for a vertical scrollbar. The height is capped at the
                    ' screen's working area, and AutoScroll handles longer lists.
                    frmScegliTns.MaximumSize = New Size(btnwidth + SystemInformation.VerticalScrollBarWidth + frmScegliTns.Padding.Horizontal, Screen.PrimaryScreen.WorkingArea.Height)
                    frmScegliTns.AutoScroll = True

                    Dim bt1 As New Button
                    bt1.Text = "Abbandona"
                    bt1.Tag = "#EXIT#"
                    bt1.Size = New Size(btnwidth, btnheight)
                    bt1.Dock = DockStyle.Top
                    frmScegliTns.Controls.Add(bt1)
                    ' Calling BringToFront on each Dock.Top button makes it dock after the earlier
                    ' ones, so the buttons stack in the order they are added, with Abbandona
                    ' first.
                    bt1.BringToFront()
                    AddHandler bt1.Click, AddressOf CaptureConnectButtonClick

                    For Each oModello As KeyValuePair(Of String, String) In oTnsList

                        bt1 = New Button
                        bt1.Tag = oModello.Key
                        bt1.Text = oModello.Value
                        bt1.Size = New Size(btnwidth, btnheight)
                        bt1.Dock = DockStyle.Top
                        frmScegliTns.Controls.Add(bt1)
                        bt1.BringToFront()
                        AddHandler bt1.Click, AddressOf CaptureConnectButtonClick

                    Next

                    ' The height is the sum of all the buttons. For three TNS entries, that is 4 ×
                    ' 60 = 240 plus the vertical padding.
                    Dim heightDialog As Integer = 0
                    For Each btn As Button In frmScegliTns.Controls
                        heightDialog += btn.Height
                    Next

                    frmScegliTns.ClientSize = New Size(btnwidth + SystemInformation.VerticalScrollBarWidth + frmScegliTns.Padding.Horizontal, heightDialog + frmScegliTns.Padding.Vertical)

                    If frmScegliTns.ShowDialog = DialogResult.OK Then
                        strConn = String.Format("user=CINEMA;password=YOUR_DB_PASSWORD;data source={0};", frmScegliTns.Tag.ToString)
                    Else
                        ' An empty string here means the user chose to abandon, and the code
                        ' further down then ends the application without connecting.
                        strConn = ""
                    End If

                    ' Close the dialog
                    frmScegliTns.Close()

                    ' Dispose the dialog.
                    frmScegliTns.Dispose()

                End If
            End If

        Catch ex As Exception

            ' Any error while reading tns.ini or showing the dialog falls back to the default
            ' "cinema" data source.
            strConn = "user=CINEMA;password=YOUR_DB_PASSWORD;data source=cinema;"
        End Try

        If strConn.Trim <> "" Then

            oConMaster.ConnectionString = strConn

            If oConMaster.Open = True Then

                ' The database checks and multilanguage setup run before the login, because the
                ' login form and the ml_string texts depend on them.
                Me.CheckDatabase(oConMaster)

                ClasseOperatore.clsMultiLanguageOperatori.InitMultilanguage(strConn)

                Me.Hide()
                Dim oFrmLogin As New frmLogin(oConMaster, New clsOperazione(oConMaster, "USER_MANAGER", False), ml_string("Gestione Operatori"), clsMakeLogin.TypeLoginDefine.NAME_AND_PASSWORD)
                If oFrmLogin.ShowDialog() = DialogResult.OK Then

                    Dim oFrmMain As New frmMainGestioneOperatori(oConMaster, oFrmLogin.Operatore.IdOperatore, False)
                    oFrmMain.ShowDialog()

                    oFrmMain.Close()
                    oFrmMain.Dispose()

                End If

                oFrmLogin.Close()
                oFrmLogin.Dispose()

                ' The start form is shown again briefly before End terminates the process, whether
                ' or not the login succeeded.
                Me.Show()
                End

            Else
                MsgBox(ml_string("Impossibile stabilire la connessione."), MsgBoxStyle.Critical)
                End

            End If
        Else
            End
        End If
    End Sub

    Private Sub CaptureConnectButtonClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim btn As Button = CType(sender, Button)
        ' Each button sits directly on the dialog, so its Parent is the form.
        Dim frmScegliTns As Form = CType(btn.Parent, Form)

        ' The Tag carries the chosen TNS name back to OpenOperatori, which reads it after
        ' ShowDialog returns OK.
        frmScegliTns.Tag = btn.Tag

        If frmScegliTns.Tag = "#EXIT#" Then
            ' Setting DialogResult on the modal dialog closes it. Abort tells OpenOperatori to
            ' clear strConn.
            frmScegliTns.DialogResult = DialogResult.Abort
        Else
            frmScegliTns.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub CheckDatabase(ByVal oCon As Priradex.Data.IConnection)

        ' The operator schema is checked first, and then the operations table that the login's
        ' clsOperazione relies on.
        clsOperatore.CheckDatabase(oCon, False)
        InitOperazioniBase(oCon)

    End Sub

    Private Sub InitOperazioniBase(ByVal oConnection As Priradex.Data.IConnection)

        clsOperazione.CheckTableOperazioni(oConnection)

    End Sub

End Class
