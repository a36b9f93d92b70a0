' Holds the program's shared state as module-level fields, together with helpers that read and
' change it. The shared state covers flags from settings and parameters, date format strings, the
' AD controller and the web service session kept in gSettings. The AD sync routines read users
' through an AdController, filter them with the CheckForAdd and CheckIfUserInMemberOrOU rules, and
' create contacts through gSettings.cWS while the splash screen shows progress. The template and
' ignore lookups sort the group list by priority, take the first group the user belongs to, and
' fall back to the all-users group. Many routines read gSettings and mySettingsOof without null
' checks, so both must be loaded before these routines run.
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Mail
Imports Independentsoft.Exchange
Imports NLog
Imports Independentsoft
Imports System.Globalization
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.ServiceModel

''' <summary>
''' Module members are shared and can be used unqualified from any code in the project, so every
''' field below is global program state.
''' </summary>
Module modSome
    ''' <summary>
    ''' One NLog logger for the whole module: Trace and Debug carry per-user detail, Info and Error
    ''' carry results and failures.
    ''' </summary>
    Private Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public connProvider As AccessDBConnectionProvider
    Public mySettingsOof As clsCIOofSettings
    Public IniFile As String
    Public CurrentUser_Appointments As List(Of UserPropertiesInfo)
    Public gSettings As GlobalSettings
    Public CISignSettings As clsCISignSettings
    Public JumInTimeTemp As Date
    Public mySplash As frmSplash
    Public fRecurrence As frmRecurrence
    ''' <summary>
    ''' Shared by CheckMySettings, AD2Contact and SyncAD2ContactFromSpecDate. The two sync routines
    ''' create it from gSettings.hk only while it is still Nothing, whereas CheckMySettings always
    ''' replaces it.
    ''' </summary>
    Public myADcontroller As AdController
    Public conStr As String
    Public bUsrAdmin As Boolean
    Public Letters() As String
    Public Demoversion As Boolean
    Public mySelected_group As GroupModel
    Public CopyRight As String = "©galveno solution GmbH 2006-2024"
    Public feMail As MessageSearchForm
    Public feApps As AppointmentSearchForm
    Public feTask As TaskSearchForm
    Public fDateEdit As DateEditorForm
    Public globalRecurrence As Independentsoft.Exchange.Recurrence
    Public SetManualStartDate As Nullable(Of Date)
    Public SetManualEndDate As Nullable(Of Date)
    Public Date_MaintenanceDate As Date

    Public Const sevZipSerial As String = "XXXX-XXXX-XXXX-XXXX"
    ''' <summary>
    ''' Each row pairs a version string (column 0) with a day.month.year date string (column 1).
    ''' </summary>
    Public Versionen As String(,) = {
      {"4.0.0.34", "10.04.2013"},
      {"4.0.0.35", "18.04.2013"},
      {"4.0.0.36", "26.04.2013"},
      {"4.0.0.37", "02.06.2013"},
      {"4.0.0.38", "03.06.2013"},
      {"4.0.0.39", "13.06.2013"},
      {"4.0.0.40", "24.06.2013"},
      {"4.0.0.41", "10.07.2013"},
      {"4.0.0.42", "11.07.2013"},
      {"4.0.0.43", "31.07.2013"},
      {"4.0.0.44", "02.08.2013"},
      {"4.0.0.45", "14.08.2013"},
      {"4.0.0.46", "19.08.2013"},
      {"4.0.0.47", "10.09.2013"},
      {"4.0.0.48", "19.09.2013"},
      {"4.0.0.49", "24.10.2013"},
      {"4.0.0.50", "31.10.2013"},
      {"4.0.0.51", "06.11.2013"},
      {"4.0.0.52", "07.11.2013"},
      {"4.0.0.53", "08.11.2013"},
      {"4.0.0.54", "10.11.2013"},
      {"4.0.0.55", "11.11.2013"},
      {"4.0.0.56", "18.11.2013"},
      {"4.0.0.57", "20.11.2013"},
      {"4.0.0.58", "01.12.2013"},
      {"4.0.0.59", "02.12.2013"},
      {"4.0.0.60", "03.12.2013"},
      {"4.0.0.61", "04.12.2013"},
      {"4.0.0.62", "09.12.2013"},
      {"5.0.0.0", "27.12.2013"},
      {"5.0.0.1", "22.01.2014"},
      {"5.0.0.2", "27.01.2014"},
      {"5.0.0.3", "07.03.2014"},
      {"5.0.0.4", "11.03.2014"},
      {"5.0.0.5", "14.03.2014"},
      {"5.0.0.6", "15.03.2014"},
      {"5.0.0.7", "16.03.2014"},
      {"5.0.0.8", "17.03.2014"},
      {"5.0.0.9", "16.04.2014"},
      {"5.0.0.10", "30.04.2014"},
      {"5.0.0.11", "01.05.2014"},
      {"5.0.0.12", "04.05.2014"},
      {"5.0.0.13", "05.05.2014"},
      {"5.0.0.14", "06.05.2014"},
      {"5.0.0.15", "08.05.2014"},
      {"5.0.0.16", "13.05.2014"},
      {"5.0.0.17", "14.05.2014"},
      {"5.0.0.18", "16.05.2014"},
      {"5.0.0.19", "17.05.2014"},
      {"5.0.0.20", "18.05.2014"},
      {"5.0.0.21", "19.05.2014"},
      {"5.0.0.22", "20.05.2014"},
      {"5.0.0.23", "24.05.2014"},
      {"5.0.0.24", "10.06.2014"},
      {"5.0.0.25", "21.06.2014"},
      {"5.0.0.26", "02.07.2014"},
      {"5.0.0.27", "03.07.2014"},
      {"5.0.0.28", "09.07.2014"},
      {"5.0.0.29", "11.07.2014"},
      {"5.0.0.30", "15.07.2014"},
      {"5.0.0.31", "07.08.2014"},
      {"5.0.0.32", "21.08.2014"},
      {"5.0.0.33", "02.09.2014"},
      {"5.0.0.34", "04.09.2014"},
      {"5.0.0.35", "10.09.2014"},
      {"5.0.0.36", "08.10.2014"},
      {"5.0.0.37", "13.10.2014"},
      {"5.0.0.38", "21.10.2014"},
      {"5.0.0.39", "23.10.2014"},
      {"5.0.0.40", "24.10.2014"},
      {"5.0.0.41", "29.10.2014"},
      {"5.0.0.42", "04.11.2014"},
      {"5.0.0.43", "06.11.2014"},
      {"5.0.0.44", "11.11.2014"},
      {"5.0.0.45", "13.11.2014"},
      {"5.0.0.46", "20.11.2014"},
      {"5.0.0.47", "23.11.2014"},
      {"5.0.0.48", "24.11.2014"},
      {"5.0.0.49", "25.11.2014"},
      {"5.0.0.50", "28.11.2014"},
      {"5.0.0.51", "05.12.2014"},
      {"5.0.0.52", "08.12.2014"},
      {"5.0.0.53", "22.12.2014"},
      {"5.0.0.54", "06.01.2015"},
      {"5.0.0.55", "20.01.2015"},
      {"5.0.0.56", "28.01.2015"},
      {"5.0.0.57", "04.02.2015"},
      {"5.0.0.58", "05.02.2015"},
      {"5.0.0.59", "11.02.2015"},
      {"5.0.0.60", "15.02.2015"},
      {"5.0.0.61", "16.02.2015"},
      {"5.0.0.62", "17.02.2015"},
      {"5.0.0.63", "20.02.2015"},
      {"5.0.0.64", "04.03.2015"},
      {"5.0.0.65", "15.03.2015"},
      {"5.0.0.66", "23.03.2015"},
      {"5.0.0.67", "21.04.2015"},
      {"5.0.0.68", "22.04.2015"},
      {"5.0.0.69", "24.06.2015"},
      {"5.0.0.70", "17.07.2015"},
      {"5.0.0.71", "24.07.2015"},
      {"5.0.0.72", "30.07.2015"},
      {"5.0.0.73", "04.08.2015"},
      {"5.0.0.74", "14.08.2015"},
      {"5.0.0.75", "23.09.2015"},
      {"5.0.0.76", "21.10.2015"},
      {"5.0.0.77", "03.02.2016"},
      {"5.0.0.78", "10.03.2016"},
      {"5.0.0.79", "13.04.2016"},
      {"5.0.0.80", "19.04.2016"},
      {"5.0.0.81", "03.05.2016"},
      {"5.0.0.82", "04.05.2016"},
      {"5.0.0.83", "11.05.2016"},
      {"5.0.0.84", "25.05.2016"},
      {"5.0.0.85", "09.06.2016"},
      {"5.0.0.86", "20.06.2016"},
      {"5.0.0.87", "14.07.2016"},
      {"5.0.0.88", "05.08.2016"},
      {"5.0.0.89", "05.08.2016"},
      {"5.0.0.90", "02.09.2016"},
      {"5.0.0.91", "08.09.2016"},
      {"5.0.0.92", "26.09.2016"},
      {"5.0.0.93", "29.09.2016"},
      {"5.0.0.94", "28.10.2016"},
      {"5.0.0.95", "27.11.2016"},
      {"5.0.0.96", "06.12.2016"},
      {"5.0.0.97", "08.12.2016"},
      {"5.0.0.98", "03.01.2017"},
      {"5.0.0.99", "28.02.2017"},
      {"5.0.0.100", "01.03.2017"},
      {"5.0.0.101", "03.03.2017"},
      {"5.0.0.102", "31.03.2017"},
      {"5.0.0.103", "30.06.2017"},
      {"5.0.0.104", "05.09.2017"},
      {"5.0.0.105", "06.09.2017"},
      {"5.0.0.106", "13.12.2017"},
      {"5.0.0.107", "02.01.2018"},
      {"5.0.0.108", "19.01.2018"},
      {"5.0.0.109", "23.01.2018"},
      {"5.0.0.110", "31.01.2018"},
      {"5.0.0.111", "27.02.2018"},
      {"5.0.0.112", "15.03.2018"},
      {"5.0.0.113", "11.04.2018"},
      {"6.0.0.0", "22.05.2018"},
      {"6.0.0.1", "16.06.2018"},
      {"6.0.0.2", "21.06.2018"},
      {"6.0.0.3", "28.06.2018"},
      {"6.0.0.4", "05.07.2018"},
      {"6.0.0.5", "06.07.2018"},
       {"6.0.0.6", "11.07.2018"},
       {"6.0.0.7", "20.07.2018"},
            {"6.0.0.8", "15.08.2018"},
             {"6.0.0.9", "19.09.2018"},
             {"6.0.0.10", "18.10.2018"},
             {"6.0.0.11", "26.10.2018"},
             {"6.0.0.12", "02.11.2018"},
             {"6.0.0.13", "06.11.2018"},
             {"6.0.0.14", "26.11.2018"},
             {"6.0.0.15", "27.11.2018"},
             {"6.0.0.16", "06.12.2018"},
             {"6.0.0.17", "26.12.2018"},
             {"6.0.0.18", "03.01.2019"},
             {"6.0.0.19", "09.01.2019"},
             {"6.0.0.20", "18.01.2019"},
             {"6.0.0.21", "19.01.2019"},
             {"6.0.0.22", "25.01.2019"},
             {"6.0.0.23", "08.02.2019"},
             {"6.0.0.24", "15.02.2019"},
             {"6.0.0.25", "09.04.2019"},
             {"6.0.0.26", "11.04.2019"},
             {"6.0.0.27", "12.06.2019"},
             {"6.0.0.28", "25.06.2019"},
             {"6.0.0.29", "08.08.2019"},
             {"6.0.0.30", "02.10.2019"},
             {"6.0.0.31", "23.10.2019"},
             {"6.0.0.32", "12.12.2019"},
             {"6.0.0.33", "18.12.2019"},
             {"6.0.0.34", "30.01.2020"},
             {"6.0.0.35", "04.03.2020"},
             {"6.0.0.36", "11.03.2020"},
             {"6.0.0.37", "22.04.2020"},
             {"6.0.0.38", "04.05.2020"},
             {"6.0.0.39", "08.05.2020"},
             {"6.0.0.40", "27.05.2020"},
             {"6.0.0.41", "29.05.2020"},
             {"6.0.0.42", "31.05.2020"},
             {"6.0.0.43", "30.06.2020"},
             {"6.0.0.44", "01.07.2020"},
             {"6.0.0.45", "01.08.2020"},
             {"6.0.0.46", "27.08.2020"},
             {"6.0.0.47", "21.09.2020"},
             {"6.0.0.48", "29.10.2020"},
             {"6.0.0.49", "19.12.2020"},
             {"6.0.0.50", "02.03.2021"},
             {"6.0.0.51", "24.03.2021"},
             {"6.0.0.52", "09.06.2021"},
             {"6.0.0.53", "16.07.2021"},
             {"6.0.0.54", "04.08.2021"},
             {"6.0.0.55", "14.09.2021"},
             {"6.0.0.56", "18.10.2021"},
             {"6.0.0.57", "20.10.2021"},
             {"6.0.0.58", "09.11.2021"},
             {"6.0.0.59", "09.11.2021"},
             {"6.0.0.60", "18.12.2021"},
             {"6.0.0.61", "18.01.2022"},
             {"6.0.0.62", "03.02.2022"},
             {"6.0.0.63", "21.02.2022"},
             {"6.0.0.64", "14.04.2022"},
             {"6.0.0.65", "29.06.2022"},
             {"6.0.0.66", "15.07.2022"},
             {"6.0.0.67", "11.08.2022"},
             {"6.0.0.68", "26.08.2022"},
             {"6.0.0.69", "18.04.2023"},
             {"6.0.0.70", "27.04.2023"},
             {"6.0.0.71", "16.06.2023"},
             {"6.0.0.72", "01.07.2023"},
             {"6.0.0.73", "26.09.2023"},
             {"6.0.0.74", "06.03.2024"},
             {"6.0.0.75", "07.03.2024"},
             {"6.0.0.76", "13.03.2024"},
             {"6.0.0.77", "14.03.2024"}}

    Public WorkModeEWSOnly As Boolean = False
    ''' <summary>
    ''' Filled by CheckSettings with the mail address of the user found in the GAL after a
    ''' successful EWS authentication.
    ''' </summary>
    Public WorkModeEWSAuthenticatedUser As String = String.Empty
    Public ADConnected As Boolean = False
    Public Switched As Boolean = False
    ''' <summary>
    ''' Localized string containers keyed by language code. A lookup such as
    ''' clr(gSettings.UserLanguage) throws KeyNotFoundException when that code was never added,
    ''' because that is what SortedList's indexer does.
    ''' </summary>
    Public clr As New SortedList(Of String, clsLanguageStringContainer)
    Public CopyMessageAlreadyShown As Boolean = False
    Public HistoryAdded As Boolean = False
    Public CIOoFAbo As Boolean = False

    Public RColor As Color = System.Drawing.Color.PaleGreen
    Public ShowConfiguration As Boolean = False
    Public LastSucessFullADController As String = String.Empty

    Public lastSIEServer As String = String.Empty

    Public NoExchange As Boolean = False
    Public NoActiveDirectory As Boolean = False
    Public isLocal As Boolean = False

    Public isConnectTestSystem As Boolean = False
    Public AutoValueAll As String = "0"

    Public blnAuthenticated As Boolean = False
    Public strLoggedInUser As String = String.Empty
    Public strLoggedInUserLanguage As String = String.Empty

    Public strViewForUser As String = String.Empty
    Public bnViewShowFwdPnl As Boolean = True
    Public bnViewShowDateBtn As Boolean = True
    Public StrShowOnlyThisGrp As String = String.Empty

    ''' <summary>
    ''' Zero-padded year, month and day with no separators, so the text sorts and parses the same
    ''' way whatever the current culture is.
    ''' </summary>
    Public SQLFormatString As String = "yyyyMMdd"
    Public SQLFormatStringDateTime As String = "yyyyMMdd HH:mm:ss"
    ''' <summary>
    ''' The backslashes escape # and /, so the output is a #month/day/year# literal with a real
    ''' slash whatever the culture's date separator is. That is the form Access SQL reads as a date.
    ''' Month and day are not zero-padded.
    ''' </summary>
    Public FormatString As String = "\#M\/d\/yyyy\#"
    ''' <summary>
    ''' Adds 24-hour time after a single space, again without zero padding on hour, minute or
    ''' second.
    ''' </summary>
    Public FormatStringDateTime As String = "\#M\/d\/yyyy\ H:m:s\#" 'Dies ist unterschiedlich im Gegensatz zu den VBA Skripten

