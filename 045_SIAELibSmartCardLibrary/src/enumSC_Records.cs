/*
 * Numbers the card's data records from 1 to 16, so default(enumSC_Records), which is 0, names none
 * of them.
 */
namespace SIAELib.SmartCardLibrary
{
    public enum enumSC_Records
    {
        CODICE_SISTEMA = 1,
        NOME_FIRMATARIO = 2,
        COGNOME_FIRMATARIO = 3,
        CF_FIRMATARIO = 4,
        LOCAZIONE = 5,
        EMAIL_TITOLARE = 6,
        EMAIL_SIAE = 7,
        TITOLARE = 8,
        CF_TITOLARE = 9,
        RI_TITOLARE = 10,
        NAZIONE = 11,
        NR_PROTO = 12,
        DATA_APPROVAZIONE = 13,
        RAPPR_LEGALE = 14,
        VERSION = 15,
        SN_CARD = 16
    }
}
