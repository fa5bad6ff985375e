''' <summary>
''' Loads every row of the proprieta_generali table into an in-memory list of name/value pairs and
''' answers later lookups from that list without querying the database again. The constructor stores
''' the connection and fills the list at once, and ReloadAllProprieta refills it on demand. Both
''' lookup methods scan the list in load order and stop at the first matching name.
''' </summary>
Public Class clsProprietaGenerali
    Private oConnection As Priradex.Data.IConnection
    Private oProprieta As New Collection

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        oConnection = Connection
        InitProprietaGenerali()
    End Sub


    Private Sub InitProprietaGenerali()
        Dim rs As Priradex.Data.IRecordSet
        Dim oProp As clsProprietaClientPC

        ' Clearing first means a failed reload leaves only the rows read before the error, or an
        ' empty list, because the catch below ignores every exception.
        oProprieta.Clear()
        Try
            ' A closed connection is opened here, so a connection passed in closed still loads.
            If oConnection Is Nothing = False AndAlso oConnection.State <> ConnectionState.Open Then oConnection.Open()
            If oConnection Is Nothing = False AndAlso oConnection.State = ConnectionState.Open Then
                Dim act As String = "select * from proprieta_generali"
                rs = oConnection.ExecuteQuery(act)
                oProp = Nothing
                Do Until rs.EOF
                    If Not rs.Fields("proprieta").IsNull Then
                        ' Rows with a null name are skipped, and a null value is stored as an
                        ' empty string.
                        oProp = New clsProprietaClientPC(rs.Fields("proprieta").Value.ToString, IIf(rs.Fields("valore").IsNull, "", rs.Fields("valore").Value.ToString))
                        oProprieta.Add(oProp)
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
            End If
        Catch ex As Exception
            'blank
        End Try
    End Sub

    Public Function GetProprieta(ByVal NomeProprieta As String, Optional ByVal DefaultValue As String = "") As String
        Dim sRet As String
        Dim bFound As Boolean
        sRet = ""
        bFound = False
        Try
            For Each oProp As clsProprietaClientPC In oProprieta
                If oProp.Proprieta = NomeProprieta Then
                    sRet = oProp.Valore
                    bFound = True
                    Exit For
                End If
            Next
            ' The default applies only when no name matched and it is not blank, so a found empty
            ' value stays empty, and a missing name with default "  " returns "".
            If bFound = False AndAlso DefaultValue.Trim <> "" Then
                sRet = DefaultValue
            End If
        Catch ex As Exception
            'blank
        End Try
        Return sRet
    End Function


    ''' <summary>
    ''' Returns a collection holding at most one value, because the loop exits at the first match,
    ''' or an empty collection when nothing matches.
    ''' </summary>
    Public Function GetProprietaCollection(ByVal NomeProprieta As String) As Collection
        Dim oRet As New Collection
        Try
            For Each oProp As clsProprietaClientPC In oProprieta
                If oProp.Proprieta = NomeProprieta Then
                    oRet.Add(oProp.Valore)
                    Exit For
                End If
            Next
        Catch ex As Exception
            'blank
        End Try
        Return oRet
    End Function

    Public Sub ReloadAllProprieta()
        InitProprietaGenerali()
    End Sub


End Class
