''' <summary>
''' Splash form whose load handler sets its loading circle to the IE7 style preset and starts its
''' animation; its paint handler draws nothing.
''' </summary>
Public Class frmSplash

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmSplash_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadingCircle1.StylePreset = LoadingCircle.StylePresets.IE7
        LoadingCircle1.Active = True
    End Sub

End Class
