' Stand-in for the Janus control library: Janus.Windows.Ribbon (ribbon, commands, backstage, status bar, context menu, form adorner).
' The ribbon shows a menu line (File menu with the backstage commands, quick access commands, help button) and a
' TabControl with one page per tab; each group is a box of real clickable controls. Styling is accepted and changes nothing.
Imports Janus.Windows.EditControls

Namespace Janus.Windows.Ribbon

    Public Enum CommandSizeStyle
        [Default]
        Small
        Standard
    End Enum

    Public Enum CommandStyle
        [Default]
        ImageAndText
    End Enum

    Public Enum CommandMergeType
        [Default]
        Insert
    End Enum

    Public Enum PanelBehavior
        [Default]
        Alignment
    End Enum

    Public Enum OfficeColorScheme
        Blue
        Silver
        Black
        Custom
        System
        VistaBlue
        Office2007
        Managed
        BlueWhiteAndSilver
        [Public]
    End Enum

    Public Enum VisualStyle
        Office2K3
        Office2007
        Office2010
    End Enum

    Public Class CommandEventArgs
        Inherits EventArgs
    End Class

    Public Class TabEventArgs
        Inherits EventArgs

        Public Sub New(tab As RibbonTab)
            Me.Tab = tab
        End Sub

        Public ReadOnly Property Tab As RibbonTab
    End Class

    Public Class RibbonCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Friend Event ItemAdded(item As T)
        Friend Event Changed As EventHandler

        Public Sub AddRange(items As T())
            For Each i In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent ItemAdded(item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Common part of tabs, groups and commands: what a change of it has to show on its controls.</summary>
    Public MustInherit Class RibbonElement
        Private _text As String = ""
        Private _visible As Boolean = True

        Friend Event Changed As EventHandler

        Public Property Key As String
        Public Property Name As String

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Runs apply now and after every change, until the view is disposed.</summary>
        Friend Sub Bind(view As IComponent, apply As Action)
            apply()
            Dim h As EventHandler = Sub(s, e) apply()
            AddHandler Changed, h
            AddHandler view.Disposed, Sub(s, e) RemoveHandler Changed, h
        End Sub
    End Class

    Public MustInherit Class CommandBase
        Inherits RibbonElement

        Private _enabled As Boolean = True
        Private _icon As Icon
        Private _image As Image

        Public Event Click(sender As Object, e As CommandEventArgs)

        Public Property SizeStyle As CommandSizeStyle
        Public Property Style As CommandStyle

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                OnChanged()
            End Set
        End Property

        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                OnChanged()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                OnChanged()
            End Set
        End Property

        Friend ReadOnly Property ShownImage As Image
            Get
                If _image IsNot Nothing Then Return _image
                Return If(_icon Is Nothing, Nothing, New Icon(_icon, 16, 16).ToBitmap())
            End Get
        End Property

        Friend Overridable Sub PerformClick()
            If Enabled Then RaiseEvent Click(Me, New CommandEventArgs())
        End Sub

        ''' <summary>The control showing this command inside a ribbon group.</summary>
        Friend Overridable Function CreateView() As Control
            Dim l As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(0, 5, 0, 5)}
            Bind(l, Sub()
                        l.Text = Text
                        l.Image = ShownImage
                        l.ImageAlign = ContentAlignment.MiddleLeft
                        l.Visible = Visible
                    End Sub)
            Return l
        End Function

        ''' <summary>The item showing this command in a menu.</summary>
        Friend Overridable Function CreateMenuItem() As ToolStripItem
            Dim m As New ToolStripMenuItem()
            Bind(m, Sub() ApplyTo(m))
            AddHandler m.Click, Sub(s, e) PerformClick()
            Return m
        End Function

        Friend Overridable Sub ApplyTo(m As ToolStripMenuItem)
            m.Text = Text
            m.Image = ShownImage
            m.Enabled = Enabled
            m.Visible = Visible
        End Sub

        Protected Shared Function NewButton() As CheckBox
            Return New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True,
                .TextImageRelation = TextImageRelation.ImageBeforeText, .Margin = New Padding(1), .MinimumSize = New Size(0, 26)}
        End Function
    End Class

    Public Class ButtonCommand
        Inherits CommandBase

        Private _checked As Boolean

        Public Property CheckOnClick As Boolean

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                OnChanged()
            End Set
        End Property

        ''' <summary>With CheckOnClick, Checked toggles before Click is raised.</summary>
        Friend Overrides Sub PerformClick()
            If Not Enabled Then Return
            If CheckOnClick Then Checked = Not Checked
            MyBase.PerformClick()
        End Sub

        Friend Overrides Function CreateView() As Control
            Dim b = NewButton()
            Bind(b, Sub()
                        b.Text = Text
                        b.Image = ShownImage
                        b.Enabled = Enabled
                        b.Visible = Visible
                        b.Checked = Checked
                    End Sub)
            AddHandler b.Click, Sub(s, e) PerformClick()
            Return b
        End Function

        Friend Overrides Sub ApplyTo(m As ToolStripMenuItem)
            MyBase.ApplyTo(m)
            m.Checked = Checked
        End Sub
    End Class

    ''' <summary>A button that opens a menu of its Commands; without sub commands it raises Click.</summary>
    Public Class DropDownCommand
        Inherits CommandBase

        Public ReadOnly Property Commands As New RibbonCollection(Of CommandBase)

        Friend Overrides Function CreateView() As Control
            Dim b = NewButton()
            Bind(b, Sub()
                        b.Text = Text
                        b.Image = ShownImage
                        b.Enabled = Enabled
                        b.Visible = Visible
                    End Sub)
            AddHandler b.Click, Sub(s, e)
                                    If Commands.Count = 0 Then
                                        PerformClick()
                                        Return
                                    End If
                                    Dim menu As New ContextMenuStrip()
                                    For Each c In Commands
                                        menu.Items.Add(c.CreateMenuItem())
                                    Next
                                    AddHandler menu.Closed, Sub() menu.BeginInvoke(New Action(AddressOf menu.Dispose))
                                    menu.Show(b, New Point(0, b.Height))
                                End Sub
            Return b
        End Function

        Friend Overrides Function CreateMenuItem() As ToolStripItem
            Dim m = CType(MyBase.CreateMenuItem(), ToolStripMenuItem)
            For Each c In Commands
                m.DropDownItems.Add(c.CreateMenuItem())
            Next
            Return m
        End Function
    End Class

    Public Class LabelCommand
        Inherits CommandBase
    End Class

    Public Class SeparatorCommand
        Inherits CommandBase

        Friend Overrides Function CreateView() As Control
            Dim l As New System.Windows.Forms.Label With {.BorderStyle = BorderStyle.Fixed3D, .Width = 2, .Height = 54, .Margin = New Padding(3, 1, 3, 1)}
            Bind(l, Sub() l.Visible = Visible)
            Return l
        End Function

        Friend Overrides Function CreateMenuItem() As ToolStripItem
            Dim s As New ToolStripSeparator()
            Bind(s, Sub() s.Visible = Visible)
            Return s
        End Function
    End Class

    ''' <summary>Shows its Text as a caption in front of a hosted control.</summary>
    Public Class ContainerControlCommand
        Inherits CommandBase

        Public Property Control As Control
        Public Property ControlWidth As Integer

        Friend Overrides Function CreateView() As Control
            Dim p As New HostPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(2), .Hosted = Control}
            Dim l As New System.Windows.Forms.Label With {.AutoSize = True, .Padding = New Padding(0, 5, 0, 0)}
            p.Controls.Add(l)
            If Control IsNot Nothing Then
                If ControlWidth > 0 Then Control.Width = ControlWidth
                Control.Dock = DockStyle.None
                p.Controls.Add(Control)
            End If
            Bind(p, Sub()
                        l.Text = Text
                        l.Image = ShownImage
                        l.ImageAlign = ContentAlignment.MiddleLeft
                        p.Enabled = Enabled
                        p.Visible = Visible
                    End Sub)
            Return p
        End Function
    End Class

    ''' <summary>The hosted control belongs to the form: it leaves the view instead of being disposed with it.</summary>
    Friend Class HostPanel
        Inherits FlowLayoutPanel

        Friend Hosted As Control

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Hosted IsNot Nothing AndAlso Hosted.Parent Is Me Then Controls.Remove(Hosted)
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class TextBoxCommand
        Inherits ContainerControlCommand

        Public Sub New()
            Control = New TextBox With {.Width = 100}
        End Sub

        Public ReadOnly Property TextBox As TextBox
            Get
                Return CType(Control, TextBox)
            End Get
        End Property
    End Class

    Public Class ComboBoxCommand
        Inherits ContainerControlCommand

        Public Sub New()
            Control = New UIComboBox With {.Width = 100, .ComboStyle = ComboStyle.DropDownList}
        End Sub

        Public ReadOnly Property ComboBox As UIComboBox
            Get
                Return CType(Control, UIComboBox)
            End Get
        End Property
    End Class

    Public Class GalleryItem
        Public Property Text As String
        Public Property ImageIndex As Integer = -1

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>A list of items; choosing one sets SelectedItem and raises SelectedItemChanged.</summary>
    Public Class Gallery
        Inherits CommandBase

        Private _selected As GalleryItem

        Public Event SelectedItemChanged(sender As Object, e As EventArgs)

        Public Sub New()
            AddHandler GalleryItems.Changed, Sub(s, e) OnChanged()
        End Sub

        Public ReadOnly Property GalleryItems As New RibbonCollection(Of GalleryItem)
        Public Property ImageList As ImageList
        Public Property ImageSize As Size
        Public Property ItemsBackColor As Color
        Public Property MaxGalleryColumns As Integer

        Public Property SelectedItem As GalleryItem
            Get
                Return _selected
            End Get
            Set(value As GalleryItem)
                If value Is _selected Then Return
                _selected = value
                RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Overrides Function CreateView() As Control
            Dim lb As New ListBox With {.Width = 180, .Height = 54, .IntegralHeight = False}
            Bind(lb, Sub()
                         lb.Items.Clear()
                         lb.Items.AddRange(GalleryItems.ToArray())
                         If _selected IsNot Nothing Then lb.SelectedItem = _selected
                         lb.Visible = Visible
                     End Sub)
            AddHandler lb.SelectedIndexChanged, Sub(s, e)
                                                    If lb.SelectedItem IsNot Nothing Then SelectedItem = CType(lb.SelectedItem, GalleryItem)
                                                End Sub
            Return lb
        End Function
    End Class

    Public Class DialogButtonSuperTipSettings
        Public Property ImageListProvider As Object
    End Class

    Public Class SuperTipSettings
        Public Property AutoPopDelay As Integer
        Public Property Font As Font
        Public Property ImageList As ImageList
    End Class

    Public Class RibbonGroup
        Inherits RibbonElement

        Public ReadOnly Property Commands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property DialogButtonSuperTipSettings As New DialogButtonSuperTipSettings
        Public Property Icon As Icon
        Public Property MergeOrder As Integer
        Public Property MergeType As CommandMergeType

        ''' <summary>A box with the group's caption holding the command controls in columns of two; a separator has a column of its own.</summary>
        Friend Function CreateView() As Control
            Dim box As New GroupBox With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Margin = New Padding(2, 0, 2, 0)}
            Dim row As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .Location = New Point(3, 14)}
            Dim col As FlowLayoutPanel = Nothing
            Dim lastWasSeparator = False
            For Each c In Commands
                Dim isSeparator = TypeOf c Is SeparatorCommand
                If col Is Nothing OrElse col.Controls.Count = 2 OrElse isSeparator OrElse lastWasSeparator Then
                    col = New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True,
                        .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Margin = Padding.Empty}
                    row.Controls.Add(col)
                End If
                col.Controls.Add(c.CreateView())
                lastWasSeparator = isSeparator
            Next
            box.Controls.Add(row)
            Bind(box, Sub()
                          box.Text = Text
                          box.Visible = Visible
                      End Sub)
            Return box
        End Function
    End Class

    Public Class RibbonTab
        Inherits RibbonElement

        Public ReadOnly Property Groups As New RibbonCollection(Of RibbonGroup)
        Public Property ImageKey As String
    End Class

    ''' <summary>Tabs that the ribbon shows after its own while Active is True.</summary>
    Public Class RibbonContextualTab
        Inherits RibbonElement

        Private _active As Boolean

        Public ReadOnly Property Tabs As New RibbonCollection(Of RibbonTab)
        Public Property BackColor As Color

        Public Property Active As Boolean
            Get
                Return _active
            End Get
            Set(value As Boolean)
                _active = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class BackstageMenu
        Inherits RibbonElement
    End Class

    Public Class ControlBoxMenu
        Public ReadOnly Property LeftCommands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property BottomCommands As New RibbonCollection(Of CommandBase)
        Public Property LeftPanelWidth As Integer
    End Class

    ''' <summary>The panel of controls that a BackstageTab shows.</summary>
    Public Class BackstageTabControl
        Inherits Panel
    End Class

    ''' <summary>File menu entry that opens its TabPage in a window of its own.</summary>
    Public Class BackstageTab
        Inherits CommandBase

        Public Property TabPage As BackstageTabControl
        Public Property Font As Font

        Friend Overrides Sub PerformClick()
            If TabPage Is Nothing Then Return
            Using f As New Form With {.Text = Text, .ClientSize = TabPage.Size, .StartPosition = FormStartPosition.CenterParent, .ShowInTaskbar = False}
                TabPage.Dock = DockStyle.Fill
                f.Controls.Add(TabPage)
                f.ShowDialog()
                f.Controls.Remove(TabPage)
            End Using
        End Sub
    End Class

    Public Class Ribbon
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly _menu As New MenuStrip With {.Dock = DockStyle.Top}
        Private ReadOnly _file As New ToolStripMenuItem
        Private ReadOnly _tabControl As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly _pages As New Dictionary(Of RibbonTab, TabPage)
        Private ReadOnly _mergedViews As New List(Of Control)
        Private _merged As Ribbon
        Private _initializing As Boolean
        Private _suppress As Boolean
        Private _minimized As Boolean

        Public Event SelectedTabChanged(sender As Object, e As TabEventArgs)

        Public Sub New()
            Dock = DockStyle.Top
            Controls.Add(_tabControl)
            Controls.Add(_menu)
            _menu.Items.Add(_file)
            BackstageMenu.Bind(_file, Sub() _file.Text = If(BackstageMenu.Text = "", "File", BackstageMenu.Text))
            AddHandler BackstageCommands.ItemAdded, Sub(c) _file.DropDownItems.Add(c.CreateMenuItem())
            AddHandler ControlBoxMenu.LeftCommands.ItemAdded, Sub(c) _file.DropDownItems.Add(c.CreateMenuItem())
            AddHandler ControlBoxMenu.BottomCommands.ItemAdded, Sub(c) _file.DropDownItems.Add(c.CreateMenuItem())
            AddHandler QuickAccessCommands.ItemAdded, Sub(c) _menu.Items.Add(c.CreateMenuItem())
            Dim help = HelpButton.CreateMenuItem()
            help.Alignment = ToolStripItemAlignment.Right
            help.DisplayStyle = ToolStripItemDisplayStyle.Image
            _menu.Items.Add(help)
            AddHandler Tabs.ItemAdded, Sub(t) AddHandler t.Changed, Sub() RefreshTabs()
            AddHandler Tabs.Changed, Sub() RefreshTabs()
            AddHandler ContextualTabs.ItemAdded, Sub(t) AddHandler t.Changed, Sub() RefreshTabs()
            AddHandler _tabControl.DoubleClick, Sub() Minimized = Not Minimized
            AddHandler _tabControl.SelectedIndexChanged, Sub()
                                                       If Not _suppress AndAlso SelectedTab IsNot Nothing Then RaiseEvent SelectedTabChanged(Me, New TabEventArgs(SelectedTab))
                                                   End Sub
        End Sub

        Public ReadOnly Property Tabs As New RibbonCollection(Of RibbonTab)
        Public ReadOnly Property ContextualTabs As New RibbonCollection(Of RibbonContextualTab)
        Public ReadOnly Property BackstageCommands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property QuickAccessCommands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property BackstageMenu As New BackstageMenu
        Public ReadOnly Property ControlBoxMenu As New ControlBoxMenu
        Public ReadOnly Property HelpButton As New ButtonCommand
        Public ReadOnly Property SuperTipComponent As New SuperTipSettings
        ''' <summary>Saved backstage layout of the designer: accepted and not used.</summary>
        Public Property BackstageMenuData As String
        Public Property EnableGlassEffect As Boolean
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle

        Public Property SelectedTab As RibbonTab
            Get
                Return If(_tabControl.SelectedTab Is Nothing, Nothing, CType(_tabControl.SelectedTab.Tag, RibbonTab))
            End Get
            Set(value As RibbonTab)
                Dim page = _tabControl.TabPages.Cast(Of TabPage)().FirstOrDefault(Function(p) p.Tag Is value)
                If page IsNot Nothing Then _tabControl.SelectedTab = page
            End Set
        End Property

        ''' <summary>A minimized ribbon shows only its menu line and the tab headers; a double click on a tab toggles it.</summary>
        Public Property Minimized As Boolean
            Get
                Return _minimized
            End Get
            Set(value As Boolean)
                _minimized = value
                Height = 0
            End Set
        End Property

        ' The ribbon keeps its own height: two rows of commands, or only the headers when minimized.
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            MyBase.SetBoundsCore(x, y, width, If(_menu Is Nothing, height, If(_minimized, _menu.Height + _tabControl.ItemSize.Height + 4, 156)), specified)
        End Sub

        Private Function BuildPage(tab As RibbonTab) As TabPage
            Dim page As New TabPage With {.Tag = tab}
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
            page.Controls.Add(flow)
            For Each g In tab.Groups
                flow.Controls.Add(g.CreateView())
            Next
            tab.Bind(page, Sub() page.Text = tab.Text)
            Return page
        End Function

        ''' <summary>Shows the visible own tabs, then the tabs of active contextual tabs, then the merged ribbon's own tabs.</summary>
        Private Sub RefreshTabs()
            If _initializing Then Return
            ' Contextual tabs may be switched from a worker thread: the pages are changed on the ribbon's own thread.
            If InvokeRequired Then
                BeginInvoke(New Action(AddressOf RefreshTabs))
                Return
            End If
            Dim wanted As New List(Of TabPage)
            Dim own = Tabs.Concat(ContextualTabs.Where(Function(c) c.Active).SelectMany(Function(c) c.Tabs))
            For Each t In own.Where(Function(x) x.Visible)
                If Not _pages.ContainsKey(t) Then _pages(t) = BuildPage(t)
                wanted.Add(_pages(t))
            Next
            wanted.AddRange(_mergedViews.OfType(Of TabPage)())
            Dim selected = _tabControl.SelectedTab
            _suppress = True
            Try
                For Each p In _tabControl.TabPages.Cast(Of TabPage)().Except(wanted).ToList()
                    _tabControl.TabPages.Remove(p)
                Next
                For i = 0 To wanted.Count - 1
                    If i >= _tabControl.TabPages.Count OrElse _tabControl.TabPages(i) IsNot wanted(i) Then
                        _tabControl.TabPages.Remove(wanted(i))
                        _tabControl.TabPages.Insert(i, wanted(i))
                    End If
                Next
                If selected IsNot Nothing AndAlso wanted.Contains(selected) Then _tabControl.SelectedTab = selected
            Finally
                _suppress = False
            End Try
        End Sub

        ''' <summary>Shows the groups of the other ribbon's tabs: in the own tab with the same key, else in a tab of their own.</summary>
        Public Sub MergeRibbon(other As Ribbon)
            If other Is _merged Then Return
            UnmergeRibbon()
            _merged = other
            If other Is Nothing Then Return
            For Each t In other.Tabs.Where(Function(x) x.Visible)
                Dim target = _pages.Where(Function(kv) _tabControl.TabPages.Contains(kv.Value) AndAlso String.Equals(kv.Key.Key, t.Key, StringComparison.OrdinalIgnoreCase)) _
                                   .Select(Function(kv) kv.Value).FirstOrDefault()
                If target Is Nothing Then
                    _mergedViews.Add(BuildPage(t))
                Else
                    Dim flow = target.Controls(0)
                    For Each g In t.Groups
                        Dim v = g.CreateView()
                        flow.Controls.Add(v)
                        _mergedViews.Add(v)
                    Next
                End If
            Next
            RefreshTabs()
        End Sub

        Public Sub UnmergeRibbon()
            _merged = Nothing
            Dim views = _mergedViews.ToList()
            _mergedViews.Clear()
            RefreshTabs()
            For Each v In views
                v.Parent?.Controls.Remove(v)
                v.Dispose()
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            RefreshTabs()
        End Sub
    End Class

    Public Class StatusBarPanel
        Inherits CommandBase

        Private _autoSize As StatusBarPanelAutoSize

        Public Property PanelBehavior As PanelBehavior

        ''' <summary>Spring fills the free width of the status bar.</summary>
        Public Property AutoSize As StatusBarPanelAutoSize
            Get
                Return _autoSize
            End Get
            Set(value As StatusBarPanelAutoSize)
                _autoSize = value
                OnChanged()
            End Set
        End Property

        Friend Function CreateStatusItem() As ToolStripStatusLabel
            Dim l As New ToolStripStatusLabel With {.TextAlign = ContentAlignment.MiddleLeft}
            Bind(l, Sub()
                        l.Text = Text
                        l.Spring = AutoSize = StatusBarPanelAutoSize.Spring
                        l.Visible = Visible
                    End Sub)
            AddHandler l.Click, Sub(s, e) PerformClick()
            Return l
        End Function
    End Class

    Public Class RibbonStatusBar
        Inherits StatusStrip

        Public Sub New()
            AddHandler LeftPanelCommands.ItemAdded, Sub(c) Items.Add(CType(c, StatusBarPanel).CreateStatusItem())
            AddHandler RightPanelCommands.ItemAdded, Sub(c) Items.Add(CType(c, StatusBarPanel).CreateStatusItem())
        End Sub

        Public ReadOnly Property LeftPanelCommands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property RightPanelCommands As New RibbonCollection(Of CommandBase)
        Public ReadOnly Property SuperTipComponent As New SuperTipSettings
        Public Property ShowToolTips As Boolean
        Public Property UseCompatibleTextRendering As Boolean
        Public Property OfficeColorScheme As OfficeColorScheme
    End Class

    ''' <summary>A context menu whose items are its Commands.</summary>
    Public Class RibbonContextMenu
        Inherits ContextMenuStrip

        Public Sub New(container As IContainer)
            MyBase.New(container)
            AddHandler Commands.ItemAdded, Sub(c) Items.Add(c.CreateMenuItem())
        End Sub

        Public ReadOnly Property Commands As New RibbonCollection(Of CommandBase)
    End Class

    ''' <summary>Office frame styling for a form: accepted, the form keeps its normal frame.</summary>
    Public Class OfficeFormAdorner
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public Property Form As Form
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property OfficeCustomColor As Color
        Public Property VisualStyle As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
