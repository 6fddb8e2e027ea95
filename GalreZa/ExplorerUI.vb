Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core

Namespace GalreZa
Public Class ExplorerUI

#Region "Constructors, Initialisers and Class Desturcters"

    ''' <summary>
    ''' _attached is set to False first, so the Detach call returns at once. The instance is then
    ''' removed from the parent list and the toolbar is added to this explorer.
    ''' </summary>
    Public Sub New(ByVal explorer As Outlook.Explorer, ByVal parent As List(Of ExplorerUI))
        _explorer = explorer
        _parent = parent
        _attached = False

        Detach()
        _parent.Remove(Me)
        Attach()
    End Sub
#End Region

#Region "Properties"

    Friend ReadOnly Property Explorer() As Outlook.Explorer
        Get
            Return _explorer
        End Get
    End Property

    Friend ReadOnly Property Attached() As Boolean
        Get
            Return _attached
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Does nothing when the toolbar is already attached. Otherwise it deletes the first bar named
    ''' ShortcutBar, so the explorer never ends up with two. It then adds a temporary, non-menu bar
    ''' at the top.
    ''' </summary>
    Public Sub Attach()
        If _attached Then
            Return
        End If

        Dim bar As Office.CommandBar
        Dim bars As Office.CommandBars

        bars = _explorer.CommandBars

        For Each bar In bars
            If bar.Name.Equals(DEFAULT_COMMANDBAR_NAME) Then
                bar.Delete()
                Exit For
            End If
        Next

        _shortcutBar = bars.Add(DEFAULT_COMMANDBAR_NAME, Office.MsoBarPosition.msoBarTop, False, True)


        _attached = True
    End Sub

    ''' <summary>
    ''' Does nothing unless attached. _shortcutBar is cleared even when Delete throws, and _attached
    ''' is cleared only after the delete has succeeded.
    ''' </summary>
    Public Sub Detach()
        If _attached = False Then
            Return
        End If

        If Not _shortcutBar Is Nothing Then
            Try
                _shortcutBar.Delete()
            Finally
                _shortcutBar = Nothing
            End Try
        End If

        _attached = False
    End Sub
#End Region


#Region "Member Variables"

    Private _explorer As Outlook.Explorer
    Private _attached As Boolean
    Private _parent As List(Of ExplorerUI)

    ''' <summary>
    ''' Attach looks for a bar with this name and replaces it.
    ''' </summary>
    Private Const DEFAULT_COMMANDBAR_NAME As String = "ShortcutBar"

    Private _shortcutBar As Office.CommandBar

    Private _mailButton As Office.CommandBarButton
    Private _contButton As Office.CommandBarButton
    Private _apptButton As Office.CommandBarButton
    Private _taskButton As Office.CommandBarButton

#End Region


End Class
End Namespace
