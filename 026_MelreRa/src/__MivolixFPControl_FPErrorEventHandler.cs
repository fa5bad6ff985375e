/*
 * Handler signature for FPError; both arguments pass by reference, so a handler may change them.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [ComVisible(false)]
    public delegate void __MivolixFPControl_FPErrorEventHandler([In, Out] ref short ErrorLevel, [In, Out] ref int ErrorCode);
}
