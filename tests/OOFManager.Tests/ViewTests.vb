Imports Independentsoft.Exchange

''' <summary>
''' Runs the views and dialogs as the main window does: a view hosted in a shown form, its buttons
''' clicked, and the modal dialogs they open answered from the message loop of their ShowDialog.
''' </summary>
Friend Module Dialogs

    Friend Function Host(view As Control) As Form
        Dim f As New Form With {.ClientSize = New Size(1100, 800)}
        view.Dock = DockStyle.Fill
        f.Controls.Add(view)
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Runs action; each modal dialog it opens gets the next answer, which fills and closes it. A
    ''' dialog still open after its answer, or one beyond the answers, is cancelled, so none blocks.
    ''' </summary>
    Friend Sub Answering(action As Action, ParamArray answers As Action(Of Form)())
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim seen As New HashSet(Of Form)
        Dim uiThread As Threading.Thread = Threading.Thread.CurrentThread
        Dim onIdle As EventHandler =
            Sub(s, e)
                If Threading.Thread.CurrentThread IsNot uiThread Then Return ' Mono raises Idle on every thread's loop (the splash's too)
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso seen.Add(x)).ToList()
                    If pending.Count > 0 Then pending.Dequeue()(f)
                    If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                Next
            End Sub
        AddHandler Application.Idle, onIdle
        Try
            action()
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try
        Assert.Empty(pending)
    End Sub

    Friend ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

End Module

''' <summary>
''' Job 3, one user: the user view shows and saves the out-of-office state and the forwarding
''' (saved as the main window does, on the frozen view) and stores absences through DateEditorForm.
''' </summary>
Public Class UserViewTests

    <Fact>
    Public Sub ViewSavesStateAndStoresAbsence()
        Connect()
        Dim user As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName("anna.berger")
        gSettings.mySelected_user = user
        Dim view As New UserViewHTM With {.Item = user}
        Using Host(view)
            view.LoadData(Nothing)
            view.FillView()
            view.rbOofEnabled.Checked = True
            view.cbUseSameMessage.Checked = True
            view.tbMessage.Text = "Bin im Urlaub"
            Answering(AddressOf view.ForwardUserControl1.bnSelectUser.PerformClick,
                Sub(f)
                    Dim list = CType(f, AdressList)
                    list.tbSearch.Text = "Ben"
                    list.bnSearch.PerformClick()
                    list.bnOK.PerformClick()
                End Sub)
            view.Freeze()
            view.SaveData(Nothing)
            Dim res As New UserResource(user)
            Dim oof As OutOfOffice = res.GetOofSettings(False, gSettings.hk)
            Assert.Equal(OutOfOfficeState.Enabled, oof.State)
            Assert.Contains("Bin im Urlaub", oof.ExternalReply.Message)
            Assert.Contains("Bin im Urlaub", oof.InternalReply.Message)
            Assert.Equal("Fischer, Ben [ben.fischer@oof.local]", res.GetForwardInfo().AltRecipient)
            view.Unfreeze()
            Answering(AddressOf view.ForwardUserControl1.bnSelectUser.PerformClick) ' cancelled: Ben stays
            view.Freeze()
            view.SaveData(Nothing)
            Assert.Equal("Fischer, Ben [ben.fischer@oof.local]", res.GetForwardInfo().AltRecipient)
            view.Unfreeze()
            view.ForwardUserControl1.Forward = False
            view.Freeze()
            view.SaveData(Nothing)
            Assert.Equal("", res.GetForwardInfo().AltRecipient)
            view.Unfreeze()
            Dim reopened As New UserViewHTM With {.Item = user}
            reopened.LoadData(Nothing)
            reopened.FillView()
            Assert.True(reopened.rbOofEnabled.Checked)
            Assert.Equal("Bin im Urlaub", reopened.tbMessage.Text)
            Dim clara As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName("clara.hoffmann")
            gSettings.mySelected_user = clara
            Dim other As New UserViewHTM With {.Item = clara}
            Using Host(other)
                other.LoadData(Nothing)
                other.FillView()
                Dim last As LinkLabel = other.ForwardUserControl1.llLast ' "letzter" takes the deputy saved last (Ben)
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(last, {New LinkLabelLinkClickedEventArgs(last.Links(0))})
                Assert.True(other.ForwardUserControl1.Forward)
                Assert.Equal("Fischer, Ben [ben.fischer@oof.local]", other.ForwardUserControl1.ForwardUserName)
            End Using
            gSettings.mySelected_user = user

            Answering(AddressOf view.btDateNew.PerformClick,
                Sub(f)
                    Dim d = CType(f, DateEditorForm)
                    d.jsccEndDate.Value = Today.AddDays(3)
                    d.cboTimezone.Text = TimeZoneInfo.Local.Id
                    d.cboNotes.Text = "Urlaub"
                    d.btOk.PerformClick()
                End Sub)
            Dim stored As UserPropertiesInfo = gSettings.cWS.Service_Appointments_Get(user.Mail).Single
            Assert.Equal("Urlaub", stored.Notes)
            Assert.Equal(Today.AddDays(3), stored.To.Date)
            Assert.Equal(1, view.gxDates.RowCount)

            view.gxDates.Row = 0
            Answering(AddressOf view.btDateDelete.PerformClick, Yes)
            Assert.Empty(gSettings.cWS.Service_Appointments_Get(user.Mail))
            Assert.Equal(0, view.gxDates.RowCount)
            view.rbOofDisabled.Checked = True
            view.SaveData(Nothing)
        End Using
    End Sub
