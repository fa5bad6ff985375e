' Shows frmRunnerMain modally. When it closes with OK or Ignore, opens frmPriradexRunning
' non-modally, telling it whether Ignore was chosen and passing the "CINEMA" connection when the
' dialog supplied one; any other result ends the program.
Imports Priradex.Data

Module MainRunner

    Public Sub Main()
        Dim oResult As DialogResult
        Dim colConnections As Collection
        Dim frmMain As New frmRunnerMain()

        oResult = frmMain.ShowDialog()
        colConnections = frmMain.ConnectionsObjects

        If oResult = DialogResult.OK Or oResult = DialogResult.Ignore Then
            frmMain.Close()
            frmMain.Dispose()
            frmMain = Nothing

            Dim frmRunning As New frmPriradexRunning(oResult = DialogResult.Ignore)

            Try
                ' Errors while reading the connection are swallowed, so the running form still
                ' opens without it.
                If colConnections.Contains("CINEMA") AndAlso colConnections("CINEMA") IsNot Nothing Then
                    frmRunning.ConnectionPianificazione = CType(colConnections("CINEMA"), IConnection)
                End If
            Catch ex As Exception
            End Try

            frmRunning.Show()
        Else
            frmMain.Close()
            frmMain.Dispose()
            frmMain = Nothing
            End
        End If
    End Sub

End Module
