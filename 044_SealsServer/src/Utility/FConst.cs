/*
 * Holds the fixed codes shared by the server and its clients. Cancellation reasons and transaction
 * types are three-digit strings. Transaction types and server replies are also integers. Other
 * members are the character offsets of fields in the fixed-width request and reply strings, and
 * numeric event categories. All members are compile-time constants, so the values are copied into
 * callers at build time and a change here needs those callers rebuilt.
 */
using System.Data.SqlClient;
using System.Runtime.CompilerServices;


namespace SealsServer.Utility
{
    public static class FConst
    {
        #region TIPI ANNNULLAMENTI

        /// <summary>
        /// Cancellation reasons are zero-padded three-character strings from "001" to "010", so
        /// they compare as text and keep their leading zeros; parsing them as numbers would lose
        /// the padding.
        /// </summary>
        public const string AnnullamentoPerErrataCompilazione     = "001";
        public const string AnnullamentoPerStampaNonValida        = "002";
        public const string AnnullamentoPerTransazioneNonCompletata= "003";
        public const string AnnullamentoSuRichiestaDelCliente      = "004";
        public const string AnnullamentoPerMotiviDiServizio        = "005";
        public const string AnnullamentoEvento                     = "006";
        public const string AnnullamentoPerCambioNominativo        = "007";
        public const string AnnullamentoPerRivendita               = "008";
        public const string AnnullamentoPerFurtoSmarrimento        = "009";
        public const string AnnullamentoPerUpselling               = "010";

        #endregion TIPI ANNNULLAMENTI
        #region TIPI TRANSAZIONI RESI EXTRA

        /// <summary>
        /// String forms of transaction types, also three characters wide. Sale and refund pairs
        /// alternate, odd for sale and even for refund, and up to the invoice pair they match the
        /// integer codes below, for example S_TICKET_SALE "001" and TICKET_SALE 1.
        /// </summary>
        public const string S_TICKET_SALE = "001";
        public const string S_TICKET_REFOUND = "002";
        public const string S_TEX_SALE = "003";
        public const string S_TEX_REFOUND = "004";
        public const string S_CARNET_SALE = "005";
        public const string S_CARNET_REFOUND = "006";
        public const string S_VAUCHER_SALE = "007";
        public const string S_VAUCHER_REFOUND = "008";
        public const string S_INVOICE_SALE = "009";
        public const string S_INVOICE_REFOUND = "010";
        /// <summary>
        /// S_OTHER_SALE and S_OTHER_REFOUND are "011" and "012" while the integer OTHER_SALE and
        /// OTHER_REFOUND are 13 and 14, so converting between the two sets cannot rely on parsing
        /// the string.
        /// </summary>
        public const string S_OTHER_SALE = "011";
        public const string S_OTHER_REFOUND = "012";

        /// <summary>
        /// The service codes sit well outside the sale range; "666" and "777" carry the same
        /// numbers as the integer SERVER_CHECK and REQUEST_X_TICKETS.
        /// </summary>
        public const string S_SERVER_CHECK = "666";
        public const string S_REQUEST_X_TICKETS = "777";

        #endregion TIPI TRANSAZIONI RESI EXTRA

        #region PROTOCOLLO SERVER

        /// <summary>
        /// Reply codes: zero means the client was accepted and negative values each name a
        /// rejection reason.
        /// </summary>
        public const int SERVER_VERIFIED_CLIENT = 0;
        public const int SERVER_UNKNOWN_CLIENT = -1;
        public const int SERVER_WRONG_CLIENT_PASSWORD = -2;
        /// <summary>
        /// The three string errors all share -3, so a receiver can only tell that the string was
        /// rejected, not which check failed; -5 and -9 are not assigned here.
        /// </summary>
        public const int SERVER_WRONG_STRING_LENGTH = -3;
        public const int SERVER_WRONG_STRING = -3;
        public const int SERVER_WRONG_STRING_CHARACTERS = -3;
        public const int SERVER_WRONG_OPERATION_CODE = -4;
        public const int SERVER_WRONG_IDVEND = -6;
        public const int SERVER_WRONG_COD_ABB = -8;
        public const int SERVER_ERROR_GETTING_TICKET = -7;
        public const int SERVER_WRONG_DATE = -10;
        public const int SERVER_WRONG_IDTEX = -11;

        /// <summary>
        /// SERVER_OK equals SERVER_VERIFIED_CLIENT, and the positive replies 666 and 999 reuse the
        /// values of SERVER_CHECK and REQUEST_CARD_MESSAGE, so a value alone does not identify
        /// which constant was meant.
        /// </summary>
        public const int SERVER_OK = 0;
        public const int SERVER_EXIST = 666;
        public const int SERVER_LOOK_FOR_CARD = 999;

        #endregion PROTOCOLLO SERVER

