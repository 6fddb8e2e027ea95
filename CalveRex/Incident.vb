Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.Data
Imports System.IO
Imports CYVETO.Framework.Common
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.TeamSystem
Imports Exception = System.Exception

Namespace CalveRex
    ''' <summary>
    ''' Wraps an existing Outlook item as a support incident. CompleteIncident drives the whole
    ''' completion in a fixed order: check the Outbox, choose and resolve the target folder, move
    ''' the item, find the moved copy's URL, write the log row, send the reply, then reset the
    ''' explorer view.
    ''' </summary>
    Public Class Incident
        Inherits OutlookItem
        Private mMailItem As OutlookItem
        ''' <summary>
        ''' Backing field for ResponseOutlookItem; no other member of this class reads or writes it.
        ''' </summary>
        Private mResponseMailItem As OutlookItem

        ''' <summary>
        ''' LogIncident passes this as the move-to folder. Because LogIncident also passes Nothing
        ''' as the completion date, InsertIntoLogFile records DestinationFolder instead of this
        ''' value.
        ''' </summary>
        Private mCurrentFolderPath As String
        Private mIncidentID As String

        ''' <summary>
        ''' Passes the underlying COM item of pItem to the base, not the wrapper itself. The new
        ''' Incident and pItem therefore share one Outlook object, which is what Equals and
        ''' GetHashCode compare.
        ''' </summary>
        Public Sub New(ByVal pItem As OutlookItem) 'Open an existing incident from the folder.
            MyBase.New(pItem.OutlookItem)
        End Sub

        ''' <summary>
        ''' Set only by CompleteIncident, when an item in the target folder has the same IncidentID.
        ''' It stays Nothing if no folder was resolved or no item matched.
        ''' </summary>
        Private mDoneIncidentURL As String
        Public ReadOnly Property DoneIncidentURL() As String
            Get
                Return mDoneIncidentURL
            End Get
        End Property

        Public Property ResponseOutlookItem() As OutlookItem
            Get
                Return mResponseMailItem
            End Get
            Set(ByVal Value As OutlookItem)
                mResponseMailItem = Value
            End Set
        End Property

        ''' <summary>
        ''' Always returns False.
        ''' </summary>
        Public ReadOnly Property IsFormOpen() As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Parses pValue with DateTime.Parse, so unparsable text throws FormatException. An input
        ''' of 1/1/4501 returns Nothing, which a Date function turns into the default date 1/1/0001
        ''' 12:00 AM; any other date is returned unchanged.
        ''' </summary>
        Private Function ConvertOutlookNoneToBlankString(ByVal pValue As String) As Date
            Dim odtmDate As DateTime = DateTime.Parse(pValue)
            If odtmDate = #1/1/4501# Then Return Nothing
            Return odtmDate
        End Function

        ''' <summary>
        ''' Wraps this incident's mail item in an Item and returns that item's SenderEmail.
        ''' </summary>
        Public Function GetEmailOfSender() As String
            Dim oItem As New Item(Me.OutlookItem)
            Return oItem.SenderEmail
        End Function

        ''' <summary>
        ''' Builds a new WorkItem from the configured Team Foundation Server and this incident's
        ''' TeamProject on every call. SendReply uses it to fetch the difference files.
        ''' </summary>
        Public Function GetWorkItem() As WorkItem

            Dim owiWorkItem As New WorkItem(Configuration.TeamFoundationServer, Me.TeamProject)

            Return owiWorkItem
        End Function

        ''' <summary>
        ''' Looks up both the destination folder and this item again by EntryID and StoreID through
        ''' the current namespace, then moves the item it looked up. Only ApplicationException is
        ''' caught; any other exception reaches the caller.
        ''' </summary>
        Public Sub MoveMailItemX(ByRef pobjMAPISession As MAPI.Session, ByVal pobjFolder As MAPIFolder)
            Try
                Dim ofDestination As CYVETO.Framework.VSTO.Outlook.Objects.Folder
                ofDestination = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromID(pobjFolder.EntryID, pobjFolder.StoreID)
                Dim oiSource As CYVETO.Framework.VSTO.Outlook.Objects.Item
                oiSource = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetItemFromID(Me.EntryID, Me.Parent.StoreID)
                oiSource.Move(ofDestination)
                Try
                    ' Marks the destination folder for synchronization through Outlook's
                    ' Application Folders send/receive group. A failure here shows a warning but
                    ' does not undo the move.
                    pobjFolder.InAppFolderSyncObject = True
                Catch exp As ApplicationException
                    MessageBox.Show("There was a problem refreshing the items in the folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try
            Catch exp As ApplicationException
                MessageBox.Show("There was a problem moving the Incident to the destination folder.  Please check your connection to Exchange Server.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Passes Nothing as the completion date, so InsertIntoLogFile writes the row with
        ''' IsCompleted = False.
        ''' </summary>
        Public Sub LogIncident()
            Try
                If Configuration.ShouldEnableLogging = True Then
                    InsertIntoLogFile(Me.Subject, mCurrentFolderPath, Me.SentOnUtc.ToString(), Nothing)
                End If
            Catch exp As ApplicationException
                Trace.WriteLine(String.Format("Logging failed.", Me.Subject))
            End Try
        End Sub

        ''' <summary>
        ''' sendReply asks for a "done" reply and isIncidentCancelled selects the cancelled folder.
        ''' An Outbox item can still be moved and logged but is never replied to. A missing target
        ''' folder skips only the move; logging, the reply and the view reset still run.
        ''' </summary>
        Sub CompleteIncident(ByVal sendReply As Boolean, ByVal isIncidentCancelled As Boolean)

            ' Becomes False when no target folder could be found or created, and only then is the
            ' move skipped.
            Dim ReturnValue As Boolean = True
            Dim itemRepliedTo As Boolean = True

            ' Compares by prefix of the full path, so items in subfolders of the Outbox are
            ' treated as Outbox items too.
            If Me.Parent.FullName.ToString.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderOutbox).FullName) Then
                'Can not complete replied to items
                itemRepliedTo = False

                Dim message As String = "You cannot send a reply to items in the Outbox. Complete the Incident anyway?"

                Dim result As DialogResult = MessageBox.Show(message, strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

                If result <> DialogResult.OK Then
                    ' Choosing Cancel leaves before anything is moved, logged or sent.
                    Exit Sub
                End If
            End If

            Dim oFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder

            Dim sTargetFolder As String
            ' With ShouldMoveCompleted on and a DestinationFolder of "\\Mailbox\Inbox\Support",
            ' the configured InboxCompletedFolder is used. A DestinationFolder of
            ' "\\Mailbox\Projects" gives "\\Mailbox\Projects\zsCompleted". The cancelled branch
            ' below follows the same rule.
            If Not isIncidentCancelled = True Then
                If (CYVETO.eXtremeEmails.Common.Configuration.ShouldMoveCompleted And DestinationFolder.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox).FullName)) Then
                    sTargetFolder = Configuration.InboxCompletedFolder
                Else
                    sTargetFolder = String.Format("{0}\zsCompleted", DestinationFolder)
                End If
            Else
                If (CYVETO.eXtremeEmails.Common.Configuration.ShouldMoveCompleted And DestinationFolder.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox).FullName)) Then
                    ' An empty InboxCancelledFolder is filled with a default under the mailbox's
                    ' Saved Items folder. The default is written back into Configuration, so later
                    ' cancellations reuse it.
                    If Configuration.InboxCancelledFolder.Equals(String.Empty) Then
                        'Note the Saved Items folder: cancelled incidents from the Inbox are moved into the mailbox's Saved Items\zsCancelled folder.
                        Configuration.InboxCancelledFolder = String.Format("{0}\Saved Items\zsCancelled", CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Mailbox.FullName)
                    End If
                    sTargetFolder = Configuration.InboxCancelledFolder
                Else
                    sTargetFolder = String.Format("{0}\zsCancelled", DestinationFolder)
                End If
            End If

            ' Without the create flag, GetFolderFromName returns Nothing for a missing folder; the
            ' checks below rely on this.
            oFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(sTargetFolder)

            If oFolder Is Nothing Then

                ' CreateZsCompletedFolder decides between creating the folder silently and asking
                ' first. It applies to the cancelled target as well as the completed one.
                If Not Configuration.CreateZsCompletedFolder Then
                    Dim strCreateFolderMsg As String = _
                        String.Format("The destination folder '{0}' does not exist." & Environment.NewLine & Environment.NewLine & "Would you like to create it?", sTargetFolder)
                    If MessageBox.Show(strCreateFolderMsg, _
                        strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Try
                            ' The True argument creates the folder. A CreateFolderException leaves
                            ' oFolder as Nothing, so the item stays where it is.
                            oFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(sTargetFolder, True)
                        Catch exp As CYVETO.Framework.VSTO.Outlook.Objects.Folder.CreateFolderException
                            MessageBox.Show("You do not have permission to create a new folder.  The completed incident will stay in your current folder",
                                    strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            oFolder = Nothing
                        End Try
                    End If
                Else
                    'No Prompt
                    Try
                        oFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(sTargetFolder, True)
                    Catch exp As CYVETO.Framework.VSTO.Outlook.Objects.Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.  The completed incident will stay in your current folder",
                                strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        oFolder = Nothing
                    End Try

                End If
            End If

            If oFolder Is Nothing Then
                ReturnValue = False
            End If

            Try
                If ReturnValue = True Then
                    ' Moves this incident into the resolved completed or cancelled folder.
                    Me.Move(oFolder)
                End If
                ' Scans every item in the target folder, which costs time in proportion to the
                ' folder size. Items that cannot be wrapped are silently skipped, and if several
                ' match, the last one's URL wins.
                If oFolder IsNot Nothing Then
                    For Each oFromFolder As CYVETO.Framework.VSTO.Outlook.Objects.Item In oFolder.Items
                        Try
                            Dim folderItem As OutlookItem = CalveRex.OutlookItem.Create(oFromFolder)
                            If folderItem.IncidentID = IncidentID Then
                                mDoneIncidentURL = folderItem.URL
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            Catch exp As ApplicationException
                ' Only an ApplicationException from the move or the scan is wrapped here.
                ' IncidentException is itself an ApplicationException, so a caller can catch both
                ' with one handler.
                Throw New IncidentException("The item could not be moved to the destination.", exp)
            End Try

            ' Write to log file
            Try
                If Configuration.ShouldEnableLogging = True Then
                    ' With no target folder, the intended DestinationFolder is logged. Whether the
                    ' row counts as completed depends on whether DateCompleted is Nothing.
                    If oFolder Is Nothing Then
                        InsertIntoLogFile(Me.Subject, Me.DestinationFolder, Me.SentOnUtc.ToString(), DateCompleted)
                    Else
                        InsertIntoLogFile(Me.Subject, oFolder.FullName, Me.SentOnUtc.ToString(), DateCompleted)
                    End If
                End If
            Catch exp As ApplicationException
                ' A logging failure is only traced, so the reply is still attempted.
                Trace.WriteLine(String.Format("Incident {0} moved, but logging failed.", Me.Subject))
            End Try

            Try


                ' A COMException from the reply is rethrown after the move has already happened.
                ' Other exceptions from SendReply, such as its InvalidOperationException, pass
                ' through unwrapped.
                If sendReply = True Then
                    If itemRepliedTo = True Then 'If the item can be replied to
                        Me.SendReply(isIncidentCancelled)
                    End If
                End If
            Catch exp As COMException
                Throw New IncidentException("The incident was moved and marked as completed, however, a reply could not be sent.", exp)
            End Try

            ' Acts on the folder shown in the active explorer, not on the target folder. If that
            ' folder is not showing the add-in view, the view is applied; otherwise the three
            ' named views are removed from the folder's view list.
            If Configuration.ShouldApplyViewAfterSavingIncident Then
                Dim eXtremeEmails As eXtremeEmails = eXtremeEmails.GetInstance()
                Dim ofCurrentFolder As OutlookFolder = OutlookFolder.Create(ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.MapiFolder)

                If Not ofCurrentFolder.IsCurrentView(eXtremeEmails.ViewName) Then
                    eXtremeEmails.ApplyView()
                Else
                    If Not ofCurrentFolder.Views("CYVETOIncidentPROView") Is Nothing Then
                        ofCurrentFolder.Views.Remove("CYVETOIncidentPROView")
                    End If
                    If Not ofCurrentFolder.Views("CYVETO eXtreme Emails View") Is Nothing Then
                        ofCurrentFolder.Views.Remove("CYVETO eXtreme Emails View")
                    End If
                    If Not ofCurrentFolder.Views("GalreZa") Is Nothing Then
                        ofCurrentFolder.Views.Remove("GalreZa")
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Completes the incident without cancelling it.
        ''' </summary>
        Sub CompleteIncident(ByVal sendReply As Boolean)
            CompleteIncident(sendReply, False)
        End Sub

        ''' <summary>
        ''' Stamps DateUpdated with local time before every save made through Incident.
        ''' ClearUserProperties calls MyBase.Save directly and so does not stamp it.
        ''' </summary>
        Public Overrides Sub Save()
            DateUpdated = DateTime.Now
            MyBase.Save()
        End Sub

        Public Class IncidentException
            Inherits ApplicationException

            Public Sub New()
                MyBase.New()
            End Sub

            Public Sub New(ByVal message As String)
                ' Chains to the two-argument constructor with no inner exception.
                Me.New(message, Nothing)
            End Sub

            Public Sub New(ByVal message As String, ByVal inner As System.Exception)
                MyBase.New(message, inner)
            End Sub
        End Class
        ''' <summary>
        ''' Sends a reply notifying the original sender that the request has been addressed and completed.
        ''' </summary>
        Private Function SendReply() As Boolean
            ' Sends a completion reply, not a cancellation.
            SendReply(False)
        End Function

        ''' <summary>
        ''' Prefers Reply All over Reply and throws when the item supports neither. It then
        ''' generates the body and, when Team System is in use and the server validates, attaches
        ''' the work item's diff files. The reply is shown to the user, not sent.
        ''' </summary>
        Private Function SendReply(ByVal isCancelled As Boolean) As Boolean
            Dim ioReplyMailItemToCompleteIncident As Item

            Dim odrDone As IncidentDoneReply

            If SupportsReplyAll() Then
                ioReplyMailItemToCompleteIncident = ReplyAll()
            ElseIf SupportsReply() Then
                ioReplyMailItemToCompleteIncident = Reply()
            Else
                Throw New InvalidOperationException("A reply cannot be created for this item", Nothing)
            End If

            ' The generator gets the reply's MailItem along with this incident as the source of
            ' the body.
            odrDone = New IncidentDoneReply(CType(ioReplyMailItemToCompleteIncident.OutlookItem, MailItem), Me)

            odrDone.GenerateBody(isCancelled)

            If UseTeamSystem Then

                If basCYVETOUtils.ValidateTFSServer(Configuration.TeamFoundationServer) Then
                    Try

                        Dim icompleteIncidentToTFS As MailItem = CType(ioReplyMailItemToCompleteIncident.OutlookItem, MailItem)

                        ' Fetches the difference files of this incident's WorkItemID through a
                        ' work item bound to its TeamProject. A Nothing list means no attachments
                        ' are added.
                        Dim listDiffFile As List(Of DiffFile) = Me.GetWorkItem().GetDifferenceFiles(Me.WorkItemID)
                        If listDiffFile IsNot Nothing Then
                            For Each diffFile As DiffFile In listDiffFile
                                ' Source and display name are both the diff file's path. Attaching
                                ' by value copies the file's content into the message, and
                                ' position 1 places it at the start of the body.
                                icompleteIncidentToTFS.Attachments.Add(diffFile.FileName, OlAttachmentType.olByValue, 1, diffFile.FileName)

                            Next
                        End If

                    Catch ex As Microsoft.TeamFoundation.WorkItemTracking.Client.DeniedOrNotExistException
                        MessageBox.Show("An error occurred while trying to integrate TFS diff files with the ""Done"" email" & Environment.NewLine & _
                                        "The generated ""Done"" email will not contain the TFS diff files", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            ' Displays the reply non-modally so the user can review and send it; nothing here
            ' sends it.
            ioReplyMailItemToCompleteIncident.Display(False)

            Return True
        End Function

        Private Sub AddRelatedSourceCodeChanges()

            If Configuration.UseTeamFoundationServer Then
                Dim owiWorkItem As New WorkItem(Configuration.TeamFoundationServer, _
                                Configuration.TeamFoundationServerDefaultProjectName)

            End If

        End Sub

        ''' <summary>
        ''' Two incidents are equal only when they wrap the very same COM object, compared by
        ''' reference. Separate wrappers of one Outlook item are therefore equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If

            If Not (TypeOf obj Is Incident) Then
                Return False
            Else
                If CType(obj, Incident).comobj Is Me.comobj Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Function

        ''' <summary>
        ''' Hashes the same COM object that Equals compares, so equal incidents get equal hash
        ''' codes.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return Me.comobj.GetHashCode()
        End Function

        Public Sub ClearUserProperties()

            ' Removes every user property before saving, so the save commits the removal.
            UserProperties.RemoveAll()

            Try
                MyBase.Save()
            Catch ex As COMException
                ' A concurrent-edit failure is recognised by matching Outlook's error text. It
                ' shows a message and is swallowed; any other COMException is rethrown.
                If ex.Message.Contains("The operation cannot be performed because the message has been changed") Then
                    MessageBox.Show("An error occured while trying to save this incident. The item has been updated by someone else. Please reload the incident", String.Format("{0} v{1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Throw
                End If
            End Try
        End Sub

#Region " Log File "
        ''' <summary>
        ''' Makes sure the log file exists, creating its directory after a prompt. It then loads the
        ''' existing rows with validation and appends one row for this incident. Next it rewrites
        ''' the whole file and finally adds a stylesheet processing instruction. Only
        ''' pDateCompleted's nullness is used; the row's fields come from this incident.
        ''' </summary>
        Private Sub InsertIntoLogFile(ByVal pstrSubject As String, _
                ByVal pstrMoveToFolderName As String, ByVal pDateSent As String, ByVal pDateCompleted As Object)

            Dim logFileRow As IncidentPROLogFile.IncidentPROLogRow
            Dim logFile As New IncidentPROLogFile
            Dim strLogFilePath As String = eXtremeEmails.GetLogFilePath
            If File.Exists(strLogFilePath) = False Then
                If Directory.Exists(strLogFilePath.Substring(0, strLogFilePath.LastIndexOf("\"))) = False Then
                    If MessageBox.Show("You have selected to log your incidents to " & strLogFilePath.Substring(0, strLogFilePath.LastIndexOf("\")) & Environment.NewLine & _
                                      "This folder does not exist.  Do you want to create it? ", strProductName & " " & strVersion, _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        Directory.CreateDirectory(strLogFilePath.Substring(0, strLogFilePath.LastIndexOf("\")))
                    Else
                        MessageBox.Show("The log file has not been created.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    ' Writes an empty log so the read below always finds a file.
                    logFile.WriteXml(strLogFilePath)
                Else
                    logFile.WriteXml(strLogFilePath)
                End If
            End If

            Dim xmlReader As New System.Xml.XmlTextReader(strLogFilePath)
            ' Stops the reader from resolving external resources referenced by the file.
            xmlReader.XmlResolver = Nothing
            Dim xmlValidateReader As System.Xml.XmlValidatingReader
            xmlValidateReader = New System.Xml.XmlValidatingReader(xmlReader)

            'Check the file for Schema errors
            Try
                ' Parses the file into a throwaway DataSet first, then reads it with schema
                ' validation into the typed log. Only ConstraintException is handled; other read
                ' errors reach the caller.
                Dim logFileSchemaTest As New DataSet
                logFileSchemaTest.ReadXml(strLogFilePath)
                xmlValidateReader.ValidationType = System.Xml.ValidationType.Schema
                logFile.ReadXml(xmlValidateReader)
                xmlValidateReader.Close()

            Catch exp As ConstraintException
                Beep()

                ' The old backup is removed first because File.Move fails if the destination
                ' already exists. The reader is closed before the move so the file is no longer
                ' held open.
                If File.Exists(strLogFilePath & ".old") Then
                    File.Delete(strLogFilePath & ".old")
                End If
                xmlValidateReader.Close()
                File.Move(strLogFilePath, strLogFilePath & ".old")

                ' Replaces the broken log with an empty one. The new row is then added to this
                ' empty set, so earlier rows survive only in the .old file.
                logFile = New IncidentPROLogFile
                logFile.WriteXml(strLogFilePath)
                MessageBox.Show("Recreated your log file: " & strLogFilePath & "." & Environment.NewLine & "Your current one had a problem and has been renamed to " & Environment.NewLine & strLogFilePath & ".old", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            Finally
                xmlValidateReader.Close()
            End Try

            logFileRow = logFile.IncidentPROLog.NewIncidentPROLogRow

            logFileRow.Subject = Me.Subject
            logFileRow.DateTime = Now
            logFileRow.UserName = Environment.UserName
            logFileRow.MachineName = Environment.MachineName

            ' DateSent holds the UTC sent time, while the DateTime column above holds local time.
            logFileRow.DateSent = Me.SentOnUtc
            logFileRow.DateCompleted = Me.DateCompleted

            logFileRow.PNo = PNo
            logFileRow.EstimatedHours = Me.EstimatedHours.ToString
            logFileRow.Important = Me.Importance.ToString
            logFileRow.From = Me.SenderName


            logFileRow.URL = URL
            logFileRow.ActualHours = Me.ActualHours.ToString
            logFileRow.IncidentID = Me.IncidentID


            ' Nothing marks the row as not completed and records the intended DestinationFolder.
            ' Otherwise the folder actually used is recorded.
            If pDateCompleted Is Nothing Then
                logFileRow.IsCompleted = False
                logFileRow.MoveToFolder = Me.DestinationFolder
            Else
                logFileRow.IsCompleted = True
                logFileRow.MoveToFolder = pstrMoveToFolderName
            End If

            logFile.IncidentPROLog.AddIncidentPROLogRow(logFileRow)
            ' WriteXml rewrites the whole file with every row in the data set.
            logFile.WriteXml(strLogFilePath)

            'Add style sheet for Log file
            Dim xmlDoc As New System.Xml.XmlDocument
            ' The file is reloaded on every call because WriteXml does not write the processing
            ' instruction. This inserts it before the root element so the log opens with its
            ' stylesheet.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strLogFilePath)
            xmlDoc.InsertBefore(xmlDoc.CreateProcessingInstruction("xml-stylesheet", _
              "type=" & Chr(34) & "text/xsl" & Chr(34) & " href=" & Chr(34) & "GalreZaLog.xslt" & Chr(34)), _
              xmlDoc.DocumentElement)
            xmlDoc.Save(strLogFilePath)
        End Sub
#End Region

    End Class


End Namespace
