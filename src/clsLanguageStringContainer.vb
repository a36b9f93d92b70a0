Imports System.IO
Imports System.Xml

''' <summary>
''' Message texts of one language, read from "&lt;lang&gt;-base.xml" (lower case) in the language
''' folder (the file modLanguage.CheckLngFiles writes). A leading "!" is removed, "@@empty"
''' gives "", and a key without text gives its own name.
''' </summary>
Public Class clsLanguageStringContainer
    ''' <summary>
    ''' ReturnLngString looks up each member's name, given by ToString, as an element name in the
    ''' file, so renaming a member changes which element is read. The numeric values of the members
    ''' play no part.
    ''' </summary>
    Public Enum LngString
        Category
        ContactServiceDesk
        ContactSupport
        CouldNotSetInPersonal
        CouldNotSetInPublic
        DirCIManager
        EmailEmptyOrInvalid
        ErrorInfo
        File0NotFound
        Info
        InfoForwardinfo
        InitServiceMailboxError
        Insert1Char
        InstallComponent
        JustWithFullAccess
        LicenceExpired0
        LicenceVaildto
        LicenceX1
        LicenceX2
        Lizences
        Loginfailedheader
        Mailbox
        MailboxWithout
        Mailboxes
        MainSettingsNotFound
        MsgError
        MsgInformation
        MsgQuestion
        NoTemplateSetManually
        OutOfOffice
        PIA1
        PIA2
        PIAFile
        PIAHeader
        PleaseSelectSubject
        ReadMailboxes
        ReadUserData
        ReadUsers
        Subject
        Today
        UserAlreadyExists
        UserHasNoAccess
        UserHasNoAccess1
        UserHasNoAccess2
        UserHasNoAccess3
        UserHasNoAccess4
        UserNotFound
        UserNotFoundCheckMail
        UserNotFoundinContact
        UsernameOrPassWrong
        backToVersion
        contact
        lblForwardTo_OL
        lblcbDeliverAndRedirect_OL
        lblcbfwdInfoOnly_OL
        sCancel
        sDeleteQuery
        sGroup
        sOK
        thisIsVersion
        xallUsersGroup
        xtnGroupNode
        xtnUserNode
    End Enum

    ''' <summary>
    ''' The dictionary maps element names to texts and uses the default comparer, which is
    ''' case-sensitive, so the element names must match the enum names exactly.
    ''' </summary>
    Private ReadOnly _texts As New Dictionary(Of String, String)

    Public Sub New(ByVal sPath As String, ByVal sLanguage As String)
        ' sPath is joined as it is, so it must end with a separator: "lng\" with "EN" gives
        ' "lng\en-base.xml".
        Dim sFile As String = sPath & sLanguage.ToLower & "-base.xml"
        ' When the file is missing, the dictionary stays empty and every lookup returns the enum
        ' name.
        If Not File.Exists(sFile) Then Return
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        doc.Load(sFile)
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            ' Only direct children of the root element are read, and a later element with the same
            ' name overwrites an earlier one.
            If node.NodeType = XmlNodeType.Element Then _texts(node.Name) = node.InnerText
        Next
    End Sub

    Public Function ReturnLngString(ByVal key As LngString) As String
        Dim sKey As String = key.ToString
        Dim sText As String = Nothing
        ' An element that is present but empty returns an empty string; only keys missing from the
        ' file fall back to their name.
        If Not _texts.TryGetValue(sKey, sText) Then Return sKey
        ' Only one "!" is removed, and this happens before the @@empty test, so "!@@empty" also
        ' gives an empty string.
        If sText.StartsWith("!") Then sText = sText.Substring(1)
        If sText.ToLower = "@@empty" Then Return String.Empty
        Return sText
    End Function
End Class
