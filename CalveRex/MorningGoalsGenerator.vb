Option Explicit On
Option Strict On

Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Data
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text.RegularExpressions

Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.WindowsUI
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.WindowsUI.Threading
Imports CalveRex.TFS
Imports CalveRex.OutlookRules

Namespace CalveRex
''' <summary>
''' Builds the goals status email and keeps it as a mail item that CreatedMessage returns. Run turns
''' the selected items, the checked folders and the optional inbox into item-list and summary
''' tables, merges them into one dataset and saves its XML to a file. It then appends a progress
''' summary for each checked folder, transforms the document with MorningGoals.xsl into HTML, and
''' puts that HTML into a reply to the last sent goals mail or into a new mail. Cancel only sets a
''' flag that every item loop checks, and SetShowInboxSummary must be called before Run because Run
''' reads its value only when it passes the stylesheet parameters.
''' </summary>
Public Class MorningGoalsGenerator
    Implements IProgressWorker
    ''' <summary>
    ''' Set only by Cancel. Each loop over items or folders checks it and throws
    ''' WorkerCancelledException, so a cancel takes effect at the next item and not in the middle of
    ''' one.
    ''' </summary>
    Private IsCancelClicked As Boolean = False
    ''' <summary>
    ''' Run walks this array twice, once for item rows and once for progress summaries. It must not
    ''' be Nothing, because VB's For Each throws on a Nothing array.
    ''' </summary>
    Private mCheckedFolders() As OutlookFolder
    ''' <summary>
    ''' May be Nothing, in which case Run skips the selected-items section. Entries that are Nothing
    ''' are skipped without being counted.
    ''' </summary>
    Private mSelectedItems() As OutlookItem
    ''' <summary>
    ''' When True, the new HTML is inserted into the body of the previous goals mail. When False, it
    ''' replaces that body.
    ''' </summary>
    Private mIncludePrior As Boolean
    ''' <summary>
    ''' When set, this folder adds only a summary row (CreateList with createSummaryOnly True). Its
    ''' items are not added to the SelectedItems count.
    ''' </summary>
    Private mInboxFolder As OutlookFolder

    Private Const cMorningGoalsSubject As String = "Morning Goals"
    ''' <summary>
    ''' Run saves the new goals XML here on every run. The next run loads it back as the prior goals
    ''' document.
    ''' </summary>
    Private ReadOnly cGoalXmlFile As String = Configuration.PreviousMorningGoalsXmlFile

    ''' <summary>
    ''' Only stores the references. No Outlook access happens until Run.
    ''' </summary>
    Public Sub New(ByVal checkedFolders As OutlookFolder(), ByVal selectedItems() As OutlookItem, ByVal includePrior As Boolean, ByVal inboxFolder As OutlookFolder)
        mCheckedFolders = checkedFolders
        mIncludePrior = includePrior
        mSelectedItems = selectedItems
        mInboxFolder = inboxFolder
    End Sub

    ''' <summary>
    ''' Makes one dataset for a folder, with an item-list table and one summary row. The list table
    ''' is filled only when createSummaryOnly is False, but both counters cover every readable item.
    ''' The summary's hours column gets the running total of estimated-minus-actual differences, not
    ''' the actual hours. For example, estimated 03:00:00 against actual 01:30:00 adds 1:30, and a
    ''' second item at 02:00:00 against 00:45:00 brings the total to 2:45.
    ''' </summary>
    Private Function CreateList(ByVal folder As OutlookFolder, ByVal createSummaryOnly As Boolean) As ExtremeEmailsDataSet
        'This function gathers the information needed to generate the report
        'Create new Data Set
        Dim extremeEmailsDataSet As New ExtremeEmailsDataSet()
        With extremeEmailsDataSet
            'Get the 2 Extreme Emails Data Tables
            Dim IncidentList As ExtremeEmailsDataSet.IncidentListDataTable = .IncidentList
            ' Holds the summary table, despite the variable's name; it gets a single row after the
            ' loop.
            Dim User As ExtremeEmailsDataSet.IncidentSummaryDataTable = .IncidentSummary
            '--Variables used when calculating summary report variables--
            Dim running As Integer
            Dim runningHighPriority As Integer
            Dim totalTimeDifference As TimeSpan
            Dim actualHours As TimeSpan
            Dim estimatedHours As TimeSpan
            '--Initializing strings for time sums and differences
            Dim totalIncidentDifference As String = "0:00"
            Dim estimatedHoursString As String = "0:00"
            Dim actualHoursString As String = "0:00"
            Dim timeDifferenceString As String = "0:00"

            ' Computed once per folder and used only to build the entry URLs. The fallback branch
            ' overwrites it with "#".
            Dim strFolderURL As String = folder.GetFolderURL

            'Retrieve the items from the folder
            Dim item As Item
            Dim Selecteditem As OutlookItem
            For Each item In folder.Items
                If IsCancelClicked Then Throw New WorkerCancelledException
                Selecteditem = Nothing
                Try
                    ' Items that OutlookItem.Create rejects with an ApplicationException are left
                    ' out of every count and total, so the counts cover only readable items.
                    Selecteditem = OutlookItem.Create(item)
                Catch appEx As System.ApplicationException
                    Selecteditem = Nothing
                    'The load will just not load/count items that the user cannot card
                End Try

                If Not Selecteditem Is Nothing Then
                    'If the incident summary checkbox is checked, create the incident list. Otherwise, only create the incident summary table 
                    If Not createSummaryOnly Then
                        Console.WriteLine(Selecteditem.EstimatedHours.ToString)
                        'Required variables for URL creation when sorting by folder
                        Dim strEmlFile As String = CreateURL(Selecteditem.Subject.ToString)
                        Dim strEntryUrl As String
                        ' Which link style is used depends on the Configuration flags, and the
                        ' 2007 flag wins if both are set. If neither is set, every row links to
                        ' "#".
                        If Configuration.ShouldUseExchange2007 Then
                            strEntryUrl = OutlookFolder.GetExchange2007URL(Selecteditem.EntryID, Selecteditem.MessageClass)
                        ElseIf Configuration.ShouldUseExchange2003 Then
                            strEntryUrl = strFolderURL & "/" & strEmlFile & ".EML" & "?Cmd=open"
                        Else
                            strFolderURL = "#"
                            strEntryUrl = "#"
                        End If

                        'Add incident list rows to specified table
                        IncidentList.AddIncidentListRow(Selecteditem.Subject, Selecteditem.SentOnUtc, _
                                                         Selecteditem.DateCompleted, Selecteditem.PNo, _
                                                         Selecteditem.EstimatedHours, _
                                                         (Selecteditem.Importance = OlImportance.olImportanceHigh).ToString, Selecteditem.SenderName, _
                                                         Selecteditem.ActualHours, Selecteditem.IncidentID, Selecteditem.IsAdditional, strEntryUrl, Selecteditem.Status)
                    End If

                    'Increment high priority counter
                    If Selecteditem.Importance = OlImportance.olImportanceHigh Then
                        ' Counts high-importance items for the summary's priority column, whether
                        ' or not list rows are being written.
                        runningHighPriority += 1
                    End If

                    'Increment incident counter
                    running += 1

                    'SUMMARY TABLE CALCULATIONS
                    If Not totalTimeDifference.CompareTo(TimeSpan.MinValue) = 0 Then
                        totalTimeDifference = totalTimeDifference.Add(Selecteditem.ActualHours)
                    End If
                    If Not estimatedHours.CompareTo(TimeSpan.MinValue) = 0 Then
                        estimatedHours = estimatedHours.Add(Selecteditem.EstimatedHours)
                    End If

                    ' TimeSpan.ToString gives text such as 03:00:00. The next comparison works on
                    ' these strings, not on the TimeSpans.
                    estimatedHoursString = Selecteditem.EstimatedHours.ToString
                    actualHoursString = Selecteditem.ActualHours.ToString

                    ' The compare is done character by character, so "03:00:00" > "01:30:00" is
                    ' True. Only items whose estimate text sorts above their actual text add to
                    ' the difference total.
                    If estimatedHoursString > actualHoursString Then
                        timeDifferenceString = ReportForm.GetTimeSumOrDifference(estimatedHoursString, actualHoursString, ReportForm.SumOrDifference.Difference)
                        totalIncidentDifference = ReportForm.GetTimeSumOrDifference(totalIncidentDifference, timeDifferenceString, ReportForm.SumOrDifference.Sum)
                    End If
                End If
            Next item

            ' The running total is kept as "h:mm" text through GetTimeSumOrDifference.
            ' FormatTimeSpanString reshapes it so TimeSpan.Parse can read it, and the parsed value
            ' is what goes into the summary row.
            actualHours = System.TimeSpan.Parse(FormatTimeSpanString(totalIncidentDifference))

            'Add rows to the datatable and rename their values
            User.AddIncidentSummaryRow(folder.DisplayName, runningHighPriority.ToString, _
                                            running.ToString, actualHours.ToString)

            ' Putting the folder EntryID in the table names keeps each folder's tables separate
            ' when Run merges many datasets into one. Run also looks up the list table by this
            ' exact name to count its rows.
            IncidentList.TableName = String.Format("List_{0}", folder.EntryID)
            User.TableName = String.Format("Summary_{0}", folder.EntryID)
        End With
        Return extremeEmailsDataSet
    End Function


    ''' <summary>
    ''' Looks in Sent Items for mail whose subject is exactly the goals subject, takes the newest
    ''' one, and makes a reply-all to it with its first recipient removed. If none is found, the
    ''' reply fails, or the result's SentOnUtc is Date.MinValue, a new blank mail is used instead.
    ''' Either way, the result always carries the goals subject.
    ''' </summary>
    Private Function GetPreviousMorningGoalsItem() As MailItem
        Dim originalMorningGoals As Item
        originalMorningGoals = Nothing
        Dim OutlookItemsCol As Outlook.Items
        Dim blnOldItem As Boolean = False
        Dim outboxItem As Folder

        outboxItem = [NameSpace].Current.SentItems
        ' Restrict narrows the set on the Outlook side before the loop runs. The filter is built
        ' from the constant subject.
        OutlookItemsCol = outboxItem.MapiFolder.Items.Restrict( _
            String.Format("[Subject]='{0}'", cMorningGoalsSubject))
        ' Sorting by SentOn with descending True makes GetFirst return the most recently sent
        ' match.
        OutlookItemsCol.Sort("SentOn", True)

        If OutlookItemsCol.Count > 0 Then
            Dim item As Object
            item = OutlookItemsCol.GetFirst

            ' Each item's type and subject are checked again because Sent Items can hold items
            ' that are not MailItem. The loop ends with item set to Nothing if no match is found.
            Do While Not item Is Nothing
                If TypeOf item Is Outlook.MailItem AndAlso CType(item, Outlook.MailItem).Subject = cMorningGoalsSubject Then
                    Exit Do
                End If
                item = OutlookItemsCol.GetNext
            Loop

            If Not item Is Nothing Then
                Dim previousMorningGoals As Outlook.MailItem = CType(item, Outlook.MailItem)
                Try
                    ' ReplyAll makes a new unsent item that carries the old recipients and body.
                    ' RemoveRecipient(1) then drops the first entry of that recipient list.
                    originalMorningGoals = New Item(previousMorningGoals.ReplyAll)
                    originalMorningGoals.RemoveRecipient(1)
                Catch tiEx As System.Reflection.TargetInvocationException
                    'See work item 5074 "Generating Morning Goals fails with specific message"
                    'This is a workaround.
                    originalMorningGoals = Nothing
                    ' The user is told, and the code falls through to the new-mail branch below.
                    MessageBox.Show("Unable to access your Previous Morning Goals Email. You may have to include it manually.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Finally
                    blnOldItem = True
                End Try
            End If
        End If

        ' The fallback also covers a wrapped item whose SentOnUtc is Date.MinValue.
        If originalMorningGoals Is Nothing OrElse originalMorningGoals.SentOnUtc = Date.MinValue Then
            originalMorningGoals = New Item(ThisAddIn.CYVETOOutlookInstance.CreateMailItem)
        End If
        originalMorningGoals.Subject = cMorningGoalsSubject

        ' Wraps the underlying Outlook mail so Run can set HTMLBody on it.
        Return New MailItem(CType(originalMorningGoals.OutlookItem, Outlook.MailItem))
    End Function

    ''' <summary>
    ''' Cuts the old HTML at the first "&lt;HR tabIndex=-1 align" marker, dropping the quoted text
    ''' below it. It then inserts the new HTML just after the first &lt;BODY ...&gt; tag, which
    ''' ends at its own "&gt;" even when the whole body is on one line. If no BODY tag is found, it
    ''' returns only the new HTML and the old content is dropped.
    ''' </summary>
    Private Function InsertTextToOldEmail(ByVal pEmail As String, ByVal pOldEmail As String) As String
        'Find the start of the body
        Dim BodyRegExp As Regex = New Regex("<BODY[^>]*>", RegexOptions.IgnoreCase)

        ' The BODY position is found before the old text is cut, so the insert index comes from
        ' the uncut string.
        Dim BodyMatch As Match = BodyRegExp.Match(pOldEmail)
        If BodyMatch.Success Then
            ' The case-insensitive regex checks that the marker is present. The match index then
            ' gives where to cut.
            Dim HRRegExp As Regex = New Regex("<HR tabIndex=-1 align.*>", RegexOptions.IgnoreCase)
            Dim HRMatch As Match = HRRegExp.Match(pOldEmail)
            'Chop old email body if its ends with "-----Original Message-----"
            If HRMatch.Success Then
                Dim HRIndex As Integer = HRMatch.Index
                pOldEmail = pOldEmail.Substring(0, HRIndex)
            End If

            'Insert the email at the end of the BODY tag
            'The match already ends with the ">", so its end (BodyMatch.Length) is just
            'AFTER the BODY element
            Return pOldEmail.Insert(BodyMatch.Index + BodyMatch.Length, pEmail)
        Else
            'Just Append to the old email as we can't find the BODY element?!
            Return pEmail
        End If
    End Function

    'If Inbox is selected, the MorningGoalsGenerator needs to be told to create the incident summary
    Public Sub SetShowInboxSummary(ByVal selected As Boolean)
        ' Stored only; Run passes it to the stylesheet as IsInfoBlurbShown. It defaults to True.
        mShowInboxSummary = selected
    End Sub

    Private Sub MarkCompleted(ByVal priorGoals As XmlDocument, ByVal thisGoals As XmlDocument)
        'Taken out completely
    End Sub

    'Implementation of the IProgressWorker
    Public Sub Cancel() Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Cancel
        ' Only raises the flag. The running loop throws WorkerCancelledException at its next
        ' check, and Run shows a message and rethrows it.
        IsCancelClicked = True
    End Sub

    Public ReadOnly Property Description() As String Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Description
        Get
            ' Gives no description text to the progress host.
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Run raises this with a message and a percentage (25, 50, 75, 90, 95, 100). On an
    ''' ApplicationException, Run raises it with the exception instead.
    ''' </summary>
    Public Event ProgressChanged As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventHandler Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.ProgressChanged

    ''' <summary>
    ''' Has no effect; the fields are not cleared, so a second Run reuses the same inputs and the
    ''' same cancel flag.
    ''' </summary>
    Public Sub Reset() Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Reset

    End Sub

    ''' <summary>
    ''' Stays Nothing until Run reaches the end of its steps. CreatedMessage returns it, so callers
    ''' must check for Nothing after a failed or cancelled run.
    ''' </summary>
    Private mMailItem As MailItem = Nothing
    Private mShowInboxSummary As Boolean = True
    ''' <summary>
    ''' Order of work: selected items, then checked folders, then the inbox summary, all merged into
    ''' one dataset. Then the XML is saved, per-folder progress summaries are appended and saved
    ''' again, the stylesheet transform runs, and the mail is built. Each stage reports progress
    ''' first.
    ''' </summary>
    Public Function Run() As Boolean Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Run
        'Copied from CreateMorningGoalsEmail

        Dim blnError As Boolean = False

        ' An InvalidCastException is shown as a conflict-item message and swallowed. A cancel is
        ' shown and rethrown. An ApplicationException is traced and reported through
        ' ProgressChanged. Any other exception leaves Run.
        Try

            'Used to provide the generation time
            TimeStart = Now

            'Create a new dataset to hold all the datatables
            Dim grandDataSet As New ItemSummaryDataSet
            'Declare variables needed to calculate summary numbers
            Dim totalTimeDifference As TimeSpan
            Dim totalIncidentDifference As String = "0:00"
            Dim runningHighPriority As Integer
            Dim actualHours As TimeSpan
            Dim timeDifferenceString As String = "0:00"
            Dim actualHoursString As String = "0:00"
            Dim estimatedHoursString As String = "0:00"

            ' Counts list rows from the selected items and the checked folders, not the inbox. The
            ' stylesheet receives it as SelectedItems.
            Dim runningTotalSelectedIncidents As Integer = 0

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing selected items...", 25))
            'If several items are selected within an Inbox
            If Not mSelectedItems Is Nothing Then
                'Create a new dataset to hold all the datatables
                Dim selectedItemsDataSet As New ExtremeEmailsDataSet
                Dim SelectedItemSummaryTable As ExtremeEmailsDataSet.IncidentSummaryDataTable
                Dim ItemTotalHours As TimeSpan
                Dim item As OutlookItem
                ' Follows the same steps as CreateList, but builds links against the folder shown
                ' in the active explorer. The hours column again holds the sum of positive
                ' estimate-minus-actual differences.
                For Each item In mSelectedItems
                    If IsCancelClicked Then Throw New WorkerCancelledException
                    'for each row that has been selected, add to the running total
                    If Not item Is Nothing Then
                        If item.Importance = OlImportance.olImportanceHigh Then
                            runningHighPriority += 1
                        End If

                        If Not totalTimeDifference.CompareTo(TimeSpan.MinValue) = 0 Then
                            totalTimeDifference = totalTimeDifference.Add(item.ActualHours)
                        End If

                        estimatedHoursString = item.EstimatedHours.ToString
                        actualHoursString = item.ActualHours.ToString

                        If estimatedHoursString > actualHoursString Then
                            timeDifferenceString = ReportForm.GetTimeSumOrDifference(item.EstimatedHours, item.ActualHours, ReportForm.SumOrDifference.Difference)
                            totalIncidentDifference = ReportForm.GetTimeSumOrDifference(totalIncidentDifference, timeDifferenceString, ReportForm.SumOrDifference.Sum)
                        End If

                        'Required variables for URL creation when sorting by folder
                        Dim strEmlFile As String = CreateURL(item.Subject.ToString)
                        ' Looked up again for each item from the explorer's current folder, so
                        ' every selected item links into whatever folder is displayed at that
                        ' moment.
                        Dim strCurFolder As OutlookFolder = OutlookFolder.Create(ThisAddIn.Instance.Application.ActiveExplorer.CurrentFolder)
                        Dim strCurFolderUrl As String = strCurFolder.GetFolderURL
                        Dim strEntryUrl As String

                        If Configuration.ShouldUseExchange2007 Then
                            strEntryUrl = OutlookFolder.GetExchange2007URL(item.EntryID, item.MessageClass)
                        ElseIf Configuration.ShouldUseExchange2003 Then
                            strEntryUrl = strCurFolderUrl & "/" & strEmlFile & ".EML" & "?Cmd=open"
                        Else
                            ' With no server flag set, the entry link is "#". Unlike CreateList,
                            ' no folder URL is reset here.
                            strEntryUrl = "#"
                        End If

                        If Not ItemTotalHours.CompareTo(TimeSpan.MinValue) = 0 Then
                            ItemTotalHours = ItemTotalHours.Add(item.EstimatedHours)
                        End If

                        'Add rows to the datatable
                        selectedItemsDataSet.IncidentList.AddIncidentListRow(item.Subject, item.SentOnUtc, _
                                                     item.DateCompleted, item.PNo, _
                                                     item.EstimatedHours, (item.Importance = OlImportance.olImportanceHigh).ToString, _
                                                     item.SenderName, item.ActualHours, item.IncidentID, item.IsAdditional, strEntryUrl, item.Status)
                    End If
                Next item

                'Rename datatables
                selectedItemsDataSet.IncidentList.TableName = "List_Selected"
                ' The fixed "Selected" suffix cannot clash with the EntryID-based names that
                ' CreateList gives, so the merge keeps the tables apart.
                selectedItemsDataSet.IncidentSummary.TableName = "Summary_Selected"

                'Add rows to the datatable and rename their values
                SelectedItemSummaryTable = selectedItemsDataSet.IncidentSummary
                actualHours = System.TimeSpan.Parse(FormatTimeSpanString(totalIncidentDifference))


                ' The item count comes from the rows actually added, so Nothing entries in
                ' mSelectedItems are not counted.
                SelectedItemSummaryTable.AddIncidentSummaryRow(ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.ToString, runningHighPriority.ToString, _
                                    selectedItemsDataSet.IncidentList.Count.ToString, actualHours.ToString)

                'Use the data set's merge method to add the recently-created datatables to the master data set
                grandDataSet.Merge(selectedItemsDataSet)

                runningTotalSelectedIncidents += selectedItemsDataSet.IncidentList.Rows.Count
            End If

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing selected folders...", 50))
            Dim extremeEmailsInstance As eXtremeEmails = eXtremeEmails.GetInstance
            'Create datatables and store dataset results for the remaining folders
            Dim mCheckedFolder As OutlookFolder
            ' Folders that CanAccessFolder rejects are skipped without a message. An
            ' ApplicationException from one folder sets blnError, shows a message, and moves on to
            ' the next folder. A cancel is rethrown so the outer handler sees it.
            For Each mCheckedFolder In mCheckedFolders
                Dim mCheckedFolderDataSet As ExtremeEmailsDataSet
                If IsCancelClicked Then Throw New WorkerCancelledException
                If extremeEmailsInstance.CanAccessFolder(mCheckedFolder) Then
                    Try
                        mCheckedFolderDataSet = CreateList(mCheckedFolder, False)
                        ' Reads the list table by the name CreateList gave it, "List_" plus the
                        ' EntryID.
                        runningTotalSelectedIncidents += mCheckedFolderDataSet.Tables("List_" & mCheckedFolder.EntryID.ToString).Rows.Count

                        'merges dataset with existing Temp Data Set
                        grandDataSet.Merge(mCheckedFolderDataSet)
                    Catch workerEx As WorkerCancelledException
                        Throw workerEx
                    Catch appEx As ApplicationException
                        blnError = True
                        MessageBox.Show(appEx.Message & Environment.NewLine & Environment.NewLine & "The Morning Goals generated may skip data from some selected items or folders.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            Next mCheckedFolder

            'If Inbox is selected, the MorningGoalsGenerator needs to be told to create the incident summary
            If Not mInboxFolder Is Nothing Then
                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing Inbox Summary...", 50))
                ' Only the summary row is built for the inbox. No list rows or links are made.
                Dim mInboxFolderDataSet As ExtremeEmailsDataSet = CreateList(mInboxFolder, True)
                grandDataSet.Merge(mInboxFolderDataSet)
            End If

            'Variables that will need to be passed to the .xsl file
            Dim priorGoal, latestGoal As New XmlDocument()

            ' The previous run's file is loaded with XmlResolver set to Nothing, so no external
            ' DTD or entity is fetched. If the file is missing, priorGoal stays an empty document.
            If File.Exists(cGoalXmlFile) Then
                priorGoal.XmlResolver = Nothing
                priorGoal.Load(cGoalXmlFile)
            End If

            ' Overwrites the previous file at once. The save at the end writes it again with the
            ' folder summaries added.
            latestGoal.LoadXml(grandDataSet.GetFormattedXml)
            latestGoal.Save(cGoalXmlFile)

            Dim mCheckedSelectedFolder As OutlookFolder
            ' A second pass over the same folders, with the same access check and error handling.
            ' Each result becomes a ReleaseFolderSummary child under latestGoal's root.
            For Each mCheckedSelectedFolder In mCheckedFolders
                If IsCancelClicked Then Throw New WorkerCancelledException
                If extremeEmailsInstance.CanAccessFolder(mCheckedSelectedFolder) Then
                    Try
                        Dim strFolder As XmlDocument = GetFolderSummaryXmlReport(mCheckedSelectedFolder)
                        ' ImportNode copies the node into latestGoal's document. AppendChild
                        ' throws if given a node owned by another XmlDocument.
                        latestGoal.DocumentElement.AppendChild(latestGoal.ImportNode(strFolder.DocumentElement, True))

                    Catch workerEx As WorkerCancelledException
                        Throw workerEx
                    Catch appEx As ApplicationException
                        blnError = True
                        MessageBox.Show(appEx.Message & Environment.NewLine & Environment.NewLine & "The Morning Goals generated may skip data from some selected items or folders.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            Next mCheckedSelectedFolder

            latestGoal.Save(cGoalXmlFile)

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Marking completed items...", 75))
            ' Gets both the prior document and the new one, after the new one is saved.
            MarkCompleted(priorGoal, latestGoal)

            'transform
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Transforming morning goals document...", 90))

            'Create a new XslTransform object
            Dim morningGoalsXslTransform As New Xsl.XslTransform()
            ' The stylesheet is loaded from the add-in's base directory. If it is missing, Load
            ' throws and Run leaves through its handlers.
            morningGoalsXslTransform.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MorningGoals.xsl"))

            'Allocate a new MemoryStream object
            Dim memoryStream As New MemoryStream
            'create file
            Dim xmlTextWriter As New System.Xml.XmlTextWriter(memoryStream, System.Text.Encoding.UTF8)

            Dim xsltArgList As New System.Xml.Xsl.XsltArgumentList

            ' This is the current extremeEmailsVersion.
            xsltArgList.AddParam("ApplicationVersion", "", strVersion)
            ' Passed as a Boolean, while the other flag parameters are passed as text.
            xsltArgList.AddParam("IsInfoBlurbShown", "", mShowInboxSummary)
            xsltArgList.AddParam("ReportEncounteredError", "", blnError.ToString)
            TimeEnd = Now()
            ' Generation time in whole seconds, counted from TimeStart at the start of the Try
            ' block.
            xsltArgList.AddParam("ReportGenerationTime", "", DateDiff(DateInterval.Second, TimeStart, TimeEnd).ToString)
            xsltArgList.AddParam("SelectedItems", "", runningTotalSelectedIncidents)

            Dim extensionObjectClass As ReportZeroDataVisualizer = New ReportZeroDataVisualizer
            ' The stylesheet can call this object's methods through the namespace
            ' urn:XsltDataConverter.
            xsltArgList.AddExtensionObject("urn:XsltDataConverter", extensionObjectClass)

            ' The HTML goes into the MemoryStream as UTF-8 through xmlTextWriter. Flush pushes any
            ' buffered output into the stream before it is read.
            morningGoalsXslTransform.Transform(latestGoal, xsltArgList, xmlTextWriter)

            ' output to reader
            xmlTextWriter.Flush()

            'Go to the top of the stream
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Creating morning goals email item...", 95))

            ' Rewinds the stream after writing; without this, ReadToEnd starts at the end and
            ' returns an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            Dim streamReader As New StreamReader(memoryStream)

            ' Fetched even when mIncludePrior is False. In that case the reply's recipients and
            ' subject are kept and only its body is replaced.
            Dim oldMorningGoalsEmail As MailItem = GetPreviousMorningGoalsItem()
            If mIncludePrior Then
                oldMorningGoalsEmail.HTMLBody = InsertTextToOldEmail(streamReader.ReadToEnd, oldMorningGoalsEmail.HTMLBody)
            Else
                oldMorningGoalsEmail.HTMLBody = streamReader.ReadToEnd
            End If
            ' Assigned only after every earlier step succeeds. This is the mail that
            ' CreatedMessage then returns.
            mMailItem = oldMorningGoalsEmail

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Done!", 100))

            'Provide User Feedback
            SoundHelper.ProvideFeedbackWithSound()
        Catch invalidCastEx As InvalidCastException
            ' Not rethrown, so Run ends normally and mMailItem keeps its earlier value.
            MessageBox.Show("A selected Project Folder contains Conflict Item(s)." & Environment.NewLine & Environment.NewLine & "Please resolve the Conflict Item(s) before continuing.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch WorkerCanceledEx As WorkerCancelledException
            MessageBox.Show("Morning Goals will not be generated. Cancelled by User.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Rethrown after the message so the caller's progress handling also sees the cancel.
            Throw WorkerCanceledEx
        Catch Ex As ApplicationException
            Trace.WriteLine(Ex.ToString)
            ' The progress host receives the exception itself. No mail item is set.
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(Ex))
        End Try

    End Function

    Public ReadOnly Property CreatedMessage() As MailItem
        Get
            Return mMailItem
        End Get
    End Property

    ''' <summary>
    ''' Derives from ApplicationException, so Run's ApplicationException handlers would catch it.
    ''' </summary>
    Public Class MorningGoalsException
        Inherits System.ApplicationException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>
    ''' A pair of item count and summed estimated hours, both starting at zero.
    ''' </summary>
    Private Class ItemsHours
        Public ItemsAmount As Int32 = 0
        Public HoursAmount As TimeSpan = TimeSpan.Zero
    End Class

    ''' <summary>
    ''' Five totals for one folder. InitialSize covers every readable item, and RemainingTotals
    ''' covers items not completed or cancelled. RemainingImportants is the high-importance part of
    ''' the remaining items. BasicProgress and AddsProgress split the remaining "2 In Progress"
    ''' items by IsAdditional.
    ''' </summary>
    Private Class MggFolderSummary
        Public InitialSize As New ItemsHours
        Public BasicProgress As New ItemsHours
        Public AddsProgress As New ItemsHours
        Public RemainingTotals As New ItemsHours
        Public RemainingImportants As New ItemsHours
    End Class

    ''' <summary>
    ''' Builds the XML skeleton ReleaseFolderSummary with InitialSize, InProgressSize/(Basic,
    ''' Additional) and RemainingSize/(Important, Total), each holding Items and Hours. It then
    ''' fills in the text values. Children are later found by position, so the AppendChild order
    ''' sets the indexes: Basic and Important are 0, Additional and Total are 1.
    ''' </summary>
    Private Function GetFolderSummaryXmlReport(ByVal folder As OutlookFolder) As XmlDocument
        Dim summaryDoc As New XmlDocument()
        Dim folderElem As XmlElement = summaryDoc.CreateElement("ReleaseFolderSummary")
        Dim folderAttr As XmlAttribute = summaryDoc.CreateAttribute("ReleaseFolderName")
        summaryDoc.AppendChild(folderElem)
        folderAttr.Value = folder.DisplayName
        summaryDoc.DocumentElement.SetAttributeNode(folderAttr)

        Dim initElem As XmlElement = summaryDoc.CreateElement("InitialSize")
        initElem.AppendChild(summaryDoc.CreateElement("Items"))
        initElem.AppendChild(summaryDoc.CreateElement("Hours"))

        Dim inProgElem As XmlElement = summaryDoc.CreateElement("InProgressSize")
        inProgElem.AppendChild(summaryDoc.CreateElement("Basic"))
        inProgElem.AppendChild(summaryDoc.CreateElement("Additional"))
        inProgElem.ChildNodes.Item(0).AppendChild(summaryDoc.CreateElement("Items"))
        inProgElem.ChildNodes.Item(0).AppendChild(summaryDoc.CreateElement("Hours"))
        inProgElem.ChildNodes.Item(1).AppendChild(summaryDoc.CreateElement("Items"))
        inProgElem.ChildNodes.Item(1).AppendChild(summaryDoc.CreateElement("Hours"))

        Dim remainingElem As XmlElement = summaryDoc.CreateElement("RemainingSize")
        remainingElem.AppendChild(summaryDoc.CreateElement("Important"))
        remainingElem.AppendChild(summaryDoc.CreateElement("Total"))
        remainingElem.ChildNodes.Item(0).AppendChild(summaryDoc.CreateElement("Items"))
        remainingElem.ChildNodes.Item(0).AppendChild(summaryDoc.CreateElement("Hours"))
        remainingElem.ChildNodes.Item(1).AppendChild(summaryDoc.CreateElement("Items"))
        remainingElem.ChildNodes.Item(1).AppendChild(summaryDoc.CreateElement("Hours"))

        summaryDoc.DocumentElement.AppendChild(initElem)
        summaryDoc.DocumentElement.AppendChild(inProgElem)
        summaryDoc.DocumentElement.AppendChild(remainingElem)

        ' The folder's totals are added to those of its "zsCompleted" subfolder, if there is one.
        ' Any exception from the lookup leaves mCompletedFolder as Nothing, so a missing subfolder
        ' adds nothing. Only that one level is included.
        Dim mggFolder As MggFolderSummary = PopulateIncidentTimeSummaryForMG(folder)
        Dim mggFolderCompletedItems As MggFolderSummary
        Dim mCompletedFolder As OutlookFolder = Nothing
        Try
            mCompletedFolder = OutlookFolder.Create(folder.GetSubFolder("zsCompleted"))
        Catch Ex As Exception

        End Try
        If Not mCompletedFolder Is Nothing Then
            mggFolderCompletedItems = PopulateIncidentTimeSummaryForMG(mCompletedFolder)

            mggFolder.InitialSize.ItemsAmount += mggFolderCompletedItems.InitialSize.ItemsAmount
            mggFolder.InitialSize.HoursAmount += mggFolderCompletedItems.InitialSize.HoursAmount

            mggFolder.BasicProgress.ItemsAmount += mggFolderCompletedItems.BasicProgress.ItemsAmount
            mggFolder.BasicProgress.HoursAmount += mggFolderCompletedItems.BasicProgress.HoursAmount

            mggFolder.AddsProgress.ItemsAmount += mggFolderCompletedItems.AddsProgress.ItemsAmount
            mggFolder.AddsProgress.HoursAmount += mggFolderCompletedItems.AddsProgress.HoursAmount

            mggFolder.RemainingTotals.ItemsAmount += mggFolderCompletedItems.RemainingTotals.ItemsAmount
            mggFolder.RemainingTotals.HoursAmount += mggFolderCompletedItems.RemainingTotals.HoursAmount

            mggFolder.RemainingImportants.ItemsAmount += mggFolderCompletedItems.RemainingImportants.ItemsAmount
            mggFolder.RemainingImportants.HoursAmount += mggFolderCompletedItems.RemainingImportants.HoursAmount
        End If

        ' Hours are written as "HH:mm" through GetHoursMinutesFromTimeSpan. Counts are written as
        ' plain integers.
        initElem.ChildNodes.Item(0).AppendChild(summaryDoc.CreateTextNode(mggFolder.InitialSize.ItemsAmount.ToString))
        initElem.ChildNodes.Item(1).AppendChild(summaryDoc.CreateTextNode(GetHoursMinutesFromTimeSpan(mggFolder.InitialSize.HoursAmount)))

        inProgElem.ChildNodes.Item(0).ChildNodes.Item(0).AppendChild(summaryDoc.CreateTextNode(mggFolder.BasicProgress.ItemsAmount.ToString))
        inProgElem.ChildNodes.Item(0).ChildNodes.Item(1).AppendChild(summaryDoc.CreateTextNode(GetHoursMinutesFromTimeSpan(mggFolder.BasicProgress.HoursAmount)))

        inProgElem.ChildNodes.Item(1).ChildNodes.Item(0).AppendChild(summaryDoc.CreateTextNode(mggFolder.AddsProgress.ItemsAmount.ToString))
        inProgElem.ChildNodes.Item(1).ChildNodes.Item(1).AppendChild(summaryDoc.CreateTextNode(GetHoursMinutesFromTimeSpan(mggFolder.AddsProgress.HoursAmount)))

        ' Total sits at index 1 under RemainingSize and Important at index 0, matching the order
        ' used when the skeleton was built.
        remainingElem.ChildNodes.Item(1).ChildNodes.Item(0).AppendChild(summaryDoc.CreateTextNode(mggFolder.RemainingTotals.ItemsAmount.ToString))
        remainingElem.ChildNodes.Item(1).ChildNodes.Item(1).AppendChild(summaryDoc.CreateTextNode(GetHoursMinutesFromTimeSpan(mggFolder.RemainingTotals.HoursAmount)))

        remainingElem.ChildNodes.Item(0).ChildNodes.Item(0).AppendChild(summaryDoc.CreateTextNode(mggFolder.RemainingImportants.ItemsAmount.ToString))
        remainingElem.ChildNodes.Item(0).ChildNodes.Item(1).AppendChild(summaryDoc.CreateTextNode(GetHoursMinutesFromTimeSpan(mggFolder.RemainingImportants.HoursAmount)))

        Return summaryDoc
    End Function

    ''' <summary>
    ''' Sorts each readable item into the buckets using only EstimatedHours. For example, take A at
    ''' 2h Completed, B at 3h "2 In Progress" with high importance and not additional, and C at 1h
    ''' additional in another open status. The result is initial 3 items/6h, remaining 2 items/4h,
    ''' important 1 item/3h, basic progress 1 item/3h, and additional progress 0.
    ''' </summary>
    Private Function PopulateIncidentTimeSummaryForMG(ByVal folder As OutlookFolder) As MggFolderSummary
        Dim result As New MggFolderSummary

        Dim item As Item
        For Each item In folder.Items

            If IsCancelClicked Then Throw New WorkerCancelledException
            Dim selectedItem As OutlookItem = Nothing
            Try
                selectedItem = OutlookItem.Create(item)
            Catch appEx As System.ApplicationException
                selectedItem = Nothing
                'The load will just not load/count items that the user cannot card
            End Try

            If Not selectedItem Is Nothing Then

                result.InitialSize.ItemsAmount += 1
                result.InitialSize.HoursAmount += selectedItem.EstimatedHours

                ' VB's Trim returns an empty string for Nothing, so an item with no status counts
                ' as remaining. The match is a case-sensitive substring test.
                If Not Trim(selectedItem.Status).Contains("Completed") AndAlso Not Trim(selectedItem.Status).Contains("Cancelled") Then
                    'Remaining Total
                    result.RemainingTotals.ItemsAmount += 1
                    result.RemainingTotals.HoursAmount = result.RemainingTotals.HoursAmount.Add(selectedItem.EstimatedHours)
                    If selectedItem.Importance = OlImportance.olImportanceHigh Then
                        'Remaining High Priority
                        result.RemainingImportants.ItemsAmount += 1
                        result.RemainingImportants.HoursAmount = result.RemainingImportants.HoursAmount.Add(selectedItem.EstimatedHours)
                    End If

                    ' In-progress needs the exact trimmed text "2 In Progress". Any other open
                    ' status counts only toward the remaining totals.
                    If Trim(selectedItem.Status) = "2 In Progress" Then
                        If selectedItem.IsAdditional Then
                            result.AddsProgress.ItemsAmount += 1
                            result.AddsProgress.HoursAmount = result.AddsProgress.HoursAmount.Add(selectedItem.EstimatedHours)
                        Else
                            result.BasicProgress.ItemsAmount += 1
                            result.BasicProgress.HoursAmount = result.BasicProgress.HoursAmount.Add(selectedItem.EstimatedHours)
                        End If
                    End If
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Total hours keep growing past 24 and seconds are dropped. For example, 1 day 3 h 5 min gives
    ''' "27:05", and 123 hours gives "123:00".
    ''' </summary>
    Private Function GetHoursMinutesFromTimeSpan(ByVal ts As TimeSpan) As String
        Dim H As Int32 = (ts.Days * 24) + ts.Hours
        Return H.ToString("00") & ":" & ts.Minutes.ToString("00")
    End Function
End Class
End Namespace
