/*
 * DGFE report mode: 0 prints and 1 reads.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("2675B17C-09FC-4DCB-B3B4-1FE77E223F11")]
    public enum enum_EPS_DGFE_REPORT {
        DGFE_REPORT_PRINT = 0,
        DGFE_REPORT_READ = 1
    }
}
