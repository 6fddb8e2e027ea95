Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.ProjectIntegration
Imports CYVETO.Framework.VSTO.Outlook.Core.Exceptions
Imports CYVETO.Framework.WindowsUI
Imports System.IO
Imports System.Xml

Namespace CalveRex
''' <summary>
''' Times one incident in a small always-on-top window. GetInstance keeps at most one window per
''' mail item. Load builds the TimerLog and starts the clock at once. The Start button switches
''' between start and pause by checking its own tooltip text. Stop saves the session. Closing the
''' window saves any session that is still open.
''' </summary>
Public Class TimerForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Members"
    ''' <summary>
    ''' The incident this window times. TimerFormClosed rebuilds the table key from it, so it must
    ''' stay the item that GetInstance was given.
    ''' </summary>
    Private mIncident As Incident
    ''' <summary>
    ''' Shared by every window and keyed by EntryID followed by StoreID. An entry lives until the
    ''' form's Closed event removes it.
    ''' </summary>
    Private Shared mInstances As New Hashtable

#End Region

#Region " Shared Methods "
    ''' <summary>
    ''' Overwritten on every GetInstance call with the most recently requested item.
    ''' </summary>
    Private Shared mCurrentIncident As Incident

    ''' <summary>
    ''' Forwards to the three-argument overload with CreateNew set to True.
    ''' </summary>
    Public Overloads Shared Function GetInstance(ByVal item As Incident, ByVal timerButton As ExtremeEmailButton) As TimerForm
        Return GetInstance(item, timerButton, True)
    End Function

    ''' <summary>
    ''' Returns the stored window for the item, or creates one without showing it; the caller must
    ''' call Show. For EntryID "A1" and StoreID "S9", every call with that pair returns the same
    ''' form until it closes.
    ''' </summary>
    Public Overloads Shared Function GetInstance(ByVal item As Incident, ByVal timerButton As ExtremeEmailButton, ByVal CreateNew As Boolean) As TimerForm

        ' NOTE: Given that the Inspector.Close event does not always fire when closing an item inspector, the EntryID reference multiple forms
        ' To resolve double ups open we store the last Instance of mCurrentIncident.EntryID
        mCurrentIncident = item
        ' Adding StoreID means the same EntryID in two stores gives two separate windows.
        Dim Key As String = item.EntryID + item.StoreID

        ' When the key already exists, the timerButton passed on this call is ignored and the
        ' first form's button is kept.
        If Not mInstances.Contains(Key) Then
            ' Create a new instance
            Dim _TimerForm As New TimerForm(item, timerButton)
            ' Removing the entry on close makes the next request build a fresh form instead of
            ' returning a closed one.
            AddHandler _TimerForm.Closed, AddressOf TimerFormClosed
            ' Store it
            mInstances(Key) = _TimerForm
        End If

        ' Return the instance
        Return CType(mInstances(Key), TimerForm)
    End Function

    Private Shared Sub TimerFormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim item As Incident = CType(sender, TimerForm).mIncident
        ' Remove the form from the Hashtable
        Try
            ' The key must be built exactly as in GetInstance; otherwise the entry stays and
            ' GetInstance keeps returning the closed form.
            mInstances.Remove(item.EntryID + item.StoreID)
        Catch ex As COMException
            For Each k As Object In New ArrayList(mInstances.Keys)
                If mInstances(k) Is sender Then mInstances.Remove(k)
            Next
            ' Work around stop Default Admin showing "Could not get property Subject" error msg 
            ' Not sure why fires an event though after inspector close
            If ex.Message = "Could not get property ""EntryID""" Then
                ' Only this exact message text shows a prompt; other COMExceptions are swallowed
                ' after the entry is removed by matching the form itself.
                MessageBox.Show("Please restore Network Connection", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region " Declarations "
    ''' <summary>
    ''' Its caption is reset when the form closes; it may be Nothing.
    ''' </summary>
    Private mStartTimerButton As ExtremeEmailButton
    ''' <summary>
    ''' Created in Load; if that fails it stays Nothing, and Load disables both buttons so the click
    ''' handlers never reach it.
    ''' </summary>
    Private IncidentTimer As TimerLog
