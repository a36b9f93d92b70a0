''' <summary>
''' Replacement settings for templates (galveno-sign.xml / CI-Sign.xml, read and written by
''' clsCISignXML). Each table entry is one grid row of frmConfig, its cells joined with ";".
''' </summary>
Public Class clsCISignSettings
    ''' <summary>
    ''' Number of extra directory attribute slots (str_def).
    ''' </summary>
    Public Const AdAttributeLength As Integer = 20

    Public Property INI_3_DefmyDeleteIfEmpty As New List(Of String)
    Public Property INI_3_DefReplaceByMemberOrOU As New List(Of String)
    Public Property INI_3_DefRacfG As New List(Of String)
    Public Property INI_3_DefRbcfG As New List(Of String)
    Public Property INI_4_DefAutoGroup As New List(Of String)
    Public Property INI_5_DefReplaceByDate As New List(Of String)
    Public Property INI_5_DefFormatRBC As New List(Of String)
    Public Property INI_5_DefFormatRAC As New List(Of String)
    Public Property INI_5_DefReplaceInVariables As New List(Of String)

    Public Property INI_5_NotSavejpegPhoto As Boolean = False
    Public Property INI_5_NotSaveThumnail As Boolean = False

    ''' <summary>
    ''' Separators that split a template file name into the @@xPsOfFile / @@xPcOfFile /
    ''' @@xPeOfFile parts.
    ''' </summary>
    Public Property INI_SepStart As String = "_"
    Public Property INI_SepMidS As String = "_"
    Public Property INI_SepMidE As String = "-"
    Public Property INI_SepEnd As String = "-"

    ''' <summary>
    ''' Extra directory attributes to load with a user.
    ''' </summary>
    Public str_def(AdAttributeLength - 1) As String

    Default Public ReadOnly Property Item(ByVal index As Integer) As String
        Get
            Return str_def(index)
        End Get
    End Property
End Class
