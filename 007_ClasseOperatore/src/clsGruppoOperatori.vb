Imports Priradex.Data

''' <summary>
''' A group of operators (GRUPPI_OPERATORI): its members (GRUPPI_OPERATORI_LINK) and the
''' operations enabled for it (OPERAZIONI_ABILITATE_GRUPPI). Operatori is keyed by idoperatore and
''' Operazioni by idoperazione, both as strings.
''' </summary>
<Serializable()>
Public Class clsGruppoOperatori
    Private oConnection As IConnection
    Private nIdGruppo As Long = 0
    Private cNome As String = ""

    Public Operatori As New Collection
    Public Operazioni As New Collection

    ''' <summary>
    ''' Reads the name and the enabled operations of the group.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdGruppo As Long)
        oConnection = Connection
        nIdGruppo = IdGruppo
        Try
            Dim rs As IRecordSet = oConnection.ExecuteQuery("select nome from gruppi_operatori where idgruppo = :pIDGRUPPO", New clsParameters(":pIDGRUPPO", IdGruppo))
            If Not rs.EOF AndAlso Not rs.Fields("nome").IsNull Then
                cNome = rs.Fields("nome").Value.ToString
            End If
            rs.Close()
        Catch ex As Exception
        End Try
        LoadOperazioni()
    End Sub

    ''' <summary>
    ''' A group already read, for example from a list; its enabled operations are read here. An id
    ''' of 0 is a new group, saved by Save.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdGruppo As Long, ByVal Nome As String)
        oConnection = Connection
        nIdGruppo = IdGruppo
        cNome = Nome
        If IdGruppo > 0 Then
            LoadOperazioni()
        End If
    End Sub

    ''' <summary>
    ''' A list item only: id and name, no connection.
    ''' </summary>
    Public Sub New(ByVal IdGruppo As Long, ByVal Nome As String)
        nIdGruppo = IdGruppo
        cNome = Nome
    End Sub

    Public Overrides Function ToString() As String
        Return cNome
    End Function

    Public ReadOnly Property IdGruppo() As Long
        Get
            Return nIdGruppo
        End Get
    End Property

    Public Property Nome() As String
        Get
            Return cNome
        End Get
        Set(ByVal Value As String)
            cNome = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills Operatori with the members of the group, by surname and name. With an admin id above
    ''' 0 only the operators under that admin (V_OPERATORI_PER_OPERATORE) are read.
    ''' </summary>
    Public Function LoadOperatori(ByVal IdOperatoreAdminUser As Long) As Collection
        Operatori.Clear()
        Try
            Dim oPars As New clsParameters(":pIDGRUPPO", nIdGruppo)
            Dim cSql As String = "select o.idoperatore from gruppi_operatori_link l, operatori o where l.idgruppo = :pIDGRUPPO and o.idoperatore = l.idoperatore"
            If IdOperatoreAdminUser > 0 Then
                cSql &= " and o.idoperatore in (select idoperatore from v_operatori_per_operatore where idoperatore_parent = :pIDOPERATORE_PARENT)"
                oPars.Add(":pIDOPERATORE_PARENT", IdOperatoreAdminUser)
            End If
            cSql &= " order by o.cognome, o.nome"
            Dim rs As IRecordSet = oConnection.ExecuteQuery(cSql, oPars)
            While Not rs.EOF
                Dim cKey As String = rs.Fields("idoperatore").Value.ToString
                ' The link table has no key, so a repeated pair is read once.
                If Not Operatori.Contains(cKey) Then
                    Operatori.Add(New clsOperatore(oConnection, CLng(rs.Fields("idoperatore").Value)), cKey)
                End If
                rs.MoveNext()
            End While
            rs.Close()
        Catch ex As Exception
            Operatori.Clear()
        End Try
        Return Operatori
    End Function

    ''' <summary>
    ''' Fills Operazioni with the operations enabled for the group.
    ''' </summary>
    Public Function LoadOperazioni() As Collection
        Operazioni.Clear()
        Try
            Dim rs As IRecordSet = oConnection.ExecuteQuery("select idoperazione from operazioni_abilitate_gruppi where idgruppo = :pIDGRUPPO group by idoperazione", New clsParameters(":pIDGRUPPO", nIdGruppo))
            While Not rs.EOF
                Dim cKey As String = rs.Fields("idoperazione").Value.ToString
                Operazioni.Add(New clsOperazione(oConnection, cKey, False), cKey)
                rs.MoveNext()
            End While
            rs.Close()
        Catch ex As Exception
            Operazioni.Clear()
        End Try
        Return Operazioni
    End Function

    ''' <summary>
    ''' Inserts a new group (id from the insert) or renames an existing one, then writes its
    ''' members and operations, all in one transaction. With an admin id above 0 only the links of
    ''' the operators under that admin are replaced, since only those were listed.
    ''' </summary>
    Public Function Save(ByVal IdOperatoreAdminUser As Long) As Boolean
        Dim lRet As Boolean = False
        oConnection.BeginTransaction()
        Try
            If nIdGruppo = 0 Then
                nIdGruppo = CLng(oConnection.ExecuteNonQuery("insert into gruppi_operatori (nome) values (:pNOME)", "idgruppo", New clsParameters(":pNOME", cNome), False))
            Else
                Dim oPars As New clsParameters(":pNOME", cNome)
                oPars.Add(":pIDGRUPPO", nIdGruppo)
                oConnection.ExecuteNonQuery("update gruppi_operatori set nome = :pNOME where idgruppo = :pIDGRUPPO", oPars, False)
            End If
            lRet = (nIdGruppo > 0)

            If lRet Then
                Dim cSql As String = "delete from gruppi_operatori_link where idgruppo = :pIDGRUPPO"
                Dim oPars As New clsParameters(":pIDGRUPPO", nIdGruppo)
                If IdOperatoreAdminUser > 0 Then
                    cSql &= " and idoperatore in (select idoperatore from v_operatori_per_operatore where idoperatore_parent = :pIDOPERATORE_PARENT)"
                    oPars.Add(":pIDOPERATORE_PARENT", IdOperatoreAdminUser)
                End If
                oConnection.ExecuteNonQuery(cSql, oPars, False)
                For Each oOperatore As clsOperatore In Operatori
                    oPars = New clsParameters(":pIDGRUPPO", nIdGruppo)
                    oPars.Add(":pIDOPERATORE", oOperatore.IdOperatore)
                    oConnection.ExecuteNonQuery("insert into gruppi_operatori_link (idgruppo, idoperatore) values (:pIDGRUPPO, :pIDOPERATORE)", oPars, False)
                Next

                oConnection.ExecuteNonQuery("delete from operazioni_abilitate_gruppi where idgruppo = :pIDGRUPPO", New clsParameters(":pIDGRUPPO", nIdGruppo), False)
                For Each oOperazione As clsOperazione In Operazioni
                    oPars = New clsParameters(":pIDOPERAZIONE", oOperazione.IdOperazione)
                    oPars.Add(":pIDGRUPPO", nIdGruppo)
                    oConnection.ExecuteNonQuery("insert into operazioni_abilitate_gruppi (idoperazione, idgruppo) values (:pIDOPERAZIONE, :pIDGRUPPO)", oPars, False)
                Next
            End If
        Catch ex As Exception
            lRet = False
        End Try
        If lRet Then
            oConnection.EndTransaction()
        Else
            oConnection.RollBack()
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' A group can be deleted only when no operator belongs to it and no group has it as parent;
    ''' with an admin id above 0 it must also be one of the admin's groups.
    ''' </summary>
    Public Function CanDelete(ByVal IdOperatoreAdminUser As Long) As Boolean
        Dim lRet As Boolean = False
        Try
            Dim oPars As New clsParameters(":pIDGRUPPO", nIdGruppo)
            Dim rs As IRecordSet = oConnection.ExecuteQuery("select idoperatore from gruppi_operatori_link where idgruppo = :pIDGRUPPO", oPars)
            lRet = rs.EOF
            rs.Close()
            If lRet Then
                rs = oConnection.ExecuteQuery("select idgruppo from gruppi_operatori where idparent = :pIDGRUPPO and idgruppo <> :pIDGRUPPO", oPars)
                lRet = rs.EOF
                rs.Close()
            End If
            If lRet AndAlso IdOperatoreAdminUser > 0 Then
                oPars = New clsParameters(":pIDGRUPPO", nIdGruppo)
                oPars.Add(":pIDOPERATORE", IdOperatoreAdminUser)
                rs = oConnection.ExecuteQuery("select idgruppo from v_gruppi_per_operatore where idgruppo = :pIDGRUPPO and idoperatore = :pIDOPERATORE", oPars)
                lRet = Not rs.EOF
                rs.Close()
            End If
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Removes the group with its enabled operations and links.
    ''' </summary>
    Public Function Delete() As Boolean
        Dim lRet As Boolean = False
        oConnection.BeginTransaction()
        Try
            Dim oPars As New clsParameters(":pIDGRUPPO", nIdGruppo)
            oConnection.ExecuteNonQuery("delete from operazioni_abilitate_gruppi where idgruppo = :pIDGRUPPO", oPars, False)
            oConnection.ExecuteNonQuery("delete from gruppi_operatori_link where idgruppo = :pIDGRUPPO", oPars, False)
            lRet = (oConnection.ExecuteNonQuery("delete from gruppi_operatori where idgruppo = :pIDGRUPPO", oPars, False) > 0)
        Catch ex As Exception
            lRet = False
        End Try
        If lRet Then
            oConnection.EndTransaction()
        Else
            oConnection.RollBack()
        End If
        Return lRet
    End Function

End Class
