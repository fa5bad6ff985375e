/*
 * Describes a system code record with its enabled flag, activation date and description. The
 * DisplayName attributes supply captions wherever properties are shown through component-model
 * binding.
 */
using System;
using System.ComponentModel;

namespace SIAELib.SmartCardLibrary
{
    public class cSmartCS
    {
        [DisplayName("Codice Sistema")]
        public string CodiceSistema { get; set; }

        public long Enabled { get; set; }

        [DisplayName("Data Attivazione")]
        public DateTime Activated { get; set; }

        [ReadOnly(false)]
        [DisplayName("Descrizione")]
        public string Descr { get; set; }

        public cSmartCS()
        {

        }
        /// <summary>
        /// The int Enabled argument is widened into the long property.
        /// </summary>
        public cSmartCS(string CodiceSistema, int Enabled, DateTime Activated, string Descr) : this()
        {
            this.CodiceSistema=CodiceSistema;
            this.Enabled=Enabled;
            this.Activated=Activated;
            this.Descr=Descr;
        }

    }
}
