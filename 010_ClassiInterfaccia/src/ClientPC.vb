' ClientPC identifies a workstation against the postazioni table and holds its station properties,
' printer routing and cash-box session. It is built in one of two ways. With a known IdPostazione,
' it loads that row and its properties directly. With a connection alone, Login then derives a
' local reference string, hashes it with MD5 when ClientCrypted is set, and matches it to
' postazioni.stringid. Both paths end in InitProprietaClientPC, which fills the in-memory property
' collection read by the default property; InitSessione then loads a clsSessioneBox from the
' linked mm_sessioni table, keyed on the cinema cash id or the station id.
Imports Priradex.Data
Imports System.Text
Imports System.Management
Imports System.Net
Imports System.Security.Cryptography


<Serializable()> Public Class ClientPC
    ''' <summary>
    ''' Prepares a station for Login: hashing is on, the mode is NoReference so that Login tries
    ''' every tipo found in postazioni, and ClientREF is emptied. Connection is assigned first
    ''' because its setter opens it and clsProprietaGenerali receives it. Station properties are not
    ''' loaded here; Login loads them.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        Me.Connection = Connection
        lClientCryptography = True
        SetClientReference(ClientReferenceMode.NoReference)
        oProprietaGenerali = New clsProprietaGenerali(Me.Connection)
    End Sub

    ''' <summary>
    ''' Zero until InitProprietaClientPC reads a non-blank CASSA_CINEMA; InitSessione uses it to
    ''' choose between the cinema cash id and the station id.
    ''' </summary>
    Public ReadOnly Property ClientIdCinema() As Long
        Get
            Return nClientIdCinema
        End Get
    End Property

    ''' <summary>
    ''' Loads a known station by id and passes any failure on to the caller. If the first query
    ''' throws, InitProprietaClientPC and the general properties are skipped and the exception
    ''' propagates.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdPostazione As Long)
        ' lClientCryptography keeps its field default False here, unlike the connection-only
        ' constructor.
        Me.Connection = Connection
        Try
            Dim cQuery As String = "select * from postazioni where idpostazione = " & IdPostazione.ToString
            Dim oRs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cQuery)
            ' With no row, id, description and reference keep their defaults, so ClientID stays 0
            ' and InitProprietaClientPC looks up idpostazione 0.
            If Not oRs.EOF Then
                cDescr = oRs.Fields("descr").Value.ToString()
                nClientID = IdPostazione
                cClientREF = oRs.Fields("stringid").Value.ToString
                If Not oRs.Fields("tipo").IsNull Then
                    ' Values outside 0..5, including 6 (OnlyReferenceName), leave the mode at its
                    ' field default, NoReference.
                    Select Case oRs.Fields("tipo").Value
                        Case 0
                            TypeClientRefMode = ClientReferenceMode.NoReference
                        Case 1
                            TypeClientRefMode = ClientReferenceMode.MachineName
                        Case 2
                            TypeClientRefMode = ClientReferenceMode.HardDiskSerialNumber
                        Case 3
                            TypeClientRefMode = ClientReferenceMode.NetworkIPAddress
                        Case 4
                            TypeClientRefMode = ClientReferenceMode.NetworkMacAddress
                        Case 5
                            TypeClientRefMode = ClientReferenceMode.UserName
                    End Select
                End If
                If Not oRs.Fields("idzona").IsNull Then
                    ' A zone that fails to load leaves Zona as Nothing without failing the
                    ' constructor.
                    Try
                        oZona = New ZonaLocale(Connection, oRs.Fields("idzona").Value)
                    Catch ex As Exception

                    End Try
                End If
            End If
            oRs.Close()
            Call InitProprietaClientPC()
            oProprietaGenerali = New clsProprietaGenerali(Me.Connection)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the postazioni_proprieta rows for ClientID into Properties, then derives the cinema
    ''' cash id and the access type from them. Properties is never cleared, so a name already
    ''' present keeps its earlier value, and of duplicate rows only the first is kept; Collection
    ''' keys match without regard to case.
    ''' </summary>
    Private Sub InitProprietaClientPC()
        Dim cQuery As String = "select * from postazioni_proprieta where idpostazione = " & ClientID.ToString()
        Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
        While Not oRs.EOF
            If Not Properties.Contains(oRs.Fields("proprieta").Value.ToString()) Then
                Properties.Add(New clsProprietaClientPC(oRs.Fields("proprieta").Value.ToString(), oRs.Fields("valore").Value.ToString()), oRs.Fields("proprieta").Value.ToString())
            End If
            oRs.MoveNext()
        End While
        oRs.Close()

        If Not Me("CASSA_CINEMA", "").Trim() = "" Then
            ' The string is converted implicitly to Long. A non-numeric value throws
            ' InvalidCastException, which Login swallows and the calling constructor passes on.
            nClientIdCinema = Me("CASSA_CINEMA", "")
        End If

        ' With the default "0" no enum name can match, so oTipoAccesso stays as it was; if still
        ' Nothing, TipoAccesso falls back to Manual with the password always requested.
        Dim cTipoAccesso As String = Me("TIPO_ACCESSO", "0")
        Dim enmAccessoenum As clsTipoAccesso.DefTipoAccesso
        For Each enmAccessoenum In [Enum].GetValues(GetType(clsTipoAccesso.DefTipoAccesso))
            If enmAccessoenum.ToString = cTipoAccesso Then
                ' The password flag is True only when RICHIEDI_SEMPRE_PASSWORD equals ABILITATO; a
                ' missing property reads as DISABILITATO and gives False.
                oTipoAccesso = New clsTipoAccesso(enmAccessoenum, Me("RICHIEDI_SEMPRE_PASSWORD", "DISABILITATO") = "ABILITATO")
            End If
        Next
    End Sub

    Public ReadOnly Property TipoAccesso() As clsTipoAccesso
        Get
            ' The fallback is created on the first read and kept, so later reads return the same
            ' object.
            If oTipoAccesso Is Nothing Then
                oTipoAccesso = New clsTipoAccesso(clsTipoAccesso.DefTipoAccesso.Manual, True)
            End If
            Return oTipoAccesso
        End Get
    End Property

    ''' <summary>
    ''' Changes the value in memory only, replacing any entry of the same name so the default
    ''' property sees the new value; nothing is written to postazioni_proprieta. The returned string
    ''' is the value just stored, which equals Valore.
    ''' </summary>
    Public Function SetProprieta(ByVal Proprieta As String, ByVal Valore As String) As String
        Dim cValore As String = ""
        If Properties.Contains(Proprieta) Then
            Properties.Remove(Proprieta)
            Properties.Add(New clsProprietaClientPC(Proprieta, Valore), Proprieta)
            cValore = DirectCast(Properties(Proprieta), clsProprietaClientPC).Valore
        Else
            Properties.Add(New clsProprietaClientPC(Proprieta, Valore), Proprieta)
            cValore = DirectCast(Properties(Proprieta), clsProprietaClientPC).Valore
        End If
        Return cValore
    End Function

    ''' <summary>
    ''' Looks up the printer for this station and a document type, such as an enumTipiPrinterFatture
    ''' value. It returns 0 for a missing row, for a null or non-positive idprint and for any query
    ''' error, so callers must treat 0 as no printer. It needs ClientID to be loaded first.
    ''' </summary>
    Public Function GetStampante(ByVal IdTipDoc As Long) As Long
        Dim nStampante As Long = 0
        Try
            Dim cQuery As String = "select idprint from postazioni_tipdoc_stampanti where idpostazione = " & nClientID.ToString() & " and idtip_doc = " & IdTipDoc.ToString()
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not oRs.EOF Then
                If Not oRs.Fields("idprint").IsNull AndAlso oRs.Fields("idprint").Value > 0 Then
                    nStampante = oRs.Fields("idprint").Value
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            nStampante = 0
        End Try
        Return nStampante
    End Function

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            ' Nothing is accepted, and failures to open are swallowed, so a connection that cannot
            ' open surfaces only at the first query.
            oConnection = value
            Try
                If Not oConnection Is Nothing Then
                    If Not oConnection.State = ConnectionState.Open Then
                        oConnection.Open()
                    End If
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property Zona() As ZonaLocale
        Get
            Return oZona
        End Get
        Set(ByVal value As ZonaLocale)
            oZona = value
        End Set
    End Property

    Public Property ClientREF() As String
        Get
            Return cClientREF
        End Get
        Set(ByVal Value As String)
            cClientREF = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode here does not recompute ClientREF; SetClientReference sets both.
    ''' </summary>
    Public Property TypeClientRefMode() As ClientReferenceMode
        Get
            Return ClientRefMode
        End Get
        Set(ByVal value As ClientReferenceMode)
            ClientRefMode = value
        End Set
    End Property
    Public ReadOnly Property ClientID() As Long
        Get
            Return nClientID
        End Get
    End Property

    Public Enum ClientReferenceMode
        NoReference = 0
        MachineName = 1
        HardDiskSerialNumber = 2
        NetworkIPAddress = 3
        NetworkMacAddress = 4
        UserName = 5
        OnlyReferenceName = 6
    End Enum

    Public Property ClientCrypted() As Boolean
        Get
            Return lClientCryptography
        End Get
        Set(ByVal Value As Boolean)
            lClientCryptography = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the mode and overwrites ClientREF with the matching local value; NoReference clears it,
    ''' and OnlyReferenceName takes the machine name just as MachineName does.
    ''' </summary>
    Public Function SetClientReference(ByVal nClientRefMode As ClientReferenceMode) As Boolean
        Dim Result As Boolean
        Dim cValue As String = ""
        Me.ClientRefMode = nClientRefMode
        Select Case Me.ClientRefMode
            Case ClientReferenceMode.NoReference
                cValue = ""
            Case ClientReferenceMode.MachineName, ClientReferenceMode.OnlyReferenceName
                cValue = System.Environment.MachineName
            Case ClientReferenceMode.HardDiskSerialNumber
                cValue = GetHardDiskSerialNumber()
            Case ClientReferenceMode.NetworkIPAddress
                cValue = GetIPAddress()
            Case ClientReferenceMode.NetworkMacAddress
                cValue = GetMacAddress()
            Case ClientReferenceMode.UserName
                cValue = System.Environment.UserName
        End Select
        Me.ClientREF = cValue
        ' Trim turns a Nothing from the lookups into "", so a missing value gives False rather
        ' than an error; for example, no disk reporting a serial gives False.
        Result = (Not Trim(cValue) = "")
        Return Result
    End Function

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property


    ''' <summary>
    ''' Nothing until InitSessione finds a session or a caller assigns one.
    ''' </summary>
    Public Property Sessione() As clsSessioneBox
        Get
            Return oSessione
        End Get
        Set(ByVal Value As clsSessioneBox)
            oSessione = Value
        End Set
    End Property

    ''' <summary>
    ''' Without a cinema cash id, sessions are searched by station id with type 'C'; otherwise they
    ''' are searched by the cinema cash id with type 'B'. Rows with stato 60 are excluded, and only
    ''' the first row is used. On no row or any error it returns False and leaves Sessione
    ''' unchanged.
    ''' </summary>
    Public Function InitSessione() As Boolean
        Dim lOk As Boolean = False
        Try
            Dim cQuery As String = ""
            Dim oRs As Priradex.Data.IRecordSet = Nothing
            If nClientIdCinema = 0 Then
                cQuery = "select * from mm_sessioni@dblink_cinema where idcassa = " & nClientID.ToString() & " and type='C' and stato <> 60"
            Else
                cQuery = "select * from mm_sessioni@dblink_cinema where idcassa = " & nClientIdCinema.ToString() & " and type='B' and stato <> 60"
            End If
            oRs = Connection.ExecuteQuery(cQuery)
            If Not oRs.EOF AndAlso Not oRs.Fields("idsessione").IsNull Then
                Sessione = New clsSessioneBox(oRs.Fields("idsessione").Value, Connection)
                lOk = True
            End If
            oRs.Close()
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

    Public Property ProprietaGenerali() As clsProprietaGenerali
        Get
            Return oProprietaGenerali
        End Get
        Set(ByVal Value As clsProprietaGenerali)
            oProprietaGenerali = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolves ClientID and Descr through postazioni.stringid, then loads the station properties,
    ''' even when nothing matched. All exceptions are swallowed: it returns False when no station
    ''' matched. It returns True if a match was found and InitProprietaClientPC then throws, leaving
    ''' the properties partly loaded.
    ''' </summary>
    Public Function Login() As Boolean
        Dim Result As Boolean = False
        Try
            If TypeClientRefMode = ClientReferenceMode.NoReference Then
                'IDENTIFICO LA POSTAZIONE COL NOME CHE SI TROVA NELLA TABELLA POSTAZIONI PERCHE' E' SOLTANTO IL NOME CHE L'OPERATORE VUOLE VEDERCI SCRITTO IN TRASPARENZA NELL'ENTRY DEL NOME
                'QUINDI PROVO GLI ACCESSI COI DIVERSI SISTEMI DISPONIBILI: MANUALE, UTENTE DI WINDOWS, MACHINE NAME, ECC
                'PER CIASCUN METODO DI CONNESSIONE PROVO A CAPIRE SE IN TABELLA POSTAZIONI CI SONO DELLE POSTAZIONI CON QUEL METODO
                Result = False
                ' Distinct non-null tipo values in ascending order; each is tried as a reference
                ' mode until one yields a matching stringid, because the loop stops once Result is
                ' True.
                Dim cQuery As String = "select tipo from postazioni where tipo is not null group by tipo order by tipo"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                Dim nTipo As Object
                While Not oRs.EOF And Result = False
                    If Not oRs.Fields("tipo").IsNull Then
                        nTipo = oRs.Fields("tipo").Value
                        ' A tipo outside 0..5 changes nothing, so the stringid query repeats with
                        ' the previous mode's reference. Tipo 0 clears ClientREF, so only the
                        ' stringid of an empty reference can match.
                        Select Case nTipo
                            Case ClientReferenceMode.NoReference
                                SetClientReference(ClientReferenceMode.NoReference)
                            Case ClientReferenceMode.MachineName
                                SetClientReference(ClientReferenceMode.MachineName)
                            Case ClientReferenceMode.HardDiskSerialNumber
                                SetClientReference(ClientReferenceMode.HardDiskSerialNumber)
                            Case ClientReferenceMode.NetworkIPAddress
                                SetClientReference(ClientReferenceMode.NetworkIPAddress)
                            Case ClientReferenceMode.NetworkMacAddress
                                SetClientReference(ClientReferenceMode.NetworkMacAddress)
                            Case ClientReferenceMode.UserName
                                SetClientReference(ClientReferenceMode.UserName)
                        End Select
                    End If
                    cQuery = "select"
                    cQuery = cQuery & " idpostazione, descr"
                    cQuery = cQuery & " from postazioni"
                    cQuery = cQuery & " where"
                    ' With hashing on, stringid must hold CalcHash's output, for example 47
                    ' characters of hyphen-separated hex, not the raw reference.
                    If Me.lClientCryptography Then
                        cQuery = cQuery & " stringid = '" & Replace(CalcHash(ClientREF), "'", "''") & "'"
                    Else
                        cQuery = cQuery & " stringid = '" & Replace(ClientREF, "'", "''") & "'"
                    End If
                    Dim oRsPostazione As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                    Result = Not oRsPostazione.EOF
                    If Result Then
                        ' When several stations share the stringid, the first row returned is
                        ' taken.
                        nClientID = oRsPostazione.Fields("idpostazione").Value
                        If Not oRsPostazione.Fields("descr").IsNull Then
                            cDescr = oRsPostazione.Fields("descr").Value.ToString()
                        End If
                    End If
                    oRsPostazione.Close()
                    oRs.MoveNext()

                    ' Only with a debugger attached, after each tipo that finds no match, a menu
                    ' of all stations lets the developer pick one. An empty answer leaves Result
                    ' False, and the search goes on with the next tipo.
                    If (Not Result) AndAlso System.Diagnostics.Debugger.IsAttached Then
                        Dim coll As Collection = New Collection()
                        Dim dictClient As Dictionary(Of String, Long) = New Dictionary(Of String, Long)
                        Dim box As frmBoxMenu.BoxMsgBoxOptionMenu
                        Dim res As String

                        Dim Rs As IRecordSet = Connection.ExecuteQuery("SELECT IDPOSTAZIONE, DESCR, STRINGID FROM POSTAZIONI ORDER BY DESCR")

                        While Not Rs.EOF
                            box = New frmBoxMenu.BoxMsgBoxOptionMenu(Rs.Fields("DESCR").Value.ToString(), Rs.Fields("STRINGID").Value.ToString())

                            ' Stations sharing a stringid keep the id of the first one in DESCR
                            ' order.
                            If Not dictClient.ContainsKey(box.OptionResult) Then
                                dictClient.Add(box.OptionResult, Long.Parse(Rs.Fields("IDPOSTAZIONE").Value.ToString()))
                            End If
                            coll.Add(box)
                            Rs.MoveNext()
                        End While
                        Rs.Close()
                        box = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "")
                        coll.Add(box)

                        Dim frmBox As frmBoxMenu = New frmBoxMenu

                        res = frmBox.MsgBoxMenu(False, "Postazione in debug", "Seleziona la postazione in debug", coll, False, Nothing, Nothing)
                        If res <> "" Then
                            ' The mode becomes MachineName, then ClientREF is replaced by the
                            ' chosen stringid; cDescr comes from the first menu entry carrying
                            ' that stringid.
                            SetClientReference(ClientReferenceMode.MachineName)
                            cClientREF = res
                            ' A result that is not a dictionary key throws here, and Login then
                            ' returns False without loading properties.
                            nClientID = dictClient(cClientREF)

                            For Each box In coll
                                If box.OptionResult = cClientREF Then
                                    cDescr = box.OptionText
                                    Exit For
                                End If
                            Next

                            Result = True
                        End If

                    End If
                End While
                oRs.Close()
            Else
                ' A mode set through TypeClientRefMode alone (OnlyReferenceName) takes this
                ' workstation's reference name here; a reference already given stays as it is.
                If Trim(ClientREF) = "" Then SetClientReference(TypeClientRefMode)
                Dim cQuery As String = "select"
                cQuery = cQuery & " idpostazione, descr"
                cQuery = cQuery & " from postazioni"
                cQuery = cQuery & " where"
                If Me.lClientCryptography Then
                    cQuery = cQuery & " stringid = '" & Replace(CalcHash(ClientREF), "'", "''") & "'"
                Else
                    cQuery = cQuery & " stringid = '" & Replace(ClientREF, "'", "''") & "'"
                End If
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                Result = Not oRs.EOF
                If Result Then
                    nClientID = oRs.Fields("idpostazione").Value
                    If Not oRs.Fields("descr").IsNull Then
                        cDescr = oRs.Fields("descr").Value.ToString()
                    End If
                End If
                oRs.Close()
            End If
            Call InitProprietaClientPC()
        Catch ex As Exception

        End Try
        Return Result
    End Function

    'Questo recupera il numero di serie dell'hard disk
    Public Function GetHardDiskSerialNumber() As String
        Dim Result As String = ""
        Dim cValue As String = ""
        ' WMI exists on Windows only: elsewhere the id of the system installation stands in for
        ' the volume serial.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return IO.File.ReadAllText("/etc/machine-id").Trim().ToUpper()
        ' The first logical disk whose Volumeserialnumber is neither null nor empty wins. Disks
        ' without one still overwrite cValue until then, so with none found the last disk's value,
        ' possibly Nothing, is returned.
        Dim colDisks As ManagementObjectSearcher = New ManagementObjectSearcher("select * from Win32_LogicalDisk")
        Dim lCalc As Boolean
        For Each objDisk As ManagementObject In colDisks.Get()
            If Not lCalc Then
                cValue = objDisk("Volumeserialnumber")
                If Not cValue = Nothing Then
                    lCalc = True
                End If
            End If
        Next
        Result = cValue
        Return Result
    End Function

    'Questo recupera il MAC address della scheda di rete
    Public Function GetMacAddress() As String
        Dim Result As String = ""
        Dim cValue As String = ""
        ' WMI exists on Windows only: elsewhere the first working adapter that is not the loopback
        ' gives the MAC, written as WMI writes it (00:1A:2B:3C:4D:5E).
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            For Each oNic As NetworkInformation.NetworkInterface In NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                If oNic.OperationalStatus = NetworkInformation.OperationalStatus.Up AndAlso oNic.NetworkInterfaceType <> NetworkInformation.NetworkInterfaceType.Loopback Then
                    Return String.Join(":", oNic.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
                End If
            Next
            Return cValue
        End If
        Dim colDisks As ManagementClass = New _
            ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim lCalc As Boolean
        Dim objNet As ManagementObject
        Dim enmNets As ManagementObjectCollection = colDisks.GetInstances
        For Each objNet In enmNets
            ' Only adapters with IPEnabled count, and the first one's MacAddress is kept; with
            ' none, "" is returned.
            If CBool(objNet("IPEnabled")) Then
                If Not lCalc Then
                    cValue = objNet("MacAddress").ToString
                    lCalc = True
                End If
            End If
        Next
        Result = cValue
        Return Result
    End Function

    'Questo recupera l'indirizzo ip della macchina
    Public Function GetIPAddress() As String
        Dim Result As String = ""
        Dim cValue As String = ""
        Dim objIP As IPAddress
        Dim lCalc As Boolean
        ' Each address overwrites cValue because lCalc stays False. The result is therefore the
        ' last address that DNS returns for the machine name, IPv4 or IPv6, or "" for an empty
        ' list.
        For Each objIP In Dns.GetHostEntry(System.Environment.MachineName).AddressList
            If Not lCalc Then
                cValue = objIP.ToString
            End If
        Next
        Result = cValue
        Return Result
    End Function

    ''' <summary>
    ''' Encodes the string as UTF-16 little-endian, so "AB" becomes the four bytes 41 00 42 00, then
    ''' takes the MD5. It returns the 16 bytes as uppercase hex pairs joined by hyphens, 47
    ''' characters in all. Login compares this text with postazioni.stringid, so changing the
    ''' encoding or the format breaks every stored hashed reference.
    ''' </summary>
    Public Function CalcHash(ByVal cValue As String) As String
        Dim myByteArray As Byte()

        'backing up the actual string
        Dim myString As String

        myString = cValue
        myByteArray = ConvertStringToByteArray(myString)

        'create an instance for the specified hash 
        Dim HashObject As HashAlgorithm = CType(CryptoConfig.CreateFromName("MD5"), HashAlgorithm)

        'call the ComputeHash to retrieve the hashed string
        Dim resultArray As Byte() = HashObject.ComputeHash(myByteArray)

        'return the result as a string.
        Return BitConverter.ToString(resultArray)
    End Function
    Private Function ConvertStringToByteArray(ByVal s As String) As Byte()

        Return (New UnicodeEncoding()).GetBytes(s)

    End Function

    ''' <summary>
    ''' Returns Descr, which is "" until a station row, Login or SetDescr fills it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descr
    End Function


    Private oConnection As Priradex.Data.IConnection
    Private cClientREF As String = ""
    Private nClientID As Long = 0
    Private ClientRefMode As ClientReferenceMode
    ''' <summary>
    ''' True only through the connection-only constructor or ClientCrypted; it decides whether Login
    ''' compares the hash or the raw reference.
    ''' </summary>
    Private lClientCryptography As Boolean = False
    Private cDescr As String = ""
    ''' <summary>
    ''' 0 means no cinema cash id; InitSessione then searches by station id.
    ''' </summary>
    Private nClientIdCinema As Long = 0
    ''' <summary>
    ''' Keyed by property name; filled by InitProprietaClientPC and SetProprieta, read by the
    ''' default property.
    ''' </summary>
    Private Properties As New Collection
    Private oSessione As clsSessioneBox = Nothing
    Private oProprietaGenerali As clsProprietaGenerali
    Private oTipoAccesso As clsTipoAccesso = Nothing
    Private oZona As ZonaLocale = Nothing

    ''' <summary>
    ''' A stored value always wins, even when empty; otherwise OptionalValue is returned, so Me("X")
    ''' and Me("X", "") both give "" for a missing name.
    ''' </summary>
    Default Public ReadOnly Property [GetProprieta]( _
       ByVal Proprieta As String, _
       Optional ByVal [OptionalValue] As String = "") _
       As String
        Get
            Dim cValue As String = ""
            If Properties.Contains(Proprieta) Then
                cValue = DirectCast(Properties(Proprieta), clsProprietaClientPC).Valore
            ElseIf OptionalValue <> "" Then
                cValue = OptionalValue
            End If
            Return cValue
        End Get
    End Property
    Public Sub SetDescr(ByVal Descr As String)
        cDescr = Descr
    End Sub
    ''' <summary>
    ''' Sets the reference without touching the mode; Login's non-NoReference branch then uses it as
    ''' given instead of recomputing it.
    ''' </summary>
    Public Sub SetClientReferenceString(ByVal ClientRef As String)
        cClientREF = ClientRef
    End Sub
    Private Shared cManualReferenceDebuf As String = ""
