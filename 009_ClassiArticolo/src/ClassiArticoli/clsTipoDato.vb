' Describes the kinds of value an article field can hold (text, number, currency, quantity, date,
' time, date-time, id) and converts values between typed objects and display strings. Each
' constructor looks up the type in the shared registry `clsSingletonCollection`, keyed by
' "TIPO_DATO" and the enum name. On a miss it reads the description and format from the
' `tipo_dato` table through the connection and stores the first instance that loads without error.
' `CalcFormattedValue` produces display strings. `CalcValue` parses strings back into typed
' values, using `GetDateFromString` for day-first dates with an optional time. `GetDefaultValue`
' and `Clone` supply initial values and copies.
Namespace ClassiArticoli
<Serializable()> _
Public Class clsTipoDato

    ''' <summary>
    ''' Codes are grouped by tens: 10 is text, the 20s are numeric kinds, the 30s are date and time
    ''' kinds, and 40 is an identifier. The numeric value is what goes into the SQL filter in
    ''' `InitTipoDato`.
    ''' </summary>
    Public Enum DefTipoDato As Long
        Testo = 10
        Numero = 20
        Valuta = 21
        Quantita = 22
        Data = 30
        Ora = 31
        DataOra = 32

        Id = 40
    End Enum

    ''' <summary>
    ''' Defaults to text, so an instance built without arguments formats and parses values as plain
    ''' strings.
    ''' </summary>
    Private nIdTipoDato As DefTipoDato = DefTipoDato.Testo
    Private cDescr As String = ""
    Private cFormat As String = ""
    ''' <summary>
    ''' Used only by `InitTipoDato` to read the type row. `Clone` shares the same reference with the
    ''' copy.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing


    Public Sub New()
        ' The connection passed on is `Nothing`, so on a registry miss the database read fails and
        ' the instance keeps an empty description and format.
        Me.New(DefTipoDato.Testo, Nothing)
    End Sub

    Public Sub New(IdTipoDato As DefTipoDato, ByVal Connection As Priradex.Data.IConnection)
        nIdTipoDato = IdTipoDato
        ' Set before the lookup because `InitTipoDato` reads the type row through this property.
        Me.Connection = Connection

        Dim oTmp As clsTipoDato = Nothing
        Try
            ' The key is the enum name (for example "Valuta"), not its number. Any exception from
            ' the lookup is swallowed and treated as a miss.
            oTmp = CType(clsSingletonCollection.Objects("TIPO_DATO", nIdTipoDato.ToString()), clsTipoDato)
        Catch ex As Exception
        End Try

        If oTmp Is Nothing Then
            ' Only the first instance of each type that reads the database registers itself;
            ' later instances copy its description and format.
            If InitTipoDato() Then clsSingletonCollection.Objects("TIPO_DATO", nIdTipoDato.ToString()) = Me
        Else
            ' Only the description and format come from the registered instance. This object keeps
            ' the connection it was given.
            cDescr = oTmp.Descrizione
            cFormat = oTmp.Format
        End If
    End Sub

    Private Function InitTipoDato() As Boolean
        Try
            ' Concatenating the enum with `&` inserts its numeric value, so `Valuta` gives "...
            ' where idtipo_dato = 21".
            Dim cSQL As String = "select * from tipo_dato where idtipo_dato = " & IdTipoDato

            Dim rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)

            ' When no row matches, the description and format stay empty but the function still
            ' returns `True`, so those empty values are registered and copied by later instances.
            If Not rec.EOF Then
                If Not rec.Fields("descr").IsNull Then cDescr = rec.Fields("descr").Value.ToString()
                If Not rec.Fields("formato").IsNull Then cFormat = rec.Fields("formato").Value.ToString()
            End If

            rec.Close()
            Return True
        Catch ex As Exception
            ' Any failure, including a `Nothing` connection, returns `False`. The instance is then
            ' not registered, and the next constructor call for the same type tries the database
            ' again.
            Return False
        End Try
    End Function
    Public Property Connection As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public ReadOnly Property IdTipoDato As DefTipoDato
        Get
            Return nIdTipoDato
        End Get
    End Property
    Public ReadOnly Property Descrizione As String
        Get
            Return cDescr
        End Get
    End Property
    Public ReadOnly Property Format As String
        Get
            Return cFormat
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il valore formattato secondo le regole del formato dato
    ''' </summary>
    ''' <param name="oValue">Valore di cui calcolare il valore formattato</param>
    Public Function CalcFormattedValue(oValue As Object) As String

        ' There is no `Try` here, so a `Nothing` value raises an exception on `ToString` in every
        ' branch. Each numeric or date branch returns an empty string when the value does not pass
        ' its check.
        Select Case IdTipoDato
            Case DefTipoDato.Id
                If IsNumeric(oValue.ToString()) Then
                    ' `Val` parses the numeric text and drops leading zeros, so "007" becomes "7".
                    Return Val(oValue.ToString()).ToString()
                Else
                    Return ""
                End If
            Case DefTipoDato.Numero
                If IsNumeric(oValue) Then
                    Return CStr(CDec(oValue.ToString()))
                Else
                    Return ""
                End If
            Case DefTipoDato.Valuta
                If IsNumeric(oValue) Then
                    ' Groups thousands and always shows two decimals. The separators follow the
                    ' current culture.
                    Return Strings.Format(CDec(oValue.ToString()), "#,##0.00")
                Else
                    Return ""
                End If
            Case DefTipoDato.Quantita
                If IsNumeric(oValue) Then
                    Return CStr(CDec(oValue.ToString()))
                Else
                    Return ""
                End If
            Case DefTipoDato.Data
                If IsDate(oValue) Then
                    ' The output pattern uses dashes, which is the first date separator
                    ' `GetDateFromString` recognizes, so this text can be parsed back by
                    ' `CalcValue`.
                    Return Strings.Format(oValue, "dd-MM-yyyy")
                Else
                    Return ""
                End If
            Case DefTipoDato.DataOra
                If IsDate(oValue) Then
                    ' The time part uses a dot between hours and minutes. In `GetDateFromString`
                    ' the third dash part then holds more than four characters, so the year and a
                    ' two-part dotted time are parsed from it.
                    Return Strings.Format(oValue, "dd-MM-yyyy HH.mm")
                Else
                    Return ""
                End If
            Case DefTipoDato.Ora
                If IsDate(oValue) Then
                    ' A bare "HH.mm" string like "14.30" has no date separator, so
                    ' `GetDateFromString` places it on its fixed default day.
                    Return Strings.Format(oValue, "HH.mm")
                Else
                    Return ""
                End If
            Case DefTipoDato.Testo
                Return oValue.ToString
            Case Else
                Return oValue.ToString()
        End Select

    End Function

    ''' <summary>
    ''' Restituisce il valore dopo la conversione secondo i rispettivi tipi implementati
    ''' </summary>
    ''' <param name="cValue">Valore in formato stringa, ricevuto dalle varie gestioni</param>
    Public Function CalcValue(ByVal cValue As String) As Object
        ' Any conversion error, such as a `CLng` overflow or a date that `IsDate` accepts but
        ' `GetDateFromString` cannot split, is caught and returns an empty string. The returned
        ' type therefore varies with the input.
        Try
            Select Case IdTipoDato
                Case DefTipoDato.Id
                    If IsNumeric(cValue) Then
                        ' A valid id comes back as `Long`, but a non-numeric one comes back as
                        ' `Decimal` 0.
                        Return CLng(cValue)
                    Else
                        Return CDec(0)
                    End If
                Case DefTipoDato.Numero
                    If IsNumeric(cValue) Then
                        ' `CLng` rounds a fractional number to the nearest whole value, sending
                        ' halves to the even neighbour, so 2.5 gives 2 and 3.5 gives 4.
                        Return CLng(cValue)
                    Else
                        Return CLng(0)
                    End If
                Case DefTipoDato.Valuta
                    If IsNumeric(cValue) Then
                        ' `Math.Round` with no mode also rounds halves to even, keeping currency
                        ' at two decimals.
                        Return Math.Round(CDec(cValue), 2)
                    Else
                        Return CDec(0)
                    End If
                Case DefTipoDato.Quantita
                    If IsNumeric(cValue) Then
                        Return CDec(cValue)
                    Else
                        Return CDec(0)
                    End If
                Case DefTipoDato.Data
                    If IsDate(cValue) Then
                        ' `IsDate` checks the text with the current culture, but the parsing below
                        ' always reads day, then month, then year. An invalid date yields an empty
                        ' string instead of a `DateTime`.
                        Return GetDateFromString(cValue)
                    Else
                        Return ""
                    End If
                Case DefTipoDato.DataOra
                    If IsDate(cValue) Then
                        Return GetDateFromString(cValue)
                    Else
                        Return ""
                    End If
                Case DefTipoDato.Ora
                    If IsDate(cValue) Then
                        Return GetDateFromString(cValue)
                    Else
                        Return ""
                    End If
                Case DefTipoDato.Testo
                    Return cValue
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads day, month and year from the first three parts, in that order. No exception is caught
    ''' here, so a non-numeric part fails in `Long.Parse`, and out-of-range values fail in the
    ''' `DateTime` constructor.
    ''' </summary>
    Public Shared Function GetDateFromString(cDateString As String) As DateTime
        GetDateFromString = Nothing

        Dim cSep As String = ""
        Dim cSepTime As String = ""

        Dim cStringDate As String = ""
        Dim cStringTime As String = ""

        Dim aStr() As String = Nothing
        Dim nDay As Long = 0
        Dim nMonth As Long = 0
        Dim nYear As Long = 0

        Dim nHour As Long = 0
        Dim nMinute As Long = 0
        Dim nSecond As Long = 0
        'Cerco il separatore della data
        If cDateString.Contains("-") AndAlso cDateString.Split("-"c).Length = 3 Then
            cSep = "-"
        ElseIf cDateString.Contains("/") AndAlso cDateString.Split("/"c).Length = 3 Then
            cSep = "/"
        End If

        If cSep.Trim() <> "" Then
            aStr = cDateString.Split(CChar(cSep))
            ' A third part longer than four characters means a time follows the year. The first
            ' four characters become the year and the trimmed rest becomes the time text. A
            ' two-digit year is used as-is, not expanded.
            If aStr(2).Length > 4 Then
                cStringDate = aStr(0) & cSep & aStr(1) & cSep & aStr(2).Substring(0, 4)
                cStringTime = aStr(2).Substring(4).Trim()
            Else
                cStringDate = aStr(0) & cSep & aStr(1) & cSep & aStr(2).Trim()
                ' With no time in the input, the result is midnight of the parsed day.
                cStringTime = "00.00.00"
            End If

            aStr = cStringDate.Split(CChar(cSep))

            nDay = Long.Parse(aStr(0))
            nMonth = Long.Parse(aStr(1))
            nYear = Long.Parse(aStr(2))

            If cStringTime.Trim() <> "" Then
                ' A dot is tried before a colon. Three parts give hours, minutes and seconds, and
                ' two parts give hours and minutes. Text with neither separator, or with four or
                ' more parts, matches no branch and leaves the time at midnight.
                If cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 3 Then
                    cSepTime = "."
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = Long.Parse(aStrTime(2))
                ElseIf cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 2 Then
                    cSepTime = "."
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = 0
                ElseIf cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 1 Then
                    cSepTime = "."

                    nHour = Long.Parse(cStringTime.Split(CChar(cSepTime))(0))
                    nMinute = 0
                    nSecond = 0
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 3 Then
                    cSepTime = ":"
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = Long.Parse(aStrTime(2))
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 2 Then
                    cSepTime = ":"
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = 0
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 1 Then
                    cSepTime = ":"

                    nHour = Long.Parse(cStringTime.Split(CChar(cSepTime))(0))
                    nMinute = 0
                    nSecond = 0
                End If
            End If

            Return New DateTime(CInt(nYear), CInt(nMonth), CInt(nDay), CInt(nHour), CInt(nMinute), CInt(nSecond))
        Else
            ' Without a date separator, the whole string is read as a time on this fixed day. For
            ' example, "14:30" gives 14:30:00, and a blank string gives midnight.
            nYear = 2000
            nMonth = 1
            nDay = 1

            cStringTime = cDateString

            If cStringTime.Trim() <> "" Then
                If cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 3 Then
                    cSepTime = "."
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = Long.Parse(aStrTime(2))
                ElseIf cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 2 Then
                    cSepTime = "."
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = 0
                ElseIf cStringTime.Contains(".") AndAlso cStringTime.Split("."c).Length = 1 Then
                    cSepTime = "."

                    nHour = Long.Parse(cStringTime.Split(CChar(cSepTime))(0))
                    nMinute = 0
                    nSecond = 0
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 3 Then
                    cSepTime = ":"
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = Long.Parse(aStrTime(2))
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 2 Then
                    cSepTime = ":"
                    Dim aStrTime() As String = cStringTime.Split(CChar(cSepTime))

                    nHour = Long.Parse(aStrTime(0))
                    nMinute = Long.Parse(aStrTime(1))
                    nSecond = 0
                ElseIf cStringTime.Contains(":") AndAlso cStringTime.Split(":"c).Length = 1 Then
                    cSepTime = ":"

                    nHour = Long.Parse(cStringTime.Split(CChar(cSepTime))(0))
                    nMinute = 0
                    nSecond = 0
                End If
            End If
            Return New DateTime(CInt(nYear), CInt(nMonth), CInt(nDay), CInt(nHour), CInt(nMinute), CInt(nSecond))
        End If

    End Function

    ''' <summary>
    ''' Restituisce il valore di default del tipo
    ''' </summary>
    Public Function GetDefaultValue() As Object
        ' The default types do not all match what `CalcValue` returns: id and number give
        ' `Integer` 0, currency and quantity give `Double` 0.0, date gives today at midnight, and
        ' time and date-time give the current moment.
        Select Case IdTipoDato
            Case DefTipoDato.Id
                Return 0
            Case DefTipoDato.Numero
                Return 0
            Case DefTipoDato.Valuta
                Return 0.0
            Case DefTipoDato.Quantita
                Return 0.0
            Case DefTipoDato.Data
                Return New DateTime(DateAndTime.Now.Year, DateAndTime.Now.Month, DateAndTime.Now.Day, 0, 0, 0)
            Case DefTipoDato.Ora
                Return DateAndTime.Now
            Case DefTipoDato.DataOra
                Return DateAndTime.Now
            Case DefTipoDato.Testo
                Return ""
        End Select

        ' Reached only for a code outside the enum, which falls through the `Select`.
        Return ""
    End Function

    ''' <summary>
    ''' Restituisce il clone dell'oggetto
    ''' </summary>
    Public Function Clone() As clsTipoDato
        ' The parameterless constructor runs a registry lookup for the text type with no
        ' connection. The fields are then overwritten directly, so the copy never goes to the
        ' database or registry for its own type.
        Dim oTipoDato As clsTipoDato = New clsTipoDato()

        oTipoDato.nIdTipoDato = nIdTipoDato
        oTipoDato.cDescr = cDescr
        oTipoDato.cFormat = cFormat
        ' The clone shares the same connection object, not a new connection.
        oTipoDato.oConnection = Me.oConnection

        Return oTipoDato
    End Function

End Class
End Namespace
