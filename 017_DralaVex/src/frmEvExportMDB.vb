''' <summary>
''' Dialog that fills a checked list with one ClientPC entry per workstation row, ordered by
''' description, and lets the user pick an existing folder. OK stays enabled only while the typed
''' path exists. Pressing it appends evolution.mdb to that folder and passes the full path to
''' CreaMDB.
''' </summary>
Public Class frmEvExportMDB
    Inherits ClassiInterfaccia.frmBase
    Private oConnection As Priradex.Data.IConnection

    Sub New(ByVal Connection As Priradex.Data.IConnection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The connection must be stored before InitCasse runs, because InitCasse queries through
        ' it. Otherwise the query fails and the error shows in a message box.
        oConnection = Connection
        ' Add any initialization after the InitializeComponent() call.
        InitCasse()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A blank or whitespace-only selection leaves the current path unchanged.
            If FolderBrowserDialog.SelectedPath.Trim <> "" Then
                txtPath.Text = FolderBrowserDialog.SelectedPath.Trim
            End If
        End If
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        ' Empty or invalid text yields False, which keeps OK disabled.
        btnOK.Enabled = System.IO.Directory.Exists(txtPath.Text)
    End Sub

    Private Sub InitCasse()
        Try
            CheckedListBox.Items.Clear()
            Dim cQuery As String = "select * from postazioni order by descr"
            Dim rsTemp As Priradex.Data.IRecordSet
            rsTemp = oConnection.ExecuteQuery(cQuery)

            While Not rsTemp.EOF
                ' Each row becomes a ClientPC built from its idpostazione.
                CheckedListBox.Items.Add(New ClassiInterfaccia.ClientPC(oConnection, CLng(rsTemp.Fields("idpostazione").Value)))
                rsTemp.MoveNext()
            End While
        Catch ex As Exception
            ' Any failure stops loading, and entries already added stay in the list.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim cFile As String = txtPath.Text
        ' For example, "C:\Export" becomes "C:\Export\evolution.mdb", while "C:\" stays without a
        ' doubled slash.
        If Not cFile.EndsWith("\") Then
            cFile = cFile & "\"
        End If
        cFile = cFile & "evolution.mdb"
        CreaMDB(cFile)
    End Sub

    Private Sub CreaMDB(ByVal cFile As String)


    End Sub
    
End Class
