''' <summary>
''' The user view with the messages edited as HTML in Editor_frm.
''' </summary>
Public Class UserViewHTM

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property LanguageKey As String
        Get
            Return "userviewhtm"
        End Get
    End Property

    ''' <summary>
    ''' Opens the external message, then the internal one unless both are the same.
    ''' </summary>
    Private Sub btSwitchView_Click(sender As Object, e As EventArgs) Handles btSwitchView.Click
        _extHtml = EditHtml(_extHtml)
        If Not cbUseSameMessage.Checked Then _intHtml = EditHtml(_intHtml)
        ShowMessages()
    End Sub

    Private Function EditHtml(html As String) As String
        Dim ed As New Editor_frm
        ed.PathForEditor = PathForOpen
        ed.HTMLText = html
        ed.Init()
        If ed.ShowDialog(Me) = DialogResult.OK Then Return ed.Editor.Text
        Return html
    End Function

End Class
