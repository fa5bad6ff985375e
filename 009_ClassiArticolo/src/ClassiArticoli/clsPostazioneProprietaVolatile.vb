' Reads and writes per-workstation string properties in POSTAZIONI_PROPRIETA_VOLATILI, keyed by
' workstation id and property name. The overloads without an id find the current workstation
' through one shared ClientPC, which is created and logged in on first use, then pass on to the id
' overloads. Failures are not raised: setters report False and getters return an empty string.
Namespace ClassiArticoli
 Public Class clsPostazioneProprietaVolatile

  ''' <summary>
  ''' Shared by every call in the process and never replaced once created. Login therefore runs only
  ''' on the first call that gets this far, and a failed login leaves both overloads returning their
  ''' defaults from then on.
  ''' </summary>
  Public Shared optimizedClientPC As ClassiInterfaccia.ClientPC = Nothing
  Public Shared optimizedClientPCloggedIN As Boolean = False

  Public Shared Function SetValore(Connection As Priradex.Data.IConnection, Proprieta As String, Valore As String) As Boolean
   Dim lRet As Boolean = False

   Try
    If optimizedClientPC Is Nothing Then
     optimizedClientPC = New ClassiInterfaccia.ClientPC(Connection)
     optimizedClientPC.ClientCrypted = False
     optimizedClientPCloggedIN = optimizedClientPC.Login
    End If

    If optimizedClientPCloggedIN Then
     lRet = SetValore(Connection, optimizedClientPC.ClientID, Proprieta, Valore)
    End If

   Catch ex As Exception
    lRet = False
   End Try

   Return lRet
  End Function
  Public Shared Function SetValore(Connection As Priradex.Data.IConnection, IdPostazione As Long, Proprieta As String, Valore As String) As Boolean
   Dim lRet As Boolean = False

   Try

    Dim cSql As String = "select * from POSTAZIONI_PROPRIETA_VOLATILI where IDPOSTAZIONE = :pIDPOSTAZIONE and PROPRIETA = :pPROPRIETA"
    Dim oPar As Priradex.Data.clsParameters = New Priradex.Data.clsParameters
    oPar.Add(":pIDPOSTAZIONE", IdPostazione)
    oPar.Add(":pPROPRIETA", Proprieta)
    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql, oPar)
    ' A new parameter set is built because the write needs the value as well as both keys.
    oPar = New Priradex.Data.clsParameters
    oPar.Add(":pIDPOSTAZIONE", IdPostazione)
    oPar.Add(":pPROPRIETA", Proprieta)
    oPar.Add(":pVALORE", Valore)
    ' When there is no row yet for this workstation and property, a new one is inserted; otherwise
    ' the stored value is overwritten.
    If oRs.EOF Then
     cSql = "insert into POSTAZIONI_PROPRIETA_VOLATILI (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pIDPOSTAZIONE, :pPROPRIETA, :pVALORE)"
     Connection.ExecuteNonQuery(cSql, oPar, True)
    Else
     cSql = "update POSTAZIONI_PROPRIETA_VOLATILI set VALORE = :pVALORE where IDPOSTAZIONE = :pIDPOSTAZIONE and PROPRIETA = :pPROPRIETA"
     Connection.ExecuteNonQuery(cSql, oPar, True)
    End If
    oRs.Close()
    ' True only once the write has run without throwing; any exception above gives False.
    lRet = True
   Catch ex As Exception
    lRet = False
   End Try

   Return lRet
  End Function
  Public Shared Function GetValore(Connection As Priradex.Data.IConnection, Proprieta As String) As String
   Dim cRet As String = ""

   Try
    If optimizedClientPC Is Nothing Then
     optimizedClientPC = New ClassiInterfaccia.ClientPC(Connection)
     optimizedClientPC.ClientCrypted = False
     optimizedClientPCloggedIN = optimizedClientPC.Login
    End If

    If optimizedClientPCloggedIN Then
     cRet = GetValore(Connection, optimizedClientPC.ClientID, Proprieta)
    End If
   Catch ex As Exception
   End Try

   Return cRet
  End Function
  Public Shared Function GetValore(Connection As Priradex.Data.IConnection, IdPostazione As Long, Proprieta As String) As String
   Dim cRet As String = ""

   Try
    Dim cSql As String = "select * from POSTAZIONI_PROPRIETA_VOLATILI where IDPOSTAZIONE = :pIDPOSTAZIONE and PROPRIETA = :pPROPRIETA"
    Dim oPar As Priradex.Data.clsParameters = New Priradex.Data.clsParameters
    oPar.Add(":pIDPOSTAZIONE", IdPostazione)
    oPar.Add(":pPROPRIETA", Proprieta)

    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql, oPar)
    ' A missing row, a null value and a failed query all give an empty string, so callers cannot
    ' tell them apart from a stored empty value.
    If oRs.EOF Then
     cRet = ""
    Else
     If oRs.Fields("valore").IsNull Then
      cRet = ""
     Else
      cRet = oRs.Fields("valore").Value.ToString
     End If
    End If
    oRs.Close()
   Catch ex As Exception
    cRet = ""
   End Try

   Return cRet
  End Function
 End Class
End Namespace
