#Region " Imports "

Imports System.Windows.Forms

Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.WindowsUI

#End Region

Namespace CalveRex
''' <summary>
''' Wraps an Outlook reply as the done reply for an incident. Its state lives in user properties on
''' the mail item, so a later session can rebuild it from the same item with the second constructor.
''' </summary>
Public Class IncidentDoneReply
    Inherits MailItem

#Region " Shared Declarations "

    ''' <summary>
    ''' Name of the subfolder under the local done-reply path that holds replies whose real
    ''' destination folder could not be used.
    ''' </summary>
    Private Const cLocalDestinationToBeSynced As String = "zsToBeSynced"

#End Region

#Region " Instance Declarations "

    ''' <summary>
    ''' Set only by the first constructor; GenerateBody reads it directly, so GenerateBody needs an
    ''' instance built that way.
    ''' </summary>
    Private mOriginalIncident As Incident = Nothing

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Copies the incident's ID and destination folder onto the item's properties and marks it as a
    ''' done reply. It also clears the success marker, so the next MoveToZsSent starts from a fresh
    ''' attempt state.
    ''' </summary>
    Public Sub New(ByRef pReplyEnvelope As Microsoft.Office.Interop.Outlook.MailItem, ByVal pOriginalIncident As Incident)
        MyBase.New(pReplyEnvelope)

        '- Assign a reference to our original incident.
        mOriginalIncident = pOriginalIncident

        '- Copy the relevant properties from the original incident to our Outlook item.
        IncidentID = pOriginalIncident.IncidentID
        DestinationFolder = pOriginalIncident.DestinationFolder
        IsDoneReply = True

        '- Set the value of move successful to false, this will default to true if we can't create the zsToBeSynced folder.
        IsMoveAlreadySuccessful = False
    End Sub

    ''' <summary>
    ''' Rebuilds a done reply from an existing item without an incident, and rejects any item that
    ''' lacks a true IsDoneReply user property.
    ''' </summary>
    Public Sub New(ByRef pReplyEnvelope As OutlookItem)
        MyBase.New(pReplyEnvelope.OutlookItem)

        If Me.IsDoneReply = False Then
            Throw New ArgumentException("The current mail item isn't a done reply. It should have the 'IsDoneReply' user property set.", "pReplyEnvelope")
        End If
    End Sub

#End Region

#Region " Shared Functions "

    ''' <summary>
    ''' Wraps the raw Outlook item and delegates to the overload below; any exception while wrapping
    ''' is treated as "not a done reply".
    ''' </summary>
    Public Shared Function IsEnvelopeIncidentDoneReply(ByVal pReplyEnvelope As Microsoft.Office.Interop.Outlook.MailItem) As Boolean
        Try
            Dim doneReplyMailItem As New CalveRex.MailItem(pReplyEnvelope)
            Return IsEnvelopeIncidentDoneReply(doneReplyMailItem)
        Catch ex As Exception
            '- If the MailItem can't be constructed then return false.
            Return False
        End Try
    End Function

    Public Shared Function IsEnvelopeIncidentDoneReply(ByVal pReplyEnvelope As OutlookItem) As Boolean
        ' OrElse stops evaluation when the property is missing, so Value is never read on Nothing;
        ' a present but false flag also gives False.
        If pReplyEnvelope.UserProperties("IsDoneReply") Is Nothing OrElse CType(pReplyEnvelope.UserProperties("IsDoneReply").Value, Boolean) = False Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region " Shared Properties "

    Public Shared ReadOnly Property LocalUnsyncedDoneReplyPath() As String
        Get
            ' For a mailbox named M and a configured local path P, this yields "M\P\zsToBeSynced".
            Return String.Format("{0}\{1}", LocalDoneReplyPath, IncidentDoneReply.cLocalDestinationToBeSynced)
        End Get
    End Property

#End Region

#Region " Instance Properties "

    ''' <summary>
    ''' The stored value is 0 or more for a count of attempts, or -1 once a move has succeeded (see
    ''' IsMoveAlreadySuccessful); a missing property reads as 0.
    ''' </summary>
    Public ReadOnly Property MoveAttemptCount() As Integer
        Get
            If Me.GetUserProperty("MoveAttemptCount") IsNot Nothing Then
                Return CType(Me.GetUserProperty("MoveAttemptCount"), Integer)
            End If

            Return 0
        End Get
    End Property

#End Region

#Region " Instance Methods "

    Public Sub IncrementMoveAttemptCount()

        ' The count is stored as a text property and converted back to Integer by
        ' MoveAttemptCount.
        Me.SetUserProperty("MoveAttemptCount", (Me.MoveAttemptCount + 1), Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
    End Sub

    ''' <summary>
    ''' Resolves the target folder, offers to create it, and falls back to the local to-be-synced
    ''' folder when none is available. It then copies or moves the item and returns True only when
    ''' the item reached its real destination.
    ''' </summary>
    Public Function MoveToZsSent(ByVal doCopy As Boolean) As Boolean
        '- Get the name of the destination folder and open it.
        Dim destinationFolderName As String = Me.BuildDoneReplyPath()
        Dim destinationFolder As Folder = [NameSpace].Current.GetFolderFromName(destinationFolderName, False)

        '- If the folder already exists that we want to use then don't try to create it.
        If destinationFolder Is Nothing AndAlso ([NameSpace].Current.Offline = False OrElse destinationFolderName.StartsWith([NameSpace].Current.Mailbox.FullName)) Then
            Dim createFolder As String = String.Format("The destination folder '{0}' does not exist." & Environment.NewLine & Environment.NewLine & "Would you like to create it?", destinationFolderName)
            If MessageBox.Show(createFolder, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then

                '- Create the new folder if they want to.
                Try
                    destinationFolder = [NameSpace].Current.GetFolderFromName(destinationFolderName, True)
                Catch ex As Folder.CreateFolderException
                    MessageBox.Show(String.Format("You do not have permission to create a new folder at {0}. A copy of this Done email will be saved to be syncronised later.", destinationFolderName), basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    destinationFolder = Nothing
                End Try
            End If
        End If

        ' Records whether the chosen folder is only the fallback, which decides the success flag
        ' after the copy or move.
        Dim movingToUnsyncedFolder As Boolean = False

        '- If we haven't got a folder then copy it to an unsynchronised folder.
        If destinationFolder Is Nothing Then
            destinationFolderName = IncidentDoneReply.LocalUnsyncedDoneReplyPath

            '- Create the new folder if they want to.
            Try
                destinationFolder = [NameSpace].Current.GetFolderFromName(destinationFolderName, True)
                ' Set only after the fallback folder was found or created without an exception.
                movingToUnsyncedFolder = True
            Catch ex As Folder.CreateFolderException
                MessageBox.Show(String.Format("You do not have permission to create a new folder at {0}. This Done email will only be kept in your Sent Items folder.", destinationFolderName), basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                destinationFolder = Nothing
            End Try
        End If

        '- Copy the mail item to the folder.
        If Not (destinationFolder Is Nothing) AndAlso Me.Parent.FullName <> destinationFolder.FullName AndAlso Not Me.IsMoveAlreadySuccessful Then

            '- Try and copy the item to the destination folder.
            If doCopy Then
                Me.Copy(destinationFolder)
            Else
                Me.Move(destinationFolder)
            End If

            '- Mark the item as moved.
            Me.IsMoveAlreadySuccessful = movingToUnsyncedFolder = False
        End If

        '- Return whether the move was successful.
        Return IsMoveAlreadySuccessful
    End Function

    ''' <summary>
    ''' Adds a "Done." or "Cancelled." block with the incident link, project, date and times to the
    ''' top of the existing body. It keeps the item's current body format.
    ''' </summary>
    Public Sub GenerateBody(ByVal pIsIncidentCancelled As Boolean)
        Dim content As String

        Dim lIncidentID As String
        Dim lHTMLLink As String
        Dim lURL As String
        Dim lDestinationFolder As String
        Dim lDesiredActualHours As String
        Dim lActualHours As String
        Dim lDateCompleted As String
        Dim lIncidentType As String

        lIncidentID = mOriginalIncident.IncidentID
        ' A link is built only when a URL exists and is not the "URL:NotImplemented" marker;
        ' otherwise a plain notice takes its place.
        If (OriginalIncident.DoneIncidentURL <> Nothing AndAlso OriginalIncident.DoneIncidentURL <> String.Empty) AndAlso OriginalIncident.DoneIncidentURL <> "URL:NotImplemented" Then
            lHTMLLink = " <a href='" & OriginalIncident.DoneIncidentURL & "'>" & lIncidentID & "</a>"
        Else
            lHTMLLink = "The URL could not be retrieved."
        End If
        lDestinationFolder = mOriginalIncident.DestinationFolder
        ' With Exchange 2007 the project link is a URL built from the parent folder's EntryID;
        ' otherwise the link target is just the destination folder path.
        If Configuration.ShouldUseExchange2007 Then
            lURL = OutlookFolder.GetExchange2007URL(DirectCast(mOriginalIncident.Parent, IDObject).EntryID, "IPF.Note")
        Else
            lURL = lDestinationFolder
        End If
        ' Hours are passed through TimeSpanFormat to match the "(hh:mm)" labels in the body.
        lDesiredActualHours = TimeSpanFormat(mOriginalIncident.EstimatedHours)
        lActualHours = TimeSpanFormat(mOriginalIncident.ActualHours)
        lDateCompleted = mOriginalIncident.DateCompleted.ToString
        lIncidentType = "Note: This was an 'Additional Item'"

        '- Check the body type and assign the body at the correct position.
        If BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
            Dim intBodyPosition As Integer
            Dim intBodyCloseTagPosition As Integer
            Dim contentString As String
            Dim contentOriginalBodyString As String
            Dim incidentOriginalBody As String = String.Empty

            contentOriginalBodyString = String.Empty
            If pIsIncidentCancelled Then
                contentOriginalBodyString = "<font face='Tahoma'>Cancelled.</font><br><br>" & incidentOriginalBody & "<br><br>"
            Else
                contentOriginalBodyString = "<font face='Tahoma'>Done.</font><br><br>" & incidentOriginalBody & "<br><br>"
            End If
            contentOriginalBodyString &= "<font face='tahoma' size='2'>" & _
                            "-----   Generated by eXtreme Emails!  Version " & strVersion & " -----" & _
                            "<br>" & _
                            "-----   The Simplest Project Management System Available ----" & "<br>" & _
                            "<b>Incident URL:</b> " & lHTMLLink & "<br>" & _
                    "<b>Project:</b> <a href='" & lURL & "'>" & lDestinationFolder & _
                    "</a><br><b>Date:</b> " & lDateCompleted & _
                    "<br><b>Estimated Time</b> (hh:mm): " & lDesiredActualHours & "<br><b>Actual Time</b> (hh:mm): " & lActualHours & " " & "<br>"
            ' The red note appears only for incidents flagged as additional items.
            If mOriginalIncident.IsAdditional Then
                contentOriginalBodyString &= "<font color='Red'> <b> " & lIncidentType & "</b> </font color> <br>"
            End If

            contentOriginalBodyString &= "----- <a href=""http://www.extremeemails.example/eXtremeEmails/"">www.extremeemails.example/eXtremeEmails/</a> ----- </font>"
            contentString = HTMLBody.ToString
            ' The block is placed right after the opening body tag. For "<html><BODY x>hi",
            ' "<body" is found at 6 in the lowered copy, the next ">" is at 14, and the split
            ' point is 15, which gives "<html><BODY x>" + block + "hi".
            intBodyPosition = contentString.ToLower.IndexOf("<body")
            intBodyCloseTagPosition = 0
            If intBodyPosition >= 0 Then
                intBodyCloseTagPosition = _
                    contentString.ToLower.IndexOf(">", _
                                                  intBodyPosition) + 1
            End If
            ' When no ">" follows, IndexOf gives -1 and the position is 0, so the block is simply
            ' prepended to the whole HTML.
            If intBodyCloseTagPosition > 1 Then
                HTMLBody = _
                     contentString.Substring(0, _
                                                         intBodyCloseTagPosition) & _
                                                         contentOriginalBodyString & _
                                                         contentString.Substring(intBodyCloseTagPosition, _
                                                                                  contentString.ToString.Length - _
                                                                                  intBodyCloseTagPosition)
            Else
                HTMLBody = _
                    contentOriginalBodyString & _
                    contentString
            End If

        Else
            '- Find what we need to add to the body.
            content = String.Empty
            If pIsIncidentCancelled Then
                content = "Cancelled." & vbCrLf & vbCrLf & vbCrLf
            Else
                content = "Done." & vbCrLf & vbCrLf & vbCrLf
            End If
            ' Unlike the HTML block, the plain-text block carries no incident link line.
            content &= "----- Generated By eXtreme Emails! Version " & strVersion & " -----" & _
       vbCrLf & "----- The Simplest Project Management System Available ----" & _
       vbCrLf & "Project: " & lDestinationFolder & _
               vbCrLf & "Date: " & lDateCompleted & _
               vbCrLf & "Estimated Time (hh:mm): " & lDesiredActualHours & _
               vbCrLf & "Actual Time (hh:mm):" & lActualHours & vbCrLf
            If mOriginalIncident.IsAdditional Then
                content &= vbCrLf & lIncidentType & vbCrLf
            End If

            '- Add the location of the incident type and location to the body.
            content &= "-----  www.extremeemails.example/eXtremeEmails/  -----" & Me.Body

            '- Assign the body and save to the current item.
            Me.Body = content
        End If
    End Sub

#End Region

#Region " Protected Properties "

    Protected Shared ReadOnly Property LocalDoneReplyPath() As String
        Get
            ' Always rooted at the current mailbox, so this path does not depend on the incident's
            ' destination.
            Return String.Format("{0}\{1}", [NameSpace].Current.Mailbox.FullName, Configuration.LocalDoneReplyFolderPath)
        End Get
    End Property

#End Region

#Region " Private Properties "

    Protected Property IsDoneReply() As Boolean
        Get
            ' A missing property reads as False, matching the shared IsEnvelopeIncidentDoneReply
            ' check.
            Return (Me.GetUserProperty("IsDoneReply") IsNot Nothing AndAlso CType(Me.GetUserProperty("IsDoneReply"), Boolean))
        End Get
        Set(ByVal value As Boolean)
            Me.SetUserProperty("IsDoneReply", value, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo)
        End Set
    End Property

    '- New property that keeps note of whether we successfully managed to put the Done Reply in the DestinationFolder.
    Protected Property IsMoveAlreadySuccessful() As Boolean
        Get
            ' Success shares the MoveAttemptCount property, using -1 as its marker, so no separate
            ' property is stored.
            Return (Me.MoveAttemptCount = -1)
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ' Setting True overwrites any attempt count with -1.
                Me.SetUserProperty("MoveAttemptCount", -1, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)
            ElseIf Me.GetUserProperty("MoveAttemptCount") IsNot Nothing Then
                ' Setting False removes the property entirely, which makes MoveAttemptCount read
                ' as 0 again.
                Me.UserProperties("MoveAttemptCount").Delete()
            End If
        End Set
    End Property

    '- The original incident that this done reply references.
    Protected ReadOnly Property OriginalIncident() As Incident
        Get
            Return mOriginalIncident
        End Get
    End Property

#End Region

#Region " Private Methods "

    Protected Function BuildDoneReplyPath() As String
        ' Destinations inside the Inbox hierarchy use the local done-reply path. Any other
        ' destination D gives "D\" followed by the configured remote done-folder name.
        If Me.DestinationFolder.StartsWith([NameSpace].Current.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).FullName) Then
            Return IncidentDoneReply.LocalDoneReplyPath
        Else
            Return String.Format("{0}\{1}", Me.DestinationFolder, Configuration.RemoteDoneReplyFolderName)
        End If
    End Function

#End Region
End Class
End Namespace
