Option Strict On
Option Explicit On

Imports System.Collections
Imports System.IO
Imports System.Xml
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.VSTO.Outlook.Core.Exceptions

Namespace GalreZa
''' <summary>
''' Each incident gets one timer window, which GetInstance returns again on repeat requests; the
''' Load, button and close handlers all drive the same TimerLog for that incident.
''' </summary>
Public Class TimerForm
	Inherits BaseForm
	Private mIncident As Incident
	Private Shared mCurrentIncident As Incident
	Private mStartTimerButton As ExtremeEmailButton
	Private IncidentTimer As TimerLog
	''' <summary>
	''' Maps an incident's EntryID joined with its StoreID to its open TimerForm; GetInstance adds
	''' entries and TimerFormClosed removes them.
	''' </summary>
	Private Shared mInstances As Hashtable = New Hashtable

	Public Shared Function GetInstance(ByVal item As Incident, ByVal timerButton As ExtremeEmailButton) As TimerForm
		' Forwards with CreateNew set to True.
		Return GetInstance(item, timerButton, True)
	End Function

	Public Shared Function GetInstance(ByVal item As Incident, ByVal timerButton As ExtremeEmailButton, ByVal CreateNew As Boolean) As TimerForm
		' Set on every call, including those that return an existing window.
		mCurrentIncident = item
		' Joining the two IDs means the same EntryID in two stores yields two keys and two
		' windows.
		Dim key As String = item.EntryID & item.StoreID
		' Only the first request for a key builds a window and hooks its Closed event; later
		' requests return that window with its original timer button and ignore the new
		' timerButton argument.
		If (Not mInstances.Contains(key)) Then
			Dim form As TimerForm = New TimerForm(item, timerButton)
			' Without CreateNew the window is only a stand-in for the caller to close: it stays out
			' of the table, which would otherwise keep handing out the disposed form.
			If Not CreateNew Then Return form
			AddHandler form.Closed, AddressOf TimerFormClosed
			mInstances(key) = form

		End If

		Return CType(mInstances(key), TimerForm)
	End Function

	''' <summary>
	''' Removing the entry lets the next GetInstance for this incident build a new form instead of
	''' returning the closed one.
	''' </summary>
	Private Shared Sub TimerFormClosed(ByVal sender As Object, ByVal e As EventArgs)
		Dim parentItem As Incident = CType(sender, TimerForm).mIncident
		Try
			mInstances.Remove(parentItem.EntryID & parentItem.StoreID)
		Catch ex As CYVETO.Framework.VSTO.Outlook.Core.Exceptions.COMException
			' The key is rebuilt from the incident's properties, which can throw. Only the failure
			' to read EntryID prompts the user, and any other COMException of this type passes
			' silently. In both cases the entry is then found by its form and removed.
			If ex.Message = "Could not get property ""EntryID""" Then
				MessageBox.Show("Please restore Network Connection", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			For Each entry As DictionaryEntry In mInstances
				If entry.Value Is sender Then
					mInstances.Remove(entry.Key)
					Exit For
				End If
			Next
		End Try


	End Sub

	''' <summary>
	''' Only stores the incident and the toolbar button; the TimerLog is built in the Load handler,
	''' so every handler that uses IncidentTimer depends on Load having run.
	''' </summary>
	Public Sub New(ByVal item As Incident, ByVal startTimerCommandButton As ExtremeEmailButton)
		MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.mIncident = item
		Me.mStartTimerButton = startTimerCommandButton
	End Sub

	''' <summary>
	''' Configure Form on Load
	''' </summary>
	Private Sub TimerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Try
			' A malformed or missing log surfaces here or below as XmlException or
			' DirectoryNotFoundException.
			IncidentTimer = New TimerLog(mIncident.IncidentID)

			'Set Form Transparency/Opacity
			Opacity = Decimal.Divide(Decimal.Multiply(1, Configuration.TimerOpacity), 100)

			txtIncidentID.Text = mIncident.IncidentID
			txtSubject.Text = mIncident.Subject
			Me.ToolTip1.SetToolTip(Me.txtSubject, mIncident.Subject)
			Me.ToolTip1.SetToolTip(Me.btnOpenIncident, "Open Incident Detail")

			'Set Timer Stop Button
			btnStop.Image = My.Resources.media_stop_red

			Me.ToolTip1.SetToolTip(Me.btnStop, Me.IncidentTimer.SetTimerStopText)
			toolStripStatusLabel1.Text = "Your total hours today - " & Me.IncidentTimer.GetTodayTotalTime()

			'Load Local Xml Instance and Set up the Text Box
			txtTimeByDay.Text = Me.IncidentTimer.PrevTimeTaken

			' Saved, the log started, then Timer1 enabled, so the window starts timing as soon as
			' it loads, and the start button shows pause to match.
			Me.IncidentTimer.SaveLocalTimerLog()
			Me.IncidentTimer.StartTime()

			'Set Timer Start Button
			btnStart.Image = My.Resources.media_pause
			Me.ToolTip1.SetToolTip(Me.btnStart, Me.IncidentTimer.SetTimerPauseText)

			Timer1.Enabled = True

		Catch ex As XmlException
			' On a bad log the status resets to zero and both buttons are disabled, leaving the
			' window open but unable to time.
			MessageBoxHelper.ShowError(Me, ex.Message)
			toolStripStatusLabel1.Text = "Your total hours today - 00:00:00"
			btnStart.Enabled = False
			btnStop.Enabled = False

		Catch ex As DirectoryNotFoundException
            MessageBoxHelper.ShowError(Me, ex.Message)
            toolStripStatusLabel1.Text = "Your total hours today - 00:00:00"
			btnStart.Enabled = False
			btnStop.Enabled = False

		End Try
    End Sub

	''' <summary>
	''' Start Time Button Starts or Pause Timer
	''' </summary>
	Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
		btnStop.Enabled = True

		' The start button's tooltip is the only record of the running state. If it matches the
		' start text, the timer starts. If it matches the pause text, the timer pauses. Any other
		' text does nothing.
		Try
			'Start Timer
			If ToolTip1.GetToolTip(Me.btnStart).Equals(Me.IncidentTimer.SetTimerStartText) Then
				basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.BeepSound)
				Me.IncidentTimer.SaveLocalTimerLog()
				Me.IncidentTimer.StartTime()

				Timer1.Enabled = True

				picBoxProcessing.Visible = True
				btnStart.Image = My.Resources.media_pause
                Me.ToolTip1.SetToolTip(Me.btnStart, Me.IncidentTimer.SetTimerPauseText)

				'Pause Timer
			ElseIf ToolTip1.GetToolTip(Me.btnStart).Equals(Me.IncidentTimer.SetTimerPauseText) Then
				' Timer1 is disabled too, so the title keeps the last time shown.
				Me.IncidentTimer.PauseTime()
				basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.Cowbell)
				Me.Timer1.Enabled = False

				picBoxProcessing.Visible = False
				btnStart.Image = My.Resources.media_play_green
				Me.ToolTip1.SetToolTip(Me.btnStart, Me.IncidentTimer.SetTimerStartText)
			End If

		Catch ex As XmlException
			btnStop.Enabled = False
			MessageBoxHelper.ShowError(Me, ex.Message)

		End Try

	End Sub

	''' <summary>
	''' The start button is reset before saving, so the next click starts a new session even if the
	''' save below fails.
	''' </summary>
	Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
		Timer1.Enabled = False
		Timer1.Stop()
		btnStart.Image = My.Resources.media_play_green
		Me.ToolTip1.SetToolTip(Me.btnStart, Me.IncidentTimer.SetTimerStartText)

		Try
			'Stop the Timer and Save the Incident Time to the IncidentList.Xml
			Me.IncidentTimer.StopTime()
			' The clock text on screen is what gets saved with the team project. Totals refresh
			' only when the save returns True; otherwise the stop button stays enabled.
			If Me.IncidentTimer.SaveLocalDeveloperTimerLog(txtTimeByDay.Text, Me.mIncident.TeamProject) Then
				basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)

				'Button Settings
				btnStop.Enabled = False
				picBoxProcessing.Visible = False
				' Restores the title that Timer1_Tick overwrote with the running time.
				MyBase.Text = basGlobals.strProductName
				Me.IncidentTimer.IncidentTotalTime()
				toolStripStatusLabel1.Text = "Your total hours today - " & Me.IncidentTimer.GetTodayTotalTime()

				txtTimeByDay.Text = Me.IncidentTimer.PrevTimeTaken
			End If

		Catch ex As XmlException
			btnStart.Enabled = False
			MessageBoxHelper.ShowError(Me, ex.Message)

		Catch ex As DirectoryNotFoundException
			btnStart.Enabled = False
			MessageBoxHelper.ShowError(Me, ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Left Start and Stop Time Here Consider Moving with IncidentTimer in a Future Version of CYVETO eXtreme Emails
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
		' Timer1 has a 1000 ms interval, so each second the log's clock text is shown and prefixed
		' to the title, for example "00:12:05 - " followed by the product name.
		txtTimeByDay.Text = Me.IncidentTimer.TimerClock
        Me.Text = String.Format("{0} - {1}", txtTimeByDay.Text, basGlobals.strProductName)
    End Sub

	''' <summary>
	''' Exiting the Form Stops the Timer and Save the Timer
	''' </summary>
	Private Sub TimerForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
		Try
			Timer1.Enabled = False
			Timer1.Stop()
			' An enabled stop button marks an unsaved session, so closing saves it; after a
			' successful stop the button is disabled, which prevents a second save.
			If btnStop.Enabled Then
				Me.IncidentTimer.StopTime()
				Me.IncidentTimer.SaveLocalDeveloperTimerLog(txtTimeByDay.Text, Me.mIncident.TeamProject)
			End If

		Catch ex As XmlException
			btnStart.Enabled = False
			MessageBoxHelper.ShowError(Me, ex.Message)

		Catch ex As DirectoryNotFoundException
			btnStart.Enabled = False
			MessageBoxHelper.ShowError(Me, ex.Message)

		Finally
			' Runs even when saving fails, so the toolbar button always reads "Start Timer" again.
			If mStartTimerButton IsNot Nothing Then
                mStartTimerButton.Caption = "Start Timer"
			End If

		End Try

	End Sub

	''' <summary>
	''' Display Incident Detail
	''' </summary>
	Private Sub btnOpenIncident_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenIncident.Click
		' Each click opens a new details window; none is reused.
		Dim frm As New IncidentForm(Me.mIncident)
        frm.Show()
        frm.Activate()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
		'this Handler Close the Form
		basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)
        ' Close raises Closed, which removes this window from the table, and FormClosed, which
        ' saves any running session.
        MyBase.Close()

    End Sub
End Class
End Namespace