#Region " globale Variable "
    ''' <summary>
    ''' SynchronizedCollection locks inside each Add, Remove and indexer call, so several threads
    ''' can append to these lists without extra locking.
    ''' </summary>
    Public strTempListe As New Collections.Generic.SynchronizedCollection(Of String)
    Public DBTempBevoreAction As New Collections.Generic.SynchronizedCollection(Of String)
    Public SelectedUserLogin As String = String.Empty
    Public UserDialog_User As String = String.Empty
    Public DBPath As String = String.Empty
    Public PathForOpen As String = String.Empty
    ''' <summary>
    ''' Constructed by the module's initializer, so it already exists the first time any member of
    ''' modSome is touched.
    ''' </summary>
    Public fView1 As New MessageView
    Public isEditMode As Boolean = True
    Public DebugMode As Boolean = False
    Public GroupsByParameter As New List(Of String)
    Public SkipGroupsByParameter As New List(Of String)
    Public UseOtherSelectionList As Boolean = False
    Public TempDatesAllowed As Boolean = True
    Public NoControlPanel As Boolean = False
    Public ProgrammNoControlPanel As Boolean = False
    Public ControlPanelInfoOnly As Boolean = False
    Public ForwardView1 As Boolean = False
    Public ShowGraphicalInfo As Boolean = False
    Public RibbonGroupMinimized As Boolean = False
    Public DisableMessageField As Boolean = False
    Public usesamemessage As Boolean = False
    Public DisableForwardPanel As Boolean = False
    Public DisableFullDayAppointmentCheckfield As Boolean = False
    Public DisableTimeLineButton As Boolean = False
    Public HideTemplateButton As Boolean = False
    Public HideReplaceButton As Boolean = False
    Public HideOptionButtons As Boolean = False
    Public DisableOptionButtons As Boolean = False
    Public HideDatePickers As Boolean = False
    Public CheckInfoOnlyAndDisable As Boolean = False
    Public CheckInfoPreSelect As Boolean = False
    Public UnCheckInfoOnlyAndDisable As Boolean = False
    Public IgnoreSyncADAutomatic As Boolean = False
    Public CheckHopsCount As Boolean = False
    Public bForceContactCreateNew As Boolean = False 'System wants always a new contact without progress Bar
    Public DisableTimezone As Boolean = False
    Public HideTimezone As Boolean = False
    Public IgnoreExchangeVisibility As Boolean = False
    Public CheckScheduledMessage As Boolean = False
    Public NoReadDelegate As Boolean = False
    Public AllowDateTemplateParam As Boolean = False
    Public UnCheckScheduledMessage As Boolean = False
    Public HideUserDialogLogin As Boolean = False
    Public CheckMessageToRecipientTooAndDisable As Boolean = False
    Public UnCheckMessageToRecipientTooAndDisable As Boolean = False
    Public PreselectMessageToRecipientTooAndDisable As Boolean = False
    Public UseOtherLdap As String = String.Empty
    Public UseOtherLdapforGAL As String = String.Empty
    Public UseOnlyThisExchange As String = String.Empty
    Public OtherRedemptionUser As String = "Administrator"
    Public OnlyAddThisExchange As String = String.Empty
    Public OtherLoginDomain As String = String.Empty
    Public MyDefinedGroups As String = String.Empty
    Public HideNoteLine As Boolean = False
    Public NoMessageChange As Boolean = False
    Public CheckCurrentState As Boolean = False
    Public Re_CheckCurrentState As Boolean = False
    Public SetBack As Boolean = False
    Public NoSplash As Boolean = False
    Public GlobalDelay As Integer = 0
    Public CurrentItemFullPath As String = String.Empty
    Public blnNoCheckDateConflicts As Boolean = False

    Public TotalMailboxesNames As New List(Of String)
    Public Mode_Automatic As Boolean = False
    Public myAppRunHidden As Boolean = False

