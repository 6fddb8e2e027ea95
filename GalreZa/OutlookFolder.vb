Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Text.RegularExpressions
Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace GalreZa
  Public Class OutlookFolder
    Inherits Folder

    ''' <summary>
    ''' Compared by exact, case-sensitive equality with the folder's Name in IsValidForReports, so
    ''' only a folder with exactly this display name counts as the deleted-items folder.
    ''' </summary>
    Public Const DeletedFolderName As String = "Deleted Items"

#Region " Private Variables "

    ''' <summary>
    ''' Set once by the constructor, which rejects Nothing, so instance members use it without null
    ''' checks; GetSubFolder compares against it by identity so that it never releases this folder's
    ''' COM object.
    ''' </summary>
    Protected mMAPIFolder As Outlook.MAPIFolder
    Private Shared mMapiFolders As Hashtable = New Hashtable

#End Region

#Region " Public Constuctors "

    ''' <summary>
    ''' Creates a OutlookFolder from a Folder object
    ''' </summary>
    ''' <param name="folder"></param>
    ''' <value></value>
    ''' <returns>Returns OutlookFolder object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal folder As Folder) As OutlookFolder
      ' Takes the inherited MapiFolder and passes it to the MAPIFolder overload, so a Nothing
      ' MapiFolder gives Nothing instead of an exception.
      Return Create(folder.MapiFolder)
    End Function

    ''' <summary>
    ''' Creates a OutlookFolder from Outlook.MAPIFolder
    ''' </summary>
    ''' <param name="mapiFolder"></param>
    ''' <value></value>
    ''' <returns>Returns OutlookFolder object</returns>
    ''' <remarks></remarks>
    Public Shared Function Create(ByVal mapiFolder As Outlook.MAPIFolder) As OutlookFolder
      ' Returning Nothing here means callers of the factory never reach the private constructor's
      ' ArgumentException.
      If mapiFolder Is Nothing Then
        Return Nothing
      End If

      Dim newItem As OutlookFolder
      'create a new OutlookFolder object
      newItem = New OutlookFolder(mapiFolder)
      'return modified object...
      Return newItem
    End Function

    ''' <summary>
    ''' Depth-first move. All items of this folder go first. Then each subfolder gets a folder of
    ''' the same name under the target and is moved into it recursively, so the target ends up with
    ''' the same tree. This code does not remove the source folders themselves.
    ''' </summary>
    Public Sub Move(ByVal toFolder As OutlookFolder)
      For Each item As Item In Items
        item.Move(toFolder)
      Next

      For Each subFolder As OutlookFolder In Folders
        Dim toFolderSubFolder As OutlookFolder = toFolder.CreateSubFolder(subFolder.Name)
        subFolder.Move(toFolderSubFolder)
      Next
    End Sub

    ''' <summary>
    ''' Standard Constuctor (Called from Create())
    ''' </summary>
    ''' <param name="pobjMAPIFolder"></param>
    ''' <remarks></remarks>
    Private Sub New(ByVal pobjMAPIFolder As Outlook.MAPIFolder)
      ' The base constructor receives the folder before the Nothing check below runs.
      MyBase.New(pobjMAPIFolder)
      ' Validate Parameters
      If pobjMAPIFolder Is Nothing Then
        Throw New ArgumentException("A null reference to a MAPI Folder is used to construct an OutlookFolder object.", "pobjMAPIFolder")
      End If

      mMAPIFolder = pobjMAPIFolder
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Add CYVETO eXtreme Emails And apply
    ''' </summary>
    ''' <param name="pViewXML">The XML of the view</param>
    ''' <param name="pViewName">The name of the view</param>
    ''' <remarks></remarks>
    Friend Sub CreateGalreZaView(ByVal pViewXML As String, ByVal pViewName As String)
      ' There are three outcomes. If the named view exists but is not current, it is only applied
      ' and nothing is rebuilt. If it exists and is current, the user must confirm, and then it is
      ' removed and rebuilt. If it does not exist, it is built.
      Dim objView As CYVETO.Framework.VSTO.Outlook.Objects.View

      ' Validate Parameters
      If pViewXML = "" Then
        Throw New ArgumentException("View XML Invalid", "pViewXML")
      End If
      If pViewName = "" Then
        Throw New ArgumentException("View Name Invalid", "pViewName")
      End If

      ' Check if the GalreZa View exists in this folder
      If Me.ViewExists(pViewName) Then
        ' if so, check if the view we are about to create is applied
        ' and if it is EXPLICITLY warn them
        ' Using MessageBox as we have a custom MB and it can get confusing
        If Me.IsCurrentView(pViewName) = True Then
          ' Choosing Cancel returns before anything is removed, so the existing view stays as it
          ' was.
          If MessageBox.Show("This process will delete and recreate the '" & pViewName & "' for this folder (Under the menu View->Current View)." & Environment.NewLine & _
                             "If you have made changes to this view, they will be lost. Do you want to continue?", _
                             strProductName & " " & strVersion, _
                             MessageBoxButtons.OKCancel, _
                             MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
            Exit Sub
          End If
          'If the view is Currently applied, remove the view
          Me.Views.Remove(pViewName)
        Else
          ' if we are not just re-creating the view, apply instead
          Me.Views(pViewName).Apply()
          ' Because of this early exit, an existing view that is not current is never replaced,
          ' even when pViewXML differs from its saved layout.
          Exit Sub
        End If
      End If
      'Remove the Incident MasterView from the view combo box
      If Me.Views("CYVETOIncidentPROView") IsNot Nothing Then
        Me.Views.Remove("CYVETOIncidentPROView")
      End If
      If Me.Views("CYVETO eXtreme Emails View") IsNot Nothing Then
        Me.Views.Remove("CYVETO eXtreme Emails View")
      End If
      If Me.Views("GalreZa") IsNot Nothing Then
        Me.Views.Remove("GalreZa")
      End If
      ' Skipped for folders whose path matches the search-folder pattern, because
      ' InitializeCustomFields adds and then deletes a temporary post item in this folder.
      If Not IsSearchFolder Then
        InitializeCustomFields()
      End If

      ' Create the View
      objView = Me.Views.Add(pViewName, _
                             Outlook.OlViewType.olTableView, _
                             Outlook.OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)
      ' Apply the XML
      objView.XML = pViewXML
      ' Saving stores the XML-defined layout in the folder before the view is applied.
      objView.Save()

      ' Apply the view
      If Not (Me.Views("Messages") Is Nothing) Then
        ' When the stock Messages view exists it is applied first, so the new view is always
        ' applied after switching away from whatever view was current.
        Me.Views("Messages").Apply()
      End If
      objView.Apply()

    End Sub

    ' Only allow deletion of the inbox folder, return flag if they shouldn't be allowed to delete the inbox
    Friend Enum FolderValidity
      ''' <summary>
      ''' Returned only when none of the three checks in IsValidForReports applies.
      ''' </summary>
      IsValid
      TooManyItemsInFolder
      IsDeletedItemFolder
      IsInboxFolder
      ' The names ReportForm uses for the same values.
      ReportsSupportedOK = TooManyItemsInFolder
      ReportsNotSupportedDeletedItems = IsDeletedItemFolder
      ReportsNotSupportedInbox = IsInboxFolder
    End Enum

    ''' <summary>
    ''' The checks run in a fixed order and the first one that matches wins. A 150-item folder named
    ''' "Deleted Items" reports IsDeletedItemFolder. A 150-item Inbox reports TooManyItemsInFolder,
    ''' not IsInboxFolder. A 100-item Inbox reports IsInboxFolder. EndsWith is case-sensitive and
    ''' also matches names such as "Sales Inbox".
    ''' </summary>
    Friend ReadOnly Property IsValidForReports() As FolderValidity
      Get
        If Me.mMAPIFolder.Name = DeletedFolderName Then Return FolderValidity.IsDeletedItemFolder '-- Test to see if the deleted items folder has been selected
        If Me.mMAPIFolder.Items.Count > 100 Then Return FolderValidity.TooManyItemsInFolder '-- Test to see if there are more than 100 items in the folder
        If Me.mMAPIFolder.Name.EndsWith("Inbox") Then Return FolderValidity.IsInboxFolder '-- Prompt and test the user wants to run the report on their inbox.
        Return FolderValidity.IsValid
      End Get
    End Property

    Private ReadOnly Property IsSearchFolder() As Boolean
      Get
        ' IgnorePatternWhitespace ignores literal spaces in the pattern, so the space is written
        ' as \s. The pattern matches a path that starts with two backslashes and contains a
        ' "\search folders\" segment in any casing, such as "\\Mailbox\Search Folders\Unread".
        Dim strRegexPattern As New Regex("(\\\\.*\\search\sfolders\\)", RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace)
        Return strRegexPattern.IsMatch(Me.mMAPIFolder.FolderPath)
      End Get
    End Property

    ''' <summary>
    ''' Check if a Outlook.View object has been created
    ''' </summary>
    ''' <param name="pstrViewName"></param>
    ''' <returns>True or False</returns>
    ''' <remarks>To access the view, the set up view must be in use</remarks>
    Public Function ViewExists(ByRef pstrViewName As String) As Boolean
      Try
        Dim objView As Outlook.View

        ' A missing view name raises a COMException, which the catch below turns into False;
        ' pstrViewName is ByRef but is never reassigned here.
        objView = Me.mMAPIFolder.Views.Item(pstrViewName)

        ' Check we have an object
        Return Not (objView Is Nothing)
      Catch ex As System.Runtime.InteropServices.COMException
        'Catch the exception
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Tests if current view is the view named pViewNameString
    ''' </summary>
    ''' <param name="pViewNameString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCurrentView(ByVal pViewNameString As String) As Boolean
      ' An exact, case-sensitive comparison with the name of the folder's current view.
      If Me.mMAPIFolder.CurrentView.Name = pViewNameString Then
        Return True
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' Tests if an incident ID already exists
    ''' </summary>
    ''' <param name="incidentID"></param>
    ''' <returns></returns>
    ''' <remarks>Called after responding to a message from a folder after an incident has already been found in the subject.</remarks>
    Function ContainsIncident(ByVal incidentID As String) As Boolean
      Try
        ' Items are enumerated until the first one whose IncidentID user property equals
        ' incidentID, which returns True; if no item matches, the result is False.
        For Each objInc As Object In Me.mMAPIFolder.Items
          Dim incParamObj As OutlookItem

          ' Any failure on a single item, such as a missing IncidentID property or an item that
          ' cannot be wrapped, only skips that item.
          Try
            incParamObj = OutlookItem.Create(objInc)

            If incParamObj.UserProperties.Item("IncidentID").Value = incidentID Then
              Return True
            End If
          Catch
            ' Non-Incident Message
          End Try
        Next
        Return False
      Catch ex As ApplicationException
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Finds and returns a folder object
    ''' </summary>
    ''' <param name="pstrFolderName">The folder name</param>
    ''' <param name="pbolAsk">Prompt to create if the folder doesn't exist</param>
    ''' <returns>An outlook folder object, may be nothing</returns>
    ''' <remarks>The boolean to ask or not defaults to not asking the user</remarks>
    <Obsolete("Use CreateSubFolder() and GetSubFolder() instead", True)> _
    Public Function FindAndAddFolder(ByVal pstrFolderName As String, _
                                     Optional ByRef pbolAsk As Boolean = False) As OutlookFolder

      ' The Obsolete attribute has its error flag set, so any call to this function in source
      ' fails to compile.
      Dim objFolder As OutlookFolder
      Dim bolCreate As Boolean
      Dim objFolders As Outlook.Folders

      Try
        ' Initialise
        objFolder = Nothing

        ' Find folder
        objFolders = Me.mMAPIFolder.Folders
        If FolderExists(objFolders, pstrFolderName) Then
          objFolder = OutlookFolder.Create(Me.mMAPIFolder.Folders.Item(pstrFolderName))
          Exit Function
        End If

        ' When pbolAsk is False the folder is created without asking. When it is True, only a Yes
        ' answer creates it, and No returns Nothing.
        If pbolAsk = True Then
          bolCreate = False
          If MessageBox.Show("Folder : """ & Me.mMAPIFolder.FolderPath & "\" & pstrFolderName & """ does not exist." & Environment.NewLine & _
                             "Do you wish to create it?" & Environment.NewLine & _
                             Environment.NewLine & _
                             "Selecting 'No' will keep keep the current destination folder.", _
                             strProductName & " " & strVersion, _
                             MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Exclamation) = DialogResult.Yes Then

            bolCreate = True
          End If
        Else
          bolCreate = True
        End If

        If bolCreate = True Then
          objFolder = Me.CreateSubFolder(pstrFolderName)
          Try
            ' Turns on in-app folder synchronisation for the new folder. The COMException with
            ' this exact message, which is raised for a non-replicated folder, is ignored; any
            ' other is rethrown.
            objFolder.MapiFolder.InAppFolderSyncObject = True
          Catch ex As System.Runtime.InteropServices.COMException
            If ex.Message = "This operation only works with a replicated folder." Then
              ' Do Nothing
            Else
              ' rethrow
              Throw ex
            End If
          End Try
        Else
          objFolder = Nothing
          Return objFolder
        End If
      Catch ex As System.Runtime.InteropServices.COMException
        ' COM errors are told apart by their exact message text. The network message is swallowed,
        ' the create-failure and read-only messages are shown to the user, and anything else is
        ' rethrown.
        Select Case ex.Message

          Case "Network problems are preventing connection to the Microsoft Exchange Server computer."
            'do nothing.  
          Case "Unable to create the folder."
            MessageBox.Show("Outlook could not create the folder(s)" _
                            & Environment.NewLine _
                            & "Please note that you cannot create a new folder within some special folders such as Favourites folder" _
                            & Environment.NewLine _
                            & "Or you do not have sufficient permission in the folder you are attempting to create your folders in", _
                            strProductName & " " & strVersion, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

          Case Else
            If ex.Message.IndexOf("read-only") > -1 Then
              MessageBox.Show("Outlook could not create the folder(s)" _
                            & Environment.NewLine _
                            & Environment.NewLine _
                            & "Make sure that the folder is not marked as read only", _
                            strProductName & " " & strVersion, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Else
              Throw ex
            End If
        End Select
      End Try

      Exit Function
    End Function

    ''' <summary>
    ''' Adds a post item to this folder, saves it and wraps it in an Incident, then always deletes
    ''' the item in Finally. If Items.Add or the wrapping fails, objMsg stays Nothing and nothing is
    ''' deleted, but any raw COM item that was created is still released.
    ''' </summary>
    Public Sub InitializeCustomFields()
      Dim objIncident As Incident = Nothing
      Dim objMsg As PostItem = Nothing
      Dim _itemObj As Object = Nothing

      Try
        _itemObj = Me.mMAPIFolder.Items.Add(Outlook.OlItemType.olPostItem)
        objMsg = CType(OutlookItem.Create(_itemObj), PostItem)
        objMsg.Save()
        objIncident = New Incident(objMsg)
      Catch ex As ApplicationException
        Throw ex

      Finally
        If Not objMsg Is Nothing Then objMsg.Delete()
        If Not _itemObj Is Nothing Then
          ' Releases the runtime-callable wrapper at once instead of leaving it for finalisation.
          If Runtime.InteropServices.Marshal.IsComObject(_itemObj) Then Runtime.InteropServices.Marshal.ReleaseComObject(_itemObj)
          _itemObj = Nothing
        End If
      End Try
    End Sub

    ''' <summary>
    ''' Retreives a sub folder based on the specified path. Returns nothing if it does not exist.
    ''' </summary>
    ''' <param name="path">Path to folder.</param>
    Public Overloads Function GetSubFolder(ByVal path As String()) As OutlookFolder
      'Copying the folder name array
      Dim currentFolder As Outlook.MAPIFolder = Nothing
      Dim parentFolder As Outlook.MAPIFolder = Nothing
      Dim pFolders As Outlook.Folders = Nothing

      currentFolder = Me.mMAPIFolder

      ' Walks down one level per path element; for example, {"Projects","Active"} opens Projects,
      ' then its child Active. A missing element or any exception returns Nothing, and an empty
      ' array returns a new wrapper around this same folder.
      For Each pathName As String In path
        Try
          pFolders = currentFolder.Folders
          If Not FolderExists(pFolders, pathName) Then Return Nothing
          parentFolder = currentFolder
          currentFolder = pFolders.Item(pathName)
        Catch ex As Exception
          Return Nothing
        Finally
          ' After each level, the Folders collection and the folder just left are released. The
          ' starting folder, which this object still holds, is skipped. A forced collection then
          ' lets Outlook drop its COM references level by level.
          If Not pFolders Is Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(pFolders) Then Runtime.InteropServices.Marshal.ReleaseComObject(pFolders)
            pFolders = Nothing
          End If
          If Not parentFolder Is Nothing Then
            If Not parentFolder Is Me.mMAPIFolder Then
              If Runtime.InteropServices.Marshal.IsComObject(parentFolder) Then Runtime.InteropServices.Marshal.ReleaseComObject(parentFolder)
            End If
            parentFolder = Nothing
          End If
          GC.Collect()
        End Try
      Next

      ' currentFolder is passed to Create without being released, so the returned wrapper owns it.
      Return Create(currentFolder)
    End Function

    ''' <summary>
    ''' Checks if a folder exists.
    ''' </summary>
    ''' <param name="pobjFolders">Contains the collection of folders in the parent folder (or root).</param>
    ''' <param name="pstrFolderName">The name of the folder whose existence is being checked.</param>
    ''' <returns>A boolean value indicating whether or not a folder exists.</returns>
    Public Shared Function FolderExists(ByRef pobjFolders As Outlook.Folders, _
                                        ByVal pstrFolderName As String) As Boolean
      Dim objFolder As Outlook.MAPIFolder

      Try
        ' Whether the folder exists is judged by whether Folders.Item raises a COMException for
        ' the name. Only that exception type means False; any other propagates.
        objFolder = pobjFolders.Item(pstrFolderName)
        FolderExists = True

        objFolder = Nothing
      Catch ex As System.Runtime.InteropServices.COMException
        Return False
      End Try

    End Function

    ''' <summary>
    ''' Returns the outlook sub folders from parent in an array
    ''' </summary>
    ''' <returns>The folder name array</returns>
    ''' <remarks></remarks>
    Public Function ReturnFolderNameArray() As String()
      Dim objFolder As Outlook.MAPIFolder
      ' Walks up from this folder to its store root. For example, Inbox under the store "Mailbox -
      ' User" pushes "Inbox" and then "Mailbox - User". Stack.CopyTo writes in pop order, so the
      ' array is {"Mailbox - User","Inbox"}, root first.
      Dim colFolderNames As New Stack

      'Copying the folder name array
      objFolder = Me.mMAPIFolder

      While Not objFolder Is Nothing
        colFolderNames.Push(objFolder.Name)
        Try
          ' A folder whose Parent is the NameSpace is the store root; its name is already pushed,
          ' so the walk ends there. A parent that cannot be cast to MAPIFolder ends the walk
          ' through the InvalidCastException below.
          If TypeOf objFolder.Parent Is Outlook.NameSpace Then
            Exit While
          End If
          objFolder = CType(objFolder.Parent, Outlook.MAPIFolder)
        Catch e As System.InvalidCastException
          objFolder = Nothing
        End Try
      End While

      ' Sized from the stack count. The loop always pushes this folder's name at least once, so
      ' the array has at least one entry.
      Dim foldernames(colFolderNames.Count - 1) As String
      colFolderNames.CopyTo(foldernames, 0)
      Return foldernames
    End Function

    ''' <summary>
    ''' Gets the Exchange 2007 URL for the spesified Entry ID.
    ''' </summary>
    ''' <param name="entryID">The Exchange Entry ID.</param>
    ''' <param name="msgClass">The message class.</param>
    ''' <returns>The Exchange 2007 URL for the spesified Entry ID.</returns>
    ''' <remarks>Ported from C++ and VB6 Routines
    ''' http://support.microsoft.com/default.aspx?scid=kb;EN-US;q261431
    ''' http://www.codeproject.com/csharp/base64.asp
    ''' http://www.msexchange.org/articles_tutorials/exchange-server-2007/upgrade-migration-administration/URLs-Outlook-Web-Access-2007-Outlook-2007-part2.html
    ''' </remarks>
    Public Shared Function GetExchange2007URL(ByVal entryID As String, ByVal msgClass As String) As String

      ' Declare constant variables
      Dim msgType As MessageType = MessageType.Wildcard

      ' Declare variables
      Dim i As Integer
      ' entryID is read as hex text with two characters per byte; anything shorter than two
      ' characters returns String.Empty.
      Dim j As Integer

      ' Check for a valid entryid
      If entryID.Length < 2 Then Return String.Empty

      ' Declare byte arrays to hold the convertd entryid
      Dim hexEntryID(entryID.Length / 2 - 1) As Byte
      ' The encoded buffer is two bytes longer than the decoded ID: slot 0 holds the byte count,
      ' the middle slots hold the ID bytes and the last slot holds the message type. For example,
      ' "0A1B" decodes to two bytes and gives the four-byte buffer {2, 0x0A, 0x1B, type}.
      Dim hexEncodedEntryID(hexEntryID.Length + 1) As Byte

      j = 0

      Try
        ' Convert the entryid to a hex array
        For i = 0 To entryID.Length - 2 Step 2
          ' Byte.Parse raises on any pair that is not hex, and the catch below turns that into
          ' String.Empty.
          hexEntryID(j) = Byte.Parse(entryID.Substring(i, 2), System.Globalization.NumberStyles.HexNumber)
          j += 1
        Next

        ' Copy hex array starting at index 1
        For i = 0 To hexEntryID.Length - 1
          ' Shifting every byte up one slot leaves slot 0 free for the count. The count must fit
          ' in a byte, so an ID longer than 255 bytes makes that conversion raise and the method
          ' returns String.Empty.
          hexEncodedEntryID(i + 1) = hexEntryID(i)
        Next

        ' Set byte count as first byte
        hexEncodedEntryID(0) = hexEntryID.Length

        ' Set message type based on msgClass parameter below
        Select Case msgClass
          ' Only these three classes replace Wildcard; any other msgClass keeps Wildcard in the
          ' last byte.
          Case "IPM.Note" : msgType = MessageType.Message
          Case "IPM.Post" : msgType = MessageType.Post
          Case "IPF.Note" : msgType = MessageType.Note
        End Select

        ' Set message type as last byte
        hexEncodedEntryID(hexEncodedEntryID.Length - 1) = msgType

        'Convert to Base64 Encoded
        Dim base64EncodedEntryID As String = System.Convert.ToBase64String(hexEncodedEntryID)

        'Convert to URL encoded for Query String
        Dim urlID As String = System.Web.HttpUtility.UrlEncode(base64EncodedEntryID)

        ' Default to http if not using SSL
        Dim url As String = "http"
        ' The scheme gets its "s" only when the SSL setting is on.
        If Configuration.ShouldUseSSLConnection = True Then url &= "s"

        ' The folder class opens through the Folder action and every other class through the Item
        ' action. The Base64 ID was URL-encoded above because Base64 text can contain '+', '/' and
        ' '='.
        If msgClass = "IPF.Note" Then
          ' Use Navigation Folder to view Public Folders
          url &= "://" & Configuration.ServerName & "/owa/?ae=Folder&a=Open&t=" & msgClass & "&id="
        Else
          ' Else can just use simple link
          url &= "://" & Configuration.ServerName & "/owa/?ae=Item&a=Open&t=" & msgClass & "&id="
        End If

        Return url & urlID

      Catch ex As Exception
        ' Any failure in parsing, encoding or reading configuration returns String.Empty instead
        ' of raising.
        Return String.Empty
      End Try
    End Function

    ''' <summary>
    ''' Gets the absolute URL for folder
    ''' </summary>
    ''' <returns>The absolute URL</returns>
    ''' <remarks>Supports Public Folder and Personal Folder URLs</remarks>
    Public Function GetFolderURL() As String

      Try
        ' Declare variables
        Dim url As String = mMAPIFolder.FolderPath
        Dim folderPath As String = mMAPIFolder.FolderPath
        Dim srvName As String = Configuration.ServerName

        If folderPath.StartsWith("\\Public Folders\") Then
          ' Replace mapi path to URL path, change \ to / and then prepend URL type

          url = url.Replace("\\Public Folders\All Public Folders\", "//" & srvName & "/Public/")
          url = url.Replace("\\Public Folders\Favorites\", "//" & srvName & "/Public/")
          url = url.Replace("\", "/")

          If Configuration.ShouldUseExchange2007 And Configuration.ShouldUseSSLConnection Then
            url = "https:" & url
          Else
            url = "http:" & url
          End If


        ElseIf folderPath.StartsWith("\\Mailbox") Then

          Dim shortPath As String = OutlookFolder.GetShortPath(folderPath)


          url = "http://" & srvName & "/exchange/" & Environment.UserName & "/" & shortPath

        End If

        ' A path that starts with neither prefix is returned unchanged as the raw folder path.
        Return url

      Catch ex As Exception
        ' Any exception, such as one from reading configuration, returns String.Empty.
        Return String.Empty

      End Try

    End Function

    ''' <summary>
    ''' This Validates a folder path and returns the folder if available.
    ''' </summary>
    ''' <param name="paDestinationFolder">Includes the folder if available</param>
    ''' <param name="pDestinationFolder">The folder path in the view</param>
    ''' <returns>True if folder is validated : False if not valid</returns>
    ''' <remarks></remarks>
    <Obsolete("Use NameSpace.GetFolderByName() instead")> _
    Public Shared Function ValidateFolderPath(ByRef paDestinationFolder As String(), _
                                              ByVal pDestinationFolder As String) As Boolean

      Dim ctr As Int16

      'Copying the folder name array

      ctr = 0

      ' paDestinationFolder is replaced by the non-empty elements of pDestinationFolder split on
      ' backslashes. For example, "\\Public Folders\Team" gives {"Public Folders","Team"}. An
      ' input with no elements leaves a one-element array holding Nothing.
      ReDim paDestinationFolder(0)

      Dim objDestinationFolder As Outlook.MAPIFolder = Nothing

      For Each strFolderName As String In Split(pDestinationFolder, "\", , vbTextCompare)
        If strFolderName <> "" Then
          ReDim Preserve paDestinationFolder(ctr)
          paDestinationFolder(ctr) = strFolderName
          ctr += 1
        End If
      Next

      ' The first name is the store's, the rest the folders under it; a missing one leaves Nothing.
      Try
        objDestinationFolder = gOutlookApp.Session.Folders.Item(paDestinationFolder(0))
        For ctr = 1 To paDestinationFolder.Length - 1
          objDestinationFolder = objDestinationFolder.Folders.Item(paDestinationFolder(ctr))
        Next
      Catch ex As Exception
        objDestinationFolder = Nothing
      End Try

      If objDestinationFolder Is Nothing Then
        MessageBox.Show("The folder path is invalid.  " & _
                        "Please make sure the path starts with '\\Public Folders' OR 'Mailbox - <your name>'", _
                        strProductName & " " & strVersion, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)
        Return False
      Else
        Return True
      End If

    End Function


#End Region

#Region " Public Shared Methods "

    ''' <summary>
    ''' Removes the leading backslashes and the store name, then converts the rest with
    ''' ReplaceBadCharacters. For "\\Mailbox - User\Inbox\Sub", group 5 is "Inbox\Sub", which gives
    ''' "Inbox/Sub". When nothing follows the store name, as in "\\Mailbox", the regex does not
    ''' match, so the whole path is converted: "//Mailbox" loses its double slash and becomes
    ''' "Mailbox".
    ''' </summary>
    Public Shared Function GetShortPath(ByVal pFolderPath As String) As String
      ' Example pattern matching
      ' "\\Mailbox - <name>\Inbox"
      ' "\\Mailbox" 
      Dim strPath As String = Regex.Match(pFolderPath, "^([\\\\]+)([^\\]+)([^\\]+)([\\])(.*)$", RegexOptions.IgnorePatternWhitespace).Groups(5).ToString

      Dim strFinalPath As String = pFolderPath

      If strPath.Length > 0 Then
        strFinalPath = ReplaceBadCharacters(strPath)
      Else
        strFinalPath = ReplaceBadCharacters(strFinalPath)
      End If

      Return strFinalPath
    End Function

    Private Shared Function ReplaceBadCharacters(ByVal pInput As String) As String
      ' Backslashes become slashes, every resulting "//" is removed outright, and single quotes
      ' are doubled; for example, "Team's Notes" becomes "Team''s Notes".
      Return pInput.Replace("\", "/").Replace("//", "").Replace("'", "''")
    End Function

#End Region

  End Class
End Namespace
