Imports System.Data
Imports System.Runtime.InteropServices

Imports Microsoft.Office.Interop

Imports Microsoft.Office.Interop.Outlook
Imports CYVETO.Framework.WindowsUI
Imports System.ComponentModel

Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace GalreZa
Public Class MorningGoalsForm
    Inherits BaseForm

    ''' <summary>
    ''' Holds the folders chosen on the last run; LoadPreviousState fills it from the
    ''' cPreviousSelection file, and btnOk_Click clears it and rebuilds it from the current checks
    ''' before saving.
    ''' </summary>
    Dim dsLocalSelection As New DataSet
    Private mLocalSelection As New DataTable
    Dim dsPublicSelection As New DataSet
    Private mPublicSelection As New DataTable
    Private mMapiFolders As New ArrayList
#Region "Folder Entries Functions"
    ''' <summary>
    ''' Pairs a folder's display name with its Outlook folder so that lists of entries can be sorted
    ''' by name.
    ''' </summary>
    Private Structure FolderEntry
        Implements IComparable

        ''' <summary>
        ''' Sorts by FolderName with ordinal-free String.CompareTo, so "Archive" precedes
        ''' "Projects"; a Nothing or non-FolderEntry argument returns -1, placing this entry first.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            If obj Is Nothing Then
                Return -1
            End If
            If Not (TypeOf obj Is FolderEntry) Then
                Return -1
            End If
            Dim entry As FolderEntry = CType(obj, FolderEntry)
            Return Me.FolderName.CompareTo(entry.FolderName)
        End Function
        Dim FolderName As String
        Dim FolderObject As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim FolderNodeText As String

    End Structure

