Imports Microsoft.Office.Interop.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.Core

Namespace GalreZa
    ''' <summary>
    ''' Handles an email that is a response to an Incident that has been marked as completed. Completed
    ''' Incidents need special handling to handle possible delays in accessing the source folder.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class IncidentDoneReply
        Inherits MailItem
        ''' <summary>
        ''' Name of the subfolder, under the local done-reply path, where replies are parked when
        ''' their real destination could not be reached.
        ''' </summary>
        Private Const cLocalDestinationToBeSynced As String = "zsToBeSynced"

        ''' <summary>
        ''' Set only by the first constructor. Replies rebuilt from an envelope have no original
        ''' incident, so GenerateBody needs the first constructor.
        ''' </summary>
        Private mOriginalIncident As Incident = Nothing


        ''' <summary>
        ''' This constructor explicitly links a reply envelope with its original Incident
        ''' </summary>
        ''' <param name="pReplyEnvelope">Email with the response</param>
        ''' <param name="pOriginalIncident">Email that contains the original Incident</param>
        ''' <remarks></remarks>
        Public Sub New(ByRef pReplyEnvelope As Microsoft.Office.Interop.Outlook.MailItem, ByVal pOriginalIncident As Incident)
            MyBase.New(pReplyEnvelope)

            mOriginalIncident = pOriginalIncident

            ' Set up necessary references
            Me.IncidentID = pOriginalIncident.IncidentID
            ' IncidentID and DestinationFolder are copied onto the reply itself, so MoveToZsSent
            ' and BuildDoneReplyPath can later work from the reply alone, without the incident.
            Me.DestinationFolder = pOriginalIncident.DestinationFolder

            ' Mark current object as done reply
            Me.IsDoneReply = True
            ' A new reply starts as not moved, which deletes any MoveAttemptCount it may have
            ' carried over.
            Me.IsMoveAlreadySuccessful = False
        End Sub


        ''' <summary>
        ''' This is the intended way of accessing instances of this class from an actual ReplyEnvelope
        ''' </summary>
        ''' <param name="pReplyEnvelope">Must be a previously created reply envelope ("IsDone=True")</param>
        ''' <remarks></remarks>
        Public Sub New(ByRef pReplyEnvelope As OutlookItem)
            ' This constructor accepts only items already marked as done replies and throws
            ' ArgumentException for any other item.
            MyBase.New(pReplyEnvelope.OutlookItem)
            If Not Me.IsDoneReply Then Throw New ArgumentException("The current mail item isn't a done reply. It should have the 'IsDoneReply' user property set.", "pReplyEnvelope")
        End Sub


        ''' <summary>
        ''' Wraps the interop item and defers to the OutlookItem overload. Any failure while
        ''' wrapping or reading counts as "not a done reply".
        ''' </summary>
        Public Shared Function IsEnvelopeIncidentDoneReply(ByVal pReplyEnvelope As Microsoft.Office.Interop.Outlook.MailItem) As Boolean
            Try
                Dim doneReply As New MailItem(pReplyEnvelope)
                Return IsEnvelopeIncidentDoneReply(doneReply)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function IsEnvelopeIncidentDoneReply(ByVal pReplyEnvelope As OutlookItem)
            ' The property must both exist and convert to True.
            If pReplyEnvelope.UserProperties("IsDoneReply") IsNot Nothing _
                AndAlso CBool(pReplyEnvelope.UserProperties("IsDoneReply").Value) Then
                Return True
            End If
            Return False
        End Function


