' Drives a Windows Forms dialog for a mailbox's Work-Life-Balance rule and folder, calling the web
' service object shared in gSettings with the mail address of gSettings.mySelected_user. InitMe
' fills the date and time pickers and cbJustWLB from a UserPropertiesInfo entry. When the Load
' handler opens a session, GetWLBState reads the server's rule and, if one exists, overwrites
' those pickers. SetLanguage sets the captions and the two label prefixes that GetWLBState uses,
' so Load runs it before GetWLBState. The admin buttons each make one service call and show its
' returned text in lblWLBInfo.
Imports NLog

Public Class WorkLifeBalance
    ''' <summary>
    ''' Used only in GetWLBState, the one place in this form that logs an error instead of showing a
    ''' message box.
    ''' </summary>
    Private Log As Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Caption prefixes for lblPriority and lblItemsInFolder; SetLanguage resets them to English
    ''' and may switch them to German, and GetWLBState puts them in front of the shown values.
    ''' </summary>
    Private msgPriority As String = "Priority"
    Private msgItems As String = "Items in Folder"

    Dim _item As UserPropertiesInfo
    ''' <summary>
    ''' Holds the entry being edited; InitMe sets it and cbJustWLB_Click writes into it, so that
    ''' handler fails on Nothing if InitMe was not called first.
    ''' </summary>
    Public Property Item As UserPropertiesInfo
        Get
            Return _item
        End Get
        Set(value As UserPropertiesInfo)
            _item = value
        End Set
    End Property

    ''' <summary>
    ''' Any exception, including one from a malformed time string, is shown in full in an error box
    ''' and leaves the remaining steps undone.
    ''' </summary>
    Public Sub InitMe(user As OofUser, itemUPI As UserPropertiesInfo)
        Try
            SetLanguage()
            Item = itemUPI
            Me.jsccWLBStartDate.Value = Me.Item.From
            Me.jsccWLBEndDate.Value = Me.Item.To

            Me.jsccWLBStartDate.TodayButtonText = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Today)
            Me.jsccWLBEndDate.TodayButtonText = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Today)

            Me.jsccWLBEndTime.Value = DateTime.MaxValue
            Me.jsccWLBStartTime.Value = DateTime.MinValue
            Me.jsccWLBEndTime.Value = Me.Item.To
            Me.jsccWLBStartTime.Value = Me.Item.From

            cbJustWLB.Checked = Me.Item.WLBJustWLB

            ' TFrom and TTo are read as hours:minutes. The times are applied only when TFrom is
            ' non-empty, and TTo is then parsed without its own check, so an empty or colon-less
            ' TTo throws into the Catch.
            If String.IsNullOrEmpty(Me.Item.TFrom) = False Then
                Dim TFrom() As String = Split(Me.Item.TFrom, ":")

                Dim sH As Integer = CInt(TFrom(0))
                Dim sM As Integer = CInt(TFrom(1))

                ' TFrom "08:30" gives sH 8 and sM 30, so the start time becomes the start picker's
                ' day at 08:30:00. Date and time are joined as text and parsed back by CDate, so
                ' the parse follows the current culture's date format.
                Me.jsccWLBStartTime.Value = CDate(DateSerial(Me.jsccWLBStartDate.Value.Year, Me.jsccWLBStartDate.Value.Month, Me.jsccWLBStartDate.Value.Day) & " " & TimeSerial(sH, sM, 0))

                Dim TTo() As String = Split(Me.Item.TTo, ":")

                sH = CInt(TTo(0))
                sM = CInt(TTo(1))

                ' Same construction for the end: TTo "17:45" yields the end picker's day at
                ' 17:45:00.
                Me.jsccWLBEndTime.Value = CDate(DateSerial(Me.jsccWLBEndDate.Value.Year, Me.jsccWLBEndDate.Value.Month, Me.jsccWLBEndDate.Value.Day) & " " & TimeSerial(sH, sM, 0))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' SetLanguage resets every caption to English before any German override, so calling it here
    ''' again after InitMe gives the same captions. The service object is created once and kept in
    ''' gSettings; the state is loaded only when InitSession2010 returns True, otherwise the
    ''' controls keep whatever values they already hold.
    ''' </summary>
    Private Sub WorkLifeBalance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLanguage()
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(gSettings.hk, False)
        End If


        If gSettings.cWS.InitSession2010(gSettings.mySelected_user.Mail) = True Then
            GetWLBState()
        End If

    End Sub

    ''' <summary>
    ''' Each admin button below passes the selected user's mail address to one web service call and
    ''' shows the returned text in lblWLBInfo; exceptions go to an error box with the full exception
    ''' text.
    ''' </summary>
    Private Sub bnWLBCreateFolder_Click(sender As Object, e As EventArgs) Handles bnWLBCreateFolder.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.CreateWLBFolder(gSettings.mySelected_user.Mail)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnWLBDeleteFolder_Click(sender As Object, e As EventArgs) Handles bnWLBDeleteFolder.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.DeleteWLBFolder(gSettings.mySelected_user.Mail)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub bnWLBShowFolder_Click(sender As Object, e As EventArgs) Handles bnWLBShowFolder.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.ShowWLBFolder(gSettings.mySelected_user.Mail)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnWLBHideFolder_Click(sender As Object, e As EventArgs) Handles bnWLBHideFolder.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.HideWLBFolder(gSettings.mySelected_user.Mail)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnWLBMoveToWLB_Click(sender As Object, e As EventArgs) Handles bnWLBMoveToWLB.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.WLBInboxMoveToWLB(gSettings.mySelected_user.Mail)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnWLBMoveToInbox_Click(sender As Object, e As EventArgs) Handles bnWLBMoveToInbox.Click
        Try
            ' Passes False as the second argument, whereas GetWLBState passes True and uses the
            ' result as an item count.
            lblWLBInfo.Text = gSettings.cWS.WLBMoveToInbox(gSettings.mySelected_user.Mail, False).ToString
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub bnWLBDeleteRule_Click(sender As Object, e As EventArgs) Handles bnWLBDeleteRule.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.DeleteWLBRule(gSettings.mySelected_user.Mail).ToString
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub bnWLBCreateRule_Click(sender As Object, e As EventArgs) Handles bnWLBCreateRule.Click
        Try
            ' The rule window comes from the clock, not from the pickers: pressed at 10:00, it
            ' spans 10:00 to 10:15. cbJustWLB.Checked is passed along as it stands.
            lblWLBInfo.Text = gSettings.cWS.CreateWLBRule(gSettings.mySelected_user.Mail, Now, Now.AddMinutes(15), cbJustWLB.Checked).ToString
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub bnWLBGetRule_Click(sender As Object, e As EventArgs) Handles bnWLBGetRule.Click
        Try
            lblWLBInfo.Text = gSettings.cWS.GetWLBRule(gSettings.mySelected_user.Mail).ResponceValue
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Pickers are enabled and filled only when the call reports no error and an existing rule, and
    ''' disabled otherwise; cbWLBRuleExist is disabled in both branches, so it only displays the
    ''' state.
    ''' </summary>
    Private Sub GetWLBState()
        Try
            Dim bRV As clsWorkLifeBalanceReturn = gSettings.cWS.GetWLBRule(gSettings.mySelected_user.Mail)

            If bRV.bError = False AndAlso bRV.IsExist = True Then
                jsccWLBStartDate.Enabled = True
                jsccWLBStartTime.Enabled = True
                jsccWLBEndDate.Enabled = True
                jsccWLBEndTime.Enabled = True

                ' Both start pickers take WLBStartDate and both end pickers take WLBReleaseDate,
                ' each picker showing its own date or time part of the same value.
                jsccWLBStartDate.Value = bRV.WLBStartDate
                jsccWLBStartTime.Value = bRV.WLBStartDate
                jsccWLBEndDate.Value = bRV.WLBReleaseDate
                jsccWLBEndTime.Value = bRV.WLBReleaseDate
                cbWLBRuleExist.Checked = bRV.IsExist
                cbWLBRuleExist.Enabled = False

                lblPriority.Text = msgPriority & ": " & bRV.Priority
                lblWLBInfo.Text = bRV.ResponceValue
            Else
                ' cbWLBRuleExist.Checked is cleared here, so a previous true value does not stay
                ' visible.
                cbWLBRuleExist.Checked = False
                jsccWLBStartDate.Enabled = False
                jsccWLBStartTime.Enabled = False
                jsccWLBEndDate.Enabled = False
                jsccWLBEndTime.Enabled = False
                cbWLBRuleExist.Enabled = False
                lblPriority.Text = msgPriority & ": -"
            End If

            ' WLBMoveToInbox is called with True and its Integer result is taken as the item
            ' count; the Move to Inbox button is enabled only when that count is above zero, so
            ' with 0 it stays disabled.
            Dim count As Integer = gSettings.cWS.WLBMoveToInbox(gSettings.mySelected_user.Mail, True)
            bRV.ItemsInFolder = count
            lblItemsInFolder.Text = msgItems & ": " & bRV.ItemsInFolder

            bnWLBMoveToInbox.Enabled = bRV.ItemsInFolder > 0

        Catch ex As Exception
            ' Errors are only logged, so a failure during Load shows nothing to the user; an
            ' exception from GetWLBRule also skips the item count update.
            Log.Error("ERROR bnWLBGetState: " & ex.Message)

        End Try
    End Sub

    Private Sub bnWLBGetState_Click(sender As Object, e As EventArgs) Handles bnWLBGetState.Click
        GetWLBState()
    End Sub

    Private Sub bnAdmin_Click(sender As Object, e As EventArgs) Handles bnAdmin.Click
        gbWLBAdmin.Visible = Not gbWLBAdmin.Visible
    End Sub

    ''' <summary>
    ''' Captions are first set to English, then overwritten with German only when
    ''' INI_StartUpLanguage starts with "de" in any letter case; any other language not starting
    ''' with "en" keeps the English text. Only Cancel and OK take their text from the language
    ''' string container for gSettings.UserLanguage.
    ''' </summary>
    Private Sub SetLanguage()
        btCancel.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sCancel)
        btOk.Text = clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sOK)

        msgPriority = "Priority"
        msgItems = "Items in Folder"

        lblTop.Text = "Work-Life-Balance (WLB) settings"
        lblSD.Text = "Deliver eMail after return"

        bnWLBGetState.Text = "Get state"
        cbWLBRuleExist.Text = "WLB-Rule exist"
        bnWLBMoveToInbox.Text = "Move eMails to Inbox"
        gbDefine.Text = "Define Date and Time range"
        lblFrom.Text = "Active from:"
        lblTo.Text = "Deliver from:"
        cbJustWLB.Text = "Just WLB-Entry - Do not send Automatic Reply"
        gbWLBAdmin.Text = "Work-Life-Balance (WLB)"

        bnWLBCreateFolder.Text = "Create Folder"
        bnWLBShowFolder.Text = "Show Folder"
        bnWLBHideFolder.Text = "Hide Folder"
        bnWLBDeleteFolder.Text = "Delete Folder"
        bnWLBMoveToWLB.Text = "Move eMails to WLB-Folder"
        bnAdmin.Text = "Options"
        bnWLBCreateRule.Text = "Create Rule"
        bnWLBDeleteRule.Text = "Delete Rule"
        bnWLBGetRule.Text = "Get Rule"

        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en") = False Then
            If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") = True Then
                msgPriority = "Priorität"
                msgItems = "Elemente im Ordner"
                lblTop.Text = "Einstellungen für Work-Life-Balance (WLB)"
                lblSD.Text = "E-Mails nach Rückkehr zustellen"
                bnWLBGetState.Text = "Status aktualisieren"
                cbWLBRuleExist.Text = "WLB-Regel existiert"
                bnWLBMoveToInbox.Text = "E-Mails in Posteingang verschieben"
                gbDefine.Text = "Datum und Zeit-Bereich festlegen"
                lblFrom.Text = "Aktiv ab:"
                lblTo.Text = "Zustellen ab:"
                cbJustWLB.Text = "Nur WLB-Eintrag - Keine automatischen Antworten senden"
                gbWLBAdmin.Text = "Work-Life-Balance (WLB)"

                bnWLBCreateFolder.Text = "Ordner erstellen"
                bnWLBShowFolder.Text = "Ordner sichtbar"
                bnWLBHideFolder.Text = "Ordner verstecken"
                bnWLBDeleteFolder.Text = "Ordner löschen"
                bnWLBMoveToWLB.Text = "E-Mails in den WLB-Ordner verschieben"
                bnAdmin.Text = "Optionen"
                bnWLBCreateRule.Text = "Regel erstellen"
                bnWLBDeleteRule.Text = "Regel löschen"
                bnWLBGetRule.Text = "Regel aktualisieren"

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the checkbox state back into Item; Click follows user clicks, so the Checked
    ''' assignment in InitMe does not trigger this write.
    ''' </summary>
    Private Sub cbJustWLB_Click(sender As Object, e As EventArgs) Handles cbJustWLB.Click
        Item.WLBJustWLB = cbJustWLB.Checked
    End Sub
End Class
