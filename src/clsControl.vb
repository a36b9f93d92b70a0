''' <summary>
''' One entry of a language file: the element name (control or message key) and its text.
''' </summary>
Public Class clsControl
    Public Property Name As String
    Public Property Text As String

    Public Sub New(ByVal sName As String, ByVal sText As String)
        Name = sName
        Text = sText
    End Sub
End Class
