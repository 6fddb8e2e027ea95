' Morning Goals: the goals mail built from the checked folders through the form's OK, the folder
' tree's rules on that form, and the counting and summary rules the generator builds the mail on.
Imports System.Windows.Forms
Imports System.Xml
Imports Ol = Microsoft.Office.Interop.Outlook

<TestFixture>
Public Class MorningGoalsTests
    Inherits AddInFixture

    <Test>
    Public Sub OkOnTheCheckedInboxRepliesToAllOnTheLastGoalsMailAndRemembersTheInbox()
        Dim r As String() = CType(Start(Of GoalsFromTheForm)(), String())
        Assert.AreEqual("anna@localhost; ben@localhost", r(0))
        Assert.AreEqual("Morning Goals", r(1))
        ' Today's goals (the Inbox's mails) come first, the last goals mail below them.
        StringAssert.Contains("Build server disk is full", r(2))
        Assert.Less(r(2).IndexOf("Build server disk is full"), r(2).IndexOf("Goals of yesterday"))
        ' Not asked again; the goals form closed, and opened again with the Inbox checked.
        Assert.AreEqual({"True", "True", "True"}, {r(3), r(4), r(5)})
    End Sub

    <Test>
    Public Sub ThePlaceholderNodeCannotBeCheckedAndNoFolderCheckedAsksFirst()
        Dim r As String() = CType(Start(Of NothingChecked)(), String())
        Assert.AreEqual({"Inbox (0)", "Favorites(0)", "Public Folders (Not configured)"}, r.Take(3).ToArray())
        Assert.AreEqual({"False", "0 Folders Currently Selected", "asked", "0", "True"}, r.Skip(3).ToArray())
    End Sub

    <Test>
    Public Sub FolderSummariesCountOpenWorkAndAddTheCompletedSubfolder()
        Dim goals As New XmlDocument
        goals.LoadXml(CStr(Start(Of GoalsOfAProject)()))
        Dim project As XmlElement = CType(goals.SelectSingleNode("/MorningGoals/Folder[@FolderName='Inbox\Project']"), XmlElement)
        Assert.AreEqual({"3", "1", "05:30:00", "3"}, {project.GetAttribute("TotalItemCount"), project.GetAttribute("ImportantCount"), _
            project.GetAttribute("EstimatedTotal"), project.SelectNodes("Incident").Count.ToString()})
        ' The inbox summary: its counts, no rows.
        Dim inbox As XmlElement = CType(goals.SelectSingleNode("/MorningGoals/Folder[@FolderName='Inbox']"), XmlElement)
        Assert.AreEqual({"1", "1", "00:30:00", "0"}, {inbox.GetAttribute("TotalItemCount"), inbox.GetAttribute("ImportantCount"), _
            inbox.GetAttribute("EstimatedTotal"), inbox.SelectNodes("Incident").Count.ToString()})
        Dim summary As XmlNode = goals.SelectSingleNode("/MorningGoals/ReleaseFolderSummary[@ReleaseFolderName='Inbox\Project']")
        Assert.AreEqual({"4", "10:30", "1", "03:00", "1", "02:00", "1", "03:00", "3", "06:30"}, _
            summary.SelectNodes("*/Items | */Hours | */*/Items | */*/Hours").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToArray())
    End Sub

    ''' <summary>A goals mail sent to Anna and Ben yesterday; Morning Goals on the Inbox alone, the
    ''' check public folder form answered Yes and not to ask again. Gives the displayed mail's To,
    ''' Subject and HTMLBody, the don't-ask setting, whether the form closed and whether the Inbox
    ''' is checked when it opens again.</summary>
    Public Class GoalsFromTheForm
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim prior As Ol.MailItem = CType(outlook.App.CreateItem(Ol.OlItemType.olMailItem), Ol.MailItem)
            prior.Subject = "Morning Goals"
            prior.To = "anna@localhost; ben@localhost"
            prior.HTMLBody = "<html><body><p>Goals of yesterday</p></body></html>"
            prior.Send()
            AddIncident(outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderInbox), "Build server disk is full", "1 To Do", "01:00", "00:00", False, False)

            Dim form As Form = OpenGoals(outlook)
            CType(form.Controls.Find("tvFolders", True)(0), TreeView).Nodes(0).Checked = True
            Answer("chkDontShow", "btnYes")
            CType(form.Controls.Find("btnOk", True)(0), Button).PerformClick()

            Dim mail As Ol.MailItem = CType(outlook.App.ActiveInspector().CurrentItem, Ol.MailItem)
            Dim closed As Boolean = Not IsOpen("MorningGoalsForm")
            Dim again As Form = OpenGoals(outlook)
            Return New String() {mail.To, mail.Subject, mail.HTMLBody, GalreZa.Configuration.ShouldIgnoreMorningGoalsPublicFolder.ToString(), _
                closed.ToString(), CType(again.Controls.Find("tvFolders", True)(0), TreeView).Nodes(0).Checked.ToString()}
        End Function
    End Class

    ''' <summary>Exchange not configured: OK with no folder checked and the check public folder form
    ''' answered No, then the red placeholder node checked by hand. Gives the node texts, the
    ''' placeholder's check, the count label, whether the form asked, the inspectors opened and
    ''' whether the goals form is still open.</summary>
    Public Class NothingChecked
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            GalreZa.Configuration.ShouldUseExchange = False
            Dim form As Form = OpenGoals(outlook)
            Dim tree As TreeView = CType(form.Controls.Find("tvFolders", True)(0), TreeView)
            Dim asked As Timer = Answer("chkDontShow", "btnNo")
            CType(form.Controls.Find("btnOk", True)(0), Button).PerformClick()
            tree.Nodes(2).Checked = True
            Return New String() {tree.Nodes(0).Text, tree.Nodes(1).Text, tree.Nodes(2).Text, tree.Nodes(2).Checked.ToString(), _
                form.Controls.Find("lblNoFolders", True)(0).Text, If(asked.Enabled, "not asked", "asked"), _
                outlook.App.Inspectors.Count.ToString(), IsOpen("MorningGoalsForm").ToString()}
        End Function
    End Class

    ''' <summary>A folder "Project" under the Inbox with three open incidents and one completed in its
    ''' zsCompleted subfolder, through the generator as the form drives it, with the Inbox summary.
    ''' Gives the goals document it saves.</summary>
    Public Class GoalsOfAProject
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim inbox As Ol.MAPIFolder = outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderInbox)
            Dim project As Ol.MAPIFolder = inbox.Folders.Add("Project")
            AddIncident(inbox, "Printer jams", "1 To Do", "00:30", "00:00", True, False)
            AddIncident(project, "Login fails", "2 In Progress", "03:00", "01:00", True, False)
            AddIncident(project, "CSV export", "2 In Progress", "02:00", "00:00", False, True)
            AddIncident(project, "Disk full", "1 To Do", "01:30", "00:00", False, False)
            AddIncident(project.Folders.Add("zsCompleted"), "Release notes", "3 Completed", "04:00", "04:00", False, False)

            Dim worker As New GalreZa.MorningGoalsGenerator({GalreZa.OutlookFolder.Create(project)}, Nothing, False, GalreZa.OutlookFolder.Create(inbox))
            worker.Run()
            Return File.ReadAllText(GalreZa.Configuration.PreviousMorningGoalsXmlFile)
        End Function
    End Class

    ''' <summary>A saved mail in the folder, with the incident fields the goals are counted on.</summary>
    Private Shared Sub AddIncident(ByVal folder As Ol.MAPIFolder, ByVal subject As String, ByVal status As String, ByVal estimated As String, ByVal actual As String, ByVal important As Boolean, ByVal additional As Boolean)
        Dim mail As Ol.MailItem = CType(folder.Items.Add(Ol.OlItemType.olMailItem), Ol.MailItem)
        mail.Subject = subject
        If important Then mail.Importance = Ol.OlImportance.olImportanceHigh
        Dim incident As GalreZa.OutlookItem = GalreZa.OutlookItem.Create(mail)
        incident.Status = status
        incident.EstimatedHours = TimeSpan.Parse(estimated)
        incident.ActualHours = TimeSpan.Parse(actual)
        incident.IsAdditional = additional
        mail.Save()
    End Sub

    Private Shared Function OpenGoals(ByVal outlook As OutlookHost.Host) As Form
        ClickToolbar(outlook, "Morning Goals")
        Return System.Windows.Forms.Application.OpenForms("MorningGoalsForm")
    End Function

    Private Shared Function IsOpen(ByVal name As String) As Boolean
        Return System.Windows.Forms.Application.OpenForms(name) IsNot Nothing
    End Function

    ''' <summary>Once the check public folder form shows, ticks its checkbox and clicks the button;
    ''' the timer stops then.</summary>
    Private Shared Function Answer(ByVal check As String, ByVal button As String) As Timer
        Dim waiting As New Timer With {.Interval = 50}
        AddHandler waiting.Tick, Sub()
                                     Dim asking As Form = System.Windows.Forms.Application.OpenForms("CheckPublicFolderMorningGoalsForm")
                                     If asking Is Nothing Then Return
                                     waiting.Stop()
                                     CType(asking.Controls(check), CheckBox).Checked = True
                                     CType(asking.Controls(button), Button).PerformClick()
                                 End Sub
        waiting.Start()
        Return waiting
    End Function

End Class
