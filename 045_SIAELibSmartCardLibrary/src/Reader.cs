/*
 * A plain holder for a reader slot's number, status, serial and card presence.
 */
namespace SIAELib.SmartCardLibrary
{
	public class Reader
	{
		public int nSlot { get; set; }
		public int Status { get; set; }
        public string SerialNumber { get; set; }
        public bool isCardIn { get; set; }
		public Reader()
		{
		}
	}
}
