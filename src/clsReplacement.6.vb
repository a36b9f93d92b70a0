' Cuts every HTML line that holds a placeholder out of a string, and defines two plain data
' holders. ReplaceInHTM loops while the placeholder is present. Each pass slices the string around
' the nearest break tags on either side of the first occurrence, then joins the remaining pieces.
' CIGroup carries a directory group's name, flags and a list of OofUser members. GroupModel
' carries a priority, a group name reachable under two property names, a template string and
' public-folder settings.
Imports System.Drawing
Imports System.Text.RegularExpressions

#Region "Methods"
Partial Public Class clsOoFReplacement

#Region " Replace string(s) "

    ''' <summary>
    ''' A line is bounded by &lt;br&gt; or &lt;hr&gt;. For example, with source "A&lt;br&gt;Tel:
    ''' %X%&lt;br&gt;B" and placeholder "%X%", the head "A&lt;br&gt;" and the tail "B" are kept, so
    ''' the result is "A&lt;br /&gt;B". A source without the placeholder is returned unchanged.
    ''' </summary>
    Public Function ReplaceInHTM( _
                    ByVal str_Source As String, _
                    ByVal str_Var As String _
                    ) As String
        Dim str_Dest As String
        Try
            While InStr(str_Source, str_Var) > 0
                ' Folding to the short form means only one break spelling has to be searched. The
                ' replace after each cut turns every <br> back into <br />, so breaks written as
                ' <br> in the input also come out as <br />.
                str_Source = str_Source.Replace("<br />", "<br>")
                Dim s_End As String, s_Start As String
                Dim s_EndPos As Integer, s_StartPos As Integer
                ' This is the number of characters before the first placeholder, which is also the
                ' 1-based position of the character just before it.
                s_EndPos = InStr(str_Source, str_Var) - 1

                ' Searching starts at the character just before the placeholder (or at the first
                ' character), so only a break after it can end the cut.
                s_StartPos = InStr(Math.Max(s_EndPos, 1), str_Source, "<br>")
                Dim s_StartPosHr = InStr(Math.Max(s_EndPos, 1), str_Source, "<hr>")
                ' An <hr> closer than the next <br> ends the cut instead. It only counts when some
                ' <br> follows, because s_StartPos is 0 otherwise.
                If s_StartPosHr > 0 And s_StartPosHr < s_StartPos Then
                    s_StartPos = s_StartPosHr
                    ' Subtracting 4 cancels the +4 below, so the tail keeps the <hr> itself,
                    ' whereas a following <br> is dropped along with the line.
                    s_StartPos -= 4
                End If
                ' With no closing tag the tail starts past the end, so everything from the
                ' placeholder onward is removed.
                If s_StartPos > 0 Then s_StartPos += 4 Else s_StartPos = Len(str_Source) + 1
                str_Dest = str_Source
                str_Source = Left(str_Dest, s_EndPos)

                ' Reversing the prefix lets InStr find the last tag before the placeholder, which
                ' is why the tag spellings are reversed.
                Dim str_Rev As String = StrReverse(str_Source)
                Dim s_StartPosRev As Integer = InStr(str_Rev, ">rb<")
                Dim s_StartPosHr1 As Integer = InStr(str_Rev, ">rh<")

                If s_StartPosHr1 > 0 And s_StartPosHr1 < s_StartPosRev Then
                    s_StartPosRev = s_StartPosHr1
                End If
                ' With no preceding <br>, or an empty prefix when the placeholder starts the
                ' string, the whole prefix is kept and only the text up to the next break is
                ' dropped. An <hr> alone is not counted here because of the comparison above.
                If s_StartPosRev = 0 Then
                    s_End = Mid(str_Dest, s_StartPos)
                    s_End = str_Source + s_End
                    s_End = s_End.Replace("<br>", "<br />")
                    str_Source = s_End
                    Continue While
                End If

                ' Reversed position p maps back to original position L - p + 1, the last character
                ' of that tag, so the kept head ends with the break. For example, prefix
                ' "A<br>Tel: " (L=10) has >rb< at p=6, giving 5.
                s_EndPos = s_EndPos - s_StartPosRev + 1
                s_End = Left(str_Dest, s_EndPos)
                s_Start = Mid(str_Dest, s_StartPos)
                s_End += s_Start
                s_End = s_End.Replace("<br>", "<br />")
                str_Source = s_End
            End While
            ReplaceInHTM = str_Source
        Catch ex As Exception
            ReplaceInHTM = str_Source
        End Try
    End Function


#End Region


End Class
#End Region
#Region "Structures"
''' <summary>
''' A directory group with its member users.
''' </summary>
Public Class CIGroup

    Private _distinguishedName As String

    Public Property DistinguishedName() As String
        Get
            Return _distinguishedName
        End Get
        Set(ByVal value As String)
            _distinguishedName = value
        End Set
    End Property

    ''' <summary>
    ''' Chaining to the named constructor means a new instance never has a Nothing Users list.
    ''' DistinguishedName and HideFromAddressLists are not set there, so they start as Nothing and
    ''' False.
    ''' </summary>
    Sub New()
        Me.New(String.Empty)
    End Sub

    Sub New(ByVal name As String)
        _name = name
        _description = String.Empty
        _hidden = False
        _xDataX = String.Empty
        _users = New List(Of OofUser)
    End Sub
    Private _xDataX As String
    Public Property xDataX() As String
        Get
            Return _xDataX
        End Get
        Set(ByVal value As String)
            _xDataX = value
        End Set
    End Property
    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    Private _description As String
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property
    Private _hidden As Boolean
    Public Property Hidden() As Boolean
        Get
            Return _hidden
        End Get
        Set(ByVal value As Boolean)
            _hidden = value
        End Set
    End Property

    Private _users As List(Of OofUser)
    ''' <summary>
    ''' The list is created once and exposed directly, so callers add or remove members on it rather
    ''' than replacing it.
    ''' </summary>
    Public ReadOnly Property Users() As List(Of OofUser)
        Get
            Return _users
        End Get
    End Property



    Private _HideFromAddressLists As Boolean
    Public Property HideFromAddressLists() As Boolean
        Get
            Return _HideFromAddressLists
        End Get
        Set(ByVal value As Boolean)
            _HideFromAddressLists = value
        End Set
    End Property


    ''' <summary>
    ''' String conversion yields the group name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function
End Class


Public Class GroupModel
    ''' <summary>
    ''' All strings start empty rather than Nothing. openEnd is not set here and starts as False.
    ''' </summary>
    Public Sub New()
        _priority = 0
        _groupName = String.Empty
        _oofTemplate = String.Empty
        _htmSignTemplate = String.Empty
        _txtSignTemplate = String.Empty
        _PublicFolder = String.Empty
        _PublicFolderIsRessourceMailbox = False
    End Sub
    Private _priority As Integer

    Public Property Priority() As Integer
        Get
            Return _priority
        End Get
        Set(ByVal value As Integer)
            _priority = value
        End Set
    End Property
    Private _groupName As String
    ''' <summary>
    ''' Id and Groupname both go through _groupName, so setting either changes both.
    ''' </summary>
    Public Property Id() As String
        Get
            Return Groupname
        End Get
        Set(ByVal value As String)
            Groupname = value
        End Set
    End Property


    Public Property Groupname() As String
        Get
            Return _groupName
        End Get
        Set(ByVal value As String)
            _groupName = value
        End Set
    End Property

    Private _oofTemplate As String
    Public Property OOFTemplate() As String
        Get
            Return _oofTemplate
        End Get
        Set(ByVal value As String)
            _oofTemplate = value
        End Set
    End Property

    Private _htmSignTemplate As String
    Private _txtSignTemplate As String

    Private _PublicFolder As String
    Public Property PublicFolder() As String
        Get
            Return _PublicFolder
        End Get
        Set(ByVal value As String)
            _PublicFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Members keep a reply without a stored absence (open end): it is not switched back.
    ''' </summary>
    Public Property openEnd As Boolean

    Private _PublicFolderIsRessourceMailbox As Boolean
    Public Property PublicFolderIsRessourceMailbox() As Boolean
        Get
            Return _PublicFolderIsRessourceMailbox
        End Get
        Set(ByVal set_value As Boolean)
            _PublicFolderIsRessourceMailbox = set_value
        End Set
    End Property

End Class


#End Region
