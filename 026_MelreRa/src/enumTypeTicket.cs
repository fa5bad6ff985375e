/*
 * Ticket output: 0 for paper and DGFE, 1 for paper only.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("8DFCE47F-6444-4F3A-91BF-70EEF9BBB41B")]
    public enum enumTypeTicket {
        T_PAPER_AND_DGFE = 0,
        T_ONLYPAPER = 1
    }
}
