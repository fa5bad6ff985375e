using System;

/// <summary>
/// Helpers shared by the Excel reports.
/// </summary>
public static class clsExcelStandard
{
    /// <summary>
    /// Releases the COM wrapper of an Excel object (Application, Workbook, Worksheet) so that the Excel process
    /// can end; an object that is no COM object has nothing to release beyond the reference.
    /// </summary>
    public static void releaseObject(object obj)
    {
        try
        {
            if (System.Runtime.InteropServices.Marshal.IsComObject(obj))
                System.Runtime.InteropServices.Marshal.ReleaseComObject(obj);
        }
        finally
        {
            obj = null;
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }
    }
}