        #region TIPI TRANSAZIONI

        public const int NO_CODE = 0;
        public const int TICKET_SALE = 1;
        /// <summary>
        /// TICKET_RESALE takes 101 rather than the next free number, keeping it clear of the 1 to
        /// 14 range; 12 is not assigned between TEX_TF_SALE and OTHER_SALE.
        /// </summary>
        public const int TICKET_RESALE = 101;
        public const int TICKET_REFOUND = 2;
        public const int TEX_SALE = 3;
        public const int TEX_REFOUND = 4;
        public const int CARNET_SALE = 5;
        public const int CARNET_REFOUND = 6;
        public const int VOUCHER_SALE = 7;
        public const int VOUCHER_REFOUND = 8;
        public const int INVOICE_SALE = 9;
        public const int INVOICE_REFOUND = 10;
        public const int TEX_TF_SALE = 11;
        public const int OTHER_SALE = 13;
        public const int OTHER_REFOUND = 14;

        /// <summary>
        /// Control and card messages use three-digit values well above any sale or refund code, so
        /// they cannot collide with a transaction type.
        /// </summary>
        public const int CONNECTION_CHECK = 555;
        public const int SERVER_CHECK = 666;
        public const int SERVER_CHECK_WITH_SMART_CARD = 606;
        public const int RELEASE_CARD_MESSAGE = 998;
        public const int REQUEST_CARD_MESSAGE = 999;
        public const int REQUEST_X_TICKETS = 777;

        #endregion TIPI TRANSAZIONI

        #region TEST

        public const int SERVER_TEST_SMART_CARD_RESET = 333;

        #endregion TEST

        #region FORMATO TRANSAZIONE CLIENT SERVER

        public const string X1 = "001";
        public const string X2 = "002";
        public const string X3 = "003";

        /// <summary>
        /// Field offsets into the fixed-width request string. Each START is a zero-based index and
        /// each END is START plus the field width, so END is exclusive and END minus START gives
        /// the length. Worked through: client id spans 0-3, password 3-11, operation code 11-14 and
        /// IDVEND 14-22.
        /// </summary>
        public const int START_CLIENT_ID = 0;
        public const int END_CLIENT_ID   = START_CLIENT_ID + 3;

        public const int START_CLIENT_PWD = START_CLIENT_ID + 3;
        public const int END_CLIENT_PWD   = START_CLIENT_PWD + 8;

        public const int START_OP_CODE = START_CLIENT_PWD + 8;
        public const int END_OP_CODE   = START_OP_CODE + 3;

        public const int START_IDVEND = START_OP_CODE + 3;
        public const int END_IDVEND   = START_IDVEND + 8;

        /// <summary>
        /// IDTEX and the ticket count both start at 22, so a request carries one or the other in
        /// that position; IDTEX ends at 28 and the ticket count at 27.
        /// </summary>
        public const int START_IDTEX = START_IDVEND + 8;
        public const int END_IDTEX   = START_IDTEX + 6;

        public const int START_NUM_TICKETS = START_IDVEND + 8;
        public const int END_NUM_TICKETS = START_NUM_TICKETS + 5;

        /// <summary>
        /// The subscription code follows IDTEX and spans 28 to 36, so its position assumes the
        /// six-character IDTEX field comes before it.
        /// </summary>
        public const int START_CODICE_ABBONAMENTO = START_IDTEX + 6;
        public const int END_CODICE_ABBONAMENTO = START_CODICE_ABBONAMENTO + 8;

        /// <summary>
        /// Reply offsets reuse the first 14 characters of the request layout, then put a
        /// three-character status at 14-17 and the IDVEND at 17-25.
        /// </summary>
        public const int START_RESPONSE_STATUS_CODE = START_OP_CODE + 3;
        public const int END_RESPONSE_STATUS_CODE   = START_RESPONSE_STATUS_CODE + 3;

        public const int START_RESPONSE_IDVEND = START_RESPONSE_STATUS_CODE + 3;
        public const int END_RESPONSE_IDVEND   = START_RESPONSE_IDVEND + 8;


        #endregion FORMATO TRANSAZIONE CLIENT SERVER

