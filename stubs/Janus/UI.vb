' Stand-in for the Janus control library: Janus.Windows.UI (shared enums), UI.Dock (docking panels) and UI.Tab (tab control).
' Panels are plain controls docked in their form; a panel shows or hides through Closed.
Namespace Janus.Windows.UI

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum OfficeColorScheme
        Blue
        Silver
        Black
        Custom
        System
        VistaBlue
        Office2007
        Gray
        Managed
        BlueWhiteAndSilver
    End Enum

    Public Enum VisualStyle
        Standard
        Office2003
        Office2007
        Office2010
        OfficeXP
    End Enum

    Public Enum BorderStyle
        None
        [Default]
    End Enum

End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelDockStyle
        Left
        Right
        Top
        Bottom
        Fill
    End Enum

    Public Enum PanelGroupStyle
        [Default]
        Tab
    End Enum

    Public Enum PanelVisualStyle
        Standard
        Office2003
        Office2007
        Office2010
    End Enum

    Public Enum PanelCaptionDisplayMode
        [Default]
        Text
    End Enum

    Public Enum CaptionDoubleClickAction
        [Default]
        ToggleMinimize
    End Enum

    Public Class PanelCaptionFormatStyle
        Public Property FontSize As Single
    End Class

    ''' <summary>A docking panel with a caption line; Closed hides it and lets its neighbours take the space.</summary>
    Public MustInherit Class UIPanelBase
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _caption As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = SystemColors.ControlLight}
        Private _closed As Boolean
        Private _captionVisible As InheritableBoolean

        Protected Sub New()
            Controls.Add(_caption)
        End Sub

        Public Property Id As Guid
        Public Property AutoHideButtonVisible As InheritableBoolean
        Public Property CloseButtonVisible As InheritableBoolean
        Public Property AllowResize As InheritableBoolean
        Public Property AllowPanelDrag As InheritableBoolean
        Public Property AllowPanelDrop As InheritableBoolean
        Public Property CaptionDisplayMode As PanelCaptionDisplayMode
        Public Property CaptionDoubleClickAction As CaptionDoubleClickAction
        Public ReadOnly Property CaptionFormatStyle As New PanelCaptionFormatStyle

        Public Property CaptionVisible As InheritableBoolean
            Get
                Return _captionVisible
            End Get
            Set(value As InheritableBoolean)
                _captionVisible = value
                _caption.Visible = value <> InheritableBoolean.False
            End Set
        End Property

        Public Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(value As Boolean)
                _closed = value
                Visible = Not value
                Parent?.PerformLayout()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            _caption.Text = Text
            MyBase.OnTextChanged(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UIPanelInnerContainer
        Inherits Panel
    End Class

    Public Class UIPanel
        Inherits UIPanelBase

        Private _inner As UIPanelInnerContainer

        Public Property Image As Image

        Public Property InnerContainer As UIPanelInnerContainer
            Get
                Return _inner
            End Get
            Set(value As UIPanelInnerContainer)
                If _inner IsNot Nothing Then Controls.Remove(_inner)
                _inner = value
                If value IsNot Nothing Then
                    value.Dock = DockStyle.Fill
                    Controls.Add(value)
                    value.BringToFront()
                End If
            End Set
        End Property
    End Class

    Public Class UIPanelCollection
        Inherits System.Collections.ObjectModel.Collection(Of UIPanelBase)

        Private ReadOnly _owner As Control

        Friend Sub New(owner As Control)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As UIPanelBase)
            MyBase.InsertItem(index, item)
            If _owner IsNot Nothing Then _owner.Controls.Add(item)
        End Sub
    End Class

    ''' <summary>Holds child panels and stacks the open ones from top to bottom.</summary>
    Public Class UIPanelGroup
        Inherits UIPanelBase

        Public Sub New()
            Panels = New UIPanelCollection(Me)
        End Sub

        Public ReadOnly Property Panels As UIPanelCollection
        Public Property GroupStyle As PanelGroupStyle
        Public Property SelectedPanel As UIPanelBase
        Public Property StaticGroup As Boolean
        Public Property Icon As Icon

        ''' <summary>
        ''' Every open panel gets an equal share of the height left under the visible caption, and
        ''' the last panel also takes the rounding remainder. GroupStyle is not consulted, so a
        ''' group set to Tab still stacks its panels here, unlike Janus, which shows them as tabs.
        ''' </summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If Panels Is Nothing Then Return
            Dim area = DisplayRectangle
            For Each c As Control In Controls
                If c.Dock = DockStyle.Top AndAlso c.Visible Then area = New Rectangle(area.X, area.Y + c.Height, area.Width, area.Height - c.Height)
            Next
            Dim open = Panels.Where(Function(p) Not p.Closed).ToList()
            If open.Count = 0 Then Return
            Dim h = area.Height \ open.Count
            For i = 0 To open.Count - 1
                open(i).Bounds = New Rectangle(area.X, area.Y + i * h, area.Width, If(i = open.Count - 1, area.Height - i * h, h))
            Next
        End Sub
    End Class

    ''' <summary>Keeps the panels of a form and docks them as the designer's panel info says.</summary>
    Public Class UIPanelManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            Panels = New UIPanelCollection(Nothing)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property Panels As UIPanelCollection
        Public Property ContainerControl As ContainerControl
        Public Property AllowPanelDrag As Boolean
        Public Property AllowPanelDrop As Boolean
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As PanelVisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Private Function FindPanel(list As IEnumerable(Of UIPanelBase), id As Guid) As UIPanelBase
            For Each p In list
                If p.Id = id Then Return p
                Dim g = TryCast(p, UIPanelGroup)
                If g IsNot Nothing Then
                    Dim found = FindPanel(g.Panels, id)
                    If found IsNot Nothing Then Return found
                End If
            Next
            Return Nothing
        End Function

        Public Sub BeginPanelInfo()
        End Sub

        Public Sub EndPanelInfo()
            ContainerControl?.PerformLayout()
        End Sub

        ''' <summary>Docks a top-level panel; panel ids that are not found are ignored.</summary>
        Public Sub AddDockPanelInfo(id As Guid, dockStyle As PanelDockStyle, size As Size, visible As Boolean)
            Dim p = FindPanel(Panels, id)
            If p Is Nothing Then Return
            p.Size = size
            p.Dock = CType([Enum].Parse(GetType(DockStyle), dockStyle.ToString()), DockStyle)
        End Sub

        Public Sub AddDockPanelInfo(id As Guid, groupStyle As PanelGroupStyle, dockStyle As PanelDockStyle, visible As Boolean, size As Size, autoHide As Boolean)
            Dim g = TryCast(FindPanel(Panels, id), UIPanelGroup)
            If g IsNot Nothing Then g.GroupStyle = groupStyle
            AddDockPanelInfo(id, dockStyle, size, visible)
        End Sub

        ' Panels inside a group: the group lays them out itself.
        Public Sub AddDockPanelInfo(id As Guid, parentId As Guid, groupStyle As PanelGroupStyle, visible As Boolean, size As Integer, autoHide As Boolean)
            Dim g = TryCast(FindPanel(Panels, id), UIPanelGroup)
            If g IsNot Nothing Then g.GroupStyle = groupStyle
        End Sub

        Public Sub AddDockPanelInfo(id As Guid, parentId As Guid, size As Integer, visible As Boolean)
        End Sub

        ' Floating positions are not used: every panel stays docked.
        Public Sub AddFloatingPanelInfo(id As Guid, groupStyle As PanelGroupStyle, visible As Boolean, location As Point, size As Size, autoHide As Boolean)
        End Sub

        Public Sub AddFloatingPanelInfo(id As Guid, location As Point, size As Size, visible As Boolean)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.UI.Tab

    Public Enum TextOrientation
        Horizontal
        Vertical
    End Enum

    Public Class UITab
        Inherits TabControl
        Implements ISupportInitialize

        Public Property FirstTabOffset As Integer
        Public Property TextOrientation As TextOrientation
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UITabPage
        Inherits TabPage
    End Class

End Namespace
