Option Explicit On
Option Infer Off
Imports System.IO
Imports System.Text
Imports System.Xml

Module modLanguage
    ''' <summary>
    ''' Declared but never assigned in this module; it stays Nothing until set elsewhere. Passing it
    ''' to GetLngValue while it is Nothing returns the requested key.
    ''' </summary>
    Public BaseLanguage As SortedList(Of String, String)
#Region "Files"
    ''' <summary>
    ''' The name says "swap", but this routine does not swap or reload anything. It calls
    ''' CheckLngFiles once for each of fifteen screen names, always with the same folder, DBPath, so
    ''' DBPath must end with a path separator. Example: DBPath "C:\Data\" with sLanguage "de"
    ''' produces files such as "C:\Data\de-webpage.xml" and "C:\Data\de-frmtimeline.xml". Running it
    ''' a second time for the same language changes nothing on disk, because by then every file
    ''' already exists.
    ''' </summary>
    Public Sub SwapLanguageFiles(sLanguage As String)
        ' Makes sure each screen has its language file in sLanguage; a file is only created when
        ' it is missing. The Boolean results are not checked, so a file that could not be written
        ' fails without notice here.
        CheckLngFiles(DBPath, "webpage", sLanguage)

        ' The "base" file holds the message texts, almost all stored with a leading "!". The calls
        ' are independent of each other, so their order only sets the order in which missing files
        ' are created. A failure on one name does not stop the later calls, because CheckLngFiles
        ' catches its own exceptions.
        CheckLngFiles(DBPath, "base", sLanguage)
        ' The mixed-case name still works. CheckLngFiles lowercases it for the file name, giving
        ' "<language>-frmtimeline.xml", and also for the Select Case, where it matches the label
        ' "frmtimeline".
        CheckLngFiles(DBPath, "frmTimeLine", sLanguage)

        ' frmrecurrence gets its own file, even though the webpage file also carries the same keys
        ' and texts. The two files are written independently, so a change to one list is never
        ' copied into the other.
        CheckLngFiles(DBPath, "frmrecurrence", sLanguage)
        ' To receive its entries, this name must equal its Case label once lowercased, letter for
        ' letter. "adresslist" is spelled the same way in both places.
        CheckLngFiles(DBPath, "adresslist", sLanguage)
        ' The groupview file holds, among others, the four lblInfo keys. Each of them is written
        ' as its own element.
        CheckLngFiles(DBPath, "groupview", sLanguage)

        ' messageview has cbUseSameMessage and lblMessage, which also appear in other lists. Each
        ' file still gets its own copy of these entries.
        CheckLngFiles(DBPath, "messageview", sLanguage)
        ' The forwardusercontrol texts differ from the webpage copies for cbfwdInfoOnly and
        ' RadioButton1. Creating one file never touches the other.
        CheckLngFiles(DBPath, "forwardusercontrol", sLanguage)
        CheckLngFiles(DBPath, "datescontrol", sLanguage)
        CheckLngFiles(DBPath, "dateeditorform", sLanguage)
        ' "frmLogin" is mixed case like "frmTimeLine". After lowercasing it becomes "frmlogin",
        ' which is both its file name part and its Case label.
        CheckLngFiles(DBPath, "frmLogin", sLanguage)
        ' The mainform file mixes texts in two languages. Because the texts do not depend on
        ' sLanguage, every language's mainform file starts with the same mixed texts.
        CheckLngFiles(DBPath, "mainform", sLanguage)
        CheckLngFiles(DBPath, "userpreview", sLanguage)
        CheckLngFiles(DBPath, "userview", sLanguage)
        ' userviewhtm repeats most of the userview list but is a separate file. Creating one never
        ' creates or changes the other.
        CheckLngFiles(DBPath, "userviewhtm", sLanguage)
    End Sub

    ''' <summary>
    ''' Writes the default English texts for one screen to
    ''' "&lt;sLanguage&gt;-&lt;sFormsName&gt;.xml", lower case, in sPath, unless that file already exists. The
    ''' texts are the same for every sLanguage; only the file name changes. Returns True when the
    ''' file exists or was written, and False on any exception.
    ''' </summary>
    Public Function CheckLngFiles(sPath As String, sFormsName As String, sLanguage As String) As Boolean
        ' Everything from building the list to closing the writer runs inside this Try, so no
        ' exception leaves CheckLngFiles. Example: if sFormsName is Nothing, "&" treats it as
        ' empty and shortfile becomes "<language>-.xml". If that file exists the result is True;
        ' otherwise sFormsName.ToLower throws and the result is False.
        Try

            ' The entries are written in the order they are added, so this order is the order of
            ' the elements in the file.
            Dim clist As New List(Of clsControl)
            ' Both parts are lowercased, so "EN" with "frmLogin" gives "en-frmlogin.xml". Calls
            ' that differ only in letter case share one file name. Nothing is stripped from either
            ' part, so a character that is not allowed in a file name makes creating the writer
            ' fail, and the call returns False.
            Dim shortfile As String = (sLanguage & "-" & sFormsName & ".xml").ToLower
            ' The folder and file name are joined without a separator, so sPath must already end
            ' with one. Example: sPath "C:\Data\", sLanguage "en" and sFormsName "webpage" give
            ' "C:\Data\en-webpage.xml". Without the final "\" the result is
            ' "C:\Dataen-webpage.xml".
            Dim FullFile As String = sPath & shortfile

            ' A file that already exists is returned as success without being read or rewritten.
            ' Keys added to these lists later never reach a file already on disk; it only gets
            ' them once it is removed and created again.
            If IO.File.Exists(FullFile) Then
                ' The result is True both for a file found here and for a file written further
                ' down, so the caller cannot tell the two cases apart. The file's content is not
                ' checked, even if it is empty.
                Return (True)
            End If
            ' The encoding is declared here but assigned only after the Select Case, just before
            ' the writer is created. Nothing in between uses it.
            Dim unicode As System.Text.UnicodeEncoding
            ' The name is lowercased before matching, so every Case label below must be all
            ' lowercase or it can never match. A name that matches no label still gets a file,
            ' with an empty <language> root and no entries.
            Select Case sFormsName.ToLower
                ' Besides its own entries, this list repeats keys and texts from other screens,
                ' for example those of adresslist, frmrecurrence, dateeditorform and
                ' forwardusercontrol. These are separate copies: changing a text in one list
                ' leaves the matching entry in the other unchanged.
                Case "webpage"
                    ' Each clsControl is built with the key first and the default text second. The
                    ' writing loop reads them back through Name, which becomes the element name,
                    ' and Text, which becomes the element content. The loop also overwrites Text
                    ' when it is empty.
                    clist.Add(New clsControl("lblHeader", "CI-Out-of-Office"))
                    clist.Add(New clsControl("lbltxtEmail", "Email Adress"))
                    clist.Add(New clsControl("lbltxtUser", "Username"))
                    clist.Add(New clsControl("lbltxtPass", "Password"))
                    clist.Add(New clsControl("lblLogon", "Logon"))
                    clist.Add(New clsControl("msglblChkRememberMe", "Remember me"))
                    clist.Add(New clsControl("lblViewOnlyCurrent", "This view shows just current state."))
                    clist.Add(New clsControl("lblNext", "Next"))
                    clist.Add(New clsControl("lblPrevious", "Previous"))
                    clist.Add(New clsControl("lblSelectUser", "Select user for Forwarding:"))
                    clist.Add(New clsControl("lblbtnAccept", "Apply"))
                    clist.Add(New clsControl("btSave", "Save"))
                    clist.Add(New clsControl("lblmsgSearch", "Search"))
                    clist.Add(New clsControl("lblmsgTemplates", "Templates:"))
                    clist.Add(New clsControl("lblClose", "Close"))
                    clist.Add(New clsControl("lblYes", "Yes"))
                    clist.Add(New clsControl("lblNo", "No"))
                    clist.Add(New clsControl("lblDetails", "Details"))
                    ' lblDeactivate and rbOofDisabled further down both hold "In Office". They are
                    ' distinct keys and distinct elements, so a translator edits each one
                    ' separately.
                    clist.Add(New clsControl("lblDeactivate", "In Office"))
                    clist.Add(New clsControl("lblNew", "New"))
                    clist.Add(New clsControl("lblNewSerie", "New Serie"))
                    clist.Add(New clsControl("lblEdit", "Edit"))
                    clist.Add(New clsControl("lblDelete", "Delete"))
                    clist.Add(New clsControl("lblMsgLogOff", "Logoff"))
                    clist.Add(New clsControl("lblMsgOtherMailbox", "Other mailbox..."))
                    clist.Add(New clsControl("lblMsgDesign", "Design"))
                    clist.Add(New clsControl("lblMsgHelp", "Help"))
                    clist.Add(New clsControl("lblMsgShowEMail", "Show email address"))
                    clist.Add(New clsControl("lblmsgAbout", "About"))
                    ' Texts keep their exact letter case, so "copy" stays lowercase in the file.
                    ' GetLngValue lowercases only a private copy for its marker test and returns
                    ' the text itself unchanged.
                    clist.Add(New clsControl("lblmsgCopy", "copy"))
                    clist.Add(New clsControl("rbOofDisabled", "In Office"))
                    clist.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    clist.Add(New clsControl("bnUseFromTime", "use start time"))
                    clist.Add(New clsControl("btCancel", "Cancel"))
                    clist.Add(New clsControl("btOk", "Ok"))
                    clist.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    clist.Add(New clsControl("gbOptions", "Options"))
                    clist.Add(New clsControl("gbRecipient", "Recipient"))
                    clist.Add(New clsControl("jcbOOF", "All day - out Of office"))
                    clist.Add(New clsControl("jcbSched", "Scheduled out of office"))
                    clist.Add(New clsControl("lblCategory", "Category:"))
                    clist.Add(New clsControl("lblUser", "User:"))
                    ' The "* " here and the "*" in "*Subject:" further down are plain text.
                    ' GetLngValue treats no character in a text as special; only the whole text
                    ' "@@empty" is.
                    clist.Add(New clsControl("lblInputRequired", "* Input required"))
                    clist.Add(New clsControl("lblFrom", "From:"))
                    clist.Add(New clsControl("lblTo", "To:"))
                    clist.Add(New clsControl("lblNotice", "Note:"))
                    clist.Add(New clsControl("lblSwitch", "Switch at:"))
                    clist.Add(New clsControl("uiSwitchOnNow", "Now"))
                    clist.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    clist.Add(New clsControl("lblMessage", "Message:"))
                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    clist.Add(New clsControl("lblTimezone", "Timezone:"))
                    clist.Add(New clsControl("lblNotes", "*Subject:"))
                    clist.Add(New clsControl("lblTemplate", "Template:"))
                    clist.Add(New clsControl("lblbtnGetTemplate", "Template"))
                    ' The digits 0 to 2 belong to the keys rbAppointmenttype0 to
                    ' rbAppointmenttype2. A key may contain digits as long as it does not begin
                    ' with one, because the key becomes an XML element name.
                    clist.Add(New clsControl("rbAppointmenttype0", "Default"))
                    clist.Add(New clsControl("rbAppointmenttype1", "Just a Calendar-Entry"))
                    clist.Add(New clsControl("rbAppointmenttype2", "No Calendar-Entry"))
                    clist.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    clist.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    clist.Add(New clsControl("btPreview", "Refresh preview"))
                    clist.Add(New clsControl("uiGBPreview", "Preview (Changes are not saved)"))
                    clist.Add(New clsControl("ddcSetNow", "Set out-of-office with selected appointment"))
                    clist.Add(New clsControl("ddcShowText", "Show out-of-office message"))
                    clist.Add(New clsControl("cbDeliverAndRedirect", "Send Message to recipient and alternate recipient"))
                    ' From cbDeliverAndRedirect one line up to llLast, this block follows the
                    ' forwardusercontrol list key for key. Its texts match that list except
                    ' cbfwdInfoOnly and RadioButton1.
                    clist.Add(New clsControl("cbForward", "Forward to:"))
                    ' This text differs from the one used for cbfwdInfoOnly in forwardusercontrol.
                    ' Each file keeps its own wording.
                    clist.Add(New clsControl("cbfwdInfoOnly", "Forward only as Information (information only; no forwarding)"))
                    ' "*" is a non-empty text, so the writing loop stores it as it is and does not
                    ' replace it with the "@@empty" marker.
                    clist.Add(New clsControl("lblfwdrequired", "*"))
                    ' RadioButton1 has the same wording as cbfwdInfoOnly two lines up. Changing
                    ' one of these texts leaves the other as it was.
                    clist.Add(New clsControl("RadioButton1", "Forward only as Information (information only; no forwarding)"))
                    clist.Add(New clsControl("RadioButton2", "Send Message to recipient and alternate recipient"))
                    clist.Add(New clsControl("RadioButton3", "Send Message to recipient only"))
                    ' llLast closes the block shared with forwardusercontrol. The next entry,
                    ' "Me", starts the block shared with adresslist.
                    clist.Add(New clsControl("llLast", "last"))


                    ' From here the keys and texts repeat the adresslist list. From btDelete on
                    ' they match the frmrecurrence list, which has the same text as lblRecurring
                    ' under its key "Me".
                    clist.Add(New clsControl("Me", "Select name from Global Address List"))
                    ' "At least 2 characters" is only display text. Nothing in this module
                    ' enforces a minimum search length.
                    clist.Add(New clsControl("lblInfo", "For a search, enter at least 2 characters and click Start search"))
                    clist.Add(New clsControl("lblSearch", "Search:"))
                    clist.Add(New clsControl("bnSearch", "Start search"))
                    clist.Add(New clsControl("lblMaxResults", "Max results:"))
                    clist.Add(New clsControl("bnClose", "Cancel"))
                    clist.Add(New clsControl("bnOK", "OK"))
                    ' These keys join a grid name and a column name with ".". The element is
                    ' written with the full dotted name, so a lookup must use the whole key, such
                    ' as "GridEX2.Company", and not only the column part.
                    clist.Add(New clsControl("GridEX2.Name", "Name"))
                    clist.Add(New clsControl("GridEX2.E-Mail_Adress", "Email Adress"))
                    clist.Add(New clsControl("GridEX2.Position", "Position"))
                    clist.Add(New clsControl("GridEX2.Business_telephone", "Telephone"))
                    clist.Add(New clsControl("GridEX2.Office", "Office"))
                    clist.Add(New clsControl("GridEX2.Department", "Department"))
                    clist.Add(New clsControl("GridEX2.Company", "Company"))
                    clist.Add(New clsControl("GridEX2.Alias", "Alias"))
                    ' This list has column keys under both GridEX1 and GridEX2, and the groupview
                    ' list has its own GridEX1 keys. A lookup only finds a key in the list filled
                    ' for the screen it is asking about.
                    clist.Add(New clsControl("GridEX1.Subject", "Subject"))
                    clist.Add(New clsControl("GridEX1.Startdate", "Startdate"))
                    clist.Add(New clsControl("GridEX1.From", "From"))
                    clist.Add(New clsControl("GridEX1.Enddate", "Enddate"))
                    clist.Add(New clsControl("GridEX1.To", "To"))
                    clist.Add(New clsControl("GridEX1.Info", "Info"))
                    clist.Add(New clsControl("GridEX1.Forward", "Forward"))
                    clist.Add(New clsControl("GridEX1.ItemID", "ItemID"))
                    clist.Add(New clsControl("lblRecurring", "Recurring Date Definition"))
                    clist.Add(New clsControl("btDelete", "Delete"))
                    clist.Add(New clsControl("UiTabPage1", "Daily"))
                    clist.Add(New clsControl("UiTabPage2", "Weekly"))
                    clist.Add(New clsControl("UiTabPage3", "Monthly"))
                    clist.Add(New clsControl("UiTabPage4", "Yearly"))
                    clist.Add(New clsControl("lblxStart", "Start Date:"))
                    ' "max. 20" and "+11 month" are only text in these labels. This module checks
                    ' neither limit.
                    clist.Add(New clsControl("lblXOccurrences", "occurrences (max. 20)"))
                    clist.Add(New clsControl("lblMaxDate", "(max. +11 month)"))
                    clist.Add(New clsControl("radioOccurrences", "End after:"))
                    clist.Add(New clsControl("radioEndBy", "End By:"))
                    clist.Add(New clsControl("rbMDay", "Day"))
                    clist.Add(New clsControl("rbMThe", "The"))
                    clist.Add(New clsControl("lblWeeklyRecurEvery", "Recur every"))
                    clist.Add(New clsControl("lblWeeklyWeeksOn", "week(s) on:"))
                    clist.Add(New clsControl("lblMonthlyOfEvery", "of every"))
                    clist.Add(New clsControl("lblMonthDayMonth", "Month(s)"))
                    clist.Add(New clsControl("lblDEvery", "Every"))
                    clist.Add(New clsControl("lblDDays", "Day(s)"))
                    ' The weekday keys are in alphabetical order, Friday first. The file lists
                    ' them in the same order, not in calendar order, and a lookup is not affected
                    ' by the order.
                    clist.Add(New clsControl("chkFriday", "Friday"))
                    clist.Add(New clsControl("chkMonday", "Monday"))
                    clist.Add(New clsControl("chkSaturday", "Saturday"))
                    clist.Add(New clsControl("chkSunday", "Sunday"))
                    clist.Add(New clsControl("chkThursday", "Thursday"))
                    clist.Add(New clsControl("chkTuesday", "Tuesday"))
                    clist.Add(New clsControl("chkWednesday", "Wednesday"))
                ' Message texts. Almost all start with "!", and that character is stored and
                ' returned as part of the text, since GetLngValue does not remove it.
                Case "base"
                    ' The base list holds messages. The remaining base entries follow the same
                    ' pattern of key plus "!" text, apart from the five texts marked further down.
                    clist.Add(New clsControl("FreeBusySameTime", "!The selected representative has inside the same absence period at least one appointment with absence"))
                    clist.Add(New clsControl("FreeBusyCheckOK", "!Free/busy of the selected representative checked. No conflict."))
                    clist.Add(New clsControl("FreeBusyReadState", "!Read free/busy of the selected representative..."))
                    clist.Add(New clsControl("FreeBusyError", "!Can't read free/busy of the selected representative."))
                    ' The keys in this group run words together without spaces, for example
                    ' "EndatemustbegreaterthenStartdate". A lookup has to reproduce that spelling
                    ' exactly, or it falls back to returning the key.
                    clist.Add(New clsControl("Startdatepast", "!Startdate is in the past."))
                    clist.Add(New clsControl("EndatemustbegreaterthenStartdate", "!Endate must be greater then Startdate."))
                    clist.Add(New clsControl("Endatemaximummonthreached", "!Endate maximum +11 month reached."))
                    clist.Add(New clsControl("ErrorinRecurevery", "!Error in Recur every."))
                    clist.Add(New clsControl("NoWeekdayselected", "!No Weekday selected."))
                    clist.Add(New clsControl("EmailEmptyOrInvalid", "!Invalid eMail Adress"))
                    clist.Add(New clsControl("AppointmentWithoutSeries", "!This Appointment is without time series"))
                    clist.Add(New clsControl("AppointmentWithSeries", "!This Appointment have a time series."))
                    clist.Add(New clsControl("AppointmentWithSeriesNoEdit", "!This Appointment have a time series. Edit not possible."))

                    ' MainSettingsNotFound and ContactServiceDesk end with the same sentence, and
                    ' sContactServiceDesk further down repeats it too. All three are separate
                    ' elements, and translating one does not update the others.
                    clist.Add(New clsControl("MainSettingsNotFound", "!Mainsettings not found. Please contact your responsible IT Service Desk."))
                    clist.Add(New clsControl("ContactServiceDesk", "!Please contact your responsible IT Service Desk."))
                    ' A key may begin with an underscore, because that is a valid first character
                    ' for an XML element name. This entry is written as <_of>!of</_of>.
                    clist.Add(New clsControl("_of", "!of"))


                    clist.Add(New clsControl("Aborted", "!Aborted"))
                    ' Author2, Editor3 and Reviewer1 carry their digit at the end of the key. That
                    ' keeps the element names valid, since none of them begins with a digit.
                    clist.Add(New clsControl("Author2", "!Author (can read and create items)"))
                    clist.Add(New clsControl("backToVersion", "!Go back to the previous version or extend your support in order to use this version."))
                    clist.Add(New clsControl("calculate", "!calculating..."))
                    clist.Add(New clsControl("Cancelled", "!Cancelled"))
                    clist.Add(New clsControl("CanSetOnlyFullDay", "!You can set only Full-day-Appointments to Out-of-Office State"))
                    clist.Add(New clsControl("CantSelectYourself", "!Can 't select yourself in forwarding. Please change."))
                    clist.Add(New clsControl("contact", "!Our contact details can be found at www.vendor.example"))
                    clist.Add(New clsControl("ContactSupport", "!Contact our Support."))
                    clist.Add(New clsControl("CouldNotDeleteInPersonal", "!Item could not be deleted in personal folder."))
                    ' The vbTab is part of the text, so a tab character follows the full stop in
                    ' the written element.
                    clist.Add(New clsControl("CouldNotDeleteInPublic", "!Item could not be deleted in public folder." & vbTab))
                    clist.Add(New clsControl("CouldNotSetInPersonal", "!Could not set Item in personal folder"))
                    clist.Add(New clsControl("CouldNotSetInPublic", "!Could not set Item in public folder"))
                    clist.Add(New clsControl("CurrentDayinRange", "!In Schedule is current day or any setting that should switch now."))
                    clist.Add(New clsControl("DataBaseNotFound", "!Database not found!"))
                    clist.Add(New clsControl("DateNotInRange", "!The Schedule-Range does not include current day. Change state to inside office?"))
                    clist.Add(New clsControl("DateTodeleteIncludeCurrent", "!The date to delete include current day. Change state to inside office?"))
                    clist.Add(New clsControl("DirCIManager", "!' located at galveno-manager directory!"))
                    clist.Add(New clsControl("DownloadAborted", "!Download aborted"))
                    ' Like CouldNotDeleteInPublic, this text, DownloadSuccesfull and Editor3 end
                    ' with a vbTab. DownloadFileNotExist and DownloadServerError are separate
                    ' keys; their "1)" and "2)" numbering is part of their texts.
                    clist.Add(New clsControl("DownloadErrorOccured", "!An error occurred while downloading file. Possibe causes:" & vbTab))
                    clist.Add(New clsControl("DownloadFileNotExist", "!1) File doesn't exist"))
                    clist.Add(New clsControl("Downloading", "!Downloading"))
                    clist.Add(New clsControl("DownloadServerError", "!2) Remote server error"))
                    clist.Add(New clsControl("Downloadspeed", "!Download speed:"))
                    clist.Add(New clsControl("DownloadSuccesfull", "!Successfully downloaded" & vbTab))
                    clist.Add(New clsControl("Editor3", "!Editor (can read, create and modify items)" & vbTab))
                    clist.Add(New clsControl("ErrorDeleteTemplate", "!The template was not deleted due to an error."))
                    clist.Add(New clsControl("ErrorInfo", "!Error"))
                    clist.Add(New clsControl("ErrorInitZip", "!Init of ZIP-Modul failed!"))
                    clist.Add(New clsControl("File", "!File"))
                    ' The "0" in the key File0NotFound is just part of its name. The "{0}" inside
                    ' the text is the placeholder, and the key carries no meaning for how it is
                    ' filled.
                    clist.Add(New clsControl("File0NotFound", "!File {0} not found!"))
                    clist.Add(New clsControl("FileNotFound", "!File not found:"))
                    clist.Add(New clsControl("Filesize", "!File size:"))
                    clist.Add(New clsControl("FolderEditorNotFound", "!Der Ordner 'Editor' wurde nicht gefunden!"))
                    clist.Add(New clsControl("ForwardIsAlreadyActive", "!Forwarding is already active. Do you wish to deactivate it?"))
                    clist.Add(New clsControl("Forwarduserrequired", "!A user for forwarding is required"))
                    clist.Add(New clsControl("Friday", "!Friday"))
                    ' "From" holds "!from", and sFromlbl and sfromHeader further down hold other
                    ' texts. The keys differ, so each is looked up and translated on its own.
                    clist.Add(New clsControl("From", "!from"))
                    ' The numbered braces are placeholders. A translated text should keep all
                    ' three, {0}, {1} and {2}, with the same numbers, or the values filled into
                    ' them will no longer line up.
                    clist.Add(New clsControl("From0To1", "!From {0} to {1}. {2}"))
                    clist.Add(New clsControl("Info", "!Information"))
                    clist.Add(New clsControl("InfoForwardinfo", "!{0} forward to {1}"))
                    clist.Add(New clsControl("InitServiceMailboxError", "!Error: Connection to service mailbox failed. Check credentials."))
                    clist.Add(New clsControl("Insert1Char", "!Please enter at least one character for the search."))
                    clist.Add(New clsControl("InstallComponent", "!Install required components by start of"))
                    clist.Add(New clsControl("InvalidUrl", "!Please insert valid URL for download"))
                    clist.Add(New clsControl("ItemCantbeadded", "!This item can't be added."))
                    clist.Add(New clsControl("ItemCantbeupdated", "!This item can't be updated."))
                    clist.Add(New clsControl("LicenceExpired0", "!You are using a version of your current license expires."))
                    clist.Add(New clsControl("LicenceVaildto", "!Your license is valid up to and including the following version:"))
                    clist.Add(New clsControl("LicenceX1", "!You have a trial license that has expired."))
                    clist.Add(New clsControl("LicenceX2", "!If your payment has been received, was sent an unrestricted license key."))
                    clist.Add(New clsControl("Lizences", "!Licences"))
                    clist.Add(New clsControl("Load", "!Load"))
                    clist.Add(New clsControl("LocalVersion", "!Local Version:"))
                    clist.Add(New clsControl("Loginfailedheader", "!Login failed"))
                    clist.Add(New clsControl("LogonAsAdmin", "!Logon with 'Admin'."))
                    clist.Add(New clsControl("Mailbox", "!Mailbox"))
                    clist.Add(New clsControl("Mailboxes", "!Mailboxes"))
                    clist.Add(New clsControl("MailboxWithout", "!Mailbox: <without>"))
                    clist.Add(New clsControl("Monday", "!Monday"))
                    ' MsgError and ErrorInfo both hold "!Error", and MsgQuestion and Question both
                    ' hold "!Question". Each key is its own element, so translating one does not
                    ' change the other.
                    clist.Add(New clsControl("MsgError", "!Error"))
                    clist.Add(New clsControl("MsgInformation", "!Information"))
                    clist.Add(New clsControl("MsgQuestion", "!Question"))
                    clist.Add(New clsControl("NoADConnection", "!No connection to Active Directory."))
                    clist.Add(New clsControl("None0", "!None"))
                    clist.Add(New clsControl("NotAZipFile", "!Invalid Zip-File:"))
                    clist.Add(New clsControl("NoTemplateSetManually", "!No template exist. Set State Manually."))
                    clist.Add(New clsControl("NotFound", "!not found."))
                    clist.Add(New clsControl("OneTier", "!One Tier"))
                    clist.Add(New clsControl("OOFtemplateIsEmpty", "!Template is empty or not exist."))
                    clist.Add(New clsControl("OOFtemplateNotFound", "!Template not found. Please ensure availability."))
                    clist.Add(New clsControl("OutOfOffice", "!Out-Of-Office"))
                    clist.Add(New clsControl("Path", "!Path"))
                    clist.Add(New clsControl("PIA1", "!A required component 'PIA' needs to be installed"))
                    clist.Add(New clsControl("PIA2", "!Will you do this automatically?"))
                    clist.Add(New clsControl("PIAFile", "!'vs90_piaredist.exe' located at galveno-manager directory!"))
                    clist.Add(New clsControl("PIAHeader", "!Missed component"))
                    clist.Add(New clsControl("PleaseSelectSubject", "!Please select out of office category for display in calendar and in other applications (e.g. Outlook)."))
                    clist.Add(New clsControl("PleaseSelectTemplate", "!Please select template from list."))
                    clist.Add(New clsControl("PleaseSelectUser", "!Please select User"))
                    clist.Add(New clsControl("Question", "!Question"))
                    clist.Add(New clsControl("ReadDatesInfo", "!Reading Dates"))
                    clist.Add(New clsControl("ReadForwardingInfo", "!Reading forwarding information"))
                    clist.Add(New clsControl("ReadMailboxes", "!Reading Mailboxes and Groups..."))
                    clist.Add(New clsControl("ReadOoFState", "!Reading Out-of-Office state"))
                    clist.Add(New clsControl("ReadUserData", "!Reading User-Data..."))
                    clist.Add(New clsControl("RepresentativeRights", "!Representative Rights for"))
                    clist.Add(New clsControl("Reviewer1", "!Reviewer (can read items)"))
                    clist.Add(New clsControl("Saturday", "!Saturday"))
                    clist.Add(New clsControl("SaveForwardInfo", "!Saving forwarding information"))
                    clist.Add(New clsControl("SaveOoFState", "!Saving oof state"))
                    clist.Add(New clsControl("Saveto", "!Save to:"))
                    clist.Add(New clsControl("ScheduleConfilctswithItem", "!Schedule item conficts with following items:"))
                    clist.Add(New clsControl("ScheduleConfilctswithExist", "!Schedule item conficts with a exist item!"))
                    clist.Add(New clsControl("NoTimeDifference", "!Scheduled Appointment may not have same start and endtime"))
                    ' MaximumRangeReached has a single placeholder, {0}. Like the other numbered
                    ' braces, it must stay in a translated text for the value filled in to appear.
                    clist.Add(New clsControl("MaximumRangeReached", "!Max. time duration of {0} month reached"))
                    clist.Add(New clsControl("CheckConflicts", "!Check conflicts, please wait..."))
                    clist.Add(New clsControl("ScheduleConfilctswithExistEndDatechanged", "!Schedule item conficts with a exist item! Enddate was changed."))
                    clist.Add(New clsControl("SelectUserFirst", "!Please Select a Forward-User"))
                    clist.Add(New clsControl("SetStateManually", "!Set State Manually."))
                    clist.Add(New clsControl("sGroup", "!Group"))
                    clist.Add(New clsControl("ShouldIChangeorRefresh", "!Should current state set to out of office?"))
                    clist.Add(New clsControl("Subject", "!Subject"))
                    clist.Add(New clsControl("Category", "!Category"))
                    clist.Add(New clsControl("Sunday", "!Sunday"))
                    clist.Add(New clsControl("TestFailed", "!Test failed."))
                    clist.Add(New clsControl("TestSuccessfull", "!Test successfully."))
                    clist.Add(New clsControl("TheSelectedTemplate", "!Selected Template"))
                    clist.Add(New clsControl("thisIsVersion", "!This Is Version"))
                    clist.Add(New clsControl("ThreeTiers", "!Three Tiers"))
                    ' The key is spelled "Thuesday" while its text is "!Tuesday". Lookups must use
                    ' the key exactly as written here, and "sTuesday" further down is a separate
                    ' entry.
                    clist.Add(New clsControl("Thuesday", "!Tuesday"))
                    clist.Add(New clsControl("Thursday", "!Thursday"))
                    clist.Add(New clsControl("Today", "!Today"))
                    clist.Add(New clsControl("TwoTiers", "!Two Tiers"))
                    clist.Add(New clsControl("UpdateAfterRestart", "!Your software will be updated after next start."))
                    ' UsernameOrPassWrong and Loginfailedheader are separate keys. Nothing here
                    ' links them, so each is looked up on its own.
                    clist.Add(New clsControl("UsernameOrPassWrong", "!Wrong username or password."))
                    clist.Add(New clsControl("VersionisUpToDate", "!This version is already up to date."))
                    clist.Add(New clsControl("WaitMessageHeader", "!galveno-Out-of-Office Manager | Please wait..."))
                    clist.Add(New clsControl("WasNotFound", "!was not found."))
                    clist.Add(New clsControl("Wednesday", "!Wednesday"))
                    clist.Add(New clsControl("xallUsersGroup", "!All Users (oof)"))
                    clist.Add(New clsControl("xtnGroupNode", "!Group"))
                    clist.Add(New clsControl("xtnOUNode", "!OU"))
                    clist.Add(New clsControl("xtnRootNode", "!Domain"))
                    clist.Add(New clsControl("xtnUserNode", "!User"))
                    ' The template messages from InsertTemplateName to TemplateNotUpdated are
                    ' plain "!" texts without placeholders, written in the order they appear here.
                    clist.Add(New clsControl("InsertTemplateName", "!Insert new template name"))
                    clist.Add(New clsControl("CreateNewTemplate", "!Create new template"))
                    clist.Add(New clsControl("TemplateAlreadyExist", "!Template already exist. Please insert another name."))
                    clist.Add(New clsControl("TemplateAdded", "!New template successfully added."))
                    clist.Add(New clsControl("TemplateNotAdded", "!Could not add template."))
                    clist.Add(New clsControl("TemplateUpdated", "!Template was successfully updated."))
                    clist.Add(New clsControl("TemplateNotUpdated", "!Could not update template."))
                    clist.Add(New clsControl("deleteAsk", "!Delete?"))
                    clist.Add(New clsControl("deleteAskAppointment", "!Delete Appointment?"))
                    clist.Add(New clsControl("deleteAskAppointmentLine2", "!Note that deletes the entire appointment series with recurring appointments."))

                    ' UserNotFound and its variants are distinct keys. A lookup for "UserNotFound"
                    ' returns only the first text, never a longer variant.
                    clist.Add(New clsControl("UserNotFound", "!User not found."))
                    clist.Add(New clsControl("UserAlreadyExists", "!User already exists"))
                    clist.Add(New clsControl("UserNotFoundCheckMail", "!User not found. Please check user name an primary e-mail address."))
                    clist.Add(New clsControl("UserNotFoundinContact", "!User not found in EWS Contact."))


                    clist.Add(New clsControl("ReadAppointments", "!Read appointments..."))
                    clist.Add(New clsControl("ReadUsers", "!Read users..."))


                    clist.Add(New clsControl("notDefinedTemplateType", "!Template Type incorrect, please select."))
                    clist.Add(New clsControl("JustWithFullAccess", "!You can only access users for which full access rights are granted."))
                    clist.Add(New clsControl("UserHasNoAccess", "!You were not assigned as user and therefore have no access to this software."))
                    clist.Add(New clsControl("UserHasNoAccess1", "!Please contact:"))
                    ' UserHasNoAccess and UserHasNoAccess1 to UserHasNoAccess4 are five separate
                    ' elements. Nothing in this module joins them, so each is looked up on its
                    ' own.
                    clist.Add(New clsControl("UserHasNoAccess2", "!Email:"))
                    ' The doubled quotes give one quote character each, so the stored text reads:
                    ' !Or login as "admin" user.
                    clist.Add(New clsControl("UserHasNoAccess3", "!Or login as ""admin"" user."))
                    clist.Add(New clsControl("UserHasNoAccess4", "!The software ends now."))

                    ' These values keep the leading "!", so GetLngValue does not treat them as the
                    ' empty marker and returns "!@@empty" as it is.
                    clist.Add(New clsControl("lblForwardTo_OL", "!@@empty"))
                    clist.Add(New clsControl("lblcbDeliverAndRedirect_OL", "!@@empty"))
                    clist.Add(New clsControl("lblcbfwdInfoOnly_OL", "!@@empty"))
                    clist.Add(New clsControl("lblNote_OL", "!@@empty"))

                    ' These message keys start with various prefixes (msg, lblmsg, lblMsg). The
                    ' prefix is only part of the key, and a lookup must match its letter case as
                    ' well.
                    clist.Add(New clsControl("msgDeleteAppointment", "!Are you sure you want to delete this record(s)?"))
                    clist.Add(New clsControl("msgNoAppointmensFound", "!No appointments found."))
                    clist.Add(New clsControl("msgNoDataFound", "!No data found."))
                    clist.Add(New clsControl("lblmsgOtherMailBox", "!Select mailbox:"))
                    clist.Add(New clsControl("lblmsgNoOtherMailBox", "!You haven't access to any other mailbox."))
                    clist.Add(New clsControl("lblmsgUserIsNothing", "!User is Nothing."))
                    clist.Add(New clsControl("lblmsgActionHeaderOM", "!Open another mailbox"))
                    clist.Add(New clsControl("msgOofsettingsNothing", "!Oof-Settings are 'Nothing'"))
                    clist.Add(New clsControl("msgLanguageFileNotExist", "!LanguageFile not exist!"))
                    clist.Add(New clsControl("lblMsgSelectBeforeApply", "!Select first, before click Apply"))
                    clist.Add(New clsControl("couldNotLogonToMailbox", "!Could not Logon at Mailbox {0}"))
                    clist.Add(New clsControl("msgUsernameIsEmpty", "!Username is empty"))
                    clist.Add(New clsControl("msgForwardReqired", "!Select a Delegate is required"))
                    clist.Add(New clsControl("msgForwardPossible", "!Select a Delegate is optional"))
                    ' The texts of this key and the next hold a single letter after the "!". With
                    ' the "!" kept, each stored text is two characters long.
                    clist.Add(New clsControl("msgSymbolForSerialAppointment", "!S"))
                    clist.Add(New clsControl("msgSymbolForMasterAppointment", "!M"))
                    ' After the "!", this text is a relative path. The "/" is ordinary content in
                    ' an XML element and needs no escaping.
                    clist.Add(New clsControl("lblMsgHelpUrl", "!/help.html"))
                    clist.Add(New clsControl("lblMsgDisplayAppointment", "!Display Appointment"))
                    clist.Add(New clsControl("lblMsgEditAppointment", "!Edit Appointment"))
                    clist.Add(New clsControl("lblMsgCreateAppointment", "!Create new Appointment"))
                    clist.Add(New clsControl("lblMsgEditRecurringAppointment", "!Edit Recurring Appointment"))
                    clist.Add(New clsControl("lblMsgCreateRecurringAppointment", "!Create new Recurring Appointment"))

                    ' InputRequired holds "!Input required", and sAsterixInputrequired further
                    ' down holds "!* Input required". They are separate keys with similar texts.
                    clist.Add(New clsControl("InputRequired", "!Input required"))
                    clist.Add(New clsControl("sSubject", "!Subject"))
                    clist.Add(New clsControl("sMessage", "!Message"))
                    clist.Add(New clsControl("sSendFeedBack", "!Send feedback"))
                    clist.Add(New clsControl("FeedbackWasSent", "!Feedback was sent"))
                    clist.Add(New clsControl("sHTMEditor", "!HTM Editor"))
                    clist.Add(New clsControl("sHTMSource", "!HTM Source"))

                    ' The keys from here to the end of the base list mostly begin with "s". That
                    ' letter is part of each key and carries no meaning for the writer.
                    clist.Add(New clsControl("sUserHeader", "!User"))
                    clist.Add(New clsControl("sGroupsToShow", "!Groups to show: (semicolon to separate)"))
                    clist.Add(New clsControl("sShowForwardPanel", "!Show Forward-Panel"))
                    clist.Add(New clsControl("sShowAppointmentPanel", "!Show Appointment-Panel"))

                    clist.Add(New clsControl("sUserIsAdmin", "!User is Admin"))
                    clist.Add(New clsControl("sBackToMe", "!Back to Me"))
                    clist.Add(New clsControl("sInCopy", "!copy"))

                    clist.Add(New clsControl("sOOFTemplates", "!OOF Templates"))
                    clist.Add(New clsControl("sDescription", "!Description"))
                    clist.Add(New clsControl("sSettings", "!Settings"))
                    clist.Add(New clsControl("sLanguange", "!Language"))
                    clist.Add(New clsControl("sDesign", "!Design"))
                    clist.Add(New clsControl("sAbout", "!About"))
                    clist.Add(New clsControl("sSignOut", "!Sign out"))
                    clist.Add(New clsControl("sHome", "!Home"))
                    clist.Add(New clsControl("sDashboard", "!Dashboard"))
                    clist.Add(New clsControl("sOtherMailbox", "!Other Mailbox..."))
                    clist.Add(New clsControl("sDelegates", "!Delegates..."))
                    clist.Add(New clsControl("sOptionsGoto", "!Options..."))
                    clist.Add(New clsControl("sConfigureGroupsAndPrio", "!Configure Groups and Prioity"))
                    clist.Add(New clsControl("sResult", "!Result"))
                    clist.Add(New clsControl("sSeconds", "!Seconds"))
                    ' sConfigurationFileNotFound keeps one placeholder, {0}. The next entry has
                    ' none, although both refer to the same configuration setting.
                    clist.Add(New clsControl("sConfigurationFileNotFound", "!Configuration - File {0} not found. Check correct path in web.config"))
                    clist.Add(New clsControl("sConfigurationFilePathNotSet", "!Configuration - File path not set. Check correct path in web.config"))
                    ' "<br/>" is stored here as characters, not as a child element. The writer
                    ' escapes it, and whoever reads the element gets the literal text "<br/>"
                    ' back.
                    clist.Add(New clsControl("sSystemErrorServiceMailbox", "!System Error: Could not initialize Servicemailbox. <br/> Please contact IT Service Desk / Administrator."))
                    clist.Add(New clsControl("sSearchDeputyNotPossible", "!The search for the deputy was failed. The network is not available."))
                    clist.Add(New clsControl("sContactServiceDesk", "!Please contact your responsible IT Service Desk."))
                    clist.Add(New clsControl("sYourTimezone", "!Your Timezone:"))
                    clist.Add(New clsControl("sTimezone", "!Timezone:"))
                    ' Many s-prefixed entries from here on repeat webpage texts with a leading
                    ' "!". For example, sInOffice holds "!In Office" where rbOofDisabled in the
                    ' webpage list holds "In Office"; the copies are independent.
                    clist.Add(New clsControl("sInOffice", "!In Office"))
                    clist.Add(New clsControl("sOutofOffice", "!Out of Office"))
                    clist.Add(New clsControl("sScheduled", "!Scheduled out of office"))
                    clist.Add(New clsControl("sFromlbl", "!From:"))
                    clist.Add(New clsControl("sTo", "!To:"))
                    clist.Add(New clsControl("sForward", "!Forward to:"))
                    clist.Add(New clsControl("sYes", "!Yes"))
                    clist.Add(New clsControl("sNo", "!No"))
                    clist.Add(New clsControl("sDetails", "!Details"))
                    clist.Add(New clsControl("sAdd", "!Add"))
                    clist.Add(New clsControl("sNew", "!New"))
                    clist.Add(New clsControl("sNewSerie", "!New Serie"))
                    clist.Add(New clsControl("sEdit", "!Edit"))
                    clist.Add(New clsControl("sDelete", "!Delete"))
                    clist.Add(New clsControl("sDeleteQuery", "!Do you want to delete it?"))
                    clist.Add(New clsControl("sNoRecordToDisplay", "!No records to display."))
                    clist.Add(New clsControl("sStartDate", "!Startdate"))
                    clist.Add(New clsControl("sfromHeader", "!From"))
                    clist.Add(New clsControl("sEndDate", "!Enddate"))
                    clist.Add(New clsControl("sToHeader", "!To"))
                    clist.Add(New clsControl("sInfo", "!Info"))
                    clist.Add(New clsControl("sForwardHeader", "!Forward"))
                    clist.Add(New clsControl("sItemId", "!ItemID"))
                    clist.Add(New clsControl("sShowOOFMessage", "!Show out-of-office message"))
                    clist.Add(New clsControl("sSetOOFwithselectedAppointment", "!Set out-of-office with selected appointment"))
                    clist.Add(New clsControl("sStep1", "!Step 1"))
                    clist.Add(New clsControl("sStep2", "!Step 2"))
                    clist.Add(New clsControl("sStep3", "!Step 3"))
                    clist.Add(New clsControl("sNext", "!Next"))
                    clist.Add(New clsControl("sPrevious", "!Previous"))
                    clist.Add(New clsControl("sLast", "!Last"))
                    clist.Add(New clsControl("sAllDayOOF", "!All day - out Of office"))
                    clist.Add(New clsControl("sAsterixInputrequired", "!* Input required"))
                    clist.Add(New clsControl("sNote", "!Note:"))
                    clist.Add(New clsControl("sSwitchAt", "!Switch at:"))
                    clist.Add(New clsControl("sSwitchNow", "!Now"))
                    clist.Add(New clsControl("sAsterixSubject", "!*Subject:"))
                    clist.Add(New clsControl("sTemplate", "!Template:"))
                    clist.Add(New clsControl("sTemplates", "!Templates:"))
                    clist.Add(New clsControl("sSelectDelegate", "!Select Delegate"))
                    clist.Add(New clsControl("sEMailsAreDeleted", "!Emails are deleted"))
                    clist.Add(New clsControl("sDeliverAndRedirect", "!Deliver message to both forwarding address and mailbox."))
                    clist.Add(New clsControl("sInfoOnlyNoForward", "!Informational only, no forwarding"))
                    clist.Add(New clsControl("sAsterix", "!*"))
                    clist.Add(New clsControl("sDeliverToFwdAdessOnly", "!Deliver message to forwarding address only."))
                    clist.Add(New clsControl("sThisViewShowJustCurrentState", "!This view shows just current state."))
                    clist.Add(New clsControl("sSendOutside", "!Send reply to recipient outside my Organisation"))
                    clist.Add(New clsControl("sOptions", "!Options"))
                    clist.Add(New clsControl("sRecipient", "!Recipient"))
                    clist.Add(New clsControl("sMessageInternal", "!Message internal:"))
                    clist.Add(New clsControl("sMessagelbl", "!Message:"))
                    clist.Add(New clsControl("sUseSameMessage", "!Use same Message for external and internal"))
                    clist.Add(New clsControl("sDefault", "!Default"))
                    clist.Add(New clsControl("sJustCalendarEntry", "!Just a Calendar-Entry"))
                    clist.Add(New clsControl("sNoCalendarEntry", "!No Calendar-Entry"))
                    clist.Add(New clsControl("sSendAll", "!Send to all external recipients"))
                    clist.Add(New clsControl("sSendJustKnown", "!Send just to recipients inside of contact-list"))
                    clist.Add(New clsControl("sJustPreview", "!Preview (Changes are not saved)"))
                    clist.Add(New clsControl("sCategory", "!Category:"))
                    clist.Add(New clsControl("sUser", "!User:"))
                    clist.Add(New clsControl("sUserEdit", "!Edit user:"))
                    clist.Add(New clsControl("sUserAdd", "!Add user:"))
                    clist.Add(New clsControl("sGroupAdd", "!Add group"))
                    clist.Add(New clsControl("sDaily", "!Daily"))
                    clist.Add(New clsControl("sWeekly", "!Weekly"))
                    ' The monthly key is "sbMonthly", not "sMonthly", so a lookup has to use that
                    ' spelling. sDaily and sWeekly follow the plain "s" pattern.
                    clist.Add(New clsControl("sbMonthly", "!Monthly"))
                    clist.Add(New clsControl("sStartDatelbl", "!Start Date:"))
                    clist.Add(New clsControl("sOccurrences", "!occurrences (max. 20)"))
                    clist.Add(New clsControl("sMaxDate", "!(max. +11 month)"))
                    clist.Add(New clsControl("sEndAfter", "!End after:"))
                    clist.Add(New clsControl("sEndBy", "!End By:"))
                    clist.Add(New clsControl("sDay", "!Day"))
                    clist.Add(New clsControl("sRecurEvery", "!Recur every"))
                    clist.Add(New clsControl("sWeeksOn", "!week(s) on:"))
                    clist.Add(New clsControl("sOfEvery", "!of every"))
                    clist.Add(New clsControl("sMonth", "!Month(s)"))
                    clist.Add(New clsControl("sEvery", "!Every"))
                    clist.Add(New clsControl("sDays", "!Day(s)"))
                    ' This second set of weekday keys starts with Saturday, while the webpage list
                    ' starts with Friday. The file order follows the order of the Add calls.
                    clist.Add(New clsControl("sSaturday", "!Saturday"))
                    clist.Add(New clsControl("sSunday", "!Sunday"))
                    clist.Add(New clsControl("sMonday", "!Monday"))
                    clist.Add(New clsControl("sTuesday", "!Tuesday"))
                    clist.Add(New clsControl("sWednesday", "!Wednesday"))
                    clist.Add(New clsControl("sThursday", "!Thursday"))
                    clist.Add(New clsControl("sFriday", "!Friday"))


                    ' sIncoming holds "!Inbox". The key and the text differ, and lookups always go
                    ' by the key.
                    clist.Add(New clsControl("sCalendar", "!Calendar"))
                    clist.Add(New clsControl("sTasks", "!Tasks"))
                    clist.Add(New clsControl("sIncoming", "!Inbox"))
                    clist.Add(New clsControl("sContacts", "!Contacts"))
                    clist.Add(New clsControl("sNotes", "!Notes"))
                    clist.Add(New clsControl("sJournal", "!Journal"))
                    clist.Add(New clsControl("sReceiveCopiesOfMeetingMessages", "!Receive copies of Meetingmessages"))
                    clist.Add(New clsControl("sViewPrivateItems", "!Representative allowed to view private items"))

                    ' Unlike the other entries in this list, these five texts have no leading "!"
                    ' and are written exactly as they appear here.
                    clist.Add(New clsControl("sSave", "Save"))
                    clist.Add(New clsControl("sOK", "OK"))
                    clist.Add(New clsControl("sClose", "close"))
                    clist.Add(New clsControl("sCancel", "cancel"))
                    clist.Add(New clsControl("sApply", "Apply"))

                    ' From here the "!" prefix returns after the five texts without it. sCompany
                    ' keeps its lowercase "!company".
                    clist.Add(New clsControl("sName", "!Name"))
                    clist.Add(New clsControl("sEMail", "!Email Adress"))
                    clist.Add(New clsControl("sSelectUser", "!Select user"))
                    clist.Add(New clsControl("sPosition", "!Position"))
                    clist.Add(New clsControl("sTelephone", "!Telephone"))
                    clist.Add(New clsControl("sOffice", "!Office"))
                    clist.Add(New clsControl("sDepartment", "!Department"))
                    clist.Add(New clsControl("sCompany", "!company"))
                    clist.Add(New clsControl("sAlias", "!Alias"))
                    clist.Add(New clsControl("sSelectFromGlobalAdressList", "!Select name from Global Address List"))
                    ' This is a separate copy of the webpage lblInfo text, with a leading "!" and
                    ' a capital "And". Editing one leaves the other unchanged.
                    clist.Add(New clsControl("sSearchMin2Chars", "!For a search, enter at least 2 characters And click Start search"))
                    clist.Add(New clsControl("sSearchEmpty", "!Empty search! Fill in Account Or EMail"))
                    ' sGroupAlreadyExists and UserAlreadyExists are distinct keys with parallel
                    ' texts. Neither one falls back to the other when a lookup fails.
                    clist.Add(New clsControl("sGroupAlreadyExists", "!Group already exists"))
                    ' The "<" and ">" in this text are written escaped as "&lt;" and "&gt;", and
                    ' an XML reader turns them back into the original characters.
                    clist.Add(New clsControl("sInvalidSearchInput", "!Remove '<' and '>' inside User or Group"))
                    clist.Add(New clsControl("sGrpSearchEmpty", "!Empty search! Fill in group name"))
                    clist.Add(New clsControl("sSearchlbl", "!Search:"))
                    clist.Add(New clsControl("sMaxresults", "!Max results:"))
                    clist.Add(New clsControl("sSearch", "!Search"))
                    clist.Add(New clsControl("sStartSearch", "!Start search"))
                    clist.Add(New clsControl("sSearchRunning", "!Searching..."))
                    clist.Add(New clsControl("sGALAdmin", "!Global Adress List (Admin)"))
                    clist.Add(New clsControl("sDelegatesUser", "!Delegates (User)"))


                    '--- Logon / Login
                    clist.Add(New clsControl("sRequiredUsername", "!Username required"))
                    ' The login keys pair a field name with a "required" message, for example
                    ' sUserName with sRequiredUsername. Every key in the list is separate.
                    clist.Add(New clsControl("sPasswordRequired", "!Password required"))
                    clist.Add(New clsControl("slogonlocalCred", "!Logon with your local Credentials."))
                    clist.Add(New clsControl("slogonO365cred", "!Logon at your Office 365 Account."))
                    clist.Add(New clsControl("sUserName", "!Username"))
                    clist.Add(New clsControl("sPassword", "!Password"))
                    clist.Add(New clsControl("sLogin", "!Login"))
                    clist.Add(New clsControl("sRememberMe", "!Remember me"))
                    clist.Add(New clsControl("sShowEmail", "!Show email address"))

                Case "frmtimeline"

                    ' "Me" and "TimeLine1" both hold "Out-Of-Office Timeline", and btTimescale and
                    ' rcmdTimescale both hold "Time Scale". Each key is still written as its own
                    ' element.
                    clist.Add(New clsControl("Me", "Out-Of-Office Timeline"))
                    clist.Add(New clsControl("btDelete", "Delete"))
                    clist.Add(New clsControl("btGroup", "Group By..."))
                    clist.Add(New clsControl("btNew", "New..."))
                    clist.Add(New clsControl("btOpen", "Edit..."))
                    clist.Add(New clsControl("btPrint", "Print"))
                    clist.Add(New clsControl("btTimescale", "Time Scale"))
                    ' The key lblTo holds "to" here, "To:" in dateeditorform and "to:" in
                    ' userview. Every file is a separate document, so the same key can carry
                    ' different texts.
                    clist.Add(New clsControl("lblTo", "to"))
                    clist.Add(New clsControl("rbAll", "All"))
                    clist.Add(New clsControl("rbOOF", "Currently out of office"))
                    clist.Add(New clsControl("rbTimeRange", "In time range from"))
                    clist.Add(New clsControl("rcmdTimescale", "Time Scale"))
                    clist.Add(New clsControl("RibbonGroup1", "Dates"))
                    clist.Add(New clsControl("RibbonGroup2", "View"))
                    clist.Add(New clsControl("RibbonTab1", "Main"))
                    clist.Add(New clsControl("TimeLine1", "Out-Of-Office Timeline"))


                Case "frmrecurrence"
                    ' "Me" appears in many lists with a different text each time. The entries
                    ' never collide, because each list goes into its own file.
                    clist.Add(New clsControl("Me", "Recurring Date Definition"))
                    clist.Add(New clsControl("btCancel", "Cancel"))
                    clist.Add(New clsControl("btOk", "Ok"))
                    clist.Add(New clsControl("btDelete", "Delete"))
                    clist.Add(New clsControl("UiTabPage1", "Daily"))
                    clist.Add(New clsControl("UiTabPage2", "Weekly"))
                    clist.Add(New clsControl("UiTabPage3", "Monthly"))
                    clist.Add(New clsControl("UiTabPage4", "Yearly"))
                    clist.Add(New clsControl("lblxStart", "Start Date:"))
                    clist.Add(New clsControl("lblXOccurrences", "occurrences (max. 20)"))
                    clist.Add(New clsControl("lblMaxDate", "(max. +11 month)"))
                    clist.Add(New clsControl("radioOccurrences", "End after:"))
                    clist.Add(New clsControl("radioEndBy", "End By:"))
                    clist.Add(New clsControl("rbMDay", "Day"))
                    clist.Add(New clsControl("rbMThe", "The"))
                    clist.Add(New clsControl("lblWeeklyRecurEvery", "Recur every"))
                    clist.Add(New clsControl("lblWeeklyWeeksOn", "week(s) on:"))
                    clist.Add(New clsControl("lblMonthlyOfEvery", "of every"))
                    clist.Add(New clsControl("lblMonthDayMonth", "Month(s)"))
                    clist.Add(New clsControl("lblDEvery", "Every"))
                    clist.Add(New clsControl("lblDDays", "Day(s)"))
                    clist.Add(New clsControl("chkFriday", "Friday"))
                    clist.Add(New clsControl("chkMonday", "Monday"))
                    clist.Add(New clsControl("chkSaturday", "Saturday"))
                    clist.Add(New clsControl("chkSunday", "Sunday"))
                    clist.Add(New clsControl("chkThursday", "Thursday"))
                    clist.Add(New clsControl("chkTuesday", "Tuesday"))
                    clist.Add(New clsControl("chkWednesday", "Wednesday"))
                Case "adresslist"

                    ' This list matches the adresslist block inside the webpage list entry for
                    ' entry. The two are still written to separate files.
                    clist.Add(New clsControl("Me", "Select name from Global Address List"))
                    clist.Add(New clsControl("lblInfo", "For a search, enter at least 2 characters and click Start search"))
                    clist.Add(New clsControl("lblSearch", "Search:"))
                    clist.Add(New clsControl("bnSearch", "Start search"))
                    clist.Add(New clsControl("lblMaxResults", "Max results:"))
                    clist.Add(New clsControl("bnClose", "Cancel"))
                    clist.Add(New clsControl("bnOK", "OK"))
                    clist.Add(New clsControl("GridEX2.Name", "Name"))
                    clist.Add(New clsControl("GridEX2.E-Mail_Adress", "Email Adress"))
                    clist.Add(New clsControl("GridEX2.Position", "Position"))
                    clist.Add(New clsControl("GridEX2.Business_telephone", "Telephone"))
                    clist.Add(New clsControl("GridEX2.Office", "Office"))
                    clist.Add(New clsControl("GridEX2.Department", "Department"))
                    clist.Add(New clsControl("GridEX2.Company", "Company"))
                    clist.Add(New clsControl("GridEX2.Alias", "Alias"))


                Case "groupview"
                    clist.Add(New clsControl("btDeleteGroup", "Delete settings"))
                    clist.Add(New clsControl("btSaveGroup", "Save settings"))
                    ' The lblInfo keys split one passage over four elements; lblInfo3's text ends
                    ' with "and" and lblInfo4 continues it. A lookup takes each key separately, so
                    ' only someone reading the file sees them together.
                    clist.Add(New clsControl("lblInfo1", "It can be an absence template for each group are determined."))
                    clist.Add(New clsControl("lblInfo2", "Priority is running in auto mode from highest to lowest priority!"))
                    clist.Add(New clsControl("lblInfo3", "The group ALL USERS automatically takes the highest priority and"))
                    clist.Add(New clsControl("lblInfo4", "will be processed accordingly as the first! (if a template is defined)"))
                    clist.Add(New clsControl("lblPublicFolder", "Public Folder:"))
                    ' lblTemplateCheckInfo has the same words as OOFtemplateNotFound in the base
                    ' list, but without the leading "!".
                    clist.Add(New clsControl("lblTemplateCheckInfo", "Template not found. Please ensure availability."))
                    clist.Add(New clsControl("lblTodo", "ToDo"))

                    clist.Add(New clsControl("lblLoginAdmin", "Login as 'Admin' to access these features"))
                    clist.Add(New clsControl("lblGroupName", "Group name"))
                    clist.Add(New clsControl("lblOof", "Template:"))
                    clist.Add(New clsControl("lblPrio", "Priority:"))
                    clist.Add(New clsControl("llUpdateSoftware", "Update this Software"))
                    clist.Add(New clsControl("gbStateOOF", "Users - Out-of-Office"))
                    clist.Add(New clsControl("cbRessourceMailbox", "Ressource Mailbox (Enter Mailadress)"))
                    clist.Add(New clsControl("gbInformation", "Information"))
                    clist.Add(New clsControl("GridEX1.Group", "Group"))
                    clist.Add(New clsControl("GridEX1.Priority", "Priority"))
                    clist.Add(New clsControl("GridEX1.Template", "Template"))
                    clist.Add(New clsControl("cbOpenEnd", "Don't reset appointments because of unknown return."))

                Case "messageview"

                    clist.Add(New clsControl("Me", "Message-View"))
                    clist.Add(New clsControl("lblMessageInternal", "Message internal:"))
                    clist.Add(New clsControl("lblMessage", "Message:"))
                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))

                Case "forwardusercontrol"
                    clist.Add(New clsControl("cbDeliverAndRedirect", "Send Message to recipient and alternate recipient"))
                    clist.Add(New clsControl("cbForward", "Forward to:"))
                    clist.Add(New clsControl("cbfwdInfoOnly", "Forward only as Information, no setting in AD"))
                    clist.Add(New clsControl("lblfwdrequired", "*"))
                    clist.Add(New clsControl("RadioButton1", "Forward only as Information, no setting in AD"))
                    clist.Add(New clsControl("RadioButton2", "Send Message to recipient and alternate recipient"))
                    clist.Add(New clsControl("RadioButton3", "Send Message to recipient only"))
                    clist.Add(New clsControl("llLast", "last"))

                Case "datescontrol"
                    ' ddcSetNow and ddcShowText further down repeat webpage texts word for word.
                    ' ddcUpdateText and llLegend appear only in this list.
                    clist.Add(New clsControl("btDayView", "Day"))
                    clist.Add(New clsControl("btMonthView", "Month"))
                    clist.Add(New clsControl("btWeekView", "Week"))
                    clist.Add(New clsControl("btWorkWeekView", "Work Week"))
                    clist.Add(New clsControl("ddcDelete", "Delete"))
                    clist.Add(New clsControl("ddcEdit", "Edit"))
                    clist.Add(New clsControl("ddcNew", "New"))
                    clist.Add(New clsControl("ddcSetNow", "Set out-of-office with selected appointment"))
                    clist.Add(New clsControl("ddcShowText", "Show out-of-office message"))
                    clist.Add(New clsControl("ddcUpdateText", "Update oof message with selected appointment"))
                    clist.Add(New clsControl("llLegend", "Legend"))
                Case "dateeditorform"
                    ' Apart from "Me", these entries appear in the same order in the webpage list.
                    ' That list also has lblbtnGetTemplate between lblTemplate and
                    ' rbAppointmenttype0.
                    clist.Add(New clsControl("Me", "New / Edit"))
                    clist.Add(New clsControl("bnUseFromTime", "use start time"))
                    clist.Add(New clsControl("btCancel", "Cancel"))
                    clist.Add(New clsControl("btOk", "Ok"))
                    clist.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    clist.Add(New clsControl("gbOptions", "Options"))
                    clist.Add(New clsControl("gbRecipient", "Recipient"))
                    clist.Add(New clsControl("jcbOOF", "All day - out Of office"))
                    clist.Add(New clsControl("jcbSched", "Scheduled out of office"))
                    clist.Add(New clsControl("lblCategory", "Category:"))
                    clist.Add(New clsControl("lblUser", "User:"))
                    clist.Add(New clsControl("lblInputRequired", "* Input required"))
                    clist.Add(New clsControl("lblFrom", "From:"))
                    clist.Add(New clsControl("lblTo", "To:"))
                    clist.Add(New clsControl("lblNotice", "Note:"))
                    clist.Add(New clsControl("lblSwitch", "Switch at:"))
                    clist.Add(New clsControl("uiSwitchOnNow", "Now"))
                    clist.Add(New clsControl("lbMessageInternal", "Message internal:"))
                    clist.Add(New clsControl("lblMessage", "Message:"))
                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))
                    clist.Add(New clsControl("lblTimezone", "Timezone:"))
                    clist.Add(New clsControl("lblNotes", "*Subject:"))
                    clist.Add(New clsControl("lblTemplate", "Template:"))
                    clist.Add(New clsControl("rbAppointmenttype0", "Default"))
                    clist.Add(New clsControl("rbAppointmenttype1", "Just a Calendar-Entry"))
                    clist.Add(New clsControl("rbAppointmenttype2", "No Calendar-Entry"))
                    clist.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    clist.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    clist.Add(New clsControl("btPreview", "Refresh preview"))
                    clist.Add(New clsControl("uiGBPreview", "Preview (Changes are not saved)"))
                Case "frmlogin"

                    clist.Add(New clsControl("Me", "Login --- Out of Office Manager"))
                    clist.Add(New clsControl("cmdCancel", "Cancel"))
                    clist.Add(New clsControl("cmdOK", "OK"))
                    clist.Add(New clsControl("Label1", "User"))
                    clist.Add(New clsControl("Label2", "Password"))
                    ' "False" is stored as a string like every other text. GetLngValue returns the
                    ' string "False", and nothing here converts it to a Boolean.
                    clist.Add(New clsControl("lblAuthenticated", "False"))
                    ' "Admin" is stored as the default text of txtUserName in the same way as any
                    ' label text, and any lookup of that key returns it.
                    clist.Add(New clsControl("txtUserName", "Admin"))
                    clist.Add(New clsControl("bnUserdialogOnly", "Userdialog only..."))
                    ' cbEverInUserdialog appears with the same text in the mainform list as well.
                    ' Each file gets its own element for it.
                    clist.Add(New clsControl("cbEverInUserdialog", "Always start in Userdialog"))
                Case "mainform"

                    ' The empty text is not written as empty; the loop below replaces it with
                    ' "@@empty".
                    clist.Add(New clsControl("bcShowMe", ""))
                    clist.Add(New clsControl("bcViewUsers", "View Contacts"))
                    clist.Add(New clsControl("bcSetCategoryState", "Change category state"))
                    clist.Add(New clsControl("cbcState", "State"))
                    clist.Add(New clsControl("tbcCategory", "Category"))
                    ' "Ribbon1.BackstageMenu" and "Ribbon1" further down are different element
                    ' names. The dot does not nest one element inside the other.
                    clist.Add(New clsControl("Ribbon1.BackstageMenu", "File"))
                    clist.Add(New clsControl("bcADGroupSelector", "AD Groups..."))
                    clist.Add(New clsControl("bcADUserSelector", "AD User..."))
                    clist.Add(New clsControl("bcCNOUSelector", "CN / OU Selection"))
                    clist.Add(New clsControl("bcexit", "Exit"))
                    clist.Add(New clsControl("bcGroupSet", "Run Task"))
                    clist.Add(New clsControl("bcHelp", "Help"))
                    clist.Add(New clsControl("bcIgnoreAbsenceUsers", "Ignore users with state out of office"))

                    clist.Add(New clsControl("bcInternetUpdate", "Internet Update"))
                    clist.Add(New clsControl("bcJustSelected", "Only selected groups"))
                    clist.Add(New clsControl("bclastview", "last View"))
                    clist.Add(New clsControl("bcOptions", "Options..."))
                    clist.Add(New clsControl("bcOUSelector", "OU Selection..."))
                    clist.Add(New clsControl("bcParamOoF", "Set OOF-Messages (OoF)"))
                    clist.Add(New clsControl("bcParamOoFInit", "Initialize OOF-Message (OoFInit)"))
                    clist.Add(New clsControl("bcParamOoFReset", "Reset OOF-State (OoFReset)"))
                    clist.Add(New clsControl("bcParamSetAllOff", "Set all users state to out of office (SetAllOff)"))
                    clist.Add(New clsControl("bcParamSetAllOn", "Set all users state to in office (SetAllOn)"))
                    clist.Add(New clsControl("bcRefresh", "Refresh"))
                    clist.Add(New clsControl("bcSearch", "Search"))
                    clist.Add(New clsControl("bcShowAllAbsentees", "Show absence users"))
                    clist.Add(New clsControl("bcUpdatePath", "Update-Path"))
                    clist.Add(New clsControl("bcViewJustGroupsWithOutTemplates", "Show Groups without assigned template"))
                    ' Two-language texts such as "Sprache / Language" are stored as one string.
                    ' Every language's mainform file starts with them unchanged.
                    clist.Add(New clsControl("btLanguage", "Sprache / Language"))
                    clist.Add(New clsControl("btTimeline", "Timeline"))

                    clist.Add(New clsControl("ContainerControlCommand2", "Template:"))
                    clist.Add(New clsControl("ddcCloseAll", "Collapse all / Alle zuklappen"))
                    ' The "&" is written escaped as "&amp;", and an XML reader turns it back into
                    ' a plain "&".
                    clist.Add(New clsControl("ddcExit", "&Beenden"))
                    clist.Add(New clsControl("ddcExpAll", "Expand all / Alle aufklappen"))
                    clist.Add(New clsControl("ddcLngEnglish", "English (Englisch)"))
                    clist.Add(New clsControl("ddcLngGerman", "Deutsch (German)"))
                    clist.Add(New clsControl("ddcMultiSelect", "Multi-Selection / Multi-Auswahl"))
                    clist.Add(New clsControl("ddcProperties", "&Einstellungen..."))
                    clist.Add(New clsControl("DropDownCommand3", "Sprache (Language)"))
                    clist.Add(New clsControl("Label2", "Search:"))
                    clist.Add(New clsControl("rbStatusBar", "RibbonStatusBar1"))
                    clist.Add(New clsControl("rcmdnew", "Neu... (manuell)"))
                    clist.Add(New clsControl("rgHelp", "Help"))
                    clist.Add(New clsControl("rgMainAutomatic", "Run and simulate task"))
                    clist.Add(New clsControl("rgMainFunctions", "Functions"))
                    clist.Add(New clsControl("rgMainUpdate", "Update"))
                    clist.Add(New clsControl("rgMainView", "View"))
                    ' Ribbon1 has an empty text in the mainform, userpreview, userview and
                    ' userviewhtm lists. In each of those files it is written as
                    ' <Ribbon1>@@empty</Ribbon1>, and GetLngValue returns String.Empty for it.
                    clist.Add(New clsControl("Ribbon1", ""))
                    ' RibbonGroup11, RibbonGroup8 and RibbonGroupWF all hold "Workflow".
                    ' Translating one of them does not change the others.
                    clist.Add(New clsControl("RibbonGroup11", "Workflow"))
                    clist.Add(New clsControl("RibbonGroup8", "Workflow"))
                    clist.Add(New clsControl("RibbonGroupWF", "Workflow"))
                    clist.Add(New clsControl("rtAdmin", "Tools"))
                    clist.Add(New clsControl("rtTask", "Task"))
                    clist.Add(New clsControl("rtView", "Start"))
                    clist.Add(New clsControl("sbPanelAlias", "Alias"))
                    clist.Add(New clsControl("sbPanelCurrentItem", "Item"))
                    clist.Add(New clsControl("sbPanelLicense", "License"))
                    clist.Add(New clsControl("sbPanelLogin", "Login"))
                    clist.Add(New clsControl("sbPanelMailboxes", "Mailboxes"))
                    clist.Add(New clsControl("sbPanelServer", "Server"))
                    clist.Add(New clsControl("sbPanelVersion", "Version"))
                    clist.Add(New clsControl("uibEnglish", "English"))
                    clist.Add(New clsControl("uibGerman", "German"))
                    clist.Add(New clsControl("uiPanel0", "Gruppen CN / Organisationseinheiten OU"))
                    clist.Add(New clsControl("uiPanelht", "uipht"))
                    clist.Add(New clsControl("uipContentView", "Content Panel"))
                    clist.Add(New clsControl("uipDomain", "Panel 01"))
                    clist.Add(New clsControl("uipNavigator", "Panel 0"))


                    ' The "->" arrow in this text and in bcSyncAD2Contact is written as "-&gt;".
                    ' An XML reader returns "->" for both.
                    clist.Add(New clsControl("bcAD2Contact", "All AD Users -> Exchange contact"))
                    clist.Add(New clsControl("cccSyncFrom", "Syncronize from:"))
                    clist.Add(New clsControl("bcSyncAD2Contact", "Syncronize changed AD Users-> Exchange contact"))
                    clist.Add(New clsControl("cbEverInUserdialog", "Always start in Userdialog"))
                    clist.Add(New clsControl("cbDoNotShowUsers", "If 'Show Groups without assigned template' active"))
                    clist.Add(New clsControl("bcGroupEdit", "Groups..."))

                    clist.Add(New clsControl("bcParamReorg", "Reorganization"))
                    clist.Add(New clsControl("rgUser", "Benutzer"))
                    clist.Add(New clsControl("bcUsers", "Benutzer..."))
                Case "userpreview"
                    clist.Add(New clsControl("bcDelegates", "Delegates..."))
                    clist.Add(New clsControl("btDateDelete", "Delete"))
                    clist.Add(New clsControl("btDateEdit", "Edit..."))
                    clist.Add(New clsControl("btDateNew", "New..."))
                    clist.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))

                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))


                    ' lblUser has "User" without a colon here, while dateeditorform uses "User:".
                    ' Each file carries the text given in its own list.
                    clist.Add(New clsControl("lblUser", "User"))
                    clist.Add(New clsControl("lblInformation", "Information"))
                    clist.Add(New clsControl("lblFrom", "from:"))
                    clist.Add(New clsControl("lblTo", "to:"))
                    clist.Add(New clsControl("lblTask", "Task"))

                    clist.Add(New clsControl("llDetails", "Change absence state / Show more details"))
                    clist.Add(New clsControl("llDate", "Absence / Schedule appointment"))

                    clist.Add(New clsControl("rbOofDisabled", "In Office"))
                    clist.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    clist.Add(New clsControl("rgADRigths", "Rights"))
                    clist.Add(New clsControl("Ribbon1", ""))
                    clist.Add(New clsControl("RibbonGroup2", "Schedule"))
                    clist.Add(New clsControl("RibbonTab1", "Start"))
                    clist.Add(New clsControl("uiPanel1", "Current Out of Office-State"))
                Case "userview"
                    clist.Add(New clsControl("rgTemplateInfo", "Template"))
                    clist.Add(New clsControl("bcAppointment", "Appointments"))
                    clist.Add(New clsControl("bcDelegates", "Delegates..."))

                    clist.Add(New clsControl("bceMail", "E-Mail"))
                    clist.Add(New clsControl("bcTask", "Tasks"))
                    clist.Add(New clsControl("btDateDelete", "Delete"))
                    clist.Add(New clsControl("btDateEdit", "Edit..."))
                    clist.Add(New clsControl("btDateNew", "New..."))
                    clist.Add(New clsControl("btLoadTemplate", "Load Template..."))
                    clist.Add(New clsControl("btReplaceVar", "Replace Variables"))
                    clist.Add(New clsControl("btSave", "Save"))
                    clist.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))
                    clist.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))

                    clist.Add(New clsControl("gbRecipient", "Recipient"))

                    clist.Add(New clsControl("lblFrom", "from:"))
                    clist.Add(New clsControl("lblTo", "to:"))
                    clist.Add(New clsControl("lblMessageInfo", "The displayed message is updated automatically."))
                    clist.Add(New clsControl("lbMessage", "Message:"))
                    clist.Add(New clsControl("lbMessageInternal", "Message internal:"))

                    clist.Add(New clsControl("rbOofDisabled", "In Office"))
                    clist.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    clist.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    clist.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    clist.Add(New clsControl("rgAccess", "Access"))
                    clist.Add(New clsControl("rgADRigths", "Rights"))
                    clist.Add(New clsControl("Ribbon1", ""))
                    clist.Add(New clsControl("rgSchedule", "Schedule"))
                    clist.Add(New clsControl("RibbonTab1", "Start"))
                    clist.Add(New clsControl("uiPanel1", "Current Out of Office-State"))
                    clist.Add(New clsControl("uiPanel2", "Out of Office-Scheduler"))
                ' This list repeats the userview list with a few changes. btSwitchView is added
                ' after btSave, rbOofDisabled reads "In office", RibbonGroup2 takes the place of
                ' rgSchedule, the uiPanel1 and uiPanel2 texts are two-language, and
                ' uiPanel1Container is added.
                Case "userviewhtm"
                    clist.Add(New clsControl("rgTemplateInfo", "Template"))
                    clist.Add(New clsControl("bcAppointment", "Appointments"))
                    clist.Add(New clsControl("bcDelegates", "Delegates..."))

                    clist.Add(New clsControl("bceMail", "E-Mail"))
                    clist.Add(New clsControl("bcTask", "Tasks"))
                    clist.Add(New clsControl("btDateDelete", "Delete"))
                    clist.Add(New clsControl("btDateEdit", "Edit..."))
                    clist.Add(New clsControl("btDateNew", "New..."))
                    clist.Add(New clsControl("btLoadTemplate", "Load Template..."))
                    clist.Add(New clsControl("btReplaceVar", "Replace Variables"))
                    clist.Add(New clsControl("btSave", "Save"))
                    clist.Add(New clsControl("btSwitchView", "HTM Editor"))
                    clist.Add(New clsControl("cbOofSchedule", "Scheduled Out of Office"))
                    clist.Add(New clsControl("cbSendOutside", "Send automatic Reply to recipient outside my Organisation"))
                    clist.Add(New clsControl("cbUseSameMessage", "Use same Message for external and internal"))

                    clist.Add(New clsControl("gbRecipient", "Recipient"))

                    clist.Add(New clsControl("lblFrom", "from:"))
                    clist.Add(New clsControl("lblTo", "to:"))
                    clist.Add(New clsControl("lblMessageInfo", "The displayed message is updated automatically."))
                    clist.Add(New clsControl("lbMessage", "Message:"))
                    clist.Add(New clsControl("lbMessageInternal", "Message internal:"))


                    clist.Add(New clsControl("rbOofDisabled", "In office"))
                    clist.Add(New clsControl("rbOofEnabled", "Out of Office"))
                    clist.Add(New clsControl("rbSendAll", "Send to all external recipients"))
                    clist.Add(New clsControl("rbSendJustKnown", "Send just to recipients inside of contact-list"))
                    clist.Add(New clsControl("rgAccess", "Access"))
                    clist.Add(New clsControl("rgADRigths", "Rights"))
                    clist.Add(New clsControl("Ribbon1", ""))
                    clist.Add(New clsControl("RibbonGroup2", "Schedule"))
                    clist.Add(New clsControl("RibbonTab1", "Start"))
                    clist.Add(New clsControl("uiPanel1", "Aktueller Abwesenheitsstatus / Current Out of Office"))

                    clist.Add(New clsControl("uiPanel1Container", "ks"))
                    clist.Add(New clsControl("uiPanel2", "Terminplanung / Scheduled Out of Office"))

            End Select

            ' The default UnicodeEncoding is UTF-16 little-endian with a byte order mark, so the
            ' file is UTF-16 and not UTF-8.
            unicode = New System.Text.UnicodeEncoding()
            ' This creates the file, or overwrites it if it appeared after the existence check.
            ' The folder in sPath must already exist; otherwise an exception is thrown and the
            ' function returns False.
            Dim writer As New XmlTextWriter(FullFile, unicode)
            ' With Option Explicit On, y has to be declared before the For loop uses it. Option
            ' Infer Off stops the For statement from declaring it on its own.
            Dim y As Integer
            ' Indentation only adds whitespace between elements. The text inside each element is
            ' not changed.
            writer.Formatting = Formatting.Indented
            ' Each nesting level is indented by four spaces, so every entry line begins with four
            ' spaces inside the root element.
            writer.Indentation = 4

            ' Writes the XML declaration, which names the encoding given to the writer.
            writer.WriteStartDocument()
            ' Every entry becomes a direct child of the single <language> root, for example
            ' <lblYes>Yes</lblYes>.
            writer.WriteStartElement("language")
            ' The bound is Count - 1. For an empty list, from a name without a Case label, the
            ' bound is -1 and the body never runs, so the root is written as "<language />". The
            ' loop changes Text only on this call's own clsControl objects.
            For y = 0 To clist.Count - 1
                ' An empty text is written as the marker "@@empty", and GetLngValue turns it back
                ' into String.Empty. VB's "=" treats a Nothing string as equal to String.Empty, so
                ' a Text of Nothing also becomes the marker. Example: ("bcShowMe", "") is written
                ' as <bcShowMe>@@empty</bcShowMe>.
                If clist(y).Text = String.Empty Then clist(y).Text = "@@empty"
                ' Each key becomes an element name and its text becomes the element content, so a
                ' key must be a valid XML element name; "." and "-" in a name such as
                ' "GridEX2.E-Mail_Adress" are allowed. The writer escapes "&", "<" and ">" in the
                ' text. A key added twice is written as two elements with the same name.
                writer.WriteElementString(clist(y).Name, clist(y).Text)
            Next
            ' Closes <language>. Close then flushes the output and releases the file; until then
            ' the file on disk is incomplete.
            writer.WriteEndElement()
            writer.Close()
            ' True is returned only after Close has returned. An exception thrown by Close still
            ' goes to the Catch and gives False.
            Return True

        Catch ex As Exception
            ' Any failure, including a missing folder or an invalid element name, ends up here and
            ' is reported only as False; the exception itself is discarded.
            Return False
        End Try
    End Function

