Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.WindowsUI
Imports CYVETO.Framework
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook.Core.Objects
Imports CYVETO.Framework.VSTO.Outlook.Extensions
Imports CYVETO.Framework.VSTO.Outlook.Core.AddIns
Imports CYVETO.Framework.Common

Namespace CalveRex
''' <summary>
''' Builds a three-button toolbar for the open message window and sends each button's click to an
''' incident, notes or timer action on the window's current item. The constructor creates the
''' buttons through MakeButton, which attaches the click delegates held in fields; when registered
''' is False no buttons are made and the fields stay Nothing. Incident and timer clicks share
''' DisplayIncident, which wraps the current item as an Incident, opens the matching form, and turns
''' COM and application errors into user messages, publishing only the unrecognised ones.
''' ReleaseResources detaches the same delegates from whichever buttons exist.
''' </summary>
Public Class InspectorBar
	Inherits CYVETO.Framework.VSTO.Outlook.AddIns.CommandBar

	Private IncidentButton As ExtremeEmailButton
	Private DevNotesButton As ExtremeEmailButton
	Private TimerButton As ExtremeEmailButton
	Private mCanAccessExchange As Boolean
	''' <summary>
	''' Handlers are held in fields so that ReleaseResources removes exactly the delegate instances
	''' that MakeButton attached.
	''' </summary>
	Private hndlrIncident_Click As EventHandler = AddressOf mcmdIncident_Click
	Private hndlrDevNotes_Click As EventHandler = AddressOf mcmdDevNotes_Click
	Private hndlrTimer_Click As EventHandler = AddressOf mcmdTimer_Click

	Private currentOutlookApp As ApplicationObject = ThisAddIn.CYVETOOutlookInstance

	''' <summary>
	''' registered is passed as each button's enabled flag, so an unregistered add-in gets a named
	''' bar with no buttons rather than disabled ones.
	''' </summary>
	Public Sub New(ByVal registered As Boolean)
		' Give it a name
		Name = "CYVETO eXtreme Emails!"

		' Add a button to create incidents
		IncidentButton = MakeButton(190, "Incident", "Generate Incident from selected item(s)", hndlrIncident_Click, , "!<GalreZa>", "CYVETO eXtreme Emails!", registered)

		' Add a button to open the dev notes form
		DevNotesButton = MakeButton(2041, "Add Notes", "Add your Notes to the current incident", hndlrDevNotes_Click, , "!<GalreZa>", "AddDeveloperNotes", registered)

		' Add a button to start the timer
		TimerButton = MakeButton(33, "Start Timer", "Start Timer for this incident", hndlrTimer_Click, , "!<GalreZa>", "StartTimer", registered)
	End Sub

	''' <summary>
	''' Returns Nothing, and adds nothing to Controls, when pbolEnabled is False, so callers and
	''' ReleaseResources must tolerate Nothing. Otherwise the button is configured, wired to
	''' handler, added to the bar and returned, which means a returned button is always enabled.
	''' </summary>
	Private Function MakeButton(ByVal faceID As Integer, ByVal caption As String, ByVal toolTipText As String, ByVal handler As EventHandler, Optional ByVal buttonStyle As Microsoft.Office.Core.MsoButtonStyle = Microsoft.Office.Core.MsoButtonStyle.msoButtonIconAndCaption, Optional ByVal pstrOnAction As String = "", Optional ByVal pstrTag As String = "", Optional ByVal pbolEnabled As Boolean = True) As ExtremeEmailButton
		If pbolEnabled = False Then
			Return Nothing
		End If

		Dim NewButton As New ExtremeEmailButton(caption)
		With NewButton
			.FaceId = faceID
			.TooltipText = toolTipText
			.Style = buttonStyle
			.Enabled = pbolEnabled
		End With
		AddHandler NewButton.Clicked, handler
		Me.Controls.Add(NewButton)
		Return NewButton
	End Function
	Private Sub mcmdIncident_Click(ByVal sender As Object, ByVal ea As EventArgs)
		DisplayIncident(Enumerations.IncidentDisplayMethod.IncidentForm)
	End Sub
	''' <summary>
	''' Unlike the other two buttons, notes open modally and without DisplayIncident's error
	''' handling, so a failure while wrapping the current item propagates out of this click handler.
	''' </summary>
	Private Sub mcmdDevNotes_Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim thisItem As OutlookItem = OutlookItem.Create(ThisAddIn.Instance.Application.ActiveInspector.CurrentItem)
		Using objForm As DevNotesForm = New DevNotesForm(thisItem)
			objForm.ShowDialog()
		End Using
	End Sub
	Private Sub mcmdTimer_Click(ByVal sender As Object, ByVal ea As EventArgs)
		DisplayIncident(Enumerations.IncidentDisplayMethod.Timer)
	End Sub
	''' <summary>
	''' Shared path for the Incident and Timer buttons: displayMethod picks IncidentForm, which
	''' opens for any wrapped item, or Timer, which requires an existing incident. Every message box
	''' is titled with product name and version, and the Finally block runs on every exit, including
	''' the early Returns.
	''' </summary>
	Private Sub DisplayIncident(ByVal displayMethod As Enumerations.IncidentDisplayMethod)
		Dim selectedItemCount As Integer
		Dim idc As Incident
		Try
			Dim thisItem As OutlookItem
			' Wrapping is guarded on its own so that an unsupported item type gets its own
			' message, while any other cast failure is published; both cases return before the
			' wait cursor is set.
			Try
				thisItem = OutlookItem.Create(ThisAddIn.Instance.Application.ActiveInspector.CurrentItem)
			Catch ex As System.InvalidCastException
				If ex.Message.StartsWith("Specified cast is not valid") Then
					MessageBox.Show("This Outlook item type is not supported by ""CYVETO eXtreme Emails!"".", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Else
					ExceptionManager.Publish(ex)
				End If
				Return
			End Try

			Cursor.Current = Cursors.WaitCursor

			If displayMethod = Enumerations.IncidentDisplayMethod.Timer AndAlso selectedItemCount > 1 Then
				MessageBox.Show(My.Resources.IncidentTimerOneItemOnly, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Return
			End If

			Dim ExchangeServerError As Boolean = False

			' A Nothing wrapper is treated as the server being unreachable and is reported after
			' the branches below.
			If (Not thisItem Is Nothing) Then
				idc = New Incident(thisItem)
				If (Not idc Is Nothing) Then
					If displayMethod = Enumerations.IncidentDisplayMethod.IncidentForm Then
						Dim objForm As IncidentForm = New IncidentForm(idc)
						objForm.Show()
						objForm.Activate()
						' In VB a String compared with Nothing equals the empty string, so this
						' saves at once only when the incident already has a status and the form's
						' box shows a different one, e.g. Status "Open" with the box showing
						' "Closed". The three listed exception types from SaveProperties are
						' swallowed and the form stays open.
						If Not idc.Status = Nothing AndAlso Not idc.Status = objForm.cboStatus.Text Then
							Try
								objForm.SaveProperties()
							Catch ex As System.Reflection.TargetInvocationException
								'Do nothing if user cancels the closing of the form
							Catch ex As System.UnauthorizedAccessException
								'Do nothing if item is Unauthorized
							Catch ex As Incident.IncidentException
								'Do nothing if item is Unauthorized
							End Try
						End If
					Else
						' A timer needs an incident ID, so a message that has never been made into
						' an incident is refused with an information box.
						If idc.IncidentID = String.Empty Then
							MessageBox.Show(My.Resources.IncidentTimerNonIncidentItem, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return
						End If
						Dim objForm As TimerForm = TimerForm.GetInstance(idc, TimerButton)
						objForm.Show()
						objForm.Activate()
					End If
				End If
			Else
				ExchangeServerError = True
			End If
			If ExchangeServerError = True Then
				Dim msg As String = "Some selected items could not be opened. This could be due to Exchange Server being unavailable." & Environment.NewLine & Environment.NewLine & "Please wait a while and try again, or contact your server administrator for more information"
				MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If

		Catch exCOM As COMException
			' ErrorCode is a signed Integer, and VB reads these eight-digit hex literals as
			' Integer too, so they match the negative values directly. Only Case Else publishes
			' the exception; each named code just shows a message or, for &H16C, nothing.
			Select Case exCOM.ErrorCode
				Case &H80004004
					Dim msg As String = "Safe Outlook: You must select YES to enable CYVETO eXtreme Emails! to access the email message." & Environment.NewLine & "Alternatively click on options on the CYVETO eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."
					MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Case &H81F4010F
					MessageBox.Show("Read Files: Error occured attempting to read mailitems", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Case &H16C 'Unauthorized access to SMTPAddress
					''Do nothing
				Case &HD0720009 'voting type message is currently in use
					MessageBox.Show("You cannot create an Incident in this folder.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Case &H86240115 'WSS: "The Smtp address has an invalid format."
					MessageBox.Show(exCOM.Message, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Case &H80040115 'lost connection with Exchange server
					MessageBox.Show("Connection was lost to the Exchange Server", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Case Else
					' Without a known code the message text decides, e.g. an error starting
					' "Network problems are preventing" is shown unchanged.
					If exCOM.Message.StartsWith("The Microsoft Exchange Server computer is not available") Or _
					 exCOM.Message.StartsWith("Network problems are preventing") Then
						MessageBox.Show(exCOM.Message, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
					ElseIf exCOM.Message.StartsWith("The Explorer has been closed and cannot" + _
					" be used for further operations.") Then
						MessageBox.Show("You cannot create an Incident in this folder.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
						' Exit Select leaves before Publish, so a closed-Explorer error is shown
						' but not logged; the other branches here fall through to Publish.
						Exit Select
					ElseIf exCOM.Message.StartsWith("Retrieving the COM class factory" + _
					" for component with CLSID") Then
						MessageBox.Show("A required component is missing. Please execute ""Repair"" option under ""CYVETO eXtreme Emails"" Program Menu, and then re-start Outlook.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
					Else
						' Unrecognised COM errors show the raw message together with its stack
						' trace.
						MessageBox.Show("Error:" & Environment.NewLine & exCOM.Message & Environment.NewLine & exCOM.StackTrace, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
					End If
					ExceptionManager.Publish(exCOM)
			End Select
		Catch exApp As ApplicationException
			' Matched by exact message text, including its leading space, so any other wording
			' falls to Case Else.
			Select Case exApp.Message
				Case " [Collaboration Data Objects - [E_ACCESSDENIED(80070005)]]"
					Dim msg As String = "Safe Outlook: You must select YES to enable CYVETO eXtreme Emails! to access the email message." & Environment.NewLine & "Alternatively click on options on the CYVETO eXtreme Emails! toolbar goto the Exchange tab and enable Safe Outlook Library."
					MessageBox.Show(msg, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
					' Returning here skips Publish; the Finally block still runs.
					Return
				Case Else
					If exApp.Message.StartsWith("The Outlook item type is not supported") Then
						MessageBox.Show(exApp.Message, basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
						Return
					End If
			End Select
			' Reached for any ApplicationException not answered above.
			ExceptionManager.Publish(exApp)
		Finally
			' After the early return from the cast handler the cursor was never changed, so this
			' leaves it as it was.
			Cursor.Current = Cursors.Default
			idc = Nothing
		End Try
	End Sub
	''' <summary>
	''' Detaches the click handlers from whichever buttons were created; fields left Nothing by an
	''' unregistered constructor are skipped, and the buttons themselves stay in Controls.
	''' </summary>
	Public Sub ReleaseResources()
		If IncidentButton IsNot Nothing Then
			RemoveHandler IncidentButton.Clicked, hndlrIncident_Click
		End If
		If DevNotesButton IsNot Nothing Then
			RemoveHandler DevNotesButton.Clicked, hndlrDevNotes_Click
		End If
		If TimerButton IsNot Nothing Then
			RemoveHandler TimerButton.Clicked, hndlrTimer_Click
		End If
	End Sub

End Class
End Namespace
