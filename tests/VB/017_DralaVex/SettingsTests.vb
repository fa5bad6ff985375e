' Drives 017's general-settings form through its controls, as a user would, and checks what it
' stores and what it refuses. Drive builds the form on a connection, runs one job against it, then
' closes both and returns the collected message texts. Ctl finds a control by name inside the
' form. The save test uses two Drive calls, so the second form can only show values that the first
' one wrote to the database.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's general settings (frmImpostazioni) and e-invoice codes (FrmEFConfig), driven as the user does.</summary>
<Collection("DralaVex")>
Public Class SettingsTests

    Friend Shared Function Ctl(Of T As Control)(f As Control, cName As String) As T
        ' The search starts at f and matches the control's Name exactly. The caller's T fixes the
        ' type of control looked for and returned.
        Return Ui012.Find(Of T)(f, Function(x) x.Name = cName)
    End Function

    ''' <summary>Opens the screen on a checked connection with every message box answered, and hands back the messages.</summary>
    Friend Shared Function Drive(Of F As Form)(mk As Func(Of IConnection, F), job As Action(Of F, IConnection)) As List(Of String)
        Dim oConn = Db009.OpenChecked()
        Dim msgs As New List(Of String)
        ' The returned object is stopped in the Finally block, so it stays active from Show
        ' through Close even when job throws.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            Using frm As F = mk(oConn)
                frm.Show()
                ' Lets the messages queued by Show, such as Load and layout, run before job reads
                ' or sets any control.
                Application.DoEvents()
                job(frm, oConn)
                ' The form is closed before the Using block disposes it, so its closing logic runs
                ' as it would for a user.
                frm.Close()
            End Using
        Finally
            tmr.Stop()
            ' Runs even when job fails, so a failed assertion does not leave the connection open.
            oConn.Close()
        End Try
        Return msgs
    End Function

    <Fact> Public Sub CompanyAndTimeSlotsSaveAndReadBack()
        Dim msgs = Drive(Function(c) New DralaVex.frmImpostazioni(c),
            Sub(f, c)
                Ctl(Of TextBox)(f, "txtMiaAzienda").Text = "PROVA 017 SRL"
                Ctl(Of TextBox)(f, "txtPIazienda").Text = "01234567890"
                ' Only empty address fields are filled, with "X", so values already stored are
                ' kept and the save is not refused for a missing address.
                For Each n In {"txtIndirizzo", "txtCivico", "txtLocalita", "txtCap", "txtProvincia", "txtNazione"}
                    If Ctl(Of TextBox)(f, n).Text.Trim = "" Then Ctl(Of TextBox)(f, n).Text = "X"
                Next
                Dim lst = Ctl(Of ListView)(f, "lstFasceOrarieOrdini")
                ' Emptying the list first means the save stores only the slot added here, which is
                ' why the read-back expects exactly one row.
                lst.Items.Clear()
                Ctl(Of Button)(f, "btnTurnoAdd").PerformClick()
                ' Without touching the pickers, the new slot takes their defaults, which the
                ' read-back shows as 00.00 to 23.59 with "SI" in column 5.
                Ctl(Of Button)(f, "btnTurnoOK").PerformClick()
                Assert.Equal(1, lst.Items.Count)
                Ctl(Of Button)(f, "btnOK").PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Sub)
        ' Any message box means a refusal, so their texts are joined into the failure message.
        Assert.True(msgs.Count = 0, String.Join(vbLf, msgs))
        Drive(Function(c) New DralaVex.frmImpostazioni(c),
            Sub(f, c)
                Assert.Equal("PROVA 017 SRL", Ctl(Of TextBox)(f, "txtMiaAzienda").Text)
                Dim lst = Ctl(Of ListView)(f, "lstFasceOrarieOrdini")
                Assert.Equal(1, lst.Items.Count)
                Assert.Equal("00.00", lst.Items(0).SubItems(2).Text)
                Assert.Equal("23.59", lst.Items(0).SubItems(3).Text)
                Assert.Equal("SI", lst.Items(0).SubItems(5).Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' The default slot is added twice. The second is refused as an overlap, so the count stays at
    ''' 1. The slot editor is closed before OK, and the empty company name must stop the save.
    ''' </summary>
    <Fact> Public Sub SettingsRefuseMissingCompanyAndOverlappingSlots()
        Dim msgs = Drive(Function(c) New DralaVex.frmImpostazioni(c),
            Sub(f, c)
                Dim lst = Ctl(Of ListView)(f, "lstFasceOrarieOrdini")
                lst.Items.Clear()
                For i = 1 To 2
                    Ctl(Of Button)(f, "btnTurnoAdd").PerformClick()
                    Ctl(Of Button)(f, "btnTurnoOK").PerformClick()
                Next
                Assert.Equal(1, lst.Items.Count)
                Ctl(Of Button)(f, "btnCloseEditTurno").PerformClick()
                Ctl(Of TextBox)(f, "txtMiaAzienda").Text = ""
                Ctl(Of Button)(f, "btnOK").PerformClick()
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
            End Sub)
        Assert.Contains(msgs, Function(m) m.Contains("Inserire la Ragione sociale"))
    End Sub

    <Fact> Public Sub OvernightSlotRefusesALaterSlotOfTheSameNight()
        Drive(Function(c) New DralaVex.frmImpostazioni(c),
            Sub(f, c)
                Dim lst = Ctl(Of ListView)(f, "lstFasceOrarieOrdini")
                lst.Items.Clear()
                For Each cOra In {"22:00-02:00", "23:00-23:30"}
                    Ctl(Of Button)(f, "btnTurnoAdd").PerformClick()
                    ' Only the time of day matters, so the date is fixed. For example,
                    ' "22:00-02:00" split on '-' gives start 22:00 and end 02:00, an end before
                    ' the start, which makes the slot run past midnight.
                    Ctl(Of DateTimePicker)(f, "dtInizioTurno").Value = Date.Parse("2000-01-01 " & cOra.Split("-"c)(0))
                    Ctl(Of DateTimePicker)(f, "dtFineTurno").Value = Date.Parse("2000-01-01 " & cOra.Split("-"c)(1))
                    Ctl(Of Button)(f, "btnTurnoOK").PerformClick()
                Next
                ' 23:00-23:30 lies inside the night already covered by 22:00-02:00, so only the
                ' first slot may remain. The list shows times with a dot, such as 22.00.
                Assert.Equal({"22.00 02.00"}, lst.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & " " & i.SubItems(3).Text).ToArray)
            End Sub)
    End Sub
End Class
