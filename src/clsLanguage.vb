''' <summary>
''' Holds a Recognition and a Description string behind read-write properties that store and return
''' values unchanged.
''' </summary>
Public Class clsLanguage

    ''' <summary>
    ''' Both fields stay Nothing until assigned, and the setters accept any value, including
    ''' Nothing.
    ''' </summary>
    Private _recognition As String
    Private _description As String

    Property Recognition As String
        Get
            Return _recognition
        End Get
        Set(ByVal value As String)
            _recognition = value
        End Set
    End Property

    Property Description As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

End Class
