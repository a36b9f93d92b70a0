' Provides a WinForms user control for choosing a forward recipient and how mail is forwarded:
' forward at all, deliver to both the recipient and the alternate recipient, or info only. The
' constructor labels the controls through SetLanguage and then applies global flags such as
' CheckInfoOnlyAndDisable, ForwardRequired, ForwardView1 and DeleteForwardUser to preset and lock
' the check boxes. In the ForwardView1 layout, three radio buttons drive the same two check boxes,
' so the properties only ever need to read the check boxes. A recipient chosen through the picker,
' the last-used link or the forward check box is written to
' gSettings.mySelected_user.AltRecipient, which GetForwardInfo reads back, while ValueChanged and
' UserChanged report edits to the host.
Imports System.Xml
Imports OOFManager.modSome
Imports OOFManager.clsLanguageStringContainer

Public Class ForwardUserControl


    ''' <summary>
    ''' Raised with the original sender whenever either option check box changes, and after each
    ''' click on the forward check box.
    ''' </summary>
    Public Event ValueChanged As EventHandler
    ''' <summary>
    ''' Raised with the box's text on each change of the recipient text box, including changes made
    ''' from code.
    ''' </summary>
    Public Event UserChanged(sUser As String)

    ''' <summary>
    ''' Sets the English texts first as defaults and then replaces them for other start-up
    ''' languages: German from the literals below, and any other language from an XML file accepted
    ''' by modLanguage.CheckLngFiles. When mySettingsOof is Nothing or the language starts with
    ''' "en", the English defaults stay.
    ''' </summary>
    Private Sub SetLanguage()
        cbDeliverAndRedirect.Text = "Send Message to recipient and alternate recipient"
        cbForward.Text = "Forward to:"
        cbfwdInfoOnly.Text = "Forward only as Information (information only; no forwarding)"
        lblfwdrequired.Text = "*"

        RadioButton1.Text = "Forward only as Information (information only; no forwarding)"
        RadioButton2.Text = "Send Message to recipient and alternate recipient"
        RadioButton3.Text = "Send Message to recipient only"


        llLast.Text = "last"
        lblDeleteInfo.Text = "Emails are deleted"


        If mySettingsOof IsNot Nothing AndAlso Not mySettingsOof.INI_StartUpLanguage.tolower.StartsWith("en") Then

            If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("de") Then


                cbDeliverAndRedirect.Text = "Nachricht an Empfänger und alternativen Empfänger übermitteln"
                cbForward.Text = "Weiterleiten an:"
                cbfwdInfoOnly.Text = "Weiterleitung nur als Vertreterinformation (informell; es erfolgt keine Weiterleitung)"

                RadioButton1.Text = "Weiterleitung nur als Vertreterinformation. E-Mail nicht weiterleiten."
                RadioButton2.Text = "E-Mail weiterleiten. Kopie der E-Mail bleibt bei mir."
                RadioButton3.Text = "E-Mail weiterleiten. Kopie der E-Mail bleibt nicht bei mir."


                llLast.Text = "letzter"
                lblDeleteInfo.Text = "E-Mails werden gelöscht"

                ' Leaving here keeps the English "*" in lblfwdrequired, which has no German text.
                Exit Sub
            End If

            ' The file path is DBPath, then the lower-case language, a dash, the lower-case
            ' control name and ".xml"; e.g. language "FR" and name "Fwd" give DBPath &
            ' "fr-fwd.xml".
            If modLanguage.CheckLngFiles(DBPath, Me.Name, mySettingsOof.INI_StartUpLanguage) Then
                ' Language File found

                Dim f As String = DBPath & mySettingsOof.INI_StartUpLanguage.ToLower & "-" & Me.Name.ToLower & ".xml"
                Dim slLanguage As New SortedList(Of String, String)
                Dim reader As XmlTextReader = New XmlTextReader(f)
                ' Clearing the resolver stops the reader from fetching external DTDs or entities
                ' that the file references.
                reader.XmlResolver = Nothing
                Dim currentElement As String = String.Empty
                Dim currentValue As String = String.Empty


                With reader

                    Try
                    Do While reader.Read()

                        Select Case reader.NodeType

                            Case XmlNodeType.Element
                                Console.WriteLine("Es folgt ein Element vom Typ " & reader.Name)
                                ' Remembers the most recently opened element, so each text node is
                                ' keyed by its innermost enclosing element; e.g.
                                ' <root><cbForward>Weiter</cbForward></root> yields the key
                                ' "cbForward".
                                currentElement = reader.Name

                            Case XmlNodeType.Text
                                Console.WriteLine("Es folgt ein Text: " & reader.Value)
                                currentValue = reader.Value
                                ' SortedList.Add throws ArgumentException on a repeated element
                                ' name. The Finally still closes the reader, but the exception
                                ' leaves SetLanguage and so also the constructor.
                                slLanguage.Add(currentElement, currentValue)

                            Case XmlNodeType.Comment
                                Console.WriteLine("Es folgt ein Kommentar: " & reader.Value)

                        End Select


                    Loop
                    Finally
                        reader.Close()
                    End Try

                End With

                reader = Nothing


                ' Keys are the control names. lblDeleteInfo has no key here, so it keeps its
                ' English default.
                cbDeliverAndRedirect.Text = GetLngValue(slLanguage, "cbDeliverAndRedirect")
                cbForward.Text = GetLngValue(slLanguage, "cbForward")
                cbfwdInfoOnly.Text = GetLngValue(slLanguage, "cbfwdInfoOnly")

                lblfwdrequired.Text = GetLngValue(slLanguage, "lblfwdrequired")


                RadioButton1.Text = GetLngValue(slLanguage, "RadioButton1")
                RadioButton2.Text = GetLngValue(slLanguage, "RadioButton2")
                RadioButton3.Text = GetLngValue(slLanguage, "RadioButton3")


                llLast.Text = GetLngValue(slLanguage, "llLast")

            End If
        End If

    End Sub


    ''' <summary>
    ''' Order matters: each later flag block overrides earlier ones for the same check box. For
    ''' example, with both CheckInfoOnlyAndDisable and UnCheckInfoOnlyAndDisable set, info-only ends
    ''' unchecked and disabled. Because the Handles wiring is active after InitializeComponent,
    ''' these Checked changes already run ctrl_ValueChanged.
    ''' </summary>
    Public Sub New()
        Control.CheckForIllegalCrossThreadCalls = False
        InitializeComponent()
        ' SetLanguage needs the controls created by InitializeComponent. It must also run before
        ' the INI overrides below so that those can replace its texts.
        SetLanguage()
        pnlView1.Location = New Point(47, 22)
        If CheckInfoOnlyAndDisable Then
            cbfwdInfoOnly.Checked = True
            cbfwdInfoOnly.Enabled = False
        Else
            cbfwdInfoOnly.Enabled = True
        End If

        ' The preselect applies only when isEditMode is off, and it leaves the box enabled.
        If Not isEditMode AndAlso CheckInfoPreSelect Then
            cbfwdInfoOnly.Checked = True
            cbfwdInfoOnly.Enabled = True
        End If

        If UnCheckInfoOnlyAndDisable Then
            cbfwdInfoOnly.Checked = False
            cbfwdInfoOnly.Enabled = False
        End If
        If CheckMessageToRecipientTooAndDisable Then
            cbDeliverAndRedirect.Checked = True
            cbDeliverAndRedirect.Enabled = False
        End If
        If UnCheckMessageToRecipientTooAndDisable Then
            cbDeliverAndRedirect.Checked = False
            cbDeliverAndRedirect.Enabled = False
        End If

        If ForwardRequired Then
            lblfwdrequired.Visible = True
        Else
            lblfwdrequired.Visible = False
        End If

        If ForwardView1 Then

            ' Maps the check box pair to a radio button. When both boxes are checked, no branch
            ' matches and the radios stay as they are.
            If cbDeliverAndRedirect.Checked = False And cbfwdInfoOnly.Checked = True Then
                RadioButton1.Checked = True
            ElseIf cbDeliverAndRedirect.Checked = True And cbfwdInfoOnly.Checked = False Then
                RadioButton2.Checked = True
            ElseIf cbDeliverAndRedirect.Checked = False And cbfwdInfoOnly.Checked = False Then
                RadioButton3.Checked = True
            End If

        End If

        If ForwardView1 Then
            If cbForward.Checked = False Then
                RadioButton1.Checked = True
                cbfwdInfoOnly.Checked = True
            End If
        End If


        ' In view 1, info-only is forced on here whatever the flags above set. A new control in
        ' that layout therefore always starts as info-only, with cbDeliverAndRedirect hidden by
        ' the next line.
        If ForwardView1 Then
            cbfwdInfoOnly.Checked = True
            pnlView1.Visible = True
        Else
            pnlView1.Visible = False
        End If
        ' The deliver-to-both box is hidden while info-only is checked; ctrl_ValueChanged repeats
        ' this rule on each change.
        cbDeliverAndRedirect.Visible = Not cbfwdInfoOnly.Checked
        If DeleteForwardUser Then
            cbDeliverAndRedirect.Visible = False
            lblDeleteInfo.Visible = True
        Else
            lblDeleteInfo.Visible = False
        End If

        ' These texts follow gSettings.UserLanguage, not the start-up language used by
        ' SetLanguage, and only non-empty values replace a text. Any exception is swallowed and
        ' leaves the texts set so far; e.g. a Nothing UserLanguage fails at ToLower.
        Try
            If gSettings.UserLanguage.ToLower.StartsWith("en") Then
                If Not String.IsNullOrEmpty(mySettingsOof.INI_ForwardTo_EN) Then
                    cbForward.Text = mySettingsOof.INI_ForwardTo_EN
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbDeliverAndRedirect_EN) Then
                    cbDeliverAndRedirect.Text = mySettingsOof.INI_cbDeliverAndRedirect_EN
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbfwdInfoOnly_EN) Then
                    cbfwdInfoOnly.Text = mySettingsOof.INI_cbfwdInfoOnly_EN
                End If
            ElseIf gSettings.UserLanguage.ToLower.StartsWith("de") Then
                If Not String.IsNullOrEmpty(mySettingsOof.INI_ForwardTo_DE) Then
                    cbForward.Text = mySettingsOof.INI_ForwardTo_DE
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbDeliverAndRedirect_DE) Then
                    cbDeliverAndRedirect.Text = mySettingsOof.INI_cbDeliverAndRedirect_DE
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbfwdInfoOnly_DE) Then
                    cbfwdInfoOnly.Text = mySettingsOof.INI_cbfwdInfoOnly_DE
                End If
            Else
                If Not String.IsNullOrEmpty(mySettingsOof.INI_ForwardTo_EN) Then
                    cbForward.Text = mySettingsOof.INI_ForwardTo_EN
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbDeliverAndRedirect_EN) Then
                    cbDeliverAndRedirect.Text _
                        = mySettingsOof.INI_cbDeliverAndRedirect_EN
                End If
                If Not String.IsNullOrEmpty(mySettingsOof.INI_cbfwdInfoOnly_EN) Then
                    cbfwdInfoOnly.Text _
                        = mySettingsOof.INI_cbfwdInfoOnly_EN
                End If

                ' For languages other than English and German, the EN INI texts are only a
                ' fallback: any non-empty ReturnLngString result for the user language replaces
                ' them.
                If Not String.IsNullOrEmpty(clr(gSettings.UserLanguage).ReturnLngString(LngString.lblForwardTo_OL)) Then
                    cbForward.Text _
                        = clr(gSettings.UserLanguage).ReturnLngString(LngString.lblForwardTo_OL)
                End If
                If Not String.IsNullOrEmpty(clr(gSettings.UserLanguage).ReturnLngString(LngString.lblcbDeliverAndRedirect_OL)) Then
                    cbDeliverAndRedirect.Text _
                        = clr(gSettings.UserLanguage).ReturnLngString(LngString.lblcbDeliverAndRedirect_OL)
                End If
                If Not String.IsNullOrEmpty(clr(gSettings.UserLanguage).ReturnLngString(LngString.lblcbfwdInfoOnly_OL)) Then
                    cbfwdInfoOnly.Text _
                        = clr(gSettings.UserLanguage).ReturnLngString(LngString.lblcbfwdInfoOnly_OL)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads and writes the check box directly. Setting it to a different value raises ValueChanged
    ''' through ctrl_ValueChanged.
    ''' </summary>
    Public Property ForwardInfoOnly As Boolean
        Get
            Return cbfwdInfoOnly.Checked
        End Get
        Set(value As Boolean)
            cbfwdInfoOnly.Checked = value
        End Set
    End Property

    Public Property DeliverAndRedirect As Boolean
        Get
            Return cbDeliverAndRedirect.Checked
        End Get
        Set(value As Boolean)
            cbDeliverAndRedirect.Checked = value
        End Set
    End Property

    Public Property Forward As Boolean
        Get
            Return cbForward.Checked
        End Get
        Set(value As Boolean)
            cbForward.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing and "" both end as an empty box, because VB string equality treats Nothing as empty.
    ''' The forward box is then checked exactly when a name is present. Setting Checked from code
    ''' does not run cbForward_Click, so the flag rules there are not applied.
    ''' </summary>
    Public Property ForwardUser() As String
        Get
            Return tbUser.Text
        End Get
        Set(ByVal value As String)
            If value = Nothing Then
                value = ""
            End If
            tbUser.Text = value
            Forward = Not String.IsNullOrEmpty(tbUser.Text)
        End Set
    End Property

    Public Sub SwitchForwardPanel()
        If ForwardView1 Then
            pnlView1.Visible = True
        Else
            pnlView1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Expects AltRecipient not to be Nothing. A value starting with "Error" is reported with the
    ''' text after its first colon, e.g. "Error:jdoe" shows jdoe, and is replaced by a new
    ''' ForwardInfo.
    ''' </summary>
    Public Sub SetForwardInfo(ByVal info As ForwardInfo)
        If info.AltRecipient.StartsWith("Error") Then
            Dim s As String = info.AltRecipient.Split(New Char() {":"c})(1)
            MessageBox.Show(String.Format("The forward user {0} results in an error and was deleted.", s))
            info = New ForwardInfo()
        End If

        ForwardUser = info.AltRecipient
        tbUser.Text = info.AltRecipient
        DeliverAndRedirect = info.DeliverAndRedirect
        ' The flags win over the stored value, matching what the constructor enforces.
        If CheckMessageToRecipientTooAndDisable Then
            DeliverAndRedirect = True
        End If
        If UnCheckMessageToRecipientTooAndDisable Then
            DeliverAndRedirect = False
        End If


        ForwardInfoOnly = info.InfoOnly


        ' Setting a radio's Checked from code raises no Click, so these lines only show the state
        ' of the check boxes set above. With InfoOnly set, RadioButton1 is checked after
        ' RadioButton2 or RadioButton3.
        If ForwardView1 Then
            If info.DeliverAndRedirect Then
                RadioButton2.Checked = True
            Else
                RadioButton3.Checked = True
            End If
            RadioButton1.Checked = info.InfoOnly
        End If

        ' Without a recipient, the view-1 layout falls back to info-only.
        If String.IsNullOrEmpty(info.AltRecipient) Then
            If ForwardView1 Then
                RadioButton1.Checked = True
                cbfwdInfoOnly.Checked = True

            End If
        End If


        If ForwardView1 Then
            pnlView1.Visible = True
        Else
            pnlView1.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' The recipient comes from gSettings.mySelected_user.AltRecipient, not from tbUser.
    ''' SelectForwardUser, cbForward_Click and the last-used link keep that setting in step, while
    ''' ForwardUser, ForwardUserName and SetForwardInfo write only the text box.
    ''' </summary>
    Public Function GetForwardInfo() As ForwardInfo
        Return New ForwardInfo() With {
                .AltRecipient = gSettings.mySelected_user.AltRecipient,
                .DeliverAndRedirect = DeliverAndRedirect,
                .InfoOnly = ForwardInfoOnly
            }
    End Function

    ''' <summary>
    ''' Unlike ForwardUser, this writes the text exactly as given and leaves the forward box
    ''' unchanged.
    ''' </summary>
    Public Property ForwardUserName() As String
        Get
            Return tbUser.Text
        End Get
        Set(ByVal value As String)
            tbUser.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Handles both option boxes and is also called by cbForward_Click. With DeleteForwardUser set,
    ''' the deliver-to-both box stays hidden and lblDeleteInfo shows whenever info-only is
    ''' unchecked.
    ''' </summary>
    Private Sub ctrl_ValueChanged(sender As Object, e As EventArgs) Handles cbfwdInfoOnly.CheckedChanged,
        cbDeliverAndRedirect.CheckedChanged

        ' The event is raised before the visibility updates, so a handler still sees the old
        ' visibility.
        RaiseEvent ValueChanged(sender, e)
        cbDeliverAndRedirect.Visible = Not cbfwdInfoOnly.Checked

        If DeleteForwardUser Then
            cbDeliverAndRedirect.Visible = False

            If cbfwdInfoOnly.Checked Then
                lblDeleteInfo.Visible = False

            Else
                lblDeleteInfo.Visible = True
            End If

        Else
            lblDeleteInfo.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Each radio maps to one check box pair: 1 means info-only, 2 means deliver to both, and 3
    ''' means neither. Each box that changes raises ValueChanged, so one click can raise it twice.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click
        cbDeliverAndRedirect.Checked = False
        cbfwdInfoOnly.Checked = True
    End Sub

    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click
        cbDeliverAndRedirect.Checked = True
        cbfwdInfoOnly.Checked = False
    End Sub


    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click
        cbDeliverAndRedirect.Checked = False
        cbfwdInfoOnly.Checked = False
    End Sub
    Private Sub bnSelectUser_Click(sender As Object, e As EventArgs) Handles bnSelectUser.Click
        SelectForwardUser()
    End Sub

    ''' <summary>
    ''' Opens AdressListAD or AdressList depending on UseOtherSelectionList, looks up the chosen
    ''' entry by its Mail value and shows the resulting display name. u_Exch stays Nothing when the
    ''' dialog is cancelled, so nothing after the dialog runs in that case.
    ''' </summary>
    Private Sub SelectForwardUser()

        ' Set to the shown user before the dialog opens, so cancelling it keeps the current forward user.
        gSettings.mySelected_user.AltRecipient = tbUser.Text
        Dim u_Exch As GALUser

        If UseOtherSelectionList Then

            Dim AdList As New AdressListAD

            If AdList.ShowDialog = DialogResult.OK Then
                u_Exch = AdList.SelectedUser
            End If

        Else

            Dim AdList As New AdressList

            If AdList.ShowDialog = DialogResult.OK Then
                u_Exch = AdList.SelectedUser
            End If
        End If

        If u_Exch IsNot Nothing Then


            ' DoEvents lets the wait cursor paint before the lookup blocks the UI thread.
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' An entry without mail is dropped, and the forward user set before the dialog stays.
            If String.IsNullOrEmpty(u_Exch.Mail) Then
                Cursor = Cursors.Default
                Application.DoEvents()

                Exit Sub


            End If

            ' ShowOnlyUserdialog is switched on only for this lookup and is afterwards restored
            ' from GlobalShowOnlyUserdialog.
            ShowOnlyUserdialog = True

            Dim u_owa As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(u_Exch.Mail)

            If u_owa IsNot Nothing Then
                tbUser.Text = u_owa.OurDisplayName
                gSettings.mySelected_user.AltRecipient = u_owa.OurDisplayName

                If Not String.IsNullOrEmpty(tbUser.Text) Then
                    ' Checking the box from code does not raise Click, so the flag rules in
                    ' cbForward_Click are not reapplied here.
                    cbForward.Checked = True
                End If
            End If

            ShowOnlyUserdialog = GlobalShowOnlyUserdialog

            Cursor = Cursors.Default
            Application.DoEvents()

        End If


    End Sub
    ''' <summary>
    ''' WinForms toggles a check box before raising Click, so Checked already holds the new state
    ''' here.
    ''' </summary>
    Private Sub cbForward_Click(sender As Object, e As EventArgs) Handles cbForward.Click
        ' With no recipient yet, a click opens the picker; if the picker ends without a name, the
        ' box is unchecked again.
        If String.IsNullOrEmpty(tbUser.Text) Then
            SelectForwardUser()

            If String.IsNullOrEmpty(tbUser.Text) Then
                cbForward.Checked = False

                Cursor = Cursors.Default
            End If

        End If

        If String.IsNullOrEmpty(tbUser.Text) Then cbForward.Checked = False

        ' Checked with a recipient: reapplies the flag presets in the constructor's order, with
        ' later flags winning, and hides deliver-to-both while info-only is on.
        If cbForward.Checked And Not String.IsNullOrEmpty(tbUser.Text) Then
            Try
                If CheckInfoOnlyAndDisable Then
                    cbfwdInfoOnly.Checked = True
                    cbfwdInfoOnly.Enabled = False
                End If
                If CheckInfoPreSelect Then
                    cbfwdInfoOnly.Checked = True
                    cbfwdInfoOnly.Enabled = True

                End If
                If UnCheckInfoOnlyAndDisable Then
                    cbfwdInfoOnly.Checked = False
                    cbfwdInfoOnly.Enabled = False
                End If
                If CheckMessageToRecipientTooAndDisable Then
                    cbDeliverAndRedirect.Checked = True
                    cbDeliverAndRedirect.Enabled = False
                End If
                If UnCheckMessageToRecipientTooAndDisable Then
                    cbDeliverAndRedirect.Checked = False
                    cbDeliverAndRedirect.Enabled = False
                End If


                cbDeliverAndRedirect.Visible = Not cbfwdInfoOnly.Checked
            Catch ex As Exception
            End Try

        End If


        ' Unchecked: the presets run again with the info-only rules repeated, so the last matching
        ' rule decides. E.g. with only CheckInfoOnlyAndDisable, info-only goes unchecked and
        ' disabled, then checked and disabled; with CheckInfoPreSelect set, it always ends checked
        ' and enabled. The recipient text and the gSettings value are left as they are.
        If Not cbForward.Checked Then

            If CheckInfoOnlyAndDisable Then
                cbfwdInfoOnly.Checked = False
                cbfwdInfoOnly.Enabled = False
            End If
            If CheckInfoPreSelect Then
                cbfwdInfoOnly.Checked = True
                cbfwdInfoOnly.Enabled = True

            End If
            If CheckMessageToRecipientTooAndDisable Then
                cbDeliverAndRedirect.Checked = True
                cbDeliverAndRedirect.Enabled = False
            End If
            If UnCheckMessageToRecipientTooAndDisable Then
                cbDeliverAndRedirect.Checked = False
                cbDeliverAndRedirect.Enabled = False
            End If
            If CheckInfoOnlyAndDisable Then
                cbfwdInfoOnly.Checked = True
                cbfwdInfoOnly.Enabled = False
            Else
                cbfwdInfoOnly.Enabled = True
            End If
            If UnCheckInfoOnlyAndDisable Then
                cbfwdInfoOnly.Checked = False
                cbfwdInfoOnly.Enabled = False
            End If
            If CheckInfoPreSelect Then
                cbfwdInfoOnly.Checked = True
                cbfwdInfoOnly.Enabled = True

            End If
        Else

            ' Stores the shown name as the recipient that GetForwardInfo reads.
            gSettings.mySelected_user.AltRecipient = tbUser.Text

        End If

        ' Called directly so that visibility and ValueChanged update even when neither option box
        ' changed.
        ctrl_ValueChanged(sender, e)

    End Sub
    ''' <summary>
    ''' Restores the last recipient from the VB settings store (section "Optionen", key
    ''' "LastDelegate") and resolves it the way the picker does; an empty value, or one the lookup
    ''' does not find, changes nothing. The forward box is then checked without the flag rules of
    ''' cbForward_Click.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llLast.LinkClicked
        Dim sLastForward As String = GetSetting(My.Application.Info.AssemblyName, "Optionen", "LastDelegate", "")

        If Not String.IsNullOrEmpty(sLastForward) Then

            Dim u_owa As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(sLastForward)

            If u_owa IsNot Nothing Then
                tbUser.Text = u_owa.OurDisplayName
                gSettings.mySelected_user.AltRecipient = u_owa.OurDisplayName


                cbForward.Checked = True

                Cursor = Cursors.Default
                Application.DoEvents()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Passes on every text change, so hosts also hear about changes made by ForwardUser,
    ''' ForwardUserName, SetForwardInfo and the picker.
    ''' </summary>
    Private Sub tbUser_TextChanged(sender As Object, e As EventArgs) Handles tbUser.TextChanged
        RaiseEvent UserChanged(tbUser.Text)
    End Sub
End Class
