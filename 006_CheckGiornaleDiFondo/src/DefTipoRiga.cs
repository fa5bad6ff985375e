/*
 * Defines the line kinds a record can be classified as, numbered 0 to 18, with None as the zero
 * default for an unset kind.
 */
namespace CheckGiornaleDiFondo
{ 
    public enum DefTipoRiga 
    {
        None = 0,
        NumeroDocumento = 1,
        NumeroFattura = 2,
        Cassa = 3,
        Operatore = 4,
        Prodotto = 5,
        ScontoRiga = 6,
        ScontoDocumento = 7,
        Totale = 8,
        Pagamento = 9,
        Resto = 10,
        TitoloAliquota = 11,
        LineaAliquota = 12,
        RigaAliquota = 13,
        FineCarta = 14,
        SigilloFiscale = 15,
        SubTotale = 16,
        Annullo = 17,
        AnnDocOriginale = 18
    }
}
