''' <summary>
''' Handler signature taking the sender and a SelectedUserChangedEventArgs, returning nothing.
''' </summary>
Public Delegate Sub SelectedUserChangedEventHandler(ByVal sender As Object, ByVal e As SelectedUserChangedEventArgs)
