''' <summary>
''' Holds only shared string constants: property names for order and bill behaviour, each followed
''' by constants whose names extend it with an underscore and a suffix and which hold that
''' property's accepted values.
''' </summary>
Public Class clsSequenzaOrdiniConto

    Public Const ProprOrdineStatoNuovaRiga As String = "ORDINE_STATO_NUOVARIGA"
    Public Const ProprOrdineStatoNuovaRiga_INSOSPESO As String = "IN_SOSPESO"
    Public Const ProprOrdineStatoNuovaRiga_INORDINE As String = "IN_ORDINE"
    Public Const ProprOrdineStatoNuovaRiga_INSOSPESO_PER_TURNO As String = "IN_SOSPESO_PER_TURNO"

    Public Const ProprOrdineStatoRigaOrdinata As String = "ORDINE_STATO_RIGAORDINATA"
    Public Const ProprOrdineStatoRigaOrdinata_INPRODUZIONE As String = "IN_PRODUZIONE"
    Public Const ProprOrdineStatoRigaOrdinata_CONSEGNATO As String = "CONSEGNATO"

    Public Const ProprOrdineContoImmediato As String = "ORDINE_CONTO_IMMEDIATO"


    Public Const ProprOrdineRichiestaConto As String = "ORDINE_CONTO_RICHIESTA"
    Public Const ProprOrdineIdPrintRichiestaConto As String = "ORDINE_CONTO_RICHIESTA_IDPRINT"
    ''' <summary>
    ''' Its three accepted values are the constants that follow.
    ''' </summary>
    Public Const ProprOrdineModalitaContoDiff As String = "ORDINE_CONTO_MODALITA_DIFFERITO"
    Public Const ProprOrdineModalitaContoDiff_WaitPay As String = "NON_LIBERARE_ATTENDI_PAGAMENTO"
    Public Const ProprOrdineModalitaContoDiff_NoWaitPay As String = "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE"
    Public Const ProprOrdineModalitaContoDiff_Disabilitato As String = "DISABILITATO"

    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so only its constants are
    ''' used.
    ''' </summary>
    Private Sub New()
    End Sub

End Class
