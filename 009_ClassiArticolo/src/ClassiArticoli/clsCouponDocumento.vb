' Wraps one row of documenti_coupon, which holds coupons issued against one document and later
' redeemed against another. A coupon is either created with CreateNewCoupon or loaded by id
' through the second constructor and InitCoupon. CreateNewCoupon picks a free random id and
' inserts it, with an expiry taken from proprieta_generali through GetGiorniValiditaCoupon. The
' private fields hold the created or loaded values and are exposed read-only. SetIdDocRitiro
' writes the redeeming document to the row but does not refresh the fields. Every method runs on
' the IConnection passed to a constructor, and there is no other way to set it.
Imports priradex.data

Namespace ClassiArticoli
Public Class clsCouponDocumento
    ''' <summary>
    ''' Both constructors set this, and no member changes it afterwards, so the connection given at
    ''' construction is used for every query.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private nIdCoupon As Long = 0
    Private nIdDocEmissione As Long = 0
    Private nIdDocRitiro As Long = 0
    ''' <summary>
    ''' A Decimal initialized with Nothing is 0; dScadenza likewise starts at Date's default value
    ''' and keeps it when the row has no expiry.
    ''' </summary>
    Private nImporto As Decimal = Nothing
    Private dScadenza As Date = Nothing

    ''' <summary>
    ''' Leaves every field at its default; this is the starting point for CreateNewCoupon.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        oConnection = Connection
    End Sub

    ''' <summary>
    ''' Loads the row at once. InitCoupon's result is discarded, so a missing row or a failed query
    ''' leaves every field except IdCoupon at its default without any error.
    ''' </summary>
    Public Sub New(ByVal IdCoupon As Long, ByVal Connection As IConnection)
        oConnection = Connection
        nIdCoupon = IdCoupon
        InitCoupon()
    End Sub

    ''' <summary>
    ''' Draws random ids from Oracle until one is not in documenti_coupon, then inserts it. bOk
    ''' stays True while the id exists or the insert throws because the id was taken meanwhile, so
    ''' either case retries with a fresh id. Returns the new id, or 0 if any other error occurs.
    ''' </summary>
    Public Function CreateNewCoupon(ByVal IdDocEmissione As Long, ByVal Importo As Decimal) As Long
        ' These two fields are set before anything else runs and are not reset on failure; only
        ' nIdCoupon goes back to 0.
        nIdDocEmissione = IdDocEmissione
        nImporto = Importo
        Try
            Dim strSQL As String = ""
            Dim oRecordset As IRecordSet = Nothing
            Dim bOk As Boolean = True
            ' Read once, before the loop. A missing, non-numeric or zero setting makes the insert
            ' below leave scadenza out.
            Dim nValidita As Long = GetGiorniValiditaCoupon()

            strSQL = "select round(dbms_random.value(1,9999999999),0) as codice from dual"
            While bOk
                strSQL = "select round(dbms_random.value(1,9999999999),0) as codice from dual"
                oRecordset = oConnection.ExecuteQuery(strSQL)
                ' dbms_random.value(1, 9999999999) rounded to 0 decimals gives a whole number from
                ' 1 to 9999999999, which fits in a Long.
                nIdCoupon = oRecordset.Fields("codice").Value
                oRecordset.Close()
                strSQL = "select idcoupon from documenti_coupon where idcoupon = " & nIdCoupon.ToString
                oRecordset = oConnection.ExecuteQuery(strSQL)
                ' True means the drawn id is already in the table, so the loop draws again.
                bOk = Not oRecordset.EOF
                If Not bOk Then
                    Try
                        If nValidita > 0 Then
                            ' The expiry is midnight of today plus the configured days: with
                            ' nValidita 30, an insert at any hour gives scadenza at 00:00 thirty
                            ' days later. The comma is replaced so that an amount shown as 12,50
                            ' under a comma-decimal culture becomes the SQL literal 12.50.
                            strSQL = "insert into documenti_coupon (idcoupon, iddoc_emissione, data_ins, scadenza, importo) values(" & nIdCoupon.ToString & "," & nIdDocEmissione.ToString & ", sysdate, trunc(sysdate) + " & nValidita.ToString & ", " & Importo.ToString.Replace(",", ".") & ")"
                        Else
                            strSQL = "insert into documenti_coupon (idcoupon, iddoc_emissione, data_ins, importo) values(" & nIdCoupon.ToString & "," & nIdDocEmissione.ToString & ", sysdate, " & Importo.ToString.Replace(",", ".") & ")"
                        End If
                        ' The insert and the commit are separate calls, and the commit is a plain
                        ' statement on the same connection.
                        oConnection.ExecuteNonQuery(strSQL, False)
                        oConnection.ExecuteNonQuery("commit", False)
                    Catch ex As Exception
                        Dim oCheck As IRecordSet = oConnection.ExecuteQuery("select idcoupon from documenti_coupon where idcoupon = :pIDCOUPON", New clsParameters(":pIDCOUPON", nIdCoupon))
                        bOk = Not oCheck.EOF
                        ' Throw with no argument passes the original insert exception to the outer
                        ' Catch, which turns it into a result of 0.
                        If Not bOk Then Throw
                    End Try
                End If
                ' Closes the recordset from this pass's existence check, whether or not an insert
                ' was tried.
                oRecordset.Close()
            End While
        Catch ex As Exception
            nIdCoupon = 0
        End Try
        Return nIdCoupon
    End Function

    ''' <summary>
    ''' Reads the coupon validity in days from the general property GIORNI_SCADENZA_COUPON. A
    ''' missing row, a non-numeric value or any query error gives 0, which CreateNewCoupon treats as
    ''' no expiry.
    ''' </summary>
    Public Function GetGiorniValiditaCoupon() As Long
        Dim nValue As Long = 0
        Try
            Dim strSQL As String = "select valore from proprieta_generali where proprieta = 'GIORNI_SCADENZA_COUPON'"
            Dim oRecordset As IRecordSet = oConnection.ExecuteQuery(strSQL)
            If Not oRecordset.EOF Then
                If IsNumeric(oRecordset.Fields("valore").Value.ToString) Then
                        ' Val returns a Double that is narrowed into the Long, so a setting of
                        ' 30.7 is stored as 31.
                        nValue = Val(oRecordset.Fields("valore").Value.ToString)
                    End If
            End If
            oRecordset.Close()
        Catch ex As Exception
            nValue = 0
        End Try
        Return nValue
    End Function

    ''' <summary>
    ''' Fills the fields from the row whose idcoupon equals IdCoupon and returns True if that row
    ''' exists. A NULL column leaves its field untouched rather than resetting it. A query error
    ''' returns False, and any fields already copied keep their new values.
    ''' </summary>
    Public Function InitCoupon() As Boolean
        Dim bValue As Boolean = False

        Try
            Dim oRecordset As IRecordSet
            ' IdCoupon reads nIdCoupon, so the id must be set before this runs.
            Dim strSQL As String = "select * from documenti_coupon where idcoupon = " & IdCoupon.ToString
            oRecordset = oConnection.ExecuteQuery(strSQL)
            bValue = Not oRecordset.EOF
            If bValue Then
                If Not oRecordset.Fields("iddoc_emissione").IsNull Then
                    nIdDocEmissione = oRecordset.Fields("iddoc_emissione").Value
                End If
                If Not oRecordset.Fields("iddoc_ritiro").IsNull Then
                    nIdDocRitiro = oRecordset.Fields("iddoc_ritiro").Value
                End If
                If Not oRecordset.Fields("importo").IsNull Then
                    nImporto = oRecordset.Fields("importo").Value
                End If
                If Not oRecordset.Fields("scadenza").IsNull Then
                    dScadenza = oRecordset.Fields("scadenza").Value
                End If
            End If
            oRecordset.Close()
        Catch ex As Exception
            bValue = False
        End Try
        Return bValue
    End Function

    Public ReadOnly Property IdCoupon() As Long
        Get
            Return nIdCoupon
        End Get
    End Property
    Public ReadOnly Property IdDocEmissione() As Long
        Get
            Return nIdDocEmissione
        End Get
    End Property
    Public ReadOnly Property IdDocRitiro() As Long
        Get
            Return nIdDocRitiro
        End Get
    End Property
    Public ReadOnly Property Importo() As Decimal
        Get
            Return nImporto
        End Get
    End Property
    Public ReadOnly Property Scadenza() As Date
        Get
            Return dScadenza
        End Get
    End Property

    ''' <summary>
    ''' Stores the id of the redeeming document and stamps data_rit with the database time. The
    ''' result is True only when exactly one row is updated. With zero rows, such as an unknown
    ''' IdCoupon, the change is rolled back and the result is False. The object's IdDocRitiro field
    ''' is not changed; call InitCoupon to see the new value.
    ''' </summary>
    Public Function SetIdDocRitiro(ByVal IdDocRitiro As Long) As Boolean
        Dim bValue As Boolean = False
        Dim bTransazione As Boolean = False

        Try
            oConnection.BeginTransaction()
            bTransazione = True
            Dim strSQL As String = "update DOCUMENTI_COUPON set IDDOC_RITIRO = " & IdDocRitiro.ToString & ", DATA_RIT = sysdate where IDCOUPON = " & IdCoupon.ToString
            ' The affected-row count is converted to text and parsed, so any count other than 1 is
            ' treated as a failure.
            bValue = (Long.Parse(oConnection.ExecuteNonQuery(strSQL, False).ToString) = 1)
            If bValue Then
                oConnection.EndTransaction()
            Else
                oConnection.RollBack()
            End If
        Catch ex As Exception
            bValue = False
            ' Only a transaction begun here is rolled back, never one that made BeginTransaction fail.
            Try
                If bTransazione Then oConnection.RollBack()
            Catch exRollBack As Exception
            End Try
        End Try
        Return bValue
    End Function

End Class
End Namespace
