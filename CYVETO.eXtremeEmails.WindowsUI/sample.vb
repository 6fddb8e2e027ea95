Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports System
Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Windows.Forms
Imports FuelAdvance.Components.Windows.Wizards

''' <summary>
''' Provides easy access to the Sample for other forms to read its state
''' </summary>
''' <remarks>
''' The state being whether a tutorial is open or not
''' </remarks>
''' <history>
''' 	[admin]	10/02/2004	Created
''' </history>
Public Class Sample
    ''' <summary>
    ''' Holds the one shared instance handed out by Instance; it is created on the first read of
    ''' Instance and kept for the life of the process.
    ''' </summary>
    Private Shared mInstance As Sample
    ''' <summary>
    ''' Read by IsTutorialOpen, so whoever opens a tutorial must assign it here for the open check
    ''' to see it.
    ''' </summary>
    Public CurrentTutorial As Tutorial

    ''' <summary>
    ''' Private so that Instance is the only way to obtain a Sample.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance() As Sample
        Get
            If mInstance Is Nothing Then
                mInstance = New Sample()
            End If
            Return mInstance
        End Get
    End Property

    ''' <summary>
    ''' Initiates the process of creating the Sample in the Public Folders
    ''' Entry point for Sample-create functions and relevant UI
    ''' </summary>
    ''' <returns>Empty string if not in Inbox, "Inbox Selected" if in inbox (so we can enable the next tutorial step)</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[admin]	9/02/2004	Created
    ''' </history>
    Public Function CreateSample(ByVal exampleFolder As Folder) As String

        ' Starts as the caller's folder and is replaced on each pass by the folder just created
        ' for a table, so after the loop it holds the last table's folder, which is what the Inbox
        ' test examines.
        Dim currentFolder As Folder = exampleFolder

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The DataSetName becomes the project folder name, each table becomes a subfolder and each
        ' row becomes a post item; a missing or unreadable file throws out of this method
        ' uncaught.
        Dim sampleDS As DataSet = readXMLtoDataset()

        ' For a folder whose FullName is A and a DataSetName of P, the project path is A\P, and a
        ' table named T is placed at A\P\T.
        Dim sampleProjectFolder As String = currentFolder.FullName & "\" & sampleDS.DataSetName

        Dim tableIndex As Integer = 0
        Dim folderOK As Boolean = True
        ' Tables are handled in dataset order, and every table folder sits directly under the
        ' project folder rather than under the previous table's folder.
        For Each xmlDt As DataTable In sampleDS.Tables

            ' check whether parent folder was succesfully created
            If currentFolder Is Nothing And tableIndex > 0 Then
                Return String.Empty
            End If

            ' Now we cycle through the data tables and create folders and messages

            ' first check / create the project folder
            Dim targetFolder As String = sampleProjectFolder & "\" & xmlDt.TableName

            Try
                ' A CreateFolderException is treated as a refused permission: the user is told
                ' once and the folder is set to Nothing so that the check below stops the loop.
                currentFolder = [NameSpace].Current.GetFolderFromName(targetFolder, True)
            Catch ex As Folder.CreateFolderException
                MessageBoxHelper.ShowInformation(Nothing, "You do not have permission to create a new folder.")
                currentFolder = Nothing
            End Try

            ' Folders and items made for earlier tables are kept when a later table fails; only
            ' the remaining tables are skipped.
            If currentFolder Is Nothing Then
                ' we failed to make a new folder - don't try and create messages or folders below this level
                folderOK = False
                Exit For
            Else
                ' we succeeded in making a new folder

                ' create sample messages
                CreateSampleMessages(currentFolder.MapiFolder, xmlDt)

            End If

            ' increment counter
            tableIndex = tableIndex + 1
        Next

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Any failed folder yields an empty string and no success message, the same result as a
        ' successful build outside the Inbox.
        If Not folderOK Then
            'exits sub if parent folder wasn't created
            Return String.Empty
        Else
            Dim msg As String = "Sample folder structure successfully created." & Environment.NewLine & Environment.NewLine & _
            "You should browse to " & sampleProjectFolder & " to continue this tutorial."
            MessageBoxHelper.ShowInformation(Nothing, msg)

            ' Return whether we just created in the Inbox (so we can enable the Next tutorial step)
            Dim inboxRegex As New Text.RegularExpressions.Regex("\\Inbox\\")
            ' The pattern matches a literal \Inbox\ anywhere in the path and is case sensitive, so
            ' Mailbox\Inbox\P\T and Mailbox\Inbox\Sub\P\T both match, but Mailbox\inbox\P\T does
            ' not.
            Dim inboxMatch As System.Text.RegularExpressions.Match = inboxRegex.Match(currentFolder.FullName)
            If inboxMatch.Success = True Then
                Return "Inbox Selected"
            Else
                Return String.Empty
            End If

        End If

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Reads the sample contents from the serialized XML file
    ''' (file is serialized DataSet stored in XML format)
    ''' </summary>
    ''' <returns>Loaded dataset</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[admin]	28/03/2006	Documented
    ''' </history>
    '''-----------------------------------------------------------------------------
    Private Function readXMLtoDataset() As DataSet
        ' Resolved against the application's base directory rather than the current working
        ' directory.
        Dim filepath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleProject.xml")
        ' nb need to have SampleProject in bin folder
        Dim ds As New DataSet
        ' Without an inline schema, ReadXml infers the tables and columns from the element
        ' structure of the file.
        ds.ReadXml(filepath)
        Return ds
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a PostItem with details from a datarow
    ''' </summary>
    ''' <param name="folder"></param>
    ''' <param name="dr">Datarow containing the information to create the PostItem</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[admin]	28/03/2006	Documented
    ''' </history>
    '''-----------------------------------------------------------------------------
    Private Sub CreateOutlookPostItem(ByVal folder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal dr As DataRow)
        ' At it's most basic level, PostItems are emails, but in server folders
        ' They allow special behaviour

        Dim pst As Object
        pst = folder.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olPostItem)

        With DirectCast(pst, Microsoft.Office.Interop.Outlook.PostItem)

            ' Set same fields
            .Subject = GetField(dr, "Subject")
            .Body = GetField(dr, "MessageContent")
            ' Hours are optional: a missing column yields Nothing and a null yields an empty
            ' string, and both skip the assignment. Otherwise TimeSpan.Parse reads the text, so
            ' "02:30:00" gives two and a half hours while a bare "2" gives two days, and bad text
            ' throws and stops the remaining rows.
            Dim ah As Object = GetField(dr, "ActualHours")
            If Not ah Is Nothing Then
                If ah.ToString <> String.Empty Then
                    .ActualHours = System.TimeSpan.Parse(ah)
                End If
            End If

            Dim eh As Object = GetField(dr, "EstimatedHours")
            If Not eh Is Nothing Then
                If eh.ToString <> String.Empty Then
                    .EstimatedHours = System.TimeSpan.Parse(eh)
                End If
            End If

            .Save()
        End With

        ' Releases the COM reference at once rather than waiting for garbage collection, so
        ' creating many items does not keep Outlook objects alive.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(pst)
        pst = Nothing
    End Sub

    ''' <summary>
    ''' Return value of column from data source into variant column type
    ''' Return empty string if value is SQLNull
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="ColumnName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history></history>
    Private Function GetField(ByVal dr As DataRow, ByVal ColumnName As String) As Object
        ' Three outcomes: the stored value, an empty string when the value is null, or Nothing
        ' when the row has no such column, because IsNull throws ArgumentException for an unknown
        ' column name.
        Try
            If dr.IsNull(ColumnName) Then
                Return String.Empty
            End If
            Return dr(ColumnName)
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Creates sample messages in project folder from Dataset given
    ''' </summary>
    ''' <param name="destFolder"></param>
    ''' <param name="dt">Dataset containing table with messages</param>
    ''' <remarks></remarks>
    ''' <history></history>
    Private Sub CreateSampleMessages(ByVal destFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal dt As DataTable)
        ' One post item per row in row order; an exception on one row leaves the remaining rows
        ' uncreated.
        For Each dr As DataRow In dt.Rows
            CreateOutlookPostItem(destFolder, dr)
        Next
    End Sub


    ''' <summary>
    ''' Shows the warning message when the user wants to reopen terms and options page
    ''' while a tutorial is running
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub ShowTutorialOpenWarning()
        MessageBoxHelper.ShowWarning(Nothing, "The tutorial is currently running." & Environment.NewLine & _
        "You must close it before re-opening the options page.")
    End Sub

    Public ReadOnly Property IsTutorialOpen() As Boolean
        Get
            ' Counts as closed both when nothing has been assigned and when the assigned tutorial
            ' has been disposed, even though the field still refers to it.
            If Not CurrentTutorial Is Nothing AndAlso Not CurrentTutorial.IsDisposed = True Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class
