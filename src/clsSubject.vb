''' <summary>
''' Holds three unvalidated strings: Recognition, Subject and Category. Each uses a plain get and
''' set and starts as Nothing, because nothing initializes them.
''' </summary>
Public Class clsSubject
    Private _recognition As String

    Public Property Recognition() As String
        Get
            Return _recognition
        End Get
        Set(ByVal value As String)
            _recognition = value
        End Set
    End Property
    Private _subject As String

    Public Property Subject() As String
        Get
            Return _subject
        End Get
        Set(ByVal value As String)
            _subject = value
        End Set
    End Property
    Private _category As String

    Public Property Category() As String
        Get
            Return _category
        End Get
        Set(ByVal value As String)
            _category = value
        End Set
    End Property
End Class
