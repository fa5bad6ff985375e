' Holds the printer-type codes and a printer record that loads from and saves to the stampanti
' table, and turns that record into a live print driver. Each enum value maps to a two-letter code
' stored in the tipo column, and the record's load and save methods translate in both directions
' through TipoStampanteConvert. InitStampanteStandard is the bridge to the hardware: it reads Tipo
' and Modello to pick a driver class, then parses the semicolon-separated key=value string in
' Parametri to set serial or network settings on it. The driver comes back as a late-bound Object,
' so its properties are set by name at run time.
Imports System.IO.Ports
Imports Priradex.Data

Public Module mdlPrintDef

    ''' <summary>
    ''' Values are numbered from 0 in order, so WindowsNormaleLocale is 5 and WindowsNormaleRete is
    ''' 6. The two aliases share values 1 and 2, so they convert to "FS" and "FR" and print the same
    ''' descriptions.
    ''' </summary>
    Public Enum TipoStampante
        Indefinita = 0          '0 indefinita
        FiscaleSeriale          '1 stampante fiscale seriale
        FiscaleRete             '2 stampante fiscale di rete          
        NonFiscaleSeriale       '3 stampante non fiscale seriale
        NonFiscaleRete          '4 stampante non fiscale di rete
        WindowsNormaleLocale       'locale printer
        WindowsNormaleRete         'rete printer
        ' Names the callers use for the two fiscal types (saved with the codes above).
        Fiscale = FiscaleSeriale
        Almenu = FiscaleRete
    End Enum

    ''' <summary>
    ''' Maps a type to the two-letter code written to the tipo column, for example FiscaleRete gives
    ''' "FR". A value outside the enum matches no case and gives "".
    ''' </summary>
    Public Function TipoStampanteConvert(ByVal Tipo As TipoStampante) As String
        Dim cRet As String = ""

        Select Case Tipo
            Case TipoStampante.Indefinita
                cRet = "UN"
            Case TipoStampante.FiscaleSeriale
                cRet = "FS"
            Case TipoStampante.FiscaleRete
                cRet = "FR"
            Case TipoStampante.NonFiscaleSeriale
                cRet = "NS"
            Case TipoStampante.NonFiscaleRete
                cRet = "NR"
            Case TipoStampante.WindowsNormaleLocale
                cRet = "LP"
            Case TipoStampante.WindowsNormaleRete
                cRet = "LR"
        End Select

        Return cRet
    End Function

    ''' <summary>
    ''' Reverse of the code mapping, used when a record is loaded. The match is exact and
    ''' case-sensitive, and a code that matches nothing, such as "fs" or "", leaves nRet at its
    ''' default of 0, which is Indefinita.
    ''' </summary>
    Public Function TipoStampanteConvert(ByVal Tipo As String) As Integer
        Dim nRet As TipoStampante

        Select Case Tipo
            Case "UN"
                nRet = TipoStampante.Indefinita
            Case "FS"
                nRet = TipoStampante.FiscaleSeriale
            Case "FR"
                nRet = TipoStampante.FiscaleRete
            Case "NS"
                nRet = TipoStampante.NonFiscaleSeriale
            Case "NR"
                nRet = TipoStampante.NonFiscaleRete
            Case "LP"
                nRet = TipoStampante.WindowsNormaleLocale
            Case "LR"
                nRet = TipoStampante.WindowsNormaleRete
        End Select

        Return nRet
    End Function

    ''' <summary>
    ''' Gives the readable label for a type, and "" for a value outside the enum.
    ''' </summary>
    Public Function TipoStampanteDescrizione(ByVal Tipo As TipoStampante) As String
        Dim cRet As String = ""

        Select Case Tipo
            Case TipoStampante.Indefinita
                cRet = "Generica"
            Case TipoStampante.FiscaleSeriale
                cRet = "Fiscale Seriale"
            Case TipoStampante.FiscaleRete
                cRet = "Fiscale di Rete"
            Case TipoStampante.NonFiscaleSeriale
                cRet = "Non Fiscale Seriale"
            Case TipoStampante.NonFiscaleRete
                cRet = "Non Fiscale di Rete"
            Case TipoStampante.WindowsNormaleLocale
                cRet = "Stampante Windows Locale"
            Case TipoStampante.WindowsNormaleRete
                cRet = "Stampante Windows Rete"
        End Select

        Return cRet
    End Function

    ''' <summary>
    ''' Converts the code first and then picks the label, so an unknown code falls through to
    ''' Indefinita and gives "Generica". The label for "LR" is shorter than the one the enum
    ''' overload returns for the same type.
    ''' </summary>
    Public Function TipoStampanteDescrizione(ByVal Tipo As String) As String
        Dim cRet As String = ""
        Select Case TipoStampanteConvert(Tipo)
            Case TipoStampante.Indefinita
                cRet = "Generica"
            Case TipoStampante.FiscaleSeriale
                cRet = "Fiscale Seriale"
            Case TipoStampante.FiscaleRete
                cRet = "Fiscale di Rete"
            Case TipoStampante.NonFiscaleSeriale
                cRet = "Non Fiscale Seriale"
            Case TipoStampante.NonFiscaleRete
                cRet = "Non Fiscale di Rete"
            Case TipoStampante.WindowsNormaleLocale
                cRet = "Stampante Windows Locale"
            Case TipoStampante.WindowsNormaleRete
                cRet = "Stampante Windows"
        End Select

        Return cRet
    End Function

    ''' <summary>
    ''' Holds one row of the stampanti table, keyed by IdPrint. An IdPrint of 0 or less means the
    ''' row has not been stored yet, and SaveStampante then inserts it.
    ''' </summary>
    Public Class clsPrinter

        Private oConnection As IConnection
        Private nIdPrint As Long = 0
        Private cNome As String = ""
        Private nTipo As TipoStampante = TipoStampante.Indefinita
        Private cParametri As String = ""
        Private cModello As String = ""
        Private cSerialNumber As String = ""
        ''' <summary>
        ''' Date.MinValue stands for "no verification date". It is written as a database null and
        ''' read back from a null, so the empty state survives a save and load.
        ''' </summary>
        Private dDataUltimaVerifica As Date = Date.MinValue

        Public Sub New()

        End Sub

        ''' <summary>
        ''' IdPrint and Connection must both be set before LoadStampante runs, because the query
        ''' uses the first and runs on the second.
        ''' </summary>
        Public Sub New(ByVal IdPrint As Long, ByVal Connection As IConnection)
            Me.IdPrint = IdPrint
            Me.Connection = Connection

            ' When no row has this id, or the load fails, the other fields keep their defaults
            ' while IdPrint stays as given.
            Call LoadStampante()
        End Sub

        ''' <summary>
        ''' Builds an unsaved record with no connection; Connection must be assigned before
        ''' SaveStampante is called.
        ''' </summary>
        Public Sub New(ByVal Nome As String, ByVal Tipo As TipoStampante, ByVal Modello As String)
            Me.Nome = Nome
            Me.Tipo = Tipo
            Me.Modello = Modello
        End Sub

        ''' <summary>
        ''' Builds an unsaved record that can be saved at once. IdPrint stays 0, so the first save
        ''' inserts a new row.
        ''' </summary>
        Public Sub New(ByVal Nome As String, ByVal Tipo As TipoStampante, ByVal Modello As String, _
            ByVal Connection As IConnection)
            Me.Nome = Nome
            Me.Tipo = Tipo
            Me.Modello = Modello

            Me.Connection = Connection
        End Sub

        ''' <summary>
        ''' Same as the three-argument form, but it also takes the key=value settings string read by
        ''' InitStampanteStandard.
        ''' </summary>
        Public Sub New(ByVal Nome As String, ByVal Tipo As TipoStampante, ByVal Modello As String, ByVal Parametri As String)
            Me.Nome = Nome
            Me.Tipo = Tipo
            Me.Modello = Modello

            Me.Parametri = Parametri
        End Sub

        ''' <summary>
        ''' Full unsaved record with settings and connection, ready for SaveStampante.
        ''' </summary>
        Public Sub New(ByVal Nome As String, ByVal Tipo As TipoStampante, ByVal Modello As String, ByVal Parametri As String, _
            ByVal Connection As IConnection)
            Me.Nome = Nome
            Me.Tipo = Tipo
            Me.Modello = Modello

            Me.Parametri = Parametri

            Me.Connection = Connection
        End Sub

        Public Property Connection() As IConnection
            Get
                Return Me.oConnection
            End Get
            Set(ByVal value As IConnection)
                Me.oConnection = value
            End Set
        End Property

        Public Property IdPrint() As Long
            Get
                Return Me.nIdPrint
            End Get
            Set(ByVal Value As Long)
                Me.nIdPrint = Value
            End Set
        End Property

        Public Property Nome() As String
            Get
                Return Me.cNome
            End Get
            Set(ByVal Value As String)
                Me.cNome = Value
            End Set
        End Property

        Public Property Tipo() As TipoStampante
            Get
                Return Me.nTipo
            End Get
            Set(ByVal Value As TipoStampante)
                Me.nTipo = Value
            End Set
        End Property

        Public Property Modello() As String
            Get
                Return Me.cModello
            End Get
            Set(ByVal Value As String)
                Me.cModello = Value
            End Set
        End Property

        Public Property Parametri() As String
            Get
                Return Me.cParametri
            End Get
            Set(ByVal Value As String)
                Me.cParametri = Value
            End Set
        End Property

        Public Property SerialNumber() As String
            Get
                Return Me.cSerialNumber
            End Get
            Set(ByVal Value As String)
                Me.cSerialNumber = Value
            End Set
        End Property

        Public Property DataUltimaVerifica() As Date
            Get
                Return Me.dDataUltimaVerifica
            End Get
            Set(ByVal Value As Date)
                Me.dDataUltimaVerifica = Value
            End Set
        End Property

        ''' <summary>
        ''' Fills the properties from the row with the current IdPrint. Any exception, including one
        ''' from a missing connection, is caught and ignored, so a failed load is silent.
        ''' </summary>
        Private Sub LoadStampante()
            Try
                Dim cQuery As String = ""
                Dim oRs As IRecordSet = Nothing

                ' The id is joined into the SQL as a number, so this query needs no quoting.
                cQuery = "select * from stampanti where idprint = " & Me.IdPrint.ToString

                oRs = Me.Connection.ExecuteQuery(cQuery)

                ' Properties are assigned only when a row was found; an empty result leaves them
                ' unchanged.
                If oRs.EOF = False Then
                    Me.Nome = oRs.Fields("nome").Value.ToString
                    ' The stored two-letter code goes back through the string overload; an
                    ' unrecognised code loads as Indefinita.
                    Me.Tipo = TipoStampanteConvert(oRs.Fields("tipo").Value.ToString)
                    Me.Modello = oRs.Fields("modello").Value.ToString
                    ' Null parametri and serial_number become "", matching the way SaveStampante
                    ' writes a blank serial number as null.
                    If oRs.Fields("parametri").IsNull = False Then
                        Me.Parametri = oRs.Fields("parametri").Value.ToString
                    Else
                        Me.Parametri = ""
                    End If
                    If oRs.Fields("serial_number").IsNull = False Then
                        Me.SerialNumber = oRs.Fields("serial_number").Value.ToString
                    Else
                        Me.SerialNumber = ""
                    End If
                    If oRs.Fields("data_ultima_verifica").IsNull = False Then
                        ' The value goes through its text form and CDate, which reads it using the
                        ' current culture's date format.
                        Me.DataUltimaVerifica = CDate(oRs.Fields("data_ultima_verifica").Value.ToString)
                    Else
                        Me.DataUltimaVerifica = Date.MinValue
                    End If
                End If

                ' The recordset is closed on both the found and not-found paths, but not when an
                ' earlier line throws.
                oRs.Close()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Inserts or updates the row and then commits. It returns True only when every statement
        ''' succeeded; any exception gives False and is not rethrown.
        ''' </summary>
        Public Function SaveStampante() As Boolean
            Dim bRet As Boolean = False

            Try
                Dim cQuery As String = ""
                Dim bNew As Boolean = False

                ' A positive id is checked against the table, so a record built with an id whose
                ' row was deleted is inserted again under that same id rather than updated.
                If Me.IdPrint > 0 Then
                    cQuery = "select * from stampanti where idprint = " & Me.IdPrint.ToString

                    Dim oRs As IRecordSet = Connection.ExecuteQuery(cQuery)
                    bNew = oRs.EOF
                    oRs.Close()
                Else
                    ' No id yet, so the row is always new.
                    bNew = True
                End If

                ' Text values are wrapped in single quotes, with each embedded ' doubled so it
                ' stays part of the literal.
                If bNew = True Then
                    cQuery = "insert into stampanti"
                    cQuery = cQuery & " ("
                    ' The idprint column is listed only when an id is known; otherwise the
                    ' statement leaves it out and the id comes back from the call below.
                    If Me.IdPrint > 0 Then
                        cQuery = cQuery & "  idprint,"
                    End If
                    cQuery = cQuery & "  nome,"
                    cQuery = cQuery & "  tipo,"
                    cQuery = cQuery & "  modello,"
                    cQuery = cQuery & "  parametri,"
                    cQuery = cQuery & "  serial_number,"
                    cQuery = cQuery & "  data_ultima_verifica"
                    cQuery = cQuery & "  )"
                    cQuery = cQuery & "  values"
                    cQuery = cQuery & "  ("
                    ' This must match the column list above, or the values shift by one column.
                    If Me.IdPrint > 0 Then
                        cQuery = cQuery & "  " & Me.IdPrint.ToString & ","
                    End If
                    cQuery = cQuery & "  '" & Me.Nome.Replace("'", "''") & "',"
                    cQuery = cQuery & "  '" & TipoStampanteConvert(Me.Tipo) & "',"
                    cQuery = cQuery & "  '" & Me.Modello.Replace("'", "''") & "',"
                    cQuery = cQuery & "  '" & Me.Parametri.Replace("'", "''").Trim & "',"
                    ' A serial number that is empty or only spaces is stored as null rather than
                    ' as an empty string.
                    cQuery = cQuery & " " & IIf(Me.SerialNumber.Trim = "", "null", "'" & Me.SerialNumber.Replace("'", "''") & "'") & ","
                    ' The date is written day-month-year through to_date, so any time of day is
                    ' dropped; Date.MinValue is written as null.
                    cQuery = cQuery & " " & IIf(Me.DataUltimaVerifica = Date.MinValue, "null", "to_date('" & Format(Me.DataUltimaVerifica, "dd-MM-yyyy") & "','DD-MM-YYYY')")
                    cQuery = cQuery & "  )"

                    ' The value ExecuteNonQuery returns for the idprint column becomes the new
                    ' IdPrint. A later save therefore sees an id greater than 0 and runs an
                    ' update.
                    Me.IdPrint = Convert.ToInt64(Connection.ExecuteNonQuery(cQuery, "idprint", False))
                Else
                    ' Every column except idprint is rewritten from the current properties, so a
                    ' property left empty clears the stored value.
                    cQuery = "update stampanti"
                    cQuery = cQuery & " set "
                    cQuery = cQuery & " nome = '" & Me.Nome.Replace("'", "''") & "',"
                    cQuery = cQuery & " tipo = '" & TipoStampanteConvert(Me.Tipo) & "',"
                    cQuery = cQuery & " modello = '" & Me.Modello.Replace("'", "''") & "',"
                    cQuery = cQuery & " parametri = '" & Me.Parametri.Replace("'", "''") & "',"
                    cQuery = cQuery & " serial_number = " & IIf(Me.SerialNumber.Trim = "", "null", "'" & Me.SerialNumber.Replace("'", "''") & "'") & ","
                    cQuery = cQuery & " data_ultima_verifica = " & IIf(Me.DataUltimaVerifica = Date.MinValue, "null", "to_date('" & Format(Me.DataUltimaVerifica, "dd-MM-yyyy") & "','DD-MM-YYYY')")
                    cQuery = cQuery & " where"
                    ' The row to update is chosen only by the id.
                    cQuery = cQuery & " idprint = " & Me.IdPrint.ToString

                    Connection.ExecuteNonQuery(cQuery, False)
                End If

                ' The commit runs after either the insert or the update, so each successful call
                ' stores its change at once.
                Connection.ExecuteNonQuery("commit", False)
                bRet = True
            Catch ex As Exception
                ' A failure at any step, such as a null Connection, a missing row on insert, or a
                ' failed commit, ends here. IdPrint keeps whatever value it had before the insert
                ' call returned.
                bRet = False
            End Try

            Return bRet
        End Function

        ''' <summary>
        ''' Lets the object show by its name wherever it is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Nome
        End Function

        ''' <summary>
        ''' Returns a driver object for the printer, or Nothing when the type or model is not
        ''' handled. Examples are a fiscal type with a model missing from the list below,
        ''' Indefinita, or a non-fiscal helper that gives Nothing.
        ''' </summary>
        Public Shared Function InitStampanteStandard(ByVal oStandardPrinter As clsPrinter, _
            ByVal Connection As IConnection) As Object
            ' Parametri is read once from the record; later changes to the record do not affect
            ' this call.
            Dim Parametri As String = oStandardPrinter.Parametri
            Dim oDispositivoStampa As Object = Nothing

            'creo l'oggetto a seconda del tipo di stampante
            oDispositivoStampa = Nothing
            ' Both fiscal types take the same path; the driver class depends only on Modello,
            ' compared as an exact case-sensitive string.
            If oStandardPrinter.Tipo = TipoStampante.FiscaleSeriale OrElse oStandardPrinter.Tipo = TipoStampante.FiscaleRete Then
                Select Case oStandardPrinter.Modello
                    ' Only these model names create a driver. Any other fiscal model skips the
                    ' whole block and the method returns Nothing.
                    Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "DEMO FISCALE", "NCR", "EPSON FP TCP", "DUMMY FISCALE"
                        ' These defaults are applied only on the fallback path below, when no COM
                        ' token built the driver.
                        Dim nBaudRate As Integer = 9600
                        Dim nParity As Parity = Parity.None
                        Dim nDataBits As Integer = 8
                        Dim nStopBits As StopBits = System.IO.Ports.StopBits.One

                        ' Tokens are read only when Parametri holds at least one "=", so a single
                        ' setting such as "COM=3" is read too. Otherwise the driver is built
                        ' below with 9600 baud, no parity, 8 data bits and one stop bit.
                        If Parametri.Contains("=") = True Then
                            'entro nella stampante seriale o di rete
                            'PARAMETRI
                            '	- COM=1					numero della COM
                            '	- BAUDRATE=19200		Velocità della COM (se non valorizzata 9600)
                            '	- PARITY=								Valore CHAR
                            'NONE																0
                            'ODD																	1
                            'EVEN																2
                            'MARK																3
                            'SPACE																4
                            '- DATABITS=7 o 8
                            '- STOPBITS						Valore CHAR
                            'NONE																0
                            'ONE																1
                            'TWO																2
                            'ONEPOINTFIVE												3

                            Dim Tokens As String() = Parametri.Split(";")
                            Dim cTypeToken As String = ""
                            Dim cValueToken As String = ""
                            Dim cToken As String = ""

                            For Each cToken In Tokens
                                If cToken.Contains("=") = True Then
                                    ' Only the parts before the first and second "=" are used, and
                                    ' the key match below is case-sensitive, so "com=3" is
                                    ' ignored. For "COM=COM3;BAUDRATE=19200;PARITY=2", three
                                    ' drivers settings are read in order: the driver is built,
                                    ' then the port is set to 3, the baud rate to 19200 and the
                                    ' parity to Even.
                                    Dim TokensValue As String() = cToken.Split("=")
                                    cTypeToken = TokensValue(0)
                                    cValueToken = TokensValue(1)

                                    Select Case cTypeToken
                                        Case "COM"
                                            ' The driver is created when the COM token is read.
                                            ' The BAUDRATE, PARITY, DATABITS and STOPBITS cases
                                            ' write straight to that driver, so those keys depend
                                            ' on COM appearing earlier in the string.
                                            If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                                                'CustomKubeFiscale -- clsCustomKubeFiscale
                                                oDispositivoStampa = New clsCustomKubeFiscale(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                                                oDispositivoStampa = New clsCustomKubeFWin7greater(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                                oDispositivoStampa = New clsCustomKubeF_Romania(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                                                'EpsonTm90F --  clsEpsonTM90F
                                                oDispositivoStampa = New clsEpsonTM90F(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                                                oDispositivoStampa = New clsEpsonTM90Fv1(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "NCR" Then
                                                oDispositivoStampa = New clsNcrPrinter(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                                                oDispositivoStampa = New clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "DUMMY FISCALE" Then
                                                oDispositivoStampa = New clsDummyPrinterFiscale(Connection, oStandardPrinter.IdPrint)
                                            ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then
                                                oDispositivoStampa = New clsEpsonTCP(Connection, oStandardPrinter.IdPrint)
                                            End If

                                            ' The "COM" prefix is removed after upper-casing, so
                                            ' "COM3", "com3" and "3" all give port 3. A value that
                                            ' is not a number, such as "X", sets port 1.
                                            If IsNumeric(cValueToken.ToUpper.Replace("COM", "")) Then
                                                oDispositivoStampa.ComPort = CInt(cValueToken.ToUpper.Replace("COM", ""))
                                            Else
                                                oDispositivoStampa.ComPort = 1
                                            End If
                                        Case "BAUDRATE"
                                            ' CInt throws on a value that is not a number, and
                                            ' since this method has no Try the exception reaches
                                            ' the caller.
                                            nBaudRate = CInt(cValueToken)
                                            If Not oDispositivoStampa Is Nothing Then oDispositivoStampa.BaudRate = nBaudRate
                                        Case "PARITY"
                                            ' Parity accepts the enum name with this exact casing
                                            ' or its digit; for example "Even" or "2" both give
                                            ' Even, and any other value gives None.
                                            Select Case cValueToken
                                                Case "None", "0"
                                                    nParity = Parity.None
                                                Case "Odd", "1"
                                                    nParity = Parity.Odd
                                                Case "Even", "2"
                                                    nParity = Parity.Even
                                                Case "Mark", "3"
                                                    nParity = Parity.Mark
                                                Case "Space", "4"
                                                    nParity = Parity.Space
                                                Case Else
                                                    nParity = Parity.None
                                            End Select
                                            If Not oDispositivoStampa Is Nothing Then oDispositivoStampa.Parity = nParity
                                        Case "DATABITS"
                                            ' A DATABITS value that is not a number falls back to
                                            ' 8 instead of throwing.
                                            If IsNumeric(cValueToken) Then
                                                nDataBits = CInt(cValueToken)
                                            Else
                                                nDataBits = 8
                                            End If
                                            If Not oDispositivoStampa Is Nothing Then oDispositivoStampa.DataBits = nDataBits
                                        Case "STOPBITS"
                                            ' Same scheme as parity: name or digit, with One when
                                            ' nothing matches.
                                            Select Case cValueToken
                                                Case "None", "0"
                                                    nStopBits = StopBits.None
                                                Case "One", "1"
                                                    nStopBits = StopBits.One
                                                Case "Two", "2"
                                                    nStopBits = StopBits.Two
                                                Case "OnePointFive", "3"
                                                    nStopBits = StopBits.OnePointFive
                                                Case Else
                                                    nStopBits = StopBits.One
                                            End Select
                                            If Not oDispositivoStampa Is Nothing Then oDispositivoStampa.StopBit = nStopBits
                                    End Select
                                End If
                            Next

                        End If

                        ' Reached when no COM token created a driver, which includes every
                        ' Parametri without "=". Here the serial
                        ' values gathered above, or their defaults, are applied together. When the
                        ' loop built the driver, only the keys present in the string were
                        ' assigned, and the rest keep the driver's own defaults.
                        If oDispositivoStampa Is Nothing Then
                            ' This choice of class repeats the one made for the COM token, so a
                            ' model added in one place must also be added in the other.
                            If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                                'CustomKubeFiscale -- clsCustomKubeFiscale
                                oDispositivoStampa = New clsCustomKubeFiscale(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                                oDispositivoStampa = New clsCustomKubeFWin7greater(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                oDispositivoStampa = New clsCustomKubeF_Romania(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                                'EpsonTm90F --  clsEpsonTM90F
                                oDispositivoStampa = New clsEpsonTM90F(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                                oDispositivoStampa = New clsEpsonTM90Fv1(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "NCR" Then
                                oDispositivoStampa = New clsNcrPrinter(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                                oDispositivoStampa = New clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then
                                oDispositivoStampa = New clsEpsonTCP(Connection, oStandardPrinter.IdPrint)
                            ElseIf oStandardPrinter.Modello = "DUMMY FISCALE" Then
                                oDispositivoStampa = New clsDummyPrinterFiscale(Connection, oStandardPrinter.IdPrint)
                            End If
                            'eventuali variazioni legate alle impostazioni della stampante
                            oDispositivoStampa.BaudRate = nBaudRate
                            ' With no "=" at all, for example an empty Parametri, the driver gets
                            ' 9600 baud, no parity, 8 data bits and one stop bit, and its port is
                            ' not set here.
                            oDispositivoStampa.Parity = nParity
                            oDispositivoStampa.DataBits = nDataBits
                            oDispositivoStampa.StopBit = nStopBits
                        End If

                        ' Every fiscal driver built here has paper checking switched on, whichever
                        ' path created it.
                        oDispositivoStampa.ControlloCarta = True
                End Select
            Else
                ' Non-fiscal types are keyed by Tipo only; Modello is not read. Indefinita and any
                ' other value match no case and return Nothing.
                Select Case oStandardPrinter.Tipo
                    Case TipoStampante.NonFiscaleRete
                        ' The network and serial helpers catch their own errors and return
                        ' Nothing, so the caller sees Nothing rather than an exception.
                        oDispositivoStampa = InitStampanteCustomKubeEth(oStandardPrinter.Parametri)
                    Case TipoStampante.NonFiscaleSeriale
                        oDispositivoStampa = InitStampanteCustomKubeCOM(oStandardPrinter.Parametri)
                    Case TipoStampante.WindowsNormaleLocale
                        ' Both Windows printer types get the same clsDummyPrinter with no settings
                        ' applied.
                        oDispositivoStampa = New clsDummyPrinter
                    Case TipoStampante.WindowsNormaleRete
                        oDispositivoStampa = New clsDummyPrinter
                End Select

            End If

            Return oDispositivoStampa
        End Function

        Private Shared Function InitStampanteCustomKubeEth(ByVal Parametri As String) As clsCustomKubeEth
            Dim oRet As clsCustomKubeEth = Nothing

            Try
                'entro nella stampante
                'PARAMETRI
                '	- IP=ip:porta

                If (Parametri & ";").Contains(";") = True Then
                    ' Tokens without "=" are skipped, and keys other than IP are ignored.
                    Dim Tokens As String() = Parametri.Split(";")
                    Dim cTypeToken As String = ""
                    Dim cValueToken As String = ""
                    Dim cToken As String = ""
                    Dim cIP As String = ""
                    Dim nPorta As Integer = 0

                    For Each cToken In Tokens
                        If cToken.Contains("=") = True Then
                            Dim TokensValue As String() = cToken.Split("=")
                            cTypeToken = TokensValue(0)
                            cValueToken = TokensValue(1)

                            Select Case cTypeToken
                                Case "IP"
                                    If cValueToken.Contains(":") = True Then
                                        cIP = cValueToken.Split(":")(0)
                                        ' Val reads the leading digits, so "9100x" gives 9100 and
                                        ' a part that is not a number gives 0.
                                        nPorta = Val(cValueToken.Split(":")(1))
                                    End If
                            End Select
                        End If
                    Next

                    ' The driver is built after the loop, so when IP appears more than once the
                    ' last one wins.
                    oRet = New clsCustomKubeEth(cIP, nPorta)
                End If
            Catch ex As Exception
                oRet = Nothing
            End Try

            Return oRet
        End Function

        ''' <summary>
        ''' Builds the non-fiscal serial driver from the same key=value scheme as the fiscal path.
        ''' Every value is collected first, and the driver is built once at the end, so the order of
        ''' keys does not matter here.
        ''' </summary>
        Private Shared Function InitStampanteCustomKubeCOM(ByVal Parametri As String) As Object
            Dim oRet As clsCustomKubeCOM = Nothing

            Try
                'entro nella stampante
                'PARAMETRI
                '	- COM=1					numero della COM
                '	- BAUDRATE=19200		Velocità della COM (se non valorizzata 9600)
                '	- PARITY=								Valore CHAR
                'NONE																0
                'ODD																	1
                'EVEN																2
                'MARK																3
                'SPACE																4
                '- DATABITS=7 o 8
                '- STOPBITS						Valore CHAR
                'NONE																0
                'ONE																1
                'TWO																2
                'ONEPOINTFIVE												3

                If Parametri.Contains(";") = True Then
                    ' Unlike the Ethernet variant, this one needs a ";" in Parametri, and without
                    ' one the result is Nothing. The defaults here are 0 and no parity, not the 9600
                    ' and 8 used on the fiscal path; stop bits default to One on both.
                    Dim Tokens As String() = Parametri.Split(";")
                    Dim cTypeToken As String = ""
                    Dim cValueToken As String = ""
                    Dim cToken As String = ""

                    ' Keys that are missing stay at these values and are passed to the driver as
                    ' they are.
                    Dim nComPort As Integer = 0
                    Dim nBaudRate As Integer = 0
                    Dim nParity As Parity = Parity.None
                    Dim nDataBits As Integer = 0
                    Dim nStopBits As StopBits = System.IO.Ports.StopBits.One

                    For Each cToken In Tokens
                        If cToken.Contains("=") = True Then
                            Dim TokensValue As String() = cToken.Split("=")
                            cTypeToken = TokensValue(0)
                            cValueToken = TokensValue(1)

                            Select Case cTypeToken
                                Case "COM"
                                    ' The prefix removal is case-sensitive here, so "com3" gives 0
                                    ' through Val, while "COM3" and "3" both give 3.
                                    nComPort = Val(cValueToken.Replace("COM", ""))
                                Case "BAUDRATE"
                                    ' Val does not throw: "19200" gives 19200 and text that is not
                                    ' a number gives 0.
                                    nBaudRate = Val(cValueToken)
                                Case "PARITY"

                                    ' Parity is matched only by exact enum name, such as "Odd";
                                    ' digits are not accepted and an unknown value keeps None.
                                    ' Stop bits also take the digit and otherwise keep One.
                                    For Each _Parity As Parity In System.Enum.GetValues(GetType(Parity))
                                        If _Parity.ToString = cValueToken Then
                                            nParity = _Parity
                                            Exit For
                                        End If
                                    Next
                                Case "DATABITS"
                                    ' As with baud rate, a value that is not a number gives 0
                                    ' rather than a default.
                                    nDataBits = Val(cValueToken)
                                Case "STOPBITS"
                                    For Each _StopBits As StopBits In System.Enum.GetValues(GetType(StopBits))
                                        If _StopBits.ToString = cValueToken OrElse CInt(_StopBits).ToString = cValueToken Then
                                            nStopBits = _StopBits
                                            Exit For
                                        End If
                                    Next
                            End Select
                        End If
                    Next

                    ' Receives the values in this order: port, baud rate, parity, data bits, stop
                    ' bits. For "COM=2;BAUDRATE=9600;STOPBITS=2" that is 2, 9600, None, 0, Two.
                    oRet = New clsCustomKubeCOM(nComPort, nBaudRate, nParity, nDataBits, nStopBits)
                End If
            Catch ex As Exception
                ' Any exception while reading the tokens or building the driver gives Nothing
                ' instead of propagating.
                oRet = Nothing
            End Try

            Return oRet
        End Function

    End Class

End Module