        #region TIPOLOGIA EVENTO
        /// <summary>
        /// Event category codes are integers with gaps (for example 2 to 4, 9 and 25 are absent),
        /// so they cannot be treated as a contiguous range or used directly as an array index.
        /// </summary>
        public const int TIPOLOGIA_EVENTO_CINEMA = 1;
        public const int TIPOLOGIA_EVENTO_CALCIO_SERIE_AB = 5;
        public const int TIPOLOGIA_EVENTO_CALCIO_SERIE_C = 6;
        public const int TIPOLOGIA_EVENTO_TELEDIFFUSIONE_CODIFICATA = 7;
        public const int TIPOLOGIA_EVENTO_DIFFUSIONE_RADIO_TV = 8;
        public const int TIPOLOGIA_EVENTO_PUGILATO = 10;
        public const int TIPOLOGIA_EVENTO_CICLISMO = 11;
        public const int TIPOLOGIA_EVENTO_ATLETICA_LEGGERA = 12;
        public const int TIPOLOGIA_EVENTO_NUOTO_E_PALLANUOTO = 13;
        public const int TIPOLOGIA_EVENTO_PALLACANESTRO = 14;
        public const int TIPOLOGIA_EVENTO_PALLAVOLO = 15;
        public const int TIPOLOGIA_EVENTO_RUGBY = 16;
        public const int TIPOLOGIA_EVENTO_BASEBALL = 17;
        public const int TIPOLOGIA_EVENTO_TENNIS = 18;
        public const int TIPOLOGIA_EVENTO_CONCORSI_IPPICI = 19;
        public const int TIPOLOGIA_EVENTO_SPORT_INVERNALI = 20;
        public const int TIPOLOGIA_EVENTO_AUTOMOBILISMO = 21;
        public const int TIPOLOGIA_EVENTO_MOTOCICLISMO = 22;
        public const int TIPOLOGIA_EVENTO_MOTONAUTICA = 23;
        public const int TIPOLOGIA_EVENTO_CORSE_CAVALLI = 24;
        public const int TIPOLOGIA_EVENTO_ALTRI_SPORT = 26;
        public const int TIPOLOGIA_EVENTO_CASINO_INGRESSI = 30;
        public const int TIPOLOGIA_EVENTO_CASINO_PROVENTI = 33;
        public const int TIPOLOGIA_EVENTO_TEATRO_PROSA = 45;
        public const int TIPOLOGIA_EVENTO_TEATRO_PROSA_DIALETTALE = 46;
        public const int TIPOLOGIA_EVENTO_TEATRO_REPERTORIO_NAPOLETANO = 47;
        public const int TIPOLOGIA_EVENTO_TEATRO_LIRICO = 48;
        public const int TIPOLOGIA_EVENTO_BALLETTO_CLASSICO_E_MODERNO = 49;
        public const int TIPOLOGIA_EVENTO_OPERETTA = 50;
        public const int TIPOLOGIA_EVENTO_RIVISTE_COMMEDIE_MUSICALI = 51;
        public const int TIPOLOGIA_EVENTO_CONCERTI_CLASSICI = 52;
        public const int TIPOLOGIA_EVENTO_CONCERTI_MUSICA_LEGGERA = 53;
        public const int TIPOLOGIA_EVENTO_VARIETA = 54;
        public const int TIPOLOGIA_EVENTO_BURATTINI_MARIONETTE = 55;
        public const int TIPOLOGIA_EVENTO_RECITALS_LETTERARI = 56;
        public const int TIPOLOGIA_EVENTO_CONCERTI_BANDISTICO_CORALI = 57;
        public const int TIPOLOGIA_EVENTO_CONCERTI_JAZZ = 58;
        public const int TIPOLOGIA_EVENTO_CONCERTI_DI_DANZA = 59;
        public const int TIPOLOGIA_EVENTO_BALLO_CON_MUSICA_DAL_VIVO = 60;
        public const int TIPOLOGIA_EVENTO_BALLO_CON_MUSICA_PREREGISTRATA = 61;
        public const int TIPOLOGIA_EVENTO_CONCERTINI_CON_MUSICA_PREREGISTRATA = 64;
        public const int TIPOLOGIA_EVENTO_CONCERTINI_CON_MUSICA_DAL_VIVO = 65;
        public const int TIPOLOGIA_EVENTO_CONCERTI_FOLKLORISTICI = 68;
        public const int TIPOLOGIA_EVENTO_FIERE = 70;
        public const int TIPOLOGIA_EVENTO_MOSTRE = 71;
        public const int TIPOLOGIA_EVENTO_CIRCO = 75;
        public const int TIPOLOGIA_EVENTO_SPETTACOLI_VIAGGIANTI = 76;
        public const int TIPOLOGIA_EVENTO_PARCHI_DI_DIVERTIMENTO_E_ACQUATICI = 77;
        public const int TIPOLOGIA_EVENTO_UTILIZZAZIONE_LUDICA_DI_STRUMENTI_MULTIMEDIALI = 78;
        public const int TIPOLOGIA_EVENTO_BOWLING = 84;
        public const int TIPOLOGIA_EVENTO_NOLEGGIO_GO_KARTS = 85;
        public const int TIPOLOGIA_EVENTO_MANIFESTAZIONI_MISTE = 90;
        public const int TIPOLOGIA_EVENTO_ALTRI_SPETTACOLI_O_INTRATTENIMENTI = 98;

        #endregion TIPOLOGIA EVENTO
    }
}
