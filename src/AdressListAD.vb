''' <summary>
''' The address list searched in Active Directory (myADcontroller): the phrase is matched against
''' display name, mail and login of the directory's users.
''' </summary>
Public Class AdressListAD

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Function Search(phrase As String, maxResults As Integer) As List(Of GALUser)
        Dim result As New List(Of GALUser)
        For Each u As OofUser In myADcontroller.GetAllUsers()
            If (u.DisplayName & " " & u.Mail & " " & u.Login).ToLower.Contains(phrase.ToLower) Then
                result.Add(New GALUser With {.Name = u.DisplayName, .OurDisplayName = u.OurDisplayName, .Mail = u.Mail,
                           .Position = u.title, .Businessphone = u.TelephoneNumber, .Office = u.PhysicalDeliveryOfficeName,
                           .Department = u.department, .Company = u.company, .UserAlias = u.Login})
                If result.Count = maxResults Then Exit For
            End If
        Next
        Return result
    End Function

End Class