#End Region

#Region " New "
    ''' <summary>
    ''' Only stores references; all file and XML work waits until Load, so failures can be reported
    ''' inside the window.
    ''' </summary>
    Public Sub New(ByVal item As Incident, ByVal startTimerCommandButton As ExtremeEmailButton)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mIncident = item
        mStartTimerButton = startTimerCommandButton
    End Sub
#End Region

#Region " Form Initialisation "
    ''' <summary>
    ''' The TimerLog must be built first because every later step reads from it. The window opens
    ''' already timing, with Start showing pause and Timer1 running.
    ''' </summary>
    Private Sub TimerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Initialise Timer Log. Throws XML Exception if XML Config is not valid.
            IncidentTimer = New TimerLog(mIncident.IncidentID)
            ' TimerOpacity is read as a percentage: 80 gives 0.8.
            Me.Opacity = Configuration.TimerOpacity / 100

            ' Setting up the Timer for this Incident or Work Item
            ' Show the Incident ID
            txtIncidentID.Text = mIncident.IncidentID
            txtSubject.Text = mIncident.Subject
            ToolTip1.SetToolTip(txtSubject, mIncident.Subject)
            ToolTip1.SetToolTip(btnOpenIncident, "Open Incident Detail")

            ' Setup the Stop Timer button
            btnStop.Image = My.Resources.media_stop_red
            ToolTip1.SetToolTip(btnStop, IncidentTimer.SetTimerStopText)

            ' Get Total Time from file
            toolStripStatusLabel1.Text = "Your total hours today - " & IncidentTimer.GetTodayTotalTime()
            ' Shows PrevTimeTaken until the first tick replaces it with TimerClock.
            txtTimeByDay.Text = IncidentTimer.PrevTimeTaken

            ' Save the Local Timer
            IncidentTimer.SaveLocalTimerLog()
            IncidentTimer.StartTime()
            ' Setup the Start Timer button
            btnStart.Image = My.Resources.media_pause
            ' This tooltip is the state flag: btnStart_Click compares it with SetTimerStartText or
            ' SetTimerPauseText to decide what to do.
            ToolTip1.SetToolTip(btnStart, IncidentTimer.SetTimerPauseText)
            ' With an interval of 1000 ms, the display refreshes once a second.
            Timer1.Enabled = True

        Catch ex As XmlException
            ' Show error and disable both timers             
            MessageBoxHelper.ShowError(Me, ex.Message)
            ' Any other exception type propagates out of Load.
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

#End Region

