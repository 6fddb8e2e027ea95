Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Namespace CalveRex
''' <summary>
''' Fills the base report's dictionary with hours keyed by folder name and returns the grand total.
''' </summary>
Public Class ProjectHoursReport
    Inherits HoursReport

    ''' <summary>
    ''' The dictionary gets the current folder's own items under its name and each immediate
    ''' subfolder's whole subtree under that subfolder's name; e.g. 2 h here and subfolders A 3 h, B
    ''' 1.5 h give {current: 2, A: 3, B: 1.5} and return 6.5 h.
    ''' </summary>
    Protected Overrides Function GetHours(ByVal sum As System.Collections.IDictionary) As System.TimeSpan
        Dim lCurrentMapiFolder As Outlook.MapiFolder = Nothing
        Dim lFolders As Outlook.Folders = Nothing
        Dim lSelection As Outlook.Selection = Nothing

        Try

            Dim lHours As TimeSpan = New TimeSpan(0)

            If FolderBeingProcessed Is Nothing Then

                lCurrentMapiFolder = gOutlookApp.ActiveExplorer.CurrentFolder

            Else

                lCurrentMapiFolder = FolderBeingProcessed.MapiFolder

            End If
            lSelection = gOutlookApp.ActiveExplorer.Selection
            lFolders = lCurrentMapiFolder.Folders

            Dim lSubTotalHours As TimeSpan
            lSubTotalHours = GetTotalActualHoursInFolder(lCurrentMapiFolder, False)

            ' Indexer assignment overwrites, so two folders with the same name leave only the
            ' later subtotal in the dictionary, though both still count toward the returned total.
            sum(lCurrentMapiFolder.Name) = lSubTotalHours

            ' Garbage collection of outlook objects
            If Not (lCurrentMapiFolder Is Nothing) Then

                Marshal.ReleaseComObject(lCurrentMapiFolder)
                ' Cleared after release so the Finally block does not release the same object a
                ' second time.
                lCurrentMapiFolder = Nothing

            End If

            lHours = lHours.Add(lSubTotalHours)

            ' Each child folder is released right after its subtotal is stored.
            For lIndex As Integer = 1 To lFolders.Count
                Dim lMapiFolder As Outlook.MapiFolder = CType(lFolders(lIndex), Outlook.MAPIFolder)

                ' Keep running total of selected folder hours
                lSubTotalHours = GetTotalActualHoursInFolder(lMapiFolder, True)
                sum(lMapiFolder.Name) = lSubTotalHours

                ' Garbage collection of outlook objects
                If Not (lMapiFolder Is Nothing) Then
                    Marshal.ReleaseComObject(lMapiFolder)
                    lMapiFolder = Nothing
                End If

                lHours = lHours.Add(lSubTotalHours)
            Next

            Return lHours
        Finally

            If Not (lFolders Is Nothing) Then
                Marshal.ReleaseComObject(lFolders)
                lFolders = Nothing
            End If

            If Not (lSelection Is Nothing) Then
                Marshal.ReleaseComObject(lSelection)
                lSelection = Nothing
            End If

            If Not (lCurrentMapiFolder Is Nothing) Then
                Marshal.ReleaseComObject(lCurrentMapiFolder)
                lCurrentMapiFolder = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Sums only completed items, recursing into every subfolder when recursive is True; the folder
    ''' argument is ByVal and is never released here, leaving that to the caller.
    ''' </summary>
    Public Function GetTotalActualHoursInFolder(ByVal folder As Outlook.MapiFolder, ByVal recursive As Boolean) As TimeSpan
        Dim lFolders As Outlook.Folders = Nothing
        Dim lItems As Outlook.Items = Nothing
        Dim lItem As Object = Nothing
        Dim lHours As TimeSpan = New TimeSpan(0)

        Try
            Dim lSubTotalHours As TimeSpan = New TimeSpan(0)

            lItems = folder.Items

            For lItemIndex As Integer = 1 To lItems.Count

                lItem = lItems.Item(lItemIndex)
                Dim lOutlookItem As OutlookItem = OutlookItem.Create(lItem)
                If Not (lOutlookItem Is Nothing) Then

                    Dim lStringTimeSpan As String = String.Empty
                    Dim lStatusValue As String = String.Empty
                    Dim lName As String = String.Empty
                    Dim lFolderName As String = String.Empty
                    ' A new OutlookFolder is created and its custom fields initialized for every
                    ' item, before that item's UserProperties are read.
                    Dim lOutlookFolder As OutlookFolder = OutlookFolder.Create(folder)
                    lOutlookFolder.InitializeCustomFields()

                    If Not (lOutlookItem.UserProperties("Status") Is Nothing) Then lStatusValue = lOutlookItem.UserProperties("Status").Value
                    If Not (lOutlookItem.UserProperties("AllocatedTo") Is Nothing) Then lName = lOutlookItem.UserProperties("AllocatedTo").Value

                    If Not (lOutlookItem.UserProperties("ActualHours") Is Nothing) Then lStringTimeSpan = lOutlookItem.UserProperties("ActualHours").Value

                    ' Unlike the employee report, an empty AllocatedTo still counts, because only
                    ' Nothing is excluded.
                    If Not IsNothing(lName) AndAlso Not IsNothing(lStringTimeSpan) AndAlso Not IsNothing(lStatusValue) Then

                        ' If the task is completed
                        If lStatusValue.ToLower = "completed" Or lStatusValue.ToLower = "3_completed" Or lStatusValue.ToLower = "3 completed" Then

                            ' handles nulls and empty actual time strings
                            Dim lTimeSpan As TimeSpan
                            ' Parsing matches the employee report: "H:M" becomes hours and
                            ' minutes, and anything malformed becomes zero.
                            Try
                                Dim s() As String = lStringTimeSpan.Split(":")
                                lTimeSpan = New TimeSpan(Integer.Parse(s(0)), Integer.Parse(s(1)), 0)
                            Catch ex As SystemException
                                lTimeSpan = New TimeSpan(0, 0, 0)
                            End Try

                            lHours = lHours.Add(lTimeSpan)
                        End If
                    End If
                End If

                ' Garbage collection of outlook objects
                If Not (lItem Is Nothing) Then
                    Marshal.ReleaseComObject(lItem)
                    lItem = Nothing
                End If
            Next

            ' lSubTotalHours is reused as each child's recursive subtotal and added to the running
            ' total.
            If recursive Then
                lFolders = folder.Folders
                For lIndex As Integer = 1 To lFolders.Count
                    Dim lMapiFolder As Outlook.MapiFolder = CType(lFolders(lIndex), Outlook.MAPIFolder)

                    ' Keep running total of selected folder hours
                    lSubTotalHours = GetTotalActualHoursInFolder(lMapiFolder, recursive)
                    Marshal.ReleaseComObject(lMapiFolder)
                    lMapiFolder = Nothing

                    lHours = lHours.Add(lSubTotalHours)

                Next

            End If

            Return lHours
        Finally

            ' The items and subfolder collections obtained here are released even when an
            ' exception ends the scan.
            If Not (lItem Is Nothing) Then
                Marshal.ReleaseComObject(lItem)
                lItem = Nothing
            End If

            If Not (lItems Is Nothing) Then
                Marshal.ReleaseComObject(lItems)
                lItems = Nothing
            End If

            If Not (lFolders Is Nothing) Then
                Marshal.ReleaseComObject(lFolders)
                lFolders = Nothing
            End If
        End Try

    End Function

End Class
End Namespace
