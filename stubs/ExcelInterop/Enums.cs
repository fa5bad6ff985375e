// Stand-in for Microsoft.Office.Interop.Excel: the enumerations (members that 036 and 043 name, with Excel's values).
namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Each enumeration holds only a few of the members that Excel's own defines.
    /// </summary>
    public enum XlSheetType { xlWorksheet = -4167 }
    public enum XlFileFormat { xlWorkbookNormal = -4143 }
    public enum XlSaveAsAccessMode { xlExclusive = 3 }
    public enum XlSheetVisibility { xlSheetVisible = -1, xlSheetHidden = 0, xlSheetVeryHidden = 2 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlVAlign { xlVAlignDistributed = -4117 }
    public enum XlLineStyle { xlContinuous = 1, xlDouble = -4119 }
    public enum XlBorderWeight { xlThin = 2, xlMedium = -4138 }
    public enum XlColorIndex { xlColorIndexAutomatic = -4105 }
    public enum XlBordersIndex { xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9, xlEdgeRight = 10 }
    public enum XlPaperSize { xlPaperA3 = 8 }
    public enum XlPageOrientation { xlPortrait = 1, xlLandscape = 2 }
    public enum XlWindowState { xlMaximized = -4137, xlMinimized = -4140, xlNormal = -4143 }
}
