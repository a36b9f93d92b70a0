''' <summary>
''' Job 2, the main window: absentees list, search and filter in the group tree, error details.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Connect returns at once after its first run, so every test instance reuses the globals,
    ''' service mailbox and template from that first setup.
    ''' </summary>
    Public Sub New()
        Connect()
    End Sub

    <Fact>
    Public Sub AbsenteesListShowsTheUserAbsentToday()
        ' The absence runs from yesterday to tomorrow, so today is inside it. The id is kept so
        ' that Finally deletes the appointment even when an assertion fails; otherwise the absence
        ' would remain for later tests.
        Dim id As String = gSettings.cWS.Service_Appointment_Create(New UserPropertiesInfo With {.eMail = "jonas.richter@oof.local",
            .From = Today.AddDays(-1), .To = Today.AddDays(1), .UserTimezone = "Europe/Berlin"}, Nothing)
        Try
            Using form As New MainForm
                ' The click handler is not public, so it is invoked through reflection with a null
                ' sender and null event args.
                GetType(MainForm).GetMethod("bcShowAllAbsentees_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {Nothing, Nothing})
                ' Single also requires that the list holds exactly one absentee.
                Assert.Equal("[usr-][jonas.richter@oof.local]", form.TreeView1.Nodes.Cast(Of TreeNode).Single.Name)
                Assert.True(form.TreeView1.Enabled)
            End Using
        Finally
            gSettings.cWS.Service_Appointment_Delete(id)
        End Try
    End Sub

    <Fact>
    Public Sub SearchMarksAndFilterKeepsTheMatchingUsers()
        ' GroupInfoList is global state shared with the other tests, so the current list is saved
        ' here and put back in Finally.
        Dim groups As List(Of GroupModel) = gSettings.hk.GroupInfoList
        gSettings.hk.GroupInfoList = New List(Of GroupModel) From {New GroupModel With {.Groupname = "Sales Team", .OOFTemplate = TemplateName}}
        XMLTreeFile = DBPath & "ciooftree.xml"
        Try
            Using form As New MainForm
                form.BindActiveDirectory(False, True)
                ' With searchAllChildren False, only top-level nodes are searched, and Single
                ' requires the group node to appear exactly once.
                Dim users As TreeNodeCollection = form.TreeView1.Nodes.Find("[grp-][Sales Team]", False).Single.Nodes
                Assert.Equal(5, users.Count)

                form.SearchTreeNode("berger", MainForm.NodeSearch.ByText, form.TreeView1)
                ' A search hit is told apart from other nodes by ImageIndex 4. Of the group's five
                ' users, only Berger contains "berger".
                Assert.Equal({"Berger, Anna [anna.berger@oof.local]"}, users.Cast(Of TreeNode).Where(Function(n) n.ImageIndex = 4).Select(Function(n) n.Text))

                form.tbsearch.Text = "er"   ' BTN_Filter
                GetType(MainForm).GetMethod("StartFilter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
                Assert.Equal({"anna.berger", "ben.fischer"}, users.Cast(Of TreeNode).Select(Function(n) n.Name.Split("["c, "@"c)(2)).OrderBy(Function(s) s))
            End Using
        Finally
            gSettings.hk.GroupInfoList = groups
        End Try
    End Sub

    <Fact>
    Public Sub ErrorDetailsNameTheGroupWithoutItsTemplate()
        Dim groups As List(Of GroupModel) = gSettings.hk.GroupInfoList
        ' No template named "Fehlt.htm" is created during setup, so the group points at a template
        ' that does not exist.
        gSettings.hk.GroupInfoList = New List(Of GroupModel) From {New GroupModel With {.Groupname = "Sales Team", .OOFTemplate = "Fehlt.htm"}}
        Try
            ' The status check runs before the dialog is built, so the missing-template error is
            ' already there when InitError fills the text box.
            CheckSystemStatus()
            Using details As New frmErrorDetails   ' llError
                details.InitError()
                Assert.Equal("Fehler in Gruppe ""Sales Team"" --> Vorlage ""Fehlt.htm"" nicht vorhanden.", details.tbDetails.Text)
            End Using
        Finally
            gSettings.hk.GroupInfoList = groups
        End Try
    End Sub
End Class
