''' <summary>
''' A form that, when it loads, fills two text boxes with Exchange PowerShell command text that
''' names UserName. UserName must therefore be set before the form loads. Setting it later does not
''' refresh the boxes, and if it is never set the commands contain an empty user name between the
''' quotes.
''' </summary>
Public Class frmCmdLet

    Private Sub frmCmdLet_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Doubled quotes wrap the user name in quotes in the output. EditBox3 gets a role
        ' assignment, a throttling policy whose EWSFindCountLimit is set to $null, and a
        ' Set-Mailbox line that attaches that policy.
        EditBox3.Text = "New-ManagementRoleAssignment -Name:bralariaImpersonation -Role:ApplicationImpersonation -User:""" & _UserName & """"
        EditBox3.Text = EditBox3.Text & Environment.NewLine & Environment.NewLine
        EditBox3.Text = EditBox3.Text & "New-ThrottlingPolicy galveno-oof"
        EditBox3.Text = EditBox3.Text & Environment.NewLine & Environment.NewLine
        EditBox3.Text = EditBox3.Text & "Get-ThrottlingPolicy galveno-oof | Set-ThrottlingPolicy -EWSFindCountLimit $null"
        EditBox3.Text = EditBox3.Text & Environment.NewLine & Environment.NewLine
        EditBox3.Text = EditBox3.Text & "Set-Mailbox """ & _UserName & """ -ThrottlingPolicy galveno-oof"
        EditBox3.Text = EditBox3.Text & Environment.NewLine & Environment.NewLine


        ' EditBox4 repeats the role assignment but creates a different policy with unlimited
        ' limits and attaches it through Set-ThrottlingPolicyAssociation.
        EditBox4.Text = "New-ManagementRoleAssignment -Name:bralariaImpersonation -Role:ApplicationImpersonation -User:""" & _UserName & """"
        EditBox4.Text = EditBox4.Text & Environment.NewLine & Environment.NewLine
        EditBox4.Text = EditBox4.Text & "New-ThrottlingPolicy galveno-archive -RCAMaxConcurrency Unlimited -EWSMaxConcurrency Unlimited -EWSMaxSubscriptions Unlimited -EwsCutoffBalance Unlimited -EwsMaxBurst Unlimited -EwsRechargeRate Unlimited -ThrottlingPolicyScope Regular"
        EditBox4.Text = EditBox4.Text & Environment.NewLine & Environment.NewLine
        EditBox4.Text = EditBox4.Text & "Set-ThrottlingPolicyAssociation -Identity """ & _UserName & """  -ThrottlingPolicy galveno-archive"
        EditBox4.Text = EditBox4.Text & Environment.NewLine & Environment.NewLine
    End Sub
   
    ''' <summary>
    ''' The backing field is read only in the Load handler.
    ''' </summary>
    Private _UserName As String
    Public Property UserName As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property

End Class
