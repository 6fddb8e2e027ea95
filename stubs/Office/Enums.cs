/*
 * Stand-in for the Office shared library (office.dll, Microsoft.Office.Core): the enumerations the
 * project's code and the host programs use, with Office's own values.
 */
namespace Microsoft.Office.Core
{
    public enum MsoControlType
    {
        msoControlCustom = 0, msoControlButton = 1, msoControlEdit = 2, msoControlDropdown = 3,
        msoControlComboBox = 4, msoControlPopup = 10
    }

    public enum MsoButtonStyle
    {
        msoButtonAutomatic = 0, msoButtonIcon = 1, msoButtonCaption = 2, msoButtonIconAndCaption = 3,
        msoButtonIconAndWrapCaption = 7, msoButtonIconAndCaptionBelow = 11, msoButtonWrapCaption = 14,
        msoButtonIconAndWrapCaptionBelow = 15
    }

    public enum MsoButtonState { msoButtonUp = 0, msoButtonDown = -1, msoButtonMixed = 2 }

    public enum MsoBarPosition
    {
        msoBarLeft = 0, msoBarTop = 1, msoBarRight = 2, msoBarBottom = 3, msoBarFloating = 4,
        msoBarPopup = 5, msoBarMenuBar = 6
    }

    public enum MsoBarProtection
    {
        msoBarNoProtection = 0, msoBarNoCustomize = 1, msoBarNoResize = 2, msoBarNoMove = 4,
        msoBarNoChangeVisible = 8, msoBarNoChangeDock = 16, msoBarNoVerticalDock = 32,
        msoBarNoHorizontalDock = 64
    }

    public enum MsoBarType { msoBarTypeNormal = 0, msoBarTypeMenuBar = 1, msoBarTypePopup = 2 }

    public enum MsoTriState
    {
        msoTrue = -1, msoFalse = 0, msoCTrue = 1, msoTriStateMixed = -2, msoTriStateToggle = -3
    }
}

namespace stdole
{
    /// <summary>An OLE picture, as command bar buttons take it for Picture and Mask.</summary>
    public interface IPictureDisp
    {
    }
}