#End Region

    ''' <summary>
    ''' Increased by CheckNodes each time it checks the last segment of a saved path.
    ''' </summary>
    Private numberSelectedFolders As Integer 'keeps note to the number of selected subfolders

    Private FolderCount As Integer
    Private MorningGoalsCheckFileNameLocalFolders As String
    Private MorningGoalsCheckFileNamePublicFolders As String
    Private MorningGoalsCheckLocalFolders As New MorningGoalsCheckXML
    Private MorningGoalsCheckPublicFolders As New MorningGoalsCheckXML
    Private Summary As String
    Dim ImportantItems As Outlook.Items

#Region "Class Level Variables"

    Private IsCancelled As Boolean = False

#End Region

#Region "Constants"

    Private Const StartHiddenTag As String = "IncidentPROCompletedStart"

#End Region

    ''' <summary>
    ''' Count shown in lblNoFolders; tvFolders_AfterChecked adds one per checked node and removes
    ''' one per unchecked node, including checks made in code while the saved selection is restored.
    ''' </summary>
    Private FoldersSelected As Integer = 0
    Private mSelectedFoldersXml As New MorningGoalsCheckXML
    ''' <summary>
    ''' OutlookFolder objects of the checked tree nodes, in the order they were checked;
    ''' tvFolders_AfterChecked adds and removes them, and btnOk_Click passes them to the generator.
    ''' </summary>
    Private mSelectedFolders As New ArrayList
    Private mInbox As OutlookFolder

#Region "Constructor"
    ''' <summary>
    ''' One shared form per process; the designer's Dispose sets this back to Nothing, so the next
    ''' GetMorningGoalsInstance call after closing builds a new form with an empty tree.
    ''' </summary>
    Private Shared MorningGoalsInstance As MorningGoalsForm
    Public Shared Function GetMorningGoalsInstance() As MorningGoalsForm
        If MorningGoalsInstance Is Nothing Then

            MorningGoalsInstance = New MorningGoalsForm
        End If
        Return MorningGoalsInstance
    End Function
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Taken before any folder loading so MorningGoalsForm_Load's Finally block can show the
        ' whole time from construction to the end of loading.
        StartLoadTime = Date.Now

        'Add any initialization after the InitializeComponent() call.
        cPreviousSelection = Configuration.SelectionXmlFile

    End Sub

#End Region
    ''' <summary>
    ''' Path of the XML file holding the previously selected folder names; read by LoadPreviousState
    ''' and written by btnOk_Click.
    ''' </summary>
    Private ReadOnly cPreviousSelection As String
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ProvideFeedbackWithSound(Sound.ClickSound)
        Me.Close()

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click


        'perform action
        ProvideFeedbackWithSound(Sound.ClickSound)
        Control.CheckForIllegalCrossThreadCalls = False

        Common.LogUsage("Morning Goals")
        gAppLog.Info("Usage Log: Morning Goals ...")

        Dim CheckPublicFolder As New CheckPublicFolderMorningGoalsForm
        'Show the WaitCursor
        Me.Cursor = Cursors.WaitCursor

        'Reset the cancelled flag
        IsCancelled = False

        'Check if we need to display the check public folder screen warning
        'Hides the object if the message has already been shown
        Dim PublicFoldersSelected As Integer = 0


        ' Copies the checked folders into a typed array; the generator receives this snapshot, so
        ' later tree changes do not affect it.
        Dim SelectedFolders() As OutlookFolder = CType(mSelectedFolders.ToArray(GetType(OutlookFolder)), OutlookFolder())

        ' Rows are rebuilt from scratch so the saved file lists only the folders checked now, not
        ' those from an earlier run.
        mSelectedFoldersXml.Clear()
        For Each folder As OutlookFolder In SelectedFolders
            ' One inaccessible folder ends the whole OK action before anything is saved or
            ' generated, leaving the dialog open with a normal cursor.
            If eXtremeEmails.GetInstance().CanAccessFolder(folder) Then
                ' Folders holding more than 20 items have their names appended to Summary, one per
                ' line, e.g. a 35-item "Projects" folder adds "Projects" and a newline.
                If folder.Items.Count > 20 Then
                    Summary &= folder.Name & System.Environment.NewLine
                End If
                mSelectedFoldersXml.MorningGoalsCheck.AddMorningGoalsCheckRow(folder.FullName)

                ' Public folders are recognised only by this full-path prefix, so the count stays
                ' zero when every selected folder is in the mailbox or Favorites.
                If folder.FullName.StartsWith("\\Public Folders\") Then

                    'We create the XmlFile for the next time we open
                    'Morning Goals
                    PublicFoldersSelected += 1

                End If
            Else
                ConfigureExchangeServerMessage()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

        Next

        ' The public-folder warning appears only when the user has not opted out and no public
        ' folder is checked; any answer other than Yes abandons the OK action.
        If Not (Configuration.ShouldIgnoreMorningGoalsPublicFolder) AndAlso _
            PublicFoldersSelected = 0 Then

            CheckPublicFolder.ShowDialog()

            If CheckPublicFolder.UserClickedYes = False Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If


        ' The selection is saved whatever folders are checked, and a write failure is ignored so
        ' that generation still goes ahead.
        Try
            mSelectedFoldersXml.WriteXml(cPreviousSelection)
        Catch
        End Try

        Dim SelectedEmailError As Boolean = False
        Dim SelectedItems() As OutlookItem

        ' When the checkbox is off, SelectedItems stays Nothing and is passed to the generator
        ' that way; so too when it is disabled (no emails selected) but left checked by the saved
        ' preference.
        If chkIncludeSelection.Checked AndAlso chkIncludeSelection.Enabled Then
            If eXtremeEmails.GetInstance().CanAccessCurrentFolder() Then

                Dim selection As CYVETO.Framework.VSTO.Outlook.Objects.Selection = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.Selection

                ' Sized to the full selection count; slots for items that OutlookItem.Create
                ' rejects remain Nothing at the end of the array.
                ReDim SelectedItems(selection.Count - 1)

                ' The loop is a little tricky. Since some of the items may be rejected
                ' make sure that the array index doesn't increment unless you
                ' actually accept the item.
                Dim i As Integer = 0
                For Each olItem As CYVETO.Framework.VSTO.Outlook.Objects.Item In selection

                    Try
                        Dim Item As OutlookItem = OutlookItem.Create(olItem)
                        SelectedItems(i) = Item
                        i += 1

                    Catch ex As System.ApplicationException
                        SelectedEmailError = True

                    End Try
                Next
            Else
                MessageBox.Show("Your selected items could not be accessed. Please check your connection.", _
                                    strProductName & " " & strVersion, MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
            End If

        End If

        Dim InboxFolder As OutlookFolder = Nothing


        ' Node 0 is always the Inbox node, because the load handler adds it first; a checked Inbox
        ' already travels in SelectedFolders, so it is passed separately as the summary folder
        ' only when it is unchecked.
        If chkIncludeInboxSummary.Checked AndAlso Not tvFolders.Nodes(0).Checked Then
            InboxFolder = (CType(tvFolders.Nodes(0), Folder)).c
        End If

        Dim worker As New MorningGoalsGenerator(SelectedFolders, SelectedItems, chkIncludePrior.Checked, InboxFolder)
        AddHandler worker.ProgressChanged, AddressOf OnComplete

        ' The checkbox choices are stored before the progress dialog runs, so they persist even if
        ' generation is cancelled or fails.
        Configuration.ShouldAlwaysIncludeInboxSummary = chkIncludeInboxSummary.Checked
        Configuration.ShouldIncludePriorMorningGoals = chkIncludePrior.Checked
        Configuration.ShouldIncludeSelectedMorningGoals = chkIncludeSelection.Checked

        worker.SetShowInboxSummary(Configuration.ShouldShowInfoBlurb)

        ' ShowDialog blocks until the worker finishes; OnComplete is wired to the worker's
        ' ProgressChanged event beforehand so it sees completion and errors.
        Dim form As New ProgressForm(worker, True, True)
        form.StartPosition = FormStartPosition.CenterParent
        form.AllowBubbleExceptions = True

        form.ShowDialog(Me)

        ' If cancelled or exception occurred, there is no email to display.
        If Not (worker.CreatedMessage Is Nothing) Then
            ' Displays the message non-modally, so the inspector exists before its Word editor is
            ' asked for below.
            worker.CreatedMessage.Display(False)
            Try

                Dim mail As Outlook.MailItem = CType(worker.CreatedMessage.StandardDouble, Outlook.MailItem)
                If Not (mail Is Nothing) Then
                    With mail
                        ' Landscape is applied only when the inspector edits with Word; any
                        ' failure in this step is written to the debug output, and the message
                        ' stays displayed in its default orientation.
                        If (DirectCast(.GetInspector(), Outlook._Inspector)).IsWordMail Then
                            Dim wordedit As Microsoft.Office.Interop.Word.Document = (DirectCast(.GetInspector(), Outlook._Inspector)).WordEditor
                            wordedit.PageSetup.Orientation = Microsoft.Office.Interop.Word.WdOrientation.wdOrientLandscape
                        End If
                    End With
                End If
            Catch ex As System.Exception
                Debug.WriteLine("There is not proper Microsoft Word library.")
            End Try

            ' The form closes only after a message was created; when generation is cancelled the
            ' dialog stays open for another try.
            Me.Close()

        End If

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub OnComplete(ByVal sender As Object, ByVal e As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs)

        ' Progress at 100 means the generator has finished, so the form is closed; an exception
        ' reported through the same event is published through the exception manager instead, and
        ' the form stays open.
        If e.Percentage = 100 Then
            'Set the WaitCursor back to normal and close this form
            Me.Cursor = Cursors.Default
            Me.Close()

        ElseIf Not e.Exception Is Nothing Then
            Me.Cursor = Cursors.Default
            Dim ep As System.Exception = e.Exception()
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ep)

        End If
    End Sub

    ''' <summary>
    ''' Restores the checkbox settings and re-checks the saved folders; it must run after the Inbox,
    ''' Favorites and public nodes exist, since it walks those nodes.
    ''' </summary>
    Private Sub LoadPreviousState(ByVal inbox As Folder, _
                ByVal pub As Folder, ByVal fav As Folder)

        chkIncludePrior.Checked = Configuration.ShouldIncludePriorMorningGoals
        chkIncludeSelection.Checked = Configuration.ShouldIncludeSelectedMorningGoals
        ' These run after the load handler enables the selection checkbox, so the stored
        ' preference overrides its automatic check.
        chkIncludeInboxSummary.Checked = Configuration.ShouldAlwaysIncludeInboxSummary

        'If the XML file doesn't exist for loading stuff, we create it automatically
        Dim basedir As String = System.AppDomain.CurrentDomain.BaseDirectory
        If Not IO.File.Exists(cPreviousSelection) Then
            ' On the first run an empty file is created and nothing is restored; an unreadable
            ' file also ends restoration without an error.
            IO.File.CreateText(cPreviousSelection).Close()
        Else
            ' Load in previous selection - XML Serialization

            Try
                mSelectedFoldersXml.ReadXml(cPreviousSelection)
            Catch
                Exit Sub
            End Try

            For Each o As MorningGoalsCheckXML.MorningGoalsCheckRow In mSelectedFoldersXml.MorningGoalsCheck
                ' A saved name such as "\\Mailbox\Inbox\Clients\Acme" splits into "", "",
                ' "Mailbox", "Inbox", "Clients", "Acme"; index 3 selects the root node and the
                ' rest is rejoined as "Clients\Acme".
                Dim folderNameExplode() As String = o.FolderName.Split("\"c)

                Dim LastFolder As String = ""

                ' Only paths with more than four parts have a subfolder; "\\Mailbox\Inbox" has
                ' exactly four, so LastFolder stays empty and the root node itself is checked.
                If folderNameExplode.Length > 4 Then
                    LastFolder = String.Join("\", folderNameExplode, 4, folderNameExplode.Length - 4)
                End If

                If folderNameExplode.Length >= 4 Then
                    ' Each check made here raises AfterCheck, which is how restored folders reach
                    ' mSelectedFolders and the folder count.
                    If folderNameExplode(3) = "Inbox" Then
                        inbox.CheckSubFolder(LastFolder)

                    ElseIf folderNameExplode(3) = "Favorites" Then
                        fav.CheckSubFolder(LastFolder)

                    ElseIf folderNameExplode(3) = "All Public Folders" Then
                        pub.CheckSubFolder(LastFolder)

                    End If
                End If
            Next

        End If

    End Sub

    Private Sub LoadMorningGoalsForm()


    End Sub

    Private Sub MorningGoalsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            'Put the form in a busy state
            Me.Cursor = Cursors.AppStarting

            ' The Inbox node is added first and expanded, because btnOk_Click reads it as
            ' tvFolders.Nodes(0).
            Dim inbox As OutlookFolder = OutlookFolder.Create(CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.GetDefaultFolder(OlDefaultFolders.olFolderInbox))

            Dim inboxNode As New Folder("Inbox (" & inbox.Items.Count & ")", inbox)
            tvFolders.Nodes.Add(inboxNode)
            inboxNode.Expand()

            Dim fav As OutlookFolder
            Dim tmp2 As Folder
            Dim pub As OutlookFolder
            Dim publicNode As Folder
            Dim ExchangeAvailable As Boolean
            Dim workOffline As Boolean
            ' Set ExchangeAvailable to check if the user can access exchange (exchange is installed and is available)
            'Set workoffline to be whether the user is working offline or online

            ExchangeAvailable = eXtremeEmails.GetInstance.CanAccessExchange

            'Public folders node
            If ExchangeAvailable Then
                ' Offline with Exchange present, only Favorites and a red placeholder node are
                ' shown; online, Favorites and the real All Public Folders tree are added.
                workOffline = gOutlookApp.Session.Offline
                If workOffline = True Then
                    ' working offline
                    'Grab favourites node regardless
                    Try
                        fav = OutlookFolder.Create(CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.PublicFolder.GetSubFolder("Favorites"))
                        If Not (fav Is Nothing) Then
                            tmp2 = New Folder(fav)
                            tvFolders.Nodes.Add(tmp2)
                            tmp2.Expand()
                        End If

                        If eXtremeEmails.GetInstance.IsExchangeAvailable Then
                            ' These placeholder nodes have no folder behind them, which
                            ' tvFolders_AfterChecked tests to keep them from being checked.
                            publicNode = New Folder("Public Folders (Not configured)")
                        Else
                            publicNode = New Folder("Public Folders (Unavailable as Offline)")

                        End If
                        publicNode.ForeColor = System.Drawing.Color.Red
                        tvFolders.Nodes.Add(publicNode)
                        publicNode.Expand()


                    Catch
                        'Perhaps the Favourites folder has been deleted in the meantime
                        'This is a special case - we will not allow for any other public folders as it would
                        'Confuse the user. 

                        Exit Sub

                    End Try

                Else
                    ' Working online
                    fav = OutlookFolder.Create(CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.PublicFolder.GetSubFolder("Favorites"))

                    ' Here Favorites is added collapsed, unlike the offline branches, which expand
                    ' it.
                    If Not (fav Is Nothing) Then
                        tmp2 = New Folder(fav)
                        tvFolders.Nodes.Add(tmp2)
                    End If


                    pub = OutlookFolder.Create(CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.GetDefaultFolder(OlDefaultFolders.olPublicFoldersAllPublicFolders))
                    ' Leaving here skips selected-item counting and state restoration, although
                    ' the Finally block still resets the cursor and shows the load time.
                    If pub Is Nothing Then
                        'Setup does not support public folders - exit here instead of smiley face
                        Exit Sub

                    End If
                    publicNode = New Folder("Public Folders", pub)
                    tvFolders.Nodes.Add(publicNode)
                End If


            Else
                'Can't access exchange
                ' add Favourites folder, even if it has been deleted from another machine.

                Try
                    fav = OutlookFolder.Create(CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.PublicFolder.GetSubFolder("Favorites"))

                    If Not (fav Is Nothing) Then
                        tmp2 = New Folder(fav)
                        tvFolders.Nodes.Add(tmp2)
                        ' Expand favorites folder
                        tmp2.Expand()
                    End If

                    'If we have not got an error publicfolders exists, but is not accessible

                    If eXtremeEmails.GetInstance.IsExchangeAvailable Then
                        publicNode = New Folder("Public Folders (Not configured)")
                    Else
                        publicNode = New Folder("Public Folders (Unavailable as Offline)")

                    End If
                    publicNode.ForeColor = System.Drawing.Color.Red
                    tvFolders.Nodes.Add(publicNode)
                    publicNode.Expand()

                Catch
                    'Perhaps the Favourites folder has been deleted in the meantime
                    'This is a special case - we will not allow for any other public folders as it would
                    'Confuse the user

                    Exit Sub
                End Try

            End If


            'Enable the checkbox for included selected items if there are some
            Dim selectedItemsCount As Integer = GetSelectedItemsCount()
            ' With nothing selected in the explorer the checkbox stays disabled, and its label
            ' shows "(0 emails)".
            If selectedItemsCount > 0 Then
                chkIncludeSelection.Enabled = True
                chkIncludeSelection.Checked = True
            End If
            chkIncludeSelection.Text = String.Format(chkIncludeSelection.Tag.ToString, selectedItemsCount)

            'Load the previous state of the form
            Try
                ' Any error while restoring the saved selection is ignored, so the form still
                ' opens with whatever was checked before the failure.
                LoadPreviousState(inboxNode, publicNode, tmp2)

            Catch
            End Try

            inboxNode.EnsureVisible()

            ' Shows the count after restoration, since restored checks have already raised
            ' AfterCheck.
            lblNoFolders.Text = String.Format(lblNoFolders.Tag.ToString, FoldersSelected)

            gAppLog.Info("Morning Goals loaded...")

        Catch ex As ArgumentNullException
            MessageBox.Show("An error occurred while trying to populate folder list. Please try again.", _
                            strProductName & " " & strVersion, MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)

            'cancel the forms loading here
            Me.Close()

        Catch ex9 As NullReferenceException
            MessageBox.Show("An error occurred while trying to populate folder list. Please try again.", _
                            strProductName & " " & strVersion, MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)

            'cancel the forms loading here
            Me.Close()

        Catch ex2 As ApplicationException

            ' The original exception is kept as the inner exception of the published one, and the
            ' full type, text and stack are also logged.
            Dim ex3 As New ApplicationException("An error occurred while populating a folder list: " & _
                                                ex2.Message & ". " & System.Environment.NewLine & _
                                                    "Please try opening Morning Goals again.", ex2)
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex3)
            gAppLog.Error(ex2.GetType().FullName & System.Environment.NewLine & _
                            ex2.ToString & System.Environment.NewLine & _
                            System.Environment.NewLine & ex2.StackTrace)

            'cancel the forms loading here
            Me.Close()

        Finally

            'Display time it took to load this form
            Dim LoadTime As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
            ' The elapsed time is rounded to one decimal place, e.g. 2.347 seconds shows as "Load
            ' Time: 2.3 seconds."
            lblTimeTaken.Text = String.Format(lblTimeTaken.Tag.ToString, Math.Round(LoadTime.TotalSeconds, 1))

            'Reset the FolderCount
            FolderCount = 0

            'Set a default cursor
            Me.Cursor = Cursors.Arrow

            'In case the code above took long, return a default cursor
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    Private Sub llblRulesToBetterEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblRulesToBetterEmail.LinkClicked
        Dim Link As String = "http://www.productsite.example/Methodology/RulestoSuccessfulProjects.aspx#MorningGoals"
        basCYVETOUtils.OpenURL(Link)

    End Sub

    Private Sub tvFolders_AfterChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvFolders.AfterCheck

        ' Unchecking a red placeholder node (offline or not configured: no folder behind it) in
        ' code raises AfterCheck again, which reaches the second branch and exits, so the count
        ' and folder list are never touched for that node.
        If CType(e.Node, Folder).c Is Nothing And e.Node.Checked Then
            '  user should not be able to check this node
            e.Node.Checked = False

        ElseIf CType(e.Node, Folder).c Is Nothing And Not e.Node.Checked Then
            ' user should not be able to uncheck this node
            Exit Sub
        Else

            If e.Node.Checked Then
                FoldersSelected += 1
                ' Relies on every other checkable node being a Folder; the count and the list
                ' change together, so they remain in step.
                mSelectedFolders.Add(CType(e.Node, Folder).c)
            Else
                FoldersSelected -= 1
                mSelectedFolders.Remove(CType(e.Node, Folder).c)
            End If

            lblNoFolders.Text = String.Format(lblNoFolders.Tag.ToString, FoldersSelected)
        End If

    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmOptions As New OptionsForm
        ' Creates the handle and child controls before showing the dialog.
        frmOptions.CreateControl()
        frmOptions.ShowDialog()
        frmOptions.Dispose()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myRegForm As New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, _
                                                           strDocoLink, strCYVETOProductsLink)
        myRegForm.ShowAbout()
    End Sub

    Private Sub mnuKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Const link As String = "http://www.productsite.example/kb/"
        basCYVETOUtils.OpenURL(link)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Disposing also clears the shared instance through the designer's Dispose override.
        dispose(True)
    End Sub

    Private Sub tvFolders_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvFolders.BeforeExpand
        ' Fills the node's children just before they are shown, replacing the empty placeholder
        ' child added in the Folder constructor.
        CType(e.Node, Folder).PrepareNode()
    End Sub

    'used to check folder items loaded when performing the ExpandOperation
    Private Sub CheckOnPreviouslySelectedMorningGoalsFolders(ByVal FolderName() As String, ByVal MainNode As TreeNode)

        Dim i As Integer
        Dim MainNodeExpand As TreeNode = New TreeNode
        Dim FoldersChecked As Boolean

        MainNodeExpand = MainNode

        ' Walking starts at index 2, skipping the two empty parts in front of a "\\" path; only
        ' the last segment is checked, and earlier ones are just expanded.
        For i = 2 To FolderName.GetUpperBound(0)
            If (i = FolderName.GetUpperBound(0)) Then
                FoldersChecked = True
            End If
            ' When a segment has no matching child, the search stays at the same node and looks
            ' for the next segment there.
            If Not (CheckNodes(FolderName(i), MainNodeExpand, FoldersChecked) Is Nothing) Then
                MainNodeExpand = CheckNodes(FolderName(i), MainNodeExpand, FoldersChecked)
            End If
        Next

    End Sub

    'used to check tree nodes loaded when performing the ExpandOperation
    Private Function CheckNodes(ByVal FolderName As String, ByVal MainNode As TreeNode, ByVal Checked As Boolean) As TreeNode

        Dim ExpandTree As TreeNode = New TreeNode
        For Each ExpandTree In MainNode.Nodes
            ' Matches by label prefix, because labels carry an item count, e.g. "Projects" matches
            ' "Projects(12)"; expanding the match triggers BeforeExpand, which loads its children
            ' for the next segment.
            If ExpandTree.Text.StartsWith(FolderName) Then
                If (Checked = True) Then
                    ExpandTree.Checked = True
                    numberSelectedFolders += 1
                End If
                ExpandTree.Expand()

                CheckNodes = ExpandTree
                Exit Function
            End If
        Next

    End Function

    Private Function GetSelectedItemsCount() As Integer
        Dim explorer As Microsoft.Office.Interop.Outlook.Explorer = gOutlookApp.ActiveExplorer
        Try
            ' When Outlook reports the explorer closed, the exception is swallowed and the
            ' function ends without a Return, giving the Integer default 0; other COM errors are
            ' rethrown.
            Return explorer.Selection.Count

        Catch e As COMException
            If e.Message = "The Explorer has been closed and cannot be used for further operations. Review your code and restart Outlook." Then
                'do nothing
            Else
                Throw e

            End If
        End Try
    End Function

    Private Function doCheckPreviousMorningGoalsItems(ByVal dtselection As DataTable, ByVal mainNode As TreeNode) As Integer


        Dim selectedItemsCount As Integer = 0

        If dtselection IsNot Nothing Then
            For Each previousEmailRowItem As DataRow In dtselection.Rows

                Dim FolderNamewithStoreOwner() As String

                Try
                    If FolderNamewithStoreOwner(0) = "Public Folders" And FolderNamewithStoreOwner(1) = "Favorites" Then


                        selectedItemsCount += 1

                    End If
                Catch ex As IndexOutOfRangeException

                End Try
            Next

        End If

        ' With Exchange reachable, the rows counted as Public Folders\Favorites are left out of
        ' the result; with no table the count is 0.
        If dtselection IsNot Nothing Then


            Dim ssForm As eXtremeEmails = eXtremeEmails.GetInstance()
            If ssForm.CanAccessExchange Then
                Return dtselection.Rows.Count - selectedItemsCount
            Else
                Return dtselection.Rows.Count
            End If

        Else
            Return 0
        End If


    End Function

    Private Sub lblKBVPN_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblKBVPN.LinkClicked
        basCYVETOUtils.OpenURL("http://www.productsite.example/kb/KB.aspx?KBID=Q1999031")
    End Sub


    ''' <summary>
    ''' Tree node that wraps an Outlook folder; nodes built from a name alone have no folder in c
    ''' and no children, as with the red placeholder nodes.
    ''' </summary>
    Private Class Folder
        Inherits TreeNode

        Sub New(ByVal name As String)
            Me.New(name, Nothing)
        End Sub

        Sub New(ByVal folder As OutlookFolder)
            ' The label gets the item count with no space, e.g. a Favorites folder with 12 items
            ' shows as "Favorites(12)".
            Me.New(String.Format(folder.Name & "(" & folder.Items.Count.ToString & ")"), folder)

        End Sub
        Sub New(ByVal name As String, ByVal folder As OutlookFolder)
            Me.Text = name

            If Not folder Is Nothing Then
                Me.c = folder
                Me.Name = name
                Me.Path = folder.FullName
                Me.EntryId = CType(folder, CYVETO.Framework.VSTO.Outlook.Objects.IDObject).EntryID
                Me.StoreId = CType(folder, CYVETO.Framework.VSTO.Outlook.Objects.IDObject).StoreID
                ' The empty child gives the node an expand button; PrepareNode treats an
                ' empty-text first child as "not loaded yet".
                Me.Nodes.Add(String.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Walks a backslash path one level at a time by matching c.Name, so item counts in labels
        ''' do not matter, e.g. "Clients\Acme" splits into current "Clients" and deeper "Acme" and
        ''' recurses into the Clients node.
        ''' </summary>
        Public Function CheckSubFolder(ByVal path As String) As Boolean
            If path = "" Then
                Me.Checked = True
                Return True
            Else
                Me.PrepareNode()
                Me.Expand()
                Dim current As String
                Dim deeper As String
                Dim delim As Integer = path.IndexOf("\")
                If delim = -1 Then
                    current = path
                    deeper = ""
                Else
                    current = path.Substring(0, delim)
                    deeper = path.Substring(delim + 1)
                End If

                For Each f As Folder In Me.Nodes
                    ' A child whose name equals the whole remaining path is checked and the loop
                    ' continues; True is returned only from a recursion that reaches an empty
                    ' path.
                    If f.c.Name = path Then
                        f.Checked = True
                    ElseIf f.c.Name = current Then
                        Return f.CheckSubFolder(deeper)
                    End If
                Next
                Return False
            End If
        End Function

        Public Sub PrepareNode()

            ' Non-zero means the first child has real text, so the children are already loaded and
            ' the folder collection is not enumerated again.
            Dim isFirstNode As Integer = If((Me.FirstNode Is Nothing OrElse Me.FirstNode.Text = String.Empty), 0, 1)
            If isFirstNode Then Return
            ' Clearing first removes the placeholder; if enumeration fails, the node is left
            ' empty, so the next expand finds no first child and tries again.
            Me.Nodes.Clear()

            'root node
            If c Is Nothing Then Return

            Try
                For Each fd As CYVETO.Framework.VSTO.Outlook.Objects.Folder In c.Folders

                    ' Subfolders whose names start with "zs", or that report IsAvailable as false,
                    ' never appear in the tree.
                    If Not (fd.Name.StartsWith("zs")) And fd.IsAvailable Then
                        Me.Nodes.Add(New Folder(OutlookFolder.Create(fd)))
                    End If
                Next
            Catch
                MessageBox.Show("Folders could not be extracted. Please check if your network connection is enabled", _
                                strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End Try
        End Sub


        Public ReadOnly Name As String
        Public ReadOnly Path As String
        Public ReadOnly EntryId As String
        Public ReadOnly StoreId As String
        Public ReadOnly c As OutlookFolder
    End Class

#Region "Class to hold Folders collection"
    ''' <summary>
    ''' Typed wrapper over CollectionBase; the indexer casts each stored entry back to Folder, and
    ''' Add returns the index of the new entry.
    ''' </summary>
    Private Class FolderList
        Inherits CollectionBase

        Default Public Property Item(ByVal i As Integer) As Folder
            Get
                Return CType(List(i), Folder)
            End Get

            Set(ByVal value As Folder)
                List(i) = value
            End Set
        End Property

        Public Function Add(ByVal f As Folder) As Integer
            Return List.Add(f)
        End Function
    End Class


#End Region

End Class
End Namespace
