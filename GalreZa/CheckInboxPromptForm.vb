Imports CYVETO.Framework.VSTO.Outlook

Namespace GalreZa
''' <summary>
''' Asks whether the completed incidents left in the Inbox's zsCompleted folder should move to the
''' Inbox completed folder of the options (Configuration.InboxCompletedFolder). Its Yes and No
''' handlers are also called directly when a standing answer is stored (ShouldAlwaysMoveCompleted,
''' ShouldIgnoreMoveCompleted); "Remember my answer" stores it.
''' </summary>
Public Class CheckInboxPromptForm

    Private Const cCompletedFolderName As String = "zsCompleted"

    ''' <summary>
    ''' The Inbox's zsCompleted folder, or Nothing when it does not exist.
    ''' </summary>
    Private Function GetInboxCompletedItemsFolder() As Objects.Folder
        Dim currentNamespace As Objects.NameSpace = Objects.NameSpace.Current
        Dim inbox As Objects.Folder = currentNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
        Return currentNamespace.GetFolderFromName(inbox.FullName & "\" & cCompletedFolderName)
    End Function

    ''' <summary>
    ''' Counts the items in the Inbox's zsCompleted folder; 0 when there is no such folder.
    ''' </summary>
    Public Function NumOfZsCompletedItemsInInbox() As Integer
        Dim completedItems As Objects.Folder = GetInboxCompletedItemsFolder()
        If completedItems Is Nothing Then Return 0
        Return completedItems.Items.Count
    End Function

    ''' <summary>
    ''' Moves every item of the Inbox's zsCompleted folder to the Inbox completed folder, creating
    ''' it when missing. The items are collected first, so moving does not disturb the walk.
    ''' </summary>
    Private Sub MoveZsCompletedItems()
        Dim completedItems As Objects.Folder = GetInboxCompletedItemsFolder()
        If completedItems Is Nothing Then Exit Sub

        Try
            Dim destinationFolder As Objects.Folder = Objects.NameSpace.Current.GetFolderFromName(Configuration.InboxCompletedFolder, True)
            Dim itemsToMove As New List(Of Objects.Item)
            For Each completedItem As Objects.Item In completedItems.Items
                itemsToMove.Add(completedItem)
            Next
            For Each completedItem As Objects.Item In itemsToMove
                completedItem.Move(destinationFolder)
            Next
        Catch ex As Objects.Folder.CreateFolderException
            MessageBox.Show("You do not have permission to create a new folder.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As ApplicationException
            MessageBox.Show("Not every completed item could be moved: " & ex.Message, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Public Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Me.Cursor = Cursors.WaitCursor
        MoveZsCompletedItems()
        Me.Cursor = Cursors.Default
        If Me.chkDontShow.Checked Then Configuration.ShouldAlwaysMoveCompleted = True
        Me.Close()
    End Sub

    Public Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
        If Me.chkDontShow.Checked Then Configuration.ShouldIgnoreMoveCompleted = True
        Me.Close()
    End Sub

    Private Sub CheckInboxPromptForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtText.Text = String.Format("There are {0} completed items in your Inbox's {1} folder.{2}{2}Do you want to move them to {3}?", _
            NumOfZsCompletedItemsInInbox(), cCompletedFolderName, Environment.NewLine, Configuration.InboxCompletedFolder)
    End Sub
End Class
End Namespace
