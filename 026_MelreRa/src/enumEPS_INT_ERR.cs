/*
 * Numbers the printer error codes from 1 to 31 with no gaps, so each code in that range maps to
 * exactly one member.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("65D950D7-F4A0-418E-B1A4-204B1C7AE34C")]
    public enum enumEPS_INT_ERR {
        EERR_CARTA_GIORNALE = 1,
        EERR_CARTA_SCONTRINO = 2,
        EERR_OFFLINE = 3,
        /// <summary>
        /// Codes 4 to 6 are named only by their number.
        /// </summary>
        EERR_ERR_04 = 4,
        EERR_ERR_05 = 5,
        EERR_ERR_06 = 6,
        EERR_SLIP_KO = 7,
        EERR_TASTO_ERRATO = 8,
        EERR_DATA_INFERIORE = 9,
        EERR_DATA_ERRATA = 10,
        EERR_SEQUENZA_ERRATA = 11,
        EERR_DATI_INESISTENTI = 12,
        EERR_VALORE_ERRATO = 13,
        EERR_PROG_MATRICOLA = 14,
        EERR_GIA_ESISTENTE = 15,
        EERR_NON_PREVISTO = 16,
        EERR_IMPOSSIBILE_ORA = 17,
        EERR_NON_POSSIBILE = 18,
        EERR_SCRITTA_INVALIDA = 19,
        EERR_SUPERA_VALORE = 20,
        EERR_SUPERA_LIMITE = 21,
        EERR_NON_PROGRAMMATO = 22,
        EERR_CHIUDI_SCONTRINO = 23,
        EERR_CHIUDI_PAGAMENTO = 24,
        EERR_MANCA_OPERATORE = 25,
        EERR_CASSA_INFERIORE = 26,
        EERR_OLTRE_PROGRAMMAZ = 27,
        EERR_PC_NON_COLLEGATO = 28,
        EERR_MANCA_MODULO = 29,
        EERR_CHECKSUM_ERRATO = 30,
        /// <summary>
        /// Casting a code outside 1 to 31 to this type still succeeds but gives an unnamed value,
        /// so Enum.IsDefined is needed to tell it apart.
        /// </summary>
        EERR_DATI_INESISTENTI_PC = 31
    }
}
