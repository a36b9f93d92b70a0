Imports Independentsoft.Exchange
Imports System.IO.Compression
Imports Newtonsoft.Json.Linq
Imports Newtonsoft

''' <summary>
''' Shared runtime state: server time zone lists, the OAuth token, the selected user, the web
''' service object, and the error and info message lists.
''' </summary>
Public Class GlobalSettings
    Public Property myServiceServerTimezones As IList(Of TimeZoneDefinition)
    Public Property ewsServiceServerTimezones As IList(Of TimeZoneDefinition)

    Public Property Tzi As TimeZoneInfo
    ''' <summary>
    ''' Starts at -1. Nothing in this class changes it.
    ''' </summary>
    Public Property rRequestServerVersion As Integer = -1

    ''' <summary>
    ''' The flags are checked in priority order. INI_NoExchange beats INI_CloudMode. Otherwise, if
    ''' the encrypted cloud server user is non-empty the mode is HybridxOnPremise, and if it is
    ''' empty the mode is ExchangeEOP. The encryption runs on every read, even when an earlier
    ''' branch returns.
    ''' </summary>
    Public ReadOnly Property SolutionMode As clsSolutionMode.solutionModes
        Get
            Dim Crypt As New CryptEncrypt
            Dim sUserPass As String = Crypt.PassWord_EnCrypt(mySettingsOof.INI_CloudServerUser)

            If mySettingsOof.INI_NoExchange Then
                Return clsSolutionMode.solutionModes.CloudOnly
            ElseIf mySettingsOof.INI_CloudMode Then
                Return clsSolutionMode.solutionModes.HybridxInCloud
            Else
                If String.IsNullOrEmpty(sUserPass) Then
                    Return clsSolutionMode.solutionModes.ExchangeEOP
                Else
                    Return clsSolutionMode.solutionModes.HybridxOnPremise
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Treats timestamp as seconds since the Unix epoch. For example, 86400 gives one day after the
    ''' epoch. The result's Kind is Unspecified.
    ''' </summary>
    Public Function GetDateTimeFromTimestamp(ByVal timestamp As Double) As DateTime
        Dim validTo As New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Return validTo.AddSeconds(timestamp)
    End Function

    Public Function TokenIsStillValid() As Boolean
        ' Parsing happens before the Try, so a token that is not valid JSON raises to the caller.
        ' A missing or non-numeric expires_on returns False instead.
        If token4Oauth Is Nothing Then Return False

        Dim objResponse As JObject
        objResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JObject)(token4Oauth)
        Try
            'expires_on = Unix-Zeitstempel, bis zu dem das aktuelle Token gültig ist.
            Dim dAccessTokenExpiresOnValue As DateTime = GetDateTimeFromTimestamp(CDbl(objResponse("expires_on")))
            ' The token counts as valid only while the current UTC time is strictly before the
            ' expiry.
            If Now.ToUniversalTime < dAccessTokenExpiresOnValue Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Function TokenValidTo(TokenObject As JObject) As DateTime

        Try
            Return GetDateTimeFromTimestamp(CDbl(TokenObject("expires_on")))
        Catch ex As Exception
        End Try
        ' Nothing for a DateTime is DateTime.MinValue, which callers receive when expires_on is
        ' missing or unreadable.
        Return Nothing
    End Function
    Public Property token4Oauth As String
    Public Property officeEndPoint As String
    Public Property mySelected_user As OofUser
    ''' <summary>
    ''' Created eagerly, so it is not Nothing unless it is reassigned.
    ''' </summary>
    Public Property hk As Settings = New Settings
    Public Property UserLanguage As String

    '#############################################################################################################################################################
    Private _cWS As clsWebService

    Public Property cWS As clsWebService
        Get
            Return Me._cWS
        End Get
        Set(ByVal value As clsWebService)
            _cWS = value
        End Set
    End Property

    '#############################################################################################################################################################
    Private _errorMessages As List(Of String) = New List(Of String)

    ''' <summary>
    ''' The setter replaces the whole list, so references taken earlier keep pointing at the old
    ''' list.
    ''' </summary>
    Public Property ErrorMessages() As List(Of String)
        Get
            Return _errorMessages
        End Get
        Set(ByVal value As List(Of String))
            _errorMessages = value
        End Set
    End Property
    '#############################################################################################################################################################
    Private _infoMessages As List(Of String) = New List(Of String)

    Public Property InfoMessages() As List(Of String)
        Get
            Return _infoMessages
        End Get
        Set(ByVal value As List(Of String))
            _infoMessages = value
        End Set
    End Property


End Class
