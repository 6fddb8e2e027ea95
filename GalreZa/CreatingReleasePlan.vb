Imports FuelAdvance.Components.Windows.Wizards
Imports GalreZa.Tutorial

Namespace GalreZa
''' <summary>
''' Wizard page for steps 6 to 8; as on the conclusion page, each Show Me button opens its
''' demonstration window modelessly, one new window per click.
''' </summary>
Public Class CreatingReleasePlan
    Inherits WizardBase

    Private Sub btnEstimatingShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim form As New TutorialShowEsimateIncident
        form.Show()
    End Sub

    Private Sub CreatingReleasePlan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Step 6 button, demonstrating the view that shows estimates and custom columns.
    ''' </summary>
    Private Sub btnApplyViewShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyViewShow.Click
        Dim form As New TutorialShowApplyView
        form.Show()
    End Sub

    ''' <summary>
    ''' Step 7 button, demonstrating the first release plan.
    ''' </summary>
    Private Sub btnFirstReleasePlanShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstReleasePlanShow.Click
        Dim form As New TutorialShowPreReleaseReport
        form.Show()
    End Sub

    ''' <summary>
    ''' Step 8 button, demonstrating replying "done" and entering the actual time taken.
    ''' </summary>
    Private Sub btnCompleteIncidentShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleteIncidentShow.Click
        Dim form As New TutorialShowCompleteIncident
        form.Show()
    End Sub

End Class
End Namespace
