' Obtains and refreshes per-customer OAuth tokens, and emails customers about setup problems. Two
' token kinds each have their own JSON file under the customer's folder: the main token and the
' updater token. GetToken and GetUpdaterToken read the stored file, return it if TokenIsStillValid
' says it has more than five minutes left, and otherwise exchange its refresh_token through the
' API client and write the new JSON back before returning it. Both take the same shared lock, so
' only one read-check-refresh-save cycle runs at a time across both token kinds.
Imports System.IO
Imports System.Net.Mail
Imports NLog
Imports OOFManager.Data.Models
Imports OOFManager.Services
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Services
Public Class MicrosoftApiService

    Shared Log As Logger = LogManager.GetLogger("MicrosoftApiService")
    ''' <summary>
    ''' Shared and public lock object, held by both token getters, so a refresh of one token kind
    ''' also blocks reads of the other.
    ''' </summary>
    Public Shared obj As New Object
    ''' <summary>
    ''' Both relative pages are joined to SiteURI with a slash to form the redirect URIs sent with
    ''' each refresh request.
    ''' </summary>
    Private Shared _authorize_redirect_page As String = "account/microsoft.aspx"
    Private Shared _authorize_updater_redirect_page As String = "account/microsoft_updater.aspx"
    Private Shared SiteURI As String = "https://cloud.example"

    ''' <summary>
    ''' Falls back to AzureCloud when the customer has no cloud type set, so the client is never
    ''' built without one.
    ''' </summary>
    Public Shared Function GetMicrosoftApi(customer As Customer) As MicrosoftApi
        Return New MicrosoftApi() With {
            .AzureCloud = customer.AzureCloud.GetValueOrDefault(AzureCloudType.AzureCloud)
        }
    End Function

    ''' <summary>
    ''' Normal entry point: refreshes only if the stored token is near expiry.
    ''' </summary>
    Public Shared Function GetToken(customer As Customer) As JObject
        Return GetToken(customer, False)
    End Function

    ''' <summary>
    ''' Get token from JSON.File.
    ''' If need update it. (If token will expire (or expired))
    ''' </summary>
    ''' <param name="customer">The customer to get token.</param>
    ''' <param name="forceUpdate">For refresh the token.</param>
    ''' <returns>JObject of the updated token.</returns>
    Public Shared Function GetToken(customer As Customer, forceUpdate As Boolean) As JObject
        ' Lock this funktion by public Shared (so we have only one request for all clients)
        ' For each check if they are valid.
        SyncLock obj
            ' The lock covers the file read, the remote refresh and the save, so two callers
            ' cannot both refresh from the same refresh_token.
            Log.Debug("Updating token for customer:{0}", customer.Id)

            Try
                Dim token As JObject = Nothing

                ' Try to open existing token
                Dim text = OpenToken(customer)

                ' OpenToken returns an empty string both for a missing file and for a read error,
                ' so both end here with token left as Nothing.
                If (Not String.IsNullOrEmpty(text)) Then
                    token = JsonConvert.DeserializeObject(Of JObject)(text)
                End If

                ' No token is only an error once connectors were registered; before that a missing
                ' file is normal and just gives Nothing.
                If (token Is Nothing) Then
                    If (customer.ConnectorsRegisterDate.HasValue) Then
                        ' Token should be existing
                        Log.[Error]("Token did not exist", customer.LogDetails)
                    End If
                    Return Nothing
                End If

                ' Check if token is expired
                If (Not forceUpdate) Then
                    ' With forceUpdate the validity check is skipped and the refresh always
                    ' happens.
                    If (TokenIsStillValid(token)) Then
                        Log.Debug("Updating token for customer still valid:{0}", customer.Id)
                        Return token
                    End If
                End If

                ' Refresh the token
                Dim tokenJson = GetMicrosoftApi(customer).RequestTokenRefreshJson(token.Value(Of String)("refresh_token"), AuthorizeRedirectUri)
                ' The refresh request is made before anything is written, so if it throws, the
                ' catch returns Nothing and the old file stays as it was.
                Dim tokenNew = JsonConvert.DeserializeObject(Of JObject)(tokenJson)
                ' Save it
                SaveToken(tokenJson, customer)

                Log.Debug("Updating token for customer saved:{0}", customer.Id)
                Return tokenNew

            Catch ex As Exception
                ' Any failure, whether parsing, refreshing or saving, is logged here and the
                ' caller gets Nothing instead of an exception.
                Log.[Error](ex, "Failed to update token. Customer:{0}", customer.LogDetails)
            End Try
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>
    ''' Get token from JSON.File.
    ''' If need update it. (If token will expire (or expired))
    ''' </summary>
    ''' <param name="customer">The customer to get token.</param>
    ''' <returns>JObject of the updated token.</returns>
    Public Shared Function GetUpdaterToken(customer As Customer) As JObject
        Return GetUpdaterToken(customer, False)
    End Function

    ''' <summary>
    ''' Get token from JSON.File.
    ''' If need update it. (If token will expire (or expired))
    ''' </summary>
    ''' <param name="customer">The customer to get token.</param>
    ''' <param name="forceUpdate">For refresh the token.</param>
    ''' <returns>JObject of the updated token.</returns>
    Public Shared Function GetUpdaterToken(customer As Customer, forceUpdate As Boolean) As JObject
        ' Same lock object as GetToken.
        SyncLock obj
        Log.Debug("Updating updater token for customer:{0}", customer.Id)

        Dim tokenNew As JObject

        Try
            ' Try to open existing token
            Dim text = OpenUpdaterToken(customer)

            Log.Debug("Updating 1")
            ' The file text is parsed without an empty check first; a missing file gives an empty
            ' string, and the null check below is what turns that into Nothing.
            Dim token = JsonConvert.DeserializeObject(Of JObject)(text)
            Log.Debug("Updating 2")

            If (token Is Nothing) Then Return Nothing
            Log.Debug("Updating 3")

            ' Check if token is expired
            If (Not forceUpdate) Then
                If (TokenIsStillValid(token)) Then
                    Log.Debug("Updating 4a")
                    Return token
                End If
            End If

            Log.Debug("Updating 4b")

            ' Refresh the token
            Dim tokenJson = GetMicrosoftApi(customer).RequestUpdaterTokenRefreshJson(token.Value(Of String)("refresh_token"), AuthorizeUpdaterRedirectUri)
            Log.Debug("Updating 4c")

            ' The new JSON is saved only after it has parsed here, so text that does not parse
            ' never reaches the file.
            tokenNew = JsonConvert.DeserializeObject(Of JObject)(tokenJson)
            Log.Debug("Updating 4d")

            ' Save it
            SaveUpdaterToken(tokenJson, customer)
            Return tokenNew

        Catch ex As Exception
            Log.[Error](ex, "Failed to update updater token. Customer:{0}", customer.LogDetails)
        End Try

        Return Nothing
        End SyncLock
    End Function

    ''' <summary>
    ''' Main token file, read through the file cache in OpenToken.
    ''' </summary>
    Shared Function GetTokenFileName(customer As Customer) As String
        Return Path.Combine(PathHelper.GetCustomerPath(customer.Id), "token.json")
    End Function
    ''' <summary>
    ''' Updater token file, kept apart from token.json so the two tokens refresh independently.
    ''' </summary>
    Shared Function GetUpdaterTokenFileName(customer As Customer) As String
        Return Path.Combine(PathHelper.GetCustomerPath(customer.Id), "token_updater.json")
    End Function

    ''' <summary>
    ''' Timestamp values need to be interpreted as UTC time, which starts on 1970-01-01
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetDateTimeFromTimestamp(timestamp As Double) As Date
        ' The base date has no kind set; TokenIsStillValid compares it only with a time already
        ' converted to UTC. Example: timestamp 3600 gives 1970-01-01 01:00:00.
        Dim dtDateTime As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Return dtDateTime.AddSeconds(timestamp)
    End Function

    ''' <summary>
    ''' Check a given token whether its expired already, or valid for more than 5 minutes
    ''' </summary>
    ''' <param name="TokenObject"></param>
    ''' <returns></returns>
    Public Shared Function TokenIsStillValid(TokenObject As JObject) As Boolean

        Try
            If (TokenObject IsNot Nothing) Then
                ' A missing expires_on field counts as not valid, which forces a refresh.
                Dim expires_on = TokenObject("expires_on")

                If (expires_on IsNot Nothing) Then
                    ' A value that cannot convert to a number throws, and the empty catch turns
                    ' that into False too.
                    Dim expireTime = MicrosoftApiService.GetDateTimeFromTimestamp(CDbl(expires_on))

                    Dim UtcNow = DateAndTime.Now
                    UtcNow = UtcNow.ToUniversalTime()

                    ' Five-minute margin: a token expiring in 4 minutes returns False and gets
                    ' refreshed, while one expiring in 6 minutes is returned as it is.
                    If (UtcNow.AddMinutes(5) < expireTime) Then
                        Return True ' current token is at least valid for 5 minutes
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        ' Reached for a null token, a missing or bad expiry, or a token close to expiry.
        Return False

    End Function

    Private Shared Sub SaveToken(tokenJson As String, customer As Customer)
        ' Creates the customer folder on first save; if it already exists, nothing changes.
        Directory.CreateDirectory(PathHelper.GetCustomerPath(customer.Id))

        Using tw = FileUtils.CreateText(GetTokenFileName(customer))
            ' Parsed into a JObject and written back indented, so the file holds formatted JSON
            ' whatever layout the response had.
            Dim tokenForFile = JsonConvert.DeserializeObject(Of JObject)(tokenJson)
            tw.Write(JsonConvert.SerializeObject(tokenForFile, Formatting.Indented))
            Log.Debug("Token saved to {0}", GetTokenFileName(customer))
        End Using
    End Sub


    Private Shared Sub SaveUpdaterToken(tokenJson As String, customer As Customer)
        Directory.CreateDirectory(PathHelper.GetCustomerPath(customer.Id))

        Using tw = FileUtils.CreateText(GetUpdaterTokenFileName(customer))
            ' Parsed without a target type, then written back indented like the main token.
            Dim tokenForFile = JsonConvert.DeserializeObject(tokenJson)
            tw.Write(JsonConvert.SerializeObject(tokenForFile, Formatting.Indented))
            Log.Debug("Token saved to {0}", GetUpdaterTokenFileName(customer))
        End Using
    End Sub

    Public Shared Function OpenToken(customer As Customer) As String
        Try
            Dim fileName = GetTokenFileName(customer)
            If (System.IO.File.Exists(fileName)) Then
                ' The main token is read through GlobalFileCache, while the updater token below is
                ' read straight from disk.
                Return GlobalFileCache.ReadCached(fileName)
            End If
        Catch ex As Exception
            Log.[Error](ex, "Failed to open token. Customer:{0}", customer.LogDetails)
        End Try
        Return ""
    End Function


    Public Shared Function OpenUpdaterToken(customer As Customer) As String
        Try
            ' Returns an empty string when the file is missing or cannot be read; GetUpdaterToken
            ' relies on parsing to turn that into Nothing.
            If (System.IO.File.Exists(GetUpdaterTokenFileName(customer))) Then
                Using sr = FileUtils.OpenText(GetUpdaterTokenFileName(customer))
                    Return sr.ReadToEnd()
                End Using
            End If
        Catch ex As Exception
            Log.[Error](ex, "Failed to open updater token. Customer:{0}", customer.LogDetails)
        End Try
        Return ""
    End Function

    Public Shared ReadOnly Property AuthorizeRedirectUri As String
        Get
            ' Example: SiteURI joined with "account/microsoft.aspx" through a single slash.
            Return String.Format("{0}/{1}", SiteURI, _authorize_redirect_page)
        End Get
    End Property

    Public Shared ReadOnly Property AuthorizeUpdaterRedirectUri As String
        Get
            Return String.Format("{0}/{1}", SiteURI, _authorize_updater_redirect_page)
        End Get
    End Property

    Private Shared Sub InformCustomerGroupNotExist(customer As Customer)
        Dim groupNotExistTitle = "Group '{0}' not exist / Gruppe '{0}' nicht vorhanden"
        Dim groupNotExist = "Group '{0}' not exist. Connectors was registered for this group only."
        groupNotExist += "Die Gruppe '{0}' existiert nicht. Die Konnektoren sind für diese Gruppe registriert."

        ' The group name fills both placeholders in the two-language subject and body.
        Dim title = String.Format(groupNotExistTitle, customer.ConnectorsGroupName)
        Dim body = String.Format(groupNotExist, customer.ConnectorsGroupName)
        ' Every user of the customer gets the message; an empty user list gives an empty array,
        ' and SendErrorInfo then returns False without sending.
        Dim addresses = customer.Users.Select(Function(m) m.Email).ToArray

        ' Fire and forget: the Boolean result is dropped, and SendErrorInfo catches its own send
        ' errors, so the caller never waits or fails.
        Task.Run(
            Sub() SendErrorInfo(
                addresses,
                title,
                body,
                False
                )
        )
    End Sub

    Private Shared Sub InformCustomerUserListEmpty(customer As Customer)
        Dim userListEmptyTitle = "User list empty / Benutzerliste is leer"
        Dim userListEmpty = "User list for proccess email disclaimers is empty. "
        userListEmpty += "Benutzerliste zum verarbeiten von E-Mails ist leer."
        ' Same recipient rule as the missing-group notice: all of the customer's users.
        Dim addresses = customer.Users.Select(Function(m) m.Email).ToArray
        Task.Run(
            Sub() SendErrorInfo(
                    addresses,
                    userListEmptyTitle,
                    userListEmpty,
                    False
                    )
        )
    End Sub

    Private Shared Function SendErrorInfo(addresses As String(), subject As String, body As String, isBodyHtml As Boolean) As Boolean
        ' No recipients means nothing is sent and the result is False.
        If (addresses Is Nothing) OrElse (addresses.Count = 0) Then
            Return False
        End If

        Try
            Dim message = New MailMessage()
            For Each mAddress As String In addresses
                message.To.Add(mAddress)
            Next
            message.IsBodyHtml = isBodyHtml
            message.Subject = subject
            ' A fixed signature block is appended to every body before sending.
            message.Body = MicrosoftApiService.AppendCiSignature(body)
            message.Priority = MailPriority.High
            ' The client is created without a host, so the server settings come from the
            ' application's mail configuration, and the Using block disposes it after the single
            ' send.
            Using smtp = New SmtpClient()
                smtp.Send(message)
            End Using
            Return True
        Catch ex As Exception
            Log.[Error](ex)
        End Try

        Return False
    End Function

    Private Shared Function AppendCiSignature(body As String) As String
        ' Three line breaks separate the message text from the signature block.
        Dim ciForaddtion = vbCrLf & vbCrLf & vbCrLf
        ciForaddtion += "-------------------" & vbCrLf
        ciForaddtion += "Example Solutions GmbH | Sample Street 1 | 12345 Sampletown, Germany" & vbCrLf
        ciForaddtion += "Mail: info@company.example  | Web: http://www.company.example" & vbCrLf
        ciForaddtion += "Tel.: +49 0000 000-000 | Fax: +49 0000 000000" & vbCrLf
        ciForaddtion += "+++ HRB-0000 | District Court Sampletown | CEO: Max Mustermann +++" & vbCrLf
        body = body + ciForaddtion
        Return body
    End Function

End Class
End Namespace
