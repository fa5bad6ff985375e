' Shows the user a menu of enabled branches, ordered by their registry description, and returns
' the registry id of the chosen branch. Also reads the TNS name stored for a branch id. Both
' functions return a neutral value on failure instead of throwing: 0 for the menu and an empty
' string for the lookup.
Imports Priradex.Data
Public Module MdlMultiAziendaAnagrafiche
    Public Function SelectFiliale(ByVal Connection As IConnection) As Long
        Dim ReturnValue As Long = 0
        Try
            Dim OptionMenu As New Collection
            Dim Sql As String = "select FILIALI.IDANAGRAFICA, ANAGRAFICA.DESCR " & _
                                "from ANAGRAFICA, FILIALI " & _
                                "where FILIALI.ENABLED = 1 " & _
                                "and FILIALI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA " & _
                                "order by ANAGRAFICA.DESCR"
            Dim RecordSet As IRecordSet = DirectCast(Connection.ExecuteQuery(Sql), IRecordSet)
            While (Not RecordSet.EOF)
                ' Each option displays the description and carries the registry id as the value
                ' returned when it is picked.
                OptionMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(RecordSet.Fields("descr").Value.ToString, _
                                                                                    RecordSet.Fields("idanagrafica").Value.ToString))
                RecordSet.MoveNext()
            End While
            RecordSet.Close()
            ' With no enabled branches, no menu is shown and 0 is returned.
            If OptionMenu.Count > 0 Then
                ' Picking "Abbandona" returns "EXIT", which fails the check below and leaves the
                ' result at 0.
                OptionMenu.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))
                Dim Risposta As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Filiali", "Selezionare la filiale", OptionMenu)
                ' For example, the answer "42" gives 42, while "EXIT" or any non-numeric answer
                ' keeps 0.
                If Risposta.Trim <> "EXIT" AndAlso IsNumeric(Risposta) Then
                    Long.TryParse(Risposta, ReturnValue)
                End If
            End If
        Catch ex As Exception
            ' A failed query or menu gives 0, the same result as abandoning the menu.
            ReturnValue = 0
        End Try
        Return ReturnValue
    End Function
    Public Function GetTnsNameFiliale(ByVal Connection As IConnection, ByVal IdFiliale As Long) As String
        Dim ReturnValue As String = ""
        Try
            Dim Sql As String = "select TNS_NAME from FILIALI where IDANAGRAFICA = :pIDANAGRAFICA and TNS_NAME is not null"
            ' The branch id is passed as a bound parameter rather than concatenated into the SQL.
            Dim RecordSet As IRecordSet = DirectCast(Connection.ExecuteQuery(Sql, New clsParameters(":pIDANAGRAFICA", IdFiliale)), IRecordSet)
            If Not RecordSet.EOF AndAlso Not RecordSet.Fields("tns_name").IsNull Then
                ReturnValue = RecordSet.Fields("tns_name").Value.ToString
            End If
            RecordSet.Close()
        Catch ex As Exception
        End Try
        ' The empty Catch means a failed query also returns an empty string, just like a branch
        ' with no TNS name.
        Return ReturnValue
    End Function
End Module
