Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncTimerLogForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (SyncInstance Is Nothing) Then
                SyncInstance = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'SyncTimerLogForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Name = "SyncTimerLogForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SyncTimerLogForm"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
