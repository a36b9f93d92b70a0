''' <summary>
''' State of a mailbox's work-life-balance rule (clsWebService.GetWLBRule). On an error bError is
''' True and ResponceValue holds the error text; otherwise ResponceValue is the rule's name.
''' </summary>
Public Class clsWorkLifeBalanceReturn
    Public Property bError As Boolean
    Public Property ResponceValue As String = String.Empty
    Public Property IsExist As Boolean
    Public Property ItemID As String = String.Empty
    Public Property WLBStartDate As Date
    Public Property WLBReleaseDate As Date
    Public Property Priority As Integer
    Public Property AllowPrivate As Boolean
    Public Property ItemsInFolder As Integer
End Class
