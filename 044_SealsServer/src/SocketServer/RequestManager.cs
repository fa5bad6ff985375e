/*
 * Validates and answers fixed-format text requests from card readers and PCs, and builds and logs
 * the sale or cancellation records behind them. A RequestManager keeps one SmartClient and one
 * cTicket for its whole life. analyzeRequest parses the request into the client and asks OracleLib
 * to fill the ticket for the operation code. setResponse then joins the client fields into the
 * reply string. The seal, amount and date helpers read or change that same ticket. SellRefound or
 * SellRefoundTF finally write the ticket to the database, LTA, text-log and print-data stores, so
 * the calls must follow that order on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Diagnostics;
using log4net;
using log4net.Config;
using System.Windows.Forms;
using SIAELib.SmartCardLibrary;

using Priradex.Data.oracle;
using SealsServer.Models;
using SealsServer.Utility;
using SealsServer.Oracle;
using Newtonsoft.Json;

namespace SealsServer.SocketServer
{
    /// <summary>
    /// Holds per-instance state (client, ticket, error fields), so one instance should serve one
    /// request flow at a time; a second request handled by the same instance overwrites the fields
    /// the first one set.
    /// </summary>
    public class RequestManager
    {
        /// <summary>
        /// Gives access to the database and log writers; every data and logging method below goes
        /// through it.
        /// </summary>
        private OracleLib oracleLib;
        /// <summary>
        /// Receives errors from the OracleLib calls that are passed these fields instead of the
        /// caller's ref parameters, such as getClientsParameters, getSysdate and
        /// GetCausaleAnnullamento.
        /// </summary>
        private string errorMessage = "";
        private int errorCode = 0;
        /// <summary>
        /// Parsed view of the current request; analyzeRequest fills it and setResponse reads it
        /// back, so its StatusCode persists between calls on the same instance.
        /// </summary>
        private SIAELib.SmartCardLibrary.SmartClient client = new SIAELib.SmartCardLibrary.SmartClient();
        /// <summary>
        /// The single ticket record shared by every method: OracleLib fills it during
        /// analyzeRequest, ParseSigillo and revertVoidTicket change it, and SellRefound persists
        /// it.
        /// </summary>
        private cTicket ticket = new cTicket();


        /// <summary>
        /// Leaves oracleLib null, so any method that touches it throws; analyzeRequest and the
        /// Refound methods turn that into a false return through their catch blocks.
        /// </summary>
        public RequestManager() { }

        /// <summary>
        /// Stores the shared OracleLib; connCinema and connWtic are read from it on every data
        /// call.
        /// </summary>
        public RequestManager(OracleLib _oracleLib)
        {
            oracleLib = _oracleLib;
        }

        /// <summary>
        /// Returns true when the request passes every check and the ticket data for its operation
        /// was found. Order: length check, operation code, client verification against the database
        /// list, system-date check, then the per-operation switch. Each failure sets err_message to
        /// a dotted constant name (for example "SERVER.WRONG.IDVEND") and err_code to the matching
        /// FConst value. Any exception, such as a non-numeric field reaching int.Parse or a null
        /// request, becomes err_code -125 with the exception text.
        /// </summary>
        public bool analyzeRequest(string clientRequest, ref int operation_code, ref string status_code, ref string err_message, ref int err_code)
        {
            try
            {
                // Requests under 14 characters are rejected before any field is read; a null
                // request throws here and ends in the catch with -125.
                if (clientRequest.Length < 14)
                {
                    // Replace turns the underscores of the constant name into dots, so the reply
                    // text reads "SERVER.WRONG.STRING".
                    err_message = "SERVER_WRONG_STRING".Replace("_", ".");
                    err_code = FConst.SERVER_WRONG_STRING;
                    return false;
                }

                // The string form is kept unparsed because setResponse echoes it back verbatim; a
                // code such as "07" returns as "07", while the int 7 below drives the switch.
                client.OperationCode = Parser.GetOperationCode(clientRequest);

                operation_code = int.Parse(Parser.GetOperationCode(clientRequest));

                // The NO_CODE value from Parser means the code was not recognised; status is
                // cleared so no stale "000" is echoed.
                if (operation_code == FConst.NO_CODE)
                {
                    client.StatusCode = "";
                    status_code = "";
                    err_message = "SERVER_WRONG_OPERATION_CODE".Replace("_", ".");
                    err_code = FConst.SERVER_WRONG_OPERATION_CODE;
                    return false;
                }

                List<SmartClient> ltSmartClients = new List<SmartClient>();

                // The return value is not checked and errors land in the instance fields, so
                // verifyClient decides using whatever the list holds, including an empty list.
                oracleLib.getClientsParameters(ltSmartClients, ref errorMessage, ref errorCode);

                if (!Parser.verifyClient(clientRequest, ltSmartClients, ref err_message, ref err_code))
                {
                    return false; // L'errore è gia' contenuto nella variabile err_message rilevata dal metodo verifyClient
                }

                // ClientId and Pwd are copied only after verification, and setResponse prefixes
                // every reply with them.
                client.ClientId = Parser.GetClient_ID(clientRequest);
                client.Pwd = Parser.GetClientPassword(clientRequest);



                //check data e ora sys
                if (!oracleLib.checkSystemDate(ref err_message, ref err_code))
                {
                    client.StatusCode = "";
                    status_code = "";
                    err_message = ("SERVER_WRONG_DATE".Replace("_", "."));
                    err_code = FConst.SERVER_WRONG_DATE;
                    return false;
                }

                // Operation codes with no case here, and the cases that only break (12, 13, 14,
                // REQUEST_X_TICKETS), drop out to the final return true without setting
                // status_code, so client.StatusCode keeps its previous value.
                switch (operation_code)
                {
                    // The reader code and literal 101 share this path; both rely on
                    // getTicketSellData to fill the shared ticket for the given IdVend.
                    case FConst.TICKET_SALE: // READER - EMISSIONE BIGLIETTO
                    case 101: // EMISSIONE BIGLIETTO
                        // A non-numeric IdVend throws FormatException and ends in the catch with
                        // -125; zero is rejected explicitly just below.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        // Success needs both a true return and an empty err_message, so a call
                        // that returns true but reports a message is still treated as failure. The
                        // caller must pass err_message empty, because this method never clears it.
                        if (oracleLib.getTicketSellData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            // "000" marks success and "001" a failed data lookup; validation
                            // failures leave the status empty.
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            // The lookup's own message is kept after the fixed prefix, for example
                            // "SERVER.ERROR.GETTING.TICKET  --->  " followed by the database text.
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }

                        break;

                    case FConst.TICKET_REFOUND: // READER - ANNULLAMENTO BIGLIETTO
                        // Same validation pattern as the sale case, but getTicketVoidData loads
                        // the cancellation data into the ticket.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getTicketVoidData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }

                        break;

                    case FConst.TEX_SALE: // READER - EMISSIONE TEX
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        // An eight-zero codAbbonamento is rejected before IdTex is parsed, so the
                        // checks run in order IdVend, codAbbonamento, IdTex.
                        client.codAbbonamento = Parser.GetCodiceAbbonamento(clientRequest);

                        if (client.codAbbonamento == "00000000")
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_COD_ABB".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_COD_ABB;
                            return false;
                        }

                        // A zero IdTex is rejected; a non-numeric one throws and reaches the
                        // catch.
                        client.IdTex = Int32.Parse(Parser.GetIdtex(clientRequest));

                        if (client.IdTex == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDTEX".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDTEX;
                            return false;
                        }

                        // First attempt; if it fails the code falls through to getTexReSellData
                        // with the same arguments instead of returning an error.
                        if (oracleLib.getTexSellData(oracleLib.connCinema, client.IdVend, client.IdTex, client.codAbbonamento, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        
                        // The second attempt also requires err_message to be empty, so it can only
                        // succeed if the first attempt left err_message empty or getTexReSellData
                        // clears it.
                        if (oracleLib.getTexReSellData(oracleLib.connCinema, client.IdVend, client.IdTex, client.codAbbonamento, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.TEX_REFOUND: // READER - ANNULLAMENTO TEX - PARSE
                        // Void path for TEX: same three field checks as TEX_SALE, then a single
                        // getTexVoidData attempt with no fallback.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        client.codAbbonamento = Parser.GetCodiceAbbonamento(clientRequest);

                        if (client.codAbbonamento == "00000000")
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_COD_ABB".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_COD_ABB;
                            return false;
                        }

                        client.IdTex = Int32.Parse(Parser.GetIdtex(clientRequest));

                        if (client.IdTex == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDTEX".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDTEX;
                            return false;
                        }

                        if (oracleLib.getTexVoidData(oracleLib.connCinema, client.IdVend, client.IdTex, client.codAbbonamento, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.CARNET_SALE: // READER - EMISSIONE CARNET - PARSE
                        // Carnet sale needs only IdVend; no codAbbonamento or IdTex is read.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getCarnetSellData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.CARNET_REFOUND: // READER - ANNULLAMENTO CARNET - PARSE
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getCarnetVoidData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.VOUCHER_SALE: // READER - EMISSIONE VOUCHER - PARSE
                        // Voucher sale validates IdVend only, then loads the ticket with
                        // getVoucherSellData.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getVoucherSellData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.VOUCHER_REFOUND: // READER - ANNULLAMENTO VOUCHER - PARSE
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getVoucherVoidData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.INVOICE_SALE: // READER - EMISSIONE Corrisp
                        // Invoice sale follows the same IdVend-only pattern, with
                        // getInvoiceSellData filling the ticket.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getInvoiceSellData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.INVOICE_REFOUND: // READER - ANNULLAMENTO Corrisp
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        if (oracleLib.getInvoiceVoidData(oracleLib.connCinema, client.IdVend, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case FConst.TEX_TF_SALE: // READER - EMISSIONE TEX TF
                        // TEX TF sale repeats the three TEX field checks but uses getTexTFSellData
                        // with no resale fallback.
                        client.IdVend = Int32.Parse(Parser.GetIdvend(clientRequest));

                        if (client.IdVend == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDVEND".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDVEND;
                            return false;
                        }

                        client.codAbbonamento = Parser.GetCodiceAbbonamento(clientRequest);

                        if (client.codAbbonamento == "00000000")
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_COD_ABB".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_COD_ABB;
                            return false;
                        }

                        client.IdTex = Int32.Parse(Parser.GetIdtex(clientRequest));

                        if (client.IdTex == 0)
                        {
                            client.StatusCode = "";
                            status_code = "";
                            err_message = ("SERVER_WRONG_IDTEX".Replace("_", "."));
                            err_code = FConst.SERVER_WRONG_IDTEX;
                            return false;
                        }

                        if (oracleLib.getTexTFSellData(oracleLib.connCinema, client.IdVend, client.IdTex, client.codAbbonamento, ticket, ref err_message, ref err_code) && err_message == "") // setta l'ultimo titolo in peding con lo stesso vend
                        {
                            client.StatusCode = "000";
                            status_code = "000";
                            return true;
                        }
                        else
                        {
                            client.StatusCode = "001";
                            status_code = "001";
                            err_message = "SERVER_ERROR_GETTING_TICKET".Replace("_", ".") + "  --->  " + err_message;
                            err_code = FConst.SERVER_ERROR_GETTING_TICKET;
                            return false;
                        }
                        break;

                    case 12: // READER - ANNULLAMENTO TEX TF
                        break;

                    case 13: // READER - CHECK SUM_BILy tag
                        break;
                    case 14: // READER - CHECK SUM_BIL tag
                        break;

                    // The check and card-message codes do no ticket lookup; they succeed once the
                    // client and system date checks above have passed.
                    case FConst.CONNECTION_CHECK:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;

                    case FConst.SERVER_CHECK:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;


                    case FConst.SERVER_CHECK_WITH_SMART_CARD:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;

                    case FConst.RELEASE_CARD_MESSAGE:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;

                    case FConst.REQUEST_CARD_MESSAGE:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;


                    case FConst.SERVER_TEST_SMART_CARD_RESET:
                        client.StatusCode = "000";
                        status_code = "000";
                        return true;
                        break;

                    case FConst.REQUEST_X_TICKETS:
                        break;
                }
            }
            catch (Exception ex)
            {
                // The catch covers parsing and database exceptions alike; -125 is the generic code
                // this class uses for an unexpected exception.
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Turns the loaded ticket into its cancellation form in memory: the flag becomes "A", the
        /// progressive and card code move into their annulled-reference fields, and the seal is
        /// cleared. The emission date and time are then taken from the database clock. The conn
        /// argument is not used here. The fields changed before getSysdate stay changed if it
        /// fails.
        /// </summary>
        public bool revertVoidTicket(CConnectionOracle conn,
            cTicket ticket,
            ref string err_message,
            ref int err_code)
        {
            try
            {


                ticket.AnnullamentoTitolo = "A";
                // Order matters: the old NumProgTitolo must be copied before it is zeroed, and
                // CodiceCarta likewise before it is emptied.
                ticket.NumProgRifAnnullati = ticket.NumProgTitolo;
                ticket.NumProgTitolo = 0;
                ticket.CodiceCartaOriginaleAnnullato = ticket.CodiceCarta;
                ticket.CodiceCarta = "";
                ticket.Sigillo = "";

                // getSysdate hands the database time to the callback, which stores it as the
                // cancellation timestamp; its errors go to the instance fields, not to
                // err_message.
                if (!oracleLib.getSysdate((value) => ticket.DataOraEmissioneAnnullamentoTitolo = value,
                ref errorMessage, ref errorCode))
                    return false;

                // All three strings come from the same timestamp: "yyyyMMdd" for the date, "HHmm"
                // for the time, and "yyyy_MM_dd" for the log file suffix that SellRefound also
                // uses.
                ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
                ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
                ticket.LogString = "";
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same conversion as the overload above, plus a lookup of the cancellation reason; the
        /// refund helpers below call this overload.
        /// </summary>
        public bool revertVoidTicket(CConnectionOracle conn,
            long idvend, cTicket ticket,
            ref string err_message,
            ref int err_code)
        {
            try
            {


                ticket.AnnullamentoTitolo = "A";
                ticket.NumProgRifAnnullati = ticket.NumProgTitolo;
                ticket.NumProgTitolo = 0;
                ticket.CodiceCartaOriginaleAnnullato = ticket.CodiceCarta;
                ticket.CodiceCarta = "";
                ticket.Sigillo = "";

                if (!oracleLib.getSysdate((value) => ticket.DataOraEmissioneAnnullamentoTitolo = value,
                ref errorMessage, ref errorCode))
                    return false;

                ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
                ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
                ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
                ticket.LogString = "";

                // The reason is looked up by ticket.IdVend, not by the idvend argument, and
                // written into the ticket through the callback.
                if (!oracleLib.GetCausaleAnnullamento(conn, (value) => ticket.CausaleAnnullamento = value, ticket.IdVend, ref errorMessage, ref errorCode))
                    return false;

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Prepares the shared ticket for a ticket cancellation. It clears the error outputs first,
        /// then returns false with no message when ticket.IdVend is 0. It relies on an earlier call
        /// having loaded the ticket.
        /// </summary>
        public bool getTicketRefoundData(ref string err_message, ref int err_code)
        {
            try
            {
                err_message = "";
                err_code = 0;


                long lngIdVend = ticket.IdVend;

                if (ticket.IdVend != 0)
                {
                    // revertVoidTicket reports its own database errors in the instance fields, so
                    // a false here can leave err_message empty.
                    if (revertVoidTicket(oracleLib.connCinema, lngIdVend, ticket, ref err_message, ref err_code) && err_message == "")
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }
        }

        /// <summary>
        /// Same flow as getTicketRefoundData, but it does not clear err_message first, so the
        /// caller must pass it empty for a success to be reported.
        /// </summary>
        public bool getTexRefoundData(ref string err_message, ref int err_code)
        {
            try
            {
                long lngIdVend = ticket.IdVend;
                long lngIdTex = ticket.IdTex;
                string strcodAbbonamento = ticket.CodiceAbbonamento;

                if (ticket.IdVend != 0)
                {
                    if (revertVoidTicket(oracleLib.connCinema, lngIdVend, ticket, ref err_message, ref err_code) && err_message == "")
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }
        }

        /// <summary>
        /// Carnet variant of the same IdVend check followed by revertVoidTicket; err_message must
        /// arrive empty.
        /// </summary>
        public bool getCarnetRefoundData(ref string err_message, ref int err_code)
        {
            try
            {
                long lngIdVend = ticket.IdVend;

                if (ticket.IdVend != 0)
                {
                    if (revertVoidTicket(oracleLib.connCinema, lngIdVend, ticket, ref err_message, ref err_code) && err_message == "")
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }
        }

        /// <summary>
        /// Voucher variant; identical logic, relying on the ticket already loaded for this IdVend.
        /// </summary>
        public bool getVoucherRefoundData(ref string err_message, ref int err_code)
        {
            try
            {
                long lngIdVend = ticket.IdVend;

                if (ticket.IdVend != 0)
                {
                    if (revertVoidTicket(oracleLib.connCinema, lngIdVend, ticket, ref err_message, ref err_code) && err_message == "")
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }
        }

        // ON-LINE_CORRISPETTIVO
        public bool getInvoiceRefoundData(ref string err_message, ref int err_code)
        {
            try
            {
                long lngIdVend = ticket.IdVend;

                if (ticket.IdVend != 0)
                {
                    if (revertVoidTicket(oracleLib.connCinema, lngIdVend, ticket, ref err_message, ref err_code) && err_message == "")
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                err_code = (-125);
                return false;
            }
        }


        /// <summary>
        /// Exposes the loaded ticket's IdVend, narrowed to int, for callers outside this class.
        /// </summary>
        public int getIdVend()
        {
            return ((int)ticket.IdVend);
        }


        /// <summary>
        /// Builds the reply as ClientId + Pwd + OperationCode + StatusCode, with client.sIdVend
        /// appended for sale, void and codes 13 and 14, and omitted for the check and card-message
        /// codes. Any action not listed, such as 12 or REQUEST_X_TICKETS, leaves response unchanged
        /// and still returns true. It must run after analyzeRequest, which fills these client
        /// fields.
        /// </summary>
        public bool setResponse(int action, ref string response, ref string err_message, ref int err_code)
        {
            try
            {
                switch (action)
                {
                    case FConst.TICKET_SALE:     // READER - Emissione biglietto
                        // Plain concatenation with no separators, so the receiver must split the
                        // reply by fixed field widths.
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case 101:     // PC - Emissione biglietto
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;


                    case FConst.TICKET_REFOUND:     // READER - annullamento biglietto
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.TEX_SALE:     //READER - emissione TEX
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.TEX_REFOUND:     //READER - annullamento Tex
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.CARNET_SALE: // READER - EMISSIONE CARNET
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.CARNET_REFOUND: // READER - ANNULLAMENTO CARNET
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.VOUCHER_SALE: // READER - EMISSIONE VOUCHER
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.VOUCHER_REFOUND: // READER - ANNULLAMENTO VOUCHER
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.INVOICE_SALE: // READER - EMISSIONE Corrisp
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.INVOICE_REFOUND: // READER - ANNULLAMENTO Corrisp
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.TEX_TF_SALE: // READER - EMISSIONE TEX TF
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case 13: // READER - CHECK SUM_BIL
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;
                    case 14: // READER - CHECK SUM_BIL
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.SERVER_CHECK:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.SERVER_CHECK_WITH_SMART_CARD:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.CONNECTION_CHECK:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.RELEASE_CARD_MESSAGE:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.REQUEST_CARD_MESSAGE:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;


                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same replies as the other overload, except that the two card-message codes append the
        /// reader slot number. ToString adds no padding, so slot 3 adds "3" and slot 12 adds "12".
        /// TEX_TF_SALE has no case in this overload, so its response is left unchanged.
        /// </summary>
        public bool setResponse(int action, ref string response, int ReaderSlotNbr, ref string err_message, ref int err_code)
        {
            try
            {
                switch (action)
                {
                    case FConst.TICKET_SALE: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case 101: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;


                    case FConst.TICKET_REFOUND://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.TEX_SALE://Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.TEX_REFOUND://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.CARNET_SALE: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.CARNET_REFOUND://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.VOUCHER_SALE: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.VOUCHER_REFOUND://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.INVOICE_SALE: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.INVOICE_REFOUND://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case 13: //Emissione
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case 14://Annullamento
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + client.sIdVend;
                        return true;
                        break;

                    case FConst.SERVER_CHECK:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.SERVER_CHECK_WITH_SMART_CARD:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.CONNECTION_CHECK:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode;
                        return true;
                        break;

                    case FConst.RELEASE_CARD_MESSAGE:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + ReaderSlotNbr.ToString();
                        return true;
                        break;

                    case FConst.REQUEST_CARD_MESSAGE:
                        response = client.ClientId + client.Pwd + client.OperationCode + client.StatusCode + ReaderSlotNbr.ToString();
                        return true;
                        break;

                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }


        /// <summary>
        /// Lets the caller override the status echoed by the next setResponse, for example after a
        /// card operation fails.
        /// </summary>
        public bool setStatusCode(string statusCode, ref string err_message, ref int err_code)
        {
            try
            {
                client.StatusCode = statusCode;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Checks the MMddHHmm string built from the ticket: Substring(4) drops the four year
        /// digits of the yyyyMMdd date and the HHmm time is appended. Bounds are inclusive: month 0
        /// to 12, day 0 to 31, hour 0 to 24, minute 0 to 60, so month 13 fails the first test while
        /// 00 passes. Short or non-numeric text throws and is reported through the exception
        /// message; err_code is never set.
        /// </summary>
        public bool ValidateOraEmissioneSigillo(ref string err_message, ref int err_code)
        {
            string SigilloDate = "";

            try
            {
                //Controllo dei campi mese, giorno e ore
                SigilloDate = ticket.DataEmissione.Substring(4) + ticket.OraEmissione;

                // Fields are read at offsets 0, 2, 4 and 6, two characters each, in the order
                // month, day, hour, minute.
                if (int.Parse(SigilloDate.Substring(0, 2)) > 12 || int.Parse(SigilloDate.Substring(0, 2)) < 0)
                {
                    err_message = "errore nel formato del mese di emissione";
                    return false;
                }
                if (int.Parse(SigilloDate.Substring(2, 2)) > 31 || int.Parse(SigilloDate.Substring(2, 2)) < 0)
                {
                    err_message = "errore nel formato del giorno di emissione";
                    return false;
                }
                if (int.Parse(SigilloDate.Substring(4, 2)) > 24 || int.Parse(SigilloDate.Substring(4, 2)) < 0)
                {
                    err_message = "errore nel formato dell'ora di emissione";
                    return false;
                }
                if (int.Parse(SigilloDate.Substring(6, 2)) > 60 || int.Parse(SigilloDate.Substring(6, 2)) < 0)
                {
                    err_message = "errore nel formato del minuto di emissione";
                    return false;
                }

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }



            return true;
        }

        /********************** CHIUSURA MENSILE CON MESE SIGILLO <> DA MESE INCLUSO *****************************************/
        public bool GetOraEmissioneSigillo(ref byte[] sh, ref string err_message, ref int err_code)
        {
            string SigilloDate = "";

            try
            {
                SigilloDate = ticket.DataEmissione.Substring(4) + ticket.OraEmissione;
                sh = Encoding.ASCII.GetBytes(SigilloDate);
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns the full timestamp that revertVoidTicket or the loaded data stored on the
        /// ticket.
        /// </summary>
        public bool GetOraEmissioneSigillo(ref DateTime dh, ref string err_message, ref int err_code)
        {
            try
            {
                dh = ticket.DataOraEmissioneAnnullamentoTitolo;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Adds the two amounts and also stores the sum in CorrispettivoLordo, so later logging
        /// sees the same total; 800 and 100 give 900 in both places.
        /// </summary>
        public bool GetImportoTotale(ref int importoTotale, ref string err_message, ref int err_code)
        {
            try
            {
                importoTotale = ticket.CorrispettivoPerTitoloAbbonamento + ticket.CorrispettivoPrevendita;
                ticket.CorrispettivoLordo = ticket.CorrispettivoPerTitoloAbbonamento + ticket.CorrispettivoPrevendita;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Copies the seal results into the ticket. SerialNumber becomes CodiceCarta, which
        /// revertVoidTicket later moves into CodiceCartaOriginaleAnnullato.
        /// </summary>
        public bool ParseSigillo(string Sigillo, string CfTitolare, string CodiceSistema, string SerialNumber, int NumProg, ref string err_message, ref int err_code)
        {
            try
            {
                ticket.Sigillo = Sigillo;
                ticket.CFTitolare = CfTitolare;
                ticket.CodiceSistema = CodiceSistema;
                ticket.CodiceCarta = SerialNumber;
                ticket.NumProgTitolo = NumProg;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Stores the cancellation seal data separately from the emission fields. The date and time
        /// strings use the same yyyyMMdd and HHmm formats as emission. CfTitolare and CodiceSistema
        /// are accepted but not stored.
        /// </summary>
        public bool ParseSigilloAnnullamentoLTA(string Sigillo, string CfTitolare, string CodiceSistema, string SerialNumber, int NumProg, DateTime DataOraAnnullamentoTitolo, ref string err_message, ref int err_code)
        {
            try
            {
                ticket.DataOraAnnullamento = DataOraAnnullamentoTitolo;
                ticket.DataAnnullamento = DataOraAnnullamentoTitolo.ToString("yyyyMMdd");
                ticket.OraAnnullamento = DataOraAnnullamentoTitolo.ToString("HHmm");
                ticket.CodiceCartaAnnullamento = SerialNumber;
                ticket.ProgressivoTitoloAnnullamento = NumProg;
                ticket.SigilloAnnullamento = Sigillo;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }
            return true;
        }

        public bool isAbbonamentoTF(ref bool isAbbonamentoTF, ref string err_message, ref int err_code)
        {
            err_message = "";
            err_code = 0;

            try
            {
                // Only an exact, case-sensitive "F" counts as TF; null or any other value gives
                // false without an exception.
                if (ticket.TipoTurno == "F")
                    isAbbonamentoTF = true;
                else
                    isAbbonamentoTF = false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Persists the current ticket in a fixed order: log string, V40 database log, LTA (titles
        /// only), daily text log, optional backup text log, then print data. Each failure only
        /// clears its own flag and the sequence goes on; the method returns false only on an
        /// exception. The flags are never set to true, so the caller must initialise them. All
        /// steps share err_message and err_code, so after the method ends they hold whatever the
        /// last step that wrote them left there.
        /// </summary>
        public bool SellRefound(int operation_code, string VenditaAnnullamento, ref bool dbLog, ref bool ltaLog, ref bool textLog, ref bool svLog,
        ref string err_message, ref int err_code)
        {



            try
            {

                // ll collects the step timings and is written out at the end only when
                // FileLogLevel is above 3.
                string ll = "IDVEND: " + ticket.IdVend.ToString();

                //STOPWATCH
                Stopwatch ss;
                ss = Stopwatch.StartNew();


                /*************** Log String
                ********************/


                string temp = "";

                // A failure here is ignored; ticket.LogString takes whatever temp holds, which may
                // still be empty, and the text logs below write that value.
                if (!oracleLib.LogStringMaker(ticket, operation_code, ref temp, ref err_message, ref err_code))
                {
                }
                ticket.LogString = temp;


                ss.Stop();
                long ff3 = ss.ElapsedMilliseconds;
                ll = ll + "    LOG_STRING_MAKER:   Ms: " + (ff3).ToString();

                /******************************
                 * LOG OPERATION. 
                 *******************************/

                ss = Stopwatch.StartNew();
                //WriteLogDB
                if (!oracleLib.LogWriterV40(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                {
                    dbLog = false;
                }
                ss.Stop();
                ff3 = ss.ElapsedMilliseconds;
                ll = ll + "    LOG_V40:   Ms: " + (ff3).ToString();

                /******************************
                 *   LTA
                 *******************************/


                if (ticket.TitoloAbbonamento == "T")
                {
                    ss = Stopwatch.StartNew();
                    if (VenditaAnnullamento == "V")
                    {


                        //WriteLogLTA
                        if (!oracleLib.LTAWriter(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                        {
                            ltaLog = false;
                        }
                    }
                    else if (VenditaAnnullamento == "A")
                    {
                        if (!oracleLib.LTAUpdaterAnnullamento(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                        {
                            ltaLog = false;
                        }

                    }
                    ss.Stop();
                    ff3 = ss.ElapsedMilliseconds;
                    ll = ll + "    LOG_LTA:   Ms: " + (ff3).ToString();
                }

                bool throwError = false;

                /******************************
                 * LOG TEXT. 
                 *******************************/

                string dp = ServerBehaviors.SIAE_LogPathLocation;
                string dpf = "LOG_";
                // The daily file suffix comes from the cancellation or emission timestamp in
                // "yyyy_MM_dd" form, not from the local clock, matching ticket.LogFileDate set by
                // revertVoidTicket.
                string dpf2 = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");


                ss = Stopwatch.StartNew();
                //WriteLogText
                if (!oracleLib.LogWriter(dp, dpf, dpf2, ticket.LogString, ref err_message, ref err_code))
                {
                    textLog = false;
                }
                ss.Stop();
                ff3 = ss.ElapsedMilliseconds;
                ll = ll + "    LOG_TEXT:   Ms: " + (ff3).ToString();

                /******************************
                 * LOG TEXT BACKUP. 
                 *******************************/

                //WriteLogText
                ss = Stopwatch.StartNew();
                // The backup log reuses the same log string with its own path and an extra prefix
                // before "LOG_". Its result is ignored, and no flag records a backup failure.
                if (ServerBehaviors.SIAE_BakLogEnabled)
                {
                    dp = ServerBehaviors.SIAE_BakLogPathLocation;
                    dpf = ServerBehaviors.SIAE_BakLogPrefix + "LOG_";
                    dpf2 = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
                    if (!oracleLib.LogWriter(dp, dpf, dpf2, ticket.LogString, ref err_message, ref err_code))
                    {
                    }
                }
                ss.Stop();
                ff3 = ss.ElapsedMilliseconds;
                ll = ll + "    LOG_TEXT_BACKUP:   Ms: " + (ff3).ToString();

                /******************************
                * Stampa Dati. 
                *******************************/

                ss = Stopwatch.StartNew();

                // Print data is written to the cinema connection, while the earlier logs use
                // connWtic; the V or A flag is passed through so the writer can tell sale from
                // cancellation.
                if (!oracleLib.PrintDataWriter(oracleLib.connCinema, ticket, VenditaAnnullamento, ref err_message, ref err_code))
                {
                    svLog = false;
                }
                ss.Stop();
                ff3 = ss.ElapsedMilliseconds;
                ll = ll + "    PRINT DATA WRITER:   Ms: " + (ff3).ToString();

                if (ServerBehaviors.FileLogLevel > 3)
                    AppLogger.TimeLog("Tempo trascorsoWRITING DATA:  " + ll);

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }


        /// <summary>
        /// LTA-only persistence for TF tickets. Unlike SellRefound it stops and returns false as
        /// soon as the LTA write or the cancellation update fails. dbLog, textLog and svLog are
        /// never touched.
        /// </summary>
        public bool SellRefoundTF(int operation_code, string VenditaAnnullamento, ref bool dbLog, ref bool ltaLog, ref bool textLog, ref bool svLog,
         ref string err_message, ref int err_code)
        {
            try
            {
                /******************************
                 *   LTA_tf
                 *******************************/

                if (VenditaAnnullamento == "V")
                {
                    //WriteLogLTA
                    if (!oracleLib.LTAWriter(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                    {
                        ltaLog = false;
                        return false;
                    }
                }
                else if (VenditaAnnullamento == "A")
                {

                    // On cancellation the LTA update must succeed before the sales update is
                    // attempted; the result of the sales update itself is ignored.
                    if (!oracleLib.LTAUpdaterAnnullamentoTF(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                    {
                        ltaLog = false;
                        return false;
                    }

                    if (!oracleLib.UpdateAnnullamentoTFVendite(oracleLib.connWtic, ticket, ref err_message, ref err_code))
                    {
                    }
                }


            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }



        /// <summary>
        /// Accepts the client's reply only when the status that Parser extracts equals "000"
        /// exactly; err_code is left unchanged in every case.
        /// </summary>
        public bool ParseResponse(string s, ref string err_message, ref int err_code)
        {
            try
            {
                if (!Parser.GetClientResponse(s).Equals("000"))
                {
                    err_message = "error in client response";
                    return false;
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Writes the whole ticket as indented JSON through AppLogger.Recover, keyed by IdVend
        /// narrowed to int. Any exception is swallowed, so callers get no signal if the snapshot
        /// was not saved.
        /// </summary>
        public void SaveJsonTicket()
        {
            try
            {
                string json_ticket = Newtonsoft.Json.JsonConvert.SerializeObject(ticket, Formatting.Indented);

                AppLogger.Recover(json_ticket, (int)ticket.IdVend);
            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Performs no work and always returns true.
        /// </summary>
        public bool LogOperation()
        {
            try
            {

            }
            catch (Exception ex)
            {

            }
            return true;
        }

    }

}
