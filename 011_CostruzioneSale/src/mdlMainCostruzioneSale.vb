' Startup entry point that asks the user for a data source, opens an Oracle connection into the
' module-wide field, then runs an update check, a table check and a clsActK check before showing
' the menu. The menu dialog is reshown in a loop, and selections 1 and 2 open modal forms that
' share the same connection, which is closed when the loop ends.
Imports ClassiInterfaccia

Public Module mdlMainCostruzioneSale

    ''' <summary>
    ''' Set by Main before any form opens; the forms opened from the menu receive it through their
    ''' constructors.
    ''' </summary>
    Public oConnection As Priradex.Data.IConnection

    Sub Main(ByVal oStartAppForm As frmStartApplication)
        oStartAppForm.Message = "Connessione..."
        oConnection = New Priradex.Data.oracle.CConnectionOracle()

        ' Starts as Abort, so unless the connection form reports OK, Main skips connecting and
        ' simply returns.
        Dim result As DialogResult = DialogResult.Abort
        Dim sResult As String = ClassiArticolo.frmConnect.OpenConnectionForm(False, result)
        If result = DialogResult.OK Then
            ' An empty choice falls back to a default data source name; both branches use the same
            ' credentials.
            If sResult <> "" Then
                oConnection.ConnectionString = "user=evolution;password=<PASSWORD>;data source=" + sResult + ";"
            Else
                oConnection.ConnectionString = "user=evolution;password=<PASSWORD>;data source=evolution;"
            End If
            If oConnection.Open() Then
                Dim oResultCheckUpdate As CyreRix.clsResultCheckUpdate = CObj(New CyreRix.clsUpdatePackeg(oConnection, "", "")).CheckUpdates()
                ' Abort ends the process, and OK with a ProcessToRun starts that process and ends
                ' this one; any other result continues startup.
                If oResultCheckUpdate.Result = DialogResult.Abort Then
                    'errore sul checkupdate, esce
                    BoxMsgBox.Message("Aggiornamento terminato con errori, impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End
                ElseIf oResultCheckUpdate.Result = DialogResult.OK AndAlso Not oResultCheckUpdate.ProcessToRun Is Nothing Then
                    oResultCheckUpdate.ProcessToRun.Start()
                    End
                End If
                'controllo tabelle evolution
                ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(oConnection)
                oStartAppForm.Hide()
                ' On a failed check the description is shown, and the connection is closed with
                ' any close error ignored before the process ends.
                If Not ClassiArticolo.ClassiArticoli.clsActK.Check(oConnection) Then
                    BoxMsgBox.Message(ClassiArticolo.ClassiArticoli.clsActK.GetDescr(), MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    Try
                        If Not oConnection Is Nothing Then
                            oConnection.Close()
                        End If
                    Catch ex As Exception

                    End Try
                    End
                End If

                Dim oMainForm As frmMenuCostruzioneSale = New frmMenuCostruzioneSale

                ' A dialog result other than OK, or selection 0, leaves the loop; an unhandled
                ' selection just reshows the menu.
                While oMainForm.ShowDialog() = Windows.Forms.DialogResult.OK
                    Select Case oMainForm.SelezioneMenu
                        Case 0
                            Exit While
                        Case 1
                            Dim frmTipologia As New frmTipoUbicazione(oConnection)
                            frmTipologia.ShowDialog()
                            frmTipologia.Dispose()
                        Case 2
                            Dim frmUbicazione As New frmUbicazione(oConnection)
                            frmUbicazione.ShowDialog()
                            frmUbicazione.Dispose()
                    End Select
                End While
                oConnection.Close()
                End
            Else
                ' When Open fails, a message is shown and Main returns without ending the process
                ' explicitly.
                oStartAppForm.Hide()
                BoxMsgBox.Message("Impossibile stabilire la connessione.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

    End Sub

End Module
