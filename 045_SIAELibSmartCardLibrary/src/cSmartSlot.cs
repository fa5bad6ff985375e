/*
 * Pairs a slot number with its row id and type text.
 */
namespace SIAELib.SmartCardLibrary
{
    public class cSmartSlot
    {
        public long Idslot { get; set; }
        public long Slot { get; set; }
        public string SlotType { get; set; }
    }
}
