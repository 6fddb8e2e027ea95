Option Strict On
Option Explicit On

Imports System.Diagnostics
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook


Namespace GalreZa
Partial Public Class ThisApplication

#Region " IncidentCommandHandlers "

    ''' <summary>
    ''' Enables or disables buttons on the inspector bar whose Name equals barName, matching by face
    ''' ID rather than by tag. Example: arrFaceID {38, 40} with modeOnOff False disables every
    ''' button with face 38 or 40 on that bar and leaves all other controls untouched.
    ''' </summary>
    Private Sub ToggleCommandButtons(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector, _
                                    ByVal modeOnOff As Boolean, _
                                    ByVal barName As String, _
                                    ByVal arrFaceID() As Integer)

        Dim myBar As Microsoft.Office.Core.CommandBar

        ' loops through all the bars INSIDE Outlook, not just the Emails! one
        For Each myBar In inspector.CommandBars
            If myBar.Name = barName Then
                Dim myBarControl As Microsoft.Office.Core.CommandBarControl
                For Each myBarControl In myBar.Controls
                    ' Only plain buttons are considered, so the TryCast below always yields a
                    ' CommandBarButton.
                    If myBarControl.Type = Microsoft.Office.Core.MsoControlType.msoControlButton Then
                        Dim myBarButton As Microsoft.Office.Core.CommandBarButton
                        ' Convert object to Button
                        myBarButton = TryCast(myBarControl, Microsoft.Office.Core.CommandBarButton)
                        If Array.IndexOf(arrFaceID, myBarButton.FaceId) <> -1 Then
                            myBarButton.Enabled = modeOnOff
                        End If
                    End If
                Next
            End If
        Next myBar

    End Sub

#End Region

#Region "Toolbar & Inspector Settings"

    ''' <summary>
    ''' Applies again the state last captured by SaveInspectorToolbarSettings. Protection is
    ''' restored only for a visible bar; a hidden bar is left unprotected. Position is set before
    ''' the geometry, which is applied only when all four saved values differ from -1.
    ''' </summary>
    Private Sub InitialiseInspectorToolbarSettings(ByVal toolbar As Microsoft.Office.Core.CommandBar)
        toolbar.Enabled = isItbEnable
        toolbar.Visible = isItbVisible
        If toolbar.Visible Then
            toolbar.Protection = itbProtection
        Else
            toolbar.Protection = Microsoft.Office.Core.MsoBarProtection.msoBarNoProtection
        End If
        toolbar.Position = itbPosition
        If itbTop <> -1 And itbLeft <> -1 And itbRowIndex <> -1 And itbWidth <> -1 Then
            toolbar.RowIndex = itbRowIndex
            toolbar.Left = itbLeft
            toolbar.Top = itbTop
            toolbar.Width = itbWidth
        End If
    End Sub

    ''' <summary>
    ''' When the active inspector holds a mail or post item, captures the add-in's toolbar state
    ''' into the fields, so InitialiseInspectorToolbarSettings can give another inspector the same
    ''' layout.
    ''' </summary>
    Private Sub InspectorOnClose(ByRef cancel As Boolean)
        ' Debug.WriteLine is conditional on DEBUG, so in release builds neither this call nor its
        ' Count argument is evaluated.
        Debug.WriteLine(m_Instance.Inspectors.Count.ToString())
        Dim inspector As Microsoft.Office.Interop.Outlook.Inspector
        Dim toolbar As Microsoft.Office.Core.CommandBar
        inspector = m_Instance.ActiveInspector()
        If TypeOf (inspector.CurrentItem) Is Microsoft.Office.Interop.Outlook.MailItem Or _
            TypeOf (inspector.CurrentItem) Is Microsoft.Office.Interop.Outlook.PostItem Then

            For Each toolbar In inspector.CommandBars
                If toolbar.Name = "CYVETO eXtreme Emails!" Then
                    SaveInspectorToolbarSettings(toolbar)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only the last captured bar is remembered: each call overwrites all eight fields.
    ''' </summary>
    Private Sub SaveInspectorToolbarSettings(ByVal toolbar As Microsoft.Office.Core.CommandBar)

        isItbEnable = toolbar.Enabled
        isItbVisible = toolbar.Visible
        itbPosition = toolbar.Position
        itbProtection = toolbar.Protection
        itbLeft = toolbar.Left
        itbTop = toolbar.Top
        itbRowIndex = toolbar.RowIndex
        itbWidth = toolbar.Width
    End Sub


#End Region


End Class
End Namespace
