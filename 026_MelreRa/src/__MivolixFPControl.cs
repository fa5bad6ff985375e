/*
 * Declares the COM dispatch event interface whose one member, FPError, passes an error level and
 * error code by reference.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MelreRa {
    [ComImport]
    [Guid("C9F25547-180F-44A0-AAE0-1F9F267E4BDC")]
    [TypeLibType(4240)]
    [InterfaceType(2)]
    public interface __MivolixFPControl {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void FPError([In, Out] ref short ErrorLevel, [In, Out] ref int ErrorCode);
    }
}
