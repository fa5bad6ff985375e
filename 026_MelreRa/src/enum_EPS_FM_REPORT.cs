/*
 * FM report mode: 0 prints and 1 reads.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("2A1840A3-5E72-4C7F-9BC9-B06025984FDE")]
    public enum enum_EPS_FM_REPORT {
        FM_REPORT_PRINT = 0,
        FM_REPORT_READ = 1
    }
}
