Imports CYVETO.eXtremeEmails.Common.Utility
Imports Microsoft.Office.Interop.Outlook

Namespace CalveRex
''' <summary>
''' Shows the given release folders as a checked list and, when the form closes with OK, turns the
''' checked entries back into OutlookFolder objects for the caller to read through SelectedFolders
''' and IsMergedReports. The constructor stores the MAPIFolder list, Load adds one unchecked entry
''' per folder in the same order, and FormClosing relies on that order to map each checked index
''' back to its folder. The select-all box and the list's ItemCheck event keep each other and the
''' count label in step. Both handlers share _suspendRepeat, so a change one handler makes is not
''' handled again by the other.
''' </summary>
Public Class ReleaseFoldersSelectionForm

#Region " Fields / Properties "

    ''' <summary>
    ''' Source folders; entry i of chklbxReleaseFolders always stands for item i of this list.
    ''' </summary>
    Private _folderList As List(Of MAPIFolder)
    ''' <summary>
    ''' Built in FormClosing only when the form closes with OK and at least one entry is checked;
    ''' until then it stays Nothing.
    ''' </summary>
    Private _selectedFolderList As List(Of OutlookFolder)
    ''' <summary>
    ''' True while a handler is changing check states, so the other handler's event returns at once.
    ''' </summary>
    Private _suspendRepeat As Boolean = False

    Public ReadOnly Property SelectedFolders() As List(Of OutlookFolder)
        Get
            Return _selectedFolderList
        End Get
    End Property

    Public ReadOnly Property IsMergedReports() As Boolean
        Get
            Return Me.chkMergedEmails.Checked
        End Get
    End Property

#End Region

#Region " Construtor "

    Public Sub New(ByVal folders As List(Of MAPIFolder))
        MyBase.New()

        'Initialize the component
        InitializeComponent()

        If folders Is Nothing Then
            Throw New ArgumentException("Folder list must not be nothing.")
        End If

        If folders.Count = 0 Then
            Throw New ArgumentException("Folder list must contain items.")
        End If

        _folderList = folders
    End Sub

#End Region

#Region "  EventHandler methods <> "

    Private Sub ReleaseFoldersSelectionForm_Load(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles MyBase.Load

        Me.chklbxReleaseFolders.BeginUpdate()

        For counter As Integer = 0 To _folderList.Count - 1
            ' Entries are added in list order, so an entry's index is also its folder's index in
            ' _folderList.
            Me.chklbxReleaseFolders.Items.Add(OutlookFolder.Create(_folderList(counter)).DisplayName, False)
        Next

        Me.chklbxReleaseFolders.EndUpdate()

    End Sub

    Private Sub ReleaseFoldersSelectionForm_FormClosing(ByVal sender As System.Object, _
                                                        ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                        Handles Me.FormClosing

        If Me.DialogResult = Windows.Forms.DialogResult.OK Then

            If Me.chklbxReleaseFolders.CheckedItems.Count <> 0 Then

                _selectedFolderList = New List(Of OutlookFolder)

                For index As Integer = 0 To Me.chklbxReleaseFolders.Items.Count - 1
                    If Me.chklbxReleaseFolders.GetItemChecked(index) = True Then
                        _selectedFolderList.Add(OutlookFolder.Create(_folderList(index)))
                    End If
                Next

            Else

                ' No is the default button; answering No cancels the close and keeps the dialog
                ' open, while Yes lets it close with OK and no folder list.
                If Windows.Forms.DialogResult.No = MessageBox.Show("You did not select any folder from the list." _
                                                         & Environment.NewLine & "Do you want to close this form?", _
                                                         "No Selection Detected", _
                                                         MessageBoxButtons.YesNo, _
                                                         MessageBoxIcon.Question, _
                                                         MessageBoxDefaultButton.Button2) Then
                    _selectedFolderList = Nothing
                    e.Cancel = True
                End If

            End If

        End If
    End Sub


    Private Sub ToggleAllReleases(ByVal isChecked As Boolean)
        For index As Integer = 0 To Me.chklbxReleaseFolders.Items.Count - 1
            Me.chklbxReleaseFolders.SetItemChecked(index, isChecked)
        Next
    End Sub

    Private Sub chkSelectAll_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckStateChanged
        ' don't handle indeterminate user checks (not)
        If _suspendRepeat = True Then Exit Sub ' prevents being called in a recursive loop

        _suspendRepeat = True ' stop recursive loop
        ' The flag suppresses ItemCheck during ToggleAllReleases, so the label is updated here
        ' instead; by then the checked count equals Items.Count.
        If Me.chkSelectAll.CheckState = CheckState.Checked Then
            Me.ToggleAllReleases(True)
            Me.lblAmountSelected.Text = Me.chklbxReleaseFolders.CheckedItems.Count.ToString & " Folder(s) Currently Selected."
        Else
            ' Unchecking the box unchecks every entry.
            Me.ToggleAllReleases(False)
            Me.lblAmountSelected.Text = Me.chklbxReleaseFolders.CheckedItems.Count.ToString & " Folder(s) Currently Selected."
        End If
        _suspendRepeat = False ' reset flag
    End Sub

    Private Sub chklbxReleaseFolders_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklbxReleaseFolders.ItemCheck

        If _suspendRepeat = True Then Exit Sub ' prevents being called in a recursive loop

        _suspendRepeat = True ' stop recursive loop
        Dim checkedAndUnchecked As Integer = 0

        If e.NewValue = CheckState.Checked Then
            checkedAndUnchecked = 1
        Else
            checkedAndUnchecked = -1
        End If

        ' ItemCheck fires before the entry changes, so the current count plus the delta is the
        ' count after the change; with 3 entries and 2 checked, checking the third gives 2 + 1 =
        ' 3, which selects Checked below.
        Dim oldCount As Integer = Me.chklbxReleaseFolders.CheckedItems.Count + checkedAndUnchecked

        ' Any count between none and all makes the select-all box Indeterminate.
        Select Case oldCount
            Case 0 : Me.chkSelectAll.CheckState = CheckState.Unchecked
            Case Me.chklbxReleaseFolders.Items.Count : Me.chkSelectAll.CheckState = CheckState.Checked
            Case Else : Me.chkSelectAll.CheckState = CheckState.Indeterminate
        End Select

        ' Uses the same after-change count, because CheckedItems does not yet include this change.
        Me.lblAmountSelected.Text = (Me.chklbxReleaseFolders.CheckedItems.Count + checkedAndUnchecked).ToString() & " Folder(s) Currently Selected."
        _suspendRepeat = False ' reset flag
    End Sub

#End Region

End Class
End Namespace
