Option Strict On
Option Explicit On

Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports System.Windows.Forms

Imports Outlook = Microsoft.Office.Interop.Outlook


''' ---------------------------------------------------------------------------------
''' <summary>
''' this handles the synchronisation event and tries to move the IncidentDoneReply 
''' on the virtual server to the zsSent folder. on the Outlook server.
''' </summary>
''' ---------------------------------------------------------------------------------
Namespace GalreZa
Partial Public Class ThisApplication

    Private Sub mySyncObject_SyncStart()

    End Sub

    'this handles the synchronisation event and tries to move the IncidentDoneReply
    ' on the virtual server to the zsSent folder. on the Outlook server.
    Private Sub mySyncObject_SyncEnd()

        ' sync problem - done emails (just deleting not working)
        SyncProblemDoneEmails()

    End Sub

    ''' <summary>
    ''' Works through the local folder of unsynced done replies. Each reply gets one
    ''' MoveToZsSent(False) attempt, a failed move raises its attempt count, and once the count
    ''' exceeds DoneReplyMaxMoveAttempts the reply is deleted. Example: with a limit of 3, a reply
    ''' whose count goes from 3 to 4 is deleted in that same pass. Items that are not done replies
    ''' are deleted outright.
    ''' </summary>
    Private Sub SyncProblemDoneEmails()
        Dim unsyncedItems As Folder

        Dim mailItem As Item
        Dim wrappedItem As OutlookItem

        Dim doneItem As IncidentDoneReply
        Dim moved As Boolean

        Try
            ' Finally restores the default cursor, even when an exception escapes.
            Cursor.Current = Cursors.WaitCursor

            unsyncedItems = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(IncidentDoneReply.LocalUnsyncedDoneReplyPath, False)          ' get the unsynced done reply emails.

            ' A folder that isn't found (Nothing) or that is empty leaves nothing to do.
            If unsyncedItems IsNot Nothing AndAlso unsyncedItems.Items.Count <> 0 Then
                For Each mailItem In unsyncedItems.Items
                    wrappedItem = OutlookItem.Create(mailItem)
                    If Not mailItem Is Nothing AndAlso CBool(IncidentDoneReply.IsEnvelopeIncidentDoneReply(wrappedItem)) Then
                        doneItem = New IncidentDoneReply(wrappedItem)
                        moved = doneItem.MoveToZsSent(False)

                        If Not moved Then doneItem.IncrementMoveAttemptCount()
                        If doneItem.MoveAttemptCount > Configuration.DoneReplyMaxMoveAttempts Then doneItem.Delete()
                    Else
                        'it is not a done reply, delete it.
                        mailItem.Delete()
                    End If
                Next
            End If
        Catch pEx As Exception
            ' A failure on any one item ends the whole pass and is rethrown as an
            ' IncidentException; items not yet reached stay in the folder.
            Throw New Incident.IncidentException("The item could not be moved to the zsSent folder.", pEx)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub mySyncObject_SyncProgress(ByVal State As Outlook.OlSyncState, ByVal Description As String, ByVal Value As Integer, ByVal Max As Integer)

    End Sub

    Private Sub mySyncObject_OnError(ByVal Code As Integer, ByVal Description As String)

    End Sub

End Class
End Namespace
