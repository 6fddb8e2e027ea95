Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ErrorLogging = CYVETO.Framework.ExceptionManagement.ErrorLogging

Imports log4net
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Namespace GalreZa
''' <summary>
''' Wraps one Outlook mail or post item and keeps its tracking data as named user properties on that
''' item. Each getter supplies a fallback when a property is absent: an empty string, -1, False, a
''' zero TimeSpan or an empty Date.
''' </summary>
Public MustInherit Class OutlookItem
    Inherits Item

    ''' <summary>
    ''' Passes pItem.OutlookItem to the Object overload, so the wrapper type is chosen by the
    ''' underlying Outlook object and not by the type of pItem.
    ''' </summary>
    Public Shared Function Create(ByVal pItem As Item) As OutlookItem
        Return Global.GalreZa.OutlookItem.Create(pItem.OutlookItem)
    End Function

    ''' <summary>
    ''' Checks the interop interface first, then falls back to the COM type name for objects that
    ''' report "MailItem" or "PostItem" without passing TypeOf. Any other object yields Nothing.
    ''' </summary>
    Public Shared Function Create(ByVal pItem As Object) As OutlookItem
        If TypeOf pItem Is Outlook.MailItem Then
            Return New MailItem(pItem)
        ElseIf TypeOf pItem Is Outlook.PostItem Then
            Return New PostItem(pItem)
        ElseIf TypeName(pItem) = "MailItem" Then
            ' The type name alone does not guarantee that the conversion succeeds, so an
            ' InvalidCastException from the constructor becomes a Nothing result instead of an
            ' error.
            Try
                Return New MailItem(pItem)
            Catch ex As InvalidCastException
                Return Nothing
            End Try
        ElseIf TypeName(pItem) = "PostItem" Then
            ' PostItem's constructor takes an Outlook.PostItem, so passing an Object converts it
            ' late, and that conversion raises the InvalidCastException caught here.
            Try
                Return New PostItem(pItem)
            Catch ex As InvalidCastException
                Return Nothing
            End Try
        ElseIf TypeName(pItem) = "PostItem" OrElse TypeName(pItem) = "MailItem" Then
        Else
            Return Nothing
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Accepts "-1" or "true" in any letter case as True. A missing, empty or other value is False,
    ''' so "TRUE" gives True while "1" and "0" give False.
    ''' </summary>
    Protected Function ReadStringBooleanUserProperty(ByVal propertyName As String) As Boolean
        Dim tmp As Object = GetUserProperty(propertyName)
        If (tmp Is Nothing) OrElse (tmp.ToString = "") Then Return False

        If (tmp.ToString = "-1") OrElse (tmp.ToString.ToLower = "true") Then
            Return True
        Else
            Return False
        End If
    End Function

#Region " Properties - Public "
#Region " Operations "
    Public Overridable Property IsAdditional() As Boolean
        Get
            Return ReadStringBooleanUserProperty("AdditionalItem")
        End Get
        Set(ByVal value As Boolean)
            ' Boolean.ToString stores the text "True" or "False", which the helper reads back
            ' through its case-insensitive "true" test.
            SetUserProperty("AdditionalItem", value.ToString)
        End Set
    End Property
#End Region

#Region " End User "
    Public Overridable Property DateCompleted() As Date
        Get
            ' GetDateTime turns a missing, unconvertible or placeholder value into an empty Date,
            ' so callers test against Nothing and not against a real date.
            Return GetDateTime(GetUserProperty("DateCompleted"))
        End Get
        Set(ByVal Value As Date)
            SetUserProperty("DateCompleted", Value, Outlook.OlUserPropertyType.olDateTime)
        End Set
    End Property

    Public Overridable Property PNo() As Integer
        Get
            ' -1 marks an absent property. The setter stores an olNumber, so Convert.ToInt32 gets
            ' a numeric value.
            If GetUserProperty("PNo") Is Nothing Then Return -1
            Return Convert.ToInt32(GetUserProperty("PNo"))
        End Get
        Set(ByVal Value As Integer)
            SetUserProperty("PNo", Value, Outlook.OlUserPropertyType.olNumber)
        End Set
    End Property
    Public Property DateRequired() As Date
        Get
            ' Uses the same empty-Date conventions as DateCompleted.
            Return GetDateTime(GetUserProperty("DateRequired"))
        End Get
        Set(ByVal Value As Date)
            SetUserProperty("DateRequired", Value, Outlook.OlUserPropertyType.olDateTime)
        End Set
    End Property

    Public Property AssemblyInfoFileVersion() As String
        Get
            If GetUserProperty("AssemblyInfoFileVersion") Is Nothing Then Return String.Empty
            Return CStr(GetUserProperty("AssemblyInfoFileVersion"))
        End Get
        Set(ByVal Value As String)
            SetUserProperty("AssemblyInfoFileVersion", Value)
        End Set
    End Property

    Public Overridable Property IncidentID() As String
        Get
            If GetUserProperty("IncidentID") Is Nothing Then Return String.Empty
            Return CStr(GetUserProperty("IncidentID"))
        End Get
        Set(ByVal Value As String)
            SetUserProperty("IncidentID", Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as "hh:mm" text by TimeSpanFormat and parsed back by GetTimeSpan. For example, 1 day
    ''' 2 h 30 min is stored as "26:30" and read back as 26 h plus 30 min; seconds are lost on the
    ''' round trip.
    ''' </summary>
    Public Overridable Property EstimatedHours() As TimeSpan
        Get
            Dim toReturn As TimeSpan = GetTimeSpan(GetUserProperty("EstimatedHours"))
            Return toReturn
        End Get
        Set(ByVal Value As TimeSpan)
            SetUserProperty("EstimatedHours", TimeSpanFormat(Value))
        End Set
    End Property

    Public Overridable Property ActualHours() As TimeSpan
        Get
            Return GetTimeSpan(GetUserProperty("ActualHours"))
        End Get
        Set(ByVal Value As TimeSpan)
            SetUserProperty("ActualHours", TimeSpanFormat(Value))
        End Set
    End Property

    Public Property RequestedBy() As String
        Get
            Dim UserName As String = String.Empty
            ' Both a missing property and an empty stored value fall through to the sender test
            ' below.
            If GetUserProperty("RequestedBy") IsNot Nothing Then
                UserName = CStr(GetUserProperty("RequestedBy"))
            End If
            'An incident could be requested by customer who does not has access to ExchangeServer
            'therefore UserName = string.empty
            If UserName = String.Empty Then UserName = SenderName
            Return UserName
        End Get
        Set(ByVal Value As String)
            SetUserProperty("RequestedBy", Value)
        End Set
    End Property

    Public Property DateUpdated() As Date
        Get
            ' The setter passes no property type, so the date is stored under the default olText
            ' type, and GetDateTime converts that stored value back to a Date.
            Return GetDateTime(GetUserProperty("DateUpdated"))
        End Get
        Set(ByVal Value As Date)
            SetUserProperty("DateUpdated", Value)
        End Set
    End Property

    Public Property Status() As String
        Get
            ' CurrentStatus wins over Status. The setter writes only CurrentStatus, so once it is
            ' set, any Status value is no longer read.
            If GetUserProperty("CurrentStatus") IsNot Nothing Then
                Return GetUserProperty("CurrentStatus").ToString
            ElseIf GetUserProperty("Status") IsNot Nothing Then
                Return GetUserProperty("Status").ToString
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            SetUserProperty("CurrentStatus", Value)
        End Set
    End Property

    Public Property EmpUpdated() As String
        Get
            If GetUserProperty("EmpUpdated") Is Nothing Then Return String.Empty
            Return GetUserProperty("EmpUpdated").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("EmpUpdated", Value)
        End Set
    End Property

    ''' <summary>
    ''' Kept as free text, not a Date, so the value is returned exactly as it was stored.
    ''' </summary>
    Public Property DateCreated() As String
        Get
            If GetUserProperty("DateCreated") Is Nothing Then Return String.Empty
            Return GetUserProperty("DateCreated").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("DateCreated", Value)
        End Set
    End Property

    ''' <summary>
    ''' Also plain text, and separate from the Date-typed DateUpdated property.
    ''' </summary>
    Public Property DateUpdated2() As String
        Get
            If GetUserProperty("DateUpdated2") Is Nothing Then Return String.Empty
            Return GetUserProperty("DateUpdated2").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("DateUpdated2", Value)
        End Set
    End Property

    Public Property EmpCreated() As String
        Get
            If GetUserProperty("EmpCreated") Is Nothing Then Return String.Empty
            Return GetUserProperty("EmpCreated").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("EmpCreated", Value)
        End Set
    End Property

    Public Property Notes() As String
        Get
            If GetUserProperty("Notes") Is Nothing Then Return String.Empty
            Return GetUserProperty("Notes").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("Notes", Value)
        End Set
    End Property

    Public Property ShouldSendReply() As Boolean
        Get
            Dim toReturn As Boolean
            ' Reading this property has a side effect: any SendReply property on the item is
            ' deleted, so the item's property set changes on read.
            If Not UserProperties("SendReply") Is Nothing Then
                If GetUserProperty("ShouldSendReply") Is Nothing Then
                    SetUserProperty("ShouldSendReply", Convert.ToBoolean(GetUserProperty("SendReply")), Outlook.OlUserPropertyType.olYesNo)
                End If
                UserProperties("SendReply").Delete()
            End If

            ' With no ShouldSendReply property, the configured default from
            ' Configuration.ShouldSendReply is returned.
            If UserProperties("ShouldSendReply") Is Nothing Then
                toReturn = Configuration.ShouldSendReply
            Else
                toReturn = Convert.ToBoolean(GetUserProperty("ShouldSendReply"))
            End If
            Return toReturn
        End Get
        Set(ByVal Value As Boolean)
            ' Stored as olYesNo, so Convert.ToBoolean gets a Boolean when reading it back.
            SetUserProperty("ShouldSendReply", Value, Outlook.OlUserPropertyType.olYesNo)
        End Set
    End Property

    Public Property IsTagged() As Boolean
        Get
            Dim tagged As Object = GetUserProperty("Tagged")
            If tagged Is Nothing Then Return False
            ' Text values must be exactly "True" or "-1". Unlike ReadStringBooleanUserProperty
            ' this test is case-sensitive, so "true" gives False. Non-text values go through
            ' Convert.ToBoolean.
            If TypeOf tagged Is String Then
                Dim tmp As String = Convert.ToString(tagged)
                Return (tmp = "True") OrElse (tmp = "-1")
            Else
                Return Convert.ToBoolean(GetUserProperty("Tagged"))
            End If
        End Get
        Set(ByVal value As Boolean)
            ' No type is given, so the Boolean is stored under the default olText type and is read
            ' back through the String branch.
            SetUserProperty("Tagged", value)
        End Set
    End Property

    Public Property AllocatedTo() As String
        Get
            ' Convert.ToString turns a missing property into an empty string, which falls back to
            ' the item's To line.
            Dim tmp As String = Convert.ToString(GetUserProperty("AllocatedTo"))
            If tmp = String.Empty Then tmp = [To]
            Return tmp
        End Get
        Set(ByVal Value As String)
            SetUserProperty("AllocatedTo", Value)
        End Set
    End Property

    Public ReadOnly Property AllocatedToChecked() As Boolean
        Get
            ' True when either the stored assignee or the To line is non-empty, because
            ' AllocatedTo already applies the fallback.
            Return AllocatedTo <> String.Empty
        End Get
    End Property

    Public Property Priority() As String
        Get
            ' Convert.ToString returns an empty string for a missing property, so no null check is
            ' needed.
            Return Convert.ToString(GetUserProperty("CurrentPriority"))
        End Get
        Set(ByVal Value As String)
            SetUserProperty("CurrentPriority", Value)
        End Set
    End Property

    Public Overridable Property Timesheet() As String
        Get
            If GetUserProperty("Timesheet") Is Nothing Then Return String.Empty
            Return CStr(GetUserProperty("Timesheet"))
        End Get
        Set(ByVal Value As String)
            SetUserProperty("Timesheet", Value)
        End Set
    End Property
