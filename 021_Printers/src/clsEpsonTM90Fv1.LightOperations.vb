Partial Public Class clsEpsonTM90Fv1

    ''' <summary>
    ''' Refund line of a credit note (between NotaDiCredito and ChiudiNotaDiCredito): the
    ''' control's refund on the department, with the quantity given.
    ''' </summary>
    Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
        Dim cDesc As String = ValidCharsDescr(Descrizione)
        cCheckLastDescProd = cDesc
        nCheckLastReparto = CInt(cReparto)
        Return OcxOperation(Function() EpsonPrinter.opRepartoResoLight(1, cDesc, CSng(Quantita), Importo, CInt(cReparto), 1))
    End Function

    Private Function paymentLight(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal codOpr As Integer, ByVal descPayment As String, ByVal amount As Decimal, _
                                  ByVal typePayment As MelreRa.enumPAYMENT_TYPE, ByVal index As Integer, ByVal align As MelreRa.enumEPS_ALIGNLIGHT) As Boolean
        cCheckLastDescPag = descPayment
        Return OcxOperation(Function() EpsonPrinter.opPaymentLight(codOpr, descPayment, amount, typePayment, index, align))
    End Function

    ''' <summary>
    ''' Runs one control operation under the driver's retry rule: up to MAX_NUM_RETRY attempts
    ''' while retCodeManagement answers OP_RETRY. An exception gives False.
    ''' </summary>
    Private Function OcxOperation(ByVal Operation As Func(Of Short)) As Boolean
        Dim Retry As Integer = MAX_NUM_RETRY
        Try
            Do
                Dim vRetOcx As MelreRa.enumEPS_OP_RETVALUE = WaitForOcx()
                If vRetOcx = MelreRa.enumEPS_OP_RETVALUE.EpsOP_SUCCESS Then vRetOcx = Operation()
                Select Case retCodeManagement(vRetOcx, Retry)
                    Case NO_ERROR
                        Return True
                    Case OP_RETRY
                        Retry -= 1
                    Case Else
                        Return False
                End Select
            Loop While Retry > 0
        Catch ex As Exception
        End Try
        Return False
    End Function

End Class
