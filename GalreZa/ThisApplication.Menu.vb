Option Strict On
Option Explicit On

Imports Microsoft.Office.Core
Imports CYVETO.Registration

Namespace GalreZa
Partial Public Class ThisApplication

#Region "BuildExtremeMenu"


    ''' <summary>
    ''' Adds the add-in's popup to menuBar, which Explorer_Created has set to the menu bar of the
    ''' explorer it builds for, and fills it with buttons. Each button's Tag is the key that
    ''' MenuItem_Click hands to the tied bar, so every tag here must match a name the bar's
    ''' dispatcher recognises. Every control is added with Temporary set to
    ''' True, so Office doesn't keep it after the application closes.
    ''' </summary>
    Private Sub BuildExtremeMenu(ByVal bar As ExtremeEmailsBar)

        Dim placeToAddMenu As Integer

        ' Store tied bar
        tiedCommandBar = bar

        ' Try and add the menu item before the help menu item
        Try
            ' Help's index becomes the Before position, so the new popup takes Help's slot and
            ' Help shifts right. Example: Help at 7 gives the popup 7 and Help 8. A missing Help
            ' item raises ArgumentException. The popup itself goes through
            ' MakeMenuItemWithDefaultSettings, but as it is not a button only its caption,
            ' visibility, enabled state and empty tag are applied.
            placeToAddMenu = menuBar.Controls("&Help").Index
        Catch ex As ArgumentException
            ' The help menu item doesn't exist so use the end of the menu.
            placeToAddMenu = menuBar.Controls.Count + 1
        End Try

        ' Create The Main extreme menu navigation bar and insert it just before the help menu.
        topExtremeEmailMenu = _
            CType(MakeMenuItemWithDefaultSettings( _
            menuBar.Controls.Add(MsoControlType.msoControlPopup, , , placeToAddMenu, True), _
            "CYVETO e&Xtreme Emails!", 0, String.Empty, ""), CommandBarPopup)


        ' Put the buttons into the Emails! menu
        ' ----------------------------------- 

        mnuIncident = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Incident", 190, String.Empty, "CYVETO eXtreme Emails!", commonHandler), CommandBarButton)

        ' Start Timer and Sync Timer Log share face 33, so only their tags tell them apart. Code
        ' that finds buttons by FaceId, as ToggleCommandButtons does, cannot distinguish them.
        mnuStartTimer = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Start Timer", 33, String.Empty, "Timer", commonHandler), CommandBarButton)

        mnuSyncTimerLog = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "S&ync Timer Log", 33, String.Empty, "SyncTimerLog", commonHandler), CommandBarButton)

        mnuApplyView = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "Apply &View", 1020, String.Empty, "RecreateView", commonHandler), CommandBarButton)

        ' The PriorityUp and PriorityDown tags select the direction in the tied bar's dispatcher.
        ' Faces 38 and 40 only set the icons.
        mnuPriorityUp = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "Priority &Up", 38, String.Empty, "PriorityUp", commonHandler), CommandBarButton)

        mnuPriorityDown = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Priority &Down", 40, String.Empty, "PriorityDown", commonHandler), CommandBarButton)

        mnuReports = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Reports", 593, String.Empty, "Reports", commonHandler), CommandBarButton)

        mnuMorningGoals = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Morning Goals", 45, String.Empty, "MorningGoals", commonHandler), CommandBarButton)

        mnuOptions = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Options", 2135, String.Empty, "Options", commonHandler), CommandBarButton)

        mnuExportSelection = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&Export Selection", 263, String.Empty, "ExportToExcel", commonHandler), CommandBarButton)

        mnuAddNotes = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "A&dd Notes", 2041, String.Empty, "AddDeveloperNotes", commonHandler), CommandBarButton)

        ' The about item is the only one wired to homePageHandler. It opens the product page
        ' directly instead of going through the tied bar.
        mnuHomePage = CType(MakeMenuItemWithDefaultSettings( _
            topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
            "&About Contoso eXtreme Emails!", 0, String.Empty, "HomePage", homePageHandler), CommandBarButton)

    End Sub

#End Region

End Class
End Namespace
