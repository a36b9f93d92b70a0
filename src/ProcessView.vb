''' <summary>
''' Switches a status panel between a busy state, which shows the loading circle, and an error
''' state, which shows PictureBox2, setting the title and message each time.
''' </summary>
Public Class ProcessView

    Public Sub SetProcess(ByVal title As String, ByVal message As String)
        Me.PictureBox2.Visible = False
        Me.LoadingCircle1.Active = True
        Me.LoadingCircle1.Visible = True
        Me.lbProcessTitle.Text = title
        Me.lbProcessMessage.Text = message
    End Sub
    Public Sub SetError(ByVal title As String, ByVal message As String)
        Me.PictureBox2.Visible = True
        ' Both Active and Visible are turned off here, which is why SetProcess sets both back on.
        Me.LoadingCircle1.Active = False
        Me.LoadingCircle1.Visible = False
        Me.lbProcessTitle.Text = title
        Me.lbProcessMessage.Text = message
    End Sub
End Class
