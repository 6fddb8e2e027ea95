Imports System.ComponentModel

Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Threading
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports CYVETO.Framework.UsageLogging

Imports WorkItemTrackerDemo



Namespace GalreZa
''' <summary>
''' Hosts only the progress dialog for a synchronization of the public timer log, and closes itself
''' once loading finishes.
''' </summary>
Public Class SyncTimerLogForm


#Region "Vars"
    ''' <summary>
    ''' Dispose clears this field, so GetSyncInstance creates a fresh form after the previous one
    ''' has been closed and disposed.
    ''' </summary>
    Private Shared SyncInstance As SyncTimerLogForm
#End Region


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns the existing form while one is held, and creates a new one only when none is held.
    ''' </summary>
    Public Shared Function GetSyncInstance() As SyncTimerLogForm

        If SyncInstance Is Nothing Then
            SyncInstance = New SyncTimerLogForm
        End If

        Return SyncInstance

    End Function

#Region "Events"
    Private Sub OnComplete(ByVal sender As Object, ByVal e As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs)
        ' The 100 percent check comes first, so an exception reported with a 100 percent update
        ' only resets the cursor and is not published.
        If e.Percentage = 100 Then
            ' reset the cursor
            Cursor.Current = Cursors.Default
        ElseIf Not e.Exception Is Nothing Then
            ' reset the cursor
            Cursor.Current = Cursors.Default

            Dim ex As Exception = e.Exception
            ' automatically send exception report to database
            ExceptionManager.Publish(ex)
        End If

    End Sub


#End Region

#Region "Form Events"
    Private Sub SyncTimerLogForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim db As TimerLog
        Try
            db = New TimerLog(String.Empty)

            ' The timer log is pointed at the shared folder named by strPublicTimerLogFolder
            ' before any progress is reported.
            db.SetDataFolder(strPublicTimerLogFolder, True)

            ' attach the listener for progress changed
            AddHandler db.ProgressChanged, AddressOf OnComplete

            ' The progress form is given the TimerLog as its work. ShowDialog blocks until it
            ' closes, so Finally runs after the sync ends or fails.
            Using progForm As ProgressForm = New ProgressForm(db, True, True)

                progForm.StartPosition = FormStartPosition.CenterParent
                progForm.AllowBubbleExceptions = True

                ' Load and display the projects, whilst showing the progress form
                progForm.ShowDialog(Me)
            End Using

        Catch ex As ApplicationException
            MessageBoxHelper.ShowError(Me, ex.Message)

            ' automatically send exception report to database
            ExceptionManager.Publish(ex)
        Finally
            ' This runs on success or failure, so the form always closes and the cursor is reset
            ' even after an error.
            db = Nothing

            ' We do not want this form to remain visible to the user
            Me.Close()

            ' reset the cursor
            Cursor.Current = Cursors.Default
        End Try
        
    End Sub
#End Region

End Class
End Namespace
