Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Office.Core
Imports System.Reflection
Imports CYVETO.Framework.VSTO.Outlook

Namespace GalreZa
  ''' <summary>
  ''' Wraps a command bar button so that a failed click can be retried. OnClick runs the base click
  ''' in a loop, and an ApplicationException becomes a Yes/No message box headed with the assembly
  ''' title, where Yes starts the click again.
  ''' </summary>
  Public Class ExtremeEmailButton
    Inherits CYVETO.Framework.VSTO.Outlook.AddIns.CommandBarButton

    Private ReadOnly cAssemblyTitle As String

    Public Sub New(ByVal caption As String)
      MyBase.New(caption)
      ' The executing assembly must carry an AssemblyTitleAttribute, or indexing element zero
      ' throws.
      cAssemblyTitle = CType(Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute).Title
    End Sub

    'ask the user to try again when the click fails
    Protected Overloads Overrides Sub OnClick()
      Dim r As DialogResult

      r = DialogResult.Yes

      ' Only ApplicationException is caught, so any other exception leaves the loop and propagates
      ' to the caller.
      While r = DialogResult.Yes
        Try
          MyBase.OnClick()
          r = DialogResult.No
        Catch ex As ApplicationException
          Dim str As String = cAssemblyTitle & ": " & ex.Message & _
          System.Environment.NewLine & System.Environment.NewLine & "Do you want to try again?"
          r = MessageBox.Show(str, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
      End While
    End Sub

    'when the button is clicked
    Private Sub ExtremeEmailButton_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Clicked
    End Sub

    Protected Overrides Sub Dispose(ByVal selfDisposed As Boolean)
      MyBase.Dispose(selfDisposed)
    End Sub
  End Class
End Namespace 'GalreZa
