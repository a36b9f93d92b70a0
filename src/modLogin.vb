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
    ''' the password. The account is the distinguished name that the program's service account
    ''' finds for the login, else "domain\user"; a user given as a distinguished name ("cn=...")
    ''' binds with that name as it is.
    ''' </summary>
    Public Function AuthenticateUser(ByVal sDomain As String, ByVal sUser As String, ByVal sPassword As String) As Boolean
        If String.IsNullOrEmpty(sUser) OrElse String.IsNullOrEmpty(sPassword) Then Return False
        Dim sBindName As String = If(sUser.Contains("="), sUser, If(FindUserDN(sDomain, sUser), sDomain & "\" & sUser))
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

    Private Function FindUserDN(ByVal sDomain As String, ByVal sUser As String) As String
        Try
            Using entry As New DirectoryEntry("LDAP://" & sDomain & "/DC=" & sDomain.Replace(".", ",DC="), gSettings.hk.User, gSettings.hk.Password)
                Using searcher As New DirectorySearcher(entry, "(sAMAccountName=" & sUser & ")")
                    Dim found As SearchResult = searcher.FindOne()
                    If found IsNot Nothing Then Return CStr(found.Properties("distinguishedName")(0))
                End Using
            End Using
        Catch ex As Exception
            Log.Info("FindUserDN {0}: {1}", sUser, ex.Message)
        End Try
        Return Nothing
    End Function
End Module
