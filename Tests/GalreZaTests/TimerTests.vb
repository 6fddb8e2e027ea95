' The timer, the timer log's sync to the public folder and the developer notes, each from the
' add-in's bars on mails made in the scratch mailbox as the sample mailbox holds them.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test runs a nested InAddIn class through Start(Of T) and checks what its Steps returns. The
''' shared helpers in the Helpers region make incidents, click bars, wait while pumping messages,
''' and read timer log posts.
''' </summary>
<TestFixture>
Public Class TimerTests
    Inherits AddInFixture

    <Test>
    Public Sub StartTimerOpensTheTimerAndStopLogsTheTimeUnderTheIncident()
        Dim seen As String() = CType(Start(Of TimeOneIncident)(), String())
        ' Control 2 of the toolbar (CommandBar controls are 1-based) reads "View Timer" while the
        ' timer form is open, and "Start Timer" again once the form is stopped and closed.
        Assert.AreEqual("View Timer", seen(0))
        Assert.AreEqual("Start Timer", seen(1))
        StringAssert.Contains("<IncidentID>INC-001</IncidentID>", seen(2))
        ' A wait of 1.2 s logs a few seconds, so only the "00:00:0" prefix is checked, which
        ' tolerates 1–9 seconds.
        StringAssert.Contains("<TimeTaken>00:00:0", seen(2))
    End Sub

    Public Class TimeOneIncident
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            MakeIncident(outlook, "INC-001")
            ClickToolbar(outlook, "Start Timer")
            Dim timer As Form = OpenForm("TimerForm")
            Dim caption As String = Bar(outlook).Controls(2).Caption
            ' Wait keeps pumping messages, so the timer form keeps running during the pause.
            Wait(1.2)
            Button(timer, "btnStop").PerformClick()
            timer.Close()
            ' The log is read from the post named after the current user in Saved
            ' Items\CYVETOTimerLog.
            Return New String() {caption, Bar(outlook).Controls(2).Caption, LogBody(outlook, Environment.UserName & "_TimerLog")}
        End Function
    End Class

    <Test>
    Public Sub StoppingOneIncidentsTimerKeepsTheOtherIncidentsEntries()
        Dim log As String = CStr(Start(Of TimeTwoIncidents)())
        StringAssert.Contains("<IncidentID>INC-001</IncidentID>", log)
        StringAssert.Contains("<IncidentID>INC-002</IncidentID>", log)
    End Sub

    Public Class TimeTwoIncidents
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            ' Each incident is timed and stopped in turn. The final log must still hold the first
            ' incident's entry after the second one's stop.
            For Each id As String In New String() {"INC-001", "INC-002"}
                MakeIncident(outlook, id)
                ClickToolbar(outlook, "Start Timer")
                Wait(1.2)
                Button(OpenForm("TimerForm"), "btnStop").PerformClick()
                ' OpenForm is called again because the form is looked up by type name and may not
                ' be the same reference.
                OpenForm("TimerForm").Close()
            Next
            Return LogBody(outlook, Environment.UserName & "_TimerLog")
        End Function
    End Class

    <Test>
    Public Sub TotalsOfADayOrMoreCountTheHoursOn()
        ' Three entries of 9 hours each total 27 hours. This must show as "27:00:00", counting
        ' hours past a day, rather than rolling over into days. The third value is the number of
        ' entries.
        Assert.AreEqual(New String() {"27:00:00", "27:00:00", "3"}, Start(Of LoggedThreeWorkingDays)())
    End Sub

    ''' <summary>Three logged entries of 9 hours on one incident: the timer's clock, and the Time
    ''' Sheet's total and entries as the incident form reads them.</summary>
    Public Class LoggedThreeWorkingDays
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            MakeIncident(outlook, "INC-001")
            Dim saved As MAPIFolder = outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Parent.Folders("Saved Items")
            ' Seeds the local log folder with three 9-hour entries on INC-001 before the timer
            ' opens, so the timer's daily field reads their total.
            PostTimerLog(saved.Folders.Add("CYVETOTimerLog"), 3)
            ClickToolbar(outlook, "Start Timer")
            Dim clock As String = OpenForm("TimerForm").Controls.Find("txtTimeByDay", True)(0).Text
            OpenForm("TimerForm").Close()
            ' The TimerLog for INC-001 is read directly, as the incident form reads it, to get the
            ' time sheet total and its entry rows.
            Dim sheet As New GalreZa.TimerLog("INC-001")
            Dim entries As Integer = sheet.GetLocalDeveloperTimesheetDataTable().Rows.Count
            Return New String() {clock, sheet.TimeSheetTotalTime, entries.ToString()}
        End Function
    End Class

    <Test>
    Public Sub SyncTimerLogPostsTheLocalLogsToThePublicFolderAndCloses()
        Dim seen As String() = CType(Start(Of SyncAfterTiming)(), String())
        StringAssert.Contains("<IncidentID>INC-001</IncidentID>", seen(0))
        StringAssert.Contains("<IncidentID>INC-001</IncidentID>", seen(1))
        StringAssert.Contains("<DeveloperName>" & Environment.UserName & "</DeveloperName>", seen(1))
        ' The sync form must close by itself, and OpenForm then finds no undisposed form of that
        ' type.
        Assert.AreEqual("closed", seen(2))
    End Sub

    Public Class SyncAfterTiming
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            MakeIncident(outlook, "INC-001")
            ClickToolbar(outlook, "Start Timer")
            Wait(1.2)
            Button(OpenForm("TimerForm"), "btnStop").PerformClick()
            OpenForm("TimerForm").Close()
            ClickToolbar(outlook, "Sync Timer Log")
            ' A short pumped wait lets the sync finish before the public folder is read.
            Wait(0.5)
            Dim pub As MAPIFolder = outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olPublicFoldersAllPublicFolders).Folders("GalreZaDatabase").Folders("CYVETOTimerLog")
            ' The public folder must hold both the user-named post and a "TimerLog" post, each
            ' containing the incident. The combined log also carries the developer's name.
            Return New String() {Bodies(pub, Environment.UserName & "_TimerLog"), Bodies(pub, "TimerLog"), If(OpenForm("SyncTimerLogForm") Is Nothing, "closed", "open")}
        End Function
    End Class

    <Test>
    Public Sub SyncWithAnEmptyLocalLogSaysSoAndKeepsThePublicCopy()
        Dim seen As String() = CType(Start(Of SyncWithNothingTimed)(), String())
        ' With nothing timed locally, the last message shown must end with this text.
        StringAssert.EndsWith("No data found to write a Timer Log.", seen(0))
        StringAssert.Contains("<IncidentID>INC-001</IncidentID>", seen(1))
    End Sub

    ''' <summary>A developer log synced before, in the public folder; Sync Timer Log with nothing timed
    ''' here: the message shown and the public copy afterwards.</summary>
    Public Class SyncWithNothingTimed
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            ' The public folder path is created here so that a developer log already exists there
            ' before the sync.
            Dim pub As MAPIFolder = outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olPublicFoldersAllPublicFolders).Folders.Add("GalreZaDatabase").Folders.Add("CYVETOTimerLog")
            PostTimerLog(pub, 1)
            ' The texts of the modal messages raised during the sync are collected by
            ' ModalAnswers. Returning inside Using reads them before it is disposed.
            Using answers As New OptionsTests.ModalAnswers()
                ClickToolbar(outlook, "Sync Timer Log")
                Wait(0.5)
                ' The public copy is read back to show that the empty sync left it in place.
                Return New String() {String.Join("|", answers.Texts), Bodies(pub, Environment.UserName & "_TimerLog")}
            End Using
        End Function
    End Class

    <Test>
    Public Sub AddNotesPutsTheNotesTableInTheBodyAndSavesFromTheToolbarAndTheOpenMail()
        Dim seen As Object() = CType(Start(Of AddNotesTwice)(), Object())
        ' The notes table comes before the original body, and the note's name attribute is
        ' HTML-escaped as text.
        StringAssert.StartsWith("<html><body><table width=""100%""><tr><td colspan=2><FONT color=#ff0000 SIZE=2 FACE=""Arial"">&lt;DevNotes Name=""Dana""", CStr(seen(0)))
        StringAssert.Contains("Reset mail sent twice</FONT>", CStr(seen(0)))
        StringAssert.EndsWith("The login page fails.</body></html>", CStr(seen(0)))
        ' The second dialog comes up pre-filled with the name typed the first time, and that name
        ' is read from the field.
        Assert.AreEqual("Dana", seen(1))
        StringAssert.Contains("Fixed in build 12</FONT>", CStr(seen(2)))
        ' Adding notes from the opened mail's own bar must leave the mail saved.
        Assert.AreEqual(True, seen(3))
    End Sub

    ''' <summary>Notes from the toolbar on the selected mail, then from the bar of the opened mail
    ''' (its dialog shows the name given the first time): the body after each, and whether the
    ''' second was saved.</summary>
    Public Class AddNotesTwice
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As MailItem = MakeIncident(outlook, Nothing)
            Dim name As String = Nothing
            ' The handler is armed before the click because the dialog is modal and the click does
            ' not return until it closes.
            WhenShown("DevNotesForm", Sub(f) Note(f, "Dana", "Reset mail sent twice"))
            ClickToolbar(outlook, "Add Notes")
            Dim first As String = mail.HTMLBody
            mail.Display()
            WhenShown("DevNotesForm", Sub(f)
                                          name = f.Controls.Find("txtDeveloperName", True)(0).Text
                                          Note(f, name, "Fixed in build 12")
                                      End Sub)
            ' The second note goes through the inspector's bar of the displayed mail rather than
            ' through the explorer toolbar.
            mail.GetInspector.CommandBars("CYVETO eXtreme Emails!").Controls("Add Notes").Execute()
            Return New Object() {first, name, mail.HTMLBody, mail.Saved}
        End Function

        Private Shared Sub Note(ByVal notes As Form, ByVal name As String, ByVal text As String)
            notes.Controls.Find("txtDeveloperName", True)(0).Text = name
            notes.Controls.Find("txtDeveloperNotes", True)(0).Text = text
            Button(notes, "btnOK").PerformClick()
        End Sub
    End Class

    <Test>
    Public Sub NotesWithMarkupCharactersShowAsTyped()
        ' Markup characters typed in the notes are escaped, so "<" and "&" show as typed.
        StringAssert.Contains(">x &lt; y &amp; z</FONT>", CStr(Start(Of AddNotesWithMarkup)()))
    End Sub

    Public Class AddNotesWithMarkup
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim mail As MailItem = MakeIncident(outlook, Nothing)
            WhenShown("DevNotesForm", Sub(f)
                                          f.Controls.Find("txtDeveloperNotes", True)(0).Text = "x < y & z"
                                          Button(f, "btnOK").PerformClick()
                                      End Sub)
            ClickToolbar(outlook, "Add Notes")
            Return mail.HTMLBody
        End Function
    End Class

