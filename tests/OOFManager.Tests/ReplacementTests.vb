''' <summary>
''' The template variables of clsOoFReplacement as the batch run and the user dialog fill them.
''' </summary>
Public Class ReplacementTests

    ''' <summary>
    ''' The fixture user has no initials and no telephone number, and its absence dates are given as
    ''' year-month-day.
    ''' </summary>
    Private Shared Function Anna() As OofUser
        Return New OofUser("anna.berger") With {.givenName = "Anna", .sn = "Berger", .l = "Berlin",
            .logonWorkstations = "PC01", .oofFrom = "2025-03-03", .oofTo = "2025-03-07"}
    End Function

    Private Shared Function WithRoom() As OofUser
        Dim user As OofUser = Anna()
        ' Only the second info slot is filled, so a bare info marker is empty and the numbered
        ' marker 01 yields that slot's value.
        user.InfoArr = {"", "5", "", "", "", "", "", "", "", ""}
        Return user
    End Function

    <Fact>
    Public Sub TextTemplateForInternalAndExternalReplies()
        Dim template As String = "Hallo @@givenName @@initials @@sn" & vbCrLf &
            "Tel: ##telephoneNumber" & vbCrLf &
            "Ort: @@l, Rechner: @@logonWorkstations" & vbCrLf &
            "Abwesend @@ooffrom bis @@oofto (@@oofformatto(yyyy/MM/dd))" & vbCrLf &
            "##oofinternalIntern: Raum 1" & vbCrLf &
            "##oofexternalExtern: Bitte spaeter"
        Dim r As New clsOoFReplacement
        ' An empty @@ variable disappears together with one neighbouring space, while a line whose
        ' ## variable is empty is removed. The default date format here is day.month.year, and
        ' @@oofformatto takes the pattern given in brackets.
        Dim lines As String = "Hallo Anna Berger" & vbCrLf & "Ort: Berlin, Rechner: PC01" & vbCrLf &
            "Abwesend 03.03.2025 bis 07.03.2025 (2025/03/07)"
        ' False yields the internal reply: the oofinternal line keeps its text without the marker,
        ' and the oofexternal line is dropped; True does the reverse.
        Assert.Equal(lines & vbCrLf & "Intern: Raum 1", r.ReplaceTxTVariable(Anna(), template, False, New Settings))
        Assert.Equal(lines & vbCrLf & "Extern: Bitte spaeter", r.ReplaceTxTVariable(Anna(), template, True, New Settings))
        ' Settings.DateFormatString overrides the default date format for ##oofto.
        Assert.Equal("bis 2025-03-07", r.ReplaceTxTVariable(Anna(), "bis ##oofto", True, New Settings With {.DateFormatString = "yyyy-MM-dd"}))
        Assert.Equal("Zimmer 5", r.ReplaceTxTVariable(WithRoom(), "##info" & vbCrLf & "Zimmer ##info01", True, New Settings)) ' empty info, numbered info set
    End Sub

    <Fact>
    Public Sub HtmlTemplateWithAndWithoutTheLicence()
        Dim template As String = "<p>@@givenName @@initials @@sn</p><br>Tel: ##telephoneNumber<br>##oofexternalExtern<br>@@l @@logonWorkstations"
        Dim r As New clsOoFReplacement
        ' Demoversion is a global, so it is restored in Finally for the other tests, which expect
        ' the trial state that Connect sets.
        Dim wasDemo As Boolean = Demoversion
        Try
            Demoversion = True
            ' In demo mode only the name variables are replaced; the other markers and the <br>
            ' tags stay as they are.
            Assert.Equal("<p>Anna Berger</p><br>Tel: ##telephoneNumber<br>##oofexternalExtern<br>@@l @@logonWorkstations",
                         r.ReplaceHTMVariable(Anna(), template, False, New Settings))
            Demoversion = False
            Assert.Equal("<p>Anna Berger</p><br />Berlin PC01", r.ReplaceHTMVariable(Anna(), template, False, New Settings))
            Assert.Equal("<p>Anna Berger</p><br />Extern<br />Berlin PC01", r.ReplaceHTMVariable(Anna(), template, True, New Settings))
            Dim edges As String = "##oofinternalIntern<br>@@givenName<br>##oofexternalExtern" ' markers on the first and the last line
            ' Dropping the first line also removes the <br> after it, but dropping the last line
            ' leaves the <br /> before it.
            Assert.Equal("Anna<br />Extern", r.ReplaceHTMVariable(Anna(), edges, True, New Settings))
            Assert.Equal("Intern<br />Anna<br />", r.ReplaceHTMVariable(Anna(), edges, False, New Settings))
            Assert.Equal("Zimmer 5", r.ReplaceHTMVariable(WithRoom(), "##info<br>Zimmer ##info01", True, New Settings))
        Finally
            Demoversion = wasDemo
        End Try
    End Sub
End Class
