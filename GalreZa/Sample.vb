Imports EdwardForgacs.Components
Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects


Namespace GalreZa
Module Sample
    ''' <summary>
    ''' Module-level, so one tutorial reference is shared by every caller, and IsTutorialOpen reads
    ''' it to decide whether a run is still live.
    ''' </summary>
    Public CurrentTutorial As Tutorial

    ''' <summary>
    ''' Adds one post to destFolder for each row of dt, in row order, and an empty table creates
    ''' nothing.
    ''' </summary>
    Private Sub CreateSampleMessages(ByVal destFolder As Outlook.MAPIFolder, ByVal dt As DataTable)
        For Each dr As DataRow In dt.Rows
            CreateOutlookPostItem(destFolder, dr)
        Next
    End Sub

    Public Sub ShowTutorialOpenWarning()
        System.Windows.Forms.MessageBox.Show("The tutorial is currently running." & Environment.NewLine & "You must close it before re-opening the options page.", _
                                              strProductName & " " & strVersion, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
    End Sub

    ''' The tutorial window can be open or closed/disposed (or restarted or skipped)
    ''' Sometimes (i.e. when open) we want to bring the tutorial to the front - ShowTutorialOpenWarning
    ''' Sometimes (i.e. closed) we want to restart it - currently this is not implemented.
    ''' In both cases we do not want to start up two tutorial runs.
    Public ReadOnly Property IsTutorialOpen() As Boolean
        Get
            'If the tutorial variable is not initialised, or the tutorial has been closed, then we know it was in a closed state.
            If CurrentTutorial Is Nothing OrElse CurrentTutorial.IsDisposed Then
                ' A disposed tutorial counts as closed, so a new one may be started in its place.
                Return False
            End If

            'If the tutorial has been stopped via X out of the UI, then we can assume we need to restart - there will in thiss case 
            'never be a time that user is restarting the tutorial after a complete stop.
            Return True
        End Get
    End Property
#Region "Create Sample"
    ''' <summary>
    ''' Reads the sample XML, then for each table creates a subfolder under exampleFolder\&lt;data
    ''' set name&gt; and fills it with posts built from that table's rows. Returns "Inbox Selected"
    ''' when the created folders lie under an Inbox, otherwise an empty string.
    ''' </summary>
    Function CreateSample(ByVal exampleFolder As Folder) As String
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim ds As DataSet = readXMLtoDataset()
        ' Example: FullName "\\Mailbox\Inbox" and data set name "Projects" give
        ' "\\Mailbox\Inbox\Projects", which is the path the user is told to browse to.
        Dim newFolderPath As String = exampleFolder.FullName & "" & "\" & ds.DataSetName

        Dim i As Integer = 0
        Dim successfullyCreated As Boolean = True
        For Each dt As DataTable In ds.Tables
            If exampleFolder Is Nothing And i > 0 Then Exit Function
            ' Each table becomes its own subfolder, e.g. table "Alpha" gives
            ' "\\Mailbox\Inbox\Projects\Alpha".
            Dim newPath As String = newFolderPath & "" & "\" & dt.TableName
            'Maybe this Outlook NS itterates all folders and would be annoying when at store level
            'Good thing GetFolderFromName is able to create as well
            Try
                ' exampleFolder is overwritten with the new subfolder, so after the loop it holds
                ' the last table's folder, not the starting one.
                exampleFolder = [NameSpace].Current.GetFolderFromName(newPath, True)
            Catch ex As Folder.CreateFolderException
                System.Windows.Forms.MessageBox.Show("You do not have permission to create a new folder.", strProductName & " " & strVersion, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                exampleFolder = Nothing
            End Try
            ' A failed create stops the whole loop, and tables already processed keep their
            ' folders and posts.
            If exampleFolder Is Nothing Then
                successfullyCreated = False
                Exit For
            End If
            CreateSampleMessages(exampleFolder.MapiFolder, dt)
            i += 1
        Next
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If successfullyCreated Then
            Dim strMessage As String = "Sample folder structure successfully created." & Environment.NewLine & Environment.NewLine & "You should browse to " & newFolderPath & " to continue this tutorial."
            System.Windows.Forms.MessageBox.Show(strMessage, strProductName & " " & strVersion, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

            ' The pattern matches the literal text \Inbox\ anywhere in the path, so a folder at
            ' any depth below Inbox matches. The last created folder always sits below the
            ' starting one, so this tests where the sample was placed.
            Dim inboxRegex As New System.Text.RegularExpressions.Regex("\\Inbox\\")
            If inboxRegex.Match(exampleFolder.FullName).Success Then
                Return "Inbox Selected"
            Else
                Return String.Empty
            End If
        Else

        End If

    End Function
#End Region

#Region "Helper methods"
    ''' <summary>
    ''' The XML file must sit beside the add-in assembly. ReadXml names the data set from the root
    ''' element and a table from each repeated child element.
    ''' </summary>
    Private Function readXMLtoDataset() As DataSet
        Dim xmlLoc As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "SampleProject.xml")
        Dim ds As New DataSet
        ds.ReadXml(xmlLoc)
        Return ds
    End Function

    Private Sub CreateOutlookPostItem(ByVal folder As Outlook.MAPIFolder, ByVal dr As DataRow)
        ' The raw Outlook item is wrapped so the add-in's ActualHours and EstimatedHours
        ' properties can be set on it.
        Dim newEmail As Object = folder.Items.Add(Outlook.OlItemType.olPostItem)
        Dim newMailItem As PostItem = CType(OutlookItem.Create(newEmail), PostItem)

        With newMailItem
            .Subject = CStr(GetField(dr, "Subject"))
            .Body = CStr(GetField(dr, "MessageContent"))

            Dim estimatedHours As System.TimeSpan
            Dim actualHours As System.TimeSpan
            Dim tempValue As Object

            tempValue = GetField(dr, "ActualHours")
            ' GetField gives Nothing for a missing column and an empty string for a null cell, so
            ' both cases leave the hours unset.
            If Not IsNothing(tempValue) AndAlso tempValue.ToString <> String.Empty Then
                ' TimeSpan.Parse reads text such as "1:30" as one hour thirty minutes, and text it
                ' cannot read throws out through CreateSample.
                actualHours = TimeSpan.Parse(CStr(tempValue))
                .ActualHours = actualHours
            End If

            tempValue = GetField(dr, "EstimatedHours")
            If Not IsNothing(tempValue) AndAlso tempValue.ToString <> String.Empty Then
                estimatedHours = TimeSpan.Parse(CStr(tempValue))
                .EstimatedHours = estimatedHours
            End If

            .Save()

        End With

        ' The raw item is released after saving so that creating many posts does not keep one
        ' Outlook item per row alive.
        If Runtime.InteropServices.Marshal.IsComObject(newEmail) Then Runtime.InteropServices.Marshal.ReleaseComObject(newEmail)
        newEmail = Nothing
    End Sub

    ''' <summary>
    ''' Returns the cell value, an empty string for a null cell, or Nothing when the row has no such
    ''' column, because DataRow raises ArgumentException for an unknown name.
    ''' </summary>
    Private Function GetField(ByVal dr As DataRow, ByVal ColumnName As String) As Object
        Try
            If dr.IsNull(ColumnName) Then Return String.Empty
            Return dr.Item(ColumnName)
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function
#End Region

End Module
End Namespace
