/*
 * Extends cTicketV40 with the many per-sale fields of a ticket record, mostly plain strings and
 * ints, with money and VAT amounts held as int. Several dates appear both as typed values and as
 * separate strings that are not kept in step. Two properties alias base-class storage and one
 * total is computed on read. The nested participant and buyer objects are created with each
 * instance.
 */
using System;

namespace SealsServer.Models
{
    public class cTicket : cTicketV40
    {

        public long LogId { get; set; }

        public DateTime LogDate { get; set; }

        public long IdVend { get; set; }

        public long IdVendTF { get; set; }

        public long IdTex { get; set; }


        public long IdTransaction { get; set; }

        public long IdSessione { get; set; }

        public DateTime DataTransaction { get; set; }

        public int IdCalend { get; set; }


        public int IdBiglietto { get; set; }

        public int IdSala { get; set; }

        public DateTime DataOraEmissioneAnnullamentoTitolo { get; set; }


        /// <summary>
        /// Nullable DateTime stored apart from the DataEvento and OraEvento strings below; neither
        /// is derived from the other.
        /// </summary>
        public DateTime? DataOraEvento { get; set; }

        public DateTime? DataScadenzaAbbonamento { get; set; }



        public String CFOrganizzatore { get; set; }

        // manage foreign tax code
        public String CFTitolare { get { return CFTitolareCA; } set { CFTitolareCA = value; } }

        public String TitoloAbbonamento { get; set; }

        public String IvaPreassolta { get; set; }

        public String SpettacoloIntrattenimento { get; set; }

        public string Valuta { get; set; }
        public int ImponibilePerImpostaIntrattenimenti { get; set; }

        public String OrdineDiPosto { get; set; }

        public String IdPosto { get; set; }

        public String TipoTitolo { get; set; }

        public String AnnullamentoTitolo { get; set; }

        public int NumProgRifAnnullati { get; set; }


        public String DataEmissione { get; set; }
        public String OraEmissione { get; set; }


        public int NumProgTitolo { get; set; }

        public string CodiceRichiedenteEmissioneSigillo { get; set; }

        public string Sigillo { get; set; }


        /// <summary>
        /// An alias with no storage of its own: reading or writing CodiceSistema reads or writes
        /// CodiceSistemaCA in cTicketV40, just as CFTitolare does for CFTitolareCA.
        /// </summary>
        public string CodiceSistema { get { return CodiceSistemaCA; } set { CodiceSistemaCA = value; } }

        public string CodiceCarta { get; set; }

        public string Prestampa { get; set; }

        public string CodiceLocale { get; set; }

        public string DataEvento { get; set; }

        public string TipoEvento { get; set; }

        public string TitoloEvento { get; set; }

        public string OraEvento { get; set; }


        public String CausaleOmaggioRiduzioneTitolo { get; set; }

        public String TipoTurno { get; set; }

        public int NumeroEventiAbilitati { get; set; }

        public String DataLimiteValidita { get; set; }

        public String CodiceAbbonamento { get; set; }

        public int NumeroProgressivoAbbonamento { get; set; }

        public int RateoPerEvento { get; set; }

        public int IVARelativaRateo { get; set; }

        public int RateoPerImponibileIntrattenimenti { get; set; }

        public String CausaleOmaggioRiduzioneAbbonamento { get; set; }

        public String FillerAbbonamento { get; set; }

        public int CorrispettivoPerTitoloAbbonamento { get; set; }

        public int CorrispettivoPrevendita { get; set; }

        public int IVARelativaImportoTitolo { get; set; }

        public int IVARelativaPrevendita { get; set; }

        public String FillerCorrispettivo { get; set; }

        public int CorrispettivoFigurativoTitoloAbbonamento { get; set; }

        public int IVAFigurativa { get; set; }

        public String CodiceFiscaleOrganizzatore { get; set; }

        public String CodiceAbbonamentoFigurativo { get; set; }

        public int NumeroProgressivoAbbonamentoFigurativo { get; set; }

        public String CodicePrestazione_1 { get; set; }

        public int ImportoRelativo_1 { get; set; }


        public String CodicePrestazione_2 { get; set; }

        public int ImportoRelativo_2 { get; set; }



        public String CodicePrestazione_3 { get; set; }

        public int ImportoRelativo_3 { get; set; }




        public String CodiceCartaOriginaleAnnullato { get; set; }

        public String CausaleAnnullamento { get; set; }

        public String LogFileDate { get; set; }

        public String LogString { get; set; }


        /// <summary>
        /// Computed on every read as CorrispettivoPerTitoloAbbonamento plus
        /// CorrispettivoPrevendita; for example, 1000 + 150 gives 1150. The empty setter discards
        /// any value, so assigning it has no effect.
        /// </summary>
        public int CorrispettivoLordo { get { return (CorrispettivoPerTitoloAbbonamento + CorrispettivoPrevendita); } set { } }

        /// <summary>
        /// Defaults to 10 and is a double, unlike the int amounts; any caller can override it.
        /// </summary>
        public double iva_supplemento { get; set; } = 10;

        /// <summary>
        /// Defaults to "T" when no value is set, just as CapienzaSettore below defaults to 0.
        /// </summary>
        public string DigitaleTradizionale { get; set; } = "T";
        public int CapienzaSettore { get; set; } = 0;

        /// <summary>
        /// Created with each ticket, as are acquirenteRegistrazione and acquirenteTransazione
        /// below, so nested fields can be set directly. This Partecipante is a separate object from
        /// datiIdentificativiPartecipante in the base class.
        /// </summary>
        public Partecipante partecipante { get; set; } = new Partecipante();

        public string CodificaApplicazioneRichiedenteEmissione { get; set; }

        public AcquirenteRegistrazione acquirenteRegistrazione { get; set; } = new AcquirenteRegistrazione();



        public AcquirenteTransazione acquirenteTransazione { get; set; } = new AcquirenteTransazione();

    }

    /// <summary>
    /// Base of DatiIdentificativiPartecipante, and also used on its own for cTicket.partecipante.
    /// </summary>
    public class Partecipante
    {
        public string Nome { get; set; }
        public string Cognome { get; set; }
    }

    public class AcquirenteRegistrazione
    {
        public string Autenticazione { get; set; }
        public string CodiceUnivocoAcquirente { get; set; }
        public string IndirizzoIPRegistrazione { get; set; }
        public string DataOraRegistrazione { get; set; }
    }

    /// <summary>
    /// Every field, dates and times included, is a plain string with no format checks.
    /// </summary>
    public class AcquirenteTransazione
    {
        public string CodiceUnivocoNumeroTransazione { get; set; }
        public string CellulareAcquirente { get; set; }
        public string EmailAcquirente { get; set; }
        public string IndirizzoIPTransazione { get; set; }
        public string DataOraInizioCheckout { get; set; }
        public string DataOraEsecuzionePagamento { get; set; }
        public string CRO { get; set; }
        public string MetodoSpedizioneTitolo { get; set; }
        public string IndirizzoSpedizioneTitolo { get; set; }

    }

}
