' Holds a template's name, file path and format (plain text or HTML) as a mutable record whose
' setters store values unchecked.
Imports Microsoft.VisualBasic
Imports System

Public Class clsNewTemplate
    Private _TemplateName As String
    Private _TemplateFile As String
    Private _TemplateType As myTemplateType

    ''' <summary>
    ''' Explicit values 0 and 1 make txt match the value an unset field of this type would have.
    ''' </summary>
    Public Enum myTemplateType
        txt = 0
        htm = 1
    End Enum

    ''' <summary>
    ''' Starts both strings empty rather than Nothing, so reads return a string until a caller
    ''' assigns Nothing.
    ''' </summary>
    Public Sub New()

        _TemplateFile = String.Empty
        _TemplateName = String.Empty
        _TemplateType = myTemplateType.txt


    End Sub


    Public Property TemplateName() As String
        Get
            Return _TemplateName
        End Get
        Set(ByVal value As String)
            _TemplateName = value
        End Set
    End Property


    Public Property TemplateFile() As String
        Get
            Return _TemplateFile
        End Get
        Set(ByVal value As String)
            _TemplateFile = value
        End Set
    End Property

    Public Property TemplateType() As myTemplateType
        Get
            Return _TemplateType
        End Get
        Set(ByVal value As myTemplateType)
            _TemplateType = value
        End Set
    End Property


End Class
