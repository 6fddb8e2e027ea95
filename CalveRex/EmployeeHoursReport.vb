Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Namespace CalveRex
''' <summary>
''' Feeds the base HoursReport's dictionary with hours keyed by the resolved names of each task's
''' AllocatedTo entry, walking the current folder's own items and then every subfolder tree beneath
''' it.
''' </summary>
Public Class EmployeeHoursReport
    Inherits HoursReport

    ''' <summary>
    ''' Set by GetHours after each run; it stays False until GetHours has run.
    ''' </summary>
    Public IsZeroCompletedTask As Boolean
    Protected mMAPIFolder As Outlook.MAPIFolder

    ''' <summary>
    ''' Shared by all instances, yet each constructor replaces it with an empty Hashtable, so
    ''' resolved names are cached only until the next report object is created.
    ''' </summary>
    Shared mFullNames As IDictionary
    Public Sub New()
        MyBase.New()
        mFullNames = New Hashtable()
    End Sub

    ''' <summary>
    ''' The current folder is scanned non-recursively, then each immediate subfolder recursively,
    ''' which covers the whole tree once; pEmployeeHours_Dictionary accumulates per-name totals
    ''' across all of these calls.
    ''' </summary>
    Protected Overrides Function GetHours(ByVal pEmployeeHours_Dictionary As System.Collections.IDictionary) As System.TimeSpan

        Dim lCurrentMapiFolder As Outlook.MapiFolder
        If FolderBeingProcessed Is Nothing Then
            lCurrentMapiFolder = gOutlookApp.ActiveExplorer.CurrentFolder
        Else
            lCurrentMapiFolder = FolderBeingProcessed.MapiFolder
        End If

        Dim lFolders As Outlook.Folders = lCurrentMapiFolder.Folders
        Dim lHours As TimeSpan = New TimeSpan(0)

        Dim lTemp As TimeSpan
        ' folder is passed ByRef, so when FolderBeingProcessed is Nothing the callee releases the
        ' COM object and sets lCurrentMapiFolder to Nothing, and the check below then does
        ' nothing.
        lTemp = GetTotalEmployeeHoursFromFolder(lCurrentMapiFolder, pEmployeeHours_Dictionary, False)

        ' Garbage collection of outlook objects
        If Not (lCurrentMapiFolder Is Nothing) AndAlso FolderBeingProcessed Is Nothing Then
            Marshal.ReleaseComObject(lCurrentMapiFolder)
            lCurrentMapiFolder = Nothing
        End If

        lHours = lHours.Add(lTemp)

        ' Outlook collections are 1-based, hence 1 To Count.
        For lIndex As Integer = 1 To lFolders.Count
            Dim lMapiFolder As Outlook.MapiFolder = CType(lFolders(lIndex), Outlook.MAPIFolder)

            ' Keep running total of selected folder hours
            Dim lSubTotalHours As TimeSpan = GetTotalEmployeeHoursFromFolder(lMapiFolder, pEmployeeHours_Dictionary, True)
            lHours = lHours.Add(lSubTotalHours)

            ' Garbage collection of outlook objects
            If Not (lMapiFolder Is Nothing) AndAlso FolderBeingProcessed Is Nothing Then
                Marshal.ReleaseComObject(lMapiFolder)
                lMapiFolder = Nothing
            End If
        Next

        If Not (lFolders Is Nothing) Then
            Marshal.ReleaseComObject(lFolders)
            lFolders = Nothing
        End If

        ' The flag is True whenever the returned total is under one hour, e.g. a total of 0:45
        ' gives True and 1:00 gives False.
        If lHours.TotalHours >= 1 Then
            IsZeroCompletedTask = False
        Else
            IsZeroCompletedTask = True
        End If

        Return lHours

    End Function

    ''' <summary>
    ''' Returns the hours of every item with a non-empty AllocatedTo, whatever its status, while
    ''' only items whose status is completed are added to the dictionary.
    ''' </summary>
    Public Function GetTotalEmployeeHoursFromFolder(ByRef folder As Outlook.MapiFolder, ByRef pEmployeeHours_Dictionary As System.Collections.IDictionary, ByVal recursive As Boolean) As TimeSpan
        Dim lHours As TimeSpan = New TimeSpan(0)
        Dim lItems As Outlook.Items = Nothing
        Dim s As String() = {}

        Try

            lItems = folder.Items

            Dim lFolder As OutlookFolder
            ' When FolderBeingProcessed is set it is reused for every folder and no COM objects
            ' are released here, because the release steps in Finally are gated on the same
            ' condition.
            If FolderBeingProcessed Is Nothing Then
                lFolder = OutlookFolder.Create(folder)
            Else
                lFolder = FolderBeingProcessed
            End If
            lFolder.InitializeCustomFields()

            For lItemIndex As Integer = 1 To lItems.Count

                Dim lItem As OutlookItem = OutlookItem.Create(lItems.Item(lItemIndex))

                If Not (lItem Is Nothing) Then

                    Dim lStringTimeSpan As String = String.Empty
                    Dim lStatusValue As String = String.Empty
                    Dim lAllocatedToNames As String = String.Empty

                    If Not (lItem.UserProperties("Status") Is Nothing) Then lStatusValue = lItem.UserProperties("Status").Value
                    If Not (lItem.UserProperties("AllocatedTo") Is Nothing) Then lAllocatedToNames = lItem.UserProperties("AllocatedTo").Value
                    If Not (lItem.UserProperties("ActualHours") Is Nothing) Then lStringTimeSpan = lItem.UserProperties("ActualHours").Value

                    ' An empty AllocatedTo skips the item entirely, so its hours reach neither the
                    ' return value nor the dictionary.
                    If Not IsNothing(lAllocatedToNames) AndAlso Not lAllocatedToNames = "" AndAlso Not IsNothing(lStringTimeSpan) Then

                        ' Several allocatees become one joined key, e.g. "a;b" gives "Full A; Full
                        ' B", and the item's full hours go to that combined key rather than being
                        ' split.
                        Dim lEmpName As String = ResolveName(lAllocatedToNames)

                        ' handles nulls and empty actual time strings
                        Dim lTimeSpan As TimeSpan
                        ' "7:30" parses to 7 h 30 min, and "1:90" rolls over to 2:30; "8" throws
                        ' IndexOutOfRange and "" throws a FormatException, and both fall back to
                        ' zero.
                        Try
                            s = CType(lStringTimeSpan, String).Split(":")
                            lTimeSpan = New TimeSpan(Integer.Parse(s(0)), Integer.Parse(s(1)), 0)
                        Catch ex As SystemException
                            lTimeSpan = New TimeSpan(0, 0, 0)
                        End Try

                        If Not IsNothing(lStatusValue) Then

                            ' If the task is completed
                            If lStatusValue.ToLower = "completed" Or lStatusValue.ToLower = "3_completed" Or lStatusValue.ToLower = "3 completed" Then
                                ' The status test is case-insensitive against three spellings; a
                                ' name seen again adds to its existing TimeSpan rather than
                                ' replacing it.
                                If pEmployeeHours_Dictionary.Contains(lEmpName) Then
                                    pEmployeeHours_Dictionary(lEmpName) = CType(pEmployeeHours_Dictionary(lEmpName), TimeSpan) + lTimeSpan
                                Else
                                    pEmployeeHours_Dictionary.Add(lEmpName, lTimeSpan)
                                End If
                            End If

                        End If

                        lHours = lHours.Add(lTimeSpan)

                    End If

                End If
            Next

            ' Each child is passed ByRef, so when FolderBeingProcessed is Nothing the recursive
            ' call has already released it and cleared lMapiFolder before the check below.
            If recursive Then
                Dim lFolders As Outlook.Folders = Nothing
                Try
                    lFolders = folder.Folders
                    For lIndex As Integer = 1 To lFolders.Count
                        Dim lMapiFolder As Outlook.MapiFolder = CType(lFolders(lIndex), Outlook.MAPIFolder)

                        ' Keep running total of selected folder hours
                        Dim lSubTotalHours As TimeSpan = GetTotalEmployeeHoursFromFolder(lMapiFolder, pEmployeeHours_Dictionary, recursive)
                        If Not (lMapiFolder Is Nothing) Then
                            Marshal.ReleaseComObject(lMapiFolder)
                        End If
                        lHours = lHours.Add(lSubTotalHours)

                    Next
                Finally
                    If Not (lFolders Is Nothing) Then
                        Marshal.ReleaseComObject(lFolders)
                        lFolders = Nothing
                    End If
                End Try
            End If

            Return lHours
        Finally

            ' Items and the folder are released only for folders obtained here, not for those
            ' owned by FolderBeingProcessed.
            If Not (lItems Is Nothing) AndAlso FolderBeingProcessed Is Nothing Then
                Marshal.ReleaseComObject(lItems)
                lItems = Nothing
            End If

            If Not (folder Is Nothing) AndAlso FolderBeingProcessed Is Nothing Then
                Marshal.ReleaseComObject(folder)
                folder = Nothing
            End If

        End Try


    End Function

    ''' <summary>
    ''' Names are split on ";" without trimming, so the text after a separator, including any
    ''' leading space, is both the cache key and the text passed to Recipients.Add.
    ''' </summary>
    Private Function ResolveName(ByVal names As String) As String
        Dim lNames() As String = names.Split(";"c)
        Dim result As New ArrayList

        For Each name As String In lNames
            If Not mFullNames.Contains(name) Then
                Dim lRawItem As Object = gOutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
                Dim lMailItem As New MailItem(lRawItem)
                Dim lOutlookRecipient As Outlook.Recipient
                ' A throwaway mail item supplies a Recipients collection through which Outlook
                ' resolves the address-book entry.
                lOutlookRecipient = lMailItem.Recipients.Add(name)
                lOutlookRecipient.Resolve()
                ' The Boolean returned by Resolve is not checked; Recipient.Name is cached either
                ' way.
                mFullNames(name) = lOutlookRecipient.Name
                Marshal.ReleaseComObject(lOutlookRecipient)
                CType(lRawItem, Outlook._MailItem).Close(Outlook.OlInspectorClose.olDiscard)
                Marshal.ReleaseComObject(lRawItem)
            End If

            result.Add(mFullNames(name))
        Next

        ' Resolved names are rejoined with "; ", so this string is the dictionary key.
        Return String.Join("; ", CType(result.ToArray(GetType(String)), String()))
    End Function

End Class
End Namespace
