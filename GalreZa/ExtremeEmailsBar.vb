Imports System.Windows.Forms
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports ex = CYVETO.Framework.VSTO.Outlook.AddIns
Imports tools = Microsoft.Office.Core
Imports excel = Microsoft.Office.Interop.Excel
Imports outlook = Microsoft.Office.Interop.Outlook

Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.Extensions
Imports CYVETO.Framework.WindowsUI
Imports SWF = System.Windows.Forms

Namespace GalreZa
    ''' <summary>
    ''' A toolbar whose buttons each map to a private click handler. The same handlers can also be
    ''' reached by tag through InvokeProperButtonHandler, which passes the bar itself as sender. No
    ''' handler here reads sender, so both routes behave the same.
    ''' </summary>
    Public Class ExtremeEmailsBar
        Inherits ex.CommandBar

        ' Specify Button variables for Toolbar
        Private IncidentButton As ExtremeEmailButton
        Private ApplyViewButton As ExtremeEmailButton
        Private PriorityUpButton As ExtremeEmailButton
        Private PriorityDownButton As ExtremeEmailButton
        Private MorningGoalButton As ExtremeEmailButton
        Private ReportsButton As ExtremeEmailButton
        Private OptionButton As ExtremeEmailButton

        Private ExportSelectionButton As ExtremeEmailButton
        Private DevNotesButton As ExtremeEmailButton

        Private TimerButton As ExtremeEmailButton
        ''' <summary>
        ''' The incident the timer was first opened for. It is set the first time the timer button
        ''' opens a TimerForm. While the caption reads "View Timer" it is reused on every later
        ''' click, whatever item is then selected.
        ''' </summary>
        Private TimerIncidentInstance As Incident

        Private SyncButton As ExtremeEmailButton

        ' Specify if the user is allowed to write (draft) emails.
        Private mCanAccessExchange As Boolean

        ' Declare New Event Handlers.
        Private hndlrIncident_Click As New EventHandler(AddressOf mcmdIncident_Click)
        ''' <summary>
        ''' The delegates are kept in fields rather than created inline. That way the instance
        ''' MakeButton attaches, the one stored in tblHash and the one ReleaseResources removes are
        ''' the same object.
        ''' </summary>
        Private hndlrApplyView_Click As New EventHandler(AddressOf mcmdApplyView_Click)
        Private hndlrPriorUp_Click As New EventHandler(AddressOf mcmdPriorityUp_Click)
        Private hndlrPriorDown_Click As New EventHandler(AddressOf mcmdPriorityDown_Click)
        Private hndlrReports_Click As New EventHandler(AddressOf mcmdReports_Click)
        Private hndlrOption_Click As New EventHandler(AddressOf mcmdIncidentOptions_Click)
        Private hndlrMornGoals_Click As New EventHandler(AddressOf mcmdMorningGoals_Click)
        Private hndlrExportSel_Click As New EventHandler(AddressOf mcmdExportExcel_Click)
        Private hndlrDevNotes_Click As New EventHandler(AddressOf mcmdDevNotes_Click)
        Private hndlrTimer_Click As New EventHandler(AddressOf mcmdTimer_Click)
        Private hndlrSync_Click As New EventHandler(AddressOf mcmdSync_Click)
        ''' <summary>
        ''' Captured once, when the field initializers run at construction. IsValidSelection uses
        ''' this stored instance. Other methods read ThisApplication.CYVETOOutlookInstance or
        ''' gOutlookApp at the moment they run.
        ''' </summary>
        Private currentOutlookApp As ApplicationObject = ThisApplication.CYVETOOutlookInstance

        ' Specify this Dictionary collection to handle all ButtonClick eventHandlers to be defined in the CommandBar ctor.
        Private tblHash As Dictionary(Of String, EventHandler) = New Dictionary(Of String, EventHandler)

        Public Sub New(ByVal registered As Boolean)
            MyBase.New()

            Me.Name = "CYVETO eXtreme Emails!"

            ' Assign these properties for MessageBoxHelper class to set the Title .        
            MessageBoxHelper.ProductName = strProductName
            ' Both title values are assigned before any button exists, so every message raised
            ' through MessageBoxHelper afterwards already carries them.
            MessageBoxHelper.ProductVersion = verVersion

            ''''''''''''''''''''''' >> Add Buttons to Toolbar << '''''''''''''''''''''''''''
            ' Note: Any change to add or delete or any arrangements made in the buttons, 
            ' will NOT be reflected in the frmToolbarCustomize form unless any Conrol/PictureBox in 
            ' frmToolbarCustomize is ADDED/DELETED/ARRANGED respectively. 

            Me.IncidentButton = MakeButton(190, "Incident", "Generate Incident from selected item(s)", Me.hndlrIncident_Click, , "!<GalreZa>", "CYVETO eXtreme Emails!", registered)

            ' The caption "Start Timer" set here is also the timer state that DisplayIncident
            ' tests with an exact comparison. Any code that puts the caption back must use the
            ' same text, or the next click will reuse the stored incident instead of starting a
            ' new one. The timer and sync buttons both use FaceId 33, so only their captions and
            ' tooltips tell them apart.
            Me.TimerButton = MakeButton(33, "Start Timer", "Start the timer for this incident.", Me.hndlrTimer_Click, , "!<GalreZa>", "Timer", registered)
            Me.SyncButton = MakeButton(33, "Sync Timer Log", "Synchronize the Timer log data with Server.", Me.hndlrSync_Click, , "!<GalreZa>", "SyncTimerLog", registered)

            ' "registered" is passed as pbolEnabled for every button. When it is False, MakeButton
            ' creates nothing, every button field stays Nothing and tblHash stays empty. The tag
            ' strings passed here become the keys of tblHash, so they must all differ:
            ' Dictionary.Add throws ArgumentException on a repeated key.
            Me.ApplyViewButton = MakeButton(1020, "Apply View", "Recreate Contoso eXtreme Emails! Custom View", Me.hndlrApplyView_Click, , "!<GalreZa>", "RecreateView", registered)
            Me.PriorityUpButton = MakeButton(38, "Priority Up", "Increment Priority", Me.hndlrPriorUp_Click, , "!<GalreZa>", "PriorityUp", registered)
            Me.PriorityDownButton = MakeButton(40, "Priority Down", "Decrement Priority", Me.hndlrPriorDown_Click, , "!<GalreZa>", "PriorityDown", registered)
            Me.ReportsButton = MakeButton(593, "Reports", "Reports", Me.hndlrReports_Click, , "!<GalreZa>", "Reports", registered)
            Me.MorningGoalButton = MakeButton(45, "Morning Goals", "Morning Goals", Me.hndlrMornGoals_Click, , "!<GalreZa>", "MorningGoals", registered)
            Me.OptionButton = MakeButton(2135, "Options", "View Options property page", Me.hndlrOption_Click, , "!<GalreZa>", "Options", registered)

            ' The export handler does not go through IsValidSelection, so it accepts any number of
            ' selected items. Add Notes, below, requires exactly one.
            Me.ExportSelectionButton = MakeButton(263, "Export Selection", "Export Current Selection to a New Excel Spreadsheet", Me.hndlrExportSel_Click, , "!<GalreZa>", "ExportToExcel", registered)

            Me.DevNotesButton = MakeButton(2041, "Add Notes", "Add your Notes to the current incident", Me.hndlrDevNotes_Click, , "!<GalreZa>", "AddDeveloperNotes", registered)

            ' Sound Feedback for loading the addin.
            ProvideFeedbackWithSound(Sound.WaveSound)

        End Sub

        ''' <summary>
        ''' MakeButton procedure to Add Buttons to the Toolbar
        ''' </summary>
        ''' <param name="faceID"></param>
        ''' <param name="caption"></param>
        ''' <param name="toolTipText"></param>
        ''' <param name="handler"></param>
        ''' <param name="buttonStyle"></param>
        ''' <param name="pstrOnAction"></param>
        ''' <param name="pstrTag"></param>
        ''' <param name="pbolEnabled"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function MakeButton(ByVal faceID As Integer, ByVal caption As String, ByVal toolTipText As String, ByVal handler As EventHandler, Optional ByVal buttonStyle As tools.MsoButtonStyle = tools.MsoButtonStyle.msoButtonIconAndCaption, Optional ByVal pstrOnAction As String = "", Optional ByVal pstrTag As String = "", Optional ByVal pbolEnabled As Boolean = True) As ExtremeEmailButton

            ' When pbolEnabled is False, the If body is skipped and the function ends without a
            ' Return, so it yields Nothing. In that case no control is added, no handler is
            ' attached and no tag is recorded. When the flag is True, Enabled is always set to
            ' True, because the same flag gates both creation and enabling.
            If pbolEnabled Then
                Dim cmdButton As New ExtremeEmailButton(caption)
                With cmdButton
                    .FaceId = faceID
                    .TooltipText = toolTipText
                    .Style = buttonStyle
                    .Enabled = pbolEnabled
                End With
                'Adding a Button Click event handler
                AddHandler cmdButton.Clicked, handler
                'Collect the current uniquename to evaluate it in InvokeProperButtonHandler procedures.
                tblHash.Add(pstrTag, handler)
                ' The tag is stored before the button joins Controls. A repeated tag therefore
                ' throws at the Add above, and that button never reaches the bar.
                Controls.Add(cmdButton)

                Return cmdButton
            End If
        End Function

        ''' <summary>
        ''' This procedure is used in ThisAddin.vb InvokeProperCommandBarBtnHandler procedure.
        ''' </summary>
        ''' <param name="uniqueTag">contains the uniquename of any existing button</param>
        ''' <remarks></remarks>
        Public Sub InvokeProperButtonHandler(ByVal uniqueTag As String)
            'Evaluate whether the uniquename drawn is a key in the handler dictionary
            If Me.tblHash.ContainsKey(uniqueTag) Then
                ' ContainsKey and TryGetValue look up the same key. A tag that is unknown, or that
                ' belongs to a button that was never created, falls through and nothing runs. A
                ' found handler is called with Me as sender and EventArgs.Empty.
                Dim bttnHandler As EventHandler
                'since available, find out the value or the eventhandler for the particular key.
                If Me.tblHash.TryGetValue(uniqueTag, bttnHandler) Then
                    'Invoke the found eventhandler to execute.
                    bttnHandler.Invoke(Me, EventArgs.Empty)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens the incident-window path of DisplayIncident, which owns the cursor, selection
        ''' checks and error messages.
        ''' </summary>
        Private Sub mcmdIncident_Click(ByVal sender As Object, ByVal ea As EventArgs)

            DisplayIncident(Enumerations.IncidentDisplayMethod.IncidentForm)

        End Sub

        ''' <summary>
        ''' Priority Down adds 1 to PNo and Priority Up adds -1, so "down" moves an item to a larger
        ''' number. Only ApplicationException is published here; other exception types leave this
        ''' handler.
        ''' </summary>
        Private Sub mcmdPriorityDown_Click(ByVal sender As Object, ByVal e As EventArgs)

            ProvideFeedbackWithSound(Sound.ClickSound)

            Try

                Cursor.Current = Cursors.WaitCursor
                ChangePriority(1)

            Catch ex As ApplicationException

                ' Global Exception Handler
                ExceptionManager.Publish(ex)

            Finally

                Cursor.Current = Cursors.Default

            End Try

        End Sub

        ''' <summary>
        ''' Passing -1 makes PNo smaller. ChangePriority stops it at 0, so raising an item already
        ''' at 0 saves it again unchanged.
        ''' </summary>
        Private Sub mcmdPriorityUp_Click(ByVal sender As Object, ByVal e As EventArgs)

            ProvideFeedbackWithSound(Sound.ClickSound)

            Try

                Cursor.Current = Cursors.WaitCursor
                ChangePriority(-1)

            Catch ex As ApplicationException

                ' Global Exception Handler
                ExceptionManager.Publish(ex)

            Finally

                Cursor.Current = Cursors.Default

            End Try

        End Sub

        ''' <summary>
        ''' Walks the active explorer's selection and adds value to each Item's PNo user property,
        ''' creating the property if needed. It then clamps the result to 0..100 and saves the item.
        ''' Selected objects that are not of type Item are skipped without a message.
        ''' </summary>
        Private Sub ChangePriority(ByVal value As Integer)

            Dim selectedItem As Object
            Dim item As Item
            Dim userProp As UserProperty
            Dim PNo As Integer
            ' Cookbook Rule 60 : 45	COM Exception Handling
            Dim COMEx As COMException
            Dim errValue As Integer

            Cursor.Current = Cursors.WaitCursor

            With ThisApplication.CYVETOOutlookInstance.ActiveExplorer

                Dim NumItems As Integer = .Selection.Count

                ' An empty selection shows a message and returns before the Try. The caller's
                ' Finally then restores the cursor set just above.
                If NumItems = 0 Then
                    MessageBox.Show("You must select a Mail or Post item.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Try

                    For Each selectedItem In .Selection

                        If TypeOf selectedItem Is Item Then

                            item = DirectCast(selectedItem, Item)

                            ' Get the PNo UserProperty from the item
                            userProp = item.UserProperties("PNo")

                            ' Add the UserProperty if items doesn't allready have it.
                            If userProp Is Nothing Then
                                ' The property is created with a number type. If the folder
                                ' already defines PNo with another type, Add throws, and that
                                ' error code ends the whole loop. Items earlier in the selection
                                ' have already been saved; later ones stay unchanged.
                                Try
                                    userProp = item.UserProperties.Add("PNo", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olNumber)
                                Catch COMEx
                                    errValue = COMEx.ErrorCode
                                    'DISP_E_TYPEMISMATCH = &H80020005 = -2147352571
                                    If errValue = -2147352571 Then
                                        MessageBox.Show("Error Adding Field!" + Environment.NewLine + "The Priority Number (PNo) Field is already defined on this folder, but using the incorrect datatype." + Environment.NewLine + "Please remove this field from the current folder using the Outlook Field Chooser.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit For
                                    Else
                                        MessageBox.Show("Error Adding Field!" + Environment.NewLine + COMEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit For
                                    End If
                                End Try
                            End If

                            ' The value is read back through its string form and parsed as an
                            ' Integer. A whole number such as 7 round-trips, but a fractional
                            ' value such as 5.5 makes Integer.Parse throw.
                            PNo = Integer.Parse(Convert.ToString(item.UserProperties("PNo").Value))
                            PNo = PNo + value
                            item.UserProperties("PNo").Value = PNo

                            ' The unclamped sum is written first and overwritten only when it is
                            ' out of range, so only the clamped value is saved. PNo 0 with value
                            ' -1 gives -1, stored as 0. PNo 100 with value 1 gives 101, stored as
                            ' 100. PNo 37 with value 1 gives 38 and stays 38.
                            If PNo < 0 Then item.UserProperties("PNo").Value = 0
                            If PNo > 100 Then item.UserProperties("PNo").Value = 100

                            ' Each item is saved inside the loop. An exception on a later item
                            ' therefore leaves the earlier items already changed.
                            item.Save()

                        End If

                    Next

                Finally

                    ' Restores the cursor this method set for itself; both priority handlers reset
                    ' it again in their own Finally blocks.
                    Cursor.Current = Cursors.Default

                End Try
            End With

        End Sub

        ''' <summary>
        ''' While a tutorial is open, only the warning is shown and the options form is not touched.
        ''' Otherwise the form comes from GetOptionsFormInstance rather than New and is shown
        ''' non-modally.
        ''' </summary>
        Private Sub mcmdIncidentOptions_Click(ByVal sender As Object, ByVal e As EventArgs)

            Try

                If Sample.IsTutorialOpen Then
                    Sample.ShowTutorialOpenWarning()
                Else
                    Cursor.Current = Cursors.WaitCursor

                    Dim optionFrm As OptionsForm

                    optionFrm = OptionsForm.GetOptionsFormInstance()
                    ' A Guard to ensure that successive 'Options' buttonClick occur after at least 3 seconds.
                    optionFrm.LoadTime = DateTime.Now
                    optionFrm.Show()
                End If

            Catch ex As ApplicationException
                ' Global Exception Handler
                ExceptionManager.Publish(ex)

            Finally

                Cursor.Current = Cursors.Default

            End Try

        End Sub

        ''' <summary>
        ''' The folder-access check runs before the wait cursor is set. A refused folder therefore
        ''' gets the Exchange configuration message and returns with the cursor unchanged.
        ''' </summary>
        Private Sub mcmdMorningGoals_Click(ByVal sender As Object, ByVal e As EventArgs)

            Dim extremeEmails As eXtremeEmails = eXtremeEmails.GetInstance()

            ' Abort if the user is not allowed to draft (create) emails.
            If Not extremeEmails.CanAccessCurrentFolder() Then
                ConfigureExchangeServerMessage()
                Exit Sub
            End If

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim frm As MorningGoalsForm

                frm = MorningGoalsForm.GetMorningGoalsInstance()
                frm.Show()

            Catch comEx As COMException

                ' Only COM errors whose message starts with this prefix are shown to the user. Any
                ' other COMException is published without a message, and the empty Finally
                ' does not touch the cursor.
                If comEx.Message.StartsWith("The messaging interface") Then
                    MessageBox.Show(comEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ExceptionManager.Publish(comEx)
                End If

            Catch ex As ApplicationException

                ' Global Exception Handler
                ExceptionManager.Publish(ex)

            Finally

            End Try

        End Sub

        ''' <summary>
        ''' Triggers the Apply View functionality
        ''' </summary>
        ''' <remarks>
        ''' Attach this method to ApplyViewButton_Click Event
        ''' </remarks>
        Private Sub mcmdApplyView_Click(ByVal sender As Object, ByVal e As EventArgs)

            ' Plays the click sound and hands the work to the shared eXtremeEmails instance.
            ' Nothing is caught here, so a failure inside ApplyView leaves this handler.
            ProvideFeedbackWithSound(Sound.ClickSound)

            Dim extremeEmails As eXtremeEmails = eXtremeEmails.GetInstance()
            extremeEmails.ApplyView()

        End Sub

        ''' <summary>
        ''' The pattern is unanchored and case-insensitive, so any direct child whose name contains
        ''' the text matches: both "zsCompleted" and "Old ZSCOMPLETED 2" count. The loop continues
        ''' after a match without changing the result. Deeper levels are not searched.
        ''' </summary>
        Private Function ContainsCompletedSubfolders(ByVal parentFolder As outlook.MAPIFolder) As Boolean

            Dim _containSubfolder As Boolean = False
            For Each subfolder As outlook.MAPIFolder In parentFolder.Folders
                If Regex.IsMatch(subfolder.Name, "zsCompleted", RegexOptions.IgnoreCase) = True Then
                    _containSubfolder = True
                End If
            Next
            Return _containSubfolder

        End Function

        ''' <summary>
        ''' "^release" anchors only at the start, so "Release 1.2" and "releases" match while "Old
        ''' Release" does not. Only direct children are returned, in the order Folders enumerates
        ''' them.
        ''' </summary>
        Private Function GetChildReleaseFolders(ByVal parentFolder As outlook.MAPIFolder) As List(Of outlook.MAPIFolder)
            Dim _releaseFolders As New List(Of outlook.MAPIFolder)
            For Each subfolder As outlook.MAPIFolder In parentFolder.Folders
                If Regex.IsMatch(subfolder.Name, "^release", RegexOptions.IgnoreCase) = True Then
                    _releaseFolders.Add(subfolder)
                End If
            Next
            Return _releaseFolders
        End Function

        Private Sub mcmdReports_Click(ByVal sender As Object, ByVal e As EventArgs)

            Dim selectedFolders As List(Of OutlookFolder)
            Dim extremeEmails As eXtremeEmails = eXtremeEmails.GetInstance()

            ' Abort if the user is not allowed to draft (create) emails from Public folders.
            If Not extremeEmails.CanAccessCurrentFolder() Then
                ' When the current folder cannot be accessed, the message depends on Exchange. If
                ' Exchange is not available, the user gets the configuration message. Otherwise
                ' the user is pointed to the Exchange option in the options form. Either way no
                ' report is opened.
                If Not extremeEmails.IsExchangeAvailable() Then
                    ConfigureExchangeServerMessage()
                Else
                    MessageBoxHelper.ShowInformation(Nothing, "Public folders cannot be accessed." & Environment.NewLine & Environment.NewLine _
                    & "Go to the ""Contoso eXtreme Emails!"" Options Form and then select the ‘Exchange Server’ tab" & Environment.NewLine _
                    & "and enable the option ""Use Microsoft Exchange Server""")
                End If
                Exit Sub
            End If

            '' Look for Release subfolders of the current folder
            Dim existingReleaseFolders As List(Of outlook.MAPIFolder)
            Dim currentFolder As outlook.MAPIFolder = gOutlookApp.ActiveExplorer.CurrentFolder
            ' Whether the current folder has Release children decides which of the two report
            ' paths below runs.
            existingReleaseFolders = GetChildReleaseFolders(currentFolder)

            Dim mergedReports As Boolean = False
            ' With Release children present, the selection dialog decides. OK fills
            ' selectedFolders and the merge flag. Cancel leaves selectedFolders as Nothing. An
            ' ArgumentException while building or showing the dialog gives an empty list. Both
            ' Nothing and an empty list lead to the single-folder branch below.
            If existingReleaseFolders.Count > 0 Then
                Try
                    Dim selectreport As New ReleaseFoldersSelectionForm(existingReleaseFolders)
                    If selectreport.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        selectedFolders = selectreport.SelectedFolders
                        mergedReports = selectreport.IsMergedReports
                    End If
                Catch ex As ArgumentException
                    selectedFolders = New List(Of OutlookFolder)

                End Try

            End If

            ' Also reached when there are no Release children. The current folder qualifies if it
            ' holds at least one item or has a child matching zsCompleted. For example, an empty
            ' folder with a "zsCompleted" child still opens the report. An empty folder whose
            ' Release dialog was cancelled gets the information message instead.
            If selectedFolders Is Nothing OrElse selectedFolders.Count = 0 Then

                'If the current release folder is not empty, show this folder in the report.
                If currentFolder.Items.Count > 0 OrElse ContainsCompletedSubfolders(currentFolder) Then
                    Try
                        Cursor.Current = Cursors.WaitCursor
                        ' On this path FoldersForReporting and IsMergedReports are left unset.
                        ' Only ApplicationException is turned into a message box here.
                        Dim frmReports As ReportForm = New ReportForm
                        frmReports.Show()

                    Catch ex As ApplicationException
                        ' Global Exception Handler
                        MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Finally

                        Cursor.Current = Cursors.Default

                    End Try

                Else
                    MessageBoxHelper.ShowInformation(Nothing, "You cannot generate reports on the current folder." & Environment.NewLine & Environment.NewLine _
                        & "Reason: Current folder does not contain any items and zsCompleted subfolder.")
                End If

            Else

                ' The current folder is put first, at index 0, only when it has items. For
                ' example, two chosen Release folders plus a current folder with three items give
                ' the form three folders, current first. An empty current folder contributes
                ' nothing, and only the chosen folders are sent.
                If currentFolder.Items.Count > 0 Then selectedFolders.Insert(0, OutlookFolder.Create(currentFolder))
                Try
                    Cursor.Current = Cursors.WaitCursor
                    Dim frmReports As New ReportForm
                    frmReports.FoldersForReporting = selectedFolders
                    frmReports.IsMergedReports = mergedReports
                    frmReports.Show()

                Catch ex As ApplicationException
                    ' Global Exception Handler
                    MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Finally

                    Cursor.Current = Cursors.Default

                End Try
            End If

        End Sub

        ''' <summary>
        ''' Returns True only when exactly one item is selected and OutlookItem.Create accepts it.
        ''' Every failure shows its own message and returns False, so a caller only needs to test
        ''' the result.
        ''' </summary>
        Private Function IsValidSelection() As Boolean

            Dim selection As Selection = Me.currentOutlookApp.ActiveExplorer.Selection

            ' check that there is one item selected
            If selection.Count() = 0 Then

                MessageBox.Show("You have not selected any item." & Environment.NewLine & Environment.NewLine _
                    & "Please select an item first", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Return False

            End If

            ' check that there is only one item selected
            If selection.Count() > 1 Then
                MessageBox.Show("You've selected multiple items. " & Environment.NewLine & Environment.NewLine & _
                        "Please select a single item at a time to add notes.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            ' only mail and post items are supported
            For Each selectedItem As Item In selection

                Try
                    ' The created OutlookItem is discarded. The call serves only to make an
                    ' unsupported item raise ApplicationException here; other exception types
                    ' leave this function.
                    Dim incidentItem As OutlookItem = OutlookItem.Create(selectedItem)

                Catch ex As ApplicationException
                    MessageBox.Show("The item type you have selected is unsupported by ""Contoso eXtreme Emails!"" for this operation." _
                        & Environment.NewLine & Environment.NewLine & _
                        "This item will be ignored.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    Return False
                End Try
            Next

            ' selection is valid
            Return True

        End Function

        ' Handles the Developer notes click on the Toolbar
        Private Sub mcmdDevNotes_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' DevNotesForm is shown modally, so this handler returns only after the form closes.
            ' The selection is checked here but not passed to the form.
            If Me.IsValidSelection Then
                Using cyvetoDevNotesForm As DevNotesForm = New DevNotesForm
                    cyvetoDevNotesForm.ShowDialog()
                End Using
            End If

        End Sub

        ''' <summary>
        ''' Builds a tab-separated text table, with a header row and one row per accepted item, and
        ''' puts it on the clipboard. The Excel export then pastes it into a new sheet.
        ''' </summary>
        Private Sub CopySelectedMailItemsToClipBoard()
            Dim mailItemsExportedFlag As Boolean = False
            Dim selection As Selection = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.Selection
            'View DateTime As UTC
            Dim colOutlookItems(selection.Count - 1) As OutlookItem
            Dim itemCount As Integer = 0
            ' Every row, the header included, ends with a tab before the newline, so a paste fills
            ' ten columns (A to J) per row. The field order in the data rows below must match this
            ' header.
            Dim txtSelectedMailItems As String = "IncidentID" & vbTab & "PNo" & vbTab & "Status" & vbTab & "From" & vbTab & "Subject" & vbTab & "SentOnUTC" & vbTab & "Estimated Hours" & vbTab & "Actual Hours" & vbTab & "AdditionalItem" & vbTab & "AllocatedTo" & vbTab & Environment.NewLine

            For Each selItem As Item In selection
                Try
                    Dim exportItem As OutlookItem = OutlookItem.Create(selItem)
                    ' Create gives Nothing for other item types (a meeting request): ignored below.
                    If exportItem Is Nothing Then Throw New ApplicationException("Unsupported item type")
                    colOutlookItems(itemCount) = exportItem

                    txtSelectedMailItems = txtSelectedMailItems & exportItem.IncidentID.ToString & vbTab & exportItem.PNo.ToString & vbTab & exportItem.Status.ToString & vbTab & exportItem.SenderName.ToString & vbTab & exportItem.Subject.ToString & vbTab & exportItem.SentOnUtc.ToString & vbTab & exportItem.EstimatedHours.ToString & vbTab & exportItem.ActualHours.ToString & vbTab & exportItem.IsAdditional.ToString & vbTab & exportItem.AllocatedTo.ToString & vbTab & Environment.NewLine

                    ' The counter advances only after the row is appended, so it is always the
                    ' next free array index.
                    itemCount = itemCount + 1

                Catch ex As ApplicationException
                    ' The warning is shown once for each unsupported item, not once per export.
                    ' The loop then goes on with the remaining items.
                    mailItemsExportedFlag = True

                    MessageBox.Show("There are unsupported Outlook object types in your selection." & Environment.NewLine & Environment.NewLine & _
                        "These items will be ignored", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try

            Next

            'Copy the selection list to Clipboard, so that this could be later pasted to Excel
            Clipboard.SetDataObject(txtSelectedMailItems)

        End Sub

        ' Handles the Export to Excel button click on the Toolbar
        Private Sub mcmdExportExcel_Click(ByVal sender As Object, ByVal e As EventArgs)

            ' The order of steps matters. Excel is started first, so a failure to start exits
            ' before the clipboard is touched. Then the selection is copied, the culture is
            ' switched, a workbook is added and the clipboard is pasted. Finally the paste is
            ' checked before Excel is made visible.
            Try

                'Configure current thread's culture propery as en-US because of (,) and (.) interchange between US and other countries
                Dim origThreadCult As Globalization.CultureInfo
                Dim excelapp As excel.Application
                Dim tempRange As excel.Range
                Dim promptUser As DialogResult

                Cursor.Current = Cursors.WaitCursor

                ' An empty selection skips straight to the information message at the end. A
                ' closed explorer raises a COMException that the outer Catch handles.
                If gOutlookApp.ActiveExplorer.Selection.Count > 0 Then

                    Try
                        ' A failure to create Excel shows the install message and exits. The outer
                        ' Finally still restores the cursor.
                        excelapp = New excel.Application()
                    Catch comEx As COMException
                        MessageBox.Show("There was an error opening Excel" & Environment.NewLine & Environment.NewLine & "DETAIL: Please open Excel to confirm that it is installed correctly and try again", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    CopySelectedMailItemsToClipBoard()

                    ' CopySelectedMailItemsToClipBoard has already run, so the text it built uses
                    ' the thread's original culture. The en-US culture is in force only for the
                    ' Excel calls that follow, and it is restored on every path that reaches the
                    ' end of this block.
                    origThreadCult = System.Threading.Thread.CurrentThread.CurrentCulture
                    System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")

                    ' Send the Raw data to Excel
                    If Not (excelapp Is Nothing) Then

                        Try
                        With excelapp
                            .Workbooks.Add()
                            ' DoEvents lets pending window messages run between adding the
                            ' workbook and pasting. The paste uses Excel's own Edit command bar
                            ' Paste control, so it inserts whatever the clipboard holds at that
                            ' moment into the new sheet.
                            System.Windows.Forms.Application.DoEvents()
                            .CommandBars("Edit").Controls("Paste").Execute()
                        End With
                        Catch comEx As COMException
                            System.Threading.Thread.CurrentThread.CurrentCulture = origThreadCult
                            cleanExcel(excelapp)
                            Throw
                        End Try

                        ' Put in a fix for blatted spreadsheet - if no focus on paste as a spreadsheet (tempRange) then prompt the user

                        tempRange = excelapp.Cells(1, 2)
                        ' After a successful paste, cell B1 holds "PNo" from the header row. If B1
                        ' is empty, the user decides whether to show Excel anyway. Answering No
                        ' restores the culture, releases the Excel reference and returns without
                        ' making Excel visible.
                        If (tempRange.Value2 Is Nothing) Then

                            tempRange = excelapp.Cells(1, 1)

                            promptUser = MessageBox.Show("Confirmation: You have not selected a Item or the Item Selection List is out of focus" & Environment.NewLine & "Are you sure you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                            If promptUser = Windows.Forms.DialogResult.Yes Then

                                excelapp.Visible = True

                            Else

                                System.Threading.Thread.CurrentThread.CurrentCulture = origThreadCult
                                cleanExcel(excelapp)
                                Exit Sub

                            End If

                        Else

                            excelapp.Visible = True

                        End If

                    Else
                        MessageBox.Show("Could not open Excel on this machine", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ' The culture is restored before the Excel reference is released, on the
                    ' shown-workbook path and on the path where Excel could not be opened.
                    System.Threading.Thread.CurrentThread.CurrentCulture = origThreadCult

                    ' Release references for garbage collection 
                    cleanExcel(excelapp)

                Else
                    MessageBox.Show("Cannot export selection. Please select the items you wish to export to Excel", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Catch comEx As COMException
                ' Both recognised message prefixes are treated as an unreadable selection and get
                ' the same information message. Any other COMException is published. Exception
                ' types other than COMException are not caught by this handler.
                If comEx.Message.StartsWith("The Explorer has been closed") OrElse comEx.Message.StartsWith("Unspecified") Then
                    MessageBox.Show("Cannot export this selection. Please select incident(s) and then Export to Excel.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ExceptionManager.Publish(comEx)
                End If

            Finally

                Cursor.Current = Cursors.Default

            End Try

        End Sub

        'release Excel references
        Private Sub cleanExcel(ByVal excelapp As excel.Application)
            ' ReleaseComObject drops this process's wrapper reference to Excel, and GC.Collect
            ' then forces a collection. The assignment to Nothing affects only the ByVal
            ' parameter, not the caller's variable.
            If Runtime.InteropServices.Marshal.IsComObject(CType(excelapp, Object)) Then Runtime.InteropServices.Marshal.ReleaseComObject(CType(excelapp, Object))
            excelapp = Nothing
            GC.Collect()
        End Sub

        Public Sub ReleaseResources()

            ' Removes from each button the same delegate instance MakeButton attached. A bar
            ' constructed with registered False has no buttons, so each is checked first.
            If Me.IncidentButton IsNot Nothing Then RemoveHandler Me.IncidentButton.Clicked, Me.hndlrIncident_Click
            If Me.ApplyViewButton IsNot Nothing Then RemoveHandler Me.ApplyViewButton.Clicked, Me.hndlrApplyView_Click
            If Me.PriorityUpButton IsNot Nothing Then RemoveHandler Me.PriorityUpButton.Clicked, Me.hndlrPriorUp_Click
            If Me.PriorityDownButton IsNot Nothing Then RemoveHandler Me.PriorityDownButton.Clicked, Me.hndlrPriorDown_Click
            If Me.ReportsButton IsNot Nothing Then RemoveHandler Me.ReportsButton.Clicked, Me.hndlrReports_Click
            If Me.MorningGoalButton IsNot Nothing Then RemoveHandler Me.MorningGoalButton.Clicked, Me.hndlrMornGoals_Click
            If Me.OptionButton IsNot Nothing Then RemoveHandler Me.OptionButton.Clicked, Me.hndlrOption_Click
            If Me.ExportSelectionButton IsNot Nothing Then RemoveHandler Me.ExportSelectionButton.Clicked, Me.hndlrExportSel_Click
            If Me.DevNotesButton IsNot Nothing Then RemoveHandler Me.DevNotesButton.Clicked, Me.hndlrDevNotes_Click
            If Me.TimerButton IsNot Nothing Then RemoveHandler Me.TimerButton.Clicked, Me.hndlrTimer_Click
            If Me.SyncButton IsNot Nothing Then RemoveHandler Me.SyncButton.Clicked, Me.hndlrSync_Click

        End Sub

        ''' <summary>
        ''' Routes to DisplayIncident in Timer mode. The one-item rule and the caption-based timer
        ''' state are enforced there.
        ''' </summary>
        Private Sub mcmdTimer_Click(ByVal sender As Object, ByVal e As EventArgs)

            DisplayIncident(Enumerations.IncidentDisplayMethod.Timer)

        End Sub

        ''' <summary>
        ''' Unlike Morning Goals, this handler makes no folder-access check. The form comes from
        ''' GetSyncInstance and is shown non-modally.
        ''' </summary>
        Private Sub mcmdSync_Click(ByVal sender As Object, ByVal e As EventArgs)

            ProvideFeedbackWithSound(Sound.ClickSound)

            Try

                Cursor.Current = Cursors.WaitCursor

                Dim frm As SyncTimerLogForm

                frm = SyncTimerLogForm.GetSyncInstance()
                frm.Show()

            Catch comEx As COMException

                ' As in the Morning Goals handler, only this message prefix is shown. Other COM
                ' errors end the handler silently, with the cursor left as it was.
                If comEx.Message.StartsWith("The messaging interface") Then
                    MessageBox.Show(comEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Catch ex As ApplicationException

                ' Global Exception Handler
                ExceptionManager.Publish(ex)

            Finally

            End Try

        End Sub

        ''' <summary>
        ''' At 100 percent this only restores the cursor. Below 100, an attached exception also
        ''' restores the cursor and is published. The percentage test comes first, so an event at
        ''' 100 percent that also carries an exception is not published.
        ''' </summary>
        Private Sub OnComplete(ByVal sender As Object, ByVal e As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs)
            If e.Percentage = 100 Then
                Cursor.Current = Cursors.Default
            ElseIf Not e.Exception Is Nothing Then
                Cursor.Current = Cursors.Default
                ExceptionManager.Publish(e.Exception)
            End If
        End Sub


        ''' <summary>
        ''' Widely used procedure to support both Incident and Timer Form display
        ''' </summary>
        ''' <param name="displayMethod"></param>
        ''' <remarks></remarks>
        Private Sub DisplayIncident(ByVal displayMethod As Enumerations.IncidentDisplayMethod)

            ' Checks the selection, then for each mail or post item wraps it in an Incident and
            ' opens an incident window or the timer window. COM and application errors are
            ' translated into user messages.
            Dim currentIncident As Incident

            Try

                Dim incidentItem As OutlookItem

                Dim activeFolder As Folder = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder
                ' When the explorer reports no current folder, the default Inbox is used instead.
                If activeFolder Is Nothing Then activeFolder = [NameSpace].Current.GetDefaultFolder(outlook.OlDefaultFolders.olFolderInbox)

                Cursor.Current = Cursors.WaitCursor

                Dim numItems As Integer = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.Selection.Count

                ' Returning here still runs the Finally, so the wait cursor set above is always
                ' cleared.
                If numItems = 0 Then
                    MessageBox.Show("You must select a Mail or Post item.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' The timer works on one incident at a time, so a multi-item selection is refused
                ' before any item is opened. The incident window accepts many items and opens one
                ' window per item.
                If displayMethod = GalreZa.Enumerations.IncidentDisplayMethod.Timer AndAlso numItems > 1 Then
                    MessageBox.Show(My.Resources.Resources.IncidentTimerOneItemOnly, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Dim hasOutlookItemErrors As Boolean = False

                For Each selectedItem As Item In ThisApplication.CYVETOOutlookInstance.ActiveExplorer.Selection

                    Try

                        ' Try evaluating whether the selectedItem is a MailItem or PostItem.
                        If TypeOf selectedItem.OutlookItem Is outlook.MailItem Or TypeOf selectedItem.OutlookItem Is outlook.PostItem Then
                            incidentItem = OutlookItem.Create(selectedItem)
                        Else
                            ' Any item that is neither mail nor post ends the whole method at that
                            ' point. Windows already opened for earlier items stay open, and later
                            ' items are not processed.
                            MessageBoxHelper.ShowInformation(Nothing, "The selected item could not be opened. Please choose a post Item or a mail Item.")
                            Exit Sub
                        End If

                    Catch cex As InvalidCastException

                        ' The message prefix decides between a short "not supported" message and
                        ' publishing the exception. Either way the method stops, and later items
                        ' are not processed.
                        If cex.Message.StartsWith("Specified cast is not valid") Then
                            MessageBox.Show("This Outlook item type is not supported by ""Contoso eXtreme Emails!"".", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            ExceptionManager.Publish(cex)
                        End If

                        Exit Sub

                    End Try
                    'End Safe Outlook Exception Catch

                    If Not (incidentItem Is Nothing) Then

                        currentIncident = New Incident(incidentItem)

                        If Not (currentIncident Is Nothing) Then

                            If displayMethod = Enumerations.IncidentDisplayMethod.IncidentForm Then

                                ' Open CYVETOIncidentForm
                                Dim incidentWindow As New IncidentForm(currentIncident)

                                incidentWindow.Show()
                                incidentWindow.Activate()

                                'Persist the changes if any to the incident (incidentform)
                                If currentIncident.Status <> Nothing AndAlso currentIncident.Status <> incidentWindow.cboStatus.Text Then
                                    ' The Nothing comparison above follows VB string rules, so an
                                    ' empty Status counts as Nothing and skips the save. When
                                    ' Status differs from the window's combo text right after
                                    ' Show, SaveProperties runs. The three exception types listed
                                    ' are caught and ignored.
                                    Try
                                        incidentWindow.SaveProperties()

                                    Catch te As System.Reflection.TargetInvocationException

                                    Catch uae As System.UnauthorizedAccessException

                                    Catch ie As Incident.IncidentException

                                    End Try

                                End If
                            Else

                                ' Open CYVETOTimerForm

                                ' Validate incident
                                If currentIncident.IncidentID = String.Empty Then
                                    ' An item without an IncidentID cannot be timed, so the user
                                    ' may open the incident window for it instead. Either answer
                                    ' returns, and since Timer mode allows only one item, nothing
                                    ' else is skipped.
                                    If MessageBox.Show(String.Format(My.Resources.Resources.IncidentTimerNonIncidentItem, Environment.NewLine), strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                                        Dim incidentDialog As New IncidentForm(currentIncident)
                                        incidentDialog.Show()
                                        incidentDialog.Activate()
                                    End If
                                    Return
                                Else
                                    ' Open timer dialog
                                    Dim timerWindow As TimerForm
                                    ' The caption doubles as the timer state. "Start Timer" means
                                    ' no incident is stored yet: the current one is stored and the
                                    ' caption becomes "View Timer". Any other caption reuses
                                    ' TimerIncidentInstance, so the timer window keeps showing the
                                    ' first incident even when another item is selected. The
                                    ' button itself is passed to GetInstance in both cases.
                                    If TimerButton.Caption.Equals("Start Timer") Then
                                        timerWindow = TimerForm.GetInstance(currentIncident, TimerButton)
                                        TimerIncidentInstance = currentIncident
                                        TimerButton.Caption = "View Timer"
                                    Else
                                        timerWindow = TimerForm.GetInstance(TimerIncidentInstance, TimerButton)
                                    End If

                                    timerWindow.Show()
                                    timerWindow.Activate()
                                End If

                            End If

                        End If

                    Else
                        ' Reached only when incidentItem is Nothing. Such failures are collected
                        ' across the loop and reported once after it.
                        hasOutlookItemErrors = True

                    End If

                Next


                If hasOutlookItemErrors Then
                    Dim msgErrors As String = "Some selected items could not be opened. This could be due to Exchange Server being unavailable." & Environment.NewLine & Environment.NewLine & _
                           "Please wait a while and try again, or contact your server administrator for more information"

                    MessageBox.Show(msgErrors, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Catch comEx As COMException

                ' The switch is on the HRESULT. Codes not listed fall through to the
                ' message-prefix checks in Case Else.
                Select Case comEx.ErrorCode

                    Case -2147467260 ' CDO_E_ACCESS_DENIED = &H80004004 = -2147467260
                        Dim strComExMessage As String = "Safe Outlook: You must select YES to enable Contoso eXtreme Emails! to access the email message." & Environment.NewLine & _
                        "Alternatively click on options on the Contoso eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."

                        MessageBox.Show(strComExMessage, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Case -2114715377
                        MessageBox.Show("Read Files: Error occured attempting to read mailitems", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    ' This code is matched and deliberately produces no message and no published
                    ' exception.
                    Case 364

                    ' A hex literal with the high bit set is an Integer in VB, so it compares
                    ' directly with the signed ErrorCode.
                    Case &HD0720009
                        MessageBox.Show("You cannot create an Incident in this folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Case -2044460779
                        'Nasty error dsp_e_badindex
                        MessageBox.Show(comEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case -2147221227
                        'Nasty error lost collab session
                        MessageBox.Show("Connection was lost to the Exchange Server", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' Only unlisted codes are published, after their message. The explorer-closed
                    ' case exits first and is not published, and none of the listed Case codes
                    ' above are published.
                    Case Else

                        If comEx.Message.StartsWith("The Microsoft Exchange Server computer is not available") Or comEx.Message.StartsWith("Network problems are preventing") Then
                            MessageBox.Show(comEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                        ElseIf comEx.Message.StartsWith("The Explorer has been closed and cannot be used for further operations.") Then
                            MessageBox.Show("You cannot create an Incident in this folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        ElseIf comEx.Message.StartsWith("Retrieving the COM class factory for component with CLSID") Then
                            MessageBox.Show("A required component is missing. Please execute ""Repair"" option under ""Contoso eXtreme Emails"" Program Menu, and then re-start Outlook.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            MessageBox.Show("Error:" + Environment.NewLine + comEx.Message + Environment.NewLine + comEx.StackTrace, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                        ExceptionManager.Publish(comEx)

                End Select

            Catch ex As ApplicationException
                ' The comparison is exact, including the leading space and brackets, so any other
                ' wording falls through to the following branches.
                If ex.Message = " [Collaboration Data Objects - [E_ACCESSDENIED(80070005)]]" Then
                    Dim strComExMessage As String = "Safe Outlook: You must select YES to enable Contoso eXtreme Emails! to access the email message." & Environment.NewLine & _
                    "Alternatively click on options on the Contoso eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."

                    MessageBox.Show(strComExMessage, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                ElseIf ex.Message.StartsWith("The Outlook item type is not supported") Then
                    MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' Global Exception Handler
                    ExceptionManager.Publish(ex)
                End If

            Finally

                ' The Finally runs on every Exit Sub and Return above, so the cursor is restored
                ' on all paths. currentIncident is local to this call, and clearing it affects
                ' nothing outside.
                Cursor.Current = Cursors.Default
                currentIncident = Nothing

            End Try

        End Sub

    End Class
End Namespace
