Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.WindowsUI.WizardForms
Namespace GalreZa
''' <summary>
''' Totals completed-task ActualHours per folder: the current folder on its own, and each direct
''' subfolder together with every folder below it.
''' </summary>
Public Class ProjectHoursReport
    Inherits GalreZa.HoursReport

    ''' <summary>
    ''' Fills sum keyed by folder name with the top folder's own hours and one entry per direct
    ''' subfolder, then returns the total of these. A later folder with the same name overwrites the
    ''' earlier entry in sum, though its hours still count in the returned total.
    ''' </summary>
    Protected Overrides Function GetHours(ByVal sum As System.Collections.IDictionary) As System.TimeSpan
        Dim lFolder As Outlook.MAPIFolder = Nothing
        Dim lFolders As Outlook.Folders = Nothing
        Dim lSelectedItems As Outlook.Selection = Nothing

        Try
            Dim lHours As New TimeSpan(0)

            If (FolderBeingProcessed Is Nothing) Then
                lFolder = CType(gOutlookApp.ActiveExplorer, Outlook.Explorer).CurrentFolder
            Else
                lFolder = FolderBeingProcessed.MapiFolder
            End If

            lSelectedItems = CType(gOutlookApp.ActiveExplorer, Outlook.Explorer).Selection
            ' Read before lFolder is released below, because the loop needs it afterwards.
            lFolders = lFolder.Folders

            ' Non-recursive because the loop below covers each subfolder.
            Dim lThisHours As TimeSpan = GetTotalActualHoursInFolder(lFolder, False)
            sum(lFolder.Name) = lThisHours

            ' Release com reference if we created it
            If Not lFolder Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder)
                lFolder = Nothing
            End If

            lHours = lHours.Add(lThisHours)

            Dim lFolder2 As Outlook.MAPIFolder
            ' Outlook collections are 1-based, hence 1 To Count.
            For lIndex As Integer = 1 To lFolders.Count
                lFolder2 = lFolders.Item(lIndex)

                lThisHours = GetTotalActualHoursInFolder(lFolder2, True)
                sum(lFolder2.Name) = lThisHours

                ' Release com reference if we created it
                If Not lFolder2 Is Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(lFolder2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder2)
                    lFolder2 = Nothing
                End If

                lHours = lHours.Add(lThisHours)
            Next

            Return lHours
        Finally
            If Not lFolders Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lFolders) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolders)
                lFolders = Nothing
            End If

            If Not lSelectedItems Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lSelectedItems) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lSelectedItems)
                lSelectedItems = Nothing
            End If

            If Not lFolder Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder)
                lFolder = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Returns the completed-task hours in folder, plus those of all its descendants when recursive
    ''' is True. The Finally always releases folder and its Items collection, whatever
    ''' FolderBeingProcessed holds.
    ''' </summary>
    Function GetTotalActualHoursInFolder(ByVal folder As Outlook.MAPIFolder, ByVal recursive As Boolean) As TimeSpan
        Dim lItems As Outlook.Items
        Dim lRawItem As Object = Nothing
        Dim lHours As TimeSpan = New TimeSpan(0)

        Try
            ' get hours for each item
            Dim lItem As OutlookItem
            Dim lThisItemHours As TimeSpan = New TimeSpan(0)

            lItems = folder.Items

            For lItemIndex As Integer = 1 To lItems.Count
                lRawItem = lItems.Item(lItemIndex)
                lItem = OutlookItem.Create(lRawItem)

                If Not lItem Is Nothing Then
                    ' A new folder wrapper is created and initialised for every item, not once per
                    ' folder.
                    Dim lFolder As OutlookFolder = OutlookFolder.Create(folder)
                    lFolder.InitializeCustomFields()

                    Dim status As String = Nothing
                    Dim allocatedTo As String = Nothing
                    Dim actualHours As String = Nothing
                    ' Incidents are saved under CurrentStatus; Status reads it (older items: "Status").
                    status = lItem.Status
                    If Not lItem.UserProperties("AllocatedTo") Is Nothing Then
                        allocatedTo = CType(lItem.UserProperties("AllocatedTo").Value, String)
                    End If
                    If Not lItem.UserProperties("ActualHours") Is Nothing Then
                        actualHours = CType(lItem.UserProperties("ActualHours").Value, String)
                    End If

                    ' AllocatedTo only has to be present, so an empty string is accepted here; And
                    ' evaluates both sides, but neither side can throw.
                    If Not IsNothing(allocatedTo) And Not IsNothing(actualHours) Then
                        If Not IsNothing(status) Then
                            ' The same three lower-cased spellings are accepted; only matching
                            ' items are parsed and added.
                            If status.ToLower = "completed" OrElse status.ToLower = "3_completed" OrElse status.ToLower = "3 completed" Then
                                Try
                                    ' "7:30" gives 7h30m; a missing colon, a non-numeric part or
                                    ' an oversized number makes the item count as zero.
                                    Dim ts() As String = actualHours.Split(":")
                                    lThisItemHours = New TimeSpan(Int32.Parse(ts(0)), Int32.Parse(ts(1)), 0)
                                Catch ex As SystemException
                                    lThisItemHours = New TimeSpan(0, 0, 0)
                                End Try
                                lHours = lHours.Add(lThisItemHours)
                            End If
                        End If

                    End If

                End If

                If System.Runtime.InteropServices.Marshal.IsComObject(lRawItem) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lRawItem)
                lRawItem = Nothing

            Next 'Item

            ' Subfolder totals are added to this folder's figure, so each direct subfolder's entry
            ' in sum covers its whole subtree.
            If recursive Then
                Dim lNewFolders As Outlook.Folders = folder.Folders

                For i As Integer = 1 To lNewFolders.Count
                    Dim lFolder2 As Outlook.MAPIFolder = lNewFolders.Item(i)
                    Dim lSubFolderTotal As TimeSpan = GetTotalActualHoursInFolder(lFolder2, recursive)
                    If System.Runtime.InteropServices.Marshal.IsComObject(lFolder2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder2)
                    lFolder2 = Nothing

                    lHours = lHours.Add(lSubFolderTotal)
                Next
                If System.Runtime.InteropServices.Marshal.IsComObject(lNewFolders) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lNewFolders)

            End If

            Return lHours

        Finally

            ' An item fetched when an exception ended the scan is released too.
            If Not lRawItem Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lRawItem) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lRawItem)
                lRawItem = Nothing
            End If

            If Not lItems Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lItems) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lItems)
                lItems = Nothing
            End If

            If Not folder Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(folder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
                folder = Nothing
            End If

        End Try

    End Function

End Class
End Namespace
