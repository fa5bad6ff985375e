/*
 * Joins a reader slot to its system code, PIN, status, card presence and the SmartCard read from
 * it.
 */
namespace SIAELib.SmartCardLibrary
{
	public class SmartCardReader
	{
		public int nSlot { get; set; }
		public string CodiceSistema { get; set; }
		public string SerialNumber { get; set; }
		public string Pin { get; set; }
        public int Status { get; set; }
        public bool Enabled { get; set; }

        public SmartCard smartCard { get; set; }

        public bool isCardIn { get; set; }
        public SmartCardReader()
		{
		}

		/// <summary>
		/// Sets only the slot, serial, code and PIN, so Status stays 0, Enabled false, smartCard
		/// null and isCardIn false.
		/// </summary>
		public SmartCardReader(int slot, string serial, string codiceSistema, string pin)
		{
			nSlot = slot;
			SerialNumber = serial;
			CodiceSistema = codiceSistema;
			Pin = pin;
		}
	}
}