End Class

''' <summary>
''' Job 4, one group: template and priority saved from the group view are stored in the service
''' mailbox, and the view's delete removes the group again.
''' </summary>
Public Class GroupViewTests

    <Fact>
    Public Sub ViewSavesAndDeletesGroup()
        Connect()
        Dim view As New GroupView With {.Item = New GroupModel With {.Groupname = "Alle Benutzer"}}
        Using Host(view)
            view.FillView()
            view.cboTemplate.Text = TemplateName
            view.iudPriority.Text = "5"
            view.SaveData(Nothing)
            Dim stored As GroupModel = gSettings.cWS.Service_Group_Read_All().Find(Function(g) g.Groupname = "Alle Benutzer")
            Assert.Equal(TemplateName, stored?.OOFTemplate)
            Assert.Equal(5, stored.Priority)

            view.FillView()
            Answering(AddressOf view.btDeleteGroup.PerformClick, Yes)
            Assert.DoesNotContain(gSettings.cWS.Service_Group_Read_All(), Function(g) g.Groupname = "Alle Benutzer")
        End Using
    End Sub
End Class

''' <summary>
''' Job 9, templates: frmHandleTemplates creates one (name in the input box, text in Editor_frm),
''' lists it, hands it out as SelectedTemplate, and deletes it.
''' </summary>
Public Class TemplateTests

    <Fact>
    Public Sub DialogCreatesListsAndDeletesTemplate()
        Connect()
        Dim name As String = "Dienstreise.htm"
        Using f As New frmHandleTemplates
            f.Show()
            Answering(AddressOf f.btNew.PerformClick,
                Sub(box)
                    box.Controls.OfType(Of TextBox).First.Text = "Dienstreise"
                    box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                End Sub,
                Sub(editor)
                    CType(editor, Editor_frm).Editor.Text = "<p>Auf Dienstreise</p>"
                    CType(editor, Editor_frm).btOk.PerformClick()
                End Sub)
            Dim row As Integer = Array.FindIndex(f.gxTemplates.GetRows(), Function(r) CStr(r.Cells("Template").Value) = name)
            Assert.True(row >= 0)
            f.gxTemplates.Row = row
            f.btOk.PerformClick()
            Assert.Equal(name, f.SelectedTemplate)
            Assert.Contains("Auf Dienstreise", gSettings.cWS.Service_Template_Read(f.SelectedTemplate))
            Assert.Contains("Auf Dienstreise", gSettings.cWS.Service_Template_Read("C:\Vorlagen\Dienstreise.txt"))

            Answering(AddressOf f.btDelete.PerformClick, Yes)
            Assert.DoesNotContain(name, gSettings.cWS.Service_Template_List_All())
            Assert.DoesNotContain(f.gxTemplates.GetRows(), Function(r) CStr(r.Cells("Template").Value) = name)
        End Using
    End Sub
End Class