#End Region

    ''' <summary>
    ''' Shows the splash, then writes the version line, the state line and the info line into it.
    ''' </summary>
    Public Sub ShowSplasher(ByVal sStateLine1 As String, ByVal sStateLine2 As String)
        Splasher.Show()
        Application.DoEvents()
        ' Pumps window messages until Splasher.MySplashForm is set, because the status lines can
        ' only be written once the form exists. The loop has no timeout.
        Do
            Application.DoEvents()
        Loop Until Splasher.MySplashForm IsNot Nothing
        ' A failure while writing the version or state line is ignored here.
        Try
            Application.DoEvents()

            Splasher.Status(StatusLine.Version) = "Version " & Application.ProductVersion
            Splasher.Status(StatusLine.ProgessState) = sStateLine1
        Catch ex As Exception
        End Try

        ' This write sits outside the Try, so an exception from it reaches the caller.
        Splasher.Status(StatusLine.ProgessInfo) = sStateLine2

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns False without touching myADcontroller when NoActiveDirectory is set. Otherwise it
    ''' always builds a fresh AdController from the stored domain credentials and Exchange server
    ''' and returns True; exceptions from the constructor propagate.
    ''' </summary>
    Public Function CheckMySettings() As Boolean
        If NoActiveDirectory = True Then
            Return False
        End If
        With gSettings.hk
            myADcontroller = New AdController(.Domain, .User, .Password, .ExchangeServer, "")
        End With
        Return True
    End Function

    ''' <summary>
    ''' Creates an Exchange contact for every AD user that passes
    ''' CheckForAddUserWithoutExtensionAttribut. It returns False only when the EWS session cannot
    ''' be opened, which happens before the splash appears. Once users are being read, it returns
    ''' True even if single contacts fail, because each user's errors are logged and the loop moves
    ''' on. An exception from GetAllUsers is not caught: the Finally block closes the splash and
    ''' clears the delegate flags, then the exception reaches the caller.
    ''' </summary>
    Public Function AD2Contact() As Boolean

        ' The web service is created lazily from gSettings.hk and then reused. CheckSettings sets
        ' it back to Nothing, so the first call after CheckSettings builds a new one.
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(gSettings.hk, False)
        End If
        If gSettings.cWS.InitSession2010(gSettings.hk.EWSMail) = False Then
            Return False
        End If

        ' Any INI_StartUpLanguage beginning with "en", in any case, gets English splash text (for
        ' example "en-GB" or "EN"). Everything else, "de" included, gets German.
        If mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) = True Then
            ShowSplasher("AD User -> Contact - Please wait...", "")
        Else
            ShowSplasher("AD Benutzer -> Kontakt - Bitte warten...", "")
        End If

        Dim userCount As Integer = 0
        Dim oUsers As Collections.Generic.List(Of OofUser)
        Log.Debug(String.Format("AD2Contact Read all-users: {0}", Now.ToString))
        ' Both flags stay raised for the whole run and are cleared in Finally, so they are reset
        ' whether or not reading the users throws.
        ReadDelegateBL = True
        ReadPublicDelegatesBL = True
        If myADcontroller Is Nothing Then
            myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
        End If
        Try
        oUsers = myADcontroller.GetAllUsers
        For Each user As OofUser In oUsers
            Try
                ' Counts every user read, added or not, so the progress text measures position in
                ' the list rather than contacts created.
                userCount = userCount + 1
                If CheckForAddUserWithoutExtensionAttribut(user) = True Then
                    If mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) = True Then
                        ' Progress reads as position and total, e.g. "12 from 340".
                        Splasher.Status(StatusLine.ProgessInfo) = userCount.ToString & " from " & oUsers.Count
                    Else
                        Splasher.Status(StatusLine.ProgessInfo) = userCount.ToString & " von " & oUsers.Count
                    End If
                    Application.DoEvents()
                    Try
                        ' The first attempt passes False. If it throws, the same user is retried
                        ' once with True. Only when both attempts fail is the error logged, and
                        ' the log carries the first exception, not the second.
                        gSettings.cWS.Service_Contact_Create(user, False)
                    Catch ex As Exception
                        Try
                            gSettings.cWS.Service_Contact_Create(user, True)
                        Catch ex2 As Exception
                            Log.Error(String.Format("ERROR in SyncAD2ContactFromSpecDate User {0}: {1}", user.Login, ex.ToString))
                        End Try
                    End Try
                    Log.Debug("User {0} added", user.Login)
                Else
                    Log.Debug("User {0} not added", user.Login)
                End If
            Catch ex As Exception
                Log.Error(String.Format("ERROR in AD2Contact User {0} of {1}: {2}", userCount, oUsers.Count, ex.ToString))
            End Try
        Next
        Finally
            ' Runs on success and on failure, so the splash never stays open after this routine.
            Splasher.Close()
            ReadDelegateBL = False
            ReadPublicDelegatesBL = False
        End Try
        Log.Debug(String.Format("AD2Contact Read all-users done: {0}", Now.ToString))
        Return True
    End Function

    ''' <summary>
    ''' Like AD2Contact, but limited to the account names GetAllNewUsers returns for fromDate, each
    ''' resolved to a full user through UserFromAnyWhere. It only writes the splash status lines and
    ''' neither shows nor closes the splash. An exception outside the per-user Try is logged as
    ''' ERROR 1 and gives False. Both the success path and the failure path clear the two delegate
    ''' flags.
    ''' </summary>
    Public Function SyncAD2ContactFromSpecDate(ByVal fromDate As DateTime) As Boolean
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(gSettings.hk, False)
        End If
        If gSettings.cWS.InitSession2010(gSettings.hk.EWSMail) = False Then
            Return False
        End If

        If myADcontroller Is Nothing Then
            myADcontroller = New AdController(gSettings.hk.Domain, gSettings.hk.User, gSettings.hk.Password, gSettings.hk.ExchangeServer, "")
        End If
        Try
            Dim userCount As Integer = 0
            Dim roomCount As Integer = 0
            Dim oUsers As Collections.Generic.List(Of String)

            Log.Debug(String.Format("SyncAD2ContactFromSpecDateNew Read all-users: {0}", Now.ToString))
            Dim FilterDate As DateTime
            Try
                FilterDate = fromDate
            Catch ex As Exception
                Log.Debug(String.Format("Date-Problem fixed to: {0}", Today.ToString))
                FilterDate = Today
            End Try
            ReadDelegateBL = True
            ReadPublicDelegatesBL = True
            oUsers = myADcontroller.GetAllNewUsers(FilterDate)
            For Each user As String In oUsers
                Try
                    userCount = userCount + 1
                    ' A failed lookup or any other error for this user lands in the inner Catch
                    ' and is logged as ERROR 2, and the loop continues with the next name.
                    Dim xUser As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(user)
                    Dim bAdd As Boolean = CheckForAddUserWithoutExtensionAttribut(xUser)
                    Dim bFilterfound As Boolean = False
                    ' When at least one of the three AD filters is set, the filter result replaces
                    ' the mailbox check entirely. bAdd becomes True exactly when a set filter
                    ' matches, even if CheckForAddUserWithoutExtensionAttribut rejected the user.
                    ' Empty filters never match, because CheckIfUserInMemberOrOU returns False for
                    ' them. Example: with only Filter1 = "Sales" and a membership in
                    ' CN=Sales,OU=Groups, the user is added.
                    If String.IsNullOrEmpty(gSettings.hk.GroupADFilter1) = False Then bFilterfound = True
                    If String.IsNullOrEmpty(gSettings.hk.GroupADFilter2) = False Then bFilterfound = True
                    If String.IsNullOrEmpty(gSettings.hk.GroupADFilter3) = False Then bFilterfound = True
                    If bFilterfound Then
                        Dim bFilter1 As Boolean = CheckIfUserInMemberOrOU(xUser, gSettings.hk.GroupADFilter1)
                        Dim bFilter2 As Boolean = CheckIfUserInMemberOrOU(xUser, gSettings.hk.GroupADFilter2)
                        Dim bFilter3 As Boolean = CheckIfUserInMemberOrOU(xUser, gSettings.hk.GroupADFilter3)
                        bAdd = False
                        If bFilter1 Or bFilter2 Or bFilter3 Then
                            bAdd = True
                        End If
                    End If
                    If bAdd = True Then
                        ' Counts only users passed on to contact creation; it is logged as
                        ' "Filtered" next to the total userCount.
                        roomCount = roomCount + 1
                        If mySettingsOof.INI_StartUpLanguage.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) = True Then
                            Splasher.Status(StatusLine.ProgessInfo) = userCount.ToString & " from " & oUsers.Count
                        Else
                            Splasher.Status(StatusLine.ProgessInfo) = userCount.ToString & " von " & oUsers.Count
                        End If
                        Application.DoEvents()
                        Try
                            ' Same two-step attempt as in AD2Contact: retry with True after the
                            ' first exception, and log the first exception if the retry fails too.
                            gSettings.cWS.Service_Contact_Create(xUser, False)
                        Catch ex As Exception
                            Try
                                gSettings.cWS.Service_Contact_Create(xUser, True)
                            Catch ex2 As Exception
                                Log.Error(String.Format("ERROR 3 in SyncAD2ContactFromSpecDateNew User {0}: {1}", xUser.Login, ex.ToString))
                            End Try
                        End Try
                        Log.Info("User {0} synced - " & userCount & " of " & oUsers.Count, xUser.Login)
                    Else
                        Log.Debug("User {0} not synced - " & userCount & " of " & oUsers.Count, xUser.Login)
                    End If
                Catch ex As Exception
                    Log.Error(String.Format("ERROR 2 in SyncAD2ContactFromSpecDateNew User {0}:  {1}", user, ex.ToString))
                End Try
            Next
            Log.Info(String.Format("SyncAD2ContactFromSpecDateNew Count: {0} - Filtered: {1}", userCount, roomCount))
            ReadDelegateBL = False
            ReadPublicDelegatesBL = False
            Return True
        Catch ex As Exception
            Log.Error(String.Format("ERROR 1 in SyncAD2ContactFromSpecDate: {0}", ex.ToString))
            ReadDelegateBL = False
            ReadPublicDelegatesBL = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tests one filter string against one user. A filter starting with "$oub=", "$ouc=", "$oue="
    ''' or "$oux=" (any case) is tested against the distinguished name. Anything else is treated as
    ''' a group name and tested against MemberOf. A match jumps to l1 and returns True. An empty
    ''' filter or a Nothing user returns False.
    ''' </summary>
    Public Function CheckIfUserInMemberOrOU(ByVal xu As OofUser, ByVal sFilter As String) As Boolean
        If String.IsNullOrEmpty(sFilter) Then Return False
        If xu Is Nothing Then
            Return False
        End If
        Dim sOU As String = String.Empty
        If sFilter.ToLower.StartsWith("$oub=") = True Then
            Log.Debug("Check OUb: " & xu.DistinguishedName)
            ' Mid starts at position 6, cutting off the five prefix characters; the rest is
            ' already lower case.
            sOU = Mid(sFilter.ToLower, 6)
            Dim ouParts() As String = Split(xu.DistinguishedName, ",")
            Dim bFound As Boolean = False
            For i As Integer = 0 To ouParts.Length - 1
                ' For $oub only the first OU= component counts, because the loop exits at the
                ' first OU either way. For CN=Ann,OU=Sales,OU=Europe,DC=corp, "$oub=sales" matches
                ' and "$oub=europe" does not.
                If ouParts(i).ToLower.StartsWith("ou=") = True Then
                    If ouParts(i).ToLower.Replace("ou=", "") <> sOU.ToLower Then
                        Exit For
                    Else
                        bFound = True
                        Exit For
                    End If
                End If
            Next
            If bFound = False Then Return False
            GoTo l1
        End If
        If sFilter.ToLower.StartsWith("$ouc=") = True Then
            Log.Debug("Check OUc: " & xu.DistinguishedName)
            sOU = Mid(sFilter.ToLower, 6)
            Dim ouParts() As String = Split(xu.DistinguishedName, ",")
            Dim bFound As Boolean = False
            For i As Integer = 0 To ouParts.Length - 1
                If ouParts(i).ToLower.StartsWith("ou=") = True Then
                    ' For $ouc any OU= component may match, so "$ouc=europe" matches the DN above.
                    ' Components are compared whole, so "$ouc=eur" does not match.
                    If ouParts(i).ToLower.Replace("ou=", "") = sOU.ToLower Then
                        bFound = True
                        Exit For
                    End If
                End If
            Next
            If bFound = False Then Return False
            GoTo l1
        End If
        If sFilter.ToLower.StartsWith("$oue=") = True Then
            Log.Debug("Check OUe: " & xu.DistinguishedName)
            sOU = Mid(sFilter.ToLower, 6)
            ' Takes the DN from the first ",ou=" onward, without the comma, and requires all of it
            ' to equal the filter, e.g. "$oue=ou=sales,ou=europe,dc=corp". If the DN contains no
            ' ",ou=", IndexOf gives -1, the start becomes 0 and the whole DN is compared.
            Dim sEnclosingOU As String = xu.DistinguishedName.ToLower.Substring(xu.DistinguishedName.ToLower.IndexOf(",ou=") + 1)
            Dim bFound As Boolean = False
            Log.Trace("Check OUe compare with: " & sEnclosingOU.ToLower)
            If sEnclosingOU.ToLower = sOU.ToLower Then
                Log.Debug("Check OUe match: " & sOU & " --- " & sEnclosingOU.ToLower)
                bFound = True
            End If
            If bFound = False Then Return False
            GoTo l1
        End If
        If sFilter.ToLower.StartsWith("$oux=") = True Then
            Log.Debug("Check OUx: " & xu.DistinguishedName)
            sOU = Mid(sFilter.ToLower, 6)
            Dim sEnclosingOU As String = xu.DistinguishedName
            Dim bFound As Boolean = False
            Log.Trace("Check OUx inside: " & sEnclosingOU.ToLower)

            ' A plain substring test on the lower-cased DN, so "$oux=ou=europe" matches users in
            ' that OU or in any OU below it.
            If sEnclosingOU.ToLower.Contains(sOU.ToLower) = True Then
                Log.Debug("Check OUx contains: " & sOU & " --- " & sEnclosingOU.ToLower)
                bFound = True
            End If
            If bFound = False Then Return False
            GoTo l1
        End If

        ' Group test. For a MemberOf entry in DN form, the filter is wrapped as "cn=<filter>," and
        ' searched for as a substring, so "Sales" matches CN=Sales,OU=Groups but not CN=Sales
        ' Team,OU=Groups. An entry not starting with "cn=" must equal the filter exactly.
        Dim bFoundMember As Boolean = False
        For i As Integer = 0 To xu.MemberOf.Count - 1
            Dim sCN As String = String.Empty
            Dim sPoint As String = String.Empty
            If xu.MemberOf(i).ToLower.StartsWith("cn=") = True Then
                sCN = "cn="
                If xu.MemberOf(i).ToLower.Contains(",") = True Then
                    ' The trailing comma is added only when the entry contains one. A bare
                    ' "CN=SalesTeam" is then searched for "cn=sales" and does match.
                    sPoint = ","
                End If
            End If
            Dim sComp As String = sCN & sFilter & sPoint
            If String.IsNullOrEmpty(sCN) = True Then
                If xu.MemberOf(i).ToLower = sComp.ToLower Then
                    bFoundMember = True
                    Exit For
                End If
            Else
                If xu.MemberOf(i).ToLower.IndexOf(sComp.ToLower) <> -1 Then
                    bFoundMember = True
                    Exit For
                End If
            End If
        Next
        If bFoundMember = False Then Return False

l1:
        Return True

    End Function

    ''' <summary>
    ''' Decides whether an AD user is listed. It starts from True and turns it off for each failed
    ''' rule: hidden from address lists (unless IgnoreExchangeVisibility is set), no mail address, a
    ''' system, health, discovery, federation or migration mailbox name, or the configured extension
    ''' attribute set to "-" or "s". Kept users are logged at Trace and rejected users at Info.
    ''' </summary>
    Public Function CheckForAddUser(ByVal user As OofUser) As Boolean
        Dim bAdd As Boolean = True
        Try
            Log.Debug("User {0} check for Add", user.Login)
            If IgnoreExchangeVisibility = False Then
                If user.HideFromAddressLists = True Then
                    Log.Debug("User {0} is HideFromAddressLists", user.Login)
                    bAdd = False
                End If
            End If
            If String.IsNullOrEmpty(user.Mail) = True Then
                Log.Debug("User {0} Mail is Empty", user.Login)
                bAdd = False
            End If
            If user.DisplayName.StartsWith("SystemMailbox") = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("SystemMailbox".ToLower) = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.Mail.ToLower.StartsWith("SystemMailbox".ToLower) = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("HealthMailbox".ToLower) = True Then
                Log.Debug("User {0} is HealthMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("DiscoverySearchMailbox".ToLower) = True Then
                Log.Debug("User {0} is DiscoverySearchMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("FederatedEmail".ToLower) = True Then
                Log.Debug("User {0} is FederatedEmail", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("Migration.".ToLower) = True Then
                Log.Debug("User {0} is Migration.", user.Login)
                bAdd = False
            End If
            ' String.Compare with ignoreCase True, so "S" rejects just like "s".
            If String.Compare(user.xData(gSettings.hk.xtensionAttribut), "-", True) = 0 Then
                Log.Debug("User {0} Extensionattribut is set to '-'", user.Login)
                bAdd = False
            End If
            If String.Compare(user.xData(gSettings.hk.xtensionAttribut), "s", True) = 0 Then
                Log.Debug("User {0} Extensionattribut is set to 's'", user.Login)
                bAdd = False
            End If
            ' "+" sets the result back to True after all the rejections above, forcing the user
            ' in.
            If String.Compare(user.xData(gSettings.hk.xtensionAttribut), "+", True) = 0 Then
                Log.Debug("User {0} Extensionattribut is set to '+'", user.Login)
                bAdd = True
            End If
            ' Repeats the empty-mail test after the "+" override, so a mail address is required
            ' even for users forced in.
            If String.IsNullOrEmpty(user.Mail) = True Then
                Log.Debug("User {0} not added because EMPTY Mail Adress", user.Login)
                bAdd = False
            End If
        Catch ex As Exception
        End Try
        ' If a check threw, the swallowed exception leaves bAdd at whatever it held at that point.
        ' For a Mail of Nothing, the first empty-mail test has already set it to False before
        ' Mail.ToLower throws.
        If bAdd = True Then
            Log.Trace("User {0} checkresult {1}", user.Login, bAdd.ToString)
        Else
            Log.Info("User {0} checkresult {1}", user.Login, bAdd.ToString)
        End If


        Return bAdd
    End Function
    ''' <summary>
    ''' Applies the same rules as CheckForAddUser without the address-list visibility test and
    ''' without the extension-attribute tests. Hidden users and users marked "-" or "s" can
    ''' therefore pass. Both AD contact sync routines use this variant.
    ''' </summary>
    Public Function CheckForAddUserWithoutExtensionAttribut(ByVal user As OofUser) As Boolean
        Dim bAdd As Boolean = True
        Try
            Log.Debug("User {0} check for Add", user.Login)
            If String.IsNullOrEmpty(user.Mail) = True Then
                Log.Debug("User {0} Mail is Empty", user.Login)
                bAdd = False
            End If
            If user.DisplayName.StartsWith("SystemMailbox") = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("SystemMailbox".ToLower) = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.Mail.ToLower.StartsWith("SystemMailbox".ToLower) = True Then
                Log.Debug("User {0} is SystemMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("HealthMailbox".ToLower) = True Then
                Log.Debug("User {0} is HealthMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("DiscoverySearchMailbox".ToLower) = True Then
                Log.Debug("User {0} is DiscoverySearchMailbox", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("FederatedEmail".ToLower) = True Then
                Log.Debug("User {0} is FederatedEmail", user.Login)
                bAdd = False
            End If
            If user.UserPrincipalName.ToLower.StartsWith("Migration.".ToLower) = True Then
                Log.Debug("User {0} is Migration.", user.Login)
                bAdd = False
            End If
            If String.IsNullOrEmpty(user.Mail) = True Then
                Log.Debug("User {0} not added because EMPTY Mail Adress", user.Login)
                bAdd = False
            End If
        Catch ex As Exception
        End Try
        If bAdd = True Then
            Log.Trace("User {0} checkresult {1}", user.Login, bAdd.ToString)
        Else
            Log.Info("User {0} checkresult {1}", user.Login, bAdd.ToString)
        End If
        Return bAdd
    End Function

    ''' <summary>
    ''' Busy-waits for at least the given number of seconds, measured with DateTime.Now, and returns
    ''' the argument unchanged. The loop body runs once even for 0 or a negative value. On a UI
    ''' thread it keeps pumping messages, so clicks and timers can run other code during the wait.
    ''' </summary>
    Public Function Delay(ByVal seconds As Integer) As Integer
        Dim startTime As DateTime = DateTime.Now
        Do
            ' A worker thread (the batch run) only waits: it has no window events of its own to pump.
            If Threading.Thread.CurrentThread.IsThreadPoolThread Then Threading.Thread.Sleep(50) Else Application.DoEvents()
        Loop Until DateTime.Now.Subtract(startTime).TotalSeconds >= seconds
        Return seconds
    End Function

    Public Function DownloadSettingsFile(ByVal sUrl As String, ByVal SaveAs As String) As Boolean
        Try
            ' Uses user "anonymous" with an empty password, no progress UI, a 10000 ms connection
            ' timeout, and overwrites an existing SaveAs file. On an exception the function logs
            ' and falls through to End Function, which returns False, the default of a Boolean
            ' function.
            My.Computer.Network.DownloadFile(sUrl, SaveAs, "anonymous", "", False, 10000, True, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
            Return True
        Catch ex As Exception
            Log.Error(String.Format("ERROR {0} - Downlaod Template {1}", ex.ToString, sUrl))
        End Try
    End Function

    ''' <summary>
    ''' Checks EWS credentials by building a separate web service from the arguments and
    ''' authenticating eMail. An empty mail, a failed authentication or an exception during it gives
    ''' False; an exception is also shown in a message box. It then resolves eMail in the GAL, and
    ''' an exception there is rethrown carrying only its message. On success the user's mail is
    ''' stored in WorkModeEWSAuthenticatedUser.
    ''' </summary>
    Public Function CheckSettings(ByVal eUser As String, ByVal ePass As String, ByVal eDomain As String, ByVal eMail As String, ByVal eUseWIA As Boolean) As Boolean
        If String.IsNullOrEmpty(eMail) Then Return False
        Dim UserfromAD As OofUser = Nothing
        gSettings.cWS = Nothing
        If gSettings.cWS Is Nothing Then
            gSettings.cWS = New clsWebService(eUser, ePass, eDomain, eUseWIA, DebugMode, True)
        End If
        Try
            If gSettings.cWS.AuthenticateExternalUser2010(eMail, eUseWIA) = False Then
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("ERROR Chk - CheckSettings: {0}", ex.ToString))
            Return False
        End Try

        Try
            ' The mail address is passed to the account-name lookup as it stands.
            UserfromAD = gSettings.cWS.Get_GALUserBysAMAccountName(eMail)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        WorkModeEWSAuthenticatedUser = UserfromAD.Mail
        ' Clearing the service makes later callers such as AD2Contact build their own instance
        ' from gSettings.hk instead of reusing the one created from these arguments.
        gSettings.cWS = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Turns a late-bound value into text: DBNull (VarType vbNull) becomes an empty string,
    ''' anything else becomes its ToString. On Error Resume Next swallows failures, so Nothing,
    ''' whose ToString call throws, returns Nothing rather than an empty string.
    ''' </summary>
    Public Function auslesen(ByVal v) As String
        On Error Resume Next

        If VarType(v) = vbNull Then
            auslesen = String.Empty
        Else
            auslesen = v.ToString
        End If
    End Function

    ''' <summary>
    ''' DBNull gives 0. Other values go through CInt, which rounds halves to even, so 2.5 gives 2
    ''' and 3.5 gives 4. A value CInt cannot convert, such as "abc", raises an error that On Error
    ''' Resume Next skips, leaving the result at 0.
    ''' </summary>
    Public Function ZahlAuslesen(ByVal v) As Integer
        On Error Resume Next

        If VarType(v) = vbNull Then
            ZahlAuslesen = 0
        Else
            ZahlAuslesen = CInt(v)
        End If
    End Function
    Public ShowTimeLineDirect As Boolean = False

    ''' <summary>
    ''' Moves DateIn by ShiftDate calendar days. If the result falls outside the configured
    ''' working-day window, it steps one day at a time in the direction of the shift until it lands
    ''' inside. ShiftDate is therefore not a count of working days: with a Monday-to-Friday window,
    ''' Friday plus 3 is Monday and Friday plus 1 is also Monday. A shift of 0 that lands on a
    ''' non-working day moves forward.
    ''' </summary>
    Public Function AddWorkingDays(ByVal DateIn As Date, ByVal ShiftDate As Integer) As Date
        ' StartDayOfWeek 0 to 5 map to Weekday values 2 to 7 in Sunday-first numbering, and 6 maps
        ' to 1 (Sunday). Any other value keeps the default 1.
        Dim firstDayOfWeek As Integer = 1
        Dim dTempDate As Date
        dTempDate = DateIn.AddDays(ShiftDate)
        If gSettings.hk.StartDayOfWeek = 6 Then firstDayOfWeek = 1 'fsat
        If gSettings.hk.StartDayOfWeek = 0 Then firstDayOfWeek = 2 ' fSun = 0
        If gSettings.hk.StartDayOfWeek = 1 Then firstDayOfWeek = 3 ' FMon = 1
        If gSettings.hk.StartDayOfWeek = 2 Then firstDayOfWeek = 4 ' fTue
        If gSettings.hk.StartDayOfWeek = 3 Then firstDayOfWeek = 5 ' fWed
        If gSettings.hk.StartDayOfWeek = 4 Then firstDayOfWeek = 6 ' fThu
        If gSettings.hk.StartDayOfWeek = 5 Then firstDayOfWeek = 7 ' fFri

        ' The window holds DaysOfWeek days starting at firstDayOfWeek, wrapping past Saturday.
        ' With StartDayOfWeek 0 and DaysOfWeek 5 the window is Weekday 2 to 6. A
        ' result on Weekday 7 then moves to 2 when shifting forward, or to 6 when shifting back.
        Do Until ((Weekday(dTempDate, vbSunday) - firstDayOfWeek + 7) Mod 7) < gSettings.hk.DaysOfWeek
            ' IIf evaluates both branches and returns Object. Option Strict Off lets that value
            ' pass to AddDays without a cast.
            dTempDate = dTempDate.AddDays(IIf(ShiftDate < 0, -1, 1))
        Loop
        Return dTempDate
    End Function

    ''' <summary>
    ''' Sends one plain-text mail through SmtpClient with the given credentials in place of the
    ''' process's default ones. No port or SSL setting is made here, so the client's defaults apply.
    ''' Send failures propagate to the caller.
    ''' </summary>
    Public Sub PlainTextAuthentication(ByVal oServer As String, ByVal oUser As String, ByVal oPassword As String, ByVal oSendTo As String, ByVal oFrom As String, ByVal oSubject As String, ByVal oBody As String)
        Dim mailMessage As New MailMessage(oFrom, oSendTo)
        mailMessage.Subject = oSubject
        mailMessage.IsBodyHtml = False
        mailMessage.Body = oBody
        Dim credential As New NetworkCredential(oUser, oPassword)
        Dim smtp As New SmtpClient(oServer)
        smtp.Host = oServer
        smtp.UseDefaultCredentials = False
        smtp.Credentials = credential

        smtp.Send(mailMessage)
    End Sub

    ''' <summary>
    ''' Mails eMailBody only when the settings enable log mailing and name a recipient. A send
    ''' failure is shown in a message box titled with the localized error caption instead of being
    ''' thrown.
    ''' </summary>
    Public Sub EndWithSendEMailReport(ByVal eMailBody As String, ByVal cSettings As Settings)
        With cSettings
            If .MailLogsOverMail Then
                Try
                    Dim ssubject As String = .MailSubject
                    If String.IsNullOrEmpty(.MailTo) = False Then
                        modSome.PlainTextAuthentication(.MailServer, .MailUser, .MailPass, .MailTo, .MailFrom, ssubject, eMailBody)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.ErrorInfo), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        End With
    End Sub

    Public SentToOrCcMe As Boolean = False
    Public SentToMe As Boolean = False
    Public DeleteForwardUser As Boolean = False
    Public UseTLS12 As Boolean = True
    Public IgnorePrivate As Boolean = False
    Public IgnoreMeetingRequest As Boolean = False
    Public ContainsSenderStrings As String = String.Empty
    Public myAppRunReorganisation As Boolean = False
    Public RedirectInsteadOfForward As Boolean = False

    Public myAppRunManual As Boolean = False
    Public myAppManualCreateAppointmentSubject As String = String.Empty

    ''' <summary>
    ''' Comparison for List.Sort that orders groups by ascending Priority, so the lowest value is
    ''' checked first. Ties return 0, and List.Sort is not stable, so groups with equal priority can
    ''' end up in any order.
    ''' </summary>
    Public Function Compare(ByVal x As GroupModel, ByVal y As GroupModel) As Integer
        If x.Priority = y.Priority Then
            Return 0
        ElseIf x.Priority < y.Priority Then
            Return -1
        Else
            Return 1
        End If
    End Function

    Public AdminLogin As Boolean = False
    Public SetManualOoFState As Boolean = False

    Public myAppAzureMode As Boolean = False
    Public myAppAzureCheck As Boolean = False
    Public myAppAzureLike As Boolean = False
    Public myAppShowUsersOOF As Boolean = False
    Public XMLTreeFile As String = String.Empty
    Public CreateNewXMLTree As Boolean = False
    Public myAppHiddenUserReset As Boolean = False

    ''' <summary>
    ''' Chooses the out-of-office template for the current item. If CurrentItemFullPath contains a
    ''' backslash, the text before the first one names a group in GroupInfoList (compared
    ''' case-insensitively), and that group's template is the default. If no group matches, a
    ''' message box appears and Nothing is returned. Without a backslash, the default comes from
    ''' CheckforOtherTemplate for gSettings.mySelected_user. In both branches a non-empty
    ''' myInfo.Template overrides the default.
    ''' </summary>
    Public Function CheckCurrentTemplate(ByVal myInfo As UserPropertiesInfo) As String
        ' Gives the override checks below an object to read when the caller passes Nothing.
        If myInfo Is Nothing Then myInfo = New UserPropertiesInfo
        Dim sGroupTemplate As String = String.Empty
        If CurrentItemFullPath.IndexOf("\") <> -1 Then
            ' For example "Sales\Ann" gives the group "Sales".
            Dim sPrevGroup As String = CurrentItemFullPath.Substring(0, CurrentItemFullPath.IndexOf("\"))
            Dim mGroup As GroupModel = Nothing
            Dim index As Integer = 0
            For index = 0 To gSettings.hk.GroupInfoList.Count - 1
                If gSettings.hk.GroupInfoList.Item(index).Groupname.ToLower = sPrevGroup.ToLower Then
                    mGroup = gSettings.hk.GroupInfoList.Item(index)
                    Exit For
                End If
            Next
            If mGroup Is Nothing Then
                Log.Trace("MBox 185")
                MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.NoTemplateSetManually), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If
            sGroupTemplate = mGroup.OOFTemplate
            If String.IsNullOrEmpty(myInfo.Template) = False Then
                ' A .txt override is rewritten to .htm on myInfo itself, so the caller's object
                ' changes too: "Away.txt" becomes "Away.htm".
                If myInfo.Template.ToLower.EndsWith(".txt") Then
                    myInfo.Template = myInfo.Template.Substring(0, myInfo.Template.Length - 4) & ".htm"
                End If
                Log.Debug("Use Template set in INFO: " & myInfo.Template)
                sGroupTemplate = myInfo.Template
            End If

        Else
            sGroupTemplate = CheckforOtherTemplate(gSettings.mySelected_user, gSettings.hk.GroupInfoList)
            If String.IsNullOrEmpty(myInfo.Template) = False Then
                If myInfo.Template.ToLower.EndsWith(".txt") Then
                    myInfo.Template = myInfo.Template.Substring(0, myInfo.Template.Length - 4) & ".htm"
                End If
                Log.Debug("Use Template set in INFO: " & myInfo.Template)
                sGroupTemplate = myInfo.Template
            End If
        End If

        Return sGroupTemplate
    End Function

    ''' <summary>
    ''' Sorts the passed list in place by priority, so a caller passing gSettings.hk.GroupInfoList
    ''' sees it reordered. The first group, by priority, that the user belongs to returns its
    ''' template, using the same cn= matching as CheckIfUserInMemberOrOU. A matching group with an
    ''' empty template is logged and skipped. Failing that, the group named like INI_AllUsersGroup
    ''' returns its template, even an empty one. Otherwise, or after any exception, the result is an
    ''' empty string.
    ''' </summary>
    Public Function CheckforOtherTemplate(ByVal user As OofUser, ByVal myGroupInfoList As List(Of GroupModel)) As String
        Try
            Log.Trace(String.Format("Check Other Template for {0} while Paramter is given...", user.Mail))
            myGroupInfoList.Sort(AddressOf Compare)
            For grpId As Integer = 0 To myGroupInfoList.Count - 1
                Dim sGroup As String = myGroupInfoList(grpId).Groupname
                Log.Trace(String.Format("Check if User {0} in Group {1}.", user.Login, sGroup))
                For iMember As Integer = 0 To user.MemberOf.Count - 1
                    Dim sCN As String = String.Empty
                    Dim sPoint As String = String.Empty
                    If user.MemberOf(iMember).ToLower.StartsWith("cn=") = True Then
                        sCN = "cn="
                        If user.MemberOf(iMember).ToLower.Contains(",") = True Then
                            sPoint = ","
                        End If
                    End If
                    Dim sComp As String = sCN & sGroup & sPoint
                    If String.IsNullOrEmpty(sCN) = True Then
                        If (user.MemberOf(iMember).ToLower = sComp.ToLower) Then
                            Log.Debug(String.Format("User {0} found as Member of {1}.", user.Login, sComp))
                            Dim myOOFTemplate As String = myGroupInfoList(grpId).OOFTemplate
                            If String.IsNullOrEmpty(myOOFTemplate) Then
                                Log.Error(String.Format("Template-EMPTY - Group: {0}", myGroupInfoList(grpId).Groupname))
                                ' Continue For applies to the inner MemberOf loop, so the
                                ' remaining memberships are still compared with this same group
                                ' before the next group is tried.
                                Continue For
                            End If
                            Return myOOFTemplate
                        End If
                    Else
                        If (user.MemberOf(iMember).ToLower.IndexOf(sComp.ToLower) <> -1) Then
                            Log.Debug(String.Format("User {0} found as Member of {1}.", user.Login, sComp))
                            Dim myOOFTemplate As String = myGroupInfoList(grpId).OOFTemplate
                            If String.IsNullOrEmpty(myOOFTemplate) Then
                                Log.Error(String.Format("Template-EMPTY - Group: {0}", myGroupInfoList(grpId).Groupname))
                                Continue For
                            End If
                            Return myOOFTemplate
                        End If

                    End If
                Next
            Next
            ' Fallback pass: only the group name is compared with the all-users setting,
            ' case-insensitively; membership is not checked.
            For grpId As Integer = 0 To myGroupInfoList.Count - 1
                Dim sGroup As String = myGroupInfoList(grpId).Groupname
                Log.Trace(String.Format("Check if User {0} in Group {1}.", user.Login, sGroup))
                If sGroup.ToLower = mySettingsOof.INI_AllUsersGroup.ToLower Then
                    Log.Debug(String.Format("User {0} found as Member of {1}.", user.Mail, sGroup))
                    Return myGroupInfoList(grpId).OOFTemplate
                End If
            Next
            Log.Debug(String.Format("User {0} in no Group found. Use Standard Template.", user.Login))
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public LogInRequired As Boolean = False
    Public SetOOFState As Boolean = False
    Public SetCategoryState As Boolean = False
    Public IgnoreAbsenceUsers As Boolean = False
    Public ResetOOFState As Boolean = False
    Public InitOOFState As Boolean = False
    Public SaveOOFState As Boolean = False
    Public SaveOOFStateName As String = String.Empty
    Public DelayTime As Integer = 0
    Public OofStateAllOff As Boolean = False
    Public OofStateAllOn As Boolean = False
    Public SetJustSelectedGroups As Boolean = False
    Public bAdminViewFromUD As Boolean = False
    Public ShowOnlyUserdialog As Boolean = False
    Public GlobalShowOnlyUserdialog As Boolean = False
    Public LogFilePath As String = String.Empty
    Public PublicFolderServer As String = String.Empty
    Public ShowOnlyUnreadMessages As Boolean = False
    Public ForwardRequired As Boolean = False
    ''' <summary>
    ''' Copies ForwardRequired's initial value once, when the module initializes; the two fields are
    ''' not linked afterwards.
    ''' </summary>
    Public GlobalForwardRequired As Boolean = ForwardRequired
    Public str_isMailForwardStandard As String = "nicht"
    Public str_isMailForwardStandardOL As String = "not"
    Public str_isMailForward As String = String.Empty
    Public str_isMailForwardOL As String = String.Empty
    Public SelectedTemplate_in_Mainform As String = String.Empty
    Public SelectedCategory_in_Mainform As String = String.Empty
    Public ChangeCategory_to_in_Mainform As Independentsoft.Exchange.BusyStatus = Independentsoft.Exchange.BusyStatus.Free

    Public ReadOnStartup As Boolean = True

    Public SetSendAutomaticReply As Boolean = False
    Public SetNoSendAutomaticReply As Boolean = False
    Public SetSendJustToRecipient As Boolean = False
    Public SetSendtoall As Boolean = False

    ''' <summary>
    ''' Created when the module initializes, with an empty string as its only argument.
    ''' </summary>
    Public CurrentUser As New OofUser("")

    ''' <summary>
    ''' Switches to user-dialog-only mode and drops authentication and admin rights. When no dialog
    ''' user is set, the Windows user name is used. Login is required unless strLoggedInUser equals
    ''' that user exactly; the comparison is case-sensitive, so "anna" and "Anna" count as different
    ''' users.
    ''' </summary>
    Public Sub JustShowUserdialog()
        blnAuthenticated = False ' disable for rescantask
        ShowOnlyUserdialog = True
        bUsrAdmin = False
        If UserDialog_User = "" Then
            UserDialog_User = Environment.UserName.ToString
            If strLoggedInUser = UserDialog_User Then
                LogInRequired = False
            Else
                LogInRequired = True
            End If
        Else
            If strLoggedInUser = UserDialog_User Then
                LogInRequired = False
            Else
                LogInRequired = True
            End If
        End If
        ShowOnlyUserdialog = True
    End Sub

    ''' <summary>
    ''' Replaces the built-in captions of the given Janus GridEX instance with the texts below. The
    ''' change applies only to that grid, so each grid needs its own call.
    ''' </summary>
    Public Sub SetGridExLanguage2German(ByVal ctlGridEx As Janus.Windows.GridEX.GridEX)
        With ctlGridEx.BuiltInTexts
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBoxInfoText) = "Ziehen Sie eine Spaltenüberschrift hierher um danach zu gruppieren." 'Drag a column header here to group by that column
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.CalendarNoneButton) = "keine" 'None
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.CalendarTodayButton) = "Heute" 'Today
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.RowMark) = "Datensatz:|von" 'Record
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.SearchReachedBottom) = "Sie können nicht zum angegebenen Datensatz springen" 'The searched text was not found, and no more rows are below the current selected row.
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.SearchFromTheEndMessageString) = ""
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByNone) = "keine" 'None
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByOlder) = "älter" '    'Older
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByLastMonth) = "letzter Monat"                   'Last Month
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByEarlierThisMonth) = "Earlier This Month"             'Early This Month
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByThreeWeeksAgo) = "Three Weeks Ago"                 'Three Weeks Ago
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByTwoWeeksAgo) = "Two Weeks Ago"                    'Two Weeks Ago
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByLastWeek) = "Last Week"                       'Last Week
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByYesterday) = "Yesterday"                      'Yesterday
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByToday) = "Today"                          'today
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByTomorrow) = "Tomorrow"                       'Tomorrow
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByNextWeek) = "Next Week"                       'Next Week
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByTwoWeeksAway) = "Two Weeks Away"                  'Tow Weeks Away
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByThreeWeeksAway) = "Three Weeks Away"                'Three Weeks Away
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByLaterThisMonth) = "Later This Month"               'Later This Month
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByNextMonth) = "Next Month"                      'Next Month
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBeyondNextMonth) = "Beyond Next Month"                'Beyond Next Month
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.ButtonOK) = "OK"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.ButtonCancel) = "Abbrechen"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.LastButton) = ""
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_Equals) = "gleich"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_DoesNotEqual) = "nicht gleich"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_Greater) = "größer als"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_GreaterOrEqualTo) = "größer als oder gleich"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_Less) = "kleiner als"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_LessOrEqualTo) = "kleiner als oder gleich"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_Contains) = "enthält"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_DoesNotContain) = "enthält nicht"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_EndsWith) = "endet mit"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_StartsWith) = "beginnt mit"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_Empty) = "{Leer}"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.Compare_DoesNotEmpty) = "{nicht Leer}"
            .Item(Janus.Windows.GridEX.GridEXBuiltInText.MenuGroupByBox) = "löschen"                   'Remove Group By
        End With
    End Sub

    ''' <summary>
    ''' Formats with the short date pattern "d" of the configured culture, e.g. month/day/year for
    ''' en-US and day.month.year for de-DE. An empty culture setting is replaced by en-US and
    ''' written back to mySettingsOof, so later reads see it too. An unknown culture name makes the
    ''' CultureInfo constructor throw CultureNotFoundException.
    ''' </summary>
    Public Function getDatStr(ByVal dat As DateTime) As String
        If String.IsNullOrEmpty(mySettingsOof.INI_FormatStringCulture) Then
            mySettingsOof.INI_FormatStringCulture = "en-US"
        End If
        getDatStr = dat.ToString("d", New CultureInfo(mySettingsOof.INI_FormatStringCulture))
    End Function

    ''' <summary>
    ''' An extension attribute of "i", "s" or "x", in any case, returns True before any group is
    ''' examined; these reads sit outside the Try, so their exceptions propagate. Otherwise the
    ''' openEnd flag decides: first that of the first group by priority the user belongs to, then
    ''' that of the all-users group, else False. Like CheckforOtherTemplate, it sorts the passed
    ''' list in place.
    ''' </summary>
    Public Function CheckforIgnore(ByVal user As OofUser, ByVal myGroupInfoList As List(Of GroupModel)) As Boolean
        If user.xData(gSettings.hk.xtensionAttribut).ToLower = "i" Then Return True
        If user.xData(gSettings.hk.xtensionAttribut).ToLower = "s" Then Return True 'Mailbox with this Features never allowed
        If user.xData(gSettings.hk.xtensionAttribut).ToLower = "x" Then Return True 'Mailbox with this Features never allowed
        Try
            Log.Debug(String.Format("CheckforIgnore by Group {0}...", user.Mail))
            myGroupInfoList.Sort(AddressOf Compare)
            For grpId As Integer = 0 To myGroupInfoList.Count - 1
                Dim sGroup As String = myGroupInfoList(grpId).Groupname
                Dim bOpenEnd As Boolean = myGroupInfoList(grpId).openEnd
                Log.Trace(String.Format("CheckforIgnore Check if User {0} in Group {1}.", user.Login, sGroup))
                ' Uses the same cn= wrapping as CheckIfUserInMemberOrOU: a substring search for DN
                ' entries and an exact match for the rest.
                For iMember As Integer = 0 To user.MemberOf.Count - 1
                    Dim sCN As String = String.Empty
                    Dim sPoint As String = String.Empty
                    If user.MemberOf(iMember).ToLower.StartsWith("cn=") = True Then
                        sCN = "cn="
                        If user.MemberOf(iMember).ToLower.Contains(",") = True Then
                            sPoint = ","
                        End If
                    End If
                    Dim sComp As String = sCN & sGroup & sPoint
                    If String.IsNullOrEmpty(sCN) = True Then
                        If (user.MemberOf(iMember).ToLower = sComp.ToLower) Then
                            Log.Debug(String.Format("CheckforIgnore User {0} found as Member of {1}.", user.Login, sComp))
                            Return bOpenEnd
                        End If
                    Else
                        If (user.MemberOf(iMember).ToLower.IndexOf(sComp.ToLower) <> -1) Then
                            Log.Debug(String.Format("CheckforIgnore User {0} found as Member of {1}.", user.Login, sComp))
                            Return bOpenEnd
                        End If

                    End If
                Next
            Next
            For grpId As Integer = 0 To myGroupInfoList.Count - 1
                Dim sGroup As String = myGroupInfoList(grpId).Groupname
                Dim bOpenEnd As Boolean = myGroupInfoList(grpId).openEnd
                Log.Trace(String.Format("CheckforIgnore Check if User {0} in Group {1}.", user.Login, sGroup))
                If sGroup.ToLower = mySettingsOof.INI_AllUsersGroup.ToLower Then
                    Log.Debug(String.Format("CheckforIgnore User {0} found as Member of {1}.", user.Mail, sGroup))
                    Return bOpenEnd
                End If
            Next
            Log.Debug(String.Format("CheckforIgnore User {0} in no Group found. Return False", user.Login))
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ErrorList As New List(Of String)
    ''' <summary>
    ''' Rebuilds ErrorList from scratch with German messages. The list stays empty only when
    ''' templates exist, groups exist, and each group's template name appears in Templates (compared
    ''' case-insensitively). With no templates at all, each group also adds its own missing-template
    ''' message.
    ''' </summary>
    Public Sub CheckSystemStatus()
        ErrorList.Clear()
        'check Templates
        If gSettings.hk.Templates.Count = 0 Then
            ErrorList.Add("Keine Vorlagen vorhanden")
        End If
        'Check Group with no Template
        If gSettings.hk.GroupInfoList.Count = 0 Then
            ErrorList.Add("Keine Gruppe mit OOF Vorlage vorhanden.")
        End If
        For i As Integer = 0 To gSettings.hk.GroupInfoList.Count - 1
            Dim bFound As Boolean = False
            Dim mGroupInfo As GroupModel = gSettings.hk.GroupInfoList(i)
            For tId As Integer = 0 To gSettings.hk.Templates.Count - 1
                If gSettings.hk.Templates.Item(tId).ToLower = mGroupInfo.OOFTemplate.ToLower Then
                    bFound = True
                    Exit For
                End If
            Next
            If bFound = False Then
                ErrorList.Add(String.Format("Fehler in Gruppe ""{0}"" --> Vorlage ""{1}"" nicht vorhanden.", mGroupInfo.Groupname.ToString, mGroupInfo.OOFTemplate.ToString))
            End If
        Next
    End Sub
    Public myEMailMessageBody As String = String.Empty

    Public ShowMessageBoxOnMessage As Boolean = False
    Public DebugOnlyErrors As Boolean = False
    Public myErrorValue_Error As Boolean = False
    Public noInfoLog As Boolean = False
    Public LogFile As String = String.Empty
    Public InternLogFile As String = String.Empty
    Public OtherServer As String = String.Empty
    Public OtherDomain As String = String.Empty
    Public INI_MailLogsOverMail As Boolean = False
    Public INI_NoLog As Boolean = False
    Public s_adcontroller As String = String.Empty
    Public ReadDelegateBL As Boolean = False
    Public ReadPublicDelegatesBL As Boolean = False
    Public DelegateSelected As Boolean = False

    ''' <summary>
    ''' Finds the user's row in UsersTable by Usr_id, Username or UserAlias, case-insensitively. On
    ''' the first hit it copies that row's language, panel flags, admin flag and group restriction
    ''' into the globals. When no row matches, the globals keep their previous values.
    ''' </summary>
    Public Function CheckNormalUser(user As String) As Boolean
        Dim bUserFound As Boolean = False
        For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1
            Dim xUser As UsersTableReader = gSettings.hk.UsersTable(i)
            Log.Debug("CheckNormalUser user: " & user.ToLower)
            If xUser.Usr_id.ToLower = user.ToLower Then bUserFound = True
            If xUser.Username.ToLower = user.ToLower Then bUserFound = True
            If xUser.UserAlias.ToLower = user.ToLower Then bUserFound = True
            ' A UserAlias starting with "$memberof=" holds a filter in the text after those 10
            ' characters, tested with CheckIfUserInMemberOrOU. The filter can be a group name or
            ' an "$ou" filter. Each such row triggers a new user lookup by account name.
            If xUser.UserAlias.ToLower.StartsWith("$memberof=") Then
                Dim sGroup As String = xUser.UserAlias.Substring(10)
                Dim xUserLDAP As OofUser = UserFromAnyWhere.Instance.GetUserBysAmAccountName(user)
                If CheckIfUserInMemberOrOU(xUserLDAP, sGroup) = True Then bUserFound = True
            End If
            If bUserFound = True Then
                strLoggedInUserLanguage = xUser.Language
                bnViewShowFwdPnl = xUser.ShowForwardPanel
                bnViewShowDateBtn = xUser.ShowDateButton
                bUsrAdmin = xUser.bUserIsAdmin
                StrShowOnlyThisGrp = xUser.ShowOnlyThisGrp
                Exit For
            End If
        Next
        Log.Debug("CheckNormalUser Found-Result: " & bUserFound.ToString)
        Return bUserFound
    End Function

    ''' <summary>
    ''' Works like CheckNormalUser but matches only by Usr_id, Username or UserAlias, with no
    ''' "$memberof=" rows, so no user lookup takes place.
    ''' </summary>
    Public Function CheckUserView(user As String) As Boolean
        Dim bUserFound As Boolean = False
        For i As Integer = 0 To gSettings.hk.UsersTable.Count - 1
            Dim xUser As UsersTableReader = gSettings.hk.UsersTable(i)
            Log.Debug("CheckUserView user: " & user.ToLower)
            If xUser.Usr_id.ToLower = user.ToLower Then bUserFound = True
            If xUser.Username.ToLower = user.ToLower Then bUserFound = True
            If xUser.UserAlias.ToLower = user.ToLower Then bUserFound = True
            If bUserFound = True Then
                strLoggedInUserLanguage = xUser.Language
                bnViewShowFwdPnl = xUser.ShowForwardPanel
                bnViewShowDateBtn = xUser.ShowDateButton
                bUsrAdmin = xUser.bUserIsAdmin
                StrShowOnlyThisGrp = xUser.ShowOnlyThisGrp
                Exit For
            End If
        Next
        Log.Debug("CheckUserView Found-Result: " & bUserFound.ToString)
        Return bUserFound
    End Function

    ''' <summary>
    ''' For each template whose name ends in "txt", reads its text through gSettings.cWS and stores
    ''' it under the .htm name. The old template is deleted only after the new one was created, and
    ''' the delete result is not checked. The Templates list is refreshed from the service only if
    ''' at least one creation succeeded, and only after the loop, so the list does not change while
    ''' the loop indexes it.
    ''' </summary>
    Public Sub ConvertTemplatesFromTxtToHtm()
        Dim bResult As Boolean = False
        For tId As Integer = 0 To gSettings.hk.Templates.Count - 1
            Dim oldTemplate As String = gSettings.hk.Templates.Item(tId)
            If oldTemplate.ToLower.EndsWith("txt") Then
                Dim Txt_Inhalt As String = gSettings.cWS.Service_Template_Read_ForConvert(oldTemplate)
                ' Wraps the text in an Arial size-2 font tag and puts "<br />" before each line
                ' break, so the lines keep their breaks in HTML.
                Dim HTML_Inhalt As String = "<font face=""Arial"" size=""2"">" & Txt_Inhalt.Replace(System.Environment.NewLine, "<br />" & System.Environment.NewLine) & "</font>"
                ' Removes each ".txt" case-insensitively and then appends ".htm": "Leave.TXT"
                ' becomes "Leave.htm".
                Dim sNewTemplate As String = Regex.Replace(oldTemplate, "\.txt", "", RegexOptions.IgnoreCase) & ".htm"
                Dim bResultCreate As Boolean = gSettings.cWS.Service_Template_Create(sNewTemplate, HTML_Inhalt)
                If bResultCreate Then
                    bResult = True
                    Dim bResultDelete As Boolean = gSettings.cWS.Service_Template_Delete_Single(oldTemplate)
                End If
            End If
        Next
        If bResult = True Then
            gSettings.hk.Templates = gSettings.cWS.Service_Template_List_All
        End If
    End Sub

End Module
