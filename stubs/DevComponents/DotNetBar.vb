' Stand-in for the DevComponents DotNetBar UI library (namespace DevComponents.DotNetBar): items, buttons,
' labels, panels and the tab control that frmConfig uses, built on plain WinForms controls and ToolStrip items.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ''' <summary>
    ''' Each of these enums has only the one member used here, while the DotNetBar enums of the same
    ''' names have several members.
    ''' </summary>
    Public Enum eCornerType
        Square
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eButtonColor
        Office2007WithBackground
    End Enum

    Public Enum eColorSchemePart
        PanelBackground
        PanelBorder
        PanelText
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    Public Enum eOrientation
        Vertical
    End Enum

    Public Enum eButtonStyle
        ImageAndText
    End Enum

    Public Enum eSuperTabStyle
        Office2010BackstageBlue
    End Enum

    Public Enum eStyle
        Office2016
    End Enum

    Public Enum eDesignMarkerOrientation
        Vertical
    End Enum

    Friend Module Align
        ''' <summary>Horizontal StringAlignment as the vertically centred ContentAlignment of a label.</summary>
        Function ToContent(value As StringAlignment) As ContentAlignment
            Select Case value
                Case StringAlignment.Center : Return ContentAlignment.MiddleCenter
                Case StringAlignment.Far : Return ContentAlignment.MiddleRight
                Case Else : Return ContentAlignment.MiddleLeft
            End Select
        End Function
    End Module

    ''' <summary>Look of an element; the settings are kept, the drawing is left to WinForms.</summary>
    Public Class ElementStyle
        Public Class SchemeColor
            Public Property ColorSchemePart As eColorSchemePart
        End Class
        Public Property CornerType As eCornerType
        Public Property Alignment As StringAlignment
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        Public ReadOnly Property BackColor1 As New SchemeColor
        Public ReadOnly Property BorderColor As New SchemeColor
        Public ReadOnly Property ForeColor As New SchemeColor
    End Class

    ''' <summary>Items of a bar, button or tab strip; each change tells the owner to show them again.</summary>
    Public Class SubItemsCollection
        Inherits Collection(Of BaseItem)
        Private ReadOnly _changed As Action

        Friend Sub New(changed As Action)
            _changed = changed
        End Sub

        Public Sub AddRange(newItems As BaseItem())
            For Each i In newItems
                Items.Add(i)
            Next
            _changed()
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            MyBase.InsertItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _changed()
        End Sub

        ''' <summary>Puts the items' ToolStrip views into a ToolStrip or drop-down.</summary>
        Friend Sub ShowIn(target As ToolStripItemCollection)
            target.Clear()
            For Each i In Me
                target.Add(i.View)
            Next
        End Sub
    End Class

    ''' <summary>An item of a bar; shown through a ToolStripItem (its View) and raising Click when clicked.</summary>
    Public Class BaseItem
        Inherits Component

        Private _view As ToolStripItem
        Private _name As String = ""
        Private _text As String = ""
        Private _image As Image
        Private _enabled As Boolean = True
        Private _visible As Boolean = True

        Public Event Click As EventHandler

        Public Sub New()
            SubItems = New SubItemsCollection(AddressOf ShowSubItems)
        End Sub

        Public ReadOnly Property SubItems As SubItemsCollection

        Protected Overridable Function CreateView() As ToolStripItem
            Return New ToolStripMenuItem
        End Function

        Friend ReadOnly Property View As ToolStripItem
            Get
                If _view Is Nothing Then
                    _view = CreateView()
                    AddHandler _view.Click, Sub(s, e) OnClick(e)
                    UpdateView(_view)
                    ShowSubItems()
                End If
                Return _view
            End Get
        End Property

        Protected Sub Changed()
            If _view IsNot Nothing Then UpdateView(_view)
        End Sub

        Protected Overridable Sub UpdateView(view As ToolStripItem)
            view.Name = _name
            view.Text = _text
            view.Image = _image
            view.Enabled = _enabled
            view.Available = _visible
        End Sub

        Private Sub ShowSubItems()
            Dim dropDown = TryCast(_view, ToolStripDropDownItem)
            If dropDown IsNot Nothing Then SubItems.ShowIn(dropDown.DropDownItems)
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value : Changed()
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Changed()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
    End Class

    Public Class ButtonItem
        Inherits BaseItem
        ''' <summary>
        ''' BeginGroup and ButtonStyle are only stored in this stub, so no separator appears before
        ''' the item and its look does not change. In DotNetBar, BeginGroup starts a new group with
        ''' a separator, and ButtonStyle chooses between image and text.
        ''' </summary>
        Public Property BeginGroup As Boolean
        Public Property ButtonStyle As eButtonStyle
    End Class

    Public Class LabelItem
        Inherits BaseItem

        Private _font As Font
        Private _alignment As StringAlignment

        Public Property ThemeAware As Boolean

        Protected Overrides Function CreateView() As ToolStripItem
            Return New ToolStripLabel
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            If _font IsNot Nothing Then view.Font = _font
            view.TextAlign = Align.ToContent(_alignment)
        End Sub

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Changed()
            End Set
        End Property

        Public Property TextAlignment As StringAlignment
            Get
                Return _alignment
            End Get
            Set(value As StringAlignment)
                _alignment = value : Changed()
            End Set
        End Property
    End Class

    Public Class ItemContainer
        Inherits BaseItem
        Public Property LayoutOrientation As eOrientation
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property TitleStyle As New ElementStyle
        Public ReadOnly Property TitleMouseOverStyle As New ElementStyle
    End Class

    Public Class Separator
        Inherits BaseItem

        Public Class ItemPadding
            Public Property Left As Integer
            Public Property Right As Integer
            Public Property Top As Integer
            Public Property Bottom As Integer
        End Class

        Public Property FixedSize As Size
        Public Property SeparatorOrientation As eDesignMarkerOrientation
        Public ReadOnly Property Padding As New ItemPadding

        Protected Overrides Function CreateView() As ToolStripItem
            Return New ToolStripSeparator
        End Function
    End Class

    ''' <summary>Bar control (toolbar, status bar, side bar) that shows its Items in a ToolStrip.</summary>
    Public Class ItemStripControl
        Inherits Panel

        Protected ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden}

        Public Sub New()
            Items = New SubItemsCollection(Sub() Items.ShowIn(Strip.Items))
            Controls.Add(Strip)
        End Sub

        Public ReadOnly Property Items As SubItemsCollection
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property DragDropSupport As Boolean
        Public Property LicenseKey As String
    End Class

    Public Class ButtonX
        Inherits Button

        Private Shared ReadOnly Tips As New ToolTip
        Private _tooltip As String

        ''' <summary>
        ''' ColorTable and Style are only stored in this stub, so the button keeps the plain
        ''' WinForms look. In DotNetBar they choose the button's colours and drawing style.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle

        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property
    End Class

    Public Class LabelX
        Inherits Label

        Private _alignment As StringAlignment

        Public ReadOnly Property BackgroundStyle As New ElementStyle

        Public Property TextAlignment As StringAlignment
            Get
                Return _alignment
            End Get
            Set(value As StringAlignment)
                _alignment = value
                TextAlign = Align.ToContent(value)
            End Set
        End Property
    End Class

    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ElementStyle
    End Class

    Public Class StyleManager
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' ManagerStyle and MetroColorParameters are only stored in this stub, so no control
        ''' changes its look. In DotNetBar the style manager applies the chosen style and colour
        ''' scheme to the application's DotNetBar controls.
        ''' </summary>
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters
    End Class

    ''' <summary>Tab of a SuperTabControl; AttachedControl is the panel it shows.</summary>
    Public Class SuperTabItem
        Inherits BaseItem

        Public Property AttachedControl As Control
        Public Property GlobalItem As Boolean

        Protected Overrides Function CreateView() As ToolStripItem
            Return New ToolStripButton
        End Function
    End Class

    Public Class SuperTabControlPanel
        Inherits Panel
        Public Property TabItem As SuperTabItem
    End Class

    ''' <summary>Tab control: a strip of SuperTabItems on top; the selected tab's panel is the one shown.</summary>
    Public Class SuperTabControl
        Inherits Panel
        Implements ISupportInitialize

        Public Class TabControlBox
            Inherits BaseItem
            ''' <summary>
            ''' MenuBox and CloseBox are plain items that are never put on the tab strip in this
            ''' stub. In DotNetBar the control box shows the tab menu button and the close button on
            ''' the strip.
            ''' </summary>
            Public ReadOnly Property MenuBox As New BaseItem
            Public ReadOnly Property CloseBox As New BaseItem
        End Class

        Private ReadOnly _strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private _selectedIndex As Integer = -1

        Public Sub New()
            Tabs = New SubItemsCollection(AddressOf ShowTabs)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Tabs As SubItemsCollection
        Public ReadOnly Property ControlBox As New TabControlBox
        ''' <summary>
        ''' ReorderTabsEnabled, SelectedTabFont, TabFont and TabStyle are only stored in this stub:
        ''' tabs cannot be dragged, and the strip keeps its default font and look. In DotNetBar
        ''' these properties let the user reorder tabs and set the tabs' fonts and style.
        ''' </summary>
        Public Property ReorderTabsEnabled As Boolean
        Public Property SelectedTabFont As Font
        Public Property TabFont As Font
        Public Property TabStyle As eSuperTabStyle

        Public Property SelectedTabIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                _selectedIndex = value
                For i = 0 To Tabs.Count - 1
                    Dim tab = TryCast(Tabs(i), SuperTabItem)
                    If tab Is Nothing Then Continue For
                    CType(tab.View, ToolStripButton).Checked = (i = value)
                    If tab.AttachedControl IsNot Nothing Then
                        tab.AttachedControl.Visible = (i = value)
                        If i = value Then tab.AttachedControl.BringToFront()
                    End If
                Next
            End Set
        End Property

        Private Sub ShowTabs()
            Tabs.ShowIn(_strip.Items)
            For Each t In Tabs
                RemoveHandler t.Click, AddressOf TabClick
                AddHandler t.Click, AddressOf TabClick
            Next
            SelectedTabIndex = _selectedIndex
        End Sub

        Private Sub TabClick(sender As Object, e As EventArgs)
            SelectedTabIndex = Tabs.IndexOf(CType(sender, BaseItem))
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' docked first, so the panels fill the space below the strip
            _strip.SendToBack()
            SelectedTabIndex = _selectedIndex
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            SelectedTabIndex = _selectedIndex
        End Sub
    End Class

End Namespace
