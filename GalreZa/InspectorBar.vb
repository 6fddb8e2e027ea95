Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Windows.Forms
Imports System.Reflection
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CyveTo.Framework.VSTO.Outlook.AddIns
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Office = Microsoft.Office.Core

Imports GalreZa.Enumerations

Namespace GalreZa
''' <summary>
''' Builds the toolbar shown on an open item's window, with three buttons, Incident, Add Notes and
''' Start Timer, each wired to a click handler through a stored delegate. Incident and timer clicks
''' both go through DisplayIncident. It wraps the window's current item, builds an Incident from it,
''' and opens either an IncidentForm or a TimerForm. Add Notes opens a DevNotesForm modally for the
''' same current item. DisplayIncident turns cast, COM and application errors into message boxes and
''' publishes only those it does not recognise. The constructor's registered flag decides whether
''' any button is created, and ReleaseResources detaches the handlers of whichever buttons exist.
''' </summary>
Public Class InspectorBar
    Inherits CommandBar

#Region "Fields"

    ''' <summary>
    ''' Each button field stays Nothing when the bar is built unregistered, because MakeButton then
    ''' returns Nothing instead of a button.
    ''' </summary>
    Private IncidentButton As ExtremeEmailButton
    Private DevNotesButton As ExtremeEmailButton
    Private TimerButton As ExtremeEmailButton

#End Region

#Region "Attributes"

    Private mCanAccessExchange As Boolean

#End Region

#Region "Button Delegates"

    ''' <summary>
    ''' The delegates are kept as fields so that ReleaseResources removes the same handler instances
    ''' that MakeButton attached.
    ''' </summary>
    Private hndlrIncident_Click As EventHandler = AddressOf mcmdIncident_Click
    Private hndlrDevNotes_Click As EventHandler = AddressOf mcmdDevNotes_Click
    Private hndlrTimer_Click As EventHandler = AddressOf mcmdTimer_Click

#End Region

#Region "Constructors"

    Public Sub New(ByVal registered As Boolean)
        MyBase.New()

        Me.Name = "CYVETO eXtreme Emails!"
        ' Passing registered as pbolEnabled means an unregistered bar gets no buttons at all,
        ' rather than greyed-out ones.
        IncidentButton = MakeButton(190, "Incident", "Generate Incident from selected item(s)", hndlrIncident_Click, _
            pstrOnAction:="!<GalreZa>", pstrTag:="CYVETO eXtreme Emails!", pbolEnabled:=registered)
        DevNotesButton = MakeButton(2041, "Add Notes", "Add your Notes to the current incident", hndlrDevNotes_Click, pstrOnAction:="!<GalreZa>", pstrTag:="AddDeveloperNotes", pbolEnabled:=registered)
        ' The timer button is also handed to TimerForm.GetInstance when a timer is opened, so this
        ' field must be set before any timer click can arrive.
        TimerButton = MakeButton(33, "Start Timer", "Start Timer for this incident", hndlrTimer_Click, _
            pstrOnAction:="!<GalreZa>", pstrTag:="StartTimer", pbolEnabled:=registered)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    '''     Method to add a button to this menu.
    ''' </summary>
    ''' <param name="faceID">Integer: The FaceId of the button.</param>
    ''' <param name="caption">The string: The caption of the button, which is also used as the key.</param>
    ''' <param name="toolTipText">String: The text to display as the tooltip text.</param>
    ''' <param name="handler">EventHandler specifying an event handler for the button.</param>
    ''' <param name="buttonStyle">Uses a MsoButtonStyle object to set the style of the button.</param>
    ''' <param name="pstrOnAction">String: Optional argument specifying the function
    ''' that Outlook will call when the button is clicked.</param>
    ''' <param name="pstrTag">String: Optional argument specifying text to be displayed
    ''' as the Tag property of the button.</param>
    ''' <param name="pbolEnabled">Boolean: Optional argument specifying the enable state
    ''' of the control.</param>
    Private Function MakeButton(ByVal faceID As Integer, ByVal caption As String, ByVal toolTipText As String, _
        ByVal handler As EventHandler, Optional ByVal buttonStyle As Office.MsoButtonStyle = _
        Office.MsoButtonStyle.msoButtonIconAndCaption, Optional ByVal pstrOnAction As String = "", _
        Optional ByVal pstrTag As String = "", Optional ByVal pbolEnabled As Boolean = True) _
        As ExtremeEmailButton

        ' Returning early here skips creation, handler wiring and adding to Controls, so callers
        ' must allow for a Nothing result.
        If Not pbolEnabled Then Return Nothing

        Dim cmdButton As ExtremeEmailButton = New ExtremeEmailButton(caption)

        ' Set the commandbar control properties.
        With cmdButton
            .FaceId = faceID
            .TooltipText = toolTipText
            .Style = buttonStyle
            .Enabled = pbolEnabled
        End With

        ' Add the handler for the click event.
        AddHandler cmdButton.Clicked, handler

        ' Add the button.
        Me.Controls.Add(cmdButton)

        ' Return the new button.
        Return cmdButton
    End Function

    ''' <summary>
    ''' Opens the incident properties dialog by sending the IncidentForm display method into the
    ''' shared DisplayIncident path.
    ''' </summary>
    Private Sub mcmdIncident_Click(ByVal sender As Object, ByVal ea As EventArgs)
        DisplayIncident(IncidentDisplayMethod.IncidentForm)
    End Sub

    ''' <summary>
    ''' Unlike the other two handlers, this one has no error handling of its own. A failure while
    ''' wrapping the current item or opening the notes form is not turned into a message by this
    ''' class.
    ''' </summary>
    Private Sub mcmdDevNotes_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As OutlookItem = OutlookItem.Create(ThisApplication.Instance.ActiveInspector.CurrentItem)
        Using notesWindow As New DevNotesForm(item)
            ' ShowDialog keeps the notes window modal, so the toolbar cannot start another action
            ' until it closes.
            notesWindow.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Starts the timer by sending the Timer display method into the same path the Incident button
    ''' uses.
    ''' </summary>
    Private Sub mcmdTimer_Click(ByVal sender As Object, ByVal ea As EventArgs)
        DisplayIncident(IncidentDisplayMethod.Timer)
    End Sub

    ''' <summary>
    ''' Shared by the Incident and timer buttons. It wraps the window's current item, builds an
    ''' Incident from it, then shows the form that displayMethod selects. Any error is reported as a
    ''' message box, and the cursor is restored on every exit.
    ''' </summary>
    Private Sub DisplayIncident(ByVal displayMethod As IncidentDisplayMethod)
        Dim selectionCount As Integer
        Dim currentIncident As Incident

        Try
            Dim exceptionOcurred As Boolean
            Dim selection As OutlookItem

            Try
                ' get outlook item object
                selection = OutlookItem.Create(ThisApplication.Instance.ActiveInspector.CurrentItem)
            Catch iE As InvalidCastException

                ' Only a cast failure whose message starts with this text is reported as an
                ' unsupported item type. Any other cast failure is published without a message,
                ' and both cases leave before the wait cursor is set.
                If iE.Message.StartsWith("Specified cast is not valid") Then
                    MessageBox.Show("This Outlook item type is not supported by ""CYVETO eXtreme Emails!"".", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ExceptionManager.Publish(iE)
                End If

                Exit Sub
            End Try

            ' The wait cursor is set only after the item has been wrapped. The Finally block
            ' resets it even when a later Exit Sub leaves early.
            Cursor.Current = Cursors.WaitCursor

            If displayMethod = IncidentDisplayMethod.Timer AndAlso selectionCount > 1 Then
                MessageBox.Show(My.Resources.IncidentTimerOneItemOnly, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' controls whether the error message is shown. 
            ' set to true only if we need to show the warning when an item cannot be opened.
            exceptionOcurred = False

            ' check if the incident for the current item exists already.
            If Not selection Is Nothing Then
                ' The Incident is built from the wrapped item every time. Whether the item already
                ' has an incident is decided later from IncidentID, not from this object.
                currentIncident = New Incident(selection)

                ' if the selected item has an incident associated with it
                If Not currentIncident Is Nothing Then
                    If displayMethod = IncidentDisplayMethod.IncidentForm Then
                        ' display properties dialog for the incident
                        Dim incidentProperties As New IncidentForm(currentIncident)
                        ' Show rather than ShowDialog leaves the properties form modeless, so the
                        ' status comparison below runs straight after the form opens.
                        incidentProperties.Show()
                        incidentProperties.Activate()

                        ' Properties are saved at once only when the incident has a status and it
                        ' differs from the text in the form's status box. These three exception
                        ' types are swallowed, and any other exception reaches the outer handlers.
                        If currentIncident.Status <> Nothing AndAlso currentIncident.Status <> incidentProperties.cboStatus.Text Then
                            Try
                                incidentProperties.SaveProperties()
                            Catch tE As TargetInvocationException
                                ' swallow this (let method save properties fail gracefully)
                            Catch uE As UnauthorizedAccessException
                                ' swallow this (let method save properties fail gracefully)
                            Catch iE As Incident.IncidentException
                                ' swallow this (let method save properties fail gracefully)
                            End Try
                        End If
                    Else
                        ' if IncidentID is not set, the item doesn't have an incident yet.
                        If currentIncident.IncidentID = String.Empty Then
                            ' The timer needs an incident that already exists. An item whose
                            ' IncidentID is empty gets this message, and the Exit Sub still passes
                            ' through Finally.
                            MessageBox.Show(My.Resources.IncidentTimerNonIncidentItem, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Dim timerWindow As TimerForm = TimerForm.GetInstance(currentIncident, TimerButton)
                        timerWindow.Show()
                        timerWindow.Activate()
                    End If
                End If
            Else
                ' A Nothing selection is the only thing that sets this flag, so the
                ' Exchange-unavailable warning below appears only in that case.
                exceptionOcurred = True
            End If

            If exceptionOcurred Then
                Dim message As String = "Some selected items could not be opened. This could be due to Exchange Server being unavailable." + Environment.NewLine + Environment.NewLine + "Please wait a while and try again, or contact your server administrator for more information"

                MessageBox.Show(message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch cE As System.Runtime.InteropServices.COMException
            ' COM failures are dispatched on their numeric ErrorCode. The listed codes get fixed
            ' messages and are not published; for example, -2147221227 shows the lost-connection
            ' text.
            Select Case cE.ErrorCode
                Case -2147467260
                    ' Exchange Exception is explained in: http://msdn2.microsoft.com/en-us/library/Aa212933(office.11).aspx
                    Dim msg As String = "Safe Outlook: You must select YES to enable CYVETO eXtreme Emails! to access the email message." & Environment.NewLine & _
                        "Alternatively click on options on the CYVETO eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."

                    MessageBox.Show(msg, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case -2114715377
                    MessageBox.Show("Read Files: Error occured attempting to read mailitems", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' This case has an empty body, so this error code is swallowed silently, with no
                ' message and nothing published.
                Case 364 ' Creating an item in a public folder with <Form> Send To: <Custom Form>
                Case -797835255
                    MessageBox.Show("You cannot create an Incident in this folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case -2044460779
                    MessageBox.Show(cE.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case -2147221227 ' Exchange Exception caused by network connection errors.
                    MessageBox.Show("Connection was lost to the Exchange Server", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Unrecognised codes fall back to matching the start of the COM message text.
                ' Every branch here except the closed-Explorer one then reaches the Publish call.
                Case Else
                    If cE.Message.StartsWith("The Microsoft Exchange Server computer is not available") _
                     Or cE.Message.StartsWith("Network problems are preventing") Then

                        MessageBox.Show(cE.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ElseIf cE.Message.StartsWith("The Explorer has been closed and cannot be used for further operations.") Then
                        MessageBox.Show("You cannot create an Incident in this folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Exit Select leaves the Select before Publish, so the closed-Explorer
                        ' case is shown to the user but never published.
                        Exit Select
                    ElseIf cE.Message.StartsWith("Retrieving the COM class factory for component with CLSID") Then
                        MessageBox.Show("A required component is missing. Please execute ""Repair"" option under ""CYVETO eXtreme Emails"" Program Menu, and then re-start Outlook.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        ' the error has not been handled.
                        MessageBox.Show("Error:" & Environment.NewLine & cE.Message & Environment.NewLine & cE.StackTrace, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ExceptionManager.Publish(cE)
            End Select
        Catch aE As ApplicationException
            ' The comparison is exact, including the leading space and brackets. Any other
            ' wording, even a close one, falls through to the next checks.
            If aE.Message = " [Collaboration Data Objects - [E_ACCESSDENIED(80070005)]]" Then
                Dim msg As String = "Safe Outlook: You must select YES to enable CYVETO eXtreme Emails! to access the email message." & Environment.NewLine & _
                "Alternatively click on options on the CYVETO eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."

                MessageBox.Show(msg, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf aE.Message.StartsWith("The Outlook item type is not supported") Then
                MessageBox.Show(aE.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Application exceptions that match neither known message are published without
                ' telling the user.
                ExceptionManager.Publish(aE)
            End If
        Finally
            Cursor.Current = Cursors.Default
            ' The incident reference is cleared on every exit path, including the early Exit Sub
            ' ones, because it sits in Finally.
            currentIncident = Nothing
        End Try
    End Sub

#End Region

#Region "Release Resources"

    ''' <summary>
    ''' Each RemoveHandler is guarded because a button field is Nothing when the bar was built
    ''' unregistered.
    ''' </summary>
    Public Sub ReleaseResources()
        If IncidentButton IsNot Nothing Then RemoveHandler IncidentButton.Clicked, hndlrIncident_Click
        If DevNotesButton IsNot Nothing Then RemoveHandler DevNotesButton.Clicked, hndlrDevNotes_Click
        If TimerButton IsNot Nothing Then RemoveHandler TimerButton.Clicked, hndlrTimer_Click
    End Sub


#End Region

#Region "Attributes"

    ''' <summary>
    ''' Being a field initializer, this reads ThisApplication.CYVETOOutlookInstance once, when each
    ''' bar is constructed, and is not refreshed afterwards.
    ''' </summary>
    Private currentOutlookApp As ApplicationObject = ThisApplication.CYVETOOutlookInstance

#End Region

End Class
End Namespace
