Imports Janus.Windows.GridEX

''' <summary>
''' The directory users kept as contacts in the service mailbox (AD -> contact sync).
''' </summary>
Public Class frmContact

    ''' <summary>
    ''' All contacts come from the service mailbox in one call, covered by the wait cursor, and the
    ''' unbound grid is rebuilt with one row per contact. The count label shows how many came back,
    ''' "0" for an empty list.
    ''' </summary>
    Private Sub frmContact_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Dim contacts As List(Of OofUser) = gSettings.cWS.Service_Contact_Read_All()
        ' Unbound mode lets rows be added by hand; ClearItems drops the rows of an earlier fill.
        gxContacts.BoundMode = BoundMode.Unbound
        gxContacts.ClearItems()
        For Each u As OofUser In contacts
            Dim r As GridEXRow = gxContacts.AddItem()
            r.BeginEdit()
            r.Cells("Name").Value = u.DisplayName
            r.Cells("Mail").Value = u.Mail
            r.Cells("Login").Value = u.Login
            r.Cells("Position").Value = u.title
            r.Cells("Telephone").Value = u.TelephoneNumber
            r.Cells("Office").Value = u.PhysicalDeliveryOfficeName
            r.Cells("Department").Value = u.department
            r.EndEdit()
        Next
        lblCount.Text = contacts.Count.ToString
        Cursor = Cursors.Default
    End Sub

End Class