End Class
''' <summary>
''' One name/value pair, as stored in ClientPC.Properties; ToString returns the value.
''' </summary>
Public Class clsProprietaClientPC
    Public Sub New(ByVal Proprieta As String, ByVal Valore As String)
        Me.Proprieta = Proprieta
        Me.Valore = Valore
    End Sub
    ''' <summary>
    ''' Valore keeps DefaultValue when the row is missing, when VALORE is null or when the query
    ''' fails.
    ''' </summary>
    Public Sub New(ByVal Proprieta As String, ByVal Connection As Priradex.Data.IConnection, ByVal DefaultValue As String)
        Me.Proprieta = Proprieta
        Me.Valore = DefaultValue
        Try
            ' Single quotes are doubled to keep the name inside the SQL string literal.
            Dim cQuery As String = "select * from PROPRIETA_GENERALI where PROPRIETA = '" & (Me.Proprieta.Replace("'", "''")) & "'"
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not oRs.EOF Then
                If Not oRs.Fields("VALORE").IsNull Then
                    Me.Valore = oRs.Fields("VALORE").Value.ToString()
                End If
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private cProprieta As String = ""
    Private cValore As String = ""

    Public Property Proprieta() As String
        Get
            Return cProprieta
        End Get
        Set(ByVal Value As String)
            cProprieta = Value
        End Set
    End Property
    Public Property Valore() As String
        Get
            Return cValore
        End Get
        Set(ByVal Value As String)
            cValore = Value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return Valore
    End Function

End Class

''' <summary>
''' Holds one mm_sessioni row by id; its fields are loaded whenever IdSessione is assigned.
''' </summary>
Public Class clsSessioneBox
    Public Sub New(ByVal IdSessione As Long, ByVal Connection As Priradex.Data.IConnection)
        ' Connection is set before IdSessione because the IdSessione setter loads the row through
        ' Connection.
        Me.Connection = Connection
        Me.IdSessione = IdSessione
    End Sub
    Private oConnection As Priradex.Data.IConnection
    Private nIdSessione As Long = 0
    Private nIdOperatore As Long = 0
    Private nIdPostazione As Long = 0
    Private dLogin As DateTime = DateTime.MinValue
    Private dLogout As DateTime = DateTime.MinValue
    Private nStato As Long = 0

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

    Public Property IdSessione() As Long
        Get
            Return nIdSessione
        End Get
        Set(ByVal Value As Long)
            nIdSessione = Value
            ' Every assignment, including the one in the constructor, re-reads the session row.
            LoadSessione()
        End Set
    End Property
    Public Property Stato() As Long
        Get
            Return nStato
        End Get
        Set(ByVal value As Long)
            nStato = value
        End Set
    End Property
    Public Property IdOperatore() As Long
        Get
            Return nIdOperatore
        End Get
        Set(ByVal value As Long)
            nIdOperatore = value
        End Set
    End Property
    Public Property IdPostazione() As Long
        Get
            Return nIdPostazione
        End Get
        Set(ByVal value As Long)
            nIdPostazione = value
        End Set
    End Property
    ''' <summary>
    ''' Login and logout reset to MinValue when null, while idcassa, idoperatore and stato keep
    ''' their previous values when null. Every field keeps its value when the row is missing or the
    ''' query fails.
    ''' </summary>
    Private Sub LoadSessione()
        Try
            Dim cQuery As String = "select * from mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString()
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not oRs.EOF Then
                If Not oRs.Fields("login").IsNull Then
                    dLogin = oRs.Fields("login").Value
                Else
                    dLogin = DateTime.MinValue
                End If
                If Not oRs.Fields("logout").IsNull Then
                    dLogout = oRs.Fields("logout").Value
                Else
                    dLogout = DateTime.MinValue
                End If
                If Not oRs.Fields("idcassa").IsNull Then
                    IdPostazione = oRs.Fields("idcassa").Value
                End If
                If Not oRs.Fields("idoperatore").IsNull Then
                    IdOperatore = oRs.Fields("idoperatore").Value
                End If
                If Not oRs.Fields("stato").IsNull Then
                    Stato = oRs.Fields("stato").Value
                End If
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True without writing when stato already equals NewStato; otherwise it updates,
    ''' commits and refreshes the cached Stato. A missing session row or any error gives False.
    ''' </summary>
    Public Function UpdateStato(ByVal NewStato As Long) As Boolean
        Dim lOk As Boolean = False
        Try
            Dim cSqlQuery As String = "select * from mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString()
            Dim Rs As IRecordSet = Connection.ExecuteQuery(cSqlQuery)
            If Not Rs.EOF Then
                If Rs.Fields("stato").Value = NewStato Then
                    lOk = True
                Else
                    cSqlQuery = "update mm_sessioni@dblink_cinema set stato = " & NewStato.ToString() & " where idsessione = " & IdSessione.ToString()
                    Connection.ExecuteNonQuery(cSqlQuery, False)
                    Connection.ExecuteNonQuery("commit", False)
                    nStato = NewStato
                    lOk = True
                End If
            End If
            Rs.Close()
        Catch ex As Exception
            lOk = False
        End Try
        Return lOk
    End Function

    ''' <summary>
    ''' Reads stato from mm_sessioni, falling back to the view v_mm_sessioni when the session is not
    ''' there. It returns False when neither has the session or on error, with Stato then unchanged.
    ''' </summary>
    Public Function RealoadStato() As Boolean
        Dim Result As Boolean = False
        Try
            Dim cQuery As String = "select * from mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString()
            Dim Rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            If Not Rs.EOF Then
                Result = True
                Stato = Rs.Fields("stato").Value
            Else
                ' The first recordset is closed before Rs is reused; the final Close then closes
                ' the second one.
                Rs.Close()
                cQuery = "select * from v_mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString()
                Rs = Connection.ExecuteQuery(cQuery)
                If Not Rs.EOF Then
                    Result = True
                    Stato = Rs.Fields("stato").Value
                End If
            End If
            Rs.Close()
        Catch ex As Exception
            Result = False
        End Try
        Return Result
    End Function

End Class

''' <summary>
''' The printer slots (POSTAZIONI_TIPDOC_STAMPANTI.IDTIP_DOC) that ClientPC.GetStampante reads for
''' the documents of the bill screen; the pre-bill prints on the slot of the order summary.
''' </summary>
Public Enum enumTipiPrinterFatture As Long
    FATTURE = 2
    SCONTRINO = 10
    PRECONTO = 16
    DOCUMENTO_NON_FISCALE = 18
End Enum
