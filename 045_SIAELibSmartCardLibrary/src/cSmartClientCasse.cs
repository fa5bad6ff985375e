/*
 * Links a client to a cassa, keeping both hidden numeric ids, the display names and an enabled
 * flag.
 */
using System.ComponentModel;

namespace SIAELib.SmartCardLibrary
{
    public class cSmartClientCasse
    {
        [Browsable(false)]
        public int Idclient { get; set; }

        [Browsable(false)]
        public int Idcassa { get; set; }

        [DisplayName("Client")]
        public string Client { get; set; }

        [DisplayName("Client ID")]
        public string ClientId { get; set; }

        [DisplayName("Cassa")]
        public string Cassa { get; set; }

        [DisplayName("Abilitato")]
        public int Enabled { get; set; }

        public cSmartClientCasse()
        {

        }

        /// <summary>
        /// The parameters pass ClientId before Client, the reverse of the property order, so
        /// positional callers must keep that order or the two strings swap.
        /// </summary>
        public cSmartClientCasse(int Idclient, int Idcassa, string ClientId, string Client, string Cassa, int Enabled) : this()
        {
            this.Idclient = Idclient;
            this.Idcassa = Idcassa;
            this.Client = Client;
            this.ClientId = ClientId;
            this.Cassa = Cassa;
            this.Enabled = Enabled;

        }


    }
}
