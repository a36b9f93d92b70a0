''' <summary>
''' Message texts come from the "&lt;lang&gt;-base.xml" file that modLanguage.CheckLngFiles writes.
''' </summary>
Public Class LanguageTests

    <Fact>
    Public Sub TextsComeFromTheBaseFile()
        ' A unique temp folder, ending in "/", keeps runs from sharing language files.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "oof-lng-" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(folder)
        ' CheckLngFiles writes the base file and must report True before texts can be read from
        ' it.
        Assert.True(CheckLngFiles(folder, "base", "En"))
        Dim texts As New clsLanguageStringContainer(folder, "En")
        Assert.Equal("Error", texts.ReturnLngString(clsLanguageStringContainer.LngString.MsgError))
        Assert.Equal("OK", texts.ReturnLngString(clsLanguageStringContainer.LngString.sOK))
        ' A key with no text in the base file gives "", not an error.
        Assert.Equal("", texts.ReturnLngString(clsLanguageStringContainer.LngString.lblForwardTo_OL))
        Assert.Equal("Do you want to delete it?", texts.ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery))
        ' The folder is removed only if every assertion passed.
        Directory.Delete(folder, True)
    End Sub
End Class
