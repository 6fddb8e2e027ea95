Imports CYVETO.Framework.WindowsUI.Threading

Namespace CalveRex
Public Class SyncTimerLogForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    ''' <summary>
    ''' Shared instance handed out by GetSyncInstance. The designer's Dispose sets it back to
    ''' Nothing, so the next call builds a fresh form instead of returning a disposed one.
    ''' </summary>
    Private Shared SyncInstance As SyncTimerLogForm

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Function GetSyncInstance() As SyncTimerLogForm
        If SyncInstance Is Nothing Then
            SyncInstance = New SyncTimerLogForm
        End If

        Return SyncInstance
    End Function

    ''' <summary>
    ''' Progress handler for the TimerLog worker. At 100 percent it only restores the cursor.
    ''' Otherwise, if the report carries an exception, it restores the cursor and publishes the
    ''' exception. Because the percentage is tested first, a report at 100 that also carries an
    ''' exception is not published.
    ''' </summary>
    Private Sub OnComplete(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        ' quick way to check if we are done
        If e.Percentage = 100 Then
            Cursor.Current = Cursors.Default
        ElseIf Not e.Exception Is Nothing Then
            Cursor.Current = Cursors.Default
            Dim ex As Exception = e.Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End If
    End Sub

    ''' <summary>
    ''' The sync starts as soon as the form loads, and the Finally block always closes the form. The
    ''' form therefore lives only as long as one sync run. Only an ApplicationException is shown to
    ''' the user; any other exception still passes through Finally and leaves this method.
    ''' </summary>
    Private Sub SyncTimerLogForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim t As TimerLog
        Try
             
            'create checking tasks worker
            t = New TimerLog(String.Empty) 'we do not send email for this so just needed an instance
            t.SetDataFolder("\\Public Folders\All Public Folders\GalreZaDatabase\CYVETOTimerLog", True)
            AddHandler t.ProgressChanged, AddressOf OnComplete

            'create the form to execute the worker
            Using pForm As ProgressForm = New ProgressForm(t, True, True)
                pForm.StartPosition = FormStartPosition.CenterParent
                pForm.AllowBubbleExceptions = True
                ' ShowDialog blocks until the progress dialog closes, so Close in Finally runs only
                ' after the sync has ended or failed.
                pForm.ShowDialog(Me)
            End Using

        Catch exp As ApplicationException
            CYVETO.Framework.WindowsUI.MessageBoxHelper.ShowError(Me, exp.Message)
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(exp)
        Finally
            t = Nothing
            Me.Close()
            Cursor.Current = Cursors.Default
        End Try

    End Sub
End Class
End Namespace
