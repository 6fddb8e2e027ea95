Option Strict On
Option Explicit On

Namespace GalreZa
Partial Public Class ThisApplication

#Region "Explorer Handling"

    ''' <summary>
    ''' For each new explorer, creates its bar with the current registration flag and records it in
    ''' m_MapBars. It then deletes any leftover toolbar with the same name, attaches the new bar and
    ''' rebuilds the main menu tied to it.
    ''' </summary>
    Protected Sub Explorer_Created(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)

        ' Get the Extreme Emails! Bar for this explorer
        Dim bar As New ExtremeEmailsBar(gbolRegistered)
        ' Assigning through Item replaces an existing entry for this explorer instead of throwing,
        ' as Add would.
        m_MapBars.Item(explorer) = bar

        ' Delete any copy of the CommandBar if it exists already
        Try
            ' Check if toolbar exists
            Dim toolBars As Microsoft.Office.Core.CommandBars = explorer.CommandBars
            Dim testToolBar As Microsoft.Office.Core.CommandBar

            ' If the bar exists, delete it.
            testToolBar = toolBars.Item(bar.Name)
            ' Looking up an unknown name raises ArgumentException, which means there is no old bar
            ' to delete. Every other exception is swallowed as well.
            If testToolBar IsNot Nothing Then
                testToolBar.Delete()
            End If
        Catch ex As System.ArgumentException

        Catch exx As Exception
            'Just Deal with this exception!

        End Try

        ' Attach The CommandBar to the Explorer
        bar.Attach(explorer.CommandBars)


        ' Add the buttons etc
        menuBar = m_Instance.ActiveExplorer.CommandBars.ActiveMenuBar

        ' Store tied bar
        tiedCommandBar = bar

        'Try deleting the existing menu item before we add a new one
        Dim menuItemIndex As Integer
        Try
            ' The old popup is found by its caption, which must stay identical to the caption
            ' BuildExtremeMenu uses; otherwise a second menu is added beside the old one. A
            ' missing menu raises ArgumentException, and nothing is deleted.
            menuItemIndex = menuBar.Controls.Item("CYVETO e&Xtreme Emails!").Index
            menuBar.Controls.Item(menuItemIndex).Delete()
        Catch ex As ArgumentException
            menuItemIndex = menuBar.Controls.Count
        End Try

        'Now rebuild the menu from scratch
        Try
            ' Add new menus
            BuildExtremeMenu(bar)
        Catch exx As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Releases and deletes the bar stored for this explorer, disposes it and removes its m_MapBars
    ''' entry.
    ''' </summary>
    Protected Sub Explorer_Closed(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)

        ' Explorers will never be closed when CommandBar is showing
        ' so investigation does not need to check if commandbar is involved
        If m_MapBars Is Nothing = False Then
            ' Release resources and delete the bar
            Dim bar As ExtremeEmailsBar = _
              CType(m_MapBars.Item(explorer), ExtremeEmailsBar)

            bar.ReleaseResources()
            bar.Delete()
            If bar Is Nothing = False Then
                bar.Dispose()
                m_MapBars.Remove(explorer)
            End If
        End If
    End Sub

#End Region

    Private Sub ThisApplication_Startup( _
    ByVal sender As Object, ByVal e As System.EventArgs)
        ' Sets the shared instance before Start, so handlers that run later can reach the
        ' application through m_Instance.
        m_Instance = Me
        Start()
    End Sub

    ''' <summary>
    ''' The add-in's start routine. Its steps are still to be written.
    ''' </summary>
    Private Sub Start()
    End Sub

    Private Sub ThisApplication_ItemSend(ByVal item As Object, ByRef cancel As Boolean)

    End Sub

End Class
End Namespace
