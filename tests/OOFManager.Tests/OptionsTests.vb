' Checks that the options and config dialogs keep what is entered. OkSavesSettingsAndUsersTable
' drives frmOptions like a user: each frmUserAddEdit that a users-tab button opens is filled and
' closed through Answering, and OK saves. The results are then read back from the settings file,
' from the service mailbox and from a freshly opened dialog. ConfigRowIsSavedAndShownAgain adds
' one replacement row in frmConfig, saves it, and finds it in the sign settings file and in a
' reopened dialog.
Imports DevComponents.DotNetBar.SuperGrid

''' <summary>
''' Job 8: the options dialog saves to galveno-oof.xml, the service mailbox and its users table;
''' frmConfig saves its replacement tables to galveno-sign.xml.
''' </summary>
Public Class OptionsTests

    <Fact>
    Public Sub OkSavesSettingsAndUsersTable()
        Connect()
        ' IniFile is set before the dialog exists, so OK writes to the same file that XMLReaderOof
        ' reads after the Using block.
        IniFile = DBPath & "galveno-oof.xml"
        Using f As New frmOptions
            f.Init()
            f.Show()
            f.UiTab1.SelectedTab = f.UiTabPage4
            ' The click opens one modal frmUserAddEdit, and the lambda fills and confirms it. The
            ' new entry must then appear in the grid, keyed by mail, and in the users table of the
            ' service mailbox.
            Answering(AddressOf f.btNewUser.PerformClick,
                Sub(dlg)
                    CType(dlg, frmUserAddEdit).SelectedUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName("david.klein")
                    CType(dlg, frmUserAddEdit).cmdOK.PerformClick()
                End Sub)
            Assert.Contains(f.GridEX2.GetRows(), Function(r) CStr(r.Cells("ID").Value) = "david.klein@oof.local")
            Assert.Contains(gSettings.cWS.Service_UsersTable_Read_All(), Function(u) u.Usr_id = "david.klein@oof.local")
            Answering(AddressOf f.btNewUser.PerformClick,
                Sub(dlg)
                    CType(dlg, frmUserAddEdit).tbAlias.Text = "$memberof=Sales Team"
                    CType(dlg, frmUserAddEdit).cmdOK.PerformClick()
                End Sub)
            ' Edit works on the grid's current row, so the group entry is first selected by its
            ' ID.
            f.GridEX2.Row = Array.FindIndex(f.GridEX2.GetRows(), Function(r) CStr(r.Cells("ID").Value) = "$memberof=Sales Team")
            Answering(AddressOf f.btEditUser.PerformClick,
                Sub(dlg)
                    CType(dlg, frmUserAddEdit).tbAlias.Text = "Sales friends" ' the group entry keeps its one row
                    CType(dlg, frmUserAddEdit).cmdOK.PerformClick()
                End Sub)
            ' The filter takes both the renamed alias and every ID beginning with "$". If the edit
            ' had added a row instead of changing one, the sequence would hold more than this one
            ' ID.
            Assert.Equal({"$memberof=Sales Team"}, gSettings.hk.UsersTable.Where(Function(u) u.UserAlias = "Sales friends" OrElse u.Usr_id.StartsWith("$")).Select(Function(u) u.Usr_id))

            f.txtName.Text = "OOF Team"
            f.tbcGroup.Text = "Cloud Team"
            f.btOk.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal("Cloud Team", clsOoFXML.XMLReaderOof(IniFile).INI_CloudGroup)
        ' Name is cleared first, so the next assertions prove that the value was read back from
        ' the service mailbox and not left over in memory.
        gSettings.hk.Name = ""
        Assert.True(gSettings.cWS.Service_Settings_Read())
        Assert.Equal("OOF Team", gSettings.hk.Name)
        Using f As New frmOptions
            f.Init()
            Assert.Equal("OOF Team", f.txtName.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigRowIsSavedAndShownAgain()
        Connect()
        Dim row As String() = {"CN=Nobody,OU=IT,DC=oof,DC=local", "@@neverused@@", "a", "b"}
        Using f As New frmConfig
            f.Show()
            f.gvReplace.SuperGridControl1.PrimaryGrid.Rows.Add(New GridRow(row))
            f.SaveSettings()
        End Using
        ' The row's cells, joined by ";", must occur inside the stored replacement string;
        ' Contains lets rows from other runs sit beside it.
        Assert.Contains(String.Join(";", row), clsCISignXML.XMLReaderCISign(DBPath & "galveno-sign.xml").INI_3_DefReplaceByMemberOrOU)
        Using f As New frmConfig
            f.Show()
            ' The reopened dialog loads its grid from the file, so the unusual second cell
            ' identifies the saved row.
            Assert.Contains(f.gvReplace.SuperGridControl1.PrimaryGrid.Rows, Function(r) CStr(r.Cells(1).Value) = row(1))
        End Using
    End Sub
End Class
