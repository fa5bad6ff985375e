/*
 * Holds the data read from one smart card as settable properties. The properties from
 * CodiceSistema through SnCard follow, in the same order, the sixteen members of enumSC_Records.
 * The row id and the Enabled flag are held as long values.
 */
using System;

namespace SIAELib.SmartCardLibrary
{
    public class SmartCard
    {
        public long Idcard { get; set; }
        public string CodiceSistema { get; set; }
        public string NomeFirmatario { get; set; }
        public string CognomeFirmatario { get; set; }
        public string CfFirmatario { get; set; }
        public string Locazione { get; set; }
        public string EmailTitolare { get; set; }
        public string EmailSiae { get; set; }
        public string Titolare { get; set; }
        public string CfTitolare { get; set; }
        public string RiTitolare { get; set; }
        public string Nazione { get; set; }
        public string NrProto { get; set; }
        public DateTime DataApprovazione { get; set; }
        public string RapprLegale { get; set; }
        public string Version { get; set; }
        public string SnCard { get; set; }
        public long Enabled { get; set; }
        /// <summary>
        /// Carries this card's Pin and Puk pair.
        /// </summary>
        public cSmartCode smartCode { get; set; }




    }
}
