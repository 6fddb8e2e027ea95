Option Strict On
Option Explicit On 

Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Threading
Imports GalreZa.Data
Imports GalreZa.ReportForm

Namespace GalreZa
' The Generator Class should contain any routine function of what we are trying to do which will run in the background
' and the thread management should be in the calling class (or) in this case IProgresswWorker should be created to offload
' the background threading to.

Public Class MorningGoalsGenerator
	Implements IProgressWorker

	''' <summary>
	''' Derives from ApplicationException, so when it is thrown inside Run's Try block it is caught
	''' by the ApplicationException handlers there, which trace it and report it through
	''' ProgressChanged.
	''' </summary>
	Public Class MorningGoalsException
		Inherits ApplicationException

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

#Region " Variables "

	''' <summary>
	''' Cancel sets this flag, and every item or folder loop checks it before its next step and
	''' throws WorkerCancelledException, so cancelling takes effect only at the next item, not
	''' partway through one.
	''' </summary>
	Private IsCancelClicked As Boolean = False

	Private mCheckedFolders As OutlookFolder()
	Private mSelectedItems As OutlookItem()
	''' <summary>
	''' When True, Run puts the new HTML into the previous goals email's body instead of replacing
	''' that body.
	''' </summary>
	Private mIncludePrior As Boolean
	''' <summary>
	''' When this is not Nothing, Run adds a summary-only pass over this folder, which adds a
	''' summary row but no list rows.
	''' </summary>
	Private mInboxFolder As OutlookFolder

	''' <summary>
	''' The same subject is used to search Sent Items for the previous goals mail and to title the
	''' mail that is created.
	''' </summary>
	Private Const cMorningGoalsSubject As String = "Morning Goals"
	''' <summary>
	''' Run reads this file as the prior goals document and then overwrites it twice, once with the
	''' dataset XML and again after the folder summaries are appended.
	''' </summary>
	Private ReadOnly cGoalXmlFile As String = Configuration.PreviousMorningGoalsXmlFile

	''' <summary>
	''' Set only at the end of a Run that gets through the mail step; CreatedMessage returns it, and
	''' it stays Nothing when Run stops early.
	''' </summary>
	Private mMailItem As MailItem = Nothing
	''' <summary>
	''' Passed to the stylesheet as IsInfoBlurbShown; it is True unless SetShowInboxSummary changes
	''' it before Run.
	''' </summary>
	Private mShowInboxSummary As Boolean = True

#End Region

#Region " Constructor "
	''' <summary>
	''' Run loops over checkedFolders with no null check, so the caller must pass an array, even an
	''' empty one. selectedItems may be Nothing, and then the selected-items pass is skipped.
	''' </summary>
	Public Sub New(ByVal checkedFolders() As OutlookFolder, ByVal selectedItems() As OutlookItem, ByVal includePrior As Boolean, ByVal inboxFolder As OutlookFolder)
		mCheckedFolders = checkedFolders
		mIncludePrior = includePrior
		mSelectedItems = selectedItems
		mInboxFolder = inboxFolder
	End Sub
