' Manages a per-mailbox folder named by WlbFolderName and a server-side rule that moves incoming
' mail into it within a date range, through the Independentsoft Exchange client in ewsService.
' Folder methods take the folder id from GetWLBFolderID, then create, delete, hide, show or empty
' the folder, moving items between it and the Inbox with offset paging. Rule methods find rules
' whose display name starts with WlbFolderName. CreateWLBRule deletes old rules first through
' DoWorkDeleteWLB, which runs the deletion on a delegate, waits at most 30 seconds and records
' timed-out users in NotCompletedUsersWLBDelete so the late handler skips them. Many methods
' report library and web errors as status strings, False or log entries.
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Net
Imports System.ServiceModel
Imports System.Xml.XPath
Imports Independentsoft
Imports Newtonsoft.Json

Partial Public Class clsWebService

    'Logging:

    '#Exchange EWS


    '#############################################################################
    '#Create WLB Folder
    '#############################################################################
    Public Function CreateWLBFolder(sMailbox As String) As String
        Try
            ' The existing folder counts only if both the id lookup and GetFolder succeed; an id
            ' whose GetFolder returns Nothing falls through and a new folder is created.
            Dim ExistingFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
            Dim mb As New Exchange.Mailbox(sMailbox)
            ' The parent for a new folder is the root of the named mailbox, not its Inbox.
            Dim folderIdInbox As New Exchange.StandardFolderId(Exchange.StandardFolder.MailboxRoot, mb)

            'First check if folder exist:
            If ExistingFolder IsNot Nothing Then
                Dim response As Exchange.Folder = ewsService.GetFolder(ExistingFolder)
                If response IsNot Nothing Then
                    Log.Debug("WLB Folder already exist")
                    Return "WLB Folder already exist"
                End If
            End If

            ' Create a new folder.
            Dim newFolder As Exchange.Folder
            newFolder = New Exchange.Folder(WlbFolderName)

            ewsService.CreateFolder(newFolder, folderIdInbox)

            Return "Folder created"
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Only ServiceRequestException and WebException become status strings; any other
            ' exception propagates to the caller.
            Return "SRE-Error: " & ex.Message
        Catch ex As WebException
            Return "Error: " & ex.Message
        End Try
    End Function

    '#############################################################################
    '#Delete WLB Folder
    '#############################################################################
    Public Function DeleteWLBFolder(sMailbox As String) As String
        Try
            Dim ExistingFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
            Dim mb As New Exchange.Mailbox(sMailbox)
            Dim folderIdInbox As New Exchange.StandardFolderId(Exchange.StandardFolder.MailboxRoot, mb)

            If ExistingFolder IsNot Nothing Then
                ' Items go back to the Inbox before the delete, so the folder is removed without
                ' taking its mail with it; False selects moving rather than only counting.
                WLBMoveToInbox(sMailbox, False)

                ewsService.DeleteFolder(ExistingFolder)
            End If
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Return "SRE-Error: " & ex.Message
        Catch ex As WebException
            Return "Error: " & ex.Message
        End Try
        ' Also reached when no folder was found, so this text does not prove a folder existed.
        Return "Folder deleted"
    End Function

    '#############################################################################
    '#SHOW WLB Folder
    '#############################################################################
    Public Function ShowWLBFolder(sMailbox As String) As String
        Try
            Dim ExistingFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
            If ExistingFolder Is Nothing Then
                Return "Folder not exist"
            End If

            Dim myFolder As Exchange.Folder = ewsService.GetFolder(ExistingFolder)
            If myFolder IsNot Nothing Then
                ' Only a hidden folder is changed; a visible folder, or GetFolder returning
                ' Nothing, leaves the Try without a Return, so the function yields Nothing.
                If myFolder.IsHidden = True Then
                    Dim properties As List(Of Exchange.Property) = New List(Of Exchange.Property)()

                    ' IsHidden is written as the string "false" through an extended property, and
                    ' UpdateFolder changes only the properties in the list.
                    properties.Add(New Exchange.ExtendedProperty(Exchange.FolderPropertyPath.IsHidden, "false"))
                    ewsService.UpdateFolder(ExistingFolder, properties)

                    Return "Done: Restart Outlook"
                End If
            End If

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Return "SRE-Error: " & ex.Message
        Catch ex As WebException
            Return "Error: " & ex.Message
        End Try
    End Function

    Public Function HideWLBFolder(sMailbox As String) As String
        Try
            Dim ExistingFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
            If ExistingFolder Is Nothing Then
                Return "Folder not exist"
            End If

            Dim myFolder As Exchange.Folder = ewsService.GetFolder(ExistingFolder)
            If myFolder IsNot Nothing Then
                ' Mirror of ShowWLBFolder: only a visible folder is changed, otherwise the
                ' function yields Nothing.
                If myFolder.IsHidden = False Then
                    Dim properties As List(Of Exchange.Property) = New List(Of Exchange.Property)()
                    properties.Add(New Exchange.ExtendedProperty(Exchange.FolderPropertyPath.IsHidden, "true"))
                    ewsService.UpdateFolder(ExistingFolder, properties)

                    Return "Done: Restart Outlook"
                End If
            End If

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Return "SRE-Error: " & ex.Message
        Catch ex As WebException
            Return "Error: " & ex.Message
        End Try
    End Function

    Public Function WLBInboxMoveToWLB(sMailbox As String) As String
        'First check if WLB folder exist -> if not create it:
        Dim ExistingWLBFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
        ' The string returned by CreateWLBFolder is ignored; success is judged only by a second
        ' lookup. Lookup, creation and GetFolder run before the Try, so their exceptions reach the
        ' caller.
        If ExistingWLBFolder Is Nothing Then
            CreateWLBFolder(sMailbox)
            ExistingWLBFolder = GetWLBFolderID(sMailbox)
            If ExistingWLBFolder Is Nothing Then
                Return "Failed to Create WLBFolder"
            End If
        End If
        Dim response As Exchange.Folder = ewsService.GetFolder(ExistingWLBFolder)

        Try
            Dim mb As New Exchange.Mailbox(sMailbox)
            Dim folderIdInbox As New Exchange.StandardFolderId(Exchange.StandardFolder.Inbox, mb)

            Dim initialViewOffset As Integer = 0

            While True
                ' Reads the inbox in pages of 100 items from the offset the server returned last,
                ' less the items moved out of it.
                Dim inboxToWLBView As New Exchange.IndexedPageView(initialViewOffset, Exchange.IndexBasePoint.Beginning, 100)

                Dim findItemResponse As Exchange.FindItemResponse = ewsService.FindItem(folderIdInbox, Exchange.MessagePropertyPath.AllPropertyPaths, inboxToWLBView)
                Dim movedCount As Integer = 0

                ' A failing MoveItem ends the whole loop through the outer Catch; items already
                ' moved stay in the WLB folder.
                For i As Integer = 0 To findItemResponse.Items.Count - 1
                    'Move to WLB folder:
                    ewsService.MoveItem(findItemResponse.Items(i).ItemId, ExistingWLBFolder)
                    movedCount += 1

                Next

                ' The loop ends once the server's offset reaches the item total of the view it
                ' just read; an empty Inbox gives 0 >= 0 and ends at once.
                If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
                    Exit While
                End If

                ' Moved items leave the Inbox, so the next page starts lower by the number moved.
                ' With 250 items: offset 0 reads 100, server offset 100, moved 100, next offset 0;
                ' the second read sees 150 items, again next offset 0; the third reads 50 with
                ' offset 50 and total 50, and the loop ends.
                initialViewOffset = findItemResponse.IndexedPagingOffset - movedCount
            End While
            Return "Done."
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Return "SRE-Error: " & ex.Message
        Catch ex As WebException
            Return "Error: " & ex.Message
        End Try

    End Function

    Public Function MoveAppointmetsToAnotherFolder(sMailbox As String, sNewFolderName As String) As Boolean

        ' InitServiceMailbox runs first; the folder search and creation below go through
        ' myServiceService, while the GetFolder calls use ewsService.
        Call InitServiceMailbox()

        'First check if ControllerMove folder exist -> if not create it:
        Dim ExistingMoveFolder As Exchange.FolderId = GetMoveFolderID(sNewFolderName)
        If ExistingMoveFolder Is Nothing Then
            Dim newFolder As Exchange.Folder
            ' A calendar-class folder is created under the mailbox root when no folder found there
            ' has exactly this display name.
            newFolder = New Exchange.Folder(sNewFolderName, Exchange.FolderClass.CalendarFolder)

            myServiceService.CreateFolder(newFolder, Exchange.StandardFolder.MailboxRoot)

            ' Success of the creation is judged only by finding the folder again; False means it
            ' still cannot be found.
            ExistingMoveFolder = GetMoveFolderID(sNewFolderName)
            If ExistingMoveFolder Is Nothing Then
                Return False
            End If
        End If
        Dim response As Exchange.Folder = ewsService.GetFolder(ExistingMoveFolder)

        If ExistingMoveFolder Is Nothing Then
            Return False
        End If

        Dim response2 As Exchange.Folder = ewsService.GetFolder(sNewFolderName)

        Dim CalendarItemscount As Integer = 0

        Try
            Dim mb As New Exchange.Mailbox(sMailbox)
            Dim folderIdInbox As New Exchange.StandardFolderId(Exchange.StandardFolder.Inbox, mb)
            Dim initialViewOffset As Integer = 0

            Log.Debug("MoveAppointmetsToAnotherFolder Items: " & CalendarItemscount)

            Return True
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            Log.Error("MoveAppointmetsToAnotherFolder SRE-Error: " & ex.Message)
            Return False
        Catch ex As WebException
            Log.Error("MoveAppointmetsToAnotherFolder Error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of items found in the WLB folder over all pages, whether or not they
    ''' moved; True for bJustShowItemsCount only counts.
    ''' </summary>
    Public Function WLBMoveToInbox(sMailbox As String, bJustShowItemsCount As Boolean) As Integer

        Dim ExistingCalendarFolder As Exchange.FolderId = GetWLBFolderID(sMailbox)
        If ExistingCalendarFolder Is Nothing Then
            ' A missing folder returns 0, the same as an empty folder.
            Return 0
        End If

        Dim response As Exchange.Folder = ewsService.GetFolder(ExistingCalendarFolder)

        Dim WLBItemsCount As Integer = 0

        Try
            Dim mb As New Exchange.Mailbox(sMailbox)
            Dim folderIdInbox As New Exchange.StandardFolderId(Exchange.StandardFolder.Inbox, mb)

            Dim initialViewOffset As Integer = 0

            While True
                Dim CalendarToInboxView As New Exchange.IndexedPageView(initialViewOffset, Exchange.IndexBasePoint.Beginning, 100)

                Dim findItemResponse As Exchange.FindItemResponse = ewsService.FindItem(ExistingCalendarFolder, Exchange.MessagePropertyPath.AllPropertyPaths, CalendarToInboxView)
                WLBItemsCount += findItemResponse.Items.Count
                Dim movedCount As Integer = 0
                ' When only counting, movedCount stays 0 and the offset advances by the server's
                ' offset: with 150 items, offset 0 reads 100, next offset 100 reads 50, 150 >= 150
                ' ends, result 150.
                If bJustShowItemsCount = False Then

                    For i As Integer = 0 To findItemResponse.Items.Count - 1
                        'Move to Inbox

                        Try
                            ' A failing move is swallowed so the rest of the page still moves;
                            ' only successful moves lower the next offset, so items that stayed
                            ' are not read again.
                            ewsService.MoveItem(findItemResponse.Items(i).ItemId, folderIdInbox)
                            movedCount += 1
                        Catch ex As Exception

                        End Try

                    Next
                End If
                If findItemResponse.IndexedPagingOffset >= findItemResponse.TotalItemsInView Then
                    Exit While
                End If

                initialViewOffset = findItemResponse.IndexedPagingOffset - movedCount
            End While
            Log.Debug("WLBMoveToInbox Items: " & WLBItemsCount)

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' On a library or web error the count gathered so far is logged and still returned.
            Log.Error("WLBMoveToInbox SRE-Error: " & ex.Message)
        Catch ex As WebException
            Log.Error("WLBMoveToInbox Error: " & ex.Message)
        End Try
        Return WLBItemsCount
    End Function


    '#############################################################################
    '#GET WLB Rule
    '#############################################################################
    Public Function GetWLBRule(sMailbox As String) As clsWorkLifeBalanceReturn
        Log.Trace("GetRule 1")
        Dim oWLBReturn As New clsWorkLifeBalanceReturn
        oWLBReturn.bError = False
        Dim rulesResponse As Exchange.GetRulesResponse = Nothing

        Try
            ' Only a timeout is caught here and reported through bError; other exceptions from
            ' GetRules reach the caller.
            rulesResponse = ewsService.GetRules()
        Catch ex As System.TimeoutException
            Log.Error("TIMEOUT GetWLBRule Ex:" & ex.ToString)
            oWLBReturn.bError = True
            oWLBReturn.ResponceValue = ex.ToString
            Return oWLBReturn
        End Try

        Try
            Log.Trace("GetWLBRule 2")
            Dim ruleId As String = String.Empty

            ' Get all rules.
            For i As Integer = 0 To rulesResponse.Rules.Count - 1

                Log.Trace("GetWLBRule 3")
                Dim rule As Exchange.Rule = rulesResponse.Rules(i)

                ' Look for rule with name starting with the WLB folder name.
                If rule.DisplayName.ToLower.StartsWith(WlbFolderName.ToLower) Then
                    oWLBReturn.IsExist = True

                    Log.Trace("GetWLBRule 4")
                    ruleId = rule.Id
                    oWLBReturn.ItemID = rule.Id

                    Log.Debug("Rule found ID: " & ruleId)

                    If rulesResponse.OutlookRuleBlobExists = True Then
                        Try
                            Log.Trace("OutlookRuleBlobExists: " & rule.DisplayName)

                            ' Runs for each match while the response reports an Outlook rule blob;
                            ' a failure is logged and the read goes on.
                            ewsService.UpdateRule(rule, True)

                            Log.Trace("OutlookRuleBlob removed")
                        Catch ex As Exception
                            Log.Error("GetWLBRule OutlookRuleBlobExists Ex:" & ex.ToString)
                        End Try
                    End If

                    oWLBReturn.ResponceValue = rule.DisplayName
                    ' A matching rule without conditions or a date range throws here, and the
                    ' outer Catch reports it through bError and the exception text.
                    oWLBReturn.WLBStartDate = rule.Conditions.WithinDateRange.StartDate
                    oWLBReturn.WLBReleaseDate = rule.Conditions.WithinDateRange.EndDate

                    oWLBReturn.Priority = rule.Priority

                    If rule.Exceptions IsNot Nothing Then
                        ' AllowPrivate is True only when the rule excepts Private items, the same
                        ' setting CreateWLBRule writes for bAllowprivate.
                        If rule.Exceptions.Sensitivity = Exchange.Sensitivity.Private Then
                            oWLBReturn.AllowPrivate = True
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            oWLBReturn.bError = True
            oWLBReturn.ResponceValue = ex.ToString
            Log.Error("GetWLBRule Ex:" & ex.ToString)
        End Try

        Return oWLBReturn
    End Function

    '#############################################################################
    '#CreateRule
    '#############################################################################
    Public Function CreateWLBRule(sMailbox As String, startdate As Date, enddate As Date, bAllowprivate As Boolean) As Boolean
        Log.Trace("CreateWLBRule 1")

        ' Old matching rules are removed first so only one remains; this call is outside the Try,
        ' so its timeout exception reaches the caller.
        DeleteWLBRule(sMailbox)

        Dim rule As New Exchange.Rule()

        ' The name starts with WlbFolderName so the StartsWith searches find it: with
        ' WlbFolderName "WLB" and mailbox "user1" it is "WLB - user1", which lowercases to start
        ' with "wlb".
        rule.DisplayName = WlbFolderName & " - " & sMailbox

        rule.Priority = 1

        'Get WLB Folder to define Actions
        Dim WLBFolderID As Exchange.FolderId = GetWLBFolderID(sMailbox)

        ' The folder must exist before the rule, because the move action needs its id.
        If WLBFolderID Is Nothing Then
            CreateWLBFolder(sMailbox)
            WLBFolderID = GetWLBFolderID(sMailbox)
            If WLBFolderID Is Nothing Then
                Return False
            End If
        End If

        Dim response As Exchange.Folder = ewsService.GetFolder(WLBFolderID)

        ' Define rule actions.
        rule.Actions = New Exchange.RuleActions()
        rule.Actions.MoveToFolder = WLBFolderID

        ' Define rule conditions.
        Try

            If rule.Conditions Is Nothing Then
                Log.Debug("CreateWLBRule: " & startdate.ToString & " - " & enddate.ToString)

                rule.Conditions = New Exchange.RuleConditions()
            End If


            Dim daterange As New Exchange.RulePredicateDateRange
            daterange.StartDate = startdate
            daterange.EndDate = enddate

            rule.Conditions.WithinDateRange = daterange

            Log.Trace("CONDITION SET CreateWLBRule")

            ' The exception makes the rule skip Private items, so they stay where they arrive.
            If bAllowprivate = True Then
                ' Define rule exceptions.

                If rule.Exceptions Is Nothing Then
                    rule.Exceptions = New Exchange.RuleExceptions()
                End If

                rule.Exceptions.Sensitivity = Exchange.Sensitivity.Private
            End If

            rule.IsEnabled = True
            Log.Trace("CreateWLBRule 2")

            ewsService.CreateRule(rule, True)

            Return True
        Catch ex As Exception
            Log.Error("ERROR CreateWLBRule: " & ex.Message)
            ' Any error while building or sending the rule returns False after logging.
            Return False
        End Try
    End Function


    '#############################################################################
    '#DeleteRule
    '#############################################################################
    Public Function DeleteWLBRule(sMailbox As String) As Boolean
        Log.Trace("DeleteDelegate over BGW")
        ' Synchronous: waits for the deletion or throws ApplicationException after the 30 second
        ' limit.
        Return DoWorkDeleteWLB(sMailbox)
    End Function

    Private Delegate Function WorkWLBDelete(ByVal arg As String) As Boolean
    Public Function DoWorkDeleteWLB(ByVal arg As String) As Boolean
        Dim wd As WorkWLBDelete = AddressOf DoWorkHandlerDeleteWLB
        ' BeginInvoke runs the handler on another thread so the wait below can bound it.
        Dim ar As IAsyncResult = wd.BeginInvoke(arg, Nothing, Nothing)
        If Not ar.IsCompleted Then
            ' Waits up to 30000 ms; a call already finished skips the wait.
            ar.AsyncWaitHandle.WaitOne(30 * 1000, True)
            If Not ar.IsCompleted Then
                ' The user is recorded before throwing; the handler still running sees the entry
                ' after GetRules returns, removes it and returns False without deleting.
                NotCompletedUsersWLBDelete.Add(arg)
                Throw New ApplicationException("ERROR - Timeout DoWorkDeleteWLB CHECK/DELETE corrupt rules for user: " & arg)
            End If
        End If

        ' EndInvoke returns the handler's result and rethrows any exception it let escape.
        Return wd.EndInvoke(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult))
    End Function

    Private Function DoWorkHandlerDeleteWLB(ByVal arg As String) As Boolean

        Dim rulesResponse As Exchange.GetRulesResponse = Nothing

        Try
            rulesResponse = ewsService.GetRules()
        Catch ex As System.TimeoutException
            ' A GetRules timeout clears any timeout mark for this user, so a later call is not
            ' skipped.
            If NotCompletedUsersWLBDelete IsNot Nothing Then NotCompletedUsersWLBDelete.Remove(arg)
            Return False
        End Try

        Try
            If NotCompletedUsersWLBDelete IsNot Nothing Then
                'User in list: just fix the next time
                If NotCompletedUsersWLBDelete.Contains(arg) Then
                    NotCompletedUsersWLBDelete.Remove(arg)
                    Return False
                End If
            End If

            ' ruleId holds the id of the current match just before it is deleted.
            Dim ruleId As String = String.Empty

            ' Get all rules.
            For i As Integer = 0 To rulesResponse.Rules.Count - 1

                Dim rule As Exchange.Rule = rulesResponse.Rules(i)

                ' Look for rule with name starting with the WLB folder name.
                If rule.DisplayName.ToLower.StartsWith(WlbFolderName.ToLower) Then

                    ruleId = rule.Id

                    If rulesResponse.OutlookRuleBlobExists = True Then
                        Try
                            ewsService.UpdateRule(rule, True)
                        Catch ex As Exception

                        End Try
                    End If

                    ' Every matching rule is deleted, so duplicates left by earlier runs go too.
                    ' Any other exception leaves the Try without a Return, so the function returns
                    ' False.
                    ewsService.DeleteRule(ruleId)
                End If
            Next
            Return True
        Catch ex As Exception


        End Try
    End Function

    Private Function GetMoveFolderID(sFolder As String) As Exchange.FolderId
        Try
            ' Searches the folders FindFolder returns for the mailbox root and returns the first
            ' exact display-name match.
            Dim findFolderResponse As Exchange.FindFolderResponse = myServiceService.FindFolder(Exchange.StandardFolder.MailboxRoot)

            For i As Integer = 0 To findFolderResponse.Folders.Count - 1
                If findFolderResponse.Folders(i).DisplayName = sFolder Then
                    Return findFolderResponse.Folders(i).FolderId
                End If
            Next
        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Errors are logged and end in Nothing, so callers treat a failed search like a
            ' missing folder.
            Log.Error("SRE-Error: " & ex.Message)
        Catch ex As WebException
            Log.Error("Error: " & ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Parameters match the paging values IndexedPagingOffset and TotalItemsInView that the move
    ''' loops read.
    ''' </summary>
    Public Delegate Sub BgwInfoEventHandler(ByVal IndexedPagingOffset As Integer, ByVal TotalItemsInView As Integer)

    Public Delegate Sub ReadDoneEventHandler()

    Private Delegate Function WorkDelegate(ByVal arg As clsForwardInfo) As ForwardInfo
    Private Delegate Function WorkDelegateDelete(ByVal arg As clsForwardInfo) As Boolean


End Class
