Imports FuelAdvance.Components.Windows.Wizards
Imports GalreZa.Tutorial

Namespace GalreZa
''' <summary>
''' Wizard page for steps 11 to 13; each step's Show Me button only opens that step's demonstration
''' window.
''' </summary>
Public Class Conclusion
    Inherits WizardBase

    ''' <summary>
    ''' Step 13 button. Show is modeless and builds a new window on every click, so repeated clicks
    ''' open several copies while the wizard stays usable.
    ''' </summary>
    Private Sub btnInstallPleaseShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallPleaseShow.Click
        Dim form As New TutorialShowNewVersionReport
        form.Show()
    End Sub

    ''' <summary>
    ''' Step 12 button, demonstrating renaming the release folder to "zs".
    ''' </summary>
    Private Sub btnCompleteReleaseShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleteReleaseShow.Click
        Dim form As New TutorialShowCompleteTheRelease
        form.Show()
    End Sub

    Private Sub linkVisitCYVETO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        basCYVETOUtils.OpenURL("http://www.company.example/")
    End Sub

    ''' <summary>
    ''' Step 11 button, demonstrating the debrief sent after testing.
    ''' </summary>
    Private Sub btnReleaseDebriefShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReleaseDebriefShow.Click
        Dim form As New TutorialShowReleaseDebriefReport
        form.Show()
    End Sub

    Private Sub Conclusion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
