Option Strict On
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace GalreZa
Partial Public Class ThisApplication

    ''' <summary>
    ''' Only mail items that are done replies are handled. Each one is moved to the zsSent folder as
    ''' soon as it appears, and any failure is rethrown as an IncidentException that carries the
    ''' original.
    ''' </summary>
    Private Sub SentItems_ItemAdd(ByVal item As Object) Handles _sentItems.ItemAdd

        If TypeOf (item) Is Microsoft.Office.Interop.Outlook.MailItem Then

            Dim sentItem As OutlookItem = OutlookItem.Create(item)

            If CBool(IncidentDoneReply.IsEnvelopeIncidentDoneReply(sentItem)) Then
                Try
                    Dim doneReply As New IncidentDoneReply(sentItem)
                    doneReply.MoveToZsSent(True)
                Catch ex As Exception
                    Throw New Incident.IncidentException("The item could not be moved to the zsSent folder.", ex)
                End Try
            End If
        End If

    End Sub

End Class
End Namespace
