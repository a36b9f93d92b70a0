' Wraps one OofUser and does the Exchange Web Services work for that user: out-of-office settings,
' a mail-forwarding rule or Active Directory forwarding, WLB rules, OWA options, template text
' expansion, and absence appointments in calendars or public folders. Most methods create the
' field cWS on first use and call InitSession2010 for a mailbox before using it. Once cWS exists
' it is reused, so a Settings passed to a later call does not rebuild it. Forwarding code reads
' and writes both User and the global gSettings.mySelected_user. ReplaceTextVariables first fills
' User's forward and date fields, which its replacement passes then read.
Option Strict Off

Imports System.Globalization

Imports Independentsoft.Exchange
Imports NLog

Public Class UserResource
    ''' <summary>
    ''' NLog builds the logger as an OofLogger, so the three-argument constructor can call
    ''' SetLogPropertiesOOF on it.
    ''' </summary>
    ReadOnly Log As OofLogger = LogManager.GetCurrentClassLogger(GetType(OofLogger))

    Public Enum myFormat
        htm = 0
        rtf = 1
        txt = 2
    End Enum

    ''' <summary>
    ''' Per-instance cache filled by SearchFolderStructure and keyed by folder Id. Dictionary.Add
    ''' throws on a duplicate key, so a second walk over the same folders without clearing the cache
    ''' fails.
    ''' </summary>
    Protected foldersTable As New Dictionary(Of String, Folder)
    Private _user As OofUser
    ''' <summary>
    ''' Mailbox whose calendar DateToLocalFolder2010 and DateKillInLocalFolder2010 target. Each of
    ''' those calls overwrites it.
    ''' </summary>
    Private _ewsRessource As Mailbox
    ''' <summary>
    ''' Created lazily by most public methods, from gSettings.hk or from the Settings argument.
    ''' GetOptionsFromMailbox, FetchAppointment and DateKillInPublicFolder2010 use it without
    ''' creating it.
    ''' </summary>
    Private cWS As clsWebService

    Private _processId As String
    ''' <summary>
    ''' Shared by every instance in the process. SearchPublicFolder fills it only while it is empty
    ''' (see DateToPublicFolder2010), and GetFolderPath reads it. It is never cleared here, so
    ''' folders created later are not found through it.
    ''' </summary>
    Private Shared folderTable As New Hashtable()

    ''' <summary>
    ''' The user comes from the UserFromAnyWhere singleton, looked up by account name. No process id
    ''' or log properties are set on this path.
    ''' </summary>
    Public Sub New(sAMAccountName As String)
        _user = UserFromAnyWhere.Instance.GetUserBysAmAccountName(sAMAccountName)
    End Sub

    Public Sub New(user As OofUser)
        _user = user
    End Sub

    ''' <summary>
    ''' Reads user.Mail for the log properties, so user must not be Nothing here.
    ''' </summary>
    Public Sub New(user As OofUser, processId As String)
        _user = user
        _processId = processId
        Log.SetLogPropertiesOOF(processId, user.Mail)
    End Sub

    ''' <summary>
    ''' Requires cWS to exist already, because this method does not create it. Another call such as
    ''' GetOwaSignature must have set it up first.
    ''' </summary>
    Public Function GetOptionsFromMailbox(mailbox As String) As OwaOptions
        Return Shared_GetOptionsFromMailbox(cWS.ewsService, mailbox)
    End Function

    ''' <summary>
    ''' Reads the OWA options stored on the root folder of the given mailbox. When they exist, every
    ''' field is logged and the options are returned. When the read returns Nothing, initial options
    ''' are created and then read back. A ServiceRequestException or WebException from either path
    ''' is logged and the result is Nothing. Any other exception type reaches the caller.
    ''' </summary>
    Public Function Shared_GetOptionsFromMailbox(IService As Service, mailbox As String) As OwaOptions
        Dim ReadMailBox As New Mailbox(mailbox)
        Log.Debug("Shared_GetOptionsFromMailbox xMailBox: " & mailbox)
        ' The root folder is bound to the target mailbox, so the read and the create act on that
        ' mailbox, not on the one that opened the session.
        Dim RootFolder As New StandardFolderId(StandardFolder.Root, ReadMailBox)
        Log.Debug("Shared_GetOptionsFromMailbox xRootFolder")
        Dim options As OwaOptions = Nothing
        Try
            Log.Debug("Shared_GetOptionsFromMailbox GetOptions: " & mailbox)
            options = IService.GetOwaOptions(RootFolder)
            Log.Debug("Shared_GetOptionsFromMailbox GetOptions done")
            If options IsNot Nothing Then
                Log.Debug("InitMailbox read options OK" & mailbox)
                Log.Debug("User OWA options BEFORE update -- START")
                Log.Debug("AlwaysShowBcc:" & options.AlwaysShowBcc)
                Log.Debug("AlwaysShowFrom:" & options.AlwaysShowFrom)
                Log.Debug("AutoAddSignature:" & options.AutoAddSignature)
                Log.Debug("AutoAddSignature:" & options.AutoAddSignatureOnReply)
                Log.Debug("CheckNameInContactsFirst:" & options.CheckNameInContactsFirst)
                Log.Debug("ComposeMarkup:" & options.ComposeMarkup)
                Log.Debug("ConversationSortOrder:" & options.ConversationSortOrder)
                Log.Debug("DateFormat:" & options.DateFormat)
                Log.Debug("EmptyDeletedItemsOnLogoff:" & options.EmptyDeletedItemsOnLogoff)
                Log.Debug("EnableReminders:" & options.EnableReminders)
                Log.Debug("FirstWeekOfYear:" & options.FirstWeekOfYear)
                Log.Debug("FontName:" & options.FontName)
                Log.Debug("FontSize:" & options.FontSize)
                Log.Debug("FontColor:" & options.FontColor)
                Log.Debug("FontFlags:" & options.FontFlags)
                Log.Debug("FormatBarState:" & options.FormatBarState)
                Log.Debug("HideDeletedItems:" & options.HideDeletedItems)
                Log.Debug("HourIncrement:" & options.HourIncrement)
                Log.Debug("IsOptimizedForAccessibility:" & options.IsOptimizedForAccessibility)
                Log.Debug("IsQuicklinksBarVisible:" & options.IsQuicklinksBarVisible)
                Log.Debug("MarkAsReadDelayTime:" & options.MarkAsReadDelayTime)
                Log.Debug("NewItemNotify:" & options.NewItemNotify)
                Log.Debug("NextSelection:" & options.NextSelection)
                Log.Debug("PreviewMarkAsRead:" & options.PreviewMarkAsRead)
                Log.Debug("ReadReceipt:" & options.ReadReceipt)
                Log.Debug("SendAsItemsCopiedTo:" & options.SendAsItemsCopiedTo)
                Log.Debug("SendOnBehalfOfCopiedTo:" & options.SendOnBehalfOfCopiedTo)
                Log.Debug("ShowTreeInListView:" & options.ShowTreeInListView)
                Log.Debug("ShowWeekNumbers:" & options.ShowWeekNumbers)
                Log.Debug("SignatureHtml:" & options.SignatureHtml)
                Log.Debug("SignatureText:" & options.SignatureText)
                Log.Debug("SpellingCheckBeforeSend:" & options.SpellingCheckBeforeSend)
                Log.Debug("SpellingDictionaryLanguage:" & options.SpellingDictionaryLanguage)
                Log.Debug("SpellingIgnoreMixedDigits:" & options.SpellingIgnoreMixedDigits)
                Log.Debug("SpellingIgnoreUpperCase:" & options.SpellingIgnoreUpperCase)
                Log.Debug("ThemeStorageId:" & options.ThemeStorageId)
                Log.Debug("TimeFormat:" & options.TimeFormat)
                Log.Debug("TimeZone:" & options.TimeZone)
                Log.Debug("WeekStartDay:" & options.WeekStartDay)
                Log.Debug("User OWA options BEFORE update -- END")
                Return options
            Else
                Log.Debug("Shared_GetOptionsFromMailbox options are nothing " & mailbox)
                Try
                    ' MailboxCulture is set on the service object that was passed in, so the
                    ' change stays in effect for later calls that use the same service.
                    IService.MailboxCulture = "de-DE"
                    Dim bNewMailbox As Boolean = False
                    If options Is Nothing Then
                        options = New OwaOptions()
                        bNewMailbox = True
                    End If
                    ' The initial signature marks the options as created by this code. Both the
                    ' HTML and the plain-text form are set, and AutoAddSignature is turned on.
                    options.SignatureHtml = "<html><body><b>" & "bralaria" & " INIT</b></body></html>"
                    options.SignatureText = "" & "bralaria" & " INIT"
                    options.AutoAddSignature = True
                    Dim xResponse As Response = Nothing
                    If bNewMailbox Then
                        Log.Debug("Shared_GetOptionsFromMailbox newmailbox")
                        xResponse = IService.CreateOwaOptions(options, RootFolder)
                        Log.Debug("Shared_GetOptionsFromMailbox ResponseCode: " & xResponse.ResponseCode)
                        ' When the create comes back with response code 241, the same options are
                        ' sent again as an update.
                        If xResponse.ResponseCode = 241 Then
                            xResponse = IService.UpdateOwaOptions(options)
                            Log.Debug("Shared_GetOptionsFromMailbox UpdateOptions1")
                        End If
                    Else
                        xResponse = IService.UpdateOwaOptions(options)
                        Log.Debug("Shared_GetOptionsFromMailbox UpdateOptions2")
                    End If

                    ' Reads the options back so the caller gets what the server stored rather than
                    ' the locally built object. This read can still return Nothing.
                    options = IService.GetOwaOptions(RootFolder)
                    Return options
                Catch exA As ServiceRequestException
                    Log.Debug("Shared_GetOptionsFromMailbox exA:" & exA.Message)
                    Console.WriteLine("Error: " & exA.Message)
                Catch exA As Net.WebException
                    Log.Debug("Shared_GetOptionsFromMailbox exA2:" & exA.Message)
                    Console.WriteLine("Error: " & exA.Message)
                End Try
            End If
        Catch ex1 As ServiceRequestException
            Log.Debug("Shared_GetOptionsFromMailbox SRE ex1:" & ex1.Message)
        Catch ex1 As Net.WebException
            Log.Debug("Shared_GetOptionsFromMailbox ex1:" & ex1.Message)
        End Try
        ' Reached only after one of the two outer exception handlers, or after an inner handler in
        ' the create path.
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the forward target's directory data into gSettings.mySelected_user, which must not be
    ''' Nothing. When ForwardDGN is set it wins over Forward and overwrites info.Forward in place.
    ''' Nothing changes when Forward is empty or the lookup finds no user. Only xData entries 1 to
    ''' 14 are copied; entry 0 is left as it is.
    ''' </summary>
    Public Sub FillSelectedUser(info As UserPropertiesInfo)
        If Not String.IsNullOrEmpty(info.Forward) Then
            If Not String.IsNullOrEmpty(info.ForwardDGN) Then
                info.Forward = info.ForwardDGN
            End If

            Dim forwardUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(info.Forward)

            If forwardUser IsNot Nothing Then
                gSettings.mySelected_user.AltRecipient = forwardUser.OurDisplayName
                gSettings.mySelected_user.AltRecipientmail = forwardUser.Mail
                gSettings.mySelected_user.AltRecipienttelephoneNumber = forwardUser.TelephoneNumber
                gSettings.mySelected_user.AltRecipientMobile = forwardUser.mobile
                gSettings.mySelected_user.AltRecipientfacsimileTelephoneNumber = forwardUser.FacsimileTelephoneNumber
                gSettings.mySelected_user.AltRecipienthomePhone = forwardUser.homePhone
                gSettings.mySelected_user.altgivenName = forwardUser.givenName
                gSettings.mySelected_user.altsn = forwardUser.sn
                gSettings.mySelected_user.altTitle = forwardUser.title
                gSettings.mySelected_user.altDisplayname = forwardUser.DisplayName
                gSettings.mySelected_user.altPhysicalDeliveryOfficeName = forwardUser.PhysicalDeliveryOfficeName

                For i As Integer = 1 To 14
                    gSettings.mySelected_user.xData(i) = forwardUser.xData(i)
                Next
            End If
        End If
    End Sub

    Public Function FetchAppointment(ExchangeID As String) As UserPropertiesInfo
        Dim info As New UserPropertiesInfo()

        ' An empty id returns a fresh, unfilled UserPropertiesInfo without touching cWS. Otherwise
        ' cWS must already exist.
        If String.IsNullOrEmpty(ExchangeID) Then Return info
        info = cWS.Service_Appointment_GetByExchangeID(ExchangeID)

        Return info
    End Function

    ''' <summary>
    ''' Writes the current state as Disabled, then writes the original state again, so the server
    ''' applies the same settings anew. When the state is Disabled, nothing is written. Each
    ''' SetOofSettings call rewrites the messages of oof in place, so the second write sends the
    ''' messages left by the first; the times stay as read.
    ''' </summary>
    Public Sub ResetOOF()
        Dim oof As OutOfOffice = GetOofSettings(False, gSettings.hk)
        If oof.State = OutOfOfficeState.Enabled Then
            oof.State = OutOfOfficeState.Disabled
            SetOofSettings(oof, gSettings.hk)
            oof.State = OutOfOfficeState.Enabled
            SetOofSettings(oof, gSettings.hk)
        ElseIf oof.State = OutOfOfficeState.Scheduled Then
            oof.State = OutOfOfficeState.Disabled
            SetOofSettings(oof, gSettings.hk)
            oof.State = OutOfOfficeState.Scheduled
            SetOofSettings(oof, gSettings.hk)
        End If
    End Sub

    ''' <summary>
    ''' Builds an OofUser from sMail, opens a session for that address, and asks Active Directory to
    ''' resolve the user's Login. The returned object is the one built from sMail. It is Nothing
    ''' when the session cannot be opened.
    ''' </summary>
    Public Function ResolveUser(sMail As String) As OofUser
        Dim xxResponse As ResolveNamesResponse

        Dim ResolvedUser As New OofUser(sMail)

        If cWS Is Nothing Then
            cWS = New clsWebService(gSettings.hk, False)
        End If
        If cWS.InitSession2010(sMail) Then
            xxResponse = cWS.ewsService.ResolveNames(ResolvedUser.Login, True, ResolveNamesSearchScope.ActiveDirectory)

            For i As Integer = 0 To xxResponse.Resolutions.Count - 1
                Dim xRes As Resolution = xxResponse.Resolutions(i)
                If xRes IsNot Nothing Then
                    If xRes.Mailbox IsNot Nothing Then
                        Dim xMailbox As Mailbox = xRes.Mailbox
                    End If
                End If
            Next
            Return ResolvedUser
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the current out-of-office settings of User through WebServiceGet. It returns Nothing
    ''' when User is Nothing or the session fails. A missing internal or external message becomes
    ''' String.Empty, so callers such as SetOofSettings and ResetOOF can use String methods on both
    ''' messages without null checks.
    ''' </summary>
    Public Function GetOofSettings(addUTCTime As Boolean, cSettings As Settings) As OutOfOffice
        Dim myResponseFromEWS As New OutOfOffice
        If cWS Is Nothing Then
            cWS = New clsWebService(gSettings.hk, False)
        End If
        If User IsNot Nothing Then

            Dim sMail As String = User.Mail ' the user's own address stays as it is
            ' For one fixed account, the session and the read use a different fixed mailbox. The
            ' match ignores case, and only the local sMail changes.
            If User.Mail.ToLower = "admin@customer-de.example" Then
                sMail = "developer@vendor.example"
            End If

            If cWS.InitSession2010(sMail) Then
                Log.Info("-- GetOofSettings 1: " & sMail)

                myResponseFromEWS = cWS.WebServiceGet(sMail)

                Log.Trace("--> GetOofSettings: 2")

                ' A message of Nothing is stored as String.Empty so later string handling does not
                ' fail on it.
                If myResponseFromEWS.ExternalReply.Message IsNot Nothing Then
                    Try
                        myResponseFromEWS.ExternalReply.Message = myResponseFromEWS.ExternalReply.Message
                    Catch exA As Exception
                        Log.Error(exA.ToString(), "Error in Translate EX-Message to Text")
                    End Try
                Else
                    myResponseFromEWS.ExternalReply.Message = String.Empty
                End If

                ' Same normalisation as above, for the message shown to internal senders.
                If myResponseFromEWS.InternalReply.Message IsNot Nothing Then
                    Try
                        myResponseFromEWS.InternalReply.Message = myResponseFromEWS.InternalReply.Message
                    Catch exA As Exception
                        Log.Error(exA.ToString(), "Error in Translate INT-Message to Text")
                    End Try
                Else
                    myResponseFromEWS.InternalReply.Message = String.Empty
                End If
                Return myResponseFromEWS
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes a fresh OutOfOffice built from oofSettings, but oofSettings is also changed in place:
    ''' its messages are replaced by their HTML form (its duration is sent as UTC, but kept). A session
    ''' that cannot be opened returns silently, and a failed write is logged, not thrown.
    ''' </summary>
    Public Sub SetOofSettings(oofSettings As OutOfOffice, cSettings As Settings)
        ' User.Mail is read before the Try, so User must not be Nothing. A new cWS is built from
        ' cSettings only when none exists yet.
        Log.Debug("SetOofSettings: " & User.Mail)
        Try
            If cWS Is Nothing Then
                cWS = New clsWebService(cSettings, False)
            End If
            If Not cWS.InitSession2010(User.Mail) Then
                Return
            End If

            ' Only State, ExternalAudience, Duration and the two messages are sent, because the
            ' rest of the object is left at its defaults.
            Dim oofSettingsEWS As New OutOfOffice() With {
                .State = oofSettings.State,
                .ExternalAudience = oofSettings.ExternalAudience
            }

            If oofSettings.Duration IsNot Nothing Then
                ' The stored times are read as wall-clock times in gSettings.Tzi and sent as UTC.
                ' Example: 09:00 in W. Europe Standard Time in summer becomes 07:00. When Tzi is
                ' the machine's own zone, the times are sent unchanged.
                ' The converted times go into locals, so oofSettings keeps its wall-clock times and a
                ' second write of the same object is not shifted again.
                Dim startTime As Date = oofSettings.Duration.StartTime
                Dim endTime As Date = oofSettings.Duration.EndTime
                If gSettings.Tzi IsNot Nothing AndAlso gSettings.Tzi.Id <> TimeZoneInfo.Local.Id Then
                    startTime = DateTime.SpecifyKind(startTime, DateTimeKind.Unspecified)
                    startTime = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(startTime,
                        gSettings.Tzi.Id,
                        TimeZoneInfo.Utc.Id)
                    endTime = DateTime.SpecifyKind(endTime, DateTimeKind.Unspecified)
                    endTime = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(endTime,
                        gSettings.Tzi.Id,
                        TimeZoneInfo.Utc.Id)
                End If

                oofSettingsEWS.Duration = New TimeDuration(startTime, endTime)
            End If
            Log.Trace("SetOofSettings - 1")
            ' Each message is replaced on oofSettings itself, so the caller sees the HTML form
            ' afterwards. A second call works on that converted text.
            If String.IsNullOrEmpty(oofSettings.ExternalReply.Message) Then
                oofSettings.ExternalReply.Message = String.Empty
            Else
                oofSettings.ExternalReply.Message = getOofMessageRepresentation(oofSettings.ExternalReply.Message)
            End If
            Log.Trace("SetOofSettings - 2")
            ' An empty internal message is set to the already converted external one, so both
            ' audiences get the same text. For example, an empty internal message with external
            ' "Away" + NewLine + "Back Monday" leaves both as "Away<br>Back Monday".
            If String.IsNullOrEmpty(oofSettings.InternalReply.Message) Then
                Log.Trace("SetOofSettings - 3a")
                oofSettings.InternalReply.Message = oofSettings.ExternalReply.Message
            Else
                Log.Trace("SetOofSettings - 3b")
                oofSettings.InternalReply.Message = getOofMessageRepresentation(oofSettings.InternalReply.Message)
            End If
            Log.Trace("SetOofSettings - 4")
            oofSettingsEWS.ExternalReply = New ReplyBody
            oofSettingsEWS.ExternalReply.Message = oofSettings.ExternalReply.Message
            Log.Trace("SetOofSettings - 5")
            oofSettingsEWS.InternalReply = New ReplyBody
            oofSettingsEWS.InternalReply.Message = oofSettings.InternalReply.Message
            Log.Trace("SetOofSettings - 6")
            ' A failure of the write itself is only logged. The caller cannot tell from this
            ' method whether the server accepted the settings.
            Try
                cWS.WebServiceSet(User.Mail, oofSettingsEWS)
            Catch ex As Exception
                Log.Error("ERROR SetOofSettings - 7: {0}", ex.ToString())
            End Try
            Log.Trace("SetOofSettings - 8")
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Creates the WLB rule only when info.WLBActive is set. The result is False when the session
    ''' cannot be opened or WLB is inactive. Otherwise it is what CreateWLBRule returns. The rule
    ''' uses _user.Mail, the same field that User exposes.
    ''' </summary>
    Public Function HandleWLB(info As UserPropertiesInfo, cSettings As Settings) As Boolean
        Dim retVal As Boolean = False

        If cWS Is Nothing Then
            cWS = New clsWebService(cSettings, False)
        End If
        If Not cWS.InitSession2010(User.Mail) Then
            Return retVal
        End If

        If info.WLBActive Then
            retVal = cWS.CreateWLBRule(_user.Mail, info.WLBStart, info.WLBDeliver, info.WLBJustWLB)

        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Acts only when the rule exists. It deletes the rule, moves the items back to the inbox and
    ''' deletes the folder. The result reflects only the rule deletion.
    ''' </summary>
    Public Function ReleaseWLB(cSettings As Settings) As Boolean
        Dim retVal As Boolean = False

        If cWS Is Nothing Then
            cWS = New clsWebService(cSettings, False)
        End If
        If Not cWS.InitSession2010(User.Mail) Then
            Return retVal
        End If

        ' Each step below is its own service call. The moved-item count and the folder-delete text
        ' are only logged.
        If cWS.GetWLBRule(_user.Mail).IsExist Then
            retVal = cWS.DeleteWLBRule(_user.Mail)
            Log.Info("ReleaseWLB: " & _user.Mail)

            Dim xicount As Integer = cWS.WLBMoveToInbox(_user.Mail, False)
            Log.Info("Released WLB: " & xicount.ToString)

            Dim sx As String = cWS.DeleteWLBFolder(_user.Mail)
            Log.Info("ReleaseWLB: " & sx)
        End If
        Return retVal
    End Function


    ''' <summary>
    ''' Turns an HTML message, or plain text wrapped in HTML, into ANSI text using the HtmlToRtf
    ''' converter. When "&lt;html" appears in any case, everything before it is dropped. Otherwise
    ''' the text is wrapped in html and body tags, each "&lt;br&gt;" becomes "&lt;br /&gt;", and
    ''' every run of four "&lt;br /&gt;" is removed. For example,
    ''' "a&lt;br&gt;&lt;br&gt;&lt;br&gt;&lt;br&gt;b" becomes "ab" inside the body.
    ''' </summary>
    Private Function GetOofMessageTextRepresentation(source As String) As String
        If source.IndexOf("<html", StringComparison.OrdinalIgnoreCase) >= 0 Then
            source = source.Substring(source.IndexOf("<html", StringComparison.OrdinalIgnoreCase))
        Else
            source = String.Format("<html><body>{0}</body></html>", source)
            source = source.Replace("<br>", "<br />")
            source = source.Replace("<br /><br /><br /><br />", "")
        End If

        Dim htmlToRtfConverter = New SautinSoft.HtmlToRtf()
        If htmlToRtfConverter IsNot Nothing Then
            htmlToRtfConverter.Serial = "YOUR_SAUTINSOFT_SERIAL"
            htmlToRtfConverter.PreserveHyperlinks = True
            ' TextAnsi makes the converter return plain text rather than RTF, despite the class
            ' name.
            htmlToRtfConverter.OutputFormat = SautinSoft.HtmlToRtf.eOutputFormat.TextAnsi

            Dim retVal As String
            retVal = htmlToRtfConverter.ConvertString(source)

            ' Cuts the result at its last line break, and the break itself goes too. "Hello" +
            ' NewLine gives "Hello", but "line1" + NewLine + "line2" gives only "line1".
            Dim ix As Integer = retVal.LastIndexOf(Environment.NewLine)
            If ix > -1 Then
                retVal = retVal.Substring(0, ix)
            End If

            Return retVal
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Text that contains no "&lt;/html&gt;" (in any case) has each Environment.NewLine turned into
    ''' "&lt;br&gt;". Text that contains it is returned unchanged. Null or empty input returns
    ''' String.Empty.
    ''' </summary>
    Private Function GetOofMessageHtmlRepresentation(source As String) As String
        Log.Debug("GetOofMessageHtmlRepresentation - 1")
        Log.Trace("Source: " & source)

        If String.IsNullOrEmpty(source) Then
            Return String.Empty
        End If

        Try
            If Not source.ToLower.Contains("</html>") Then
                source = source.Replace(Environment.NewLine, "<br>")
            End If

            Return source
        Catch ex As Exception
            Log.Error("ERROR GetOofMessageHtmlRepresentation: " & ex.ToString)

            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Runs the HTML step, then looks for markup. Text with none of "&lt;body", "&lt;div&gt;",
    ''' "&lt;br /&gt;", "&lt;br&gt;" or "&lt;font&gt;" has any remaining NewLine turned into
    ''' "&lt;br&gt;". The first two checks match case exactly, and the others go through ToLower.
    ''' Any exception returns the original message unchanged, and empty input returns String.Empty.
    ''' </summary>
    Public Function getOofMessageRepresentation(OofMessage As String) As String
        Dim retValue As String = String.Empty

        Try
            If Not String.IsNullOrEmpty(OofMessage) Then
                retValue = GetOofMessageHtmlRepresentation(OofMessage)
            End If

            Dim hasBody As Boolean = False
            If retValue.IndexOf("<body") > -1 Then
                hasBody = True
            End If
            If Not hasBody AndAlso retValue.IndexOf("<div>") > -1 Then
                hasBody = True
            End If
            If Not hasBody AndAlso retValue.ToLower.IndexOf("<br />") > -1 Then
                hasBody = True
            End If
            If Not hasBody AndAlso retValue.ToLower.IndexOf("<br>") > -1 Then
                hasBody = True
            End If
            If Not hasBody AndAlso retValue.ToLower.IndexOf("<font>") > -1 Then
                hasBody = True
            End If
            If Not hasBody Then
                retValue = retValue.Replace(Environment.NewLine, "<br>")
            End If
        Catch ex As Exception
            Log.Debug(String.Format("Error in UserResource->getOofMessageRepresentation: {0}", ex.ToString))
            retValue = OofMessage
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' With ForwardOverADOnly, reads the forward target from gSettings.mySelected_user, which
    ''' defaults to User. Otherwise it reads the target from the mailbox's forwarding rule. Either
    ''' way the account name is turned into a display name. A failed lookup yields a ForwardInfo
    ''' whose AltRecipient is "Error:" plus the raw value. Nothing is returned only when the rule
    ''' path cannot open a session.
    ''' </summary>
    Public Function GetForwardInfo() As ForwardInfo
        Dim info As New ForwardInfo()
        Log.Debug("GetForwardInfo: ForwardOverADOnly " & gSettings.hk.ForwardOverADOnly)
        Dim smail As String = String.Empty

        If gSettings.mySelected_user Is Nothing Then
            gSettings.mySelected_user = User
        End If
        If gSettings.hk.ForwardOverADOnly Then
            If ADConnected Then
                If gSettings.mySelected_user Is Nothing Then
                    gSettings.mySelected_user = UserFromAnyWhere.Instance.GetUserBysAmAccountName(User.Login)
                End If

                info.AltRecipient = gSettings.mySelected_user.AltRecipient
                If Not String.IsNullOrEmpty(info.AltRecipient) Then
                    smail = info.AltRecipient
                    Dim forwardUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(gSettings.mySelected_user.AltRecipient)
                    ' When the directory has no such user, the method returns at once and
                    ' mySelected_user is left unchanged.
                    If forwardUser Is Nothing Then Return New ForwardInfo With {.AltRecipient = String.Format("Error:{0}", smail)}
                    info.AltRecipient = forwardUser.OurDisplayName
                End If
                info.DeliverAndRedirect = gSettings.mySelected_user.DeliverAndRedirect

                ' From here on, mySelected_user.AltRecipient holds the display name, not the
                ' account name it was looked up by.
                gSettings.mySelected_user.AltRecipient = info.AltRecipient
                gSettings.mySelected_user.DeliverAndRedirect = info.DeliverAndRedirect
            Else
                Log.Error("- Active Directory not connected!")
            End If
        Else
            If cWS Is Nothing Then
                cWS = New clsWebService(gSettings.hk, False)
            End If
            If Not cWS.InitSession2010(User.Mail) Then
                Log.Error("GetForwardInfo Can't InitSession: " & User.Mail)

                Return Nothing
            End If

            ' The ForwardInRuleAsAttachent setting is passed on so the rule reader can also
            ' recognise a forward-as-attachment rule.
            info = cWS.RuleForwardingUser(gSettings.hk.ForwardInRuleAsAttachent)
            If info IsNot Nothing Then
                If Not String.IsNullOrEmpty(info.AltRecipient) Then
                    smail = info.AltRecipient
                    Try
                        Dim uUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(info.AltRecipient)
                        If uUser IsNot Nothing Then
                            ' A user without a display name gets its Login as display name, so
                            ' AltRecipient is never set to Nothing here.
                            If uUser.OurDisplayName Is Nothing Then
                                uUser.OurDisplayName = uUser.Login
                            End If
                            info.AltRecipient = uUser.OurDisplayName
                            gSettings.mySelected_user.AltRecipient = uUser.OurDisplayName
                            gSettings.mySelected_user.DeliverAndRedirect = info.DeliverAndRedirect
                        End If
                    Catch ex As Exception
                        Log.Debug("Forward user {0} not found!", info.AltRecipient & Environment.NewLine & ex.Message)
                        ' Setting info to Nothing sends the method to the fallback below, which
                        ' reports "Error:" plus the recipient. For example, a lookup of "abc" that
                        ' throws gives "Error:abc".
                        info = Nothing

                    End Try
                End If
            End If
        End If
        ' Reached with info Nothing when RuleForwardingUser found no rule or the lookup threw. A
        ' caller therefore gets an empty ForwardInfo, or one marked "Error:", instead of Nothing.
        If info Is Nothing Then
            info = New ForwardInfo()
            If Not String.IsNullOrEmpty(smail) Then
                info.AltRecipient = String.Format("Error:{0}", smail)
            End If
        End If
        Return info
    End Function

    ''' <summary>
    ''' Applies forwarding for User. With fwdInfoOnly set, or with an empty User.AltRecipient, any
    ''' existing forwarding is only removed. Otherwise forwarding goes through Active Directory when
    ''' ForwardOverADOnly is set, or else through a mailbox rule that is recreated only when it
    ''' differs from the wanted one. ignoreWhileLocked, from CheckforIgnore, suppresses the plain
    ''' removals. In rule mode cWS must already exist with an open session, because it is used
    ''' before any reset could create it.
    ''' </summary>
    Public Sub SetForwardInfo(info As ForwardInfo, cSettings As Settings)
        Dim ignoreWhileLocked As Boolean = CheckforIgnore(User, gSettings.hk.GroupInfoList)

        If User.fwdInfoOnly Then
            Try
                Log.Debug("SetForwardInfo-Reset 1a")
                If Not ignoreWhileLocked Then
                    ResetForwardInfo()
                Else
                    Log.Debug("SetForwardInfo-Reset: Skip ResetForwardInfo, ignoreWhileLocked is TRUE")
                End If
            Catch ex As Exception
                Log.Error("SetForwardInfo-Reset ERROR: {0}", ex.ToString())
            End Try
            Log.Trace("SetForwardInfo-Reset Done")
        Else
            Log.Trace("SetForwardInfo 1b")

            ' The branch depends on User.AltRecipient, while the AD call below uses
            ' info.AltRecipient. Both must be filled for AD forwarding to be written.
            If Not String.IsNullOrEmpty(User.AltRecipient) Then ' Neuerstellung
                Log.Trace("SetForwardInfo 2")
                If CheckHopsCount Then
                    Log.Info("Check Hops Count")

                    ' The hop check looks at the forward target's own out-of-office state. When
                    ' that user is absent and has a forward rule, an error message is added to
                    ' gSettings.ErrorMessages, but forwarding is still set up below.
                    Dim deputy As OofUser = UserFromAnyWhere.Instance().GetUserBysAmAccountName(User.AltRecipient)
                    If deputy Is Nothing Then
                        gSettings.ErrorMessages.Add(String.Format("Failed to process user (SetForwardInfo1) {0}: {1}", User.AltRecipient, "Can't Get user in any way"))
                    End If
                    If deputy IsNot Nothing Then
                        Dim x As New UserResource(deputy, "")
                        deputy.OofSettings = x.GetOofSettings(False, gSettings.hk)
                        If deputy.OofSettings IsNot Nothing AndAlso Not deputy.OofSettings.State = OutOfOfficeState.Disabled Then
                            ' x.cWS was created by x.GetOofSettings with a session for the
                            ' deputy's mailbox, so this lookup returns the deputy's rule, not
                            ' User's.
                            If x.cWS.GetForWardRuleAsRule IsNot Nothing Then
                                Log.Info("User: " & User.OurDisplayName & " forward to absent user: " & User.AltRecipient)
                                gSettings.ErrorMessages.Add("User: " & User.OurDisplayName & " forward to absent user: " & User.AltRecipient)
                            Else
                                Log.Info("User: " & User.OurDisplayName & " forward to absent user: " & User.AltRecipient & " just for INFO, no forwardrule detect.")
                            End If
                        End If
                    End If
                End If

                If cSettings.ForwardOverADOnly Then
                    Log.Trace("SetForwardInfo 3a")
                    If ADConnected Then
                        If Not String.IsNullOrEmpty(info.AltRecipient) Then
                            myADcontroller.SetForwardingAddressForUser(User, info.AltRecipient, info.DeliverAndRedirect)
                        Else
                            Log.Debug("info.altrecipient is empty.")
                        End If
                    End If

                    Log.Trace("SetForwardInfo 4a")
                Else
                    Log.Trace("SetForwardInfo 3b")
                    Dim xForwardRule As Rule = Nothing

                    If Not User.fwdInfoOnly Then xForwardRule = cWS.GetForWardRuleAsRule()

                    ' erste Forward Regel erzeugen.
                    Dim rule As Rule = CreateForwardRule(info)

                    If xForwardRule IsNot Nothing Then
                        ' The stored rule is compared with the new one. Only a difference leads to
                        ' a reset and a new CreateRule, so an unchanged setup does not churn the
                        ' mailbox's rules.
                        If Not CompareForwardRuleIsEqual(info, xForwardRule, rule) Then
                            Dim bOofDeactivated As Boolean = False
                            Try
                                Log.Debug("SetForwardInfo-Reset 4b")
                                If Not ignoreWhileLocked Then
                                    ResetForwardInfo()
                                Else
                                    bOofDeactivated = True
                                    Log.Debug("SetForwardInfo-Reset: Skip ResetForwardInfo, ignoreWhileLocked is TRUE")
                                End If
                            Catch ex As Exception
                                Log.Error("SetForwardInfo-Reset ERROR: {0}", ex.ToString())
                            End Try
                            Log.Trace("SetForwardInfo-Reset Done")
                            Log.Debug("SetForwardInfo Create Rule: " & cWS.ewsMailbox.EmailAddress)
                            ' When ignoreWhileLocked skipped the reset above, this runs it anyway.
                            ' Either way the old forwarding is removed once before the new rule is
                            ' created. ResetForwardInfo logs its own failures.
                            If bOofDeactivated Then
                                ResetForwardInfo()
                            End If
                            cWS.ewsService.CreateRule(rule, True)
                        Else
                            Dim sLogInfo As String = "SetForwardInfo - Rule is same, continue! User: " & User.Mail
                            Log.Info("SetForwardInfo - Rule is same, continue! User: " & User.Mail)
                            gSettings.InfoMessages.Add(sLogInfo)
                        End If
                    Else
                        ' With no existing rule, the reset still runs unless ignoreWhileLocked is
                        ' set. It can clear AD forwarding when DeleteADForwardingToo is set, and
                        ' it opens the session for User.Mail before the rule is created.
                        Try
                            Log.Debug("SetForwardInfo-Reset 4c")
                            If Not ignoreWhileLocked Then
                                ResetForwardInfo()
                            Else
                                Log.Debug("SetForwardInfo-Reset: Skip ResetForwardInfo, ignoreWhileLocked is TRUE")
                            End If
                        Catch ex As Exception
                            Log.Error("SetForwardInfo-Reset ERROR: {0}", ex.ToString())
                        End Try
                        Log.Trace("SetForwardInfo-Reset Done")
                        Log.Debug("SetForwardInfo 7b: Mailbox: " & cWS.ewsMailbox.EmailAddress)
                        cWS.ewsService.CreateRule(rule, True)
                    End If
                End If
            Else    'leere Weiterleitungsadresse
                Try
                    Log.Debug("SetForwardInfo-Reset 1")
                    If Not ignoreWhileLocked Then
                        ResetForwardInfo()
                    Else
                        Log.Debug("SetForwardInfo-Reset: Skip ResetForwardInfo, ignoreWhileLocked is TRUE")
                    End If
                Catch ex As Exception
                    Log.Error("SetForwardInfo-Reset ERROR: {0}", ex.ToString())
                End Try
                Log.Trace("SetForwardInfo-Reset Done")
            End If

        End If
        Log.Trace("SetForwardInfo 8 Exit")
    End Sub

    ''' <summary>
    ''' Builds the wanted forward rule from User and settings. Actions are forward-as-attachment,
    ''' redirect or forward to User.AltRecipientmail, plus delete when the mailbox should not keep a
    ''' copy. Conditions are addressed-to-me, sent-to User.Mail, and an end date from
    ''' User.OofSettings. Exceptions are private items, meeting requests, sender strings, and mail
    ''' sent to the forward target. Each optional part is wrapped in its own Try, so a failure only
    ''' logs and leaves that part out.
    ''' </summary>
    Private Function CreateForwardRule(info As ForwardInfo) As Rule
        Dim rule As New Rule With {
            .DisplayName = "CI-Out-of-Office-Manager",
            .Actions = New RuleActions()
        }
        ' Der Aktionen-Teil

        If DeleteForwardUser = False Then
            ' A missing target address is looked up from the account name in User.AltRecipient and
            ' stored on User, so later calls reuse it.
            If String.IsNullOrEmpty(User.AltRecipientmail) Then
                User.AltRecipientmail = UserFromAnyWhere.Instance.GetUserBysAmAccountName(User.AltRecipient).Mail
            End If
        End If
        Dim bRedirect As Boolean = RedirectInsteadOfForward

        ' weiterleiten an Empfänger(in)
        If gSettings.hk.ForwardInRuleAsAttachent Then
            ' The as-attachment action is added even when DeleteForwardUser is set, and it ignores
            ' RedirectInsteadOfForward.
            rule.Actions.ForwardAsAttachmentToRecipients.Add(New Mailbox(User.AltRecipientmail))
        Else
            If DeleteForwardUser = False Then
                If bRedirect Then
                    rule.Actions.RedirectToRecipients.Add(New Mailbox(User.AltRecipientmail))
                Else
                    rule.Actions.ForwardToRecipients.Add(New Mailbox(User.AltRecipientmail))
                End If
            End If
        End If

        ' Without DeliverAndRedirect, the rule also deletes the original, so only the forward
        ' target keeps the message.
        If info.DeliverAndRedirect = False Then
            rule.Actions.Delete = True
        End If

        ' Der Bedingungen-Teil.
        If SentToOrCcMe Then
            Try
                Log.Debug("SentToOrCcMe = TRUE")
                If rule.Conditions Is Nothing Then
                    Log.Trace("SentToOrCcMe NEW")
                    rule.Conditions = New RuleConditions()
                End If
                rule.Conditions.SentToOrCcMe = True
                Log.Trace("CONDITION SET SentToOrCcMe")
            Catch ex As Exception
                Log.Error("ERROR SentToOrCcMe: " & ex.Message)
            End Try
        End If
        If SentToMe Then
            Try
                Log.Debug("SentToMe = TRUE")
                If rule.Conditions Is Nothing Then
                    Log.Trace("SentToMe NEW")
                    rule.Conditions = New RuleConditions()
                End If
                Dim sentToAddress As New Mailbox() With {
                    .EmailAddress = User.Mail
                }
                rule.Conditions.SentToAddresses.Add(sentToAddress)
                Log.Trace("CONDITION SET SentToMe")
            Catch ex As Exception
                Log.Error("ERROR SentToOrCcMe: " & ex.Message)
            End Try
        End If

        ' Reads User.OofSettings.Duration, so User.OofSettings must be set before this is called.
        ' Only EndDate is set on the range; no start date is given.
        If Not User.OofSettings.Duration Is Nothing Then
            Try
                Log.Debug("DateRange")
                If rule.Conditions Is Nothing Then
                    Log.Trace("DateRange NEW")
                    rule.Conditions = New RuleConditions()
                End If
                Dim rpdr As New RulePredicateDateRange() With {
                    .EndDate = User.OofSettings.Duration.EndTime
                }
                rule.Conditions.WithinDateRange = rpdr
                Log.Trace("CONDITION SET DateRange")
            Catch ex As Exception
                Log.Error("ERROR DateRange: " & ex.Message)
            End Try
        End If

        ' Die Ausnahmen.
        If IgnorePrivate Then
            Try
                Log.Debug("IgnorePrivate = TRUE")
                If rule.Exceptions Is Nothing Then
                    Log.Trace("IgnorePrivate NEW")
                    rule.Exceptions = New RuleExceptions()
                End If
                rule.Exceptions.Sensitivity = Sensitivity.Private
                Log.Trace("CONDITION SET IgnorePrivate")
            Catch ex As Exception
                Log.Error("ERROR IgnorePrivate: " & ex.Message)
            End Try
        End If

        If IgnoreMeetingRequest Then
            Try
                Log.Debug("IgnoreCalendarEntry = TRUE")
                If rule.Exceptions Is Nothing Then
                    Log.Trace("IgnoreCalendarEntry NEW")
                    rule.Exceptions = New RuleExceptions()
                End If

                rule.Exceptions.IsMeetingRequest = True
                Log.Trace("CONDITION SET IgnoreCalendarEntry")
            Catch ex As Exception
                Log.Error("ERROR IgnoreCalendarEntry: " & ex.Message)
            End Try
        End If

        ' Ausnahme mit Absender E-Mail-Adresse.
        If Not String.IsNullOrEmpty(ContainsSenderStrings) Then
            Try
                Log.Debug("ContainsSenderStrings")
                If rule.Exceptions Is Nothing Then
                    Log.Trace("ContainsSenderStrings EXCEPTION NEW")
                    rule.Exceptions = New RuleExceptions()
                End If
                ' The list is split on ';' with no trimming. "a;b;" adds "a", "b" and an empty
                ' string. The order kept here matters, because CompareForwardRuleIsEqual compares
                ' these entries position by position and with exact case.
                Dim xx() As String = ContainsSenderStrings.Split(";"c)
                For i As Integer = 0 To xx.Length - 1
                    rule.Exceptions.ContainsSenderStrings.Add(xx(i))
                    Log.Trace("ContainsSenderStrings EXCEPTION ADDED: " & xx(i))
                Next
                Log.Trace("EXCEPTION SET ContainsSenderStrings")
            Catch ex As Exception
                Log.Error("ERROR ContainsSenderStrings: " & ex.Message)
            End Try
        End If

        ' Not controlled by any flag. Every rule built here excludes mail addressed to the forward
        ' target itself.
        Try
            Log.Debug("SendExceptDelegate = TRUE")
            If rule.Exceptions Is Nothing Then
                Log.Trace("SendExceptDelegate NEW")
                rule.Exceptions = New RuleExceptions()
            End If
            rule.Exceptions.SentToAddresses.Add(New Mailbox(User.AltRecipientmail))
            Log.Trace("CONDITION SET SendExceptDelegate")
        Catch ex As Exception
            Log.Error("ERROR SendExceptDelegate: " & ex.Message)
        End Try


        rule.IsEnabled = True

        Return rule
    End Function

    ''' <summary>
    ''' Returns True when the existing rule (rule1) matches the wanted rule (rule2) in the parts
    ''' this code sets. Those parts are the recipient lists of the three actions, compared by
    ''' position and ignoring case, Delete, SentToOrCcMe, the SentToAddresses condition, the
    ''' date-range end in UTC, sensitivity, meeting-request and sender-string exceptions, and
    ''' IsEnabled. The name, the exception list of sent-to addresses, and any part not listed are
    ''' not compared. An exception while reading any list entry counts as not equal.
    ''' </summary>
    Private Function CompareForwardRuleIsEqual(info As ForwardInfo, rule1 As Rule, rule2 As Rule) As Boolean
        If rule1 Is Nothing Then
            Return False
        End If
        If rule2 Is Nothing Then
            Return False
        End If

        ' Die Aktionen vergleichen.
        If rule1.Actions Is Nothing AndAlso rule2 IsNot Nothing Then Return False
        If rule1.Actions IsNot Nothing Then
            If rule2.Actions Is Nothing Then Return False

            ' A count mismatch settles the question before any element is read, so the loops below
            ' can safely index rule2 with rule1's positions.
            If rule1.Actions.ForwardAsAttachmentToRecipients.Count <> rule2.Actions.ForwardAsAttachmentToRecipients.Count Then Return False
            If rule1.Actions.ForwardAsAttachmentToRecipients.Count > 0 Then
                For i As Integer = 0 To rule1.Actions.ForwardAsAttachmentToRecipients.Count - 1
                    Try
                        Dim fm1 As Mailbox = rule1.Actions.ForwardAsAttachmentToRecipients(i)
                        Dim fm2 As Mailbox = rule2.Actions.ForwardAsAttachmentToRecipients(i)
                        If fm1.EmailAddress.ToLower() <> fm2.EmailAddress.ToLower() Then Return False
                    Catch ex As Exception
                        Return False
                    End Try
                Next
            End If

            If rule1.Actions.ForwardToRecipients.Count <> rule2.Actions.ForwardToRecipients.Count Then Return False
            If rule1.Actions.ForwardToRecipients.Count > 0 Then
                For i As Integer = 0 To rule1.Actions.ForwardToRecipients.Count - 1
                    Try
                        Dim fm1 As Mailbox = rule1.Actions.ForwardToRecipients(i)
                        Dim fm2 As Mailbox = rule2.Actions.ForwardToRecipients(i)
                        If fm1.EmailAddress.ToLower() <> fm2.EmailAddress.ToLower() Then Return False
                    Catch ex As Exception
                        Return False
                    End Try
                Next
            End If

            If rule1.Actions.RedirectToRecipients.Count <> rule2.Actions.RedirectToRecipients.Count Then Return False
            If rule1.Actions.RedirectToRecipients.Count > 0 Then
                For i As Integer = 0 To rule1.Actions.RedirectToRecipients.Count - 1
                    Try
                        Dim fm1 As Mailbox = rule1.Actions.RedirectToRecipients(i)
                        Dim fm2 As Mailbox = rule2.Actions.RedirectToRecipients(i)
                        If fm1.EmailAddress.ToLower() <> fm2.EmailAddress.ToLower() Then Return False
                    Catch ex As Exception
                        Return False
                    End Try
                Next
            End If

            If rule1.Actions.Delete <> rule2.Actions.Delete Then Return False
        End If

        ' Die Bedingungen vergleichen.
        If rule1.Conditions Is Nothing AndAlso rule2.Conditions IsNot Nothing Then Return False
        If rule1.Conditions IsNot Nothing Then
            If rule2.Conditions Is Nothing Then Return False

            If rule1.Conditions.SentToOrCcMe <> rule2.Conditions.SentToOrCcMe Then Return False
            If rule1.Conditions.SentToAddresses.Count <> rule2.Conditions.SentToAddresses.Count Then Return False
            If rule1.Conditions.SentToAddresses.Count > 0 Then
                For i As Integer = 0 To rule1.Conditions.SentToAddresses.Count - 1
                    Try
                        Dim fm1 As Mailbox = rule1.Conditions.SentToAddresses(i)
                        Dim fm2 As Mailbox = rule2.Conditions.SentToAddresses(i)
                        If fm1.EmailAddress.ToLower() <> fm2.EmailAddress.ToLower() Then Return False
                    Catch ex As Exception
                        Return False
                    End Try
                Next
            End If

            If rule1.Conditions.WithinDateRange Is Nothing AndAlso rule2.Conditions.WithinDateRange IsNot Nothing Then Return False
            If rule1.Conditions.WithinDateRange IsNot Nothing Then
                If rule2.Conditions.WithinDateRange Is Nothing Then Return False
                Try
                    ' Both ends are taken to UTC before comparing. The same instant stored as UTC
                    ' on the server and as local time in the new rule therefore still counts as
                    ' equal; for example, 07:00 UTC and 09:00 at UTC+2 match.
                    Dim pdr1 As DateTime = rule1.Conditions.WithinDateRange.EndDate.ToUniversalTime()
                    Dim pdr2 As DateTime = rule2.Conditions.WithinDateRange.EndDate.ToUniversalTime()
                    If DateTime.Compare(pdr1, pdr2) <> 0 Then
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        ' Die Ausnahmen vergleichen.
        If rule1.Exceptions IsNot Nothing Then
            If rule2.Exceptions Is Nothing Then Return False

            If rule1.Exceptions.Sensitivity <> rule2.Exceptions.Sensitivity Then Return False
            If rule1.Exceptions.IsMeetingRequest <> rule2.Exceptions.IsMeetingRequest Then Return False
            If rule1.Exceptions.ContainsSenderStrings.Count <> rule2.Exceptions.ContainsSenderStrings.Count Then Return False
            If rule1.Exceptions.ContainsSenderStrings.Count > 0 Then
                For i As Integer = 0 To rule1.Exceptions.ContainsSenderStrings.Count - 1
                    Try
                        Dim sd1 As String = rule1.Exceptions.ContainsSenderStrings(i)
                        Dim sd2 As String = rule2.Exceptions.ContainsSenderStrings(i)
                        ' Sender strings are compared exactly, with case, unlike the addresses
                        ' above.
                        If sd1 <> sd2 Then Return False
                    Catch ex As Exception
                        Return False
                    End Try
                Next
            End If
        End If

        ' Den Status vergleichen.
        If rule1.IsEnabled <> rule2.IsEnabled Then Return False

        ' Die Regeln sind identisch.
        Return True
    End Function

    ''' <summary>
    ''' With ForwardOverADOnly, only the AD forwarding is cleared, and only when AD is connected.
    ''' Otherwise AD forwarding is also cleared when DeleteADForwardingToo is set, then a session is
    ''' opened for User.Mail and the forward rule is deleted. Every failure is logged and none
    ''' reaches the caller, which SetForwardInfo relies on when it calls this outside a Try.
    ''' </summary>
    Public Sub ResetForwardInfo()
        Try
            If gSettings.hk.ForwardOverADOnly Then
                If ADConnected Then
                    myADcontroller.ResetForwardingAddressForUser(User)
                Else
                    Log.Debug("ResetForwardInfo DeleteADForwardingToo AD NOT connected!")
                End If
            Else
                If ADConnected Then
                    If gSettings.hk.DeleteADForwardingToo Then
                        myADcontroller.ResetForwardingAddressForUser(User)
                    End If
                Else
                    Log.Debug("ResetForwardInfo AD NOT connected!")
                End If

                If cWS Is Nothing Then
                    cWS = New clsWebService(gSettings.hk, False)
                End If
                If Not cWS.InitSession2010(User.Mail) Then
                    Log.Error("ResetForwardInfo Can't InitSession: " & User.Mail)

                    Return
                End If

                DeleteRule()
            End If
        Catch ex As Exception
            Log.Error(String.Format("ERROR ResetForwardInfo: {0}", ex.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the forward rule that cWS reports for the current session's mailbox, if there is
    ''' one. A failure is logged and also added to gSettings.ErrorMessages so it appears in the
    ''' run's error list.
    ''' </summary>
    Private Function DeleteRule() As Boolean
        Try
            Log.Trace("DeleteRule Start")
            Dim xForwardRule As Rule = cWS.GetForWardRuleAsRule
            Log.Trace("DeleteRule 1")
            If xForwardRule IsNot Nothing Then
                Log.Debug("DeleteRule 2")
                cWS.ewsService.DeleteRule(xForwardRule.Id)
                Log.Debug("DeleteDelegate 3")
            End If
        Catch ex As Exception
            Dim sLogInfo As String = "DeleteRule Ex: " & User.Mail & " --- " & ex.ToString()
            Log.Error(sLogInfo)
            gSettings.ErrorMessages.Add(sLogInfo)
        End Try
        Log.Trace("DeleteRule end")
    End Function

    ''' <summary>
    ''' Clears every forward-target field on User, including xData 1 to 14, so template variables
    ''' for the forward target expand to empty text when forwarding is off.
    ''' </summary>
    Private Sub BlankValuesForForwarding()
        User.AltRecipient = String.Empty
        User.AltRecipientmail = String.Empty
        User.AltRecipienttelephoneNumber = String.Empty
        User.AltRecipientMobile = String.Empty
        User.AltRecipientfacsimileTelephoneNumber = String.Empty
        User.AltRecipienthomePhone = String.Empty
        User.altgivenName = String.Empty
        User.altsn = String.Empty
        User.altTitle = String.Empty
        User.altDisplayname = String.Empty
        User.altPhysicalDeliveryOfficeName = String.Empty

        For i As Integer = 1 To 14
            User.xData(i) = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' Fills User's forward-target fields from a directory lookup of info.AltRecipient, but only
    ''' when info.Enabled is set. When the lookup fails and the value ends with one fixed domain,
    ''' the part before '@' is tried again with a second fixed domain. When no user is found, the
    ''' fields keep whatever values they had before.
    ''' </summary>
    Private Sub SetValuesForForwarding(info As ForwardInfo)
        If info.Enabled Then
            Dim forwardUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(info.AltRecipient)
            If forwardUser Is Nothing AndAlso info.AltRecipient.EndsWith("@customer.example") Then
                Dim xss As String = info.AltRecipient.Substring(0, info.AltRecipient.IndexOf("@"))
                xss &= "@subsidiary.example"
                forwardUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(xss)
            End If
            If forwardUser IsNot Nothing Then
                User.AltRecipient = forwardUser.OurDisplayName
                User.AltRecipientmail = forwardUser.Mail
                User.AltRecipienttelephoneNumber = forwardUser.TelephoneNumber
                User.AltRecipientMobile = forwardUser.mobile
                User.AltRecipientfacsimileTelephoneNumber = forwardUser.FacsimileTelephoneNumber
                User.AltRecipienthomePhone = forwardUser.homePhone
                User.altgivenName = forwardUser.givenName
                User.altsn = forwardUser.sn
                User.altTitle = forwardUser.title
                User.altDisplayname = forwardUser.DisplayName
                User.altPhysicalDeliveryOfficeName = forwardUser.PhysicalDeliveryOfficeName

                For i As Integer = 1 To 14
                    User.xData(i) = forwardUser.xData(i)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves a return date past follow-on absences. Each pass looks for appointments whose From
    ''' equals StartDate or one of the Ddiff-1 days before it. A match sets the result to
    ''' AddWorkingDays(end date, 1), and the next pass starts from there. It stops when a pass finds
    ''' no match, or after 50 passes. For example, with StartDate the 10th and Ddiff 3, From values
    ''' of the 10th, 9th and 8th match, and an absence from the 9th to the 12th gives
    ''' AddWorkingDays(12th, 1).
    ''' </summary>
    Private Function CheckReturnDate(Appointments As List(Of UserPropertiesInfo), StartDate As Date, Ddiff As Integer, str_usr As String) As Date
        Dim ret2 As Date = StartDate
        Dim xi As Integer = 0
        Do
            xi += 1
            Dim iact As Integer = 0
            Dim dcurr As Date = StartDate
            For i2 As Integer = 0 To Appointments.Count - 1
                For iday As Integer = 0 To Ddiff - 1
                    ' The comparison is an exact Date equality, so an appointment only matches
                    ' when its From carries the same time of day as the tested day, midnight here.
                    If Appointments(i2).From = dcurr.AddDays(-iday) Then
                        iact += 1
                        Dim dax As Date = Appointments(i2).To

                        ' An end before the start is treated as a one-day absence on the From
                        ' date.
                        If Appointments(i2).To < Appointments(i2).From Then dax = Appointments(i2).From

                        ' DateSerial drops the time of day before the working-day step, so the new
                        ' StartDate for the next pass is at midnight.
                        dax = DateSerial(dax.Year, dax.Month, dax.Day)
                        ret2 = AddWorkingDays(dax, 1)
                        Exit For
                    End If
                Next
            Next
            ' When several appointments match in one pass, the last one in the list sets ret2. The
            ' cap of 50 stops a chain of matches that never ends.
            If xi = 50 Then
                Log.Debug("CheckReturnDate: Exit Loop")
                Return ret2
            End If
            If iact = 0 Then
                Return ret2
            End If
            StartDate = ret2
        Loop

    End Function

    ''' <summary>
    ''' Extends the end of an absence over appointments that start right after it. The tested days
    ''' run from StartDate+1 up to AddWorkingDays(StartDate, 1). For example, if that returns the
    ''' 17th for the 14th, then ireturnday is 3 and From values of the 17th, 16th and 15th match. A
    ''' match makes its end, with time of day kept, the new end, and the search repeats from it, for
    ''' at most 50 passes.
    ''' </summary>
    Private Function CheckUntilDate(Appointments As List(Of UserPropertiesInfo), StartDate As Date, str_usr As String) As Date
        Dim ret2 As Date = StartDate
        Dim xi As Integer = 0
        Do
            xi += 1
            Dim iact As Integer = 0
            Dim dcurr As Date = AddWorkingDays(StartDate, 1)
            ' DateDiff returns a Long. Option Strict Off lets it narrow into this Integer without
            ' a cast.
            Dim ireturnday As Integer = DateDiff(DateInterval.Day, StartDate, dcurr)
            For i2 As Integer = 0 To Appointments.Count - 1
                For iday As Integer = 0 To ireturnday - 1
                    If Appointments(i2).From = dcurr.AddDays(-iday) Then
                        iact += 1
                        Dim dax As Date = Appointments(i2).To

                        If Appointments(i2).To < Appointments(i2).From Then dax = Appointments(i2).From

                        ret2 = dax

                        Exit For
                    End If
                Next
            Next
            If xi = 50 Then
                Log.Debug("CheckUntilDate: Exit Loop")
                Return ret2
            End If
            If iact = 0 Then
                Return ret2
            End If
            StartDate = ret2
        Loop
    End Function

    ''' <summary>
    ''' Opens a session for User.Mail and reads the OWA options of smail through it. The result is
    ''' the HTML signature, String.Empty when no options come back, and Nothing when the session
    ''' fails or an exception was caught and logged.
    ''' </summary>
    Public Function GetOwaSignature(smail As String) As String
        Try
            If cWS Is Nothing Then cWS = New clsWebService(gSettings.hk, False)
            If Not cWS.InitSession2010(User.Mail) Then Return Nothing

            Dim options As OwaOptions = GetOptionsFromMailbox(smail)
            If options IsNot Nothing Then Return options.SignatureHtml
            Return String.Empty
        Catch ex As Exception
            Log.Error("ERROR GetOwaSignature: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Prepares User for one template and expands it. It sets the forward-target fields and the
    ''' absence dates, extends the end over follow-on appointments, computes the return day, and
    ''' chooses the forward-notice texts. It then picks HTML or text replacement from the markup it
    ''' finds, and finishes with the file-name and cleanup passes. STemplateName serves as the file
    ''' name whose base name feeds the @@…OfFile variables.
    ''' </summary>
    Public Function ReplaceTextVariables(STemplateName As String, source As String, Appointments As List(Of UserPropertiesInfo), forwardInfo As ForwardInfo, AInfo As UserPropertiesInfo, MessageIsForExternal As Boolean, cSettings As Settings) As String

        If forwardInfo.Enabled Then
            SetValuesForForwarding(forwardInfo)
        Else
            BlankValuesForForwarding()
        End If

        User.oofFrom = AInfo.From.ToString
        User.oofTo = AInfo.To.ToString
        User.oofTimeFrom = AInfo.TFrom
        User.oofTimeTo = AInfo.TTo

        ' Replaces the plain end date set just above with the end extended by CheckUntilDate.
        ' oofTo ends up as a date string with its time of day.
        User.oofTo = CheckUntilDate(Appointments, AInfo.To, User.Login).ToString

        User.personalInfo = AInfo.NoteXtnd
        Try
            ' When start and extended end parse to the same date and time, the absence becomes a
            ' single-day one: oofAt takes the date and oofFrom and oofTo are emptied. CDate
            ' follows the current culture. When parsing throws, the raw strings are compared
            ' instead.
            If CDate(User.oofFrom) = CDate(User.oofTo) Then
                User.oofAt = User.oofTo
                User.oofFrom = ""
                User.oofTo = ""
            Else
                User.oofAt = ""
            End If
        Catch ex As Exception
            If User.oofFrom = User.oofTo Then
                User.oofAt = User.oofTo
                User.oofFrom = ""
                User.oofTo = ""
            Else
                User.oofAt = ""
            End If
        End Try

        ' The forward notice is empty only when forwarding is enabled and not InfoOnly. When
        ' forwarding is disabled or only informational, the standard texts are used.
        If forwardInfo.Enabled Then
            str_isMailForward = ""
            str_isMailForwardOL = ""
            If forwardInfo.InfoOnly Then
                str_isMailForward = str_isMailForwardStandard
                str_isMailForwardOL = str_isMailForwardStandardOL
            Else
                str_isMailForward = ""
                str_isMailForwardOL = ""
            End If
        Else
            str_isMailForward = str_isMailForwardStandard
            str_isMailForwardOL = str_isMailForwardStandardOL
        End If

        Dim xBackFromLeave As Date = AInfo.To

        ' The return day is the working day after the absence's end date, with the time dropped.
        ' The gap in days becomes the window CheckReturnDate searches. For example, an end of the
        ' 14th at 17:00 becomes the 14th at midnight; if AddWorkingDays gives the 17th, the window
        ' is 3 days.
        xBackFromLeave = DateSerial(xBackFromLeave.Year, xBackFromLeave.Month, xBackFromLeave.Day)
        Dim xback As Date = AddWorkingDays(xBackFromLeave, 1)
        Dim ireturnday As Integer = DateDiff(DateInterval.Day, xBackFromLeave, xback)
        xback = CheckReturnDate(Appointments, xback, ireturnday, User.Login)

        User.oofBack = xback
        Dim oReplacements As New clsOoFReplacement

        ' Both markers become "##empty", which MakeReplacementsAfterConvert later removes with
        ' ReplaceByType. Only the "[##OOFParameter" prefix is replaced, so any text after it in
        ' the bracket stays.
        source = source.Replace("##NoForwardRequired", "##empty")
        source = source.Replace("[##OOFParameter", "##empty")

        ' Same markup test as getOofMessageRepresentation, but every check is lower-cased and
        ' "<br>" is not among them. A text with only "<br>" tags therefore takes the text path.
        Dim hasBody As Boolean = False
        If source.ToLower.IndexOf("<body") > -1 Then
            hasBody = True
        End If
        If Not hasBody AndAlso source.ToLower.IndexOf("<div>") > -1 Then
            hasBody = True
        End If
        If Not hasBody AndAlso source.ToLower.IndexOf("<br />") > -1 Then
            hasBody = True
        End If
        If Not hasBody AndAlso source.ToLower.IndexOf("<font>") > -1 Then
            hasBody = True
        End If

        ' Both calls return an OofUser that is assigned back to User, so the replacement passes
        ' below read the object they returned.
        User = clsReplacements.AutoAddGroupAtRuntime(User, CISignSettings)
        User = clsReplacements.ReplaceInVariable(User, CISignSettings)

        If hasBody Then
            Dim si As String = oReplacements.ReplaceHTMVariable(User, source, MessageIsForExternal, cSettings)
            ' A template name without '.' makes MakeReplacementsAfterConvert's Substring throw.
            ' Its Catch then returns the text after the HTML replacement, without any of its own
            ' passes.
            si = MakeReplacementsAfterConvert(myFormat.htm, STemplateName, si, User, CISignSettings)
            Return si
        Else
            Dim si As String = oReplacements.ReplaceTxTVariable(User, source, MessageIsForExternal, cSettings)
            si = MakeReplacementsAfterConvert(myFormat.txt, STemplateName, si, User, CISignSettings)
            Return si
        End If
    End Function

    ''' <summary>
    ''' Fills the file-name variables from FilenameSave's base name (after the last '\', before the
    ''' last '.') and then runs the clsReplacements passes in a fixed order. For htm, named and
    ''' numeric German umlaut entities are decoded first so the passes see plain characters. Unlike
    ''' MakeReplacementsAfterConvert, a name without '.' is allowed, and there is no outer Try.
    ''' </summary>
    Private Function MakeReplacementsBevoreConvert(myExtension As myFormat, FilenameSave As String, g As String, cUser As OofUser, mySettings As clsCISignSettings) As String
        Dim fileBaseName As String = FilenameSave.Substring(FilenameSave.LastIndexOf("\") + 1)
        If fileBaseName.Contains(".") Then fileBaseName = fileBaseName.Substring(0, fileBaseName.LastIndexOf("."))

        If myExtension = myFormat.htm Then
            g = g.Replace("&szlig;", "ß").Replace("&auml;", "ä").Replace("&Auml;", "Ä").Replace("&ouml;", "ö").Replace("&Ouml;", "Ö").Replace("&uuml;", "ü").Replace("&Uuml;", "Ü")
            g = g.Replace("&#223;", "ß").Replace("&#228;", "ä").Replace("&#196;", "Ä").Replace("&#246;", "ö").Replace("&#214;", "Ö").Replace("&#252;", "ü").Replace("&#220;", "Ü")
        End If

        Try
            ' @@r2cOfFile becomes the last two characters of the base name. The form with a
            ' trailing space is replaced first, so that space is consumed: with base "Std_DE", "x
            ' @@r2cOfFile y" becomes "x DEy". A name shorter than 2 characters throws, and the
            ' empty Catch leaves the placeholder in the text.
            Dim lcOfFile As String = fileBaseName.Substring(fileBaseName.Length - 2, 2)
            g = Replace(g, "@@r2cOfFile ", lcOfFile)
            g = Replace(g, "@@r2cOfFile", lcOfFile)
        Catch
        End Try
        Try
            ' @@l2cOfFile takes the first two characters. Here a too-short name removes the
            ' placeholder instead.
            Dim lcOfFile As String = fileBaseName.Substring(0, 2)
            g = Replace(g, "@@l2cOfFile ", lcOfFile)
            g = Replace(g, "@@l2cOfFile", lcOfFile)
        Catch ex As Exception
            Log.Debug("ERROR l2c EX: " & ex.ToString)
            g = Replace(g, "@@l2cOfFile", "")
        End Try

        Dim strXPsOfFile As String = fileBaseName
        Dim strXPcOfFile As String = fileBaseName
        Dim strXPeOfFile As String = fileBaseName

        Try
            ' @@xPsOfFile is the part before the first start separator. With "_" as separator,
            ' "OOF_DE_ext" gives "OOF".
            Dim iStart As Integer = strXPsOfFile.IndexOf(mySettings.INI_SepStart)
            If iStart > -1 Then
                strXPsOfFile = strXPsOfFile.Substring(0, iStart)
                g = Replace(g, "@@xPsOfFile ", strXPsOfFile)
                g = Replace(g, "@@xPsOfFile", strXPsOfFile)
            Else
                g = Replace(g, "@@xPsOfFile", "")
            End If
        Catch ex As Exception
            Log.Debug("ERROR xPsOfFile EX: " & ex.ToString)
            g = Replace(g, "@@xPsOfFile", "")
        End Try

        Try
            ' @@xPcOfFile is the text after the first middle-start separator, up to the next
            ' middle-end separator. The +1 skips exactly one character, so a separator is taken as
            ' one character long. With "_" for both, "OOF_DE_ext" gives "DE".
            Dim iMiddle As Integer = strXPcOfFile.IndexOf(mySettings.INI_SepMidS)
            If iMiddle > -1 Then
                strXPcOfFile = strXPcOfFile.Substring(iMiddle + 1)
                Dim iMiddle2 As Integer = strXPcOfFile.IndexOf(mySettings.INI_SepMidE)
                If iMiddle2 > -1 Then
                    strXPcOfFile = strXPcOfFile.Substring(0, iMiddle2)
                    g = Replace(g, "@@xPcOfFile ", strXPcOfFile)
                    g = Replace(g, "@@xPcOfFile", strXPcOfFile)
                Else
                    g = Replace(g, "@@xPcOfFile", "")
                End If
            Else
                g = Replace(g, "@@xPcOfFile", "")
            End If
        Catch ex As Exception
            Log.Debug("ERROR xPcOfFile EX: " & ex.ToString)
            g = Replace(g, "@@xPcOfFile", "")
        End Try

        Try
            ' @@xPeOfFile is the part after the last end separator. "OOF_DE_ext" with "_" gives
            ' "ext". The +1 again assumes a one-character separator.
            Dim iEnd As Integer = strXPeOfFile.LastIndexOf(mySettings.INI_SepEnd)
            If iEnd > -1 Then
                strXPeOfFile = strXPeOfFile.Substring(iEnd + 1)
                g = Replace(g, "@@xPeOfFile ", strXPeOfFile)
                g = Replace(g, "@@xPeOfFile", strXPeOfFile)
            Else
                g = Replace(g, "@@xPeOfFile", "")
            End If
        Catch ex As Exception
            Log.Debug("ERROR xPeOfFile EX: " & ex.ToString)
            g = Replace(g, "@@xPeOfFile", "")
        End Try

        ' These passes run in this order, each on the output of the one before.
        g = clsReplacements.ReplaceByRbCfG(g, fileBaseName, cUser, Nothing, mySettings)

        g = clsReplacements.ReplaceFormatRbc(g, fileBaseName, myExtension, cUser, mySettings)
        g = clsReplacements.DeleteIfEmpty(g, cUser, mySettings)

        'ReplaceGroup
        g = clsReplacements.ReplaceByMemberOrOU(g, cUser, mySettings)
        g = clsReplacements.ReplaceByDate(g, String.Empty, cUser, mySettings)

        Return g
    End Function

    Private Function MakeReplacementsAfterConvert(myExtension As myFormat, FilenameSave As String, g As String, cUser As OofUser, mySettings As clsCISignSettings) As String
        Try
            Dim fileBaseName As String = FilenameSave.Substring(FilenameSave.LastIndexOf("\") + 1)
            ' No bounds check here: a base name without '.' gives LastIndexOf -1, Substring
            ' throws, and the outer Catch ends the method.
            fileBaseName = fileBaseName.Substring(0, fileBaseName.LastIndexOf("."))

            ' Decoding first lets the replacement passes match plain umlauts. Re-encoding at the
            ' end turns numeric forms into named ones too; "&#228;" ends as "&auml;".
            If myExtension = myFormat.htm Then
                g = g.Replace("&szlig;", "ß").Replace("&auml;", "ä").Replace("&Auml;", "Ä").Replace("&ouml;", "ö").Replace("&Ouml;", "Ö").Replace("&uuml;", "ü").Replace("&Uuml;", "Ü")
                g = g.Replace("&#223;", "ß").Replace("&#228;", "ä").Replace("&#196;", "Ä").Replace("&#246;", "ö").Replace("&#214;", "Ö").Replace("&#252;", "ü").Replace("&#220;", "Ü")
            End If

            Try
                Dim lcOfFile As String = fileBaseName.Substring(fileBaseName.Length - 2, 2)
                g = Replace(g, "@@r2cOfFile ", lcOfFile)
                g = Replace(g, "@@r2cOfFile", lcOfFile)
            Catch
            End Try
            Try
                Dim lcOfFile As String = fileBaseName.Substring(0, 2)
                g = Replace(g, "@@l2cOfFile ", lcOfFile)
                g = Replace(g, "@@l2cOfFile", lcOfFile)
            Catch ex As Exception
                Log.Debug("ERROR l2c EX: " & ex.ToString)
                g = Replace(g, "@@l2cOfFile", "")
            End Try

            Dim strXPsOfFile As String = fileBaseName
            Dim strXPcOfFile As String = fileBaseName
            Dim strXPeOfFile As String = fileBaseName

            Try
                Dim iStart As Integer = strXPsOfFile.IndexOf(mySettings.INI_SepStart)
                If iStart > -1 Then
                    strXPsOfFile = strXPsOfFile.Substring(0, iStart)
                    g = Replace(g, "@@xPsOfFile ", strXPsOfFile)
                    g = Replace(g, "@@xPsOfFile", strXPsOfFile)
                Else
                    g = Replace(g, "@@xPsOfFile", "")
                End If
            Catch ex As Exception
                Log.Debug("ERROR xPsOfFile EX: " & ex.ToString)
                g = Replace(g, "@@xPsOfFile", "")
            End Try

            Try
                Dim iMiddle As Integer = strXPcOfFile.IndexOf(mySettings.INI_SepMidS)
                If iMiddle > -1 Then
                    strXPcOfFile = strXPcOfFile.Substring(iMiddle + 1)
                    Dim iMiddle2 As Integer = strXPcOfFile.IndexOf(mySettings.INI_SepMidE)
                    If iMiddle2 > -1 Then
                        strXPcOfFile = strXPcOfFile.Substring(0, iMiddle2)
                        g = Replace(g, "@@xPcOfFile ", strXPcOfFile)
                        g = Replace(g, "@@xPcOfFile", strXPcOfFile)
                    Else
                        g = Replace(g, "@@xPcOfFile", "")
                    End If
                Else
                    g = Replace(g, "@@xPcOfFile", "")
                End If
            Catch ex As Exception
                Log.Debug("ERROR xPcOfFile EX: " & ex.ToString)
                g = Replace(g, "@@xPcOfFile", "")
            End Try

            Try
                Dim iEnd As Integer = strXPeOfFile.LastIndexOf(mySettings.INI_SepEnd)
                If iEnd > -1 Then
                    strXPeOfFile = strXPeOfFile.Substring(iEnd + 1)
                    g = Replace(g, "@@xPeOfFile ", strXPeOfFile)
                    g = Replace(g, "@@xPeOfFile", strXPeOfFile)
                Else
                    g = Replace(g, "@@xPeOfFile", "")
                End If
            Catch ex As Exception
                Log.Debug("ERROR xPeOfFile EX: " & ex.ToString)
                g = Replace(g, "@@xPeOfFile", "")
            End Try

            g = clsReplacements.ReplaceByRACfG(g, fileBaseName, cUser, mySettings)

            g = clsReplacements.ReplaceFormatRac(g, fileBaseName, myExtension, cUser, mySettings)

            If myExtension = myFormat.txt Then
                ' Each call handles @@Fill( occurrences, and the loop ends only once none is left
                ' in the text.
                While InStr(g, "@@Fill(") > 0
                    g = clsReplacements.ReplaceFillVarInTXT(g)
                End While
            End If
            ' The trailing-space form goes first, so "a @@empty b" becomes "a b" rather than "a
            ' b".
            g = Replace(g, "@@empty ", "")
            g = Replace(g, "@@empty", "")
            g = clsReplacements.ReplaceByType(myExtension, g, "##empty")

            ' Runs after every replacement, so umlauts that replacement values brought in are
            ' encoded as well.
            If myExtension = myFormat.htm Then
                g = g.Replace("ß", "&szlig;").Replace("ä", "&auml;").Replace("Ä", "&Auml;").Replace("ö", "&ouml;").Replace("Ö", "&Ouml;").Replace("ü", "&uuml;").Replace("Ü", "&Uuml;")
            End If
        Catch ex As Exception
            Log.Debug("Error EditFile: " & FilenameSave & " " & ex.Message)
        End Try

        Return g
    End Function

    ''' <summary>
    ''' Depth-first walk from folderId using the service-mailbox connection. Every folder is added
    ''' to foldersTable by Id, and the walk goes down into any folder that reports subfolders.
    ''' </summary>
    Protected Sub SearchFolderStructure(folderId As FolderId)
        Dim response As FindFolderResponse = cWS.myServiceService.FindFolder(folderId, FolderPropertyPath.AllPropertyPaths)
        For Each f As Folder In response.Folders
            foldersTable.Add(f.FolderId.Id, f)
            Log.Trace(f.DisplayName)
            If f.HasSubFolders Then
                SearchFolderStructure(f.FolderId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same walk as SearchFolderStructure, but into the Shared folderTable. Its contents are kept
    ''' for every instance, and a repeat walk over the same tree throws on duplicate keys.
    ''' </summary>
    Private Sub SearchPublicFolder(folderId As FolderId)
        Dim response As FindFolderResponse = cWS.myServiceService.FindFolder(folderId, FolderPropertyPath.AllPropertyPaths)

        For Each f As Folder In response.Folders
            folderTable.Add(f.FolderId.Id, f)
            If f.HasSubFolders Then
                SearchPublicFolder(f.FolderId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds "/Parent/Child" by following ParentId through folderTable until a parent is not
    ''' cached. The Hashtable indexer returns Nothing for a missing key, which ends the recursion.
    ''' For example, folder B whose parent A is cached, and whose grandparent is not, gives "/A/B".
    ''' </summary>
    Private Shared Function GetFolderPath(folder As Folder) As String
        Dim xPath As String = ""
        xPath = xPath & "/" & folder.DisplayName

        Dim parentId As String = folder.ParentId.Id
        If folderTable(parentId) IsNot Nothing Then
            Return GetFolderPath(DirectCast(folderTable(parentId), Folder)) & xPath
        End If

        Return xPath
    End Function

    ''' <summary>
    ''' Writes an absence appointment into the configured public folder, tagged with databaseID so
    ''' DateKillInPublicFolder2010 can find it later. An empty databaseID writes nothing. When the
    ''' public folder is a resource mailbox, the work goes to DateToLocalFolder2010 with that
    ''' mailbox name. Otherwise the folder is found by display name, ignoring case: first among the
    ''' top-level public folders, then in the cached tree of all public folders.
    ''' </summary>
    Public Sub DateToPublicFolder2010(databaseID As String, sTartdate As Date, eNddate As Date, sUbject As String, OutOfOffice As Boolean, recurrence As Recurrence, sTimezoneId As String)
        Log.Debug("DateToPublicFolder2010: START")

        If String.IsNullOrEmpty(databaseID) Then
            Log.Debug("DateToPublicFolder2010: DatabaseID is empty. EXIT.")
            Return
        End If

        If gSettings.hk.PublicFolderIsRessourceMailbox Then
            Dim publicFolderResourceMailBoxName As String = gSettings.hk.PublicFolder
            Log.Debug("DateToPublicFolder2010 RMailBox: " & publicFolderResourceMailBoxName)
            DateToLocalFolder2010(publicFolderResourceMailBoxName, databaseID, sTartdate, eNddate, sUbject, "", OutOfOffice, recurrence, sTimezoneId)
            Log.Debug("DateToPublicFolder2010 EXIT RMailBox")
            Return
        End If

        If cWS Is Nothing Then
            cWS = New clsWebService(gSettings.hk, False)
        End If
        If cWS.InitServiceMailbox Then
            Dim xFolders As FindFolderResponse = cWS.myServiceService.FindFolder(StandardFolder.PublicFolders)
            Dim xFolder As Folder = Nothing

            Dim bFound As Boolean = False
            ' On a miss xFolder is left at the last folder looked at, so bFound, not xFolder,
            ' decides whether a folder was found.
            For i As Integer = 0 To xFolders.Folders.Count - 1
                xFolder = xFolders.Folders(i)
                Log.Debug("DateToPublicFolder2010: Search: " & xFolder.ToString & " Found: " & xFolders.Folders(i).ToString)
                If xFolder.DisplayName.ToLower = gSettings.hk.PublicFolder.ToLower Then
                    bFound = True
                    Exit For
                End If
            Next

            If Not bFound Then
                Dim vx As Folder = cWS.myServiceService.GetFolder(StandardFolder.PublicFolders)
                ' The tree is walked only while the shared cache is empty, so one walk per process
                ' serves every later call.
                If folderTable.Count = 0 Then
                    SearchPublicFolder(vx.FolderId)
                End If

                For Each key As String In folderTable.Keys
                    Dim f As Folder = DirectCast(folderTable(key), Folder)
                    If f.DisplayName.ToLower = gSettings.hk.PublicFolder.ToLower() Then
                        xFolder = f
                        bFound = True
                        Exit For
                    End If
                Next
            End If

            If Not bFound Then
                Log.Error("- DateToPublicFolder2010 - Public Folder 2010 not found")
                Return
            End If

            Log.Debug("DateToPublicFolder2010: 1 = " & sUbject)

            Dim xAppointment As New Appointment() With {
                .Subject = sUbject,
                .Body = New Body(sUbject & " --- Start: " & sTartdate & " --- Ende: " & eNddate)
            }

            Log.Debug("DateToPublicFolder2010: 2")
            xAppointment.IsAllDayEvent = False
            xAppointment.StartTime = sTartdate
            xAppointment.EndTime = eNddate

            Dim oTimeZoneDefinition As TimeZoneDefinition = Nothing
            Try
                Try
                    ' An empty zone id defaults to the Windows zone "W. Europe Standard Time".
                    If String.IsNullOrEmpty(sTimezoneId) Then
                        sTimezoneId = "W. Europe Standard Time"
                    End If

                    Log.Debug("UserResource->DateToPublicFolder2010 GetTimezoneDefinition for: " & sTimezoneId)
                    oTimeZoneDefinition = cWS.GetTimeZoneDefinitionFromId(sTimezoneId)

                    If oTimeZoneDefinition IsNot Nothing Then
                        xAppointment.StartTimeZone = oTimeZoneDefinition
                        xAppointment.EndTimeZone = oTimeZoneDefinition
                        ' sTimezoneId takes the definition's Id, because the conversion below
                        ' looks that Id up with FindSystemTimeZoneById.
                        If sTimezoneId <> xAppointment.StartTimeZone.Id Then sTimezoneId = xAppointment.StartTimeZone.Id
                    End If
                Catch ex1 As Exception
                    Log.Error("Timezone ServiceAppointmentCreate: " & ex1.ToString())
                End Try
            Catch ex As Exception
                Log.Error("DateToPublicFolder2010 tz1: " & ex.ToString())
            End Try

            If oTimeZoneDefinition IsNot Nothing Then
                Dim tmpStartTime As DateTime = xAppointment.StartTime
                Dim tmpEndTime As DateTime = xAppointment.EndTime

                Try
                    Dim refTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(sTimezoneId)

                    ' The given times are wall-clock times in the appointment's zone and are
                    ' converted to this machine's zone. For example, 09:00 in W. Europe Standard
                    ' Time in summer becomes 07:00 on a machine set to UTC. On any failure the
                    ' unconverted times are put back.
                    If TimeZoneInfo.Local.Id <> refTimeZone.Id Then
                        Dim uhrzeit1 As DateTime = DateTime.SpecifyKind(xAppointment.StartTime, DateTimeKind.Unspecified)
                        uhrzeit1 = TimeZoneInfo.ConvertTime(uhrzeit1, refTimeZone, TimeZoneInfo.Local)

                        Dim uhrzeit2 As DateTime = DateTime.SpecifyKind(xAppointment.EndTime, DateTimeKind.Unspecified)
                        uhrzeit2 = TimeZoneInfo.ConvertTime(uhrzeit2, refTimeZone, TimeZoneInfo.Local)

                        xAppointment.StartTime = uhrzeit1
                        xAppointment.EndTime = uhrzeit2
                    End If
                Catch ex As Exception
                    Log.Debug("clsWebService->ServiceAppointmentCreate: ERROR converting times from appointment timezone to local timezone. " & ex.Message)
                    xAppointment.StartTime = tmpStartTime
                    xAppointment.EndTime = tmpEndTime
                End Try
            End If

            ' An all-day absence gets one extra day on its end. An absence from the 3rd to the 5th
            ' is stored with an end on the 6th.
            If OutOfOffice Then
                Log.Debug("DateToLocalFolder2010: 3a")
                xAppointment.IsAllDayEvent = True
                xAppointment.EndTime = xAppointment.EndTime.AddDays(1)
            End If

            If recurrence IsNot Nothing Then
                xAppointment.Recurrence = recurrence
            End If

            Log.Debug("DateToPublicFolder2010: 5")
            xAppointment.MeetingStatus = Independentsoft.Exchange.MeetingStatus.Meeting
            Log.Debug("DateToPublicFolder2010: 6")
            xAppointment.BusyStatus = BusyStatus.OutOfOffice
            Log.Debug("DateToPublicFolder2010: 7")

            Try
                Dim AllCategories As List(Of String) = Nothing
                If AllCategories IsNot Nothing Then
                    For icat As Integer = 0 To AllCategories.Count - 1
                        Dim xsplit() As String = AllCategories(icat).Split(";"c)
                        If xsplit.Length = 1 Then
                            ReDim Preserve xsplit(1)
                            xsplit(1) = String.Empty
                        End If
                        Dim xsplit2() As String = sUbject.Split("["c)

                        Dim subjectTag As String = xsplit2(xsplit2.Length - 1).Replace("]", "")
                        If xsplit(0) = subjectTag Then
                            If Not String.IsNullOrEmpty(xsplit(1)) Then
                                xAppointment.Categories.Add(xsplit(1))
                                Log.Debug("DateToLocalFolder2010: Category added: " & xsplit(1))
                                Exit For
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Log.Debug("DateToLocalFolder2010: Category EX: " & ex.Message)
            End Try

            Log.Debug("DateToPublicFolder2010: 8")
            ' A string property named "id" in the PublicStrings set holds databaseID.
            ' DateKillInPublicFolder2010 and DateKillInLocalFolder2010 search on this same
            ' property, with ExchangeID or MasterKey as the value.
            Dim pName As New PropertyName("id", StandardPropertySet.PublicStrings, MapiPropertyType.String)
            Log.Debug("DateToPublicFolder2010: 9")
            Dim eExtProperty As New ExtendedProperty(pName, databaseID)
            Log.Debug("DateToPublicFolder2010: 10")
            xAppointment.ExtendedProperties.Add(eExtProperty)
            Log.Debug("DateToPublicFolder2010: 11")
            cWS.myServiceService.CreateItem(xAppointment, xFolder.FolderId)
            Log.Debug("DateToPublicFolder2010: 12")
        End If
    End Sub

    ''' <summary>
    ''' Writes an absence appointment tagged with databaseID into a calendar. An empty
    ''' RessourceMailbox means the calendar of gSettings.mySelected_user. Any other value means the
    ''' calendar of the gSettings.hk.PublicFolder mailbox, while the session is opened for the
    ''' RessourceMailbox value that was passed. The time zone comes from
    ''' gSettings.ewsServiceServerTimezones; when no Id matches, no zone is set and the times are
    ''' not converted. An error from CreateItem is logged, not thrown.
    ''' </summary>
    Public Sub DateToLocalFolder2010(RessourceMailbox As String, databaseID As String, sTartdate As Date, eNddate As Date, sUbject As String, bOdy As String, OutOfOffice As Boolean, recurrence As Recurrence, sTimezoneId As String)
        Log.Debug("DateToLocalFolder2010: START")

        If String.IsNullOrEmpty(databaseID) Then
            Log.Debug("DateToLocalFolder2010: DatabaseID is empty. EXIT.")
            Return
        End If

        Dim ewsAppointment As New Appointment()
        Dim parentEwsFolderId As StandardFolderId
        If String.IsNullOrEmpty(RessourceMailbox) Then
            RessourceMailbox = gSettings.mySelected_user.Mail
            _ewsRessource = New Mailbox(gSettings.mySelected_user.Mail)
            parentEwsFolderId = New StandardFolderId(StandardFolder.Calendar, _ewsRessource)
        Else
            _ewsRessource = New Mailbox(gSettings.hk.PublicFolder)
            Log.Debug("--> Service-Ressource UserView: " & _ewsRessource.EmailAddress)
            parentEwsFolderId = New StandardFolderId(StandardFolder.Calendar, _ewsRessource)
        End If

        Log.Debug("DateToLocalFolder2010: 1 = " & sUbject)
        ewsAppointment.Subject = sUbject
        ' The body repeats the subject and both dates as given by the caller, before any time-zone
        ' conversion or all-day change.
        ewsAppointment.Body = New Body(sUbject & " --- Start: " & sTartdate & " --- Ende: " & eNddate)

        Log.Debug("DateToLocalFolder2010: 2 = " & bOdy)
        ewsAppointment.IsAllDayEvent = False
        ewsAppointment.StartTime = sTartdate
        ewsAppointment.EndTime = eNddate

        Dim oTimeZoneDefinition As TimeZoneDefinition = Nothing
        Try
            If String.IsNullOrEmpty(sTimezoneId) Then
                sTimezoneId = "W. Europe Standard Time"
            End If

            ' The zone is matched by exact Id against the server's zone list loaded into
            ' gSettings, not looked up on the server as DateToPublicFolder2010 does.
            For Each oTimeZoneDefinitionNow As TimeZoneDefinition In gSettings.ewsServiceServerTimezones
                If oTimeZoneDefinitionNow.Id = sTimezoneId Then
                    oTimeZoneDefinition = oTimeZoneDefinitionNow
                    Log.Debug("Timezone: " & oTimeZoneDefinition.Id)
                    Exit For
                End If
            Next

            If oTimeZoneDefinition IsNot Nothing Then
                ewsAppointment.StartTimeZone = oTimeZoneDefinition
                ewsAppointment.EndTimeZone = oTimeZoneDefinition
                If sTimezoneId <> ewsAppointment.StartTimeZone.Id Then
                    sTimezoneId = ewsAppointment.StartTimeZone.Id
                End If
            End If
        Catch ex As Exception
            Log.Error("Timezone ServiceAppointmentCreate: " & ex.ToString())
        End Try

        If oTimeZoneDefinition IsNot Nothing Then
            Dim tmpStartTime As DateTime = ewsAppointment.StartTime
            Dim tmpEndTime As DateTime = ewsAppointment.EndTime

            Try
                Dim refTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(sTimezoneId)
                Dim uhrzeit1 As DateTime
                Dim uhrzeit2 As DateTime

                If Not TimeZoneInfo.Local.Id = refTimeZone.Id Then
                    uhrzeit1 = DateTime.SpecifyKind(ewsAppointment.StartTime, DateTimeKind.Unspecified)
                    uhrzeit1 = TimeZoneInfo.ConvertTime(uhrzeit1, refTimeZone, TimeZoneInfo.Local)

                    uhrzeit2 = DateTime.SpecifyKind(ewsAppointment.EndTime, DateTimeKind.Unspecified)
                    uhrzeit2 = TimeZoneInfo.ConvertTime(uhrzeit2, refTimeZone, TimeZoneInfo.Local)

                    ewsAppointment.StartTime = uhrzeit1
                    ewsAppointment.EndTime = uhrzeit2
                End If
            Catch ex As Exception
                Log.Debug("clsWebService->ServiceAppointmentCreate: ERROR converting times from appointment timezone to local timezone. " & ex.Message)
                ewsAppointment.StartTime = tmpStartTime
                ewsAppointment.EndTime = tmpEndTime
            End Try
        End If

        If OutOfOffice Then
            Log.Debug("DateToLocalFolder2010: AlldayEvent")
            ewsAppointment.IsAllDayEvent = True
            ewsAppointment.EndTime = ewsAppointment.EndTime.AddDays(1)
        End If
        If recurrence IsNot Nothing Then
            ewsAppointment.Recurrence = recurrence
        End If

        Log.Debug("DateToLocalFolder2010: 5")
        ewsAppointment.MeetingStatus = MeetingStatus.Meeting
        Log.Debug("DateToLocalFolder2010: 6")
        ewsAppointment.BusyStatus = BusyStatus.OutOfOffice

        Log.Debug("DateToLocalFolder2010: 7")
        Try
            If cWS Is Nothing Then
                cWS = New clsWebService(gSettings.hk, False)
            End If
            ' A failed session ends the method without writing anything or logging. An exception
            ' while building the service is logged and the method goes on to CreateItem.
            If Not cWS.InitSession2010(RessourceMailbox) Then
                Exit Sub
            End If
        Catch ex As Exception
            Log.Error("DateToLocalFolder2010 tz1: " & ex.ToString())
        End Try

        Dim pName As New PropertyName("id", StandardPropertySet.PublicStrings, MapiPropertyType.String)
        Dim eExtProperty As New ExtendedProperty(pName, databaseID)
        Log.Debug("DateToLocalFolder2010: 10")

        ewsAppointment.ExtendedProperties.Add(eExtProperty)
        Log.Debug("DateToLocalFolder2010: 11")

        Try
            ' The category comes from the subject entry whose Recognition matches the start-up
            ' language and whose Subject equals the subject's tag. The tag is the text after the
            ' last '[' with every ']' removed, so "Away [Holiday]" gives "Holiday". A subject
            ' without '[' is used whole. Only the first match that has a category adds one.
            For icat As Integer = 0 To gSettings.hk.DEFSubject_All_Languages.Count - 1
                If gSettings.hk.DEFSubject_All_Languages(icat).Recognition.ToLower = mySettingsOof.INI_StartUpLanguage.ToLower Then
                    Dim xsplit2() As String = sUbject.Split("["c)

                    Dim subjectTag As String = xsplit2(xsplit2.Length - 1).Replace("]", "")
                    If gSettings.hk.DEFSubject_All_Languages(icat).Subject = subjectTag Then
                        If Not String.IsNullOrEmpty(gSettings.hk.DEFSubject_All_Languages(icat).Category) Then
                            ewsAppointment.Categories.Add(gSettings.hk.DEFSubject_All_Languages(icat).Category)
                            Log.Debug("DateToLocalFolder2010: Category added: " & gSettings.hk.DEFSubject_All_Languages(icat).Category)
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Log.Debug("DateToLocalFolder2010: Category EX: " & ex.Message)
        End Try

        Dim itemId As ItemId = Nothing
        Try
            itemId = cWS.ewsService.CreateItem(ewsAppointment, parentEwsFolderId)
            Log.Debug("Itemid: " & itemId.Id)
        Catch ex1 As Exception
            Log.Debug("DateToLocalFolder2010 ex1: " & ex1.ToString)
        End Try
        Log.Debug("DateToLocalFolder2010: 12")
    End Sub

    ''' <summary>
    ''' Deletes the public-folder appointments whose "id" property equals MasterKey when that is
    ''' set, and ExchangeID otherwise. Resource-mailbox setups go to DateKillInLocalFolder2010. Here
    ''' the folder is searched only among the top-level public folders, without the cached tree
    ''' DateToPublicFolder2010 falls back to. cWS must already exist. A failed delete is logged per
    ''' item, and the loop goes on to the next item.
    ''' </summary>
    Public Sub DateKillInPublicFolder2010(info As UserPropertiesInfo)
        If gSettings.hk.PublicFolderIsRessourceMailbox Then
            Dim publicFolderResourceMailBoxName As String = gSettings.hk.PublicFolder
            Log.Debug("DateKillInPublicFolder2010 RMailBox: " & publicFolderResourceMailBoxName)
            DateKillInLocalFolder2010(publicFolderResourceMailBoxName, info)
            Log.Debug("DateKillInPublicFolder2010 EXIT RMailBox")
            Return
        End If

        Dim srcPropertyName As New PropertyName("id", StandardPropertySet.PublicStrings, MapiPropertyType.String)
        Dim cond1 As New IsEqualTo(srcPropertyName, info.ExchangeID)

        ' A set MasterKey wins over ExchangeID, so the search then matches on the MasterKey value
        ' instead.
        If Not String.IsNullOrEmpty(info.MasterKey) Then
            cond1 = New IsEqualTo(srcPropertyName, info.MasterKey)
        End If

        Dim xFolders As FindFolderResponse = cWS.myServiceService.FindFolder(StandardFolder.PublicFolders)
        Dim xFolder As Folder = Nothing

        Dim bFound As Boolean = False
        For i As Integer = 0 To xFolders.Folders.Count - 1
            xFolder = xFolders.Folders(i)

            If xFolder.DisplayName.ToLower = gSettings.hk.PublicFolder.ToLower Then
                bFound = True
                Exit For
            End If
        Next

        If Not bFound Then
            Log.Error("- DateKillInPublicFolder2010 - Public Folder 2010 not found")
            Return
        End If

        Dim findItemResponse As FindItemResponse = cWS.myServiceService.FindItem(xFolder.FolderId, AppointmentPropertyPath.AllPropertyPaths, cond1)

        For i As Integer = 0 To findItemResponse.Items.Count - 1
            If TypeOf findItemResponse.Items(i) Is Appointment Then
                Try
                    cWS.myServiceService.DeleteItem(findItemResponse.Items(i).ItemId, SendMeetingInvitations.None)
                Catch ex As Exception
                    Log.Error("- DateKillInPublicFolder2010 - ex:" & ex.ToString)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hard-deletes the calendar appointments whose "id" property matches MasterKey or ExchangeID.
    ''' An empty RessourceMailbox targets the selected user's calendar through a session for that
    ''' user. Otherwise the target is the PublicFolder mailbox's calendar: resource-mailbox setups
    ''' get a fresh service with a session for RessourceMailbox, and others use the existing cWS's
    ''' service connection. Exceptions from the find or delete calls are not caught here.
    ''' </summary>
    Public Sub DateKillInLocalFolder2010(RessourceMailbox As String, info As UserPropertiesInfo)
        Dim srcPropertyName As New PropertyName("id", StandardPropertySet.PublicStrings, MapiPropertyType.String)
        Dim cond1 As New IsEqualTo(srcPropertyName, info.ExchangeID)

        If Not String.IsNullOrEmpty(info.MasterKey) Then
            cond1 = New IsEqualTo(srcPropertyName, info.MasterKey)
        End If

        Dim parentEwsFolderId As StandardFolderId
        If String.IsNullOrEmpty(RessourceMailbox) Then
            RessourceMailbox = gSettings.mySelected_user.Mail
            _ewsRessource = New Mailbox(gSettings.mySelected_user.Mail)

            parentEwsFolderId = New StandardFolderId(StandardFolder.Calendar, _ewsRessource)
            If cWS Is Nothing Then
                cWS = New clsWebService(gSettings.hk, False)
            End If
            If cWS.InitSession2010(gSettings.mySelected_user.Mail) Then
                Dim xFindItemResponse As FindItemResponse = cWS.ewsService.FindItem(parentEwsFolderId, AppointmentPropertyPath.AllPropertyPaths, cond1)

                For xi As Integer = 0 To xFindItemResponse.Items.Count - 1
                    If TypeOf xFindItemResponse.Items(xi) Is Appointment Then
                        cWS.ewsService.DeleteItem(xFindItemResponse.Items(xi).ItemId, DeleteType.HardDelete)
                    End If
                Next
            End If
        Else
            _ewsRessource = New Mailbox(gSettings.hk.PublicFolder)
            Log.Debug("--> Service-Ressource UserView: " & _ewsRessource.EmailAddress)
            parentEwsFolderId = New StandardFolderId(StandardFolder.Calendar, _ewsRessource)

            If gSettings.hk.PublicFolderIsRessourceMailbox Then
                ' Setting cWS to Nothing makes the next lines build a new service. From then on
                ' this instance keeps the session for the resource mailbox, so later calls on it
                ' talk to that mailbox until it is replaced again.
                cWS = Nothing
                If cWS Is Nothing Then
                    cWS = New clsWebService(gSettings.hk, False)
                End If
                If cWS.InitSession2010(RessourceMailbox) Then
                    Dim xFindItemResponse As FindItemResponse = cWS.ewsService.FindItem(parentEwsFolderId, AppointmentPropertyPath.AllPropertyPaths, cond1)

                    For i As Integer = 0 To xFindItemResponse.Items.Count - 1
                        If TypeOf xFindItemResponse.Items(i) Is Appointment Then
                            cWS.ewsService.DeleteItem(xFindItemResponse.Items(i).ItemId, DeleteType.HardDelete)
                        End If
                    Next
                End If
            Else
                Dim xFindItemResponse As FindItemResponse = cWS.myServiceService.FindItem(parentEwsFolderId, AppointmentPropertyPath.AllPropertyPaths, cond1)

                For i As Integer = 0 To xFindItemResponse.Items.Count - 1
                    If TypeOf xFindItemResponse.Items(i) Is Appointment Then
                        cWS.myServiceService.DeleteItem(xFindItemResponse.Items(i).ItemId, DeleteType.HardDelete)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without cWS this is the wrapped user's address. With cWS it is the address cWS holds in
    ''' ewsMailbox. An exception is logged and the result is Nothing.
    ''' </summary>
    Public Function GetReadUserMailbox() As String
        Try
            Log.Debug("GetReadUserMailbox 2010")
            If cWS Is Nothing Then
                Return _user.Mail
            End If

            Return cWS.ewsMailbox.EmailAddress
        Catch ex As Exception
            Log.Error("GetReadUserMailbox 2010: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Same storage as _user. ReplaceTextVariables assigns to it, which replaces the wrapped user
    ''' for every later call on this instance.
    ''' </summary>
    Public Property User As OofUser
        Get
            Return _user
        End Get
        Set(value As OofUser)
            _user = value
        End Set
    End Property

End Class
