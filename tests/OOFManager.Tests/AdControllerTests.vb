''' <summary>
''' AdController against the AD stand-in (slapd with the seed of stubs/ldap): the group list the main
''' window's tree is built from.
''' </summary>
Public Class AdControllerTests

    <Fact>
    Public Sub GroupListHoldsTheSeededGroupsAndTheirMembers()
        Connect()
        Dim groups As List(Of CIGroup) = myADcontroller.GetAllGroupsNew()
        ' The all-users group named in the settings comes first and holds all 12 seeded users.
        Assert.Equal(mySettingsOof.INI_AllUsersGroup, groups(0).Name)
        Assert.Equal(12, groups(0).Users.Count)
        Dim sales As CIGroup = groups.Single(Function(g) g.Name = "Sales Team")
        ' The logins are sorted before comparing, so the test does not depend on the order the
        ' directory returns members in.
        Assert.Equal({"anna.berger", "ben.fischer", "clara.hoffmann", "david.klein", "eva.lang"}, sales.Users.Select(Function(u) u.Login).OrderBy(Function(l) l))
        Assert.Equal(5, groups.Single(Function(g) g.Name = "Engineering Team").Users.Count)

        Dim anna As OofUser = sales.Users.Single(Function(u) u.Login = "anna.berger")
        Assert.Equal("anna.berger@oof.local", anna.Mail)
        Assert.Equal("Anna", anna.givenName)
        Assert.Equal("Berger", anna.sn)
        Assert.Equal("Vertriebsleiterin", anna.title)
        Assert.Equal("+49 30 1234-201", anna.TelephoneNumber)
        Assert.Equal("CN=Anna Berger,OU=Sales,DC=oof,DC=local", anna.DistinguishedName, ignoreCase:=True)
        ' Anna's own entry is under OU=Sales while the group's is under OU=IT, so membership is
        ' matched by the group's DN and not by OU.
        Assert.Contains(anna.MemberOf, Function(dn) dn.Equals("CN=Sales Team,OU=IT,DC=oof,DC=local", StringComparison.OrdinalIgnoreCase))
    End Sub
End Class