#End Region

	''' <summary>
	''' Creates the data source for the report by cycling through the checked folders.
	''' </summary>
	Private Function CreateList(ByVal folder As OutlookFolder, ByVal createSummaryOnly As Boolean) As ExtremeEmailsDataSet
		Dim totalActualHoursForTable As TimeSpan
		Dim totalEstimatedHoursForTable As TimeSpan
		Dim countImportant As Integer
		Dim countAll As Integer
		Dim current As OutlookItem

		' Each call builds a fresh dataset with one list table and one summary table. The tables
		' are renamed at the end so that several folders can be merged into one goals dataset
		' without their tables colliding.
		Dim oList As New ExtremeEmailsDataSet
		Dim itemTable As ExtremeEmailsDataSet.IncidentListDataTable = oList.IncidentList
		Dim oListSummary As ExtremeEmailsDataSet.IncidentSummaryDataTable = oList.IncidentSummary

		' Hours left are kept as "h:mm" strings and are added or subtracted through
		' ReportForm.GetTimeSumOrDifference rather than as TimeSpan values.
		Dim strHoursLeftDisplay As String = "0:00"
		Dim strEstHrs As String = "0:00"
		Dim strActHrs As String = "0:00"
		Dim strHoursLeftThisTable As String = "0:00"

		' The folder URL is read once per folder and reused as the base of every item link.
		Dim folderUrl As String = folder.GetFolderURL
		For Each itm As Objects.Item In folder.Items()
			If IsCancelClicked Then
				Throw New WorkerCancelledException()
			End If

			current = Nothing

			' Items that OutlookItem.Create cannot wrap throw ApplicationException. They are
			' skipped entirely, so they add neither a row nor a count.
			Try
				current = OutlookItem.Create(itm)
			Catch ex As ApplicationException
				current = Nothing
			End Try

			If Not current Is Nothing Then
				' In summary-only mode the list rows are left out, but the counts and hours below
				' still run, so the summary row stays complete.
				If Not createSummaryOnly Then
					Console.WriteLine(current.EstimatedHours.ToString)

					Dim strIncidentSubject As String = basCYVETOUtils.CreateURL(current.Subject.ToString)
					' The link joins the folder URL, the subject as converted by CreateURL, and
					' ".EML?Cmd=open". For a folder URL ending in "/Tasks", the result is
					' ".../Tasks/<converted subject>.EML?Cmd=open".
					Dim strMetabaseURL As String = folderUrl & "/" & strIncidentSubject & ".EML?Cmd=open"

					' The importance column stores the text "True" or "False", not a Boolean.
					itemTable.AddIncidentListRow(current.Subject, current.SentOnUtc, current.DateCompleted, current.PNo, current.EstimatedHours, _
					(current.Importance = Objects.OlImportance.olImportanceHigh).ToString(), _
					current.SenderName, current.ActualHours, current.IncidentID, current.IsAdditional, strMetabaseURL, current.Status)
				End If

				If current.Importance = Objects.OlImportance.olImportanceHigh Then
					countImportant += 1
				End If
				countAll += 1

				' For ItemTable Summary
				If totalActualHoursForTable.CompareTo(TimeSpan.MinValue) <> 0 Then
					totalActualHoursForTable = totalActualHoursForTable.Add(current.ActualHours)
				End If

				If totalEstimatedHoursForTable.CompareTo(TimeSpan.MinValue) <> 0 Then
					totalEstimatedHoursForTable = totalEstimatedHoursForTable.Add(current.EstimatedHours)
				End If

				strEstHrs = current.EstimatedHours.ToString
				strActHrs = current.ActualHours.ToString
				If strEstHrs > strActHrs Then
					' Calculates the difference between EstimatedHours and ActualHours
					strHoursLeftThisTable = ReportForm.GetTimeSumOrDifference(strEstHrs, strActHrs, ReportForm.SumOrDifference.Difference)

					' Accumulates all the HoursLeft
					strHoursLeftDisplay = ReportForm.GetTimeSumOrDifference(strHoursLeftDisplay, strHoursLeftThisTable, ReportForm.SumOrDifference.Sum)
				End If

				Debug.WriteLine("IncidentID=" & current.IncidentID & "_" & "EstHrs=" & strEstHrs & "_" & "ActHrs=" & strActHrs & "HoursLeftThisTable=" & strHoursLeftThisTable & "HoursLeft=" & strHoursLeftDisplay)

			End If
		Next

		' The accumulated "h:mm" string is normalised by FormatTimeSpanString and then parsed, so
		' the summary row holds the TimeSpan's standard text form.
		Dim ts As TimeSpan = TimeSpan.Parse(FormatTimeSpanString(strHoursLeftDisplay))
		' One summary row per folder, holding its display name, its count of high-importance
		' items, its count of all wrapped items, and its hours left.
		oListSummary.AddIncidentSummaryRow(folder.DisplayName, countImportant.ToString, countAll.ToString, ts.ToString)

		' Adding the EntryID keeps each folder's tables distinct after goals.Merge. Run relies on
		' the "List_" prefix to find this folder's row count.
		itemTable.TableName = String.Format("List_{0}", folder.EntryID)
		oListSummary.TableName = String.Format("Summary_{0}", folder.EntryID)

		Return oList
	End Function

	''' <summary>
	''' Finds the newest sent mail whose subject is exactly the goals subject and turns it into a
	''' Reply All without its first recipient. It falls back to a new blank mail when nothing usable
	''' is found, and the subject is always reset before the mail is wrapped.
	''' </summary>
	Private Function GetPreviousMorningGoalsItem() As MailItem
		Dim PrevMorningGoals As Objects.Item = Nothing
		Dim itemsCol As Microsoft.Office.Interop.Outlook.Items
		Dim isSearchComplete As Boolean = False

		Dim sentFolder As Folder = [NameSpace].Current.SentItems
		' Restrict narrows Sent Items to the exact subject, and the descending sort on SentOn
		' makes GetFirst return the newest match.
		itemsCol = sentFolder.MapiFolder.Items.Restrict(String.Format("[Subject]='{0}'", cMorningGoalsSubject))
		itemsCol.Sort("SentOn", True)

		If itemsCol.Count > 0 Then
			' Get each item in the collection. For each item
			' in the items collection, determine the item type.
			Dim itm As Object = itemsCol.GetFirst
			' Steps past entries that are not mail items, or whose subject differs. If no entry
			' qualifies, itm ends as Nothing and the fallback below creates a new mail.
			While Not itm Is Nothing AndAlso (Not TypeOf itm Is Microsoft.Office.Interop.Outlook.MailItem OrElse TypeOf itm Is Microsoft.Office.Interop.Outlook.MailItem AndAlso CType(itm, Microsoft.Office.Interop.Outlook.MailItem).Subject <> cMorningGoalsSubject)
				itm = itemsCol.GetNext
			End While
			If Not itm Is Nothing Then
				Dim prevMailItem As Microsoft.Office.Interop.Outlook.MailItem = CType(itm, Microsoft.Office.Interop.Outlook.MailItem)

				Try
					' If building the reply or removing recipient 1 fails with
					' TargetInvocationException, the user is told and the code falls back to a new
					' mail.
					PrevMorningGoals = New Objects.Item(prevMailItem.ReplyAll)
					PrevMorningGoals.RemoveRecipient(1)
				Catch ex As Reflection.TargetInvocationException
					PrevMorningGoals = Nothing
					MessageBox.Show("Unable to access your Previous Morning Goals Email. You may have to include it manually.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Finally
					isSearchComplete = True
				End Try
			End If

		End If


		' A new blank mail replaces the reply when no reply could be built or when the item
		' reports no send time.
		If PrevMorningGoals Is Nothing OrElse PrevMorningGoals.SentOnUtc = DateTime.MinValue Then     'Since PrevMorningGoals already gets assigned, we only need to look for null object
			'If 'Previous Morning Goals' wasn't found or if it was put in the outbox, create a new email
			PrevMorningGoals = New Objects.Item(ThisApplication.CYVETOOutlookInstance.CreateMailItem)
		End If


		'This line doesn't appear to be working. Leaving the line outside the if/else block
		'as the if statements are not catching different object types properly
		PrevMorningGoals.Subject = cMorningGoalsSubject
		' The cast assumes the underlying item is a mail item, which holds for both the reply path
		' and the CreateMailItem path.
		Return New MailItem(CType(PrevMorningGoals.OutlookItem, Microsoft.Office.Interop.Outlook.MailItem))
	End Function


	''' Inserts new email to the top of the old email
	Private Function InsertTextToOldEmail(ByVal pEmail As String, ByVal pOldEmail As String) As String
		' Find the insert point
		' The match ends at the BODY tag's own ">" (a greedy ".*" ran on to the last ">" of the
		' line, past the end of a one-line body).
		Dim oRegex As New Regex("<BODY[^>]*>", RegexOptions.IgnoreCase)
		Dim oMatch As Match
		oMatch = oRegex.Match(CStr(pOldEmail))
		' Insert into string
		If oMatch.Success Then
			' From "inside" the first line break (which does not appear in the HTML), find the next line break and remove that.
			Dim oRegexOldBreak As New Regex("<HR tabIndex=-1 align.*>", RegexOptions.IgnoreCase)

			Dim oMatchOldBreak As Match
			oMatchOldBreak = oRegexOldBreak.Match(CStr(pOldEmail))
			' When the old body has this horizontal rule, everything from the rule onward is cut
			' off before the new HTML is inserted.
			If oMatchOldBreak.Success Then
				' Remove the line break,but not the old signature
				Dim indexOfEndText As Integer = oMatchOldBreak.Index
				pOldEmail = CStr(pOldEmail).Substring(0, indexOfEndText)
			End If

			' Inserts right after the tag. For "<BODY>" found at index 100 (length 6), the new HTML
			' goes in at index 106.
			Return CStr(pOldEmail).Insert(oMatch.Index + oMatch.Length, pEmail)
		Else
			' If the old body has no BODY tag, the old content is dropped and only the new HTML is
			' returned.
			Return pEmail
		End If
	End Function

	''' <summary>
	''' Must be called before Run, because the value is read only when the transform arguments are
	''' built.
	''' </summary>
	Public Sub SetShowInboxSummary(ByVal selected As Boolean)
		mShowInboxSummary = selected
	End Sub

	Private Shadows Sub MarkCompleted(ByVal priorGoals As XmlDocument, ByVal thisGoals As XmlDocument)
	End Sub

	''' <summary>
	''' Only sets the flag. Work in progress stops at the next item check in Run, CreateList or
	''' PopulateIncidentTimeSummaryForMG.
	''' </summary>
	Public Sub Cancel() Implements IProgressWorker.Cancel
		'implement any custom cleanup code here
		IsCancelClicked = True
	End Sub

	ReadOnly Property Description() As String Implements IProgressWorker.Description
		Get

		End Get
	End Property

	''' <summary>
	''' Raised with step messages at 25, 50, 75, 90, 95 and 100 percent, and raised with the
	''' exception itself when an ApplicationException ends Run.
	''' </summary>
	Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Implements IProgressWorker.ProgressChanged


	Public Sub Reset() Implements IProgressWorker.Reset

	End Sub

	''' <summary>
	''' Builds the goals data from the selected items, the checked folders and an optional inbox
	''' summary, and saves it as XML. It then appends a summary per folder (including a
	''' "zsCompleted" subfolder), transforms the document to HTML with MorningGoals.xsl, and places
	''' the HTML in a reply to the previous goals mail.
	''' </summary>
	Public Function Run() As Boolean Implements IProgressWorker.Run
		Dim success As Boolean = False
		Dim encounteredError As Boolean = False

		Try
			' TimeStart marks the start of the span reported to the stylesheet as
			' ReportGenerationTime.
			basGlobals.TimeStart = Now()

			Dim goals As New ItemSummaryDataSet()
			Dim strHoursLeft As String = "0:00"
			Dim strEstHrs As String = "0:00"
			Dim strActHrs As String = "0:00"
			Dim strHoursLeftThisTable As String = "0:00"
			Dim countSelectedItems As Integer = 0
			Dim countImportant As Integer
			Dim totalActualHours As TimeSpan
			Dim totalEstimatedHours As TimeSpan

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing selected items...", 25))

			If Not mSelectedItems Is Nothing Then
				' There are some items selected by user
				Dim selectedItemsSet As New ExtremeEmailsDataSet

				' count for all the lists
				For Each item As OutlookItem In mSelectedItems
					If IsCancelClicked Then
						Throw New WorkerCancelledException()
					End If

					If Not item Is Nothing Then
						If item.Importance = Objects.OlImportance.olImportanceHigh Then
							countImportant += 1
						End If

						' For Summary
						If totalActualHours.CompareTo(TimeSpan.MinValue) <> 0 Then
							totalActualHours = totalActualHours.Add(item.ActualHours)
						End If

						strEstHrs = item.EstimatedHours.ToString
						strActHrs = item.ActualHours.ToString
						If strEstHrs > strActHrs Then
							' Calculates the difference between EstimatedHours and ActualHours
							strHoursLeftThisTable = ReportForm.GetTimeSumOrDifference(item.EstimatedHours, item.ActualHours, ReportForm.SumOrDifference.Difference)

							' Accumulates all the HoursLeft
							strHoursLeft = ReportForm.GetTimeSumOrDifference(strHoursLeft, strHoursLeftThisTable, ReportForm.SumOrDifference.Sum)
						End If


						Dim strIncidentSubject As String = basCYVETOUtils.CreateURL(item.Subject.ToString)
						' Every selected item's link is based on the active explorer's current
						' folder, not on the item's own folder, and that folder URL is fetched
						' again for each item.
						Dim strParentFolderName As String = OutlookFolder.Create(ThisApplication.Instance.ActiveExplorer.CurrentFolder).GetFolderURL
						Dim strMetabaseURL As String = strParentFolderName & "/" & strIncidentSubject & ".EML?Cmd=open"

						' For TimeSummary
						If totalEstimatedHours.CompareTo(TimeSpan.MinValue) <> 0 Then
							totalEstimatedHours = totalEstimatedHours.Add(item.EstimatedHours)
						End If

						selectedItemsSet.IncidentList.AddIncidentListRow(item.Subject, item.SentOnUtc, item.DateCompleted, item.PNo, item.EstimatedHours, (item.Importance = Objects.OlImportance.olImportanceHigh).ToString(), _
						item.SenderName, item.ActualHours, item.IncidentID, item.IsAdditional, strMetabaseURL, item.Status)

					End If

				Next

				' Fixed table names keep the selected-items tables apart from the per-folder
				' tables, which are named with EntryID.
				selectedItemsSet.IncidentList.TableName = "List_Selected"
				selectedItemsSet.IncidentSummary.TableName = "Summary_Selected"

				Dim tableSummary As ExtremeEmailsDataSet.IncidentSummaryDataTable = selectedItemsSet.IncidentSummary
				Dim ts As TimeSpan = TimeSpan.Parse(FormatTimeSpanString(strHoursLeft))
				' The summary row is labelled with the current folder's full name, and its total
				' is the number of rows just added.
				tableSummary.AddIncidentSummaryRow(ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.ToString, countImportant.ToString, selectedItemsSet.IncidentList.Count.ToString, ts.ToString)

				goals.Merge(selectedItemsSet, False)
				countSelectedItems += selectedItemsSet.IncidentList.Rows.Count
			End If

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing selected folders...", 50))

			' Folders that this shared instance reports as inaccessible are skipped without any
			' message, in both folder passes.
			Dim ordataset As eXtremeEmails = eXtremeEmails.GetInstance
			' For every folder in FoldersCollection
			For Each folder As OutlookFolder In mCheckedFolders
				If IsCancelClicked Then
					Throw New WorkerCancelledException()
				End If
				If ordataset.CanAccessFolder(folder) Then
					Try
						Dim list As ExtremeEmailsDataSet = CreateList(folder, False)
						' Looks up the folder's list table by the name CreateList gave it, so that
						' naming scheme must stay in step.
						countSelectedItems += list.Tables("List_" & folder.EntryID.ToString).Rows.Count
						goals.Merge(list, False)
					Catch proceed As WorkerCancelledException
						Throw proceed
					Catch ex As ApplicationException
						encounteredError = True
						MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "The Morning Goals generated may skip data from some selected items or folders.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
					End Try
				End If
			Next

			' Create a summary for the inbox, but only if the user wants it.
			If Not mInboxFolder Is Nothing Then
				RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing Inbox Summary...", 50))
				' The inbox adds only a summary row, so it does not raise countSelectedItems.
				Dim list As ExtremeEmailsDataSet = CreateList(mInboxFolder, True)
				goals.Merge(list, False)
			End If

			Dim oldGoals As New XmlDocument
			Dim thisGoals As New XmlDocument

			' The prior file is read only if it exists. With XmlResolver set to Nothing, the load
			' does not resolve external references.
			If File.Exists(cGoalXmlFile) Then
				oldGoals.XmlResolver = Nothing
				oldGoals.Load(cGoalXmlFile)
			End If

			thisGoals.LoadXml(goals.GetFormattedXml())
			' The saved file at this point holds only the dataset XML. The later Save overwrites
			' it with the folder summaries appended.
			thisGoals.Save(cGoalXmlFile)

			' A second pass over the same folders reads every item again, this time through
			' PopulateIncidentTimeSummaryForMG.
			For Each folder As OutlookFolder In mCheckedFolders
				If IsCancelClicked Then
					Throw New WorkerCancelledException()
				End If
				If ordataset.CanAccessFolder(folder) Then
					Try
						Dim folderSummary As XmlDocument = GetFolderSummaryXmlReport(folder)
						' ImportNode is needed because the summary element belongs to a different
						' XmlDocument and cannot be appended directly.
						Dim node As XmlNode = thisGoals.ImportNode(folderSummary.DocumentElement, True)
						thisGoals.DocumentElement.AppendChild(node)
					Catch proceed As WorkerCancelledException
						Throw proceed
					Catch ex As ApplicationException
						encounteredError = True
						MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "The Morning Goals generated may skip data from some selected items or folders.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
					End Try
				End If

			Next

			thisGoals.Save(cGoalXmlFile)

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Marking completed items...", 75))
			MarkCompleted(oldGoals, thisGoals)

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Transforming morning goals document...", 90))
			'transform the data document into HTML
			Dim sb As New XslTransform
			' The stylesheet is loaded from the application base directory, so MorningGoals.xsl
			' has to be deployed there.
			sb.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MorningGoals.xsl"))

			Dim stream As MemoryStream = New MemoryStream
			Dim wrt As StreamWriter = New StreamWriter(stream)
			' Do not use the Resolver, Resolver is causing error with XSL Transform
			Dim args As XsltArgumentList = New XsltArgumentList
			' Stylesheet parameters: the version, the inbox-blurb flag, the error flag as "True"
			' or "False", the elapsed seconds, and the count of listed items. The extension object
			' is exposed under the urn:XsltDataConverter namespace.
			args.AddParam("ApplicationVersion", "", strVersion)
			args.AddParam("IsInfoBlurbShown", "", mShowInboxSummary)
			args.AddParam("ReportEncounteredError", "", encounteredError.ToString())

			basGlobals.TimeEnd = DateAndTime.Now()
			' DateDiff in seconds counts whole seconds between start and end; a start twelve
			' seconds before the end gives "12".
			args.AddParam("ReportGenerationTime", "", DateAndTime.DateDiff(DateInterval.Second, basGlobals.TimeStart, basGlobals.TimeEnd).ToString)
			args.AddParam("SelectedItems", "", countSelectedItems)
			Dim extObject As ReportZeroDataVisualizer = New ReportZeroDataVisualizer()
			args.AddExtensionObject("urn:XsltDataConverter", extObject)
			sb.Transform(thisGoals, args, wrt, Nothing)
			' Flush pushes the writer's buffered text into the MemoryStream. Without it, the
			' rewind and read below could see an empty or partial stream.
			wrt.Flush()

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Creating morning goals email item...", 95))

			stream.Seek(0, SeekOrigin.Begin)
			Dim Reader As New StreamReader(stream)

			' The reply is built only after the HTML exists, so a failed transform never creates a
			' mail item.
			Dim PrevMorningGoals As MailItem = GetPreviousMorningGoalsItem()
			If mIncludePrior Then
				PrevMorningGoals.HTMLBody = InsertTextToOldEmail(Reader.ReadToEnd, PrevMorningGoals.HTMLBody)
			Else
				PrevMorningGoals.HTMLBody = Reader.ReadToEnd
			End If
			mMailItem = PrevMorningGoals

			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Done!", 100))

			ProvideFeedbackWithSound(Sound.WaveSound)

		Catch invCastException As InvalidCastException
			' An InvalidCastException is reported as conflict items in a project folder and is not
			' rethrown, so CreatedMessage stays Nothing.
			MessageBox.Show("A selected Project Folder contains Conflict Item(s)." & Environment.NewLine & Environment.NewLine & "Please resolve the Conflict Item(s) before continuing.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
		Catch ex As WorkerCancelledException
			' Cancellation is shown to the user and then rethrown, so the caller also sees it.
			MessageBox.Show("Morning Goals will not be generated. Cancelled by User.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Throw ex
		Catch ex As ApplicationException
			' Other ApplicationExceptions are traced and passed to listeners through
			' ProgressChanged instead of being rethrown.
			Trace.WriteLine(ex.ToString)
			RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(ex))
		End Try

		Return success
	End Function

#Region " Counter "

	''' <summary>
	''' The most items one counter pass walks.
	''' </summary>
	Private Const cMaxCounterItems As Integer = 50

	''' <summary>
	''' Gives the range of 0-based indexes over itemCount items (sorted oldest first) for a For
	''' loop from counterStart To counterEnd Step counterStep, walking at most cMaxCounterItems of
	''' them. A forward date range (start not after end) walks down from the newest item; a
	''' reversed range walks up from the oldest. For example 200 items forward give 199 down to
	''' 150, and 10 items reversed give 0 up to 9. With no items the loop runs zero times.
	''' </summary>
	Public Shared Function GetCounterStep(ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal itemCount As Integer) As counterStep
		Dim result As New counterStep
		If startDate <= endDate Then
			result.counterStart = itemCount - 1
			result.counterEnd = Math.Max(itemCount - cMaxCounterItems, 0)
			result.counterStep = -1
		Else
			result.counterStart = 0
			result.counterEnd = Math.Min(itemCount, cMaxCounterItems) - 1
			result.counterStep = 1
		End If
		Return result
	End Function

#End Region

#Region " GetFolderSummaryXmlReport private class "

	''' <summary>
	''' A count of items paired with the sum of their estimated hours.
	''' </summary>
	Private Class ItemsHours
		Public ItemsAmount As Integer = 0
		Public HoursAmount As TimeSpan = TimeSpan.Zero
	End Class

	''' <summary>
	''' The five buckets are filled by PopulateIncidentTimeSummaryForMG and written into the
	''' matching elements of the folder summary XML.
	''' </summary>
	Private Class MggFolderSummary
		Public InitialSize As New ItemsHours
		Public BasicProgress As New ItemsHours
		Public AddsProgress As New ItemsHours
		Public RemainingTotals As New ItemsHours
		Public RemainingImportants As New ItemsHours
	End Class

#End Region

	''' <summary>
	''' Nothing until Run reaches its mail step.
	''' </summary>
	ReadOnly Property CreatedMessage() As MailItem
		Get
			Return mMailItem
		End Get
	End Property

	''' <summary>
	''' Builds a ReleaseFolderSummary skeleton first, then fills its text from the folder's totals
	''' plus those of its "zsCompleted" subfolder, when that subfolder can be opened.
	''' </summary>
	Private Function GetFolderSummaryXmlReport(ByVal folder As OutlookFolder) As XmlDocument
		Dim summXml As New XmlDocument()
		Dim releaseFolderSummary As XmlElement = summXml.CreateElement("ReleaseFolderSummary")
		Dim releaseFolderNameAttr As XmlAttribute = summXml.CreateAttribute("ReleaseFolderName")
		summXml.AppendChild(releaseFolderSummary)
		releaseFolderNameAttr.Value = folder.DisplayName
		summXml.DocumentElement.SetAttributeNode(releaseFolderNameAttr)

		Dim initSize As XmlElement = summXml.CreateElement("InitialSize")
		initSize.AppendChild(summXml.CreateElement("Items"))
		initSize.AppendChild(summXml.CreateElement("Hours"))

		' Children are later reached by position, so the creation order matters: Basic is 0 and
		' Additional is 1. Under RemainingSize, Important is 0 and Total is 1.
		Dim inProgSize As XmlElement = summXml.CreateElement("InProgressSize")
		inProgSize.AppendChild(summXml.CreateElement("Basic"))
		inProgSize.AppendChild(summXml.CreateElement("Additional"))
		inProgSize.ChildNodes.Item(0).AppendChild(summXml.CreateElement("Items"))
		inProgSize.ChildNodes.Item(0).AppendChild(summXml.CreateElement("Hours"))
		inProgSize.ChildNodes.Item(1).AppendChild(summXml.CreateElement("Items"))
		inProgSize.ChildNodes.Item(1).AppendChild(summXml.CreateElement("Hours"))

		Dim remainSize As XmlElement = summXml.CreateElement("RemainingSize")
		remainSize.AppendChild(summXml.CreateElement("Important"))
		remainSize.AppendChild(summXml.CreateElement("Total"))
		remainSize.ChildNodes.Item(0).AppendChild(summXml.CreateElement("Items"))
		remainSize.ChildNodes.Item(0).AppendChild(summXml.CreateElement("Hours"))
		remainSize.ChildNodes.Item(1).AppendChild(summXml.CreateElement("Items"))
		remainSize.ChildNodes.Item(1).AppendChild(summXml.CreateElement("Hours"))

		summXml.DocumentElement.AppendChild(initSize)
		summXml.DocumentElement.AppendChild(inProgSize)
		summXml.DocumentElement.AppendChild(remainSize)

		Dim fs As MggFolderSummary = PopulateIncidentTimeSummaryForMG(folder)
		Dim arch As OutlookFolder = Nothing

		' Any failure to open the subfolder is swallowed, and then only the folder itself is
		' counted.
		Try
			arch = OutlookFolder.Create(folder.GetSubFolder("zsCompleted"))
		Catch ex As Exception
		End Try

		If Not arch Is Nothing Then
			Dim archSum As MggFolderSummary = PopulateIncidentTimeSummaryForMG(arch)

			' Each bucket from the subfolder is added to the same bucket of the folder, counts and
			' hours alike.
			fs.InitialSize.ItemsAmount += archSum.InitialSize.ItemsAmount
			fs.InitialSize.HoursAmount += archSum.InitialSize.HoursAmount

			fs.BasicProgress.ItemsAmount += archSum.BasicProgress.ItemsAmount
			fs.BasicProgress.HoursAmount += archSum.BasicProgress.HoursAmount

			fs.AddsProgress.ItemsAmount += archSum.AddsProgress.ItemsAmount
			fs.AddsProgress.HoursAmount += archSum.AddsProgress.HoursAmount

			fs.RemainingTotals.ItemsAmount += archSum.RemainingTotals.ItemsAmount
			fs.RemainingTotals.HoursAmount += archSum.RemainingTotals.HoursAmount

			fs.RemainingImportants.ItemsAmount += archSum.RemainingImportants.ItemsAmount
			fs.RemainingImportants.HoursAmount += archSum.RemainingImportants.HoursAmount
		End If

		initSize.ChildNodes.Item(0).AppendChild(summXml.CreateTextNode(fs.InitialSize.ItemsAmount.ToString()))
		initSize.ChildNodes.Item(1).AppendChild(summXml.CreateTextNode(GetHoursMinutesFromTimeSpan(fs.InitialSize.HoursAmount)))
		inProgSize.ChildNodes.Item(0).ChildNodes.Item(0).AppendChild(summXml.CreateTextNode(fs.BasicProgress.ItemsAmount.ToString()))
		inProgSize.ChildNodes.Item(0).ChildNodes.Item(1).AppendChild(summXml.CreateTextNode(GetHoursMinutesFromTimeSpan(fs.BasicProgress.HoursAmount)))
		inProgSize.ChildNodes.Item(1).ChildNodes.Item(0).AppendChild(summXml.CreateTextNode(fs.AddsProgress.ItemsAmount.ToString()))
		inProgSize.ChildNodes.Item(1).ChildNodes.Item(1).AppendChild(summXml.CreateTextNode(GetHoursMinutesFromTimeSpan(fs.AddsProgress.HoursAmount)))

		' Total is written to index 1 and Important to index 0, matching the order in which they
		' were created.
		remainSize.ChildNodes.Item(1).ChildNodes.Item(0).AppendChild(summXml.CreateTextNode(fs.RemainingTotals.ItemsAmount.ToString()))
		remainSize.ChildNodes.Item(1).ChildNodes.Item(1).AppendChild(summXml.CreateTextNode(GetHoursMinutesFromTimeSpan(fs.RemainingTotals.HoursAmount)))
		remainSize.ChildNodes.Item(0).ChildNodes.Item(0).AppendChild(summXml.CreateTextNode(fs.RemainingImportants.ItemsAmount.ToString()))
		remainSize.ChildNodes.Item(0).ChildNodes.Item(1).AppendChild(summXml.CreateTextNode(GetHoursMinutesFromTimeSpan(fs.RemainingImportants.HoursAmount)))

		Return summXml
	End Function

	''' <summary>
	''' Whole days are folded into hours: 1 day, 3 hours and 5 minutes gives "27:05". Seconds are
	''' dropped, and 125 hours prints as "125:00".
	''' </summary>
	Private Function GetHoursMinutesFromTimeSpan(ByVal ts As TimeSpan) As String
		Return String.Format("{0}:{1}", (ts.Days * 24 + ts.Hours).ToString("00"), ts.Minutes.ToString("00"))
	End Function

	''' <summary>
	''' Every bucket sums EstimatedHours, including the in-progress buckets; actual hours are never
	''' used here.
	''' </summary>
	Private Function PopulateIncidentTimeSummaryForMG(ByVal folder As OutlookFolder) As MggFolderSummary
		Dim fs As New MggFolderSummary()

		For Each item As Objects.Item In folder.Items()
			If IsCancelClicked Then
				Throw New WorkerCancelledException()
			End If

			Dim incident As OutlookItem = Nothing
			Try
				incident = OutlookItem.Create(item)
			Catch ex As ApplicationException
				incident = Nothing
			End Try

			If Not incident Is Nothing Then

				' Every wrapped item counts toward InitialSize, whatever its status.
				fs.InitialSize.ItemsAmount += 1
				fs.InitialSize.HoursAmount += incident.EstimatedHours

				' This is a substring test on the trimmed status, so any status text containing
				' "Completed" or "Cancelled" is left out of the remaining buckets.
				If Not (Trim(incident.Status).Contains("Completed") OrElse Trim(incident.Status).Contains("Cancelled")) Then

					fs.RemainingTotals.ItemsAmount += 1
					fs.RemainingTotals.HoursAmount += incident.EstimatedHours

					' High-importance open items are counted both here and in RemainingTotals.
					If incident.Importance = Objects.OlImportance.olImportanceHigh Then
						fs.RemainingImportants.ItemsAmount += 1
						fs.RemainingImportants.HoursAmount += incident.EstimatedHours
					End If

					' Only an exact trimmed status of "2 In Progress" counts as in progress, split
					' by IsAdditional into the additional and basic buckets.
					If Trim(incident.Status) = "2 In Progress" Then
						If incident.IsAdditional Then
							fs.AddsProgress.ItemsAmount += 1
							fs.AddsProgress.HoursAmount += incident.EstimatedHours
						Else
							fs.BasicProgress.ItemsAmount += 1
							fs.BasicProgress.HoursAmount += incident.EstimatedHours
						End If
					End If
				End If

			End If
		Next

		Return fs
	End Function

End Class

''' <summary>
''' The bounds and direction of a counting loop, as MorningGoalsGenerator.GetCounterStep gives them.
''' </summary>
Public Class counterStep
	Public counterStart As Integer
	Public counterEnd As Integer
	Public counterStep As Integer
End Class
End Namespace
