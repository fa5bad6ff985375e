' Represents a VAT rate with its percentage, description, rounding decimals, department code,
' external code and default flag, and computes tax amounts from it. The main constructor fills the
' shared "IVA" cache with every active rate in one query when that cache is empty, then copies the
' requested entry. An id missing from the bulk load falls back to InitIva, which reads that single
' row without the state filter. The calculation methods all take their decimal count from
' Arrotondamento, truncated, unless the caller passes a value other than -1.
Imports Priradex.Data
Namespace ClassiArticoli
Public Class clsIVA
    Private nIdIva As Long = 0
    Private nPerc As Decimal = 0
    Private cDescr As String = ""
    ''' <summary>
    ''' Read as a count of decimals: the calculation methods truncate it, so 2.9 rounds to 2
    ''' decimals.
    ''' </summary>
    Private nArrotondamento As Decimal = 2
    Private cReparto As String = "00"
    Private cCodExtern As String = ""
    Private oConnection As Priradex.Data.IConnection

    Private lIvaDefault As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' ReloadTabIva clears the category first, so the next check finds it empty and reloads every
    ''' active row. Errors during the bulk load are swallowed, and rows stored before the error stay
    ''' cached.
    ''' </summary>
    Public Sub New(ByVal IdIva As Long, ByVal Connection As Priradex.Data.IConnection, Optional ByVal ReloadTabIva As Boolean = False)
        Dim oTmp As clsIVA = Nothing

        Try
            If (ReloadTabIva) Then
                clsSingletonCollection.Reset("IVA")
            End If
            Try
                Dim oIvaList As SortedList = clsSingletonCollection.CollectionObject("IVA")
                If (oIvaList Is Nothing OrElse oIvaList.Count = 0) Then
                    Try
                        Dim cSqlStm As Text.StringBuilder

                        cSqlStm = New Text.StringBuilder
                        With cSqlStm
                            .Append(" SELECT")
                            .Append(" IVA.IDIVA,")
                            .Append(" IVA.PERC,")
                            .Append(" IVA.DESCR,")
                            .Append(" IVA.ARROTONDAMENTO,")
                            .Append(" IVA.REPARTO,")
                            .Append(" DECODE_IVA.COD_EXTERN,")
                            ' MAX returns NULL when no IVA_DEFAULT entry holds this id as trimmed
                            ' text, and DECODE turns that into 0, otherwise 1. For example, with a
                            ' stored value "4", only the row with IDIVA 4 gets 1.
                            .Append(" DECODE((SELECT MAX(VALORE) FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'IVA_DEFAULT' AND VALORE = TRIM(TO_CHAR(IVA.IDIVA))), NULL, 0, 1) AS IVA_DEFAULT")
                            .Append(" FROM")
                            .Append(" IVA, DECODE_IVA")
                            .Append(" WHERE")
                            .Append(" IVA.IDSTATO_RIGA = 0")
                            ' The (+) outer join keeps rates that have no DECODE_IVA row, and
                            ' their COD_EXTERN comes back null and becomes "".
                            .Append(" AND IVA.IDIVA = DECODE_IVA.IDIVA(+)")
                        End With
                        Dim oRs As IRecordSet = Connection.ExecuteQuery(cSqlStm.ToString)
                        While Not oRs.EOF
                            ' The eight-argument constructor registers each new instance in the
                            ' cache itself; the next line stores the same object under the same
                            ' id.
                            Dim oTmp2 As clsIVA = New clsIVA(Long.Parse(oRs.Fields("idiva").Value.ToString), oRs.Fields("descr").Value.ToString, Decimal.Parse(oRs.Fields("perc").Value.ToString), Decimal.Parse(oRs.Fields("arrotondamento").Value.ToString), oRs.Fields("reparto").Value, IIf(oRs.Fields("cod_extern").IsNull, "", oRs.Fields("cod_extern").Value.ToString), IIf(Not oRs.Fields("iva_default").IsNull, oRs.Fields("iva_default").Value = 1, False), Connection)
                            clsSingletonCollection.Objects("IVA", oTmp2.IdIva) = oTmp2
                            oRs.MoveNext()
                        End While
                        oRs.Close()
                        oRs = Nothing
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
            ' A rate whose IDSTATO_RIGA is not 0 is absent after the bulk load, so it reaches the
            ' single-row path below.
            oTmp = clsSingletonCollection.Objects("IVA", IdIva)
        Catch ex As Exception

        End Try

        ' An id whose row cannot be read keeps default fields and is not cached, so it is read
        ' again next time.
        If oTmp Is Nothing Then
            nIdIva = IdIva
            oConnection = Connection
            If InitIva() Then
                clsSingletonCollection.Objects("IVA", IdIva) = Me
            End If
        Else
            nIdIva = oTmp.IdIva
            nPerc = oTmp.Perc
            cDescr = oTmp.cDescr
            nArrotondamento = oTmp.nArrotondamento
            oConnection = oTmp.oConnection
            cReparto = oTmp.cReparto
            cCodExtern = oTmp.cCodExtern
            lIvaDefault = oTmp.lIvaDefault
        End If
    End Sub

    ''' <summary>
    ''' This constructor and the next three bypass cache and database; unset fields keep their
    ''' defaults, 2 decimals and department "00".
    ''' </summary>
    Public Sub New(ByVal IdIva As Long, ByVal Perc As Decimal)
        nIdIva = IdIva
        nPerc = Perc
    End Sub

    Public Sub New(ByVal IdIva As Long, ByVal Descr As String)
        nIdIva = IdIva
        cDescr = Descr
    End Sub

    Public Sub New(ByVal IdIva As Long, ByVal Perc As Decimal, ByVal Descr As String)
        nIdIva = IdIva
        nPerc = Perc
        cDescr = Descr
    End Sub

    Public Sub New(ByVal IdIva As Long, ByVal Descr As String, ByVal Arrotondamento As Decimal)
        nIdIva = IdIva
        cDescr = Descr
        nArrotondamento = Arrotondamento
    End Sub

    ''' <summary>
    ''' When the id is already cached, every argument except the id is ignored and the cached values
    ''' win; otherwise this instance registers itself.
    ''' </summary>
    Public Sub New(ByVal IdIva As Long, ByVal Descr As String, ByVal Perc As Decimal, ByVal Arrotondamento As Decimal, ByVal Reparto As String, ByVal CodExtern As String, ByVal IvaDefault As Boolean, ByVal Connection As Priradex.Data.IConnection)
        Dim oTmp As clsIVA = Nothing
        Try
            oTmp = clsSingletonCollection.Objects("IVA", IdIva)
        Catch ex As Exception

        End Try
        If oTmp Is Nothing Then
            nIdIva = IdIva
            cDescr = Descr
            nPerc = Perc
            nArrotondamento = Arrotondamento
            cReparto = Reparto
            cCodExtern = CodExtern
            oConnection = Connection
            lIvaDefault = IvaDefault
            clsSingletonCollection.Objects("IVA", IdIva) = Me
        Else
            nIdIva = oTmp.IdIva
            nPerc = oTmp.Perc
            cDescr = oTmp.cDescr
            nArrotondamento = oTmp.nArrotondamento
            oConnection = oTmp.oConnection
            cReparto = oTmp.cReparto
            cCodExtern = oTmp.cCodExtern
            lIvaDefault = oTmp.lIvaDefault
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a row was found and read without an exception. With no connection, no
    ''' row or an error it returns False. Null columns keep their defaults.
    ''' </summary>
    Private Function InitIva() As Boolean
        Dim OK As Boolean = False
        Try
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    Dim cSQL As String = ""

                    Dim cSqlStm As Text.StringBuilder

                    cSqlStm = New Text.StringBuilder
                    With cSqlStm
                        .Append(" SELECT")
                        .Append(" IVA.IDIVA,")
                        .Append(" IVA.PERC,")
                        .Append(" IVA.DESCR,")
                        .Append(" IVA.ARROTONDAMENTO,")
                        .Append(" IVA.REPARTO,")
                        .Append(" DECODE_IVA.COD_EXTERN,")
                        .Append(" DECODE((SELECT MAX(VALORE) FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'IVA_DEFAULT' AND VALORE = TRIM(TO_CHAR(IVA.IDIVA))), NULL, 0, 1) AS IVA_DEFAULT")
                        .Append(" FROM")
                        .Append(" IVA, DECODE_IVA")
                        .Append(" WHERE")
                        .Append(" IVA.IDIVA = :pIDIVA")
                        .Append(" AND IVA.IDIVA = DECODE_IVA.IDIVA(+)")

                        cSQL = cSqlStm.ToString
                    End With


                    Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDIVA", IdIva))
                    If Not oRs.EOF Then
                        OK = True
                        If oRs.Fields("descr").IsNull = False Then cDescr = oRs.Fields("descr").Value.ToString
                        If oRs.Fields("perc").IsNull = False Then nPerc = oRs.Fields("perc").Value
                        If oRs.Fields("arrotondamento").IsNull = False Then nArrotondamento = oRs.Fields("arrotondamento").Value
                        If oRs.Fields("reparto").IsNull = False Then cReparto = oRs.Fields("reparto").Value.ToString
                        If oRs.Fields("cod_extern").IsNull = False Then cCodExtern = oRs.Fields("cod_extern").Value.ToString
                        If Not oRs.Fields("iva_default").IsNull AndAlso oRs.Fields("iva_default").Value = 1 Then lIvaDefault = True
                    End If
                    oRs.Close()
                    oRs = Nothing
                End If
            End If
        Catch ex As Exception
            OK = False
        End Try
        Return OK
    End Function

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public ReadOnly Property IdIva() As Long
        Get
            Return nIdIva
        End Get
    End Property

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    Public ReadOnly Property Perc() As Decimal
        Get
            Return nPerc
        End Get
    End Property

    Public ReadOnly Property Arrotondamento() As Decimal
        Get
            Return nArrotondamento
        End Get
    End Property

    Public ReadOnly Property Reparto() As String
        Get
            Return cReparto
        End Get
    End Property

    Public ReadOnly Property CodExtern()
        Get
            Return cCodExtern
        End Get
    End Property

    Public ReadOnly Property IsDefault() As Boolean
        Get
            Return lIvaDefault
        End Get
    End Property

    ''' <summary>
    ''' The tax is rounded first, then the sum is rounded again. With Perc 22 and 2 decimals, 10.005
    ''' gives tax 2.2011, rounded to 2.20, then 12.205, rounded away from zero to 12.21.
    ''' </summary>
    Public Function CalcImporto(ByVal Imponibile As Decimal, Optional ByVal nParDecimali As Decimal = -1) As Decimal
        Dim nDecimali
        nDecimali = CInt(Math.Truncate(Arrotondamento).ToString)
        If nParDecimali <> -1 Then nDecimali = CInt(Math.Truncate(nParDecimali).ToString)
        Dim nIva
        nIva = CalcIva(Imponibile, nDecimali)

        Return Math.Round((Imponibile + nIva), nDecimali, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Subtracts the extracted tax from the gross amount. With Perc 22, 12.20 yields tax 2.20 and a
    ''' net amount of 10.00.
    ''' </summary>
    Public Function CalcImponibile(ByVal Importo As Decimal, Optional ByVal nParDecimali As Decimal = -1) As Decimal
        Dim nDecimali
        nDecimali = CInt(Math.Truncate(Arrotondamento).ToString)
        If nParDecimali <> -1 Then nDecimali = CInt(Math.Truncate(nParDecimali).ToString)

        Dim nImpIva As Decimal
        nImpIva = ScorporoIva(Importo, nDecimali)

        Return Math.Round((Importo - nImpIva), nDecimali, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Divides by 100 before multiplying by Perc, then rounds half away from zero, so 2.205 becomes
    ''' 2.21 rather than 2.20.
    ''' </summary>
    Public Function CalcIva(ByVal Imponibile As Decimal, Optional ByVal nParDecimali As Decimal = -1) As Decimal
        Dim nDecimali
        nDecimali = CInt(Math.Truncate(Arrotondamento).ToString)
        If nParDecimali <> -1 Then nDecimali = CInt(Math.Truncate(nParDecimali).ToString)

        Dim nIva As Decimal
        nIva = (Imponibile / 100) * Perc

        Return Math.Round(nIva, nDecimali, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Returns the tax contained in a gross amount, not the net amount: 12.20 / 1.22 = 10, so the
    ''' result is 2.20.
    ''' </summary>
    Public Function ScorporoIva(ByVal Importo As Decimal, Optional ByVal nParDecimali As Decimal = -1) As Decimal
        Dim nDecimali
        nDecimali = CInt(Math.Truncate(Arrotondamento).ToString)
        If nParDecimali <> -1 Then nDecimali = CInt(Math.Truncate(nParDecimali).ToString)

        Dim nImponibile As Decimal

        nImponibile = Importo / (1 + (Perc / 100))
        Return Math.Round((Importo - nImponibile), nDecimali, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Uses the first row of the IVA_DEFAULT property and goes through the caching constructor.
    ''' Returns Nothing when there is no row, the value is null or not a whole number, or the query
    ''' fails.
    ''' </summary>
    Public Shared Function GetIvaDefault(ByVal Connection As Priradex.Data.IConnection) As clsIVA
        Dim oIva As clsIVA = Nothing

        Try
            Dim vdefault As Long = 0
            Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'IVA_DEFAULT'")
            If Not oRs.EOF Then
                If Not oRs.Fields("valore").IsNull AndAlso Long.TryParse(oRs.Fields("valore").Value.ToString, vdefault) Then
                    oIva = New clsIVA(vdefault, Connection, False)
                End If
            End If
            oRs.Close()
            oRs = Nothing
        Catch ex As Exception
            oIva = Nothing
        End Try
        Return oIva
    End Function

    ''' <summary>
    ''' Gives the description, not the id, so an unread rate shows an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Descr
    End Function

    ''' <summary>
    ''' The copy is not registered in the cache and shares the same connection reference.
    ''' </summary>
    Public Function Clone() As clsIVA
        Dim oTemp As New clsIVA

        oTemp.nIdIva = Me.nIdIva
        oTemp.nPerc = Me.nPerc
        oTemp.cDescr = Me.cDescr
        oTemp.nArrotondamento = Me.nArrotondamento
        oTemp.cReparto = Me.cReparto
        oTemp.cCodExtern = Me.cCodExtern
        oTemp.oConnection = Me.oConnection
        oTemp.lIvaDefault = Me.lIvaDefault

        Return oTemp
    End Function
End Class
End Namespace
