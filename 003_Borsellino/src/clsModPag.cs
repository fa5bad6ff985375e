namespace Borsellino
{
    using System;
    using Priradex.Data;

    /// <summary>
    /// A payment mode of the card wallet (B_MODPAG of the card database; the till's own modes are
    /// 009's ClassiArticoli.clsModPag): shown by its description in the payment combo.
    /// </summary>
    public class clsModPag
    {
        private int nIdModPag;
        private string cDescr;

        public clsModPag(int IdModPag, string Descr)
        {
            this.nIdModPag = IdModPag;
            this.cDescr = Descr;
        }

        public int IdModPag
        {
            get { return nIdModPag; }
            set { nIdModPag = value; }
        }

        public string Descr
        {
            get { return cDescr; }
            set { cDescr = value; }
        }

        /// <summary>The mode with this id, or one with a blank description when B_MODPAG lacks it.</summary>
        public static clsModPag GetmodPag(IConnection Connection, int IdModPag)
        {
            clsModPag oModPag = new clsModPag(IdModPag, "");
            try
            {
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select DESCR from B_MODPAG where IDMOD_PAG = :pIDMOD_PAG", new clsParameters(":pIDMOD_PAG", IdModPag));
                if (!oRs.EOF && !oRs.Fields("descr").IsNull)
                {
                    oModPag.Descr = oRs.Fields("descr").Value.ToString();
                }
                oRs.Close();
            }
            catch
            { }
            return oModPag;
        }

        public override string ToString()
        {
            return cDescr;
        }
    }
}
