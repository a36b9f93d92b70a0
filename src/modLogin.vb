Imports System.DirectoryServices
Imports System.Net.NetworkInformation
Imports NLog

''' <summary>
''' Login check of frmLogin against the directory.
''' </summary>
Module modLogin
    Private ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The DNS domain of this computer; where it has none, the logon domain of the Windows user.
    ''' </summary>
    Public Function GetDomainName() As String
        Dim sDomain As String = IPGlobalProperties.GetIPGlobalProperties().DomainName
        If String.IsNullOrEmpty(sDomain) Then sDomain = Environment.UserDomainName
        Return sDomain
    End Function

    ''' <summary>
    ''' Binds to the domain's directory with the given account: True when the directory accepts
    ''' the password. The account is "domain\user"; a user given as a distinguished name
    ''' ("cn=...") binds with that name as it is.
    ''' </summary>
    Public Function AuthenticateUser(ByVal sDomain As String, ByVal sUser As String, ByVal sPassword As String) As Boolean
        If String.IsNullOrEmpty(sUser) OrElse String.IsNullOrEmpty(sPassword) Then Return False
        Dim sBindName As String = If(sUser.Contains("="), sUser, sDomain & "\" & sUser)
        Try
            Using entry As New DirectoryEntry("LDAP://" & sDomain, sBindName, sPassword, AuthenticationTypes.Secure)
                Using searcher As New DirectorySearcher(entry, "(objectClass=*)")
                    searcher.SearchScope = SearchScope.Base
                    searcher.FindOne()
                End Using
            End Using
            Return True
        Catch ex As Exception
            Log.Info("AuthenticateUser {0}: {1}", sBindName, ex.Message)
            Return False
        End Try
    End Function
End Module
