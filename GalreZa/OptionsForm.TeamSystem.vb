Imports LanteRia.Components.WindowsUI
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.UsageLogging.BusinessEntities

Imports System.Windows.Forms

Namespace GalreZa
Partial Public Class OptionsForm
    Inherits BaseForm

#Region "Members"

    Private Enum Test
        NUnit
        MBUnit
    End Enum

#End Region

    Private Sub btnRefreshProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshProj.Click

        ' prevent user from clicking it repeatly which kills the ++
        btnRefreshProj.Enabled = False
        cboProjects.Enabled = False

        ' Lets pending window messages run so the disabled controls repaint before the load below
        ' holds the UI thread.
        Application.DoEvents()

        PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects, True)
        ' FindString matches the start of an item's text, ignoring case, and returns -1 when
        ' nothing matches, which leaves no project selected.
        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)

        ' allow user to click it again
        btnRefreshProj.Enabled = True
        ' Re-enabled only after loading and reselection finish, so a second click cannot start an
        ' overlapping reload.
        cboProjects.Enabled = True

        MessageBoxHelper.ShowInformation(Me, "Team projects list is successfully refreshed.")
    End Sub

End Class
End Namespace
