''' <summary>
''' One row of the program's user table (who may log in, with which language and view options).
''' Usr_id holds the mail address, Username the login; an alias "$memberof=group" admits a whole group.
''' </summary>
Public Class UsersTableReader
    Public Property Usr_id As String = String.Empty
    Public Property Username As String = String.Empty
    Public Property UserAlias As String = String.Empty
    Public Property Language As String = String.Empty
    Public Property ShowForwardPanel As Boolean
    Public Property ShowDateButton As Boolean
    ''' <summary>
    ''' Groups this user may see; empty means all.
    ''' </summary>
    Public Property ShowOnlyThisGrp As String = String.Empty
    Public Property bUserIsAdmin As Boolean
End Class
