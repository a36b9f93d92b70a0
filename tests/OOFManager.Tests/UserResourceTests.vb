' Runs one user's forwarding rule and Work-Life-Balance rule through UserResource against the mail
' service. The forward test sets the deputy twice, reads it back as name and mail, and resets it.
' It then switches to directory-only mode, where the deputy is taken from the selected user. The
' balance test sets the rule through HandleWLB, reads it back in a session of the user's own
' mailbox, and releases it.
Imports Independentsoft.Exchange

''' <summary>
''' One user's forwarding rule and Work-Life-Balance rule through UserResource, as the user dialog
''' and the batch run call it.
''' </summary>
Public Class UserResourceTests

    <Fact>
    Public Sub ForwardRuleIsSetReadBackAndReset()
        Connect()
        Dim clara As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName("clara.hoffmann")
        Dim res As New UserResource(clara)
        clara.OofSettings = res.GetOofSettings(False, gSettings.hk)
        clara.AltRecipient = "david.klein"
        clara.AltRecipientmail = "david.klein@oof.local"
        Dim info As New ForwardInfo With {.AltRecipient = "david.klein", .DeliverAndRedirect = True}
        res.SetForwardInfo(info, gSettings.hk)
        ' Setting the same deputy a second time must still leave a single rule that reads back as
        ' below.
        res.SetForwardInfo(info, gSettings.hk)
        Dim back As ForwardInfo = res.GetForwardInfo()
        Assert.Equal("Klein, David [david.klein@oof.local]", back.AltRecipient)
        Assert.True(back.DeliverAndRedirect)
        res.ResetForwardInfo()
        Assert.Equal("", res.GetForwardInfo().AltRecipient)
        ' Both globals are restored in Finally, so later tests use the mailbox rule again.
        Try ' directory-only mode: a deputy the directory does not know comes back marked
            gSettings.hk.ForwardOverADOnly = True
            gSettings.mySelected_user = New OofUser("clara.hoffmann") With {.AltRecipient = "nobody"}
            Assert.Equal("Error:nobody", res.GetForwardInfo().AltRecipient)
        Finally
            gSettings.hk.ForwardOverADOnly = False
            gSettings.mySelected_user = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub WorkLifeBalanceIsHandledAndReleased()
        Connect()
        Dim res As New UserResource(UserFromAnyWhere.Instance.GetUserBysAmAccountName("eva.lang"))
        Dim info As New UserPropertiesInfo With {.WLBActive = True, .WLBStart = Today, .WLBDeliver = Today.AddDays(3), .WLBJustWLB = True}
        Assert.True(res.HandleWLB(info, gSettings.hk))
        Dim ws As New clsWebService(gSettings.hk, False)
        ' The rule is read in a session opened for the user's mailbox, separate from the one that
        ' HandleWLB used.
        ws.InitSession2010("eva.lang@oof.local")
        Dim rule As clsWorkLifeBalanceReturn = ws.GetWLBRule("eva.lang@oof.local")
        Assert.Equal({Today, Today.AddDays(3)}, {rule.WLBStartDate, rule.WLBReleaseDate})
        Assert.True(rule.AllowPrivate)
        Assert.True(res.ReleaseWLB(gSettings.hk))
        Assert.False(ws.GetWLBRule("eva.lang@oof.local").IsExist)
    End Sub
End Class
