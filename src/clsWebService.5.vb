' Looks up users and reads or writes Exchange data through the Independentsoft EWS client, sharing
' the session fields ewsService, myServiceService, ewsDelegateService and LastMailBox with the
' rest of clsWebService. User lookup tries three sources in turn: directory name resolution, a
' contact read through gSettings.cWS, and a cloud lookup. Out-of-office reads and the message
' export open the session for the mailbox themselves. WebServiceSet relies on a session that is
' already open. In every public method, ServiceRequestException and WebException are rethrown as a
' plain Exception that keeps only the message.
Imports System.Net.Mail
Imports Independentsoft.Exchange
Imports ADNS
Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports NLog
Imports System.ServiceModel.Dispatcher
Imports Independentsoft.Exchange.Folder

Partial Public Class clsWebService

    ''' <summary>
    ''' Returns the last user found by the lookup stages, or Nothing when every stage fails. A later
    ''' stage can replace what an earlier one produced.
    ''' </summary>
    Public Function Get_GALUserBysAMAccountName(ByVal sMail As String) As OofUser
        InitServiceMailbox()

        Log.Debug("GetGALUserBysAMAccountName resUser: " & sMail)

        Dim sMailInGAL As String = sMail

        ' Only the text inside the first bracket pair is kept, so "Display Name [abc]" becomes
        ' "abc". Input with "[" but no "]" makes Substring(0, -1) throw
        ' ArgumentOutOfRangeException, which the outer handlers do not catch.
        If sMail.IndexOf("[") > -1 Then
            sMailInGAL = sMail.Substring(sMail.IndexOf("[") + 1)
            sMailInGAL = sMailInGAL.Substring(0, sMailInGAL.IndexOf("]"))
        Else
            sMailInGAL = String.Empty
        End If

        If Not String.IsNullOrEmpty(sMailInGAL) Then sMail = sMailInGAL

        Dim usedDelegate As Boolean = False
        Dim User As OofUser = Nothing


        Try

            Dim bNoExchange As Boolean
            Dim resUser As ResolveNamesResponse = Nothing

            ' The loop runs at most twice. The first try uses myServiceService, and any exception
            ' switches to the delegate session for a second try. A second failure exits with
            ' resUser still Nothing, and INI_NoExchange skips resolution entirely.
            While True
                bNoExchange = False

                If mySettingsOof.INI_NoExchange Then bNoExchange = True

                If Not bNoExchange Then
                    resUser = Nothing

                    If usedDelegate Then

                        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)

                        ' If the delegate session cannot be opened, the function returns at once
                        ' with its default value Nothing, skipping the later fallbacks.
                        Dim bInitServiceMailboxDelegate As Boolean = gSettings.cWS.InitSession2010Delegate(sMail)

                        If Not bInitServiceMailboxDelegate Then Exit Function
                    End If

                    Try


                        If Not usedDelegate Then
                            resUser = myServiceService.ResolveNames(sMail, ResolveNamesSearchScope.ActiveDirectory)
                        Else
                            resUser = ewsDelegateService.ResolveNames(sMail, ResolveNamesSearchScope.ActiveDirectory)
                        End If

                        Exit While

                    Catch e As System.Exception
                        If Not usedDelegate Then
                            usedDelegate = True
                        Else
                            Exit While
                        End If
                    End Try
                Else
                    Exit While
                End If

            End While

            If resUser IsNot Nothing Then
                ' Each resolution that has a mailbox builds a fresh user and overwrites User, so
                ' with several matches the last one wins.
                For x = 0 To resUser.Resolutions.Count - 1
                    Dim res As Independentsoft.Exchange.Resolution = resUser.Resolutions(x)
                    If res IsNot Nothing AndAlso res.Mailbox IsNot Nothing Then
                        Dim mb As Independentsoft.Exchange.Mailbox = res.Mailbox
                        Log.Debug("GetGALUserBysAMAccountName 1 Name: " & mb.Name)
                        Log.Debug("GetGALUserBysAMAccountName 1 E-Mail: " & mb.EmailAddress)
                        Dim sArray(1) As String
                        sArray(0) = mb.Name
                        sArray(1) = mb.EmailAddress

                        ' Login comes from the constructor argument sMail, while Mail is
                        ' overwritten just below with the resolved address.
                        User = New OofUser(sMail) With {.Mail = sMail}

                        Log.Debug(String.Format("FetchTheUser: {0}", User.Login))

                        User.DisplayName = sArray(0)
                        User.Mail = sArray(1)
                        User.DistinguishedName = User.Mail

                        If Not String.IsNullOrEmpty(User.DisplayName) Then User.OurDisplayName = User.DisplayName.Trim
                        ' This produces "Name [address]". When DisplayName is empty, String.Concat
                        ' treats Nothing as empty and the result is " [address]".
                        User.OurDisplayName = String.Concat(User.OurDisplayName, " [", User.Mail, "]")

                    End If

                Next

            End If

            Dim User2 As OofUser = Nothing

            ' Any exception here, including one from gSettings.cWS never having been created, is
            ' logged and leaves User as the resolution stage set it.
            Try
                If User Is Nothing Then
                    User2 = gSettings.cWS.Service_Contact_Read(sMail)
                Else
                    User2 = gSettings.cWS.Service_Contact_Read(User.Mail)
                End If

                If User2 IsNot Nothing Then
                    Log.Debug("GetGALUserBysAMAccountName User2 isNot nothing")
                    ' A contact result replaces User only when it carries an ExchangeID.
                    If Not String.IsNullOrEmpty(User2.ExchangeID) Then
                        Log.Trace("GetGALUserBysAMAccountName Set User = User2")
                        User = User2
                    Else
                        Log.Error("GetGALUserBysAMAccountName User2 no ExchangeID: " & User2.Login)
                    End If
                End If
            Catch ex As Exception
                Log.Error("GetGALUserBysAMAccountName: " & ex.ToString)
            End Try

            ' The cloud stage runs only when the contact read gave Nothing, including after an
            ' exception, and hk.IsCIPVerified is set. Its result replaces User even if name
            ' resolution succeeded.
            If User2 Is Nothing AndAlso gSettings.hk.IsCIPVerified Then
                Try
                    Dim EnDeCrypt As New CryptEncrypt

                    ' Both settings pass through PassWord_EnCrypt before use. An empty result
                    ' raises an exception that the local handler logs, leaving User unchanged.
                    Dim webcode As String = EnDeCrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudWCC)
                    Dim customerID As String = EnDeCrypt.PassWord_EnCrypt(mySettingsOof.INI_CloudWCI)

                    If String.IsNullOrEmpty(webcode) Then Throw New System.Exception("Invalid webcode")
                    If String.IsNullOrEmpty(customerID) Then Throw New System.Exception("Invalid customerId")

                    Dim WR As New WebRequestPage(webcode, customerID)
                    Dim sJsonUser As String = String.Empty
                    Dim bCacheOnly = False
                    Dim bRefresh = False
                    Dim CIListObject As RequestTypes.returnString = WR.GetCIUserFull(sMail, sJsonUser, bCacheOnly, bRefresh)

                    ' responseState is compared case-insensitively, and responseValue becomes the
                    ' exception message.
                    If CIListObject.responseState.ToLower = "error" Then
                        Throw New System.Exception(CIListObject.responseValue)
                    End If

                    Dim l As JObject = JsonConvert.DeserializeObject(CIListObject.returnValue)
                    User = UserFromAnyWhereBase.FetchCIUserUser(CIUserHelper.FetchJsonUser(l, CISignSettings))
                    ' When the cloud record has no login, the mail address stands in for it.
                    If String.IsNullOrEmpty(User.Login) Then User.Login = User.Mail
                Catch ex As Exception
                    Log.Error("GetGALUserBysAMAccountName: " & ex.ToString)
                End Try
            ElseIf User2 Is Nothing AndAlso gSettings.SolutionMode Then
            End If

            Get_GALUserBysAMAccountName = User

        Catch ex2 As Independentsoft.Exchange.ServiceRequestException
            Throw New System.Exception(ex2.Message.ToString)
        Catch ex3 As System.Net.WebException
            Throw New System.Exception(ex3.Message.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Opens the session for sMailbox and returns its OutOfOffice settings, throwing when the
    ''' server reports anything other than NoError.
    ''' </summary>
    Public Function WebServiceGet(sMailbox As String) As Independentsoft.Exchange.OutOfOffice
        Log.Trace("WebServiceGet 1: " & sMailbox)
        If ewsService Is Nothing Then InitSession2010(sMailbox)
        InitSession2010(sMailbox)
        Log.Trace("WebServiceGet 2: " & sMailbox)
        Try
            Log.Trace("WebServiceGet 3: " & sMailbox)
            Dim response As OutOfOfficeResponse = ewsService.GetOutOfOffice(sMailbox)
            Log.Debug("WebServiceGet 4: " & sMailbox)
            Try
                ' Version logging sits in its own empty handler, so a response without
                ' ServerVersionInfo does not abort the read.
                Log.Debug("WebServiceGet Responce ServerVersion: " & response.ServerVersionInfo.MajorVersion & "." & response.ServerVersionInfo.MinorVersion & "." & response.ServerVersionInfo.MinorBuildNumber & "." & response.ServerVersionInfo.MajorBuildNumber)
            Catch ex As Exception
            End Try
            Dim oof As OutOfOffice = response.OutOfOffice
            Log.Trace("WebServiceGet 6: " & sMailbox)

            ' The error check comes after OutOfOffice is read from the response, but before
            ' oof.State is dereferenced for logging.
            If response.ResponseCode <> ResponseCode.NoError Then
                Throw New Exception("Failed to read OOF settings " & response.Message)
            End If

            Log.Info("WebServiceGet: Mailbox: " & sMailbox & " State = " & oof.State.ToString)
            If oof.InternalReply IsNot Nothing Then Log.Trace("WebServiceGet: InternalReply = " & oof.InternalReply.Message)
            If oof.ExternalReply IsNot Nothing Then Log.Trace("WebServiceGet: ExternalReply = " & oof.ExternalReply.Message)

            Return oof

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("ERROR SRE WebServiceGet: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Throw New Exception(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Exports every Inbox message whose subject contains sSubject and returns True once all are
    ''' written.
    ''' </summary>
    Public Function WebServiceGetAndDownloadMail(sMailbox As String, sSubject As String) As Boolean
        Log.Trace("WebServiceGetAndDownloadMail 1: " & sMailbox)
        If ewsService Is Nothing Then InitSession2010(sMailbox)
        ' The session is reopened only when the mailbox differs from LastMailBox, so repeated
        ' calls for one mailbox reuse it.
        If LastMailBox <> sMailbox Then InitSession2010(sMailbox)
        Log.Trace("WebServiceGetAndDownloadMail 2: " & sMailbox)
        Try
            Log.Trace("WebServiceGetAndDownloadMail 3: " & sMailbox)

            ' The match is a case-insensitive substring search, so "report" also finds "Monthly
            ' Report".
            Dim query As New Independentsoft.Exchange.Contains(ItemPropertyPath.Subject, sSubject, ContainmentMode.Substring, ContainmentComparison.IgnoreCase)

            Dim findItemResponse As FindItemResponse = ewsService.FindItem(StandardFolder.Inbox, MessagePropertyPath.AllPropertyPaths, query)
            For i As Integer = 0 To findItemResponse.Items.Count - 1
                If TypeOf (findItemResponse.Items(i)) Is Message Then
                    Dim msg As Message = CType(findItemResponse.Items(i), Message)

                    Console.WriteLine("Subject = " & msg.Subject)
                    Console.WriteLine("ReceivedTime = " & msg.ReceivedTime)
                    If msg.From IsNot Nothing Then Console.WriteLine("From = " & msg.From.Name)
                    Console.WriteLine("Body Preview = " & msg.BodyPlainText)
                    Console.WriteLine("----------------------------------------------------------------")

                    ' Each message is written twice, as UTF-8 MIME text in a .eml file and via
                    ' GetMessageFile as .msg. The file number i is the index in the result list,
                    ' so items that are not messages leave gaps in the numbering.
                    Dim MimeContent As String = ewsService.GetMessage(msg.ItemId).MimeContent.Text
                    Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(MimeContent)
                    Dim myFile As String = "c:\test\message" & i & ".eml"
                    ' FileMode.Create replaces an existing file of the same name.
                    Using fs As FileStream = New FileStream(myFile, FileMode.Create)
                        fs.Write(byteArray, 0, byteArray.Length)
                    End Using


                    ewsService.GetMessageFile(msg.ItemId).Save("c:\test\message" & i & ".msg", True)

                End If
            Next

            Return True

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("ERROR SRE WebServiceGet: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Throw New Exception(ex.Message.ToString)
        End Try

    End Function


    ''' <summary>
    ''' Writes oof to sMailbox using whatever session ewsService already holds; no session is opened
    ''' here, so one must exist beforehand.
    ''' </summary>
    Public Function WebServiceSet(sMailbox As String, oof As OutOfOffice) As Boolean
        Try
            Log.Trace("WebServiceSet 1: " & sMailbox)
            If oof Is Nothing Then
                Log.Trace("WebServiceSet - OOF is nothing")
            End If

            ' The end time is adjusted only for timed settings that are not Disabled.
            If oof.Duration IsNot Nothing AndAlso oof.State <> OutOfOfficeState.Disabled Then
                Dim sDate As Date = Now.ToUniversalTime
                ' LServerOffset is the local offset from UTC in minutes, so subtracting it from
                ' Now gives the current UTC time. For example, at UTC+2 the offset is 120. An
                ' EndTime earlier than UTC now is moved to local Now plus ten minutes.
                Dim LServerOffset As Long = DateDiff(DateInterval.Minute, sDate, Now)

                Dim sDateMinOffset = Now.AddMinutes(-LServerOffset)
                If oof.Duration.EndTime < sDateMinOffset Then
                    Log.Debug("Duration Endtime was less then Now. Set to: " & Now.AddMinutes(10).ToString)

                    oof.Duration.EndTime = Now.AddMinutes(10)
                End If

            End If

            Log.Trace("WebServiceSet 2")
            If ewsService Is Nothing Then
                Log.Trace("WebServiceSet ewsService is nothing")
            Else
                Log.Trace("EwsService: " & ewsService.Url)
            End If

            ewsService.SetOutOfOffice(oof, sMailbox)
            Log.Trace("WebServiceSet 3")
            Return True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("ERROR SRE WebServiceSet: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        Catch ex As System.Net.WebException
            Log.Error("ERROR WE WebServiceSet: " & ex.Message.ToString)
            Throw New Exception(ex.Message.ToString)
        End Try

    End Function

    Private Function CreateLocationLine(app As UserPropertiesInfo) As String
        Try
            ' Builds a pipe-separated line such as "SA|3|notes|zone" from CategoryID, Notes and
            ' UserTimezone, with Nothing values giving empty segments. Any exception, such as app
            ' being Nothing, yields "SA|ERROR".
            CreateLocationLine = String.Concat("SA|", app.CategoryID, "|", app.Notes, "|", app.UserTimezone)

        Catch ex As Exception
            Log.Error("CreateLocationLine: " & ex.Message.ToString)
            CreateLocationLine = "SA|ERROR"
        End Try


    End Function


End Class
