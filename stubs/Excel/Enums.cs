/*
 * Stand-in for Excel's object library (Microsoft.Office.Interop.Excel): the enumerations the
 * project's reports use, with Excel's own values.
 */
namespace Microsoft.Office.Interop.Excel
{
    public enum XlHAlign
    {
        xlHAlignCenter = -4108, xlHAlignCenterAcrossSelection = 7, xlHAlignDistributed = -4117,
        xlHAlignFill = 5, xlHAlignGeneral = 1, xlHAlignJustify = -4130, xlHAlignLeft = -4131,
        xlHAlignRight = -4152
    }

    public enum XlPageOrientation { xlPortrait = 1, xlLandscape = 2 }

    public enum XlSortOrder { xlAscending = 1, xlDescending = 2 }

    public enum XlYesNoGuess { xlGuess = 0, xlYes = 1, xlNo = 2 }

    public enum XlSortOrientation { xlSortColumns = 1, xlSortRows = 2 }

    public enum XlSortMethod { xlPinYin = 1, xlStroke = 2 }

    public enum XlRowCol { xlRows = 1, xlColumns = 2 }
}
