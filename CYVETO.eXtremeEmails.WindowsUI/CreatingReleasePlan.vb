''' <summary>
''' Partial half of the tutorial page; the Handles clauses below bind to the WithEvents buttons
''' declared in the designer half.
''' </summary>
Public Class CreatingReleasePlan

    Private Sub btnEstimatingShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New TutorialShowEsimateIncident()
        frm.Show()
    End Sub

    Private Sub CreatingReleasePlan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Show opens a modeless window and each click makes a new instance, so the wizard stays usable
    ''' and repeated clicks open separate copies.
    ''' </summary>
    Private Sub btnApplyViewShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyViewShow.Click
        Dim frm As New TutorialShowApplyView()
        frm.Show()
    End Sub

    ''' <summary>
    ''' Step 7's button opens the pre-release report walkthrough.
    ''' </summary>
    Private Sub btnFirstReleasePlanShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstReleasePlanShow.Click
        Dim frm As New TutorialShowPreReleaseReport()
        frm.Show()
    End Sub

    ''' <summary>
    ''' Step 8's button, for replying Done.
    ''' </summary>
    Private Sub btnCompleteIncidentShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleteIncidentShow.Click
        Dim frm As New TutorialShowCompleteIncident()
        frm.Show()
    End Sub
End Class
