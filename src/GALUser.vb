Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Plain data holder for one user entry, with nine string properties and no behaviour beyond get
''' and set.
''' </summary>
Public Class GALUser
    ''' <summary>
    ''' Every backing field starts as an empty string, so a new instance returns "" rather than
    ''' Nothing. The setters do not guard against this, so assigning Nothing still stores Nothing.
    ''' </summary>
    Public Sub New()
        _name = String.Empty
        _mail = String.Empty
        _position = String.Empty
        _businessphone = String.Empty
        _office = String.Empty
        _department = String.Empty
        _company = String.Empty
        _alias = String.Empty
        _OurDisplayName = String.Empty
    End Sub

    Private _name As String
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property
    ''' <summary>
    ''' Kept separate from Name. Nothing in this class derives one from the other.
    ''' </summary>
    Private _OurDisplayName As String
    Public Property OurDisplayName As String
        Get
            Return _OurDisplayName
        End Get
        Set(value As String)
            _OurDisplayName = value
        End Set
    End Property

    Private _mail As String
    Public Property Mail As String
        Get
            Return _mail
        End Get
        Set(value As String)
            _mail = value
        End Set
    End Property

    Private _position As String
    Public Property Position As String
        Get
            Return _position
        End Get
        Set(value As String)
            _position = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as free text with no format check.
    ''' </summary>
    Private _businessphone As String
    Public Property Businessphone As String
        Get
            Return _businessphone
        End Get
        Set(value As String)
            _businessphone = value
        End Set
    End Property

    Private _office As String
    Public Property Office As String
        Get
            Return _office
        End Get
        Set(value As String)
            _office = value
        End Set
    End Property

    Private _department As String
    Public Property Department As String
        Get
            Return _department
        End Get
        Set(value As String)
            _department = value
        End Set
    End Property

    Private _company As String
    Public Property Company As String
        Get
            Return _company
        End Get
        Set(value As String)
            _company = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as UserAlias although the backing field is _alias.
    ''' </summary>
    Private _alias As String
    Public Property UserAlias As String
        Get
            Return _alias
        End Get
        Set(value As String)
            _alias = value
        End Set
    End Property
End Class
