' Holds one receipt line: an article, a currency and a price-list type, used to find the current
' price row and derive the line's net price, gross price, taxable amount and total. The
' constructors and the IdTipoListino setter pick a price id through InitIdPrezzo. Assigning
' IdPrezzo starts InitValoriIdPrezzo, which reloads the VAT rate and the unit prices and then
' calls Ricalcola. Ricalcola multiplies the net price by the quantity and assigns Imponibile,
' whose setter derives Importo through the article's VAT object, so the two amounts are kept in
' step.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
 Public Class clsRigaScontrino

    Private nIdVend As Long = 0
    Private oConnection As IConnection
    Private oArticolo As clsArticolo
    Private oValuta As clsValuta
    Private nQta As Decimal = Decimal.Zero
    Private nIdTipoGiacenza As Long = 0
    Private nIdPrezzo As Long = 0
    Private nIdTipolistino As Long = 0
    Private nPrezzoNetto As Decimal = Decimal.Zero
    Private nPrezzoLordo As Decimal = Decimal.Zero
    Private nImponibile As Decimal = Decimal.Zero
    ''' <summary>
    ''' Held as a Long, so every Importo is a whole number even though the property exposes Decimal.
    ''' </summary>
    Private nImporto As Long = 0

    ''' <summary>
    ''' Without a quantity, Qta stays zero, so the loaded prices give an Imponibile and Importo of
    ''' zero until Qta is set.
    ''' </summary>
    Public Sub New(ByVal IdArticolo As Long, ByVal IdValuta As String, ByVal IdTipoListino As Long, ByVal Connection As IConnection)

        oConnection = Connection
        ' Articolo and Valuta must be assigned before InitIdPrezzo, because its query reads
        ' Articolo.IdArticolo and Valuta.IdValuta.
        oArticolo = New clsArticolo(IdArticolo, oConnection)
        oValuta = New clsValuta(IdValuta, oConnection)
        nIdTipolistino = IdTipoListino
        InitIdPrezzo()

    End Sub

    Public Sub New(ByVal IdArticolo As Long, ByVal IdValuta As String, ByVal IdTipoListino As Long, ByVal Quantita As Decimal, ByVal Connection As IConnection)

        oConnection = Connection
        oArticolo = New clsArticolo(IdArticolo, oConnection)
        oValuta = New clsValuta(IdValuta, oConnection)
        nIdTipolistino = IdTipoListino
        ' The quantity is set before the price lookup, so the Ricalcola at the end of loading
        ' already uses it.
        nQta = Quantita
        InitIdPrezzo()

    End Sub

    ReadOnly Property Iva() As clsIVA
        Get
            Return Articolo.Iva
        End Get
    End Property

    ReadOnly Property Udm() As clsUDM
        Get
            Return Articolo.Udm
        End Get
    End Property

    ReadOnly Property ScalaUdm() As clsScalaUDM
        Get
            Return Articolo.ScalaUdm
        End Get
    End Property

    ReadOnly Property IdTipoGiacenza() As Long
        Get
            Return nIdTipoGiacenza
        End Get
    End Property

    Property IdPrezzo() As Long
        Get
            Return nIdPrezzo
        End Get
        Set(ByVal value As Long)
            ' Setting the field alone would not refresh prices; InitValoriIdPrezzo reloads the
            ' VAT, the prices and the amounts for the new id.
            nIdPrezzo = value
            InitValoriIdPrezzo()
        End Set
    End Property

    ReadOnly Property PrezzoNetto() As Decimal
        Get
            Return nPrezzoNetto
        End Get
    End Property

    ReadOnly Property PrezzoLordo() As Decimal
        Get
            Return nPrezzoLordo
        End Get
    End Property

    Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Property Articolo() As clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As clsArticolo)
            ' These setters reload values for the current IdPrezzo. A new price id is chosen only
            ' in the constructors and when the price list type changes.
            oArticolo = value
            InitValoriIdPrezzo()
        End Set
    End Property

    Property Valuta() As clsValuta
        Get
            Return oValuta
        End Get
        Set(ByVal value As clsValuta)
            oValuta = value
            InitValoriIdPrezzo()
        End Set
    End Property

    Property IdTipoListino() As Long
        Get
            Return nIdTipolistino
        End Get
        Set(ByVal value As Long)
            ' Changing the price-list type searches for a new price id instead of reloading the
            ' current one.
            nIdTipolistino = value
            InitIdPrezzo()
        End Set
    End Property

    Property Imponibile() As Decimal
        Get
            Return nImponibile
        End Get
        Set(ByVal value As Decimal)
            nImponibile = value
            ' With no VAT object on the article, only the taxable amount changes and Importo keeps
            ' its old value.
            If Not Iva Is Nothing Then
                ' Convert.ToInt64 rounds to the nearest whole number and takes halves to the even
                ' one, so a computed 12.5 is stored as 12 and 13.5 as 14.
                nImporto = System.Convert.ToInt64(Articolo.Iva.CalcImporto(nImponibile))
            End If
        End Set
    End Property

    Property Importo() As Decimal
        Get
            Return nImporto
        End Get
        Set(ByVal value As Decimal)
            ' The given total is rounded to a whole number first, and the taxable amount is then
            ' worked back from that rounded value.
            nImporto = System.Convert.ToInt64(value)
            If Not Iva Is Nothing Then
                nImponibile = Iva.CalcImponibile(nImporto)
            End If
        End Set
    End Property

    Property Qta() As Decimal
        Get
            Return nQta
        End Get
        Set(ByVal value As Decimal)
            nQta = value
            Ricalcola()
        End Set
    End Property

    ''' <summary>
    ''' Looks up the price row for this article, price-list type and currency that is valid today:
    ''' started on or before sysdate and either open-ended or not yet ended. Only the first row
    ''' returned is used. If no row matches, IdPrezzo and the loaded prices keep their previous
    ''' values.
    ''' </summary>
    Private Function InitIdPrezzo() As Boolean

        InitIdPrezzo = False
        Try

            If Not Connection Is Nothing Then
                If Not Connection.State = ConnectionState.Open Then
                    ' A closed connection is opened here; if it still is not open afterwards, the
                    ' method does nothing.
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then

                    Dim sSql As String = ""
                    Dim oRs As IRecordSet
                    sSql = "select"
                    sSql = sSql & " l.idprezzo,"
                    sSql = sSql & " l.imponibile,"
                    sSql = sSql & " l.idiva"
                    sSql = sSql & " from"
                    sSql = sSql & " listini_articoli la, listino l"
                    sSql = sSql & " where"
                    sSql = sSql & " la.idarticolo = " & Articolo.IdArticolo.ToString()
                    sSql = sSql & " and "
                    sSql = sSql & " la.idtipo_listino = " & IdTipoListino.ToString()
                    sSql = sSql & " and "
                    sSql = sSql & " la.idvaluta = :pIDVALUTA"
                    sSql = sSql & " and "
                    sSql = sSql & " la.idlistino = l.idlistino"
                    sSql = sSql & " and"
                    sSql = sSql & " ("
                    sSql = sSql & " (sysdate >= l.inizio_idprezzo and l.fine_idprezzo is null)"
                    sSql = sSql & " or"
                    sSql = sSql & " (sysdate >= l.inizio_idprezzo and sysdate <= l.fine_idprezzo)"
                    sSql = sSql & " )"

                    oRs = Connection.ExecuteQuery(sSql, New clsParameters(":pIDVALUTA", Valuta.IdValuta))
                    If Not oRs.EOF Then
                        ' Assigning the property instead of the field is what starts
                        ' InitValoriIdPrezzo for the row that was found.
                        IdPrezzo = CLng(oRs.Fields("idprezzo").Value)
                    End If
                    oRs.Close()

                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads the listino row for the current IdPrezzo. It replaces the article's VAT object when
    ''' there is none or when its id differs from the row's idiva. The net price comes from
    ''' imponibile, and the gross price is the net price passed through the VAT object's
    ''' CalcImporto. The amounts are then recomputed. If the id matches no row, nothing changes.
    ''' </summary>
    Private Function InitValoriIdPrezzo() As Boolean

        InitValoriIdPrezzo = False
        Try
            If Not Connection Is Nothing Then
                If Not Connection.State = ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    'recupero l'iva

                    Dim sSql As String = "select * from listino where idprezzo = " & IdPrezzo.ToString()
                    Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql)
                    If Not oRs.EOF Then
                        If Articolo.Iva Is Nothing Then
                            Articolo.Iva = New clsIVA(CLng(oRs.Fields("idiva").Value), Connection)
                        Else
                            If oRs.Fields("idiva").Value <> Articolo.Iva.IdIva Then
                                Articolo.Iva = New clsIVA(CLng(oRs.Fields("idiva").Value), Connection)
                            End If
                        End If
                        nPrezzoNetto = CDec(oRs.Fields("imponibile").Value)
                        nPrezzoLordo = Articolo.Iva.CalcImporto(nPrezzoNetto)
                        nIdPrezzo = CLng(oRs.Fields("idprezzo").Value)
                        Ricalcola()
                    End If
                    oRs.Close()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' For example, a net price of 2.50 and a quantity of 3 give an Imponibile of 7.50, and the
    ''' Imponibile setter then derives a whole-number Importo.
    ''' </summary>
    Private Sub Ricalcola()

        Imponibile = PrezzoNetto * Qta

    End Sub

 End Class
End Namespace
