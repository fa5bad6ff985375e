/*
 * Holds a client's id, login, password, description and enabled flag. The attributes set grid
 * captions and hide the numeric id.
 */
using System.ComponentModel;

namespace SIAELib.SmartCardLibrary
{
    public class cSmartClient
    {
        /// <summary>
        /// Browsable(false) keeps this id out of grids and property views that honour
        /// BrowsableAttribute, while it stays readable from code.
        /// </summary>
        [Browsable(false)]
        public int Idclient { get; set; }

        [DisplayName("Client ID")]
        public string ClientId { get; set; }

        [DisplayName("Password")]
        public string Pwd { get; set; }

        [DisplayName("Descrizione")]
        public string Descr { get; set; }

        [DisplayName("Abilitato")]
        public int Enabled { get; set; }

        public cSmartClient()
        {

        }
        public cSmartClient(int Idclient, string ClientId, string Pwd, string Descr, int Enabled) : this()
        {
            this.Idclient=Idclient;
            this.ClientId=ClientId;
            this.Pwd=Pwd;
            this.Descr=Descr;
            this.Enabled=Enabled;
        }
    }
}
