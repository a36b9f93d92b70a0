' Holds one appointment's subject, start and end times, item identifier and category list as plain
' read/write properties, with no validation.
Imports Independentsoft.Exchange

Public Class clsAppointmentReturn
    Private _Subject As String
    ''' <summary>
    ''' Date fields hold Date.MinValue until they are assigned.
    ''' </summary>
    Private _EndTime As Date
    Private _StartTime As Date
    Private _ItemID As ItemId
    ''' <summary>
    ''' Nothing until assigned; the setter stores the caller's list reference, so later changes to
    ''' that list show through this property.
    ''' </summary>
    Private _Categories As IList(Of String)
    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property
    Public Property EndTime() As Date
        Get
            Return _EndTime
        End Get
        Set(ByVal value As Date)
            _EndTime = value
        End Set
    End Property
    Public Property StartTime() As Date
        Get
            Return _StartTime
        End Get
        Set(ByVal value As Date)
            _StartTime = value
        End Set
    End Property
    Public Property ItemID() As ItemId
        Get
            Return _ItemID
        End Get
        Set(ByVal value As ItemId)
            _ItemID = value
        End Set
    End Property
    Public Property Categories() As IList(Of String)
        Get
            Return _Categories
        End Get
        Set(ByVal value As IList(Of String))
            _Categories = value
        End Set
    End Property

End Class
