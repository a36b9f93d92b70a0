Imports NLog

''' <summary>
''' Builds users from the other sources the program knows besides the directory.
''' </summary>
Public Class UserFromAnyWhereBase

    ''' <summary>
    ''' A user from the cloud portal's record; same copy as the batch run's.
    ''' </summary>
    Public Shared Function FetchCIUserUser(ByVal item As CIUser) As OofUser
        Return BatchUserProcessorNew.FetchCIUserUser(item)
    End Function

End Class

''' <summary>
''' Finds a user wherever the program can reach one: in the directory while it is connected,
''' otherwise in Exchange (GAL, then the stored contacts). Accepts a sAMAccountName, a mail
''' address, a tree node text "Display [mail]" or a display name.
''' </summary>
Public Class UserFromAnyWhere
    Inherits UserFromAnyWhereBase

    Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()
    Private Shared ReadOnly _instance As New UserFromAnyWhere

    Public Shared ReadOnly Property Instance As UserFromAnyWhere
        Get
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no source knows the user or the lookup fails. A name the directory does not
    ''' know as a login (a display name) is resolved through Exchange.
    ''' </summary>
    Public Function GetUserBysAmAccountName(ByVal sAmAccountName As String) As OofUser
        If String.IsNullOrEmpty(sAmAccountName) Then Return Nothing
        Dim user As OofUser = Nothing
        Try
            If ADConnected AndAlso myADcontroller IsNot Nothing Then
                user = myADcontroller.Get_UserBysAmAccountName(sAmAccountName)
            End If
            If user Is Nothing Then
                If gSettings.cWS Is Nothing Then gSettings.cWS = New clsWebService(gSettings.hk, False)
                user = gSettings.cWS.Get_GALUserBysAMAccountName(sAmAccountName)
            End If
        Catch ex As Exception
            Log.Error("GetUserBysAmAccountName {0}: {1}", sAmAccountName, ex.Message)
        End Try
        Return user
    End Function

End Class
