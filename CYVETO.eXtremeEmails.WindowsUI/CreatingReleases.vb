Imports System.Windows.Forms
Imports CYVETO.eXtremeEmails.Common
Imports System.IO
Imports System.Xml
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.WindowsUI

''' <summary>
''' Lets the user pick an Outlook folder and then builds the sample project in it. Button1 stores
''' the picked folder in myFolder and shows its path with a Northwind suffix. btnLocationAdd reads
''' that text to check that a folder was chosen and whether it is under Inbox, then passes myFolder
''' to Sample.Instance.CreateSample, so the folder must be picked before Create.
''' </summary>
Public Class CreatingReleases
    Inherits WizardBase

    ''' <summary>
    ''' Set only by Button1_Click and read by the Create handler.
    ''' </summary>
    Private myFolder As Folder
    Private Sub btnLocationAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocationAdd.Click

        ' The designer's placeholder text is "Choose Folder", so a leading "C" is taken to mean
        ' that no folder has been picked yet.
        If txtDisplayFolder.Text.StartsWith("C") Then
            Dim msg As String = "Please choose a folder to create samples in."

            If MessageBoxHelper.ShowError(Me, msg, MessageBoxButtons.OK) = Windows.Forms.DialogResult.OK Then
                Return
            End If
        End If


        Try
            Dim strDisplay As String = _
                "A sample folder will now be created." & Environment.NewLine & Environment.NewLine & _
                "Click OK to continue."

            If MessageBoxHelper.ShowInformation(Me, strDisplay, 1) = DialogResult.OK Then
                Dim strFolder As String = txtDisplayFolder.Text

                ' The text is the full folder path plus "\Northwind", so a folder anywhere under
                ' Inbox matches, for example "\\Mailbox\Inbox\Northwind".
                If strFolder.Contains("Inbox") AndAlso Configuration.ShouldMoveCompleted Then
                    If MessageBoxHelper.ShowQuestion(Me, "We have detected that you have the option 'Move Inbox's completed incidents to' option enabled. " & _
                                              Environment.NewLine & _
                                              "To ensure that the samples works properly, you should disable this option." & _
                                              Environment.NewLine & Environment.NewLine & _
                                              "Do you want to disable this now?", _
                                              4, MessageBoxButtons.YesNo) = DialogResult.Yes Then

                        Configuration.ShouldMoveCompleted = False

                    End If
                End If

                ' Gets the picked parent folder itself, not the displayed text.
                strFolder = Sample.Instance.CreateSample(myFolder)
            End If
        Catch exc As XmlException
            ' Only XML errors are caught here, and the message points at SampleProject.xml in the
            ' application's base directory.
            MessageBoxHelper.ShowError(Me, "Invalid XML file. Please check your file and try again." & _
                Environment.NewLine & "Please correct the file found at " & AppDomain.CurrentDomain.BaseDirectory & _
                "SampleProject.xml")
        Finally
            ' Runs whether sample creation succeeds or throws.
            Cursor = Cursors.Default
        End Try

    End Sub


    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.mailtracker.example/docs/ManageProjects.aspx")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The display text is updated only when a folder is returned.
        myFolder = [NameSpace].Current.PickFolder()

        If Not myFolder Is Nothing Then
            txtDisplayFolder.Text = myFolder.FullName & "\Northwind"
        End If
    End Sub
End Class
