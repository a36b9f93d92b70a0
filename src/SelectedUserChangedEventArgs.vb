''' <summary>
''' Arguments of the SelectedUserChanged event.
''' </summary>
Public Class SelectedUserChangedEventArgs
    Inherits EventArgs
End Class
