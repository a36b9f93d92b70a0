' Flattens a tree node collection into a list of its leaves, and handles form events that open the
' error-details and configuration dialogs and refresh the error panel's visibility.
Imports Janus.Windows.GridEX

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Enum NodeSearch
        ByText
        ' The search code names the node-text search ByName.
        ByName = ByText
        ByPath
    End Enum

    ''' <summary>
    ''' Walks copyFrom depth first. Nodes with children are not copied; only leaves are added to
    ''' copyTo, with the same name, text and image indexes. For example, parent A with children B
    ''' and C yields B and C.
    ''' </summary>
    Private Function CopyTreeViewRecursive(ByVal copyFrom As TreeNodeCollection, ByVal copyTo As TreeNodeCollection) As TreeNodeCollection
        For Each m As TreeNode In copyFrom
            If m.Nodes.Count > 0 Then
                CopyTreeViewRecursive(m.Nodes, copyTo)
            Else
                copyTo.Add(m.Name, m.Text, m.ImageIndex, m.SelectedImageIndex)
            End If
        Next
        Return copyTo
    End Function

#Region "Events within Form"


    Private Sub llError_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llError.LinkClicked
        Dim mdlg As New frmErrorDetails
        mdlg.InitError()
        mdlg.ShowDialog()

    End Sub

    Private Sub btUpdateErrors_Click(sender As Object, e As EventArgs) Handles btUpdateErrors.Click
        CheckSystemStatus()
        ' Read after CheckSystemStatus, so the panel closes when ErrorList is empty and opens
        ' otherwise.
        uiPanelErr.Closed = ErrorList.Count = 0
    End Sub

    Private Sub bcReplacements_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcReplacements.Click
        Dim mConfig As New frmConfig
        mConfig.ShowDialog()
    End Sub

    Private Sub bcInfoLastRun_Click(sender As Object, e As Janus.Windows.Ribbon.CommandEventArgs) Handles bcInfoLastRun.Click
        Dim mdlg As New frmErrorDetails
        ' This is the dialog llError opens, but it is set up with InitLastState instead of
        ' InitError before it is shown modally.
        mdlg.InitLastState()
        mdlg.ShowDialog()
    End Sub

#End Region

End Class
