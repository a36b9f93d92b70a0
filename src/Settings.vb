''' <summary>
''' Main settings of the program (gSettings.hk). They are stored encrypted in the service mailbox
''' (clsWebService.Service_Settings_Create / Service_Settings_Read); the connection values
''' (ExchangeServer, User, Password, Domain, EWSMail, EWSServerUrl, EWSSettingsUrl) also in
''' galveno-oof.xml. Strings start empty, lists empty.
''' </summary>
Public Class Settings
    ' --- Cloud portal / licence
    Public Property LicenceFromCICloudPortal As Boolean = False
    Public Property UseOauth As Boolean = False
    Public Property IsCIPVerified As Boolean = False
    Public Property CustomerID As String = String.Empty
    Public Property WebCode As String = String.Empty
    Public Property INI_Username As String = String.Empty
    Public Property INI_Quantity As Integer = 0
    ''' <summary>
    ''' Start of maintenance as "dd.MM.yyyy".
    ''' </summary>
    Public Property INI_MaintenanceDate As String = String.Empty
    ''' <summary>
    ''' Maintenance in years from INI_MaintenanceDate.
    ''' </summary>
    Public Property INI_MaintenanceDuration As Integer = 0
    Public Property INI_Serial As String = String.Empty

    ' --- Administrator / connection
    Public Property AdminPass As String = String.Empty
    Public Property Name As String = String.Empty
    Public Property EMail As String = String.Empty
    Public Property Domain As String = String.Empty
    Public Property User As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property ExchangeServer As String = String.Empty
    Public Property ExchangeSrvVersion As String = String.Empty
    Public Property UseSSL2010 As Boolean = True
    Public Property MultiServer As Boolean = False
    ''' <summary>
    ''' The service mailbox that holds settings, groups, templates and stored absences.
    ''' </summary>
    Public Property EWSMail As String = String.Empty
    Public Property EWSServerUrl As String = String.Empty
    ''' <summary>
    ''' URL to download the settings file from at startup; empty = none.
    ''' </summary>
    Public Property EWSSettingsUrl As String = String.Empty
    Public Property MoreDomains As String = String.Empty
    Public Property ClpAdmin As String = String.Empty
    Public Property ClpUser As String = String.Empty

    ' --- Views and rights
    Public Property HourMode As Integer = 30
    Public Property AllowTimeLine As Boolean = False
    Public Property SubjectOnlyFromList As Boolean = False
    Public Property HideCategoryMail As String = String.Empty
    Public Property AllowDelegateAccess As Boolean = False
    Public Property GroupDelegate As String = String.Empty
    Public Property GroupTemplates As String = String.Empty
    Public Property DelegateConfig As String = String.Empty
    Public Property allowAccessToFAUser As Boolean = False
    Public Property allowAccessToDelegate As Boolean = False
    Public Property AllowAdminViewInUserdialog As Boolean = False
    Public Property ShowOOFUsersInTree As Boolean = False
    Public Property ShowStateinGroup As Boolean = False
    Public Property showMeButton As Boolean = False
    Public Property RequiredColor As String = String.Empty
    Public Property NoReadOnStartup As Boolean = False
    Public Property UserDialogNCP As Boolean = False
    Public Property GALDisplay As String = String.Empty
    Public Property AllowEMailAccess As Boolean = False
    Public Property AllowEMailAccessGroup As String = String.Empty
    Public Property ShowCalendarOptions As Boolean = False
    Public Property AllowRecurrenceApps As Boolean = False
    Public Property SendDelegateReport As Boolean = False
    Public Property AllowTask As Boolean = False
    Public Property AllowCalendar As Boolean = False
    Public Property ShowADPickerBn As Boolean = False
    Public Property ShowCNOUSelector As Boolean = False
    Public Property ShowADGroupSelector As Boolean = False
    Public Property ShowOUSelector As Boolean = False
    Public Property HideUserPreview As Boolean = False
    Public Property AllowScheduled As Boolean = False
    Public Property AllowDateTemplate As Boolean = False

    ' --- Forwarding, directory
    Public Property ForwardOverADOnly As Boolean = False
    Public Property ForwardInRuleAsAttachent As Boolean = False
    Public Property DeleteADForwardingToo As Boolean = False
    Public Property AutoSyncAd2Contact As Boolean = False
    ''' <summary>
    ''' Date of the last directory-to-contacts sync as "dd.MM.yyyy".
    ''' </summary>
    Public Property AD2ContactLastSyncDate As String = String.Empty
    Public Property GroupADFilter1 As String = String.Empty
    Public Property GroupADFilter2 As String = String.Empty
    Public Property GroupADFilter3 As String = String.Empty
    ''' <summary>
    ''' Number of the extensionAttribute (OofUser.xData index) that carries the per-user markers.
    ''' </summary>
    Public Property xtensionAttribut As Integer = 0
    Public Property LowerCaseMail As Boolean = False

    ' --- Scheduling
    Public Property Dayfinder As Integer = 0
    Public Property maxAppointmentDuration As Integer = 1
    Public Property maxLoadBevoreMonth As Integer = 12
    Public Property maxLoadAfterMonth As Integer = 12
    ''' <summary>
    ''' 0 = no limit.
    ''' </summary>
    Public Property maxLoadBevoreItems As Integer = 0
    ''' <summary>
    ''' First working day, 0 = Monday ... 6 = Sunday (see modSome.AddWorkingDays).
    ''' </summary>
    Public Property StartDayOfWeek As Integer = 0
    ''' <summary>
    ''' Number of working days per week.
    ''' </summary>
    Public Property DaysOfWeek As Integer = 5
    Public Property SetOnly As Boolean = False
    Public Property SetPublic As Boolean = False
    Public Property SetLocal As Boolean = False
    Public Property chkResetOofRules As Boolean = False
    Public Property PublicFolder As String = String.Empty
    Public Property PublicText As String = String.Empty
    Public Property PublicFolderIsRessourceMailbox As Boolean = False
    Public Property DateFormatString As String = String.Empty
    ''' <summary>
    ''' Subject prefix (lower case) of company shutdown entries.
    ''' </summary>
    Public Property Shutdown As String = "betriebsruhe"
    Public Property JustSwitchFullDay As Boolean = False
    Public Property SwichtAtAdjust As Integer = 0
    Public Property SaveOOFState As Boolean = False
    Public Property BgwWorkersCount As Integer = 0

    ' --- Work-life balance
    Public Property WLBGroup As String = String.Empty
    Public Property WLBActive As Boolean = False
    Public Property WLBAllowPrivate As Boolean = False

    ' --- Templates and report mail
    Public Property TemplateDir As String = String.Empty
    Public Property MailLogsOverMail As Boolean = False
    Public Property SendLogJustOnError As Boolean = False
    Public Property MailServer As String = String.Empty
    Public Property MailUser As String = String.Empty
    Public Property MailPass As String = String.Empty
    Public Property MailFrom As String = String.Empty
    Public Property MailTo As String = String.Empty
    Public Property MailSubject As String = String.Empty

    ' --- Lists (subjects are stored with the settings; the rest is read from the service mailbox)
    Public Property DEFSubject As New List(Of clsSubject)
    Public Property DEFSubject_All_Languages As New List(Of clsSubject)
    Public Property Templates As New List(Of String)
    Public Property TemplateContentdict As New Dictionary(Of String, String)
    Public Property GroupInfoList As New List(Of GroupModel)
    Public Property UsersTable As New List(Of UsersTableReader)

    ''' <summary>
    ''' Builds the directory controller from the current settings (modSome.CheckMySettings).
    ''' </summary>
    Public Shared Function CheckSettings() As Boolean
        Return CheckMySettings()
    End Function

    ''' <summary>
    ''' Reads the stored main settings again from the service mailbox into gSettings.hk.
    ''' </summary>
    Public Shared Function Reload() As Boolean
        If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
        Return gSettings.cWS.Service_Settings_Read()
    End Function
End Class
