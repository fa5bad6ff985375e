/*
 * Holds a client's credentials, codes and numeric ids. Zero-padded string views of those ids are
 * derived in getters whose setters discard any value assigned.
 */
namespace SIAELib.SmartCardLibrary
{
    public class SmartClient
    {
        public long Idclient { get ; set ; }
        public string ClientId { get ; set ; }
        public string Pwd { get ; set ; }
        public string Descr { get ; set ; }
        public long Enabled { get ; set ; }
        public string OperationCode { get ; set; }
        public string StatusCode { get; set; }

        public long IdVend { get; set; }

        /// <summary>
        /// solo in lettura
        /// </summary>
        public string sIdVend { get { string s = "";
                // A zero id gives an empty string rather than padding, so 0 yields "" but 1234
                // yields "00001234".
                if (IdVend != 0) s = IdVend.ToString().PadLeft(8, '0');
                return s;
            } set {} }

        public long IdTex { get; set; }

        /// <summary>
        /// solo in lettura
        /// </summary>
        public string sIdTex { get { string s = "";
                // Pads to six digits, so 42 gives "000042", and 0 gives "".
                if (IdTex != 0) s = IdTex.ToString().PadLeft(6, '0');
                return s;
            } set { } }


        public string codAbbonamento { get; set; }

        /// <summary>
        /// solo in lettura
        /// </summary>
        public long sOperationCode { get { int o = 0;
                // A null or empty OperationCode yields 0. Text that is not a whole number, or that
                // lies outside int range, makes int.Parse throw, and the result is widened to
                // long.
                if (!string.IsNullOrEmpty(OperationCode)) o = int.Parse(OperationCode);
                return o;
            } set { } }


    }
}
