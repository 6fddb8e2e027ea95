Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.WindowsUI.WizardForms

Namespace GalreZa
''' <summary>
''' Totals ActualHours of tasks per resolved employee name, walking the current folder (or
''' FolderBeingProcessed) and every folder beneath it, and adds each employee's hours to the
''' dictionary passed to GetHours.
''' </summary>
Public Class EmployeeHoursReport
    Inherits GalreZa.HoursReport

    ''' <summary>
    ''' Maps each raw entry (initials, name or address) to the name Outlook resolved, so each
    ''' distinct entry goes through Outlook only once; it is shared across instances, but every New
    ''' replaces it with an empty table.
    ''' </summary>
    Private Shared mFullNames As IDictionary
    ''' <summary>
    ''' Set by GetHours: True when the returned total is under one hour, e.g. 0:45 gives True and
    ''' 1:00 gives False.
    ''' </summary>
    Public IsZeroCompletedTask As Boolean
    
    Protected mMAPIFolder As Outlook.MAPIFolder

    Public Sub New()
        mFullNames = New Hashtable
    End Sub

    ''' <summary>
    ''' Counts the top folder without recursion and then each direct subfolder with recursion, so
    ''' every folder in the tree is visited exactly once. COM objects are released here only when
    ''' FolderBeingProcessed is Nothing.
    ''' </summary>
    Protected Overrides Function GetHours(ByVal pEmployeeHours_Dictionary As IDictionary) As TimeSpan
        Dim lFolder As Outlook.MAPIFolder
        If (FolderBeingProcessed Is Nothing) Then
            lFolder = CType(gOutlookApp.ActiveExplorer, Outlook.Explorer).CurrentFolder
        Else
            lFolder = FolderBeingProcessed.MapiFolder
        End If

        ' Taken before the top folder is released below, because the subfolder loop still needs
        ' it.
        Dim lFolders As Outlook.Folders = lFolder.Folders   ' enumerate subfolders
        Dim lHours As New TimeSpan(0)

        Dim lTotalHours As TimeSpan

        ' Get hours from main folder if not recursing
        lTotalHours = GetTotalEmployeeHoursFromFolder(lFolder, pEmployeeHours_Dictionary, False)
        ' Release com reference if we created it
        If Not lFolder Is Nothing Then
            If (FolderBeingProcessed Is Nothing) Then
                If System.Runtime.InteropServices.Marshal.IsComObject(lFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder)
                lFolder = Nothing
            End If
        End If

        lHours = lHours.Add(lTotalHours)

        ' Get hours from all subfolders
        Dim lFolder2 As Outlook.MAPIFolder
        ' Outlook collections are 1-based, hence 1 To Count.
        For lIndex As Integer = 1 To lFolders.Count
            lFolder2 = lFolders.Item(lIndex)
            lTotalHours = GetTotalEmployeeHoursFromFolder(lFolder2, pEmployeeHours_Dictionary, True)
            lHours = lHours.Add(lTotalHours)

            ' Release com reference if we created it
            If Not lFolder2 Is Nothing Then
                If (FolderBeingProcessed Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(lFolder2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder2)
                    lFolder2 = Nothing
                End If
            End If
        Next
        If System.Runtime.InteropServices.Marshal.IsComObject(lFolders) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolders)
        lFolders = Nothing

        If lHours.TotalHours >= 1 Then
            IsZeroCompletedTask = False
        Else
            IsZeroCompletedTask = True
        End If

        Return lHours
    End Function

    ''' <summary>
    ''' Adds this folder's completed-task hours to the dictionary per employee and returns the
    ''' folder's hours, plus every descendant's when recursive is True. Because folder is ByRef,
    ''' when FolderBeingProcessed is Nothing the Finally releases it and also sets the caller's
    ''' variable to Nothing.
    ''' </summary>
    Function GetTotalEmployeeHoursFromFolder(ByRef folder As Outlook.MAPIFolder, ByRef pEmployeeHours_Dictionary As IDictionary, ByVal recursive As Boolean) As TimeSpan
        Dim lItems As Outlook.Items
        Dim lHours As TimeSpan = New TimeSpan(0)
        Try
            lItems = folder.Items

            ' get hours for each item
            Dim lItem As OutlookItem
            Dim lThisItemHours As TimeSpan

            Dim lFolder As OutlookFolder
            If (FolderBeingProcessed Is Nothing) Then
                lFolder = OutlookFolder.Create(folder)
            Else
                lFolder = FolderBeingProcessed
            End If
            ' Runs once per folder, before any item properties are read.
            lFolder.InitializeCustomFields()

            For lItemIndex As Integer = 1 To lItems.Count
                ' Items for which Create gives Nothing are skipped.
                lItem = OutlookItem.Create(lItems.Item(lItemIndex))

                If Not lItem Is Nothing Then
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
                    ' An item needs a non-empty AllocatedTo and some ActualHours value; Status may
                    ' still be missing at this point.
                    If Not IsNothing(allocatedTo) AndAlso allocatedTo <> "" AndAlso Not IsNothing(actualHours) Then

                        ' The key is the whole resolved string, so a task allocated to "A;B" is
                        ' credited once under the joined names and is not split between the two
                        ' people.
                        Dim empName As String = ResolveName(allocatedTo)

                        Try
                            ' Expects "hours:minutes": "7:30" gives 7h30m and "1:90" gives 2h30m.
                            ' "7" (no second part), "x:10" (not a number) and oversized numbers
                            ' all reach the Catch and count as zero.
                            Dim ts() As String = actualHours.Split(":")
                            lThisItemHours = New TimeSpan(Int32.Parse(ts(0)), Int32.Parse(ts(1)), 0)
                        Catch ex As SystemException
                            lThisItemHours = New TimeSpan(0, 0, 0)
                        End Try

                        If Not IsNothing(status) Then
                            ' The comparison is lower-cased, so "Completed", "3_Completed" and "3
                            ' COMPLETED" all match; any other status leaves the dictionary
                            ' unchanged.
                            If status.ToLower = "completed" OrElse status.ToLower = "3_completed" OrElse status.ToLower = "3 completed" Then
                                If pEmployeeHours_Dictionary.Contains(empName) Then
                                    pEmployeeHours_Dictionary(empName) = CType(pEmployeeHours_Dictionary(empName), TimeSpan).Add(lThisItemHours)
                                Else
                                    pEmployeeHours_Dictionary.Add(empName, lThisItemHours)
                                End If
                                ' The total, like the rows above it, counts completed tasks only.
                                lHours = lHours.Add(lThisItemHours)
                            End If
                        End If
                    End If
                End If
            Next 'Item

            If recursive Then
                Dim lNewFolders As Outlook.Folders = folder.Folders 'don't call Outlook repeatedly
                For i As Integer = 1 To lNewFolders.Count
                    Dim lFolder2 As Outlook.MAPIFolder
                    lFolder2 = lNewFolders.Item(i)
                    Dim lSubFolderTotal As TimeSpan
                    lSubFolderTotal = GetTotalEmployeeHoursFromFolder(lFolder2, pEmployeeHours_Dictionary, recursive)
                    ' When FolderBeingProcessed is Nothing, the ByRef call has already released
                    ' lFolder2 and set it to Nothing, so this release only happens in the other
                    ' case.
                    If Not lFolder2 Is Nothing Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(lFolder2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lFolder2)
                    End If
                    lHours = lHours.Add(lSubFolderTotal)
                Next
                If System.Runtime.InteropServices.Marshal.IsComObject(lNewFolders) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lNewFolders)
            End If

            Return lHours
        Finally
            ' Items and the folder are released only when FolderBeingProcessed is Nothing.
            If Not lItems Is Nothing Then
                If (FolderBeingProcessed Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(lItems) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lItems)
                    lItems = Nothing
                End If
            End If

            If Not folder Is Nothing Then
                If (FolderBeingProcessed Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(folder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(folder)
                    folder = Nothing
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resolves each entry through Outlook on a new mail item, caches the result in mFullNames, and
    ''' returns the names joined with "; ". The split is on ";" with no trimming, so "JS; AB" looks
    ''' up "JS" and " AB", and the second keeps its leading space as a separate cache key.
    ''' </summary>
    Private Function ResolveName(ByVal names As String) As String
        Dim lNamesArray() As String = names.Split(";")

        Dim lFullNames As New ArrayList
        For Each lName As String In lNamesArray
            'Check if Initials/Name/Email is already stored in Dictionary
            If Not mFullNames.Contains(lName) Then
                'Retrieve Full Name from Outlook using Name Resolution
                Dim lRawItem As Outlook.MailItem = gOutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
                Dim lMailItem As New MailItem(lRawItem)
                Dim lRecipient As Outlook.Recipient = lMailItem.Recipients.Add(lName)
                lRecipient.Resolve()
                mFullNames(lName) = lRecipient.Name
                ' The throwaway item is discarded and both references are released.
                If System.Runtime.InteropServices.Marshal.IsComObject(lRecipient) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lRecipient)
                lRawItem.Close(Outlook.OlInspectorClose.olDiscard)
                If System.Runtime.InteropServices.Marshal.IsComObject(lRawItem) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(lRawItem)
            End If
            lFullNames.Add(mFullNames(lName))
        Next lName

        'Return names in SemiColon Delimited String
        Return String.Join("; ", CType(lFullNames.ToArray(GetType(String)), String()))
    End Function

End Class
End Namespace
