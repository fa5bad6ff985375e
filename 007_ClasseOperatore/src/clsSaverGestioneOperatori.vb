Imports Priradex.Data

''' <summary>
''' Shared checks that decide where operator data is saved: the Oracle user of the connection
''' (CINEMA or EVOLUTION) and whether CINEMA propagates its operators to EVOLUTION.
''' </summary>
Public Class clsSaverGestioneOperatori

    Private Sub New()

    End Sub

    ''' <summary>
    ''' The Oracle login of the connection (SELECT USER FROM DUAL), "" when it can't be read.
    ''' </summary>
    Public Shared Function CurrentUser(ByVal Connection As IConnection) As String
        Return clsOperatore.GetCurrentUser(Connection)
    End Function

    ''' <summary>
    ''' True only when parametri_cassa holds EVOLUTION_ENABLED = ABILITATO; a missing row or a
    ''' query error means not enabled.
    ''' </summary>
    Public Shared Function EvolutionEnabled(ByVal Connection As IConnection) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim rs As IRecordSet = Connection.ExecuteQuery("select * from parametri_cassa where property_name='EVOLUTION_ENABLED' and property_value = 'ABILITATO'")
            bRet = (Not rs.EOF)
            rs.Close()
        Catch ex As Exception
        End Try
        Return bRet
    End Function

End Class