#End Region
#Region "Language"
    Public Function GetLngValue(ByVal slist As SortedList(Of String, String), ByVal skey As String) As String
        ' A missing key, a list of Nothing and a stored value of Nothing all end in the one Catch.
        ' With a Nothing value, sMsg.ToLower throws, so the caller gets skey back instead of
        ' Nothing.
        Try
            ' Item throws KeyNotFoundException for an absent key, and the Catch below handles it.
            ' With the default string comparer the key must match exactly, including letter case;
            ' "lblmsgOtherMailBox" and "lblMsgOtherMailbox" are two different keys.
            Dim sMsg As String = slist.Item(skey)
            ' Only a text that is exactly "@@empty", in any letter case, becomes empty here. The
            ' comparison uses the whole string, so "@@EMPTY" maps to empty but "!@@empty" comes
            ' back unchanged, with its "!".
            If sMsg.ToLower = "@@empty" Then sMsg = String.Empty
            ' A stored text that equals its own key looks the same to the caller as a failed
            ' lookup, because both return skey.
            Return (sMsg)
        Catch ex As Exception
            ' The fallback is the key itself, so the caller gets a visible label instead of an
            ' error. If skey is Nothing, the lookup throws and Nothing is returned.
            Return (skey)
        End Try
    End Function


#End Region
End Module
