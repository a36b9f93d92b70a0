''' <summary>
''' Holds one user's settings record: a From/To period, a forward target, notes, a category, an
''' out-of-office flag, Exchange identifiers and a group of WLB dates and flags. Most members are
''' plain properties over private fields. ScheduleControlTo, ScheduleDescription,
''' ForwardsAMAccountName and CategoryName are derived from the stored values, and OutOfOffice
''' changes what the first and last of these report. Clone builds an independent copy field by
''' field.
''' </summary>
Public Class UserPropertiesInfo

    Implements ICloneable


    'Private primitive
    Private _sAMAccountName As String = String.Empty

    ''' <summary>
    ''' Date fields left unset keep the Date default (Date.MinValue); nothing here checks that From
    ''' comes before To.
    ''' </summary>
    Private _from As Date
    Private _to As Date
    Private _userTimeZone As String = String.Empty
    Private _forward As String = String.Empty
    Private _forwardDGN As String = String.Empty
    Private _toMeToo As Boolean = False
    Private _forwardInfoOnly As Boolean = False
    Private _notes As String = String.Empty
    Private _NoteXtnd As String = String.Empty
    Private _category As String = String.Empty
    Private _categoryID As Integer = 0
    ''' <summary>
    ''' Starts True, so a new instance reports out-of-office and CategoryName returns the fixed
    ''' label until this is cleared.
    ''' </summary>
    Private _isOOF As Boolean = True
    Private _tfrom As String = String.Empty
    Private _tto As String = String.Empty
    Private _template As String = String.Empty
    Private _ExchangeID As String = String.Empty
    Private _ChangeKey As String = String.Empty
    Private _MasterKey As String = String.Empty
    Private _eMail As String = String.Empty
    Private _IsReadComplete As Boolean = False
    Private _Switchfrom As Date
    ''' <summary>
    ''' Starts at 2 rather than 0; Clone carries the current value across.
    ''' </summary>
    Private _extSend As Integer = 2
    Private _AppointmentType As Integer = 0
    Private _wlbActive As Boolean = False
    Private _WLBJustWLB As Boolean = False
    Private _wlbAllowPrivate As Boolean = False
    Private _wlbStart As Date
    Private _wlbdeliver As Date

    Public Property ExtSend As Integer
        Get
            Return _extSend
        End Get
        Set(value As Integer)
            _extSend = value
        End Set
    End Property

    Public Property AppointmentType As Integer
        Get
            Return _AppointmentType
        End Get
        Set(value As Integer)
            _AppointmentType = value
        End Set
    End Property

    Public Property UserTimezone As String
        Get
            Return _userTimeZone
        End Get
        Set(value As String)
            _userTimeZone = value
        End Set
    End Property

    Public Property SAMAccountName As String
        Get
            Return _sAMAccountName
        End Get
        Set(value As String)
            _sAMAccountName = value
        End Set
    End Property

    Public Property From As Date
        Get
            Return _from
        End Get
        Set(value As Date)
            _from = value

        End Set
    End Property

    Public Property Switchfrom As Date
        Get
            Return _Switchfrom
        End Get
        Set(value As Date)
            _Switchfrom = value
        End Set
    End Property

    Public Property [To] As Date
        Get
            Return _to
        End Get
        Set(value As Date)
            _to = value

        End Set
    End Property

    ''' <summary>
    ''' When out-of-office the end is pushed one day later, e.g. a To of day D at 00:00 gives day
    ''' D+1 at 00:00; otherwise To is returned unchanged.
    ''' </summary>
    Public ReadOnly Property ScheduleControlTo As Date
        Get
            If OutOfOffice Then
                Return [To].AddDays(1)
            Else
                Return [To]
            End If
        End Get

    End Property

    Public ReadOnly Property ScheduleDescription As String
        Get
            ' Notes alone are used when there is no forward target or the forward is info-only;
            ' otherwise a language-specific format string is filled with Notes as {0} and Forward
            ' as {1}.
            If String.IsNullOrEmpty(Forward) OrElse ForwardInfoOnly Then
                Return Notes
            Else
                Return String.Format(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.InfoForwardinfo), Notes, Forward)
            End If
        End Get

    End Property

        Public ReadOnly Property ForwardsAMAccountName As String
            Get
                ' Without a "[" the whole Forward text is returned.
                If Not Forward.Contains("[") Then
                    Return Forward
                Else
                    ' Takes the text between the first "[" and the next "]", e.g. "Name [abc]"
                    ' yields "abc"; this relies on a "]" following that "[".
                    Dim tmpa As String = Forward.Substring(Forward.IndexOf("[") + 1)
                    Return tmpa.Substring(0, tmpa.IndexOf("]"))
                End If
            End Get

        End Property

    Public Property Forward As String
        Get
            Return _forward
        End Get
        Set(value As String)
            _forward = value
        End Set
    End Property

    Public Property ForwardDGN As String

        Get
            Return _forwardDGN
        End Get
        Set(value As String)
            _forwardDGN = value
        End Set
    End Property

    Public Property ToMeToo As Boolean
        Get
            Return _toMeToo
        End Get
        Set(value As Boolean)
            _toMeToo = value
        End Set
    End Property

    Public Property ForwardInfoOnly As Boolean
        Get
            Return _forwardInfoOnly
        End Get
        Set(value As Boolean)
            _forwardInfoOnly = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return _notes
        End Get
        Set(value As String)
            _notes = value
        End Set
    End Property

    Public Property NoteXtnd As String
        Get
            Return _NoteXtnd
        End Get
        Set(value As String)
            _NoteXtnd = value
        End Set
    End Property

    Public Property Category As String
        Get
            Return _category
        End Get
        Set(value As String)
            _category = value
        End Set
    End Property

    Public Property CategoryID As Integer
        Get
            Return _categoryID
        End Get
        Set(value As Integer)
            _categoryID = value
        End Set
    End Property

    Public Property CategoryName As String
        Get
            ' While out-of-office the stored Category is ignored and this fixed label is returned
            ' instead.
            If OutOfOffice Then Return "Abwesend/Out-Of-Office"
            Return Category
        End Get
        Set(value As String)
            ' Setting a name while out-of-office stores an empty Category, e.g. OutOfOffice True
            ' then CategoryName = "X" leaves Category as "". The result therefore depends on
            ' whether OutOfOffice is set before or after this property.
            If OutOfOffice Then
                value = String.Empty
            End If

            ' Goes through the Category property rather than the field; CategoryID is not touched
            ' and can disagree with the stored name.
            Category = value
        End Set
    End Property

    ''' <summary>
    ''' Drives both ScheduleControlTo and CategoryName, so changing it alters what those report
    ''' without touching To or Category.
    ''' </summary>
    Public Property OutOfOffice As Boolean
        Get
            Return _isOOF
        End Get
        Set(value As Boolean)
            _isOOF = value
        End Set
    End Property

    Public Property TFrom As String
        Get
            Return _tfrom
        End Get
        Set(value As String)
            _tfrom = value
        End Set
    End Property

    Public Property TTo As String
        Get
            Return _tto
        End Get
        Set(value As String)
            _tto = value
        End Set
    End Property

    Public Property Template As String
        Get
            Return _template
        End Get
        Set(value As String)
            _template = value
        End Set
    End Property

    Public Property ExchangeID As String
        Get
            Return _ExchangeID
        End Get
        Set(value As String)
            _ExchangeID = value
        End Set
    End Property

    Public Property ChangeKey As String
        Get
            Return _ChangeKey
        End Get
        Set(value As String)
            _ChangeKey = value
        End Set
    End Property

    Public Property MasterKey As String
        Get
            Return _MasterKey
        End Get
        Set(value As String)
            _MasterKey = value
        End Set
    End Property

    Public Property eMail As String
        Get
            Return _eMail
        End Get
        Set(value As String)
            _eMail = value
        End Set
    End Property

    Public Property IsReadComplete As Boolean
        Get
            Return _IsReadComplete
        End Get
        Set(value As Boolean)
            _IsReadComplete = value
        End Set
    End Property

    Public Property WLBActive As Boolean
        Get
            Return _wlbActive
        End Get
        Set(value As Boolean)
            _wlbActive = value
        End Set
    End Property

    Public Property WLBJustWLB As Boolean
        Get
            Return _WLBJustWLB
        End Get
        Set(value As Boolean)
            _WLBJustWLB = value
        End Set
    End Property

    Public Property WlbAllowPrivate As Boolean
        Get
            Return _wlbAllowPrivate
        End Get
        Set(value As Boolean)
            _wlbAllowPrivate = value
        End Set
    End Property

    Public Property WLBStart As Date
        Get
            Return _wlbStart
        End Get
        Set(value As Date)
            _wlbStart = value
        End Set
    End Property

    Public Property WLBDeliver As Date
        Get
            Return _wlbdeliver
        End Get
        Set(value As Date)
            _wlbdeliver = value
        End Set
    End Property

    ''' <summary>
    ''' Copies each backing field directly, so the CategoryName setter is bypassed and Category
    ''' survives in the copy even when out-of-office. Every field is either a value type or an
    ''' immutable String, so the copy shares no mutable state with the source. Derived properties
    ''' need no copying because they are recomputed from these fields. A new field added to the
    ''' class also needs a line here, or the clone will silently keep its initial value.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim upi As New UserPropertiesInfo()
        With upi
            ._sAMAccountName = _sAMAccountName
            ._from = _from
            ._to = _to
            ._userTimeZone = _userTimeZone
            ._forward = _forward
            ._forwardDGN = _forwardDGN
            ._toMeToo = _toMeToo
            ._forwardInfoOnly = _forwardInfoOnly
            ._notes = _notes
            ._NoteXtnd = _NoteXtnd
            ._category = _category
            ._categoryID = _categoryID
            ._isOOF = _isOOF
            ._tfrom = _tfrom
            ._tto = _tto
            ._template = _template
            ._ExchangeID = _ExchangeID
            ._ChangeKey = _ChangeKey
            ._MasterKey = _MasterKey
            ._eMail = _eMail
            ._IsReadComplete = _IsReadComplete
            ._Switchfrom = _Switchfrom
            ._extSend = _extSend
            ._AppointmentType = _AppointmentType
            ._wlbActive = _wlbActive
            ._WLBJustWLB = _WLBJustWLB
            ._wlbAllowPrivate = _wlbAllowPrivate
            ._wlbStart = _wlbStart
            ._wlbdeliver = _wlbdeliver
        End With
        ' Returned as Object to satisfy ICloneable, so callers must cast it back to
        ' UserPropertiesInfo.
        Return upi
    End Function
End Class
