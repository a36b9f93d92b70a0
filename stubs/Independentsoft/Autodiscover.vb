' Stand-in for the EWS client library's autodiscover part (Independentsoft.Exchange.Autodiscover),
' written from the program's calls. It answers for the mailboxes of the stand-in's directory with the
' EWS URL of this machine.
Imports System.Net

Namespace Independentsoft.Exchange.Autodiscover

    Public Class AutodiscoverException
        Inherits System.Exception
        Friend Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class User
        Public Property DisplayName As String
        Public Property DeploymentId As String
        Public Property LegacyDN As String
    End Class

    Public Class ExchangeProtocol
        Public Property Server As String
        Public Property ServerDN As String
        Public Property ServerVersion As String
        Public Property ActiveDirectory As String
        Public Property AuthenticationPackage As String
        Public Property MailboxDatabaseLegacyDN As String
        Public Property AvailabilityServiceUrl As String
        Public Property ExchangeWebServiceUrl As String
        Public Property OfflineAddressBookUrl As String
        Public Property OutOfOfficeUrl As String
        Public Property UnifiedMessagingServiceUrl As String
    End Class

    Public Class OutlookWebAccessUrl
        Public Property Url As String
        Public ReadOnly Property AuthenticationMethods As New List(Of String)
    End Class

    Public Class WebAccess
        Public ReadOnly Property OutlookWebAccessUrls As New List(Of OutlookWebAccessUrl)
    End Class

    Public Class WebProtocol
        Public Property InternalAccess As WebAccess
        Public Property ExternalAccess As WebAccess
    End Class

    Public Class Account
        Public Property Action As String
        Public Property RedirectEmailAddress As String
        Public Property RedirectUrl As String
        Public Property ExchangeProtocol As ExchangeProtocol
        Public Property WebProtocol As WebProtocol
    End Class

    Public Class OutlookProvider
        Public Property User As User
        Public Property Account As Account
    End Class

    Public Enum UserSettingName
        ExternalEwsUrl
    End Enum

    Public Enum ErrorCode
        NoError
        InvalidUser
    End Enum

    Public Class UserSetting
        Public Property Value As String
    End Class

    Public Class UserResponse
        Public Property ErrorCode As ErrorCode
        Public Property ErrorMessage As String
        Public Property RedirectTarget As String
        Public ReadOnly Property UserSettings As New Dictionary(Of UserSettingName, UserSetting)
    End Class

    Public Class GetUserSettingsResponse
        Public ReadOnly Property UserResponses As New List(Of UserResponse)
    End Class

    Public Class AutodiscoverService
        Private ReadOnly url As String
        Private ReadOnly credentials As ICredentials

        Public Sub New(url As String, credentials As ICredentials)
            Me.url = url
            Me.credentials = credentials
        End Sub

        Public Property RequestServerVersion As Exchange.RequestServerVersion
        Public Property AllowAutoRedirect As Boolean = True

        Private Shared ReadOnly Property EwsUrl As String
            Get
                ' Every URL this stub hands out is built from this machine's name over plain HTTP,
                ' whereas the library reports the URLs found in the Exchange server's autodiscover
                ' answer.
                Return "http://" & Environment.MachineName & "/ews/Exchange.asmx"
            End Get
        End Property

        Public Function AutodiscoverOutlookProvider(emailAddress As String) As OutlookProvider
            Exchange.MailDirectory.Authenticate(url, credentials)
            Dim entry = Exchange.MailDirectory.ByMail(emailAddress)
            If entry Is Nothing Then Throw New AutodiscoverException("The e-mail address cannot be found.")
            Dim web As New WebAccess
            web.OutlookWebAccessUrls.Add(New OutlookWebAccessUrl With {.Url = "http://" & Environment.MachineName & "/owa/"})
            web.OutlookWebAccessUrls(0).AuthenticationMethods.Add("Basic")
            Return New OutlookProvider With {
                .User = New User With {.DisplayName = entry.DisplayName, .LegacyDN = "/o=OOF/ou=Exchange Administrative Group/cn=Recipients/cn=" & entry.Login},
                .Account = New Account With {
                    .Action = "settings",
                    .ExchangeProtocol = New ExchangeProtocol With {.Server = Environment.MachineName, .AuthenticationPackage = "Basic",
                                                                   .ExchangeWebServiceUrl = EwsUrl, .AvailabilityServiceUrl = EwsUrl, .OutOfOfficeUrl = EwsUrl},
                    .WebProtocol = New WebProtocol With {.InternalAccess = web}}}
        End Function

        Public Function GetUserSettings(emailAddress As String, settings As List(Of UserSettingName)) As GetUserSettingsResponse
            Exchange.MailDirectory.Authenticate(url, credentials)
            Dim answer As New UserResponse
            If Exchange.MailDirectory.ByMail(emailAddress) Is Nothing Then
                answer.ErrorCode = ErrorCode.InvalidUser
                answer.ErrorMessage = "The e-mail address cannot be found."
            Else
                For Each name In settings
                    ' Each requested setting gets the same local EWS URL, whatever its name, where
                    ' the library returns the value the server sends for each setting.
                    answer.UserSettings(name) = New UserSetting With {.Value = EwsUrl}
                Next
            End If
            Dim r As New GetUserSettingsResponse
            r.UserResponses.Add(answer)
            Return r
        End Function
    End Class

End Namespace