#Region " Timer "

    ''' <summary>
    ''' Stop is re-enabled first, so a session can be stopped again after a restart. If the tooltip
    ''' matches neither text, nothing happens.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        btnStop.Enabled = True
        Try
            If ToolTip1.GetToolTip(btnStart).Equals(IncidentTimer.SetTimerStartText) Then

                ' Start the timer Button
                SoundHelper.ProvideFeedbackWithSound(Sound.ITSCaptureStarted)

                ' Save the Local Timer
                IncidentTimer.SaveLocalTimerLog()
                IncidentTimer.StartTime()

                ' Start the System Timer
                Timer1.Enabled = True
                picBoxProcessing.Visible = True

                ' Setup the Pause Timer button
                btnStart.Image = My.Resources.media_pause
                ToolTip1.SetToolTip(btnStart, IncidentTimer.SetTimerPauseText)

            ElseIf ToolTip1.GetToolTip(btnStart).Equals(IncidentTimer.SetTimerPauseText) Then
                ' Pause the Timer Button
                IncidentTimer.PauseTime()
                SoundHelper.ProvideFeedbackWithSound(Sound.ITSCapturePaused)

                ' Stop the System Timer
                Timer1.Enabled = False
                ' Stop stays enabled while paused, so a paused session can still be stopped and
                ' saved.
                picBoxProcessing.Visible = False

                ' Setup the Start Timer button
                btnStart.Image = My.Resources.media_play_green
                ToolTip1.SetToolTip(btnStart, IncidentTimer.SetTimerStartText)

            End If
        Catch ex As XmlException
            ' Disabling Stop also keeps FormClosed from trying to save.
            btnStop.Enabled = False
            MessageBoxHelper.ShowError(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Start button returns to its start state whatever happens next. Stop is disabled and the
    ''' totals refreshed only when the save returns True; otherwise Stop stays enabled and closing
    ''' the window tries the save again.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Pause the Timer Button 
        Timer1.Enabled = False
        Timer1.Stop()

        btnStart.Image = My.Resources.media_play_green
        ToolTip1.SetToolTip(btnStart, IncidentTimer.SetTimerStartText)

        Try
            IncidentTimer.StopTime()
            ' The text shown in txtTimeByDay at this moment is the time that gets logged.
            If IncidentTimer.SaveLocalDeveloperTimerLog(txtTimeByDay.Text, mIncident.TeamProject) Then
                SoundHelper.ProvideFeedbackWithSound(Sound.ITSCaptureFinished)
                ' Stop the System Timer
                btnStop.Enabled = False
                picBoxProcessing.Visible = False

                ' Removes the elapsed-time prefix that Timer1_Tick adds to the title.
                Me.Text = strProductName

                ' Add up all the times for this particular incident
                IncidentTimer.IncidentTotalTime()
                ' Update total time by day info
                toolStripStatusLabel1.Text = "Your total hours today - " & IncidentTimer.GetTodayTotalTime()

                txtTimeByDay.Text = IncidentTimer.PrevTimeTaken
            End If
        Catch ex As XmlException
            ' only occurs if the XML Exception has been thrown and has not been handled in TimerForm_Load
            btnStart.Enabled = False
            MessageBoxHelper.ShowError(Me, ex.Message)
        Catch ex As DirectoryNotFoundException
            btnStart.Enabled = False
            MessageBoxHelper.ShowError(Me, ex.Message)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick sets both box and title, for example "00:05:12 - " followed by strProductName.
        txtTimeByDay.Text = IncidentTimer.TimerClock()
        Me.Text = String.Format("{0} - {1}", txtTimeByDay.Text, strProductName)
    End Sub
#End Region

    Private Sub TimerForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Timer1.Enabled = False
            Timer1.Stop()

            ' btnStop.Enabled marks an unsaved session: Load leaves it on and a successful Stop
            ' clears it.
            If btnStop.Enabled Then
                IncidentTimer.StopTime()
                IncidentTimer.SaveLocalDeveloperTimerLog(txtTimeByDay.Text, mIncident.TeamProject)
            End If
        Catch ex As XmlException
            btnStart.Enabled = False
            MessageBoxHelper.ShowError(Me, ex.Message)
        Catch ex As DirectoryNotFoundException
            btnStart.Enabled = False
            MessageBoxHelper.ShowError(Me, ex.Message)
        Finally
            ' This runs in Finally, so the caption is reset even if the save above throws.
            If Not mStartTimerButton Is Nothing Then
                mStartTimerButton.Caption = "Start Timer"
            End If
        End Try
    End Sub

    Private Sub btnOpenIncident_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenIncident.Click
        ' Open incident detail form 
        Dim incidentDetail As New IncidentForm(mIncident)
        ' Each click opens another IncidentForm; several can be open at once.
        incidentDetail.Show()
        incidentDetail.Activate()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SoundHelper.ProvideFeedbackWithSound(Sound.ITSCaptureFinished)
        ' Close raises FormClosed, which saves any session still open.
        Me.Close()
    End Sub
End Class
End Namespace