#End Region
#End Region

#Region " Properties - Private "
    ''' <summary>
    ''' Writes its result through the ByRef parameter. Without a stored property, the default is the
    ''' full name of the folder that holds the item.
    ''' </summary>
    Private Sub GetDestinationFolder(ByRef folder As String)
        If GetUserProperty("DestinationFolder") Is Nothing Then
            folder = Parent.FullName
        Else
            folder = CStr(GetUserProperty("DestinationFolder")).ToString
        End If
    End Sub

    Private Sub SetDestinationFolder(ByRef folder As String)
        ' An empty name stores the current parent folder's full name, so the getter returns that
        ' path afterwards.
        If folder = String.Empty Then
            SetUserProperty("DestinationFolder", Parent.FullName)
        Else
            Try
                ' A name that is not found, or that makes the lookup throw a COMException, raises
                ' ApplicationException before anything is written, so the stored value is left
                ' unchanged.
                If [NameSpace].Current.GetFolderFromName(folder) Is Nothing Then
                    Throw New ApplicationException("The folder """ + folder + """ cannot be found.")
                End If
            Catch ex As System.Runtime.InteropServices.COMException
                Throw New ApplicationException("The folder """ + folder + """ cannot be found.")
            End Try
            SetUserProperty("DestinationFolder", folder)
        End If
    End Sub

    Private Function GetTimeSpan(ByVal prop As Object) As TimeSpan
        If prop Is Nothing Then Return TimeSpan.Zero

        Dim Result As TimeSpan
        Dim stringValue As String = prop.ToString
        ' A two-part "h:m" value is built by hand so the hours may exceed 23. For example, "26:30"
        ' becomes 26 h plus 30 min. Values with one part or three or more, such as "1.02:30:00",
        ' go to TimeSpan.Parse.
        Dim temp() As String = stringValue.Split(":"c)
        Try
            If temp.Length = 2 Then
                Result = TimeSpan.FromHours(Double.Parse(temp(0))).Add(TimeSpan.FromMinutes(Double.Parse(temp(1))))
            Else
                Result = TimeSpan.Parse(stringValue)
            End If
        Catch ex As FormatException
            Result = TimeSpan.Zero
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns an empty Date for a missing value, for a value Convert.ToDateTime cannot handle, and
    ''' for the two placeholder dates tested below.
    ''' </summary>
    Private Function GetDateTime(ByVal prop As Object) As Date
        If prop Is Nothing Then Return Nothing

        Dim result As Date = Nothing

        Try
            result = Convert.ToDateTime(prop)
            If result = #1/1/4501# OrElse result = #12/30/1899# Then
                Return Nothing
            End If
        Catch ex As FormatException
            result = Nothing
        Catch ex As InvalidCastException
            result = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Integer.MinValue marks a missing or unparsable value. An InvalidCastException or
    ''' FormatException gives that marker; an OverflowException from Integer.Parse is not caught.
    ''' </summary>
    Private Function GetInteger(ByVal prop As Object) As Integer
        If prop Is Nothing Then Return Integer.MinValue

        Dim result As Integer = Integer.MinValue
        Try
            If TypeOf prop Is Integer Then
                result = CType(prop, Integer)
            Else
                result = Integer.Parse(prop.ToString)
            End If
        Catch ex As InvalidCastException
            result = Integer.MinValue
        Catch ex As FormatException
            result = Integer.MinValue
        End Try

        Return result
    End Function
#End Region

#Region " Overrides "
    Protected Sub New(ByVal pItem As Object)
        MyBase.New(pItem)
        ' Keeps its own reference to the raw Outlook object, in addition to the one passed to the
        ' base class, and exposes it through the Item property.
        _Item = pItem
    End Sub

    Public ReadOnly Property Item() As Object
        Get
            Return _Item
        End Get
    End Property

    ''' <summary>
    ''' Opens the item through the add-in's CDO session by its EntryID and reads the field
    ''' CdoPR_WEB_URL. It then builds an http address from the configured server name and the parent
    ''' folder's path.
    ''' </summary>
    Public ReadOnly Property URL() As String
        Get
            ' The MAPISession object identifies the current MAPI session, and it
            ' represents a MAPI session object within Outlook.
            Dim mapiSession As Interop.MAPI.Session = ThisApplication.Instance.CdoSession

            'Message object for the item's EntryID
            Dim objMessage As Interop.MAPI.Message

            ' Create the Fields collection.
            Dim objFields As Interop.MAPI.Fields

            ' Create the Field object.
            Dim objFieldSize As Interop.MAPI.Field

            Dim strURL As String

            ' If any step of the lookup throws, strURL keeps no value and the code carries on to
            ' the server and folder checks below; a public-folder item then gets no link.
            Try
                ' Open the Message Object for the item's EntryID
                objMessage = mapiSession.GetMessage(EntryID)
                ' Call the Fields property to get the MAPI fields for the specified item.
                objFields = objMessage.Fields
                ' Get the URL from the MAPI field collection.
                objFieldSize = objFields(CdoPR_WEB_URL)
                ' Get the URL.
                strURL = objFieldSize.Value
            Catch
            Finally
                ' Releases the field, then the fields collection, then the message, each only if
                ' it was obtained (and is a COM object: a managed stand-in has nothing to release),
                ' so a failure partway through still frees what was opened.
                If Not (objFieldSize Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objFieldSize) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objFieldSize)
                    objFieldSize = Nothing
                End If
                If Not (objFields Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objFields) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objFields)
                    objFields = Nothing
                End If
                If Not (objMessage Is Nothing) Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(objMessage) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objMessage)
                    objMessage = Nothing
                End If
            End Try

            Dim serverName As String = Configuration.ServerName
            If (serverName Is Nothing) OrElse (serverName = "") Then
                'Exchange is not configured, probably an email in the incident folder that
                'is in the IMAP Account
                Return String.Empty
            End If

            ' For a path such as "\\Store\All Public Folders\Team", Split gives "", "", "Store",
            ' "All Public Folders" and "Team", so tmp(3) is the first folder below the store root;
            ' shorter paths get the mailbox link.
            Dim tmp As System.String() = Parent.FullName.Split("\"c)
            'check if this item is in Public Folders
            If tmp.Length >= 4 AndAlso tmp(3).StartsWith("All Public Folders") Then
                If String.IsNullOrEmpty(strURL) Then Return String.Empty
                Return "http://" + serverName + "/public" + strURL
            ElseIf tmp.Length >= 4 AndAlso tmp(3).StartsWith("Favorites") Then
                'Public Folder can be created under Favourites too -> all public folder
                Return String.Empty
            Else
                ' For mailbox folders, only the server's exchange root is returned, with no item
                ' path.
                Return "http://" + serverName + "/exchange/"
            End If
        End Get
    End Property

    Public Property SourceControlRevisions() As String
        Get
            Dim tmp As String = String.Empty
            If GetUserProperty("SourceControlRevisions") IsNot Nothing Then
                tmp = CStr(GetUserProperty("SourceControlRevisions"))
            End If
            Return tmp
        End Get
        Set(ByVal Value As String)
            SetUserProperty("SourceControlRevisions", Value)
        End Set
    End Property
#End Region

#Region " User Properties "
#Region " Private "
    ''' <summary>
    ''' Adds the property with a Nothing value and returns the new UserProperty.
    ''' </summary>
    Private Function CreateUserProperty(ByVal PropertyName As String, ByVal PropertyType As Outlook.OlUserPropertyType) As UserProperty
        Return UserProperties.Add(PropertyName, PropertyType, Nothing)
    End Function

    ''' <summary>
    ''' Reports True only when the name exists with the same property type, so the same name stored
    ''' under another type counts as absent.
    ''' </summary>
    Private Function UserPropertyExist(ByVal PropertyName As String, ByVal PropertyType As Outlook.OlUserPropertyType) As Boolean
        Dim tmpUserProperty As UserProperty = UserProperties.Item(PropertyName)
        If tmpUserProperty Is Nothing Then Return False
        If Not tmpUserProperty.Type = PropertyType Then Return False

        Return True
    End Function
#End Region

#Region " Public "
    ''' <summary>
    ''' Updates the value in place when name and type both match; otherwise it calls Add with the
    ''' requested type and the value. The type defaults to olText.
    ''' </summary>
    Public Function SetUserProperty(ByVal PropertyName As String, ByVal PropertyValue As Object, Optional ByVal PropertyType As Outlook.OlUserPropertyType = Outlook.OlUserPropertyType.olText) As Boolean
        If UserPropertyExist(PropertyName, PropertyType) Then
            UserProperties.Item(PropertyName).Value = PropertyValue
        Else
            UserProperties.Add(PropertyName, PropertyType, PropertyValue)
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing for an absent property, otherwise the raw Value. Its runtime type depends on
    ''' how the property was stored, so callers convert it themselves.
    ''' </summary>
    Protected Function GetUserProperty(ByVal PropertyName As String) As Object
        Dim tmpUserProperty As UserProperty = UserProperties.Item(PropertyName)
        If tmpUserProperty Is Nothing Then Return Nothing
        Return tmpUserProperty.Value
    End Function

    Public Sub SetAllToDefaults()
    End Sub

    Public Function TimeSpanFormat(ByVal value As TimeSpan) As String
        ' TimeSpan.MinValue becomes an empty string.
        If value.CompareTo(TimeSpan.MinValue) = 0 Then
            Return String.Empty
        End If
        Dim minutes As Integer = value.Minutes
        Dim hours As Integer = value.Hours
        Dim days As Integer = value.Days
        ' Days are folded into hours and seconds are dropped. For example, 2 days 3 h 5 min gives
        ' hours 51 and is formatted as "51:05".
        hours = hours + (days * 24)

        Return hours.ToString("00") & ":" & minutes.ToString("00")
    End Function
#End Region
#End Region

#Region " TeamSystem properties "
    Public Overridable Property WorkItemID() As Integer
        Get
            ' -1 marks an item with no linked work item. The setter stores an olNumber, so
            ' Convert.ToInt32 reads it back.
            If GetUserProperty("WorkItemID") Is Nothing Then Return -1
            Return Convert.ToInt32(GetUserProperty("WorkItemID"))
        End Get
        Set(ByVal Value As Integer)
            SetUserProperty("WorkItemID", Value, Outlook.OlUserPropertyType.olNumber)
        End Set
    End Property
    Public Property TeamProject() As String
        Get
            If GetUserProperty("TeamProject") Is Nothing Then Return String.Empty
            Return GetUserProperty("TeamProject").ToString
        End Get
        Set(ByVal Value As String)
            SetUserProperty("TeamProject", Value)
        End Set
    End Property
    Public Overridable Property UseTeamSystem() As Boolean
        Get
            Dim tmp As Object = GetUserProperty("UseTeamSystem")
            ' Uses the same rules as ReadStringBooleanUserProperty, and the setter stores the text
            ' "True" or "False".
            If (tmp Is Nothing) OrElse (tmp.ToString = "") Then Return False

            If (tmp.ToString = "-1") OrElse (tmp.ToString.ToLower = "true") Then
                Return True
            Else
                Return False
            End If

        End Get
        Set(ByVal Value As Boolean)
            SetUserProperty("UseTeamSystem", Value.ToString)
        End Set
    End Property
    Public Property DestinationFolder() As String
        Get
            ' Re-reads the stored property into the cached field on every access, so the cache
            ' always reflects the item.
            GetDestinationFolder(mDestinationFolder)
            Return mDestinationFolder
        End Get
        Set(ByVal Value As String)
            ' Validates and stores first. If validation throws, the cached field keeps its old
            ' value. An empty Value is cached as empty, but the next read replaces it with the
            ' stored parent path.
            SetDestinationFolder(Value)
            mDestinationFolder = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Cache refreshed by each DestinationFolder read and write; nothing else reads it.
    ''' </summary>
    Dim mDestinationFolder As String
    Private _Item As Object
    ''' <summary>
    ''' Property tag passed to the CDO Fields indexer in URL to read the item's web address.
    ''' </summary>
    Public ReadOnly CdoPR_WEB_URL As Integer = &H6707001E
End Class
End Namespace
