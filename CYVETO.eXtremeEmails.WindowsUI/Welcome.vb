Public Class Welcome

    ''' <summary>
    ''' Back is disabled after InitializeComponent because the welcome page has no page before it;
    ''' BackButtonState comes from the base page.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        BackButtonState.Enabled = False
    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.vendor.example/eXtremeEmails/")
    End Sub

    ''' <summary>
    ''' Process.Start with a URL opens it in the user's default browser.
    ''' </summary>
    Private Sub moreOnXPDM_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles moreOnXPDM.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example/Standards/Rules/RulestoBetterProjectManagement.aspx")
    End Sub

    Private Sub textBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWelcome.TextChanged

    End Sub

    ''' <summary>
    ''' Stores the inverse of the check box in the shared configuration on every toggle, so checking
    ''' it sets ShowTutorial to False; the designer leaves the box hidden.
    ''' </summary>
    Private Sub chkDontShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDontShow.CheckedChanged
        Global.CYVETO.eXtremeEmails.Common.Configuration.ShowTutorial = Not chkDontShow.Checked
    End Sub
End Class
