' The incident jobs from the toolbar, the menu and the inspector bar, on the sample mailbox, and the
' rules they rest on.
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Ol = Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test runs one Steps subclass in a fresh domain through StartOnSample and compares the
''' string array it returns.
''' </summary>
<TestFixture>
Public Class IncidentTests
    Inherits AddInFixture

    ''' <summary>Starts the add-in on a copy of the sample mailbox (three mails in the Inbox).</summary>
    Private Function Run(Of T As InAddIn)() As String()
        ' Every job in this fixture returns a String array, which crosses back from the add-in's
        ' domain typed as Object.
        Return CType(StartOnSample(Of T)(), String())
    End Function

    <Test>
    Public Sub IncidentSavesTheFormOnEachSelectedMailAndShowsItAgain()
        Dim r As String() = Run(Of NewIncidents)()
        ' Entries 0 and 1 are the form's proposed ID and the saved IncidentID, which differ per
        ' run and are compared with each other below. The rest are fixed: two forms for two
        ' selected mails, the form's status and saved status, the estimate, DateUpdated present,
        ' the Inbox view, and the reopened form's values.
        Assert.AreEqual(New String() {"2", "1 To Do", "1 To Do", "02:00", "True", "CYVETO eXtreme Emails View", "02:00", "1 To Do", "True"}, r.Skip(2).ToArray())
        Assert.AreEqual(r(0), r(1))
    End Sub

    Public Class NewIncidents
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Toolbar(outlook, "Incident", mail, MailAt(outlook, 2))
            ' Both selected mails open an IncidentForm; the first mail's form is told apart by its
            ' subject in the caption.
            Dim forms As Form() = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name = "IncidentForm").ToArray()
            Dim form As Form = forms.First(Function(f) f.Text.Contains(mail.Subject))
            ' Read before OK, so these are the values the form proposed for a new incident.
            Dim id As String = Ctl(form, "txtIncidentID").Text, status As String = Ctl(form, "cboStatus").Text
            Ctl(form, "cboEstimatedTime").Text = "02:00"
            Click(form, "btnOK")
            ' Reopening the same mail must show the saved values, which the last three entries
            ' check.
            Dim again As Form = OpenIncident(outlook, mail)
            Return New String() {id, Prop(mail, "IncidentID"), forms.Length.ToString(), status, Prop(mail, "CurrentStatus"), Prop(mail, "EstimatedHours"),
                (Prop(mail, "DateUpdated") IsNot Nothing).ToString(), Inbox(outlook).CurrentView.Name,
                Ctl(again, "cboEstimatedTime").Text, Ctl(again, "cboStatus").Text, (Ctl(again, "txtIncidentID").Text = id).ToString()}
        End Function
    End Class

    <Test>
    Public Sub SavingAgainOnTheAddInsViewRemovesItAndTheFolderShowsItsStandardView()
        ' The first save applies the add-in's view. Saving again with another status takes it off,
        ' and the Inbox element in the mailbox file records the standard view.
        Assert.AreEqual(New String() {"CYVETO eXtreme Emails View", "Messages", "Messages"}, Run(Of SaveTwice)())
    End Sub

    Public Class SaveTwice
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            ' MakeIncident has already saved once and reopened, so this is the view the first save
            ' left.
            Dim form As Form = MakeIncident(outlook, MailAt(outlook, 1), "02:00")
            Dim applied As String = Inbox(outlook).CurrentView.Name
            Pick(form, "cboStatus", "2 In Progress")
            Click(form, "btnOK")
            Return New String() {applied, Inbox(outlook).CurrentView.Name, _
                CStr(XDocument.Load(outlook.App.MailboxPath).Descendants("folder").Single(Function(f) CStr(f.Attribute("name")) = "Inbox").Attribute("view"))}
        End Function
    End Class

    <Test>
    Public Sub BadInputGivesTheFormsMessagesAndSavesNothing()
        ' Nothing in third place means no IncidentID reached the mailbox file, and the form stays
        ' visible after OK.
        Assert.AreEqual(New String() {"Requested-By: Required Field", "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).", Nothing, "True"}, Run(Of BadInput)())
    End Sub

    Public Class BadInput
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = OpenIncident(outlook, mail)
            ' Two checks fail at once: an empty requester, and an estimate not in hh:mm form.
            Ctl(form, "txtRequestedBy").Text = ""
            Ctl(form, "cboEstimatedTime").Text = "2h"
            Click(form, "btnOK")
            Return New String() {ErrorOf(form, "txtRequestedBy"), ErrorOf(form, "cboEstimatedTime"), Saved(outlook, mail, "IncidentID"), form.Visible.ToString()}
        End Function
    End Class

    <Test>
    Public Sub CheckNameResolvesTheNamesFromTheAddressBook()
        Assert.AreEqual(New String() {"Ben Jones", "Carla Diaz"}, Run(Of CheckName)())
    End Sub

    Public Class CheckName
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim form As Form = OpenIncident(outlook, MailAt(outlook, 1))
            ' btnResolveName works on the allocated-to field and btnCheckName on the requested-by
            ' field. Each partial entry must be replaced by a full name from the sample address
            ' book.
            Ctl(form, "txtAllocatedTo").Text = "ben"
            Click(form, "btnResolveName")
            Ctl(form, "txtRequestedBy").Text = "carla@localhost"
            Click(form, "btnCheckName")
            Return New String() {Ctl(form, "txtAllocatedTo").Text, Ctl(form, "txtRequestedBy").Text}
        End Function
    End Class

    <Test>
    Public Sub TheChosenFolderTakesTheMailOnOK()
        ' The chosen path shows on the form and is kept as DestinationFolder. The mail moves there
        ' on OK, leaving the Inbox with two of its three mails.
        Assert.AreEqual(New String() {"\\Mailbox - Developer\Saved Items", "Saved Items", "\\Mailbox - Developer\Saved Items", "2"}, Run(Of ChooseFolder)())
    End Sub

    Public Class ChooseFolder
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = OpenIncident(outlook, mail)
            ' Set before the click, because the dialogs open modally from it and only the
            ' watcher's ticks can answer them. The move confirmation gets Yes; the folder picker
            ' gets Saved Items under its first root node, then its accept button.
            OnDialog = Sub(dialog)
                           If dialog.Name = "CheckMoveEmailForm" Then
                               Click(dialog, "btnYes")
                           Else
                               ' If there is not exactly one tree, Single throws; the watcher
                               ' records the exception in Boxes and cancels the dialog.
                               Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                               tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Saved Items")
                               CType(dialog.AcceptButton, Button).PerformClick()
                           End If
                       End Sub
            Click(form, "btnAlterDestination")
            Dim chosen As String = Ctl(form, "txtDestinationFolder").Text
            Ctl(form, "cboEstimatedTime").Text = "01:00"
            Click(form, "btnOK")
            Return New String() {chosen, mail.Parent.Name, Prop(mail, "DestinationFolder"), Inbox(outlook).Items.Count.ToString()}
        End Function
    End Class

    <Test>
    Public Sub CompleteMovesTheMailLogsItAndDraftsTheDoneReplyWhichGoesToZsSentOnceSent()
        Dim r As String() = Run(Of Complete)()
        ' r(0) is the generated incident ID, checked against the log below. The rest covers the
        ' move to zsCompleted, the status, the drafted reply's subject, recipient and first line,
        ' one item in zsSent, the sent reply in Sent Items, and one message box.
        Assert.AreEqual(New String() {"\\Mailbox - Developer\Inbox\zsCompleted", "3 Completed", "RE: Login page fails after a password reset", "Anna Smith", "Done.", "1", "Sent Items", "1"}, r.Skip(1).ToArray())
        ' The log lies under the scratch config folder the fixture points application data at. Its
        ' last row must be this incident, marked completed, with its folder.
        Dim row As XElement = XDocument.Load(Path.Combine(scratch, "config", "GalreZaLog.xml")).Root.Elements().Last()
        Assert.AreEqual(New String() {r(0), "true", r(1)}, {row.Element("IncidentID").Value, row.Element("IsCompleted").Value, row.Element("MoveToFolder").Value})
    End Sub

    Public Class Complete
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = MakeIncident(outlook, mail, "01:00")
            Pick(form, "cboStatus", "3 Completed")
            Ctl(form, "cboActualTime").Text = "01:30"
            Click(form, "btnOK")
            ' Completing leaves the drafted reply open in an inspector, so the active inspector
            ' holds it.
            Dim reply As Ol.MailItem = CType(outlook.App.ActiveInspector().CurrentItem, Ol.MailItem)
            ' Only the body's first line, up to the first carriage return, is compared.
            Dim done As String() = {Prop(mail, "IncidentID"), mail.Parent.FullFolderPath, Prop(mail, "CurrentStatus"), reply.Subject, reply.To, reply.Body.Split(ControlChars.Cr)(0)}
            ' Queued before Send so the one message box expected on sending gets Yes; otherwise
            ' the watcher would answer Cancel.
            Answers.Enqueue(DialogResult.Yes)
            reply.Send()
            ' Pumps pending messages so handlers raised by the send run before the folders are
            ' counted.
            Application.DoEvents()
            Dim zsSent As Ol.MAPIFolder = Inbox(outlook).Parent.Folders("Saved Items").Folders("zsSent")
            Return done.Concat({zsSent.Items.Count.ToString(), reply.Parent.Name, Boxes.Count.ToString()}).ToArray()
        End Function
    End Class

    <Test>
    Public Sub SendReceiveMovesTheUnsyncedDoneRepliesToZsSent()
        ' One reply waits in zsToBeSynced, none is left after the first sync object runs, and
        ' zsSent then holds one.
        Assert.AreEqual(New String() {"1", "0", "1"}, Run(Of UnsyncedDoneReply)())
    End Sub

    ''' <summary>A done reply sent while its zsSent folder was refused lands in zsToBeSynced.</summary>
    Public Class UnsyncedDoneReply
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim reply As Ol.MailItem = mail.ReplyAll()
            ' Wraps the reply as the incident's done reply before it is sent, the case the summary
            ' describes.
            Dim done As New GalreZa.IncidentDoneReply(reply, New GalreZa.Incident(GalreZa.OutlookItem.Create(mail)))
            ' No is the refusal that, per the summary, sends the reply to zsToBeSynced instead of
            ' zsSent.
            Answers.Enqueue(DialogResult.No)
            reply.Send()
            Application.DoEvents()
            Dim zsSent As Ol.MAPIFolder = Inbox(outlook).Parent.Folders("Saved Items").Folders("zsSent")
            Dim unsynced As String = zsSent.Folders("zsToBeSynced").Items.Count.ToString()
            ' SyncObjects is 1-based; starting the first one stands for Send/Receive here.
            outlook.App.Session.SyncObjects(1).Start()
            Return New String() {unsynced, zsSent.Folders("zsToBeSynced").Items.Count.ToString(), zsSent.Items.Count.ToString()}
        End Function
    End Class

    <Test>
    Public Sub CancellingTheOutboxQuestionLeavesTheMailInTheOutbox()
        ' With no answer queued, the watcher answers the Outbox question with Cancel.
        Assert.AreEqual(New String() {"Outbox", "You cannot send a reply to items in the Outbox. Complete the Incident anyway?"}, Run(Of CompleteInOutbox)())
    End Sub

    Public Class CompleteInOutbox
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim outbox As Ol.MAPIFolder = outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderOutbox)
            ' Move returns the item in its new folder, and the rest of the job works on that
            ' returned reference.
            Dim mail As Ol.MailItem = CType(MailAt(outlook, 1).Move(outbox), Ol.MailItem)
            Dim form As Form = MakeIncident(outlook, mail, "01:00")
            Pick(form, "cboStatus", "3 Completed")
            Ctl(form, "cboActualTime").Text = "01:00"
            Click(form, "btnOK")
            ' LastOrDefault gives Nothing if no box appeared, which fails the comparison.
            Return New String() {mail.Parent.Name, Boxes.LastOrDefault()}
        End Function
    End Class

    <Test>
    Public Sub CancelledMovesTheMailToZsCancelled()
        ' Cancelling moves the mail to zsCancelled under Saved Items, sets the status, and drafts
        ' a reply whose first line is checked.
        Assert.AreEqual(New String() {"\\Mailbox - Developer\Saved Items\zsCancelled", "6 Cancelled", "Cancelled."}, Run(Of Cancel)())
    End Sub

    Public Class Cancel
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = MakeIncident(outlook, mail, "01:00")
            Pick(form, "cboStatus", "6 Cancelled")
            Click(form, "btnOK")
            Dim reply As Ol.MailItem = CType(outlook.App.ActiveInspector().CurrentItem, Ol.MailItem)
            Return New String() {mail.Parent.FullFolderPath, Prop(mail, "CurrentStatus"), reply.Body.Split(ControlChars.Cr)(0)}
        End Function
    End Class

    <Test>
    Public Sub UndoIncidentClearsTheProperties()
        ' No user properties remain on the mail, and the form has closed.
        Assert.AreEqual(New String() {"0", "False"}, Run(Of Undo)())
    End Sub

    Public Class Undo
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = MakeIncident(outlook, mail, "01:00")
            ' The reset asks for confirmation first; Yes lets it clear the properties.
            Answers.Enqueue(DialogResult.Yes)
            Click(form, "btnReset")
            Return New String() {mail.UserProperties.Count.ToString(), form.Visible.ToString()}
        End Function
    End Class

    <Test>
    Public Sub RaisingTheEstimatePast110PercentDraftsTheReminderToAll()
        ' 02:00 is 200% of the saved 01:00, above 110%, so picking it asks a question and, on Yes,
        ' drafts a reply to all.
        Assert.AreEqual(New String() {"RE: Login page fails after a password reset", "Anna Smith", "True"}, Run(Of RaiseEstimate)())
    End Sub

    Public Class RaiseEstimate
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            ' An HTML body is set so the reply's HTMLBody carries the marker checked below.
            mail.HTMLBody = "<html><body>Hi</body></html>"
            Dim form As Form = MakeIncident(outlook, mail, "01:00")
            Answers.Enqueue(DialogResult.Yes)
            Pick(form, "cboEstimatedTime", "02:00")
            Dim reply As Ol.MailItem = CType(outlook.App.ActiveInspector().CurrentItem, Ol.MailItem)
            ' The marker is HTML-escaped in the body, so the search uses &lt; and &gt;.
            Return New String() {reply.Subject, reply.To, reply.HTMLBody.Contains("&lt;Reminders to Read and Delete&gt;").ToString()}
        End Function
    End Class

    <Test>
    Public Sub PriorityUpAndDownChangePNoByOneAndSave()
        ' Down adds one to PNo and Up takes one away. From 50, one Down gives 51 and two Ups give
        ' 49.
        Assert.AreEqual(New String() {"51", "49"}, Run(Of Priority)())
    End Sub

    Public Class Priority
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            ' Saved as an incident and the reopened form closed, so the buttons work on a saved
            ' incident with no form open.
            MakeIncident(outlook, mail, "01:00").Close()
            Toolbar(outlook, "Priority Down", mail)
            ' Read from the mailbox file, so the check is on what was saved rather than on the
            ' item in memory.
            Dim down As String = Saved(outlook, mail, "PNo")
            Toolbar(outlook, "Priority Up", mail)
            Toolbar(outlook, "Priority Up", mail)
            Return New String() {down, Saved(outlook, mail, "PNo")}
        End Function
    End Class

    <Test>
    Public Sub ApplyViewFromTheMenuAppliesTheAddInsViewToTheCurrentFolder()
        ' The menu applies the add-in's view to Sent Items, and that view's first column heading
        ' is PNo.
        Assert.AreEqual(New String() {"CYVETO eXtreme Emails View", "PNo"}, Run(Of ApplyView)())
    End Sub

    Public Class ApplyView
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim sent As Ol.MAPIFolder = outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderSentMail)
            outlook.Explorer.SelectFolder(sent)
            ' The ampersand marks the menu's access key and is part of the caption the control is
            ' looked up by.
            Dim menu As Microsoft.Office.Core.CommandBarPopup = outlook.Explorer.CommandBars.ActiveMenuBar.Controls("CYVETO e&Xtreme Emails!")
            menu.Controls("Apply View").Execute()
            Return New String() {sent.CurrentView.Name, XDocument.Parse(sent.CurrentView.XML).Descendants("heading").First().Value}
        End Function
    End Class

    <Test>
    Public Sub TeamSystemSavesAWorkItemAndKeepsItOnTheMail()
        ' The file for localhost starts with two projects. The job adds a third, and the saved
        ' work item is read back from this file afterwards.
        Dim server As String = Path.Combine(scratch, "config", "TeamFoundation", "localhost.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(server))
        File.WriteAllText(server, "<TeamFoundationServer><Project Name=""Orders"" /><Project Name=""Test Project"" /></TeamFoundationServer>")
        Dim r As String() = Run(Of TeamSystem)()
        Dim item As XElement = XDocument.Load(server).Root.Element("WorkItem")
        ' In order: the projects listed after the refresh, the selected one, the mail's WorkItemID
        ' (equal to the file's Id), its project, and the single message box.
        Assert.AreEqual(New String() {"Orders (localhost)|Test Project (localhost)|Zeus (localhost)", "Test Project (localhost)", CStr(item.Attribute("Id")), "Test Project", "Team projects list is successfully refreshed."}, r)
        StringAssert.StartsWith("Login page fails after a password reset", CStr(item.Attribute("Title")))
    End Sub

    Public Class TeamSystem
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            ' Set inside the add-in's domain before the form opens.
            GalreZa.Configuration.UseTeamFoundationServer = True
            GalreZa.Configuration.TeamFoundationServer = "localhost"
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            Dim form As Form = OpenIncident(outlook, mail)
            Dim projects As ComboBox = Ctl(form, "cboProjects")
            Dim connecting As Date = Date.Now
            ' The project list fills while the form stays responsive, so events are pumped until
            ' it has more than one entry, giving up after 20 seconds.
            Do Until projects.Items.Count > 1 OrElse Date.Now > connecting.AddSeconds(20)
                Application.DoEvents()
            Loop
            ' Application data resolves under the scratch config folder here, so this is the file
            ' the test wrote.
            Dim server As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TeamFoundation", "localhost.xml")
            ' A project added after the first load can appear only if the refresh button reloads
            ' the list.
            File.WriteAllText(server, File.ReadAllText(server).Replace("</TeamFoundationServer>", "<Project Name=""Zeus"" /></TeamFoundationServer>"))
            Click(form, "btnRefreshProj")
            Dim listed As String = String.Join("|", projects.Items.Cast(Of Object)())
            Ctl(form, "cboEstimatedTime").Text = "01:00"
            Click(form, "btnOK")
            Return New String() {listed, projects.Text, Prop(mail, "WorkItemID"), Prop(mail, "TeamProject"), Boxes.Single()}
        End Function
    End Class

    <Test>
    Public Sub RefreshOnATeamSystemServerThatDoesNotAnswerReportsNoSuccess()
        ' Only the project the form starts with stays listed, and no message box appears.
        Assert.AreEqual(New String() {"Test Project", "0"}, Run(Of TeamSystemAway)())
    End Sub

    Public Class TeamSystemAway
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            GalreZa.Configuration.UseTeamFoundationServer = True
            GalreZa.Configuration.TeamFoundationServer = "localhost"
            Dim form As Form = OpenIncident(outlook, MailAt(outlook, 1))
            Dim useTeamSystem As CheckBox = Ctl(form, "chkUseTeamSystem")
            ' Pumps events until the form enables the box, with no time limit, unlike the loop in
            ' TeamSystem.
            Do Until useTeamSystem.Enabled
                Application.DoEvents()
            Loop
            useTeamSystem.Checked = True
            Click(form, "btnRefreshProj")
            Return New String() {String.Join("|", CType(Ctl(form, "cboProjects"), ComboBox).Items.Cast(Of Object)()), Boxes.Count.ToString()}
        End Function
    End Class

    <Test>
    Public Sub TheInspectorBarsIncidentWorksOnTheOpenMail()
        ' The form opened from the inspector's bar shows the open mail's subject, and the estimate
        ' is saved on that mail.
        Assert.AreEqual(New String() {"Orders report: please add a CSV export", "03:00"}, Run(Of InspectorIncident)())
    End Sub

    Public Class InspectorIncident
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 2)
            mail.Display()
            outlook.App.ActiveInspector().CommandBars("CYVETO eXtreme Emails!").Controls("Incident").Execute()
            ' Last takes the most recently opened incident form.
            Dim form As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "IncidentForm")
            Dim subject As String = Ctl(form, "txtEmailSubject").Text
            Ctl(form, "cboEstimatedTime").Text = "03:00"
            Click(form, "btnOK")
            Return New String() {subject, Prop(mail, "EstimatedHours")}
        End Function
    End Class

    ' The rules the jobs rest on.

    <Test>
    Public Sub ACompletedOrCancelledStatusTicksTheCompletedDateAnotherClearsItAndTickingItCompletes()
        ' Cancelled ticks the completed date and turns OK into &Complete. In Progress clears it
        ' and gives &Save. Ticking the date by mouse sets 3 Completed and &Complete again.
        Assert.AreEqual(New String() {"True", "&Complete", "False", "&Save", "3 Completed", "&Complete"}, Run(Of StatusAndDate)())
    End Sub

    Public Class StatusAndDate
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim form As Form = MakeIncident(outlook, MailAt(outlook, 1), "01:00")
            Dim completed As DateTimePicker = Ctl(form, "dtpDateCompleted")
            Pick(form, "cboStatus", "6 Cancelled")
            Dim cancelled As String() = {completed.Checked.ToString(), Ctl(form, "btnOK").Text}
            Pick(form, "cboStatus", "2 In Progress")
            Dim cleared As String() = {completed.Checked.ToString(), Ctl(form, "btnOK").Text}
            ' A click on the picker's check box, as the mouse reaches it: down, then up.
            completed.Focus()
            ' Aimed at x 8, half the height down, where the picker draws its check box.
            ' OnMouseDown and OnMouseUp are protected, so they are invoked through reflection on
            ' Control.
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, 8, completed.Height \ 2, 0)
            For Each raise As String In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(raise, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(completed, {click})
            Next
            Return cancelled.Concat(cleared).Concat({Ctl(form, "cboStatus").Text, Ctl(form, "btnOK").Text}).ToArray()
        End Function
    End Class

    <Test>
    Public Sub AnOldStyleStatusIsSavedInTheNewStyleOnOpening()
        ' An old Status of In Progress must be rewritten as CurrentStatus 2 In Progress when the
        ' form opens, and be in the file.
        Assert.AreEqual(New String() {"2 In Progress"}, Run(Of OldStatus)())
    End Sub

    Public Class OldStatus
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            ' An IncidentID is set so the mail opens as an existing incident carrying only the
            ' old-style property.
            mail.UserProperties.Add("IncidentID", Ol.OlUserPropertyType.olText).Value = "ABC-123"
            mail.UserProperties.Add("Status", Ol.OlUserPropertyType.olText).Value = "In Progress"
            mail.Save()
            OpenIncident(outlook, mail)
            Return New String() {Saved(outlook, mail, "CurrentStatus")}
        End Function
    End Class

    <Test>
    Public Sub AnOldStyleSendReplyIsKeptOnOpening()
        ' The old SendReply value of False must show as an unticked send-reply box.
        Assert.AreEqual(New String() {"False"}, Run(Of OldSendReply)())
    End Sub

    Public Class OldSendReply
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As Ol.MailItem = MailAt(outlook, 1)
            mail.UserProperties.Add("IncidentID", Ol.OlUserPropertyType.olText).Value = "ABC-123"
            mail.UserProperties.Add("SendReply", Ol.OlUserPropertyType.olYesNo).Value = False
            mail.Save()
            Return New String() {CType(Ctl(OpenIncident(outlook, mail), "chkSendReply"), CheckBox).Checked.ToString()}
        End Function
    End Class

    <Test>
    Public Sub PNoStaysWithin0And100()
        ' Up lowers and Down raises PNo, so each is pushed past a bound. The first mail, with no
        ' PNo yet, must give 0; the second, at 100, must stay 100.
        Assert.AreEqual(New String() {"0", "100"}, Run(Of PNoBounds)())
    End Sub

    Public Class PNoBounds
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim low As Ol.MailItem = MailAt(outlook, 1), high As Ol.MailItem = MailAt(outlook, 2)
            high.UserProperties.Add("PNo", Ol.OlUserPropertyType.olNumber).Value = 100
            high.Save()
            Toolbar(outlook, "Priority Up", low)
            Toolbar(outlook, "Priority Down", high)
            Return New String() {Saved(outlook, low, "PNo"), Saved(outlook, high, "PNo")}
        End Function
    End Class

    <Test>
    Public Sub AFolderPathIsValidWhenItsFoldersExist()
        ' The Inbox's own path must validate without showing any message box.
        Assert.AreEqual(New String() {"True", "0"}, Run(Of FolderPath)())
    End Sub

    Public Class FolderPath
        Inherits Steps
        Protected Overrides Function Job(ByVal outlook As OutlookHost.Host) As Object
            Dim names As String() = Nothing
            Dim valid As Boolean = GalreZa.OutlookFolder.ValidateFolderPath(names, Inbox(outlook).FolderPath)
            Return New String() {valid.ToString(), Boxes.Count.ToString()}
        End Function
    End Class

    ''' <summary>Helpers of the steps: the sample mails, the add-in's buttons and forms, and the
    ''' modal dialogs the job's path shows (answered from a timer, which ticks in their loop).</summary>
    Public MustInherit Class Steps
        Inherits InAddIn

        ''' <summary>The answers for the message boxes shown, in order (else Cancel); each one's text
        ''' goes to Boxes.</summary>
        Protected Answers As New Queue(Of DialogResult)
        ''' <summary>
        ''' Filled in the order shown: each message box's text, the caption of an unhandled dialog,
        ''' or a handler's exception.
        ''' </summary>
        Protected Boxes As New List(Of String)
        ''' <summary>Called for another modal form shown (a dialog of the add-in or Outlook's).</summary>
        Protected OnDialog As Action(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, also inside a modal dialog's message loop.
        ''' That is how dialogs opened synchronously by a click get answered.
        ''' </summary>
        Private WithEvents watcher As Timer

        ''' <summary>
        ''' NotOverridable, so every job runs with the watcher. It starts before the job and is
        ''' disposed after it, also when the job throws.
        ''' </summary>
        Protected NotOverridable Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            watcher = New Timer With {.Interval = 100, .Enabled = True}
            Try
                Return Job(outlook)
            Finally
                watcher.Dispose()
            End Try
        End Function

        Protected MustOverride Function Job(ByVal outlook As OutlookHost.Host) As Object

        Private Sub watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watcher.Tick
            ' ToArray takes a snapshot, because closing dialogs changes OpenForms during the loop.
            For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                If dialog.GetType().Name = "MessageBoxForm" Then
                    ' The box's text is read by name from a private field through reflection.
                    Boxes.Add(CStr(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)))
                    ' Setting DialogResult closes the modal form; with the queue empty the answer
                    ' is Cancel.
                    dialog.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Cancel)
                ElseIf OnDialog IsNot Nothing Then
                    Try
                        OnDialog(dialog)
                    Catch ex As Exception
                        ' A failing handler is recorded and its dialog cancelled, so its modal
                        ' loop still ends.
                        Boxes.Add(dialog.Name & ": " & ex.ToString())
                        dialog.DialogResult = DialogResult.Cancel
                    End Try
                Else
                    ' Any other modal form with no handler is recorded by caption and cancelled.
                    Boxes.Add(dialog.Text)
                    dialog.DialogResult = DialogResult.Cancel
                End If
            Next
        End Sub

        Protected Shared Function Inbox(ByVal outlook As OutlookHost.Host) As Ol.MAPIFolder
            Return outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderInbox)
        End Function

        Protected Shared Function MailAt(ByVal outlook As OutlookHost.Host, ByVal index As Integer) As Ol.MailItem
            ' Items is 1-based, so index 1 is the first mail in the Inbox's item order.
            Return CType(Inbox(outlook).Items(index), Ol.MailItem)
        End Function

        Protected Shared Sub Toolbar(ByVal outlook As OutlookHost.Host, ByVal caption As String, ByVal ParamArray items As Object())
            ' Clearing first makes the selection exactly the given items, which the toolbar's
            ' buttons act on.
            outlook.Explorer.ClearSelection()
            For Each item As Object In items
                outlook.Explorer.AddToSelection(item)
            Next
            ClickToolbar(outlook, caption)
        End Sub

        Protected Shared Function OpenIncident(ByVal outlook As OutlookHost.Host, ByVal item As Object) As Form
            Toolbar(outlook, "Incident", item)
            ' Last takes the newest IncidentForm, since earlier ones may still be open.
            Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "IncidentForm")
        End Function

        ''' <summary>Makes the item an incident with the estimate and opens it again.</summary>
        Protected Shared Function MakeIncident(ByVal outlook As OutlookHost.Host, ByVal item As Object, ByVal estimate As String) As Form
            Dim form As Form = OpenIncident(outlook, item)
            Ctl(form, "cboEstimatedTime").Text = estimate
            Click(form, "btnOK")
            ' Reopened after OK, so the returned form shows the saved incident.
            Return OpenIncident(outlook, item)
        End Function

        ''' <summary>Clicks the form's button, on its tab page.</summary>
        Protected Shared Sub Click(ByVal form As Form, ByVal name As String)
            Dim button As Button = Ctl(form, name), page As Control = button
            ' Walks up the parents to the enclosing TabPage and selects it. PerformClick does
            ' nothing for a button that cannot be selected, such as one on a hidden page.
            Do Until page Is Nothing OrElse TypeOf page Is TabPage
                page = page.Parent
            Loop
            If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
            button.PerformClick()
        End Sub

        ''' <summary>Chooses the entry of the form's combo box, as a click in its list does.</summary>
        Protected Shared Sub Pick(ByVal form As Form, ByVal name As String, ByVal entry As String)
            Dim combo As ComboBox = Ctl(form, name)
            ' Setting SelectedIndex raises the same selection events a click in the list does.
            ' FindStringExact gives -1 for an entry not listed, which clears the selection
            ' instead.
            combo.SelectedIndex = combo.FindStringExact(entry)
        End Sub

        Protected Shared Function ErrorOf(ByVal form As Form, ByVal name As String) As String
            ' The form's ErrorProvider comes from a private field read by name. GetError gives an
            ' empty string for a control without an error.
            Dim errors As ErrorProvider = form.GetType().GetField("_mErrorProvider", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
            Return errors.GetError(Ctl(form, name))
        End Function

        Protected Shared Function Prop(ByVal item As Object, ByVal name As String) As String
            Dim p As Ol.UserProperty = item.UserProperties(name)
            ' Nothing when the property is absent, so a missing property differs from an empty
            ' value.
            Return If(p Is Nothing, Nothing, Convert.ToString(p.Value))
        End Function

        ''' <summary>The user property as saved in the mailbox file.</summary>
        Protected Shared Function Saved(ByVal outlook As OutlookHost.Host, ByVal item As Object, ByVal name As String) As String
            ' Reloads the mailbox file and matches the item by EntryID. SingleOrDefault gives
            ' Nothing when the property was not saved, and throws if it appears twice.
            Return XDocument.Load(outlook.App.MailboxPath).Descendants("item").Single(Function(i) CStr(i.Attribute("id")) = item.EntryID) _
                .Elements("property").Where(Function(p) CStr(p.Attribute("name")) = name).Select(Function(p) p.Value).SingleOrDefault()
        End Function
    End Class

End Class

<TestFixture>
Public Class IncidentIDTests

    <Test>
    Public Sub AnIncidentIDIsThreeLettersOrDigitsAHyphenAndThreeMore()
        ' Repeated 50 times, because a single output could match by chance while others hold a
        ' character outside 1-9 and A-Z.
        For i As Integer = 1 To 50
            StringAssert.IsMatch("^[1-9A-Z]{3}-[1-9A-Z]{3}$", GalreZa.Incident.GetIncidentID(6))
        Next
    End Sub

End Class
