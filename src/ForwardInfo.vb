Public Class ForwardInfo
    Private _altRecipient As String = String.Empty
    Private _deliverAndRedirect As Boolean = False
    Private _infoOnly As Boolean = False

    ''' <summary>
    ''' Enabled is derived, not stored: it is True only while AltRecipient is a non-empty string,
    ''' and the two flags below never affect it.
    ''' </summary>
    Public ReadOnly Property Enabled As Boolean
        Get
            Return Not String.IsNullOrEmpty(AltRecipient)
        End Get
    End Property
    Public Property AltRecipient As String
        Get
            Return _altRecipient
        End Get
        Set(value As String)
            ' The value is stored unchecked, so Nothing is accepted and, like "", makes Enabled
            ' False.
            _altRecipient = value
        End Set
    End Property

    Public Property DeliverAndRedirect As Boolean
        Get
            Return _deliverAndRedirect
        End Get
        Set(value As Boolean)
            _deliverAndRedirect = value
        End Set
    End Property

    Public Property InfoOnly As Boolean
        Get
            Return _infoOnly
        End Get
        Set(value As Boolean)
            _infoOnly = value
        End Set
    End Property
End Class
