Imports System.Windows.Forms
Imports Priradex.Data

<CollectionDefinition("DralaVex", DisableParallelization:=True)>
Public Class DralaVexCollection
End Class

''' <summary>
''' 017's back-office menu (frmMenuRegia), opened with the connection as MainTastiere opens it, after
''' the start code (Evolution_CheckDatabaseTables) it runs; the screens it opens have their jobs' tests.
''' </summary>
<Collection("DralaVex")>
Public Class ScreensTests

    Private Shared Function OpenAndClose(mk As Func(Of IConnection, Form)) As String
        Dim oConn = Db009.OpenChecked()
        Dim cErr As String = ""
        Try
            Using f As Form = mk(oConn)
                f.Show()
                Application.DoEvents()
                f.Close()
            End Using
        Catch ex As Exception
            cErr = ex.ToString
        Finally
            oConn.Close()
        End Try
        Return cErr
    End Function

    Private Shared Sub Opens(mk As Func(Of IConnection, Form))
        Dim cErr = OpenAndClose(mk)
        Assert.True(cErr = "", cErr)
    End Sub

    <Fact> Public Sub MenuOpens()
        Opens(Function(c) New DralaVex.frmMenuRegia(c))
    End Sub
End Class
