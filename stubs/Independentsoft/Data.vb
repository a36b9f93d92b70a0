' Stand-in for the EWS client library (Independentsoft.Exchange): ids, folders, items and property paths.
' Written from the program's calls; the items live in the stand-in's mailbox store (Store.vb).
Imports System.Xml.Serialization

Namespace Independentsoft.Exchange

    Public Class Mailbox
        Public Sub New()
        End Sub
        Public Sub New(emailAddress As String)
            Me.EmailAddress = emailAddress
        End Sub
        Public Property EmailAddress As String
        Public Property Name As String
    End Class

    Public Class Identity
        Public Sub New(primarySmtpAddress As String)
            Me.PrimarySmtpAddress = primarySmtpAddress
        End Sub
        Public ReadOnly Property PrimarySmtpAddress As String
    End Class

    Public Class OAuthToken
        ' The stand-in has no token issuer, so it accepts no token.
        Public Sub New(accessToken As String)
        End Sub
    End Class

    <XmlInclude(GetType(StandardFolderId))>
    Public Class FolderId
        Friend Sub New()
        End Sub
        Friend Sub New(id As String)
            Me.Id = id
        End Sub
        Public Property Id As String

        ' A bare StandardFolder stands for that folder of the session's mailbox.
        Public Shared Widening Operator CType(folder As StandardFolder) As FolderId
            Return New StandardFolderId(folder)
        End Operator
    End Class

    Public Class StandardFolderId
        Inherits FolderId
        Friend Sub New()
        End Sub
        Public Sub New(folder As StandardFolder, Optional mailbox As Mailbox = Nothing)
            Me.Folder = folder
            Me.Mailbox = mailbox
        End Sub
        Public Property Folder As StandardFolder
        Public Property Mailbox As Mailbox
    End Class

    Public Class ItemId
        Public Sub New()
        End Sub
        Friend Sub New(id As String, changeKey As String)
            Me.Id = id
            Me.ChangeKey = changeKey
        End Sub
        Public Property Id As String
        Public Property ChangeKey As String

        Public Shared Widening Operator CType(itemId As ItemId) As String
            Return itemId?.Id
        End Operator
    End Class

    Public Class RecurringMasterItemId
        Inherits ItemId
        Public Sub New(id As String, changeKey As String)
            MyBase.New(id, changeKey)
        End Sub
    End Class

    Public Class OccurrenceItemId
        Inherits ItemId
        Public Sub New(id As String, changeKey As String)
            MyBase.New(id, changeKey)
        End Sub
        Public Property Index As Integer
    End Class

    Public Class Folder
        Friend Sub New()
        End Sub
        Public Sub New(displayName As String)
            Me.DisplayName = displayName
        End Sub
        Public Sub New(displayName As String, folderClass As FolderClass)
            Me.New(displayName)
            Me.FolderClass = folderClass
        End Sub
        Public Property DisplayName As String
        Public Property FolderClass As FolderClass
        Public Property CreationTime As Date
        Public Property FolderId As FolderId
        Public Property ParentId As FolderId
        Public Property IsHidden As Boolean
        Friend SubFolders As Boolean
        Public ReadOnly Property HasSubFolders As Boolean
            Get
                Return SubFolders
            End Get
        End Property
    End Class

    Public Class Body
        Friend Sub New()
        End Sub
        Public Sub New(text As String)
            Me.Text = text
        End Sub
        Public Sub New(text As String, type As BodyType)
            Me.Text = text
            Me.Type = type
        End Sub
        Public Property Text As String
        Public Property Type As BodyType
    End Class

    Public Class TimeZoneDefinition
        Friend Sub New()
        End Sub
        Friend Sub New(zone As TimeZoneInfo)
            Id = zone.Id
            Name = zone.DisplayName
        End Sub
        Public Property Id As String
        Public Property Name As String
    End Class

    Public Class MimeContent
        Friend Sub New(text As String)
            Me.Text = text
        End Sub
        Public ReadOnly Property Text As String
    End Class

    <XmlInclude(GetType(Appointment)), XmlInclude(GetType(Contact)), XmlInclude(GetType(Message)), XmlInclude(GetType(Task))>
    Public Class Item
        Public Property ItemId As ItemId
        Public Property Subject As String
        Public Property Body As Body
        Public Property HasAttachments As Boolean
        Public Property LastModifiedTime As Date
        Public ReadOnly Property Categories As New List(Of String)
        Public ReadOnly Property ExtendedProperties As New ExtendedPropertyList

        ' Bodies come back as they were written, whatever their type.
        Public ReadOnly Property BodyPlainText As String
            Get
                Return Body?.Text
            End Get
        End Property

        Public Overridable ReadOnly Property DisplayName As String
            Get
                Return Subject
            End Get
        End Property
    End Class

    Public Class Appointment
        Inherits Item
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property StartTimeZone As TimeZoneDefinition
        Public Property EndTimeZone As TimeZoneDefinition
        Public Property IsAllDayEvent As Boolean
        Public Property Recurrence As Recurrence
        Public Property Location As String
        Public Property Comment As String
        Public Property ResponseStatus As ResponseStatus
        Public Property IsPrivate As Boolean
        Public Property ReminderIsSet As Boolean
        Public Property MeetingStatus As MeetingStatus
        Public Property BusyStatus As BusyStatus

        Friend IsOccurrence As Boolean

        Public ReadOnly Property InstanceType As InstanceType
            Get
                ' This stub only ever reports Single, Occurrence or RecurringMaster, while
                ' Exchange also reports Exception for an occurrence that was changed on its own.
                If IsOccurrence Then Return InstanceType.Occurrence
                Return If(Recurrence Is Nothing, InstanceType.Single, InstanceType.RecurringMaster)
            End Get
        End Property

        ''' <summary>The series' occurrences as appointments of their own (id: the series id with the index).</summary>
        Friend Function Occurrences() As List(Of Appointment)
            Dim result As New List(Of Appointment)
            If Recurrence Is Nothing Then Return result
            Dim length = EndTime - StartTime
            Dim starts = Recurrence.Starts(StartTime)
            For i = 0 To starts.Count - 1
                Dim o = DirectCast(MemberwiseClone(), Appointment)
                o.Recurrence = Nothing
                o.IsOccurrence = True
                o.StartTime = starts(i)
                o.EndTime = starts(i) + length
                ' Occurrence ids here are derived from the series id and a 1-based index, while
                ' Exchange issues its own ids for occurrences.
                o.ItemId = New ItemId(MailboxStore.OccurrenceId(ItemId.Id, i + 1), ItemId.ChangeKey)
                result.Add(o)
            Next
            Return result
        End Function
    End Class

    Public Class Contact
        Inherits Item
        Public Property Email1Address As String
        Public Property Email1Type As String
        Public Property Email1DisplayName As String
        Public Property Email1DisplayAs As String
        Public Property GivenName As String
        Public Property Surname As String
        Public Property AssistantName As String
        Public Property CompanyName As String
        Public Property BusinessPhone As String
        Public Property BusinessAddress As String
        ' How Outlook files the contact; the store keeps no filing, so the value is not stored.
        <XmlIgnore>
        Public Property FileAsMapping As FileAsMapping

        ' The server forms the display name from the name parts.
        Public Overrides ReadOnly Property DisplayName As String
            Get
                Dim name As String = Trim(GivenName & " " & Surname)
                Return If(name = "", Subject, name)
            End Get
        End Property
    End Class

    Public Class Message
        Inherits Item
        Public Property From As Mailbox
        Public ReadOnly Property ToRecipients As New List(Of Mailbox)
        Public Property ReceivedTime As Date
        Public Property IsRead As Boolean

        Public ReadOnly Property MimeContent As MimeContent
            Get
                ' The stub rebuilds this MIME text on every read from From, To, Subject, Date, one
                ' content type and the body, with no attachments or other headers, while the
                ' library hands back the MIME content the server sent.
                Dim mime As New System.Text.StringBuilder
                If From IsNot Nothing Then mime.Append("From: " & From.EmailAddress & vbCrLf)
                mime.Append("To: " & String.Join(", ", ToRecipients.Select(Function(r) r.EmailAddress)) & vbCrLf)
                mime.Append("Subject: " & Subject & vbCrLf)
                mime.Append("Date: " & ReceivedTime.ToString("r") & vbCrLf)
                mime.Append("Content-Type: " & If(Body IsNot Nothing AndAlso Body.Type = BodyType.HTML, "text/html", "text/plain") & "; charset=utf-8" & vbCrLf & vbCrLf)
                mime.Append(BodyPlainText)
                Return New MimeContent(mime.ToString)
            End Get
        End Property
    End Class

    Public Class Task
        Inherits Item
        Public Property StartDate As Date
        Public Property DueDate As Date
        Public Property Owner As String
    End Class

    ''' <summary>What GetMessageFile hands back: the message as the store keeps it (MIME text).</summary>
    Public Class MessageFile
        Private ReadOnly content As String
        Friend Sub New(content As String)
            Me.content = content
        End Sub
        Public Sub Save(path As String, overwrite As Boolean)
            If Not overwrite AndAlso IO.File.Exists(path) Then Throw New IO.IOException("The file '" & path & "' already exists.")
            IO.File.WriteAllText(path, content)
        End Sub
    End Class

    ''' <summary>Path to a property; Member names the property of Item/Folder it stands for.</summary>
    Public Class PropertyPath
        Friend ReadOnly Member As String
        Friend Sub New(member As String)
            Me.Member = member
        End Sub

        Friend Overridable Function GetValue(target As Object) As Object
            Dim p = target.GetType().GetProperty(Member)
            Return p?.GetValue(target)
        End Function

        Friend Overridable Sub SetValue(target As Object, value As Object)
            If Member = "BodyPlainText" AndAlso TypeOf target Is Item Then
                Dim it = DirectCast(target, Item)
                it.Body = New Body(CStr(value), If(it.Body Is Nothing, BodyType.Text, it.Body.Type))
                Return
            End If
            Dim p = target.GetType().GetProperty(Member)
            If p Is Nothing OrElse Not p.CanWrite Then Throw New ServiceRequestException("The property " & Member & " can't be set on this object.", "ErrorInvalidPropertySet")
            p.SetValue(target, If(value Is Nothing, Nothing, CTypeDynamic(value, p.PropertyType)))
        End Sub
    End Class

    Public Class UnindexedPropertyPath
        Inherits PropertyPath
        Friend Sub New(member As String)
            MyBase.New(member)
        End Sub
    End Class

    ''' <summary>Name of an extended (custom) property.</summary>
    Public Class PropertyName
        Inherits PropertyPath
        Friend Sub New()
            MyBase.New(Nothing)
        End Sub
        Friend Sub New(member As String)
            MyBase.New(member)
        End Sub
        Public Sub New(name As String, propertySet As StandardPropertySet, type As MapiPropertyType)
            MyBase.New(Nothing)
            Me.Name = name
            Me.PropertySet = propertySet
            Me.Type = type
        End Sub
        Public Property Name As String
        Public Property PropertySet As StandardPropertySet
        Public Property Type As MapiPropertyType

        Friend Function SameAs(other As PropertyName) As Boolean
            Return other IsNot Nothing AndAlso Member = other.Member AndAlso Name = other.Name AndAlso PropertySet = other.PropertySet AndAlso Type = other.Type
        End Function

        Friend Overrides Function GetValue(target As Object) As Object
            If Member IsNot Nothing Then Return MyBase.GetValue(target)
            Dim it = TryCast(target, Item)
            Return it?.ExtendedProperties(Me)?.Value
        End Function

        Friend Overrides Sub SetValue(target As Object, value As Object)
            If Member IsNot Nothing Then
                MyBase.SetValue(target, value)
            ElseIf TypeOf target Is Item Then
                DirectCast(target, Item).ExtendedProperties.Put(New ExtendedProperty(Me, CStr(value)))
            Else
                Throw New ServiceRequestException("Extended property " & Name & " can't be set on this object.", "ErrorInvalidPropertySet")
            End If
        End Sub
    End Class

    Public Class [Property]
        Friend ReadOnly Path As PropertyPath
        Friend ReadOnly NewValue As Object
        Friend Sub New()
        End Sub
        Public Sub New(path As PropertyPath, value As Object)
            Me.Path = path
            NewValue = value
        End Sub
    End Class

    Public Class ExtendedProperty
        Inherits [Property]
        Friend Sub New()
        End Sub
        Public Sub New(name As PropertyName, value As String)
            MyBase.New(name, value)
            Me.Name = name
            Me.Value = value
        End Sub
        Public Property Name As PropertyName
        Public Property Value As String
    End Class

    Public Class ExtendedPropertyList
        Inherits List(Of ExtendedProperty)

        ''' <summary>The property with this name, Nothing when the item has none.</summary>
        Default Public Overloads ReadOnly Property Item(name As PropertyName) As ExtendedProperty
            Get
                Return Find(Function(p) p.Name.SameAs(name))
            End Get
        End Property

        Friend Sub Put(prop As ExtendedProperty)
            RemoveAll(Function(p) p.Name.SameAs(prop.Name))
            Add(prop)
        End Sub
    End Class

    Public NotInheritable Class ItemPropertyPath
        Public Shared ReadOnly Subject As New UnindexedPropertyPath("Subject")
        Public Shared ReadOnly Comment As New UnindexedPropertyPath("Comment")
        Public Shared ReadOnly BodyPlainText As New UnindexedPropertyPath("BodyPlainText")
        Public Shared ReadOnly HasAttachments As New UnindexedPropertyPath("HasAttachments")
    End Class

    Public NotInheritable Class AppointmentPropertyPath
        Public Shared ReadOnly Location As New UnindexedPropertyPath("Location")
        Public Shared ReadOnly StartTime As New UnindexedPropertyPath("StartTime")
        Public Shared ReadOnly EndTime As New UnindexedPropertyPath("EndTime")
        Public Shared ReadOnly InstanceType As New UnindexedPropertyPath("InstanceType")
        Public Shared ReadOnly StartTimeZone As New UnindexedPropertyPath("StartTimeZone")
        Public Shared ReadOnly EndTimeZone As New UnindexedPropertyPath("EndTimeZone")
        Public Shared ReadOnly IsAllDayEvent As New UnindexedPropertyPath("IsAllDayEvent")
        Public Shared ReadOnly IsRecurring As New UnindexedPropertyPath("IsRecurring")
        Public Shared ReadOnly Recurrence As New UnindexedPropertyPath("Recurrence")
        Public Shared ReadOnly RecurrenceEnd As New UnindexedPropertyPath("RecurrenceEnd")
        Public Shared ReadOnly RecurrenceId As New UnindexedPropertyPath("RecurrenceId")
        Public Shared ReadOnly RecurrencePattern As New UnindexedPropertyPath("RecurrencePattern")
        Public Shared ReadOnly RecurrenceStart As New UnindexedPropertyPath("RecurrenceStart")
        Public Shared ReadOnly BusyStatus As New UnindexedPropertyPath("BusyStatus")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText, Location, StartTime, EndTime, InstanceType, StartTimeZone,
            EndTimeZone, IsAllDayEvent, IsRecurring, Recurrence, BusyStatus}
    End Class

    Public NotInheritable Class ContactPropertyPath
        Public Shared ReadOnly Email1Address As New UnindexedPropertyPath("Email1Address")
        Public Shared ReadOnly GivenName As New UnindexedPropertyPath("GivenName")
        Public Shared ReadOnly Surname As New UnindexedPropertyPath("Surname")
        Public Shared ReadOnly AssistantName As New UnindexedPropertyPath("AssistantName")
        Public Shared ReadOnly CompanyName As New UnindexedPropertyPath("CompanyName")
        Public Shared ReadOnly BusinessPhone As New UnindexedPropertyPath("BusinessPhone")
        Public Shared ReadOnly Email1DisplayName As New UnindexedPropertyPath("Email1DisplayName")
        Public Shared ReadOnly Email1DisplayAs As New UnindexedPropertyPath("Email1DisplayAs")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText, Email1Address, GivenName, Surname, AssistantName,
            CompanyName, BusinessPhone, Email1DisplayName, Email1DisplayAs}
    End Class

    Public NotInheritable Class MessagePropertyPath
        Public Shared ReadOnly IsRead As New UnindexedPropertyPath("IsRead")
        Public Shared ReadOnly ReceivedTime As New UnindexedPropertyPath("ReceivedTime")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {
            ItemPropertyPath.Subject, ItemPropertyPath.BodyPlainText, ItemPropertyPath.HasAttachments, IsRead, ReceivedTime}
    End Class

    Public NotInheritable Class FolderPropertyPath
        Public Shared ReadOnly FolderClass As New UnindexedPropertyPath("FolderClass")
        Public Shared ReadOnly DisplayName As New UnindexedPropertyPath("DisplayName")
        ' The hidden flag is an extended property of the folder.
        Public Shared ReadOnly IsHidden As New PropertyName("IsHidden")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath) From {FolderClass, DisplayName, IsHidden}
    End Class

    Public Enum RequestServerVersion
        Exchange2007_SP1
        Exchange2010
        Exchange2010_SP1
        Exchange2010_SP2
        Exchange2013
        Exchange2013_SP1
        Exchange2016
    End Enum

    Public Enum StandardFolder
        Inbox
        Calendar
        Contacts
        Tasks
        MailboxRoot
        MessageFolderRoot
        Root
        PublicFolders
    End Enum

    Public Enum FolderClass
        MailFolder
        CalendarFolder
        ContactsFolder
        TasksFolder
    End Enum

    Public Enum DeleteType
        HardDelete
        MoveToDeletedItems
    End Enum

    Public Enum SendMeetingInvitations
        None
    End Enum

    Public Enum FileAsMapping
        None
        LastCommaFirst
        FirstSpaceLast
        CompanyLastSpaceFirst
        SurnameCommaGivenName
        EmailAddress
    End Enum

    Public Enum InstanceType
        [Single]
        Occurrence
        RecurringMaster
        OccurrenceMaster
        Exception
    End Enum

    Public Enum BodyType
        Text
        PlainText
        TextOnly
        HTML
    End Enum

    Public Enum StandardPropertySet
        PublicStrings
    End Enum

    Public Enum MapiPropertyType
        [String]
    End Enum

    Public Enum ContainmentMode
        Substring
        Prefixed
    End Enum

    Public Enum ContainmentComparison
        IgnoreCase
        Exact
    End Enum

    Public Enum IndexBasePoint
        Beginning
    End Enum

    Public Enum ResponseStatus
        None
    End Enum

    Public Enum MeetingStatus
        NotAMeeting
        Meeting
    End Enum

    Public Enum BusyStatus
        Free
        Tentative
        Busy
        OutOfOffice
    End Enum

    Public Enum Sensitivity
        Normal
        [Private]
    End Enum

End Namespace
