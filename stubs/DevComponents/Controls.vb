' Stand-in for the DevComponents DotNetBar UI library (namespace DevComponents.DotNetBar.Controls):
' side navigation and text box, on plain WinForms controls.
Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
    End Class

    Public Class SideNavPanel
        Inherits Panel
    End Class

    ''' <summary>Side navigation: its items stand in a vertical strip on the left; the checked item's panel is shown.</summary>
    Public Class SideNav
        Inherits ItemStripControl

        Public Sub New()
            Strip.Dock = DockStyle.Left
            Strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        End Sub

        ''' <summary>
        ''' EnableClose, EnableMaximize and EnableSplitter are only stored in this stub and change
        ''' nothing on screen. In DotNetBar they show the side navigation's close and maximize
        ''' buttons and its splitter.
        ''' </summary>
        Public Property EnableClose As Boolean
        Public Property EnableMaximize As Boolean
        Public Property EnableSplitter As Boolean

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' docked first, so the panels fill the space right of the strip
            Strip.SendToBack()
        End Sub

        Friend Sub ShowPanelOf(item As SideNavItem)
            For Each other In Items.OfType(Of SideNavItem)()
                If other IsNot item Then other.Checked = False
            Next
            For Each p In Controls.OfType(Of SideNavPanel)()
                p.Visible = (p Is item.Panel)
            Next
            item.Panel.BringToFront()
        End Sub
    End Class

    Public Class SideNavItem
        Inherits BaseItem

        Private _checked As Boolean
        Private _panel As SideNavPanel

        Public Property IsSystemMenu As Boolean
        Public Property Symbol As String

        Protected Overrides Function CreateView() As ToolStripItem
            Return New ToolStripButton
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            CType(view, ToolStripButton).Checked = _checked
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If _panel IsNot Nothing Then Checked = True
        End Sub

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Changed()
                ShowPanel()
            End Set
        End Property

        Public Property Panel As SideNavPanel
            Get
                Return _panel
            End Get
            Set(value As SideNavPanel)
                _panel = value
                ShowPanel()
            End Set
        End Property

        Private Sub ShowPanel()
            Dim nav = TryCast(_panel?.Parent, SideNav)
            If _checked AndAlso nav IsNot Nothing Then nav.ShowPanelOf(Me)
        End Sub
    End Class

End Namespace