#Region "Class Properties"
        ''' <summary>
        ''' With a mailbox named "\\Mailbox" and a LocalDoneReplyFolderPath of "zsSent", this gives
        ''' "\\Mailbox\zsSent\zsToBeSynced".
        ''' </summary>
        Public Shared ReadOnly Property LocalUnsyncedDoneReplyPath() As String
            Get
                Return String.Format("{0}\{1}", LocalDoneReplyPath, cLocalDestinationToBeSynced)
            End Get
        End Property

        ''' <summary>
        ''' The count is kept as a text user property, and -1 means the move has already succeeded
        ''' (see IsMoveAlreadySuccessful). A missing property reads as 0.
        ''' </summary>
        Public ReadOnly Property MoveAttemptCount() As Integer
            Get
                If Me.GetUserProperty("MoveAttemptCount") IsNot Nothing Then
                    Return Me.GetUserProperty("MoveAttemptCount")
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' A stored 2 becomes 3. A stored -1 would become 0 and so clear the success mark.
        ''' </summary>
        Public Sub IncrementMoveAttemptCount()
            MyBase.SetUserProperty("MoveAttemptCount", Me.MoveAttemptCount + 1, OlUserPropertyType.olText)
        End Sub

#End Region

        ''' <summary>
        ''' Moves or copies the reply into its done-reply folder, offering to create that folder. If
        ''' the folder cannot be had, the reply goes to the zsToBeSynced fallback. Returns whether
        ''' the reply reached its real destination.
        ''' </summary>
        Public Function MoveToZsSent(ByVal doCopy As Boolean) As Boolean
            Debug.Assert(Me.IsDoneReply)
            Debug.Assert(Me.IncidentID IsNot Nothing)
            Debug.Assert(Me.DestinationFolder IsNot Nothing)

            ' Try to move the Done reply item;
            Dim doneReplyPath As String = Me.BuildDoneReplyPath()
            Dim destFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(doneReplyPath, False)

            If destFolder Is Nothing Then
                ' The user is asked to create the folder unless Outlook is offline and the path
                ' lies outside the mailbox, a store that cannot be reached then.
                If Not (CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Offline AndAlso Not doneReplyPath.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Mailbox.FullName)) Then
                    Dim strAsk As String = String.Format("The destination folder '{0}' does not exist." + Environment.NewLine + Environment.NewLine + "Would you like to create it?", doneReplyPath)

                    If MessageBox.Show(strAsk, strProductName & " " & strVersion, _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then

                        ' Work try and create the folder
                        Try
                            destFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(doneReplyPath, True)
                        Catch ex As CYVETO.Framework.VSTO.Outlook.Objects.Folder.CreateFolderException
                            MessageBox.Show(String.Format("You do not have permission to create a new folder at {0}. A copy of this Done email will be saved to be syncronised later.", doneReplyPath), strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            destFolder = Nothing
                        End Try
                    End If
                Else
                    ' In offline mode and the folder does not exist.
                    ' Nevertheless, send the email through Outlook in offline mode
                End If
            End If

            Dim saveInZsSentUnsynced As Boolean = False
            If destFolder Is Nothing Then

                ' Fallback: the to-be-synced folder is always created without asking, and any
                ' reply placed there is flagged as not yet moved.
                doneReplyPath = LocalUnsyncedDoneReplyPath
                Try
                    destFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(doneReplyPath, True)
                    saveInZsSentUnsynced = True
                Catch ex As CYVETO.Framework.VSTO.Outlook.Objects.Folder.CreateFolderException
                    MessageBox.Show(String.Format("You do not have permission to create a new folder at {0}. This Done email will only be kept in your Sent Items folder.", doneReplyPath), strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    destFolder = Nothing
                End Try
            End If
            ' Nothing is done when the reply already sits in the target folder, or when an earlier
            ' call has marked it as moved.
            If destFolder IsNot Nothing AndAlso Not (Me.Parent.FullName = destFolder.FullName) Then
                If Not Me.IsMoveAlreadySuccessful Then
                    If doCopy Then
                        ' Item has already been moved to the destination folder
                        Me.Copy(destFolder)
                    Else
                        Me.Move(destFolder)
                    End If
                    ' Landing in the fallback folder does not count as success, so a later call
                    ' will try the real destination again.
                    IsMoveAlreadySuccessful = Not saveInZsSentUnsynced
                End If
            End If

            Return Me.IsMoveAlreadySuccessful
        End Function

#Region "Body generation"

        ''' <summary>
        ''' Generates the body of this response item
        ''' </summary>
        ''' <param name="pIsIncidentCancelled">Tells us if the base Incident to which this response refers to was cancelled or not</param>
        ''' <remarks></remarks>
        Public Sub GenerateBody(ByVal pIsIncidentCancelled As Boolean)


            ' Gather all the necessary information
            Dim strIncidentNumber As String = Me.OriginalIncident.IncidentID
            ' An empty URL, or the "URL:NotImplemented" marker, is replaced with an explanatory
            ' text.
            Dim strDoneURL As String = If(Me.OriginalIncident.URL <> Nothing AndAlso Me.OriginalIncident.URL <> String.Empty AndAlso Me.OriginalIncident.URL <> "URL:NotImplemented", _
                                            Me.OriginalIncident.URL, _
                                            "The URL could not be retrieved.")
            ' Estimated and actual hours are shown in hh:mm form through TimeSpanFormat.
            Dim strProjectNumber As String = TimeSpanFormat(Me.OriginalIncident.EstimatedHours)
            Dim strProjectActualTime As String = TimeSpanFormat(Me.OriginalIncident.ActualHours)

            Dim completedDateString As String
            completedDateString = Me.OriginalIncident.DateCompleted.ToString

            Dim strProjectName As String = Me.OriginalIncident.DestinationFolder

            Const strAdditional As String = "Note: This was an 'Additional Item'"


            ' The body is built in the item's own format, so HTML replies get tagged markup and
            ' every other format gets plain text.
            If Me.BodyFormat = OlBodyFormat.olFormatHTML Then
                ' HTML BODY FORMAT
                Dim strHTMLBodyEnd As String = String.Empty
                Dim strBody As String = String.Empty
                If pIsIncidentCancelled Then
                    strBody = "<font face='Tahoma'>Cancelled.</font><br><br>" + strHTMLBodyEnd + "<br><br>"
                Else
                    strBody = "<font face='Tahoma'>Done.</font><br><br>" + strHTMLBodyEnd + "<br><br>"
                End If

                strBody = strBody + _
                    "<font face='tahoma' size='2'>-----   Generated by CYVETO eXtreme Emails!  Version " + strVersion + " -----" + "<br>" + _
                    "-----   The Simplest Project Management System Available ----" + "<br>" + _
                        "<b>Incident ID:</b> " + strIncidentNumber + "<br>" + _
                        "<b>Incident URL:</b> " + strDoneURL + "<br>" + _
                        "<b>Project:</b> " + strProjectName + "<br>" + _
                        "<b>Date:</b> " + completedDateString + "<br>" + _
                        "<b>Estimated Time</b> (hh:mm): " + strProjectNumber + "<br>" + _
                        "<b>Actual Time</b> (hh:mm): " + strProjectActualTime + " <br>"

                If Me.OriginalIncident.IsAdditional = True Then
                    strBody = strBody + "<font color='Red'> <b> " + strAdditional + "</b> </font color> <br>"
                End If

                strBody = strBody + "----- <a href=""http://www.tracker-tools.example/eXtremeEmails/"">www.tracker-tools.example/eXtremeEmails/</a> ----- </font>"


                Dim body As String = Me.HTMLBody.ToString()
                ' The block goes right after the opening body tag so it sits above the quoted
                ' original. For "<html><body id='b'>Hi", the insert index is just after the ">",
                ' before "Hi".
                Dim bodyTagPosition As Integer = body.ToLower.IndexOf("<body")
                Dim bodyContentPosition As Integer = If(bodyTagPosition < 0, 0, (body.ToLower.IndexOf(">", bodyTagPosition)) + 1)

                ' An index of 1 or less means no usable body tag was found, so the block is placed
                ' at the front.
                If bodyContentPosition > 1 Then
                    Me.HTMLBody = body.Substring(0, bodyContentPosition) + strBody + body.Substring(bodyContentPosition, body.ToString().Length - bodyContentPosition)
                Else
                    Me.HTMLBody = strBody + body
                End If
            Else
                ' PLAIN TEXT BODY FORMAT
                Dim strBody As String = String.Empty
                If pIsIncidentCancelled Then
                    strBody = "Cancelled." + vbCrLf + vbCrLf + vbCrLf
                Else
                    strBody = "Done." + vbCrLf + vbCrLf + vbCrLf
                End If

                strBody = strBody + _
                    "----- Generated By CYVETO eXtreme Emails! Version " + strVersion + " -----" + vbCrLf + _
                    "----- The Simplest Project Management System Available ----" + vbCrLf + _
                    "Project: " + strProjectName + vbCrLf + _
                    "Date: " + completedDateString + vbCrLf + _
                    "Estimated Time (hh:mm): " + strProjectNumber + vbCrLf + _
                    "Actual Time (hh:mm):" + strProjectActualTime + _
                    vbCrLf


                If Me.OriginalIncident.IsAdditional = True Then
                    strBody = strBody + vbCrLf + strAdditional + vbCrLf
                End If

                ' The existing body, which holds the quoted original, is kept after the new block.
                strBody = strBody + "-----  " + "www.tracker-tools.example/eXtremeEmails/" + "  -----" + Me.Body
                Me.Body = strBody
            End If
        End Sub

#End Region

#Region "Metadata of this reply"

        ''' <summary>
        ''' Returns the Path of the user "zsSent" folder
        ''' </summary>
        ''' <remarks></remarks>
        Protected Shared ReadOnly Property LocalDoneReplyPath() As String
            Get
                ' Combines the mailbox root with the configured local done-reply folder path.
                Return String.Format("{0}\{1}", CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Mailbox.FullName, Configuration.LocalDoneReplyFolderPath)
            End Get
        End Property

        ''' <summary>
        ''' Used in offline mode to defer syncing the item
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Protected Property IsDoneReply() As Boolean
            Get
                ' A missing property reads as False, so an unmarked item is never treated as a
                ' done reply.
                If Me.GetUserProperty("IsDoneReply") IsNot Nothing Then
                    Return Me.GetUserProperty("IsDoneReply")
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                SetUserProperty("IsDoneReply", value, OlUserPropertyType.olYesNo)
            End Set
        End Property


        ''' <summary>
        ''' Property describing the item transfer status
        ''' </summary>
        ''' <value></value>
        ''' <returns>The current status of the transfer</returns>
        ''' <remarks></remarks>
        Protected Property IsMoveAlreadySuccessful() As Boolean
            Get
                ' Success is not stored as a flag of its own. It is the -1 sentinel in
                ' MoveAttemptCount.
                Return (Me.MoveAttemptCount = -1)
            End Get
            Set(ByVal value As Boolean)
                ' Setting True writes the -1 sentinel. Setting False deletes the count, so
                ' attempts restart from 0.
                If value Then
                    SetUserProperty("MoveAttemptCount", -1, OlUserPropertyType.olText)
                ElseIf Me.GetUserProperty("MoveAttemptCount") IsNot Nothing Then
                    Me.UserProperties("MoveAttemptCount").Delete()
                End If
            End Set
        End Property


        Protected ReadOnly Property OriginalIncident() As Incident
            Get
                Return mOriginalIncident
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Returns the path of the destination folder where this response should be placed
        ''' </summary>
        ''' <remarks>
        ''' Doesn't check if the folder exists or not, it just constructs a path name according
        ''' to its internal variables
        ''' </remarks>
        Protected Function BuildDoneReplyPath() As String
            ' Destinations under the Inbox use the local done-reply folder. Any other destination
            ' gets a subfolder named by RemoteDoneReplyFolderName, for example
            ' "\\Mailbox\Projects\Alpha\" followed by that name.
            If Me.DestinationFolder.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox).FullName) Then
                Return LocalDoneReplyPath
            Else
                Return String.Format("{0}\{1}", DestinationFolder(), Configuration.RemoteDoneReplyFolderName)
            End If
        End Function
    End Class
End Namespace
