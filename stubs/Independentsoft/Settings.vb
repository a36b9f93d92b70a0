' Stand-in for the EWS client library (Independentsoft.Exchange): out-of-office settings, inbox rules,
' OWA options, availability and the responses/errors of Service. Written from the program's calls.
Namespace Independentsoft.Exchange

    Public Class ServiceRequestException
        Inherits System.Exception
        Friend Sub New(message As String, code As String)
            MyBase.New(message)
            XmlMessage = "<m:ResponseMessage ResponseClass=""Error""><m:MessageText>" & Security.SecurityElement.Escape(message) &
                         "</m:MessageText><m:ResponseCode>" & code & "</m:ResponseCode></m:ResponseMessage>"
        End Sub
        Public ReadOnly Property XmlMessage As String
    End Class

    Public Enum ResponseCode
        NoError = 0
        ' Returned when the object to create exists already.
        ErrorObjectExists = 241
    End Enum

    Public Class Response
        Friend Sub New(code As ResponseCode)
            ResponseCode = code
        End Sub
        Public ReadOnly Property ResponseCode As ResponseCode
    End Class

    ''' <summary>The stand-in answers as an Exchange 2016 server.</summary>
    Public Class ServerVersionInfo
        Public ReadOnly Property MajorVersion As Integer = 15
        Public ReadOnly Property MinorVersion As Integer = 1
        Public ReadOnly Property MajorBuildNumber As Integer = 2507
        Public ReadOnly Property MinorBuildNumber As Integer = 6
    End Class

    Public Class FindItemResponse
        Public ReadOnly Property Items As New List(Of Item)
        Public Property IndexedPagingOffset As Integer
        Public Property TotalItemsInView As Integer
    End Class

    Public Class FindFolderResponse
        Public ReadOnly Property Folders As New List(Of Folder)
        Public ReadOnly Property ServerVersionInfo As New ServerVersionInfo
    End Class

    Public Class MoveCopyResult
        Friend Sub New(itemId As ItemId)
            Me.ItemId = itemId
        End Sub
        Public ReadOnly Property ItemId As ItemId
    End Class

    Public Class MoveResponse
        Public ReadOnly Property Items As New List(Of MoveCopyResult)
    End Class

    Public Class Resolution
        Public Property Mailbox As Mailbox
        Public Property Contact As Contact
    End Class

    Public Class ResolveNamesResponse
        Public ReadOnly Property Resolutions As New List(Of Resolution)
    End Class

    Public Class GetServerTimeZonesResponse
        Public ReadOnly Property TimeZoneDefinitions As IList(Of TimeZoneDefinition) =
            TimeZoneInfo.GetSystemTimeZones().Select(Function(z) New TimeZoneDefinition(z)).ToList()
    End Class

    Public Enum OutOfOfficeState
        Disabled
        Enabled
        Scheduled
        None = Disabled
    End Enum

    Public Enum ExternalAudience
        None
        Known
        All
    End Enum

    Public Class ReplyBody
        Public Property Message As String
        Public Property Language As String
    End Class

    Public Class TimeDuration
        Friend Sub New()
        End Sub
        Public Sub New(startTime As Date, endTime As Date)
            Me.StartTime = startTime
            Me.EndTime = endTime
        End Sub
        Public Property StartTime As Date
        Public Property EndTime As Date
    End Class

    Public Class OutOfOffice
        Public Property State As OutOfOfficeState
        Public Property ExternalAudience As ExternalAudience
        Public Property Duration As TimeDuration
        Public Property InternalReply As New ReplyBody
        Public Property ExternalReply As New ReplyBody
    End Class

    Public Class OutOfOfficeResponse
        Friend Sub New(oof As OutOfOffice)
            OutOfOffice = oof
        End Sub
        Public ReadOnly Property ServerVersionInfo As New ServerVersionInfo
        Public ReadOnly Property OutOfOffice As OutOfOffice
        ''' <summary>
        ''' These are always NoError and an empty message here, whereas the library fills both from
        ''' the server's reply.
        ''' </summary>
        Public ReadOnly Property ResponseCode As ResponseCode = ResponseCode.NoError
        Public ReadOnly Property Message As String = String.Empty
    End Class

    Public Class RulePredicateDateRange
        Public Property StartDate As Date
        Public Property EndDate As Date
    End Class

    Public Class RuleActions
        Public ReadOnly Property ForwardToRecipients As New List(Of Mailbox)
        Public ReadOnly Property ForwardAsAttachmentToRecipients As New List(Of Mailbox)
        Public ReadOnly Property RedirectToRecipients As New List(Of Mailbox)
        Public Property Delete As Boolean
        Public Property MoveToFolder As FolderId
    End Class

    Public Class RuleConditions
        Public Property SentToOrCcMe As Boolean
        Public ReadOnly Property SentToAddresses As New List(Of Mailbox)
        Public Property WithinDateRange As RulePredicateDateRange
    End Class

    Public Class RuleExceptions
        Public Property Sensitivity As Sensitivity
        Public Property IsMeetingRequest As Boolean
        Public ReadOnly Property ContainsSenderStrings As New List(Of String)
        Public ReadOnly Property SentToAddresses As New List(Of Mailbox)
    End Class

    Public Class Rule
        Public Property Id As String
        Public Property DisplayName As String
        Public Property Priority As Integer
        Public Property IsEnabled As Boolean
        Public Property Actions As RuleActions
        Public Property Conditions As RuleConditions
        Public Property Exceptions As RuleExceptions
    End Class

    Public Class GetRulesResponse
        Public ReadOnly Property Rules As New List(Of Rule)
        ' The stand-in keeps no Outlook rule blob.
        Public ReadOnly Property OutlookRuleBlobExists As Boolean
    End Class

    Public Class OwaOptions
        Public Property AlwaysShowBcc As Boolean
        Public Property AlwaysShowFrom As Boolean
        Public Property AutoAddSignature As Boolean
        Public Property AutoAddSignatureOnReply As Boolean
        Public Property CheckNameInContactsFirst As Boolean
        Public Property ComposeMarkup As String
        Public Property ConversationSortOrder As String
        Public Property DateFormat As String
        Public Property EmptyDeletedItemsOnLogoff As Boolean
        Public Property EnableReminders As Boolean
        Public Property FirstWeekOfYear As String
        Public Property FontName As String
        Public Property FontSize As Integer
        Public Property FontColor As String
        Public Property FontFlags As String
        Public Property FormatBarState As String
        Public Property HideDeletedItems As Boolean
        Public Property HourIncrement As Integer
        Public Property IsOptimizedForAccessibility As Boolean
        Public Property IsQuicklinksBarVisible As Boolean
        Public Property MarkAsReadDelayTime As Integer
        Public Property NewItemNotify As String
        Public Property NextSelection As String
        Public Property PreviewMarkAsRead As String
        Public Property ReadReceipt As String
        Public Property SendAsItemsCopiedTo As String
        Public Property SendOnBehalfOfCopiedTo As String
        Public Property ShowTreeInListView As Boolean
        Public Property ShowWeekNumbers As Boolean
        Public Property SignatureHtml As String
        Public Property SignatureText As String
        Public Property SpellingCheckBeforeSend As Boolean
        Public Property SpellingDictionaryLanguage As String
        Public Property SpellingIgnoreMixedDigits As Boolean
        Public Property SpellingIgnoreUpperCase As Boolean
        Public Property ThemeStorageId As String
        Public Property TimeFormat As String
        Public Property TimeZone As String
        Public Property WeekStartDay As String
    End Class

    Public Class MailboxData
        Public Sub New(emailAddress As String)
            Me.EmailAddress = emailAddress
        End Sub
        Friend ReadOnly EmailAddress As String
    End Class

    Public Enum StandardTimeZone
        UtcZone
    End Enum

    Public Class SerializableTimeZone
        ''' <summary>
        ''' The zone argument is ignored and nothing is kept, whereas the library's class describes
        ''' the chosen time zone.
        ''' </summary>
        Public Sub New(zone As StandardTimeZone)
        End Sub
    End Class

    Public Enum FreeBusyViewType
        Detailed
    End Enum

    Public Enum LegacyFreeBusy
        Free
        Tentative
        Busy
        OutOfOffice
    End Enum

    Public Class FreeBusyViewOptions
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property RequestedView As FreeBusyViewType
    End Class

    Public Class CalendarEvent
        Public Property Id As String
        Public Property Subject As String
        Public Property Location As String
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property LegacyFreeBusyStatus As LegacyFreeBusy
    End Class

    Public Class FreeBusyView
        Public ReadOnly Property CalendarEvents As New List(Of CalendarEvent)
    End Class

    Public Class FreeBusyResponse
        Public ReadOnly Property FreeBusyView As New FreeBusyView
    End Class

    Public Class AvailabilityResponse
        Public ReadOnly Property FreeBusyResponses As New List(Of FreeBusyResponse)
    End Class

    Public Enum ResolveNamesSearchScope
        ActiveDirectory
    End Enum

End Namespace
