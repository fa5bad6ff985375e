/*
 * Describes a socket endpoint by IP, port and description, with its row id hidden from bound
 * views.
 */
using System.ComponentModel;

namespace SIAELib.SmartCardLibrary
{
    public class cSmartSocket
    {
        [Browsable(false)]
        public long Idsocket { get; set; }
        public string Ip { get; set; }
        public long Port { get; set; }

        [DisplayName("Descrizione")]
        public string Descr { get; set; }

        public cSmartSocket()
        {

        }
        /// <summary>
        /// The int Idsocket argument is widened into the long property.
        /// </summary>
        public cSmartSocket(int Idsocket, string Ip, long Port, string Descr) : this()
        {
            this.Idsocket=Idsocket;
            this.Ip=Ip;
            this.Port=Port;
            this.Descr=Descr;
        }
    }
}
