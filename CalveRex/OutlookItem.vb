Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace CalveRex

    ''' <summary>
    ''' Base wrapper for Outlook items that keeps request-tracking data in named user properties on
    ''' the item. Each property getter returns a fixed empty value when its user property is absent:
    ''' an empty string, -1, False, TimeSpan.Zero or DateTime.MinValue. Some getters fall back
    ''' instead to a built-in item value or to Configuration.
    ''' </summary>
    Public MustInherit Class OutlookItem
        Inherits Objects.Item

        ''' <summary>
        ''' Unwraps the Outlook object held by an existing wrapper and sends it through the Object
        ''' overload, so both entry points choose the subclass the same way.
        ''' </summary>
        Public Shared Function Create(ByVal pItem As Objects.Item) As OutlookItem
            Return Create(pItem.OutlookItem)
        End Function

        ''' <summary>
        ''' Picks the subclass from the runtime type of the object. The TypeOf tests are tried
        ''' first. If they fail, TypeName is compared as a second chance, and a failed cast there
        ''' yields Nothing instead of an exception.
        ''' </summary>
        Public Shared Function Create(ByVal pItem As Object) As OutlookItem
            If TypeOf pItem Is Outlook.MailItem Then
                Return New MailItem(CType(pItem, Outlook.MailItem))
            ElseIf TypeOf pItem Is Outlook.PostItem Then
                Return New PostItem(CType(pItem, Outlook.PostItem))
            Else
                ' TypeName reports the object's type name as text, so this branch can still match
                ' when the TypeOf test did not succeed.
                If TypeName(pItem) = "MailItem" Then
                    Try
                        Return New MailItem(CType(pItem, Outlook.MailItem))
                    Catch ex As InvalidCastException
                        Return Nothing
                    End Try
                ElseIf TypeName(pItem) = "PostItem" Then
                    Try
                        Return New PostItem(CType(pItem, Outlook.PostItem))
                    Catch ex As InvalidCastException
                        Return Nothing
                    End Try
                Else
                    ' Any object that is neither a mail item nor a post item ends here with
                    ' Nothing, so every caller of Create must check for Nothing.
                    If TypeName(pItem) <> "PostItem" AndAlso TypeName(pItem) <> "MailItem" Then
                        Return Nothing
                    End If
                End If
            End If

        End Function


        ''' <summary>
        ''' Accepts "-1" or "true" in any letter case as True. Absent, empty or any other text gives
        ''' False, so "1" or "yes" read as False.
        ''' </summary>
        Protected Function ReadStringBooleanUserProperty(ByVal propertyName As String) As Boolean

            Dim value As Object = GetUserProperty(propertyName)
            If Not value Is Nothing AndAlso value.ToString() <> "" Then
                If value.ToString() = "-1" OrElse value.ToString().ToLower() = "true" Then
                    Return True
                End If
            End If
            Return False
        End Function
        Public Overridable Property IsAdditional() As Boolean
            Get
                Return ReadStringBooleanUserProperty("AdditionalItem")
            End Get
            Set(ByVal Value As Boolean)
                ' Writes the Boolean as the text "True" or "False". ReadStringBooleanUserProperty
                ' reads it back because it compares "true" case-insensitively.
                SetUserProperty("AdditionalItem", Value.ToString(), Outlook.OlUserPropertyType.olText)
            End Set
        End Property

        Public Overridable Property DateCompleted() As DateTime
            Get
                ' GetDateTime turns an absent, unconvertible or specially excluded value into
                ' DateTime.MinValue, so callers test against MinValue rather than Nothing.
                Return GetDateTime(GetUserProperty("DateCompleted"))
            End Get
            Set(ByVal Value As DateTime)
                SetUserProperty("DateCompleted", Value, Outlook.OlUserPropertyType.olDateTime)
            End Set
        End Property
        Public Overridable Property PNo() As Integer
            Get
                ' Returns -1 when the item has no PNo property, which callers can tell apart from
                ' a stored 0.
                If GetUserProperty("PNo") Is Nothing Then
                    Return -1
                Else
                    ' Convert.ToInt32 rounds a fractional stored number to the nearest integer,
                    ' with halves going to the even neighbour, so 2.5 reads back as 2.
                    Return Convert.ToInt32(GetUserProperty("PNo"))
                End If
            End Get
            Set(ByVal Value As Integer)
                SetUserProperty("PNo", Value, Outlook.OlUserPropertyType.olNumber)
            End Set
        End Property
        Public Property DateRequired() As DateTime
            Get
                Return GetDateTime(GetUserProperty("DateRequired"))
            End Get
            Set(ByVal Value As DateTime)
                SetUserProperty("DateRequired", Value, Outlook.OlUserPropertyType.olDateTime)
            End Set
        End Property
        Public Property AssemblyInfoFileVersion() As String
            Get
                If GetUserProperty("AssemblyInfoFileVersion") Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(GetUserProperty("AssemblyInfoFileVersion"))
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("AssemblyInfoFileVersion", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Overridable Property IncidentID() As String
            Get
                If GetUserProperty("IncidentID") Is Nothing Then
                    Return String.Empty
                Else
                    Return CStr(GetUserProperty("IncidentID"))
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("IncidentID", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Overridable Property EstimatedHours() As TimeSpan
            Get
                ' An absent value or text that cannot be parsed reads as TimeSpan.Zero, so an
                ' unset estimate and a zero estimate look the same.
                Dim est As TimeSpan = GetTimeSpan(GetUserProperty("EstimatedHours"))
                Return est
            End Get
            Set(ByVal Value As TimeSpan)
                ' Stored as "HH:MM" text through TimeSpanFormat, which drops seconds. For example,
                ' 90 minutes is stored as "01:30", and GetTimeSpan reads it back as 1 hour 30
                ' minutes.
                SetUserProperty("EstimatedHours", TimeSpanFormat(Value), Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Overridable Property ActualHours() As TimeSpan
            Get
                Return GetTimeSpan(GetUserProperty("ActualHours"))
            End Get
            Set(ByVal Value As TimeSpan)
                SetUserProperty("ActualHours", TimeSpanFormat(Value), Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Property RequestedBy() As String
            Get
                Dim requester As String = String.Empty
                ' The stored requester is used when present. Otherwise the result falls back to
                ' the item's SenderName.
                If GetUserProperty("RequestedBy") Is Nothing = False Then
                    requester = CStr(GetUserProperty("RequestedBy"))
                End If
                ' An explicitly stored empty string also triggers the fallback, so RequestedBy can
                ' never be cleared to empty while the item has a sender.
                If requester = String.Empty Then
                    requester = Me.SenderName
                End If
                Return requester
            End Get
            Set(ByVal Value As String)
                SetUserProperty("RequestedBy", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property

        Public Property DateUpdated() As DateTime
            Get
                Return GetDateTime(GetUserProperty("DateUpdated"))
            End Get
            Set(ByVal Value As DateTime)
                ' The date is written as a text property. The getter sends it through
                ' Convert.ToDateTime, so it reads back only when that text converts in the current
                ' culture.
                SetUserProperty("DateUpdated", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Property Status() As String
            Get
                ' CurrentStatus wins whenever it exists. A value in a property named Status is
                ' read only when CurrentStatus is absent.
                If (GetUserProperty("CurrentStatus") IsNot Nothing) Then
                    Return GetUserProperty("CurrentStatus").ToString()
                ElseIf Not GetUserProperty("Status") Is Nothing Then
                    Return GetUserProperty("Status").ToString()
                Else
                    Return String.Empty
                End If
            End Get
            Set(ByVal Value As String)
                ' Only CurrentStatus is written. After the first set, any Status value on the item
                ' is shadowed and never read again.
                SetUserProperty("CurrentStatus", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property

        Public Property EmpUpdated() As String
            Get
                If GetUserProperty("EmpUpdated") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("EmpUpdated").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("EmpUpdated", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        ''' <summary>
        ''' Kept as raw text with no date parsing, unlike DateRequired and DateCompleted.
        ''' </summary>
        Public Property DateCreated() As String
            Get
                If GetUserProperty("DateCreated") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("DateCreated").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("DateCreated", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Property DateUpdated2() As String
            Get
                If GetUserProperty("DateUpdated2") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("DateUpdated2").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("DateUpdated2", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Property EmpCreated() As String
            Get
                If GetUserProperty("EmpCreated") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("EmpCreated").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("EmpCreated", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        Public Property Notes() As String
            Get
                If GetUserProperty("Notes") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("Notes").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("Notes", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property

        Public Property ShouldSendReply() As Boolean
            Get
                ' The getter migrates data as it reads. When a SendReply property exists, its
                ' value is copied to ShouldSendReply, but only if ShouldSendReply is absent.
                ' SendReply is then deleted either way.
                If UserProperties("SendReply") Is Nothing = False Then
                    If GetUserProperty("ShouldSendReply") Is Nothing Then
                        Dim value2 As Boolean = Convert.ToBoolean(GetUserProperty("SendReply"))
                        SetUserProperty("ShouldSendReply", value2, Outlook.OlUserPropertyType.olYesNo)
                    End If

                    ' The delete happens even when ShouldSendReply already existed, so in that
                    ' case the SendReply value is discarded without being copied.
                    UserProperties("SendReply").Delete()
                End If
                ' An item with no ShouldSendReply of its own takes the default from Configuration,
                ' so changing the configuration changes every item that was never set.
                If UserProperties("ShouldSendReply") Is Nothing Then
                    'Return whatever was specified in the Config
                    Return Configuration.ShouldSendReply
                Else
                    'Return whatever was specifed on the Item
                    Return Convert.ToBoolean(GetUserProperty("ShouldSendReply"))
                End If
            End Get
            Set(ByVal Value As Boolean)
                SetUserProperty("ShouldSendReply", Value, Outlook.OlUserPropertyType.olYesNo)
            End Set
        End Property
        Public Property IsTagged() As Boolean
            Get
                ' String values are compared exactly, while other value types go through
                ' Convert.ToBoolean.
                Dim value As Object = GetUserProperty("Tagged")
                If value Is Nothing Then
                    Return False
                ElseIf TypeOf value Is String Then
                    Dim valueString As String = Convert.ToString(value)
                    ' Only the exact text "True" or "-1" counts. The comparison is case-sensitive,
                    ' so "true" reads as False here, unlike ReadStringBooleanUserProperty.
                    If valueString <> "True" AndAlso valueString <> "-1" Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return Convert.ToBoolean(GetUserProperty("Tagged"))
                End If
            End Get
            Set(ByVal Value As Boolean)
                SetUserProperty("Tagged", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        'Property AllocatedTo()
        Public Property AllocatedTo() As String
            Get
                ' Convert.ToString of Nothing gives an empty string, so an absent or empty
                ' AllocatedTo falls back to the item's To recipients.
                Dim value As String = Convert.ToString(GetUserProperty("AllocatedTo"))
                If value = String.Empty Then
                    value = [To]
                End If
                Return value
            End Get
            Set(ByVal Value As String)
                SetUserProperty("AllocatedTo", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        ''' <summary>
        ''' True when either a stored AllocatedTo or the To line is non-empty, because the check
        ''' reads through the AllocatedTo fallback.
        ''' </summary>
        Public ReadOnly Property AllocatedToChecked() As Boolean
            Get
                Return AllocatedTo <> String.Empty
            End Get
        End Property
        'Priority
        Public Property Priority() As String
            Get
                ' An absent priority reads as an empty string, because Convert.ToString turns
                ' Nothing into String.Empty.
                Return Convert.ToString(GetUserProperty("CurrentPriority"))
            End Get
            Set(ByVal Value As String)
                SetUserProperty("CurrentPriority", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        'Timesheet
        Public Overridable Property Timesheet() As String
            Get
                If GetUserProperty("Timesheet") Is Nothing Then
                    Return String.Empty
                Else
                    Return CType(GetUserProperty("Timesheet"), String)
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("Timesheet", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property

        ''' <summary>
        ''' With no stored destination, the result is the full path of the folder that currently
        ''' holds the item.
        ''' </summary>
        Private Sub GetDestinationFolder(ByRef folder As String)
            If GetUserProperty("DestinationFolder") Is Nothing Then
                folder = Me.Parent.FullName
            Else
                folder = CType(GetUserProperty("DestinationFolder"), String).ToString()
            End If
        End Sub

        ''' <summary>
        ''' An empty value stores the current parent folder path. Any other value must resolve
        ''' through GetFolderFromName, or an ApplicationException is thrown and nothing is written.
        ''' </summary>
        Private Sub SetDestinationFolder(ByRef folder As String)
            If folder = String.Empty Then
                Me.SetUserProperty("DestinationFolder", Me.Parent.FullName, Outlook.OlUserPropertyType.olText)
            Else
                Try
                    ' A COMException from the lookup and a Nothing result both end as the same
                    ' ApplicationException, so callers need to catch only one exception type.
                    If Objects.NameSpace.Current.GetFolderFromName(folder) Is Nothing Then
                        Throw New ApplicationException("The folder """ + folder + """ cannot be found.")
                    End If
                Catch ex As System.Runtime.InteropServices.COMException
                    Throw New ApplicationException("The folder """ + folder + """ cannot be found.")
                End Try
                Me.SetUserProperty("DestinationFolder", folder, Outlook.OlUserPropertyType.olText)
            End If

        End Sub


        Public Property DestinationFolder() As String
            Get
                ' The getter always reloads the field from the item, so the cached field never
                ' overrides what is stored on the item.
                Call Me.GetDestinationFolder(mDestinationFolder)
                Return mDestinationFolder
            End Get
            Set(ByVal value As String)
                Call SetDestinationFolder(value)
                ' This line runs only after validation succeeds. A rejected folder throws first
                ' and leaves the field unchanged.
                mDestinationFolder = value
            End Set
        End Property


        ''' <summary>
        ''' Holds the last destination read or written. An empty value is kept as empty here, while
        ''' the item stores the parent folder path.
        ''' </summary>
        Private mDestinationFolder As String

        ''' <summary>
        ''' Converts a stored duration to a TimeSpan. Text with exactly one colon is read as hours
        ''' and minutes, and anything else goes to TimeSpan.Parse.
        ''' </summary>
        Private Function GetTimeSpan(ByVal prop As Object) As TimeSpan
            If prop Is Nothing Then
                Return TimeSpan.Zero
            End If
            Dim value As String = prop.ToString()
            Dim split() As String = value.ToString().Split(CType(":", Char))
            Try
                ' For example, "27:30" splits into 27 hours plus 30 minutes, giving 1 day 3:30.
                ' This is how TimeSpanFormat output of more than 24 hours is read back.
                If split.Length = 2 Then
                    Return TimeSpan.FromHours(Double.Parse(split(0))).Add(TimeSpan.FromMinutes(Double.Parse(split(1))))
                Else
                    ' Text with no colon or with two colons, such as "1.02:00:00", is handled by
                    ' TimeSpan.Parse. Only FormatException is caught, so other parse exceptions
                    ' reach the caller.
                    Return TimeSpan.Parse(value)
                End If
            Catch ex As FormatException
                Return TimeSpan.Zero
            End Try
        End Function

        ''' <summary>
        ''' Converts a stored value to a DateTime. Absent values and values that fail with
        ''' FormatException or InvalidCastException become DateTime.MinValue.
        ''' </summary>
        Private Function GetDateTime(ByVal prop As Object) As DateTime
            If prop Is Nothing Then
                Return DateTime.MinValue
            End If
            Dim value As DateTime = DateTime.MinValue
            Try
                value = Convert.ToDateTime(prop)
                ' These two exact dates are also treated as empty and returned as MinValue, so a
                ' date stored with either value reads back as unset.
                If value = #1/1/4501# OrElse value = #12/30/1899# Then Return DateTime.MinValue
                Return value
            Catch ex As FormatException
                Return DateTime.MinValue
            Catch ex As InvalidCastException
                Return DateTime.MinValue
            End Try
        End Function

        ''' <summary>
        ''' Returns Int32.MinValue for an absent or unparseable value. A boxed Int32 is returned
        ''' directly, and anything else is parsed from its text.
        ''' </summary>
        Private Function GetInteger(ByVal prop As Object) As Integer
            If prop Is Nothing Then
                Return Int32.MinValue
            End If
            Dim value As Integer = Int32.MinValue
            Try
                If TypeOf prop Is Int32 Then
                    Return CType(prop, Int32)
                Else
                    Return Int32.Parse(prop.ToString())
                End If
            Catch ex As InvalidCastException
                Return Int32.MinValue
            Catch ex As FormatException
                Return Int32.MinValue
            End Try
        End Function



        ''' <summary>
        ''' This tag is used as the index into the CDO message Fields collection inside URL to read
        ''' the item's web address.
        ''' </summary>
        Public ReadOnly CdoPR_WEB_URL As Integer = &H6707001E
        ''' 
        ''' Constructor 
        ''' 
        ''' <param name="pItem">Outlook Item</param>
        Protected Sub New(ByVal pItem As Object)
            ' The untyped Outlook object is kept in _Item as well as being passed to the base
            ' class, and the Item property returns it unchanged.
            MyBase.New(pItem)
            _Item = pItem
        End Sub

        Private _Item As Object

        ''' 
        ''' Outlook Item
        ''' 
        Public ReadOnly Property Item() As Object
            Get
                Return _Item
            End Get
        End Property
        ''' 
        ''' URL to the Other
        Public ReadOnly Property URL() As String
            Get
                ' When configured for Exchange 2007, the link is built from EntryID and
                ' MessageClass alone, and the CDO lookup below is skipped.
                If Configuration.ShouldUseExchange2007 Then
                    Return OutlookFolder.GetExchange2007URL(EntryID, MessageClass)
                Else 'Server is Exchange 2000/2003
                    ' The message is opened through the add-in's shared CDO session. This object
                    ' is not released here, because only the objects obtained below are released.
                    Dim session As MAPI.Session = ThisAddIn.Instance.CdoSession

                    Dim email As MAPI.Message = Nothing
                    Dim fields As MAPI.Fields = Nothing
                    Dim web_field As MAPI.Field = Nothing

                    Dim web_url As String = String.Empty
                    Dim http As String = "http"
                    If Configuration.ShouldUseSSLConnection() = True Then
                        http &= "s://"
                    Else
                        http &= "://"
                    End If

                    ' Any failure while opening the message or reading the field is swallowed,
                    ' which leaves web_url empty. A public-folder item then gets no link.
                    Try
                        email = CType(session.GetMessage(EntryID), MAPI.Message)
                        fields = email.Fields
                        web_field = fields(CdoPR_WEB_URL)
                        web_url = CStr(web_field.Value)
                    Catch
                    Finally
                        ' Each COM object is released in the reverse order it was acquired,
                        ' whether or not the lookup succeeded, and each variable is cleared after
                        ' release.
                        If web_field IsNot Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(web_field)
                            web_field = Nothing
                        End If
                        If fields IsNot Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(fields)
                            fields = Nothing
                        End If
                        If email IsNot Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(email)
                            email = Nothing
                        End If
                    End Try

                    Dim s As String = Configuration.ServerName

                    ' With no configured server name, no link can be built, so the result is empty
                    ' whatever web_url holds.
                    If s Is Nothing OrElse s = String.Empty Then
                        Return String.Empty
                    End If
                    ' The folder path is split on backslashes. For example, "\\Public Folders\All
                    ' Public Folders\Sales" splits into "", "", "Public Folders", "All Public
                    ' Folders", "Sales". Paths with fewer than four segments get the mailbox link.
                    Dim path() As String = Me.Parent.FullName.Split(CType("\", Char))

                    'We should probably be hardcoding at a named based element so that we do not need to know about it's position within the string.
                    If path.Length >= 4 AndAlso path(3).StartsWith("All Public Folders") Then
                        If web_url = String.Empty Then Return String.Empty
                        Return http & s & "/public" + web_url
                    ElseIf path.Length >= 4 AndAlso path(3).StartsWith("Favorites") Then
                        ' Items under Favorites get no link at all.
                        Return String.Empty
                    Else
                        'Exchange servers have two virtual requesters.
                        'Depending on your Organisation size one maybe used instead of the other.
                        'We should find out how to determine which one here.

                        'We could take the approach that if the item is in the public store then we use public folders otherwise we use mailboxes.

                        Return http & s & "/exchange" & "/"
                    End If
                End If
            End Get
        End Property

        Public Property SourceControlRevisions() As String
            Get
                Dim revisions As String = String.Empty
                If GetUserProperty("SourceControlRevisions") Is Nothing = False Then
                    revisions = CStr(GetUserProperty("SourceControlRevisions"))
                End If
                Return revisions
            End Get
            Set(ByVal Value As String)
                SetUserProperty("SourceControlRevisions", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        ''' <summary>
        ''' Adds a property with only a name and type and no initial value, unlike SetUserProperty,
        ''' which adds the value in the same call.
        ''' </summary>
        Private Function CreateUserProperty(ByVal PropertyName As String, ByVal PropertyType As Outlook.OlUserPropertyType) As Objects.UserProperty
            Return Me.UserProperties.Add(PropertyName, PropertyType)
        End Function

        ''' 
        ''' Check if a user property exists.
        ''' 
        ''' <param name="PropertyName">Name of the user property.</param>
        ''' <param name="PropertyType">Type of the user property.</param>
        ''' <returns>Returns true if the property exists</returns>
        Private Function UserPropertyExist(ByVal PropertyName As String, ByVal PropertyType As Outlook.OlUserPropertyType) As Boolean
            Dim tmpVar As Objects.UserProperty
            ''Check if the user property exist with given name
            tmpVar = Me.UserProperties.Item(PropertyName)
            ' A property counts as existing only when the name is found and its type also matches.
            ' The same name with another type returns False.
            If tmpVar Is Nothing Then Return False

            'Check if the user property type matched with the given type
            If tmpVar.Type = PropertyType Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' 
        ''' Create a new User Property
        ''' 
        ''' <param name="PropertyName">Name of the user property</param>
        ''' <param name="PropertyValue">Value for the user property</param>
        ''' <param name="PropertyType">Type of the user property. Default is olText</param>
        Public Function SetUserProperty(ByVal PropertyName As String, ByVal PropertyValue As Object, Optional ByVal PropertyType As Outlook.OlUserPropertyType = Outlook.OlUserPropertyType.olText) As Boolean
            ' An existing property of the same name and type has its value overwritten in place.
            ' Any other case goes to Add with the type and value together.
            If UserPropertyExist(PropertyName, PropertyType) Then
                Me.UserProperties.Item(PropertyName).Value = PropertyValue
            Else
                ' The function never assigns its Boolean result, so every call returns False
                ' whichever branch ran.
                Me.UserProperties.Add(PropertyName, PropertyType, PropertyValue)
            End If
        End Function

        ''' 
        ''' Get the value of a user property.
        ''' 
        ''' <param name="PropertyName">Property name to retrieve the value from.</param>
        Protected Function GetUserProperty(ByVal PropertyName As String) As Object
            ' A Nothing from the collection lookup means the property is absent. Every property
            ' getter in this class relies on this Nothing to pick its empty value.
            Dim tmpVar As Objects.UserProperty
            tmpVar = Me.UserProperties.Item(PropertyName)
            If tmpVar Is Nothing Then
                Return Nothing
            Else
                Return tmpVar.Value
            End If
        End Function

        Public Sub SetAllToDefaults()

        End Sub

        ''' 
        ''' TimeSpan Format Helper
        ''' 
        ''' <param name="value">TimeSpan value</param>
        ''' <returns>TimeSpan value as a string. (ie. HH:MM)</returns>
        Public Function TimeSpanFormat(ByVal value As TimeSpan) As String
            ' TimeSpan.MinValue is rendered as an empty string. Every other value becomes total
            ' hours and minutes, with seconds dropped.
            If value.CompareTo(TimeSpan.MinValue) = 0 Then
                Return String.Empty
            Else
                Dim tempDays, tempHours, tempMins, tempSecs As Integer
                tempMins = value.Minutes
                tempHours = value.Hours
                tempDays = value.Days

                ' Days are folded into hours so that durations over a day survive. For example, 1
                ' day 3:30:45 gives 27 hours and the text "27:30".
                tempHours += tempDays * 24
                Return tempHours.ToString("00") & ":" & tempMins.ToString("00")
            End If
        End Function
        ''' <summary>
        ''' Returns -1 when no work item is linked, which callers can tell apart from a real work
        ''' item ID.
        ''' </summary>
        Public Overridable Property WorkItemID() As Integer
            Get
                If GetUserProperty("WorkItemID") Is Nothing Then
                    Return -1
                Else
                    Return Convert.ToInt32(GetUserProperty("WorkItemID"))
                End If
            End Get
            Set(ByVal Value As Integer)
                SetUserProperty("WorkItemID", Value, Outlook.OlUserPropertyType.olNumber)
            End Set
        End Property
        Public Property TeamProject() As String
            Get
                If GetUserProperty("TeamProject") Is Nothing Then
                    Return String.Empty
                Else
                    Return GetUserProperty("TeamProject").ToString()
                End If
            End Get
            Set(ByVal Value As String)
                SetUserProperty("TeamProject", Value, Outlook.OlUserPropertyType.olText)
            End Set
        End Property
        ''' <summary>
        ''' Read the same way as ReadStringBooleanUserProperty: "-1" or "true" in any letter case
        ''' gives True.
        ''' </summary>
        Public Overridable Property UseTeamSystem() As Boolean
            Get
                Dim value As Object = GetUserProperty("UseTeamSystem")
                If value Is Nothing OrElse value.ToString() = "" Then
                    Return False
                Else
                    ' Any other non-empty text falls through the If with no Return, so the getter
                    ' yields False, the default for Boolean.
                    If value.ToString() = "-1" OrElse value.ToString().ToLower() = "true" Then
                        Return True
                    End If
                End If
            End Get
            Set(ByVal Value As Boolean)
                SetUserProperty("UseTeamSystem", Value.ToString(), Outlook.OlUserPropertyType.olText)
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Post-item form of the wrapper, built by Create when the Outlook object is a PostItem.
    ''' </summary>
    Public Class PostItem
        Inherits OutlookItem
        'stub for now
        Dim mPostItem As Outlook.PostItem
        ''' <summary>
        ''' Keeps a typed PostItem reference next to the untyped one the base class stores.
        ''' </summary>
        Public Sub New(ByVal item As Outlook.PostItem)
            MyBase.New(item)
            mPostItem = item
        End Sub
    End Class
End Namespace
