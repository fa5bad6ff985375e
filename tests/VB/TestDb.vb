Imports Priradex.Data.oracle

''' <summary>
''' Opens the suite's connection class on the stand-in database (started first by stubs/db/db.sh).
''' </summary>
Public Module TestDb
    Public Function Open(Optional schema As String = "evolution") As CConnectionOracle
        Dim oConn As New CConnectionOracle()
        oConn.Open("user=" & schema & ";password=" & schema & ";data source=" & schema)
        Return oConn
    End Function
End Module
