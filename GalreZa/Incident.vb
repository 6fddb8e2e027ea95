Imports Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.ComponentModel
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects
Namespace GalreZa
    ''' <summary>
    ''' Wraps a mail item as a tracked incident and drives its completion: it picks a zsCompleted or
    ''' zsCancelled destination, moves the item there, logs the move, optionally opens a Done or
    ''' Cancelled reply, and restores the folder view.
    ''' </summary>
    Public Class Incident
        Inherits OutlookItem

        Private mMailItem As OutlookItem
        Private mResponseMailItem As OutlookItem
        Private mCurrentFolderPath As String
        Private mIncidentID As String


        ''' <summary>
        ''' Passes the underlying interop object, not the wrapper, so the base class and this
        ''' incident share the same COM item.
        ''' </summary>
        Public Sub New(ByVal pItem As OutlookItem)
            MyBase.new(pItem.OutlookItem)
        End Sub

        Public Property ResponseOutlookItem() As OutlookItem
            Get
                Return mResponseMailItem
            End Get
            Set(ByVal value As OutlookItem)
                mResponseMailItem = value
            End Set
        End Property

        Public ReadOnly Property IsFormOpen() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds a random ID from digits 1-9 and upper-case letters, counting only draws that land
        ''' in those two ranges. Because the loop tests at its end, a pLength of 0 or less still
        ''' yields one character.
        ''' </summary>
        Public Shared Function GetIncidentID(ByVal pLength As Integer) As String
            Dim intCounter As Integer = 0
            Dim strResult As String
            Static r As New Random

            Do
                Dim intNumber As Integer = r.Next(49, 91)
                Select Case intNumber
                    Case 49 To 57, 65 To 90
                        strResult &= Chr(intNumber)
                        intCounter += 1
                End Select
            Loop Until intCounter >= pLength

            ' For pLength 8 the hyphen goes after the fourth character, giving nine characters in
            ' all, such as "7K2Q-M9AB". For an odd length the Double index pLength / 2 is rounded
            ' when converted to Integer.
            If pLength > 1 Then
                ' Insert hyphen in the middle
                strResult = strResult.Insert(pLength / 2, "-")
            End If

            Return strResult
        End Function

        ''' <summary>
        ''' Outlook stores an empty date as 1 January 4501, so that value is mapped to Date.MinValue
        ''' and every other date is returned as parsed. DateTime.Parse throws on text it cannot
        ''' read.
        ''' </summary>
        Private Function ConvertOutlookNoneToBlankString(ByVal pValue As String) As Date
            Dim dtmValue As DateTime
            dtmValue = DateTime.Parse(pValue)
            If dtmValue = New DateTime(4501, 1, 1) Then
                Return Date.MinValue
            End If
            Return dtmValue
        End Function


        ''' <summary>
        ''' Wraps this incident's mail item in Item and returns that item's SenderEmail.
        ''' </summary>
        Public Function GetEmailOfSender() As String
            Dim inc As New CYVETO.Framework.VSTO.Outlook.Objects.Item(Me.OutlookItem)
            Return inc.SenderEmail
        End Function

        ''' <summary>
        ''' Builds a TFS work-item helper from the configured server and this item's TeamProject.
        ''' SendReply uses it to fetch change files.
        ''' </summary>
        Public Function GetWorkItem() As CYVETO.Framework.TeamSystem.WorkItem
            Dim inc As New CYVETO.Framework.TeamSystem.WorkItem(Configuration.TeamFoundationServer, MyBase.TeamProject)
            Return inc
        End Function

        ''' <summary>
        ''' Resolves both the target folder and this item again through the current namespace, using
        ''' entry and store IDs, and moves the item. Only ApplicationException is caught, and each
        ''' failure shows its own message.
        ''' </summary>
        Public Sub MoveMailItemX(ByRef pobjMAPISession As Interop.MAPI.Session, ByVal pobjFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

            Try
                Dim dest As CYVETO.Framework.VSTO.Outlook.Objects.Folder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromID(pobjFolder.EntryID, pobjFolder.StoreID)
                Dim tempincident As CYVETO.Framework.VSTO.Outlook.Objects.Item = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetItemFromID(EntryID, Parent.StoreID)

                tempincident.Move(dest)

                'Refresh the folder in which the other folder appears
                Try
                    ' A failure here is reported on its own, so a refresh problem does not hide a
                    ' move that has already succeeded.
                    pobjFolder.InAppFolderSyncObject = True
                Catch ex As ApplicationException
                    MessageBox.Show("There was a problem refreshing the items in the folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            Catch ex As ApplicationException
                MessageBox.Show("There was a problem moving the Incident to the destination folder.  Please check your connection to Exchange Server.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        ''' <summary>
        ''' Writes a log entry with no completion date, using the subject, mCurrentFolderPath and
        ''' the UTC sent time. Failures are only traced, so logging never interrupts the caller.
        ''' </summary>
        Public Sub LogIncident()
            Try
                If Configuration.ShouldEnableLogging Then
                    InsertIntoLogFile(Subject, mCurrentFolderPath, SentOnUtc.ToString(), Nothing)
                End If
            Catch ex As ApplicationException
                ' Logging errors should not cause a major error in the flow of
                ' processing the email
                Trace.WriteLine(String.Format("Logging failed.", Subject))
            End Try
        End Sub

        ''' <summary>
        ''' Order matters: destination, then move, then log, then reply, then view. An exception
        ''' from the move stops everything after it. Logging failures are only traced. A reply
        ''' failure is raised only after the item has already been moved and logged.
        ''' </summary>
        Public Sub CompleteIncident(ByVal sendReply As Boolean, ByVal isIncidentCancelled As Boolean)
            Dim doCreateDestinationFolder As Boolean = True
            Dim doSendReply As Boolean = True
            ' Items under the Outbox never get a reply. If the user picks Cancel, the incident
            ' is left as it is.
            If Me.Parent.FullName.ToString.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderOutbox).FullName) Then
                doSendReply = False
                If MessageBox.Show("You cannot send a reply to items in the Outbox. Complete the Incident anyway?", strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                    Return
                End If
            End If
            ' Locate the destination folder
            Dim destFolderPath As String
            ' For an item whose DestinationFolder is under the Inbox, with ShouldMoveCompleted
            ' set, the configured inbox folder is used. Otherwise a subfolder is used, for example
            ' "\\Mailbox\Projects\Alpha" becomes "\\Mailbox\Projects\Alpha\zsCompleted". With no
            ' inbox folder set, moving is off, as the options form shows it.
            If Not isIncidentCancelled Then
                If (Configuration.ShouldMoveCompleted And Configuration.InboxCompletedFolder <> "" And Me.DestinationFolder.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox).FullName)) Then
                    destFolderPath = Configuration.InboxCompletedFolder
                Else
                    destFolderPath = String.Format("{0}\zsCompleted", Me.DestinationFolder)
                End If
            Else
                If (Configuration.ShouldMoveCompleted And Me.DestinationFolder.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox).FullName)) Then
                    ' An empty cancelled-folder setting is filled with the Saved Items\zsCancelled
                    ' default under the mailbox and written back to Configuration, so later calls
                    ' reuse it.
                    If (Configuration.InboxCancelledFolder.Equals(String.Empty)) Then
                        Configuration.InboxCancelledFolder = String.Format("{0}\Saved Items\zsCancelled", CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Mailbox.FullName)
                    End If
                    destFolderPath = Configuration.InboxCancelledFolder
                Else
                    destFolderPath = String.Format("{0}\zsCancelled", Me.DestinationFolder)
                End If
            End If

            Dim completedFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(destFolderPath)
            ' Folder does not exist, so create it if required
            If completedFolder Is Nothing Then
                ' When CreateZsCompletedFolder is set, the folder is created without asking.
                ' Otherwise the user's answer decides.
                If Not Configuration.CreateZsCompletedFolder Then
                    Dim strAsk As String = String.Format("The destination folder '{0}' does not exist." + Environment.NewLine + Environment.NewLine + "Would you like to create it?", destFolderPath)
                    doCreateDestinationFolder = (MessageBox.Show(strAsk, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes)
                End If

                If doCreateDestinationFolder Then
                    ' Work try and create the folder
                    Try
                        ' The True argument asks GetFolderFromName to create the missing folder. A
                        ' permission failure leaves the incident where it is.
                        completedFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(destFolderPath, True)


                    Catch ex As CYVETO.Framework.VSTO.Outlook.Objects.Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.  The completed incident will stay in your current folder", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        completedFolder = Nothing
                    End Try
                End If
            End If
            ' doCreateDestinationFolder also serves as the "move" flag, so it is cleared whenever
            ' no folder could be found or made.
            If completedFolder Is Nothing Then
                doCreateDestinationFolder = False
            End If
            ' Now move the item if we can
            Try
                If doCreateDestinationFolder Then
                    Move(completedFolder)
                End If
            Catch ex As ApplicationException
                Throw New IncidentException("The item could not be moved to the destination.", ex)
            End Try

            ' Log the item
            Try
                If Configuration.ShouldEnableLogging Then
                    ' The log records where the item actually ended up: DestinationFolder when it
                    ' was not moved, the new folder otherwise.
                    If completedFolder Is Nothing Then
                        InsertIntoLogFile(Subject, DestinationFolder, SentOnUtc.ToString(), DateCompleted)
                    Else
                        InsertIntoLogFile(Subject, completedFolder.FullName, SentOnUtc.ToString(), DateCompleted)
                    End If

                End If
            Catch ex As ApplicationException
                Trace.WriteLine(String.Format("Incident {0} moved, but logging failed.", Subject))
            End Try

            ' Send the reply
            Try
                ' Both the caller's request and the Outbox check must allow the reply.
                If sendReply AndAlso doSendReply Then
                    Me.SendReply(isIncidentCancelled)
                End If
            Catch ex As System.Runtime.InteropServices.COMException
                Throw New IncidentException("The incident was moved and marked as completed, however, a reply could not be sent.", ex)
            End Try

            ' Switch back to the view
            If Configuration.ShouldApplyViewAfterSavingIncident Then
                ' If the current folder is not showing the eXtreme Emails view, that view is
                ' applied. Otherwise the three named custom views are removed from the folder.
                Dim eXtremeEmailsInstance As eXtremeEmails = eXtremeEmails.GetInstance()
                Dim f As OutlookFolder = OutlookFolder.Create(ThisApplication.CYVETOOutlookInstance.ActiveExplorer().CurrentFolder.MapiFolder)
                If Not f.IsCurrentView(eXtremeEmailsInstance.ViewName) Then
                    eXtremeEmailsInstance.ApplyView()
                Else
                    If Not f.Views("CYVETOIncidentPROView") Is Nothing Then
                        f.Views.Remove("CYVETOIncidentPROView")
                    End If
                    If Not f.Views("CYVETO eXtreme Emails View") Is Nothing Then
                        f.Views.Remove("CYVETO eXtreme Emails View")
                    End If
                    If Not f.Views("GalreZa") Is Nothing Then
                        f.Views.Remove("GalreZa")
                    End If

                End If
            End If

        End Sub

        ''' <summary>
        ''' Same as completing with cancellation set to False, so the item goes to zsCompleted and
        ''' any reply says "Done".
        ''' </summary>
        Public Sub CompleteIncident(ByVal sendReply As Boolean)
            CompleteIncident(sendReply, False)
        End Sub


        ''' <summary>
        ''' Stamps DateUpdated just before every save made through this override.
        ''' </summary>
        Public Overrides Sub Save()
            DateUpdated = DateTime.Now()
            MyBase.Save()
        End Sub

        ''' <summary>
        ''' Sends a "Done" reply. Its return value is always False, whatever the overload that does
        ''' the work returns.
        ''' </summary>
        Private Function SendReply() As Boolean
            SendReply(False)
            Return False
        End Function

        ''' <summary>
        ''' Reply All is preferred over Reply. The reply body is built by IncidentDoneReply, and TFS
        ''' change files are attached when allowed. The reply is then shown non-modally for the user
        ''' to send, and True is returned.
        ''' </summary>
        Private Function SendReply(ByVal isCancelled As Boolean) As Boolean
            ' Generate the body for the reply
            Dim replyBody As IncidentDoneReply

            Dim responseOutlookItem As CYVETO.Framework.VSTO.Outlook.Objects.Item
            If SupportsReplyAll() Then
                responseOutlookItem = ReplyAll()
            ElseIf SupportsReply() Then
                responseOutlookItem = Reply()
            Else
                Throw New InvalidOperationException("A reply cannot be created for this item", Nothing)
            End If

            ' IncidentDoneReply needs an interop MailItem, so a reply of any other item type is
            ' not supported here.
            Debug.Assert(TypeOf (responseOutlookItem.OutlookItem) Is Microsoft.Office.Interop.Outlook.MailItem)
            Dim outlookResponseMail As Microsoft.Office.Interop.Outlook.MailItem = responseOutlookItem.OutlookItem
            replyBody = New IncidentDoneReply(outlookResponseMail, Me)
            replyBody.GenerateBody(isCancelled)

            If MyBase.UseTeamSystem Then
                ' Do not access TFS through the internet or on servers that are not accessible
                If ValidateTFSServer(Configuration.TeamFoundationServer) Then
                    Try
                        Dim mailItem As Microsoft.Office.Interop.Outlook.MailItem = responseOutlookItem.OutlookItem
                        Dim diffFiles As List(Of CYVETO.Framework.TeamSystem.DiffFile) = GetWorkItem().GetDifferenceFiles(WorkItemID)


                        If Not diffFiles Is Nothing Then
                            For Each file As CYVETO.Framework.TeamSystem.DiffFile In diffFiles
                                ' Each diff file is attached by value at position 1, with its file
                                ' name as the display name.
                                mailItem.Attachments.Add(file.FileName, OlAttachmentType.olByValue, 1, file.FileName)
                            Next
                        End If

                    Catch ex As Microsoft.TeamFoundation.WorkItemTracking.Client.DeniedOrNotExistException
                        MessageBox.Show("An error occurred while trying to integrate TFS diff files with the ""Done"" email" + Environment.NewLine + "The generated ""Done"" email will not contain the TFS diff files", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If

            responseOutlookItem.Display(False)
            Return True
        End Function
        Private Sub AddRelatedSourceCodeChanges()
            If Configuration.UseTeamFoundationServer Then

                Dim workItem As New CYVETO.Framework.TeamSystem.WorkItem(Configuration.TeamFoundationServer, Configuration.TeamFoundationServerDefaultProjectName)
            End If
        End Sub


        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If Not (TypeOf obj Is Incident) Then
                Return False
            End If
            ' Two incidents are equal only when they wrap the very same COM object reference, so
            ' copies of one message stay distinct. GetHashCode uses the same object to stay
            ' consistent with this.
            If DirectCast(obj, Incident).comobj Is Me.comobj Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.comobj.GetHashCode()
        End Function


        ''' <summary>
        ''' Removes all user properties
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearUserProperties()
            UserProperties.RemoveAll()
            ' Saves through the base class, so DateUpdated is not stamped by the override here.
            MyBase.Save()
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
                If Directory.Exists(Path.GetDirectoryName(strLogFilePath)) = False Then
                    If MessageBox.Show("You have selected to log your incidents to " & Path.GetDirectoryName(strLogFilePath) & Environment.NewLine & _
                                      "This folder does not exist.  Do you want to create it? ", strProductName & " " & strVersion, _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        Directory.CreateDirectory(Path.GetDirectoryName(strLogFilePath))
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

        ''' <summary>
        ''' Raised by CompleteIncident to wrap move and reply failures together with their inner
        ''' cause.
        ''' </summary>
        Public Class IncidentException
            Inherits ApplicationException
            Public Sub New()
            End Sub
            Public Sub New(ByVal message As String)
                Me.New(message, Nothing)
            End Sub
            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub
        End Class
    End Class
End Namespace
