Imports System.Xml

Namespace GalreZa
''' <summary>
''' xEmail Wizard
''' </summary>
Public Class CreatingReleases
    Inherits WizardBase
    ''' <summary>
    ''' The folder that is chosen with the folder picker.
    ''' </summary>
    Private myFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Page01 - welcome"

#End Region

#Region "Page02 - heavyweight add-ins"

#End Region

#Region "Page03 - project folder creator"

    Private Sub btnLocationAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocationAdd.Click
        ' Until a folder is picked, the box holds the text "Choose Folder", so text starting with
        ' "C" is treated as no folder chosen yet.
        If txtDisplayFolder.Text.StartsWith("C") Then
            Dim msg As String
            msg = "Please choose a folder to create samples in."
            ' OK is the only button, so the method always returns here without creating anything.
            If MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
        End If

        Try
            Dim msg As String
            msg = "A sample folder will now be created." & Environment.NewLine & Environment.NewLine & "Click OK to continue."
            ' Cancel skips creation, and only the cursor reset in Finally still runs.
            If MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                Dim folderPath As String = txtDisplayFolder.Text
                ' This is a substring match on the displayed path, so any path containing "Inbox"
                ' leads to the setting check.
                If folderPath.Contains("Inbox") Then
                    If Configuration.ShouldMoveCompleted Then
                        ' Answering No leaves the setting on, and the sample is still created.
                        If MessageBox.Show( _
                            "We have detected that you have the option " & Chr(39) & "Move Inbox's completed incidents to" & Chr(39) & " option enabled. " & Environment.NewLine & _
                            "To ensure that the samples works properly, you should disable this option." & Environment.NewLine & Environment.NewLine & _
                            "Do you want to disable this now?", _
                            basGlobals.strProductName & " " & basGlobals.strVersion, _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            'we have actual work to do... 
                            Configuration.ShouldMoveCompleted = False
                        End If
                    End If
                End If

                ' The picked folder object is passed, not the displayed text, so the "\Northwind"
                ' suffix only affects display and the checks above.
                folderPath = Sample.CreateSample(myFolder)
            End If
        Catch xeEx As XmlException
            ' An XmlException raised during creation is reported with the path of
            ' SampleProject.xml in the application's base directory.
            Dim msg As String = "Invalid XML file. Please check your file and try again." & Environment.NewLine & "Please correct the file found at " & AppDomain.CurrentDomain.BaseDirectory() + "SampleProject.xml"
            MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on every path that enters the Try, whether creation succeeds, is cancelled
            ' or fails.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

#End Region
    ' link to online documentation
    Private Sub documentation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        basCYVETOUtils.OpenURL("http://www.vendor.example/help/ManageProjects.aspx")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        myFolder = CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.PickFolder
        ' A Nothing result keeps the earlier choice and text unchanged.
        If Not myFolder Is Nothing Then
            ' The box's text feeds the guard and the "Inbox" check in btnLocationAdd_Click, so
            ' changing this format changes both.
            txtDisplayFolder.Text = myFolder.FullName + "\Northwind"
        End If
    End Sub
End Class
End Namespace
