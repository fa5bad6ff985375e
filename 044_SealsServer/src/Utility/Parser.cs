using System.Collections.Generic;
using SIAELib.SmartCardLibrary;

namespace SealsServer.Utility
{
    /// <summary>
    /// Reads the fixed-width fields of a client request and reply (layout in FConst) and pads the
    /// fields of the log lines.
    /// </summary>
    public static class Parser
    {
        private static string Field(string s, int start, int end)
        {
            return s.Substring(start, end - start);
        }

        public static string GetClient_ID(string request) { return Field(request, FConst.START_CLIENT_ID, FConst.END_CLIENT_ID); }

        public static string GetClientPassword(string request) { return Field(request, FConst.START_CLIENT_PWD, FConst.END_CLIENT_PWD); }

        public static string GetOperationCode(string request) { return Field(request, FConst.START_OP_CODE, FConst.END_OP_CODE); }

        public static string GetIdvend(string request) { return Field(request, FConst.START_IDVEND, FConst.END_IDVEND); }

        public static string GetIdtex(string request) { return Field(request, FConst.START_IDTEX, FConst.END_IDTEX); }

        public static string GetCodiceAbbonamento(string request) { return Field(request, FConst.START_CODICE_ABBONAMENTO, FConst.END_CODICE_ABBONAMENTO); }

        public static string GetClientResponse(string response) { return Field(response, FConst.START_RESPONSE_STATUS_CODE, FConst.END_RESPONSE_STATUS_CODE); }

        /// <summary>
        /// The request's client id must be an enabled client and its password must match.
        /// </summary>
        public static bool verifyClient(string request, List<SmartClient> clients, ref string err_message, ref int err_code)
        {
            SmartClient client = clients.Find(c => c.ClientId == GetClient_ID(request));
            if (client == null)
            {
                err_message = "SERVER_UNKNOWN_CLIENT".Replace("_", ".");
                err_code = FConst.SERVER_UNKNOWN_CLIENT;
                return false;
            }
            if (client.Pwd != GetClientPassword(request))
            {
                err_message = "SERVER_WRONG_CLIENT_PASSWORD".Replace("_", ".");
                err_code = FConst.SERVER_WRONG_CLIENT_PASSWORD;
                return false;
            }
            err_code = FConst.SERVER_VERIFIED_CLIENT;
            return true;
        }

        /// <summary>
        /// Text field: left-aligned, padded with spaces, cut to the width.
        /// </summary>
        public static string filler(string value, int width)
        {
            return (value ?? "").PadRight(width).Substring(0, width);
        }

        /// <summary>
        /// Number field: right-aligned, padded with zeros.
        /// </summary>
        public static string filler(long value, int width)
        {
            return value.ToString().PadLeft(width, '0');
        }
    }
}