#Region "Helpers"
    Friend Shared Function Bar(ByVal outlook As OutlookHost.Host) As Microsoft.Office.Core.CommandBar
        Return outlook.Explorer.CommandBars("CYVETO eXtreme Emails!")
    End Function

    ''' <summary>A new mail in the Inbox, an incident with this ID unless it is Nothing, selected alone.</summary>
    Friend Shared Function MakeIncident(ByVal outlook As OutlookHost.Host, ByVal id As String) As MailItem
        ' The mail is created in the Inbox, saved, and then selected alone, so that toolbar
        ' commands act on it only.
        Dim mail As MailItem = CType(outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Items.Add(OlItemType.olMailItem), MailItem)
        ' A Nothing ID adds nothing after "Login page fails ", because VB's & treats Nothing as
        ' empty.
        mail.Subject = "Login page fails " & id
        mail.Body = "The login page fails."
        ' Without an ID the mail carries no IncidentID property; the notes tests use such a plain
        ' mail.
        If id IsNot Nothing Then mail.UserProperties.Add("IncidentID", OlUserPropertyType.olText).Value = id
        mail.Save()
        outlook.Explorer.ClearSelection()
        outlook.Explorer.AddToSelection(mail)
        Return mail
    End Function

    ''' <summary>A developer's timer log post in the folder, as a stop or a sync leaves it: that many
    ''' entries of 9 hours on INC-001.</summary>
    Friend Shared Sub PostTimerLog(ByVal folder As MAPIFolder, ByVal entries As Integer)
        ' The post's subject is the current user's name with "_TimerLog", the same as the posts
        ' LogBody and Bodies look for.
        Dim post As PostItem = CType(folder.Items.Add(OlItemType.olPostItem), PostItem)
        post.Subject = Environment.UserName & "_TimerLog"
        ' Repeats one 9-hour INC-001 entry as many times as requested inside a single
        ' DocumentElement, for example 3 → 27 hours in total.
        post.Body = "<?xml version=""1.0"" standalone=""yes""?><DocumentElement>" & String.Concat(Enumerable.Repeat( _
            "<DeveloperTimerLog><IncidentID>INC-001</IncidentID><LogDate>2024-03-04T17:00:00</LogDate><DeveloperName>dev</DeveloperName><ProjectName /><TimeTaken>09:00:00</TimeTaken></DeveloperTimerLog>", entries)) & "</DocumentElement>"
        post.Save()
    End Sub

    Friend Shared Function OpenForm(ByVal name As String) As Form
        ' Matches on the form's type name rather than its Name property, skips disposed forms, and
        ' returns Nothing when none is found.
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = name AndAlso Not f.IsDisposed)
    End Function

    Friend Shared Function Button(ByVal form As Form, ByVal name As String) As Button
        Return CType(Ctl(form, name), Button)
    End Function

    ''' <summary>Acts on the form of that name once it shows (a modal dialog: the job shows it so).</summary>
    Friend Shared Sub WhenShown(ByVal name As String, ByVal act As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, so it fires while a modal dialog's message
        ' loop is running.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = OpenForm(name)
                               ' The timer is stopped before the action runs, so the action runs
                               ' only once, even if it shows further forms.
                               If f IsNot Nothing AndAlso f.Visible Then t.Stop() : act(f)
                           End Sub
        t.Start()
    End Sub

    Friend Shared Sub Wait(ByVal seconds As Double)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < until
            ' DoEvents keeps timers and forms running during the wait, and the 50 ms sleep paces
            ' the loop.
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>The bodies of the posts with this subject in Saved Items\CYVETOTimerLog.</summary>
    Friend Shared Function LogBody(ByVal outlook As OutlookHost.Host, ByVal subject As String) As String
        Dim saved As MAPIFolder = outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Parent.Folders("Saved Items")
        Return Bodies(saved.Folders("CYVETOTimerLog"), subject)
    End Function

    Friend Shared Function Bodies(ByVal folder As MAPIFolder, ByVal subject As String) As String
        ' Items are read late-bound as Object. Matching bodies are joined with "|", and a folder
        ' with no match gives an empty string.
        Return String.Join("|", folder.Items.Cast(Of Object)().Where(Function(i) i.Subject = subject).Select(Function(i) CStr(i.Body)))
    End Function
#End Region

End Class
