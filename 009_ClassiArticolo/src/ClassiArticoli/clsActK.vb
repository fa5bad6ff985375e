' Packs an expiry date and three counts into a fixed-width digit string, encrypts it with
' TripleDES, and spreads 8-character pieces of the Base64 result across TIPO_DATO rows in their
' JSON_FORMAT column. GetActK reads rows 10, 21, 31 and 40 back, joins their pieces, then decrypts
' and parses them into a clsActK. SetActK takes an encrypted value, decrypts and parses it, then
' passes the result to PutEvoDescr, which encrypts it again and stores it. GetClientsConnected
' counts distinct connected terminals that also appear in EVOLUTION.POSTAZIONI. Descr, Warning and
' dDataSistema are shared by all callers.
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsActK
    Private Shared Descr As String = ""
    Private Shared Warning As Boolean = False
    ''' <summary>
    ''' Holds the database date, without its time part, from the last GetActK read. Each GetActK
    ''' call sets it back to MinValue first.
    ''' </summary>
    Private Shared dDataSistema As DateTime = DateTime.MinValue
    Private dScadenza As DateTime = DateTime.MinValue
    Private nTolleranza As Integer = 0
    Private nClientCount As Integer = 0
    ''' <summary>
    ''' Stays at 30 when the object is built with the empty constructor.
    ''' </summary>
    Private nWarningDays As Integer = 30

    Public Sub New()

    End Sub

    Public Sub New(Scadenza As DateTime, Tolleranza As Integer, clientCount As Integer, Warning As Integer)
        dScadenza = Scadenza
        Me.nTolleranza = Tolleranza
        Me.nClientCount = clientCount
        Me.nWarningDays = Warning
    End Sub

    Public Shared Function Check(oCon As IConnection) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' If decryption throws, the outer Catch keeps the default instance (MinValue date, zero
    ''' counts, 30 warning days), and that instance is stored. If parsing fails, oAct becomes
    ''' Nothing, and PutEvoDescr then fails and returns False.
    ''' </summary>
    Public Shared Function SetActK(oCon As IConnection, cValue As String) As Boolean
        Dim oAct As New clsActK()
        Try
            Dim Value As String = Decrypt(cValue, "")
            Try
                ' Expected layout is 21 digits: year 0-3, month 4-5, day 6-7, clients 8-12,
                ' tolerance 13-16, warning days 17-20. For example, "2025123100025" + "0010" +
                ' "0030" gives 31 Dec 2025, 25 clients, tolerance 10 and 30 warning days. Math.Abs
                ' turns a leading minus sign into a positive count.
                oAct.dScadenza = New DateTime(Int32.Parse(Value.Substring(0, 4)), Int32.Parse(Value.Substring(4, 2)), Int32.Parse(Value.Substring(6, 2)))
                oAct.nClientCount = Math.Abs(Int32.Parse(Value.Substring(8, 5)))
                oAct.nTolleranza = Math.Abs(Int32.Parse(Value.Substring(13, 4)))
                oAct.nWarningDays = Math.Abs(Int32.Parse(Value.Substring(17, 4)))
            Catch ex As Exception
                oAct = Nothing
            End Try
        Catch ex As Exception

        End Try
        Return PutEvoDescr(oCon, oAct)
    End Function

    Public Shared Function PutEvoDescr(oCon As IConnection, oAct As clsActK) As Boolean
        Dim bRet As Boolean = False
        Try
            ' This builds the same 21-digit layout that SetActK parses, so each value must fit its
            ' width. PKCS7 pads 21 bytes to 24 bytes, three 8-byte TripleDES blocks, which encode
            ' to exactly 32 Base64 characters. The four Substring calls below depend on that
            ' length.
            Dim cValue As String = Encrypt(oAct.dScadenza.Year.ToString("0000") + oAct.dScadenza.Month.ToString("00") + oAct.dScadenza.Day.ToString("00") + oAct.nClientCount.ToString("00000") + oAct.nTolleranza.ToString("0000") + oAct.nWarningDays.ToString("0000"), "PLACEHOLDER_KEY_24_CHARS")
            ' Each stream is a 2-character row id, then an 8-character piece, then a suffix.
            ' GetActK reads back bytes 2 to 9. Piece 0 goes to row 10, piece 8 to rows 20-22,
            ' piece 16 to rows 30-32 and piece 24 to row 40. Only rows 10, 21, 31 and 40 are read
            ' back.
            Dim oMs As MemoryStream = New MemoryStream(Text.Encoding.UTF8.GetBytes("10" + cValue.Substring(0, 8) + "/text/a%&1"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 10", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("20" + cValue.Substring(8, 8) + "#,##0/text/m$0"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 20", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("21" + cValue.Substring(8, 8) + "#,##0.00/text/f$2"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 21", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("22" + cValue.Substring(8, 8) + "#,##0.00/text/f$3"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 22", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("30" + cValue.Substring(16, 8) + "/dd-MM-yyyy/text/t$10"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 30", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("31" + cValue.Substring(16, 8) + "/HH.mm/text/t.$5"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 31", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("32" + cValue.Substring(16, 8) + "/dd-MM-yyyy/text/t$10;/HH.mm/text/t.$5"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 32", oMs)
            oMs = New MemoryStream(Text.Encoding.UTF8.GetBytes("40" + cValue.Substring(24, 8) + "/id$3w3c/jxn$9999999999"))
            oCon.SaveStream("TIPO_DATO", "JSON_FORMAT", "IDTIPO_DATO = 40", oMs)
            bRet = True
        Catch ex As Exception
            ' Any exception, including one from a Nothing oAct, rolls back the connection and
            ' makes the function return False.
            oCon.RollBack()
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object. It gives Descr only while
    ''' Warning is True, and an empty string otherwise.
    ''' </summary>
    Public Shared Function GetDescr()
        If Warning Then
            Return Descr
        Else
            Return ""
        End If
    End Function

    Public Shared Function GetClientsConnected(oCon As IConnection) As Int64
        Dim nClientCount As Int64 = 0
        Try
            ' The EXISTS filter counts only terminals that are registered in EVOLUTION.POSTAZIONI.
            ' DISTINCT makes a terminal with several connections count once.
            Dim oRs As IRecordSet = oCon.ExecuteQuery("SELECT DISTINCT TERMINAL FROM SYS.CHECK_CONNESSIONI WHERE EXISTS (SELECT NULL FROM EVOLUTION.POSTAZIONI WHERE STRINGID = CHECK_CONNESSIONI.TERMINAL)")
            If Not oRs.EOF Then
                nClientCount = Convert.ToInt64(oRs.RecordCount)
            End If
            oRs.Close()
        Catch ex As Exception
            ' Returns -1 on any error, so callers can tell a failed query from zero clients.
            nClientCount = -1
        End Try
        Return nClientCount
    End Function

    Private Shared Function GetActK(oCon As IConnection) As clsActK
        Dim oAct As New clsActK()
        dDataSistema = DateTime.MinValue
        Try
            Dim oRs As IRecordSet = oCon.ExecuteQuery("SELECT SYSDATE AS DATA_SISTEMA, TIPO_DATO.IDTIPO_DATO, TIPO_DATO.DESCR, TIPO_DATO.FORMATO, TIPO_DATO.JSON_FORMAT FROM TIPO_DATO")
            ' When the table is empty or the first row has a null DESCR, nothing is parsed and the
            ' fresh default instance is returned, not Nothing.
            If Not oRs.EOF AndAlso Not oRs.Fields("DESCR").IsNull Then
                Try
                    dDataSistema = oRs.Fields("DATA_SISTEMA").Value
                    dDataSistema = dDataSistema.Date
                    Dim Dati As New Dictionary(Of Long, StringBuilder)
                    While Not oRs.EOF
                        If Not oRs.Fields("IDTIPO_DATO").IsNull AndAlso Not oRs.Fields("JSON_FORMAT").IsNull Then
                            Dim bval As Byte() = oRs.Fields("JSON_FORMAT").Value
                            ' Skips the 2-byte row id prefix and takes the 8 bytes of the stored
                            ' piece. A duplicate IDTIPO_DATO makes Dictionary.Add throw, and so
                            ' does a value shorter than 10 bytes; either way the Catch below
                            ' returns Nothing.
                            Dati.Add(Int64.Parse(oRs.Fields("IDTIPO_DATO").Value.ToString), New StringBuilder(System.Text.Encoding.UTF8.GetString(bval, 2, 8)))
                        End If
                        oRs.MoveNext()
                    End While
                    Dim cValue = ""
                    ' All four rows must be present; otherwise cValue stays empty and the result
                    ' is Nothing.
                    If Dati.ContainsKey(10) AndAlso Dati.ContainsKey(21) AndAlso Dati.ContainsKey(31) AndAlso Dati.ContainsKey(40) Then
                        cValue = Dati(10).ToString.Substring(0, 8) +
                                 Dati(21).ToString.Substring(0, 8) +
                                 Dati(31).ToString.Substring(0, 8) +
                                 Dati(40).ToString.Substring(0, 8)
                    End If
                    If cValue.Trim <> "" Then
                        Dim Value As String = Decrypt(cValue, "")
                        Try
                            oAct.dScadenza = New DateTime(Int32.Parse(Value.Substring(0, 4)), Int32.Parse(Value.Substring(4, 2)), Int32.Parse(Value.Substring(6, 2)))
                            oAct.nClientCount = Math.Abs(Int32.Parse(Value.Substring(8, 5)))
                            oAct.nTolleranza = Math.Abs(Int32.Parse(Value.Substring(13, 4)))
                            oAct.nWarningDays = Math.Abs(Int32.Parse(Value.Substring(17, 4)))
                        Catch ex As Exception
                            oAct = Nothing
                        End Try
                    Else
                        oAct = Nothing
                    End If
                Catch ex As Exception
                    oAct = Nothing
                End Try
            End If
            oRs.Close()
        Catch ex As Exception
            oAct = Nothing
        End Try
        Return oAct
    End Function


    ''' <summary>
    ''' The key string's UTF-8 bytes are used directly as the TripleDES key. The Key setter throws
    ''' unless that is 16 or 24 bytes. ECB mode uses no IV, so equal plaintexts always give equal
    ''' Base64 output.
    ''' </summary>
    Private Shared Function Encrypt(toEncrypt As String, key As String) As String
        Dim keyArray As Byte() = Encoding.UTF8.GetBytes(key)

        Dim toEncryptArray As Byte() = UTF8Encoding.UTF8.GetBytes(toEncrypt)

        Dim tdes As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
        tdes.Key = keyArray
        tdes.Mode = CipherMode.ECB
        tdes.Padding = PaddingMode.PKCS7

        Dim crypt As ICryptoTransform = tdes.CreateEncryptor()
        Dim resultArray As Byte() = crypt.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length)
        Return Convert.ToBase64String(resultArray, 0, resultArray.Length)
    End Function
    ''' <summary>
    ''' Mirrors Encrypt. Convert.FromBase64String throws on input that is not Base64, and a padding
    ''' mismatch throws from TransformFinalBlock.
    ''' </summary>
    Private Shared Function Decrypt(toDecrypt As String, key As String) As String
        Dim keyArray As Byte() = Encoding.UTF8.GetBytes(key)
        Dim toEncryptArray As Byte() = Convert.FromBase64String(toDecrypt)

        Dim tdes As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
        tdes.Key = keyArray
        tdes.Mode = CipherMode.ECB
        tdes.Padding = PaddingMode.PKCS7

        Dim crypt As ICryptoTransform = tdes.CreateDecryptor()
        Dim resultArray As Byte() = crypt.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length)
        Return Encoding.UTF8.GetString(resultArray)
    End Function

End Class
End Namespace
