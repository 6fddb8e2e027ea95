Imports Microsoft.Office.Interop

Namespace GalreZa
''' <summary>
''' Provides a form that allow users to check several folders.
''' </summary>
Public Class ReleaseFoldersSelectionForm

#Region "Class Variables"

    ''' <summary>
    ''' Holds the folder list that the user selected from main form.
    ''' </summary>
    Private _folderList As List(Of Outlook.MAPIFolder)

    ''' <summary>
    ''' Holds the folder that the user submited with a check.
    ''' </summary>
    Private _selectedFolderList As List(Of OutlookFolder)

    ''' <summary>
    ''' Suspend repeating.
    ''' </summary>
    Private _suspendRepeat As Boolean = False
#End Region 'Class Variables

    ''' <summary>
    ''' Initialize a new instance of the <see cref="ReleaseFoldersSelectionForm">ReleaseFoldersSelectionForm</see> class.
    ''' </summary>
    ''' <param name="folders">The selected folders that must be release folders.</param>
    ''' <exception cref="ArgumentException">Folder list must not be nothing.</exception>
    ''' <exception cref="ArgumentException">Folder list must contain items.</exception>
    Public Sub New(ByVal folders As List(Of Outlook.MAPIFolder))
        MyBase.New()

        ' This method call is required by the Windows Form Designer.
        InitializeComponent()

        ' The checks run after InitializeComponent, so a Nothing or empty list throws only once
        ' the controls have been built.
        If folders Is Nothing Then
            Throw New ArgumentException("Folder list must not be nothing.")
        End If
        If folders.Count = 0 Then
            Throw New ArgumentException("Folder list must contain items.")
        End If

        ' The caller's list is kept by reference, and both the load and closing handlers index
        ' into it by position, so its order must not change while the dialog is open.
        Me._folderList = folders

    End Sub

#Region "Properties"

    ''' <summary>
    ''' Get the Release Folder Objects selected.
    ''' </summary>
    Public ReadOnly Property SelectedFolders() As List(Of OutlookFolder)
        Get
            ' This is Nothing until an OK close with at least one checked item. It also stays
            ' Nothing when the user confirms closing with no selection, even though DialogResult
            ' is then OK.
            Return Me._selectedFolderList
        End Get
    End Property


    ''' <summary>
    ''' Gets the boolean flag for the "Merged Report" check box.
    ''' </summary>
    Public ReadOnly Property IsMergedReports() As Boolean
        Get
            ' This reads the box live; the designer starts it checked.
            Return Me.chkMergedEmails.Checked
        End Get
    End Property

#End Region ' Properties

#Region "Private Methods"

    Private Sub ReleaseFoldersSelectionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chklbxReleaseFolders.BeginUpdate()
        ' Items are added unchecked and in the same order as _folderList, so list index i always
        ' matches _folderList(i); the closing handler relies on that.
        For i As Integer = 0 To Me._folderList.Count - 1
            Me.chklbxReleaseFolders.Items.Add( _
                OutlookFolder.Create(Me._folderList(i)).DisplayName, False)
        Next
        chklbxReleaseFolders.EndUpdate()
    End Sub

    Private Sub ReleaseFoldersSelectionForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only an OK close builds the result; Cancel or the window's close button leaves it
        ' untouched.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            If chklbxReleaseFolders.CheckedItems.Count <> 0 Then
                Me._selectedFolderList = New List(Of OutlookFolder)
                ' For example, with three folders and items 0 and 2 checked, the result holds new
                ' OutlookFolder objects for folders 0 and 2, in that order.
                For i As Integer = 0 To Me.chklbxReleaseFolders.Items.Count - 1
                    If Me.chklbxReleaseFolders.GetItemChecked(i) Then
                        Me._selectedFolderList.Add(OutlookFolder.Create(Me._folderList(i)))
                    End If
                Next
            Else
                ' Button2 is the default, so pressing Enter answers No and keeps the dialog open.
                If Windows.Forms.DialogResult.No = MessageBox.Show( _
                "You did not select any folder from the list." & Environment.NewLine & _
                "Do you want to close this form?", _
                "No Selection Detected", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) Then
                    Me._selectedFolderList = Nothing
                    ' Cancelling the close leaves the form open with its checks intact, so the
                    ' user can pick again.
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each SetItemChecked raises ItemCheck, so callers must set _suspendRepeat first or the count
    ''' logic would run once per item.
    ''' </summary>
    Private Sub ToggleAllReleases(ByVal isChecked As Boolean)
        For i As Integer = 0 To chklbxReleaseFolders.Items.Count - 1
            chklbxReleaseFolders.SetItemChecked(i, isChecked)
        Next
    End Sub
#End Region 'Private Methods

#Region "Ctrl Methods"

    Private Sub chkSelectAll_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckStateChanged
        ' The flag stops re-entry, because setting CheckState here or checking items raises the
        ' other handler and this one again.
        If Me._suspendRepeat Then Return
        Me._suspendRepeat = True
        If chkSelectAll.CheckState = CheckState.Checked Then
            ToggleAllReleases(True)
        Else
            ' Leaving the Checked state clears every item and leaves the box Unchecked.
            ToggleAllReleases(False)
            chkSelectAll.CheckState = CheckState.Unchecked
        End If
        ' The label is set directly because the ItemCheck handler was suppressed while the
        ' items changed.
        Me.lblAmountSelected.Text = chklbxReleaseFolders.CheckedItems.Count.ToString & " Folder(s) Currently Selected."
        Me._suspendRepeat = False
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so CheckedItems still holds the old count
    ''' and the delta below corrects it.
    ''' </summary>
    Private Sub chklbxReleaseFolders_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklbxReleaseFolders.ItemCheck
        If Me._suspendRepeat Then Return
        Me._suspendRepeat = True
        Dim checkedItemCount As Integer = 0
        Dim newCheckedCount As Integer

        'e.NewValue is the value of checked
        'GetItemChecked is current value before checked.
        If e.NewValue = CheckState.Checked Then
            ' For example, with 4 items and 3 checked, checking the fourth gives 3 + 1 = 4, which
            ' equals Items.Count, so select-all becomes Checked. Unchecking one of 2 checked items
            ' gives 1, which shows Indeterminate.
            checkedItemCount = 1
        Else
            'If it can detect the unchecked item and it is currently checked,
            'one is alpable to decrease it resulting in 1 less unchecked item.
            checkedItemCount = -1
        End If

        'Count the number of checked item!
        newCheckedCount = chklbxReleaseFolders.CheckedItems.Count + checkedItemCount

        If newCheckedCount = 0 Then
            ' Setting the state raises CheckStateChanged, which returns at once because the flag
            ' is set.
            chkSelectAll.CheckState = CheckState.Unchecked
        ElseIf newCheckedCount = chklbxReleaseFolders.Items.Count Then
            chkSelectAll.CheckState = CheckState.Checked
        Else
            chkSelectAll.CheckState = CheckState.Indeterminate
        End If

        'Show the number checked item we have calulated or the number of checked
        'item we have opted out.
        Me.lblAmountSelected.Text = (chklbxReleaseFolders.CheckedItems.Count + checkedItemCount).ToString() & " Folder(s) Currently Selected."
        ' The flag is cleared only at the end, so the next user click is handled normally.
        Me._suspendRepeat = False

    End Sub

#End Region 'Ctrl Methods

End Class
End Namespace
