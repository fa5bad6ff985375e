/*
 * Exposes string properties and string-returning methods to COM clients, so every result reaches
 * them as text; only IniziaEmissioneEvolution also takes a non-string argument, a long.
 */
using System.Runtime.InteropServices;

namespace BorsellinoCOM
{
    /// <summary>
    /// ComVisible(true) exposes this interface to COM callers, so changing its members changes what
    /// those callers see.
    /// </summary>
    [ComVisible(true)]
    public interface IAxBorsellinoCOM
    {
        string IdTessera { get; set;}
        string IdTipo { get; set;  }
        string Saldo { get; set; }
        string IniziaEmissione(string Counter);
        string FineEmissione();
        string IniziaEmissioneEvolution(string Counter, long nIdTransaction);
        string FineEmissioneEvolution();
        string AddebitaBiglietto(string IdVend, string TnsName);
        string AddebitaPagamento(string IdPag, string TnsName);
        string LiberaTessera();
        string ChiudiBorsellino();
        string BoxIsReady { get;   set; }
        /// <summary>
        /// TesseraInUso has only a getter, so COM clients can read it but never set it.
        /// </summary>
        string TesseraInUso { get ;   }
        string SetLocalUser(string LocalUser);
        string ApplicationId { get; set; }
        string ApplicationFocusId { get; set; }
        string ApplicationDescriptionFocusId { get; set; }
        string CreateResponse(string data);
        string SetApplicationFocusId(string data);
        string RestoreApplicationFocusId();
        string IsBorsellinoInEsecuzione();
        string Polling { get; set; }
        string VerificaAddebito(string importo);
        string tipoiva { get; set; }
        string InLetturaManuale { get; set; }

    }
}
