#Region " Namespaces "

Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.Registration

#End Region

Namespace CalveRex
Partial Public Class OptionsForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " RadioButtonGroup_Click (handles: rbtnNull.Click, rbtnDash.Click, rbtnNumber.CheckedChanged) "

    ''' <summary>
    ''' Two buttons are wired by Click but rbtnNumber by CheckedChanged. Whichever button ends up
    ''' checked has its Tag written to ZeroReportVisualStyle, so the Tags must be the same strings
    ''' that InitializeRadioButtonGroup matches.
    ''' </summary>
    Private Sub RadioButtonGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles rbtnDash.Click, rbtnNull.Click, rbtnNumber.CheckedChanged
        Dim rbSender As System.Windows.Forms.RadioButton

        rbSender = sender
        ' CheckedChanged also fires when rbtnNumber becomes unchecked, so this test keeps an
        ' unchecked button from overwriting the setting.
        If rbSender.Checked = True Then
            My.Settings.ZeroReportVisualStyle = rbSender.Tag
        End If
    End Sub
#End Region

#Region " InitializeRadioButtonGroup "

    ''' <summary>
    ''' Restores the zero-value style selection from the saved setting, the reverse of
    ''' RadioButtonGroup_Click.
    ''' </summary>
    Private Sub InitializeRadioButtonGroup()
        Try
            Dim strSizingString As String = My.Settings.ZeroReportVisualStyle

            ' A stored "number" checks rbtnNumber. Any value other than the three listed falls to
            ' Case Else and shows dash.
            Select Case strSizingString
                Case "null"
                    rbtnNull.Checked = True
                Case "dash"
                    rbtnDash.Checked = True
                Case "number"
                    rbtnNumber.Checked = True
                Case Else
                    rbtnDash.Checked = True
            End Select
        Catch ex As Exception
            ' Reading the setting failed, so the same dash default as Case Else is used.
            rbtnDash.Checked = True
        End Try
    End Sub

#End Region

#Region " mnuRegister_Click (handles: mnuRegister.Click) "

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click

    End Sub

#End Region

#Region " chkApplyViewWhenSavingIncident_CheckedChanged (handles: chkApplyViewWhenSavingIncident.CheckedChanged) "

    Private Sub chkApplyViewWhenSavingIncident_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkApplyViewWhenSavingIncident.CheckedChanged

    End Sub

#End Region

#Region " Refresh Project Button Click "

    Private Sub btnRefreshProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnRefreshProj.Click
        ' Both controls are disabled and DoEvents lets them repaint before the reload, which holds
        ' the UI thread; this also blocks a second click meanwhile.
        btnRefreshProj.Enabled = False
        cboProjects.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        'set refresh = True
        PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects, True)
        ' FindString does a case-insensitive prefix match and returns -1 when nothing matches,
        ' which clears the selection. For example, a default name of "Sup" selects the first item
        ' starting with "Support".
        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
        btnRefreshProj.Enabled = True
        cboProjects.Enabled = True
        MessageBoxHelper.ShowInformation(Me, "Team projects list is successfully refreshed.")
    End Sub
#End Region

#Region " ToggleExchangeServer "

    Private Sub rbtnUseExchange2003_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnUseExchange2003.CheckedChanged
        ToggleExchangeServer()
    End Sub

    ''' <summary>
    ''' Called from both CheckedChanged handlers, because either button can change state. Switching
    ''' from 2003 to 2007 raises two events, and the second one leaves the panel enabled.
    ''' </summary>
    Private Sub ToggleExchangeServer()
        If rbtnUseExchange2003.Checked Or rbtnUseExchange2007.Checked Then
            pnlExchangeServer.Enabled = True
        Else
            pnlExchangeServer.Enabled = False
        End If
    End Sub

    Private Sub rbtnUseExchange2007_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnUseExchange2007.CheckedChanged
        ToggleExchangeServer()
    End Sub
#End Region

    Private Enum Test As Integer
        NUnit = 0
        MBUnit = 1
    End Enum

End Class
End Namespace
