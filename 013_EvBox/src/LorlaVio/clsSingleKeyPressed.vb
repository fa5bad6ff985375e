' Models one entry of a key-driven calculator: an operator key, the number typed so far as raw
' text and as a Decimal, and a row index. Each digit or decimal separator goes through
' AddKeyToValue, which rebuilds Text and parses it into Value. RemoveUnitDigit does the reverse
' for backspace. The Value setter always rewrites Text from the parsed number, so Text and Value
' stay paired after each edit. Display joins Key and the number into the string a list row shows.
Namespace EvBox
<Serializable()> Public Class clsSingleKeyPressed

    Public Const OperPLUS As String = "+"
    Public Const OperMINUS As String = "-"
    Public Const OperMULT As String = "*"
    Public Const OperDIV As String = "/"
    Public Const OperSIGN As String = "+/-"
    Public Const OperCANC As String = "CANC"
    Public Const OperCANC_CE As String = "CANC_CE"
    Public Const OperBACKSPACE As String = "BACKSPACE"

    Public Const OperRESULT As String = "="
    Public Const OperEXIT As String = "EXIT"

    ''' <summary>
    ''' Operator symbol for this entry, normally one of the Oper constants; Display writes it before
    ''' the number.
    ''' </summary>
    Public Key As String = ""
    Public nValue As Decimal = 0
    Public Text As String = ""
    Public Index As Long = 0

    ''' <summary>
    ''' Captured once when the type is first used, so if the current culture changes later they can
    ''' differ from what AddKeyToValue reads at call time.
    ''' </summary>
    Public Shared OperCOMMA As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public Shared OperPOINT As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator

    Public Sub New()

    End Sub

    Public Sub New(ByVal Key As String)
        Me.Key = Key
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As Decimal)
        Me.Key = Key
        Me.Value = Value
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As Decimal, ByVal Index As Long)
        Me.Key = Key
        Me.Value = Value
        Me.Index = Index
    End Sub

    Private Sub debugTemp(ByVal cMsg As String)

    End Sub
    ''' <summary>
    ''' Appends one typed character and reparses. Digits and the decimal separator are both
    ''' normalised to an invariant "." form and parsed with en-US rules, for example Text "12" plus
    ''' "3" gives "123" and Value 123; any other key leaves Text and Value untouched.
    ''' </summary>
    Public Function AddKeyToValue(ByVal KeyPress As String) As Decimal

        Dim oldValue As Decimal = Value
        Dim oldComma As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim oldPoint As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator

        If IsNumeric(KeyPress) Then
            Text &= KeyPress

            ' Group separators are only stripped when the culture's separator no longer matches
            ' the one captured in OperPOINT.
            If OperPOINT <> oldPoint Then Text = Text.Replace(oldPoint, "")
            Text = Text.Replace(oldComma, ".")

            Dim newValue As Decimal = 0D
            If Decimal.TryParse(Text, Globalization.NumberStyles.Number, New Globalization.CultureInfo("en-US"), newValue) Then
                Value = newValue
            End If
        ElseIf KeyPress = OperCOMMA Then
            Text &= KeyPress

            If OperPOINT <> oldPoint Then Text = Text.Replace(oldPoint, "")
            Text = Text.Replace(oldComma, ".")

            Dim newValue As Decimal = 0D
            ' A trailing "0" makes a text ending in the separator, such as "12.", parseable; a
            ' failed parse keeps the old Value.
            If Decimal.TryParse(Text & "0", Globalization.NumberStyles.Number, New Globalization.CultureInfo("en-US"), newValue) Then
                Value = newValue
            End If
        End If

        Return Value

    End Function

    ''' <summary>
    ''' Counts characters after the decimal separator in the formatted Value, for example a value
    ''' formatted "1,25" with "," as separator gives 2; an integer gives 0.
    ''' </summary>
    Public ReadOnly Property CurrentDecimalPrecision() As Long
        Get
            Dim decimals As Long = 0
            If Value.ToString.Contains(OperCOMMA) Then decimals = Value.ToString.Substring(Value.ToString.IndexOf(OperCOMMA) + 1).Length
            Return decimals
        End Get
    End Property

    Public Property Value() As Decimal
        Get
            Return nValue
        End Get
        Set(ByVal Value As Decimal)
            Me.nValue = Value
            Text = nValue.ToString
        End Set
    End Property

    ''' <summary>
    ''' A text ending in a separator is shown with a "0" added so the row never ends on a bare
    ''' separator.
    ''' </summary>
    Public ReadOnly Property Display() As String
        Get
            If (Text.EndsWith(OperCOMMA) Or Text.EndsWith(OperPOINT)) Then
                Return Key & " " & Text & "0"
            Else
                Return Key & " " & Value.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Backspace: removes the last typed character and reparses with the current culture via CDec.
    ''' When only one digit follows a separator, that digit and the separator go together, for
    ''' example "12,5" becomes "12" and Value 12. A lone "-" left over, or a single remaining
    ''' character, resets Value to 0. An empty Text is left as is.
    ''' </summary>
    Public Sub RemoveUnitDigit()
        If (Text.EndsWith(OperPOINT) Or Text.EndsWith(OperCOMMA)) Then
            Text = Text.Substring(0, Text.Length - 1)
            Value = CDec(Text.Replace(OperPOINT, OperCOMMA))
        ElseIf Text.Contains(OperPOINT) Then
            If Text.Substring(Text.LastIndexOf(OperPOINT) + 1).Length >= 2 Then
                Text = Text.Substring(0, Text.Length - 1)
                Value = CDec(Text.Replace(OperPOINT, OperCOMMA))
            Else
                Text = Text.Substring(0, Text.Length - 2)
                Value = CDec(Text.Replace(OperPOINT, OperCOMMA))
            End If

        ElseIf Text.Contains(OperCOMMA) Then
            If Text.Substring(Text.LastIndexOf(OperCOMMA) + 1).Length >= 2 Then
                Text = Text.Substring(0, Text.Length - 1)
                Value = CDec(Text.Replace(OperPOINT, OperCOMMA))
            Else
                Text = Text.Substring(0, Text.Length - 2)
                Value = CDec(Text.Replace(OperPOINT, OperCOMMA))
            End If
        Else
            If Text.Length > 1 Then
                Text = Text.Substring(0, Text.Length - 1)

                If Text = OperMINUS Then Value = 0D Else Value = CDec(Text.Replace(OperPOINT, OperCOMMA))

            ElseIf Text.Length = 1 Then
                Text = Text.Substring(0, Text.Length - 1)
                Value = 0D
            End If
        End If

    End Sub

End Class

End Namespace
