' Stand-in for the Pintexx pinEdit HTML editor control (Pintexx.Components.Desktop.pinEdit): the HTML is edited as
' text in a multiline TextBox; toolbar buttons from ConfigToolbar/CustomToolbarCode raise CustomAction.
Namespace Pintexx.Components.Desktop.pinEdit

    Public Class pinEditWinFormControl
        Inherits UserControl

        Public Enum enStyle
            Custom
            Office2010
        End Enum

        Public Enum enHtmlMode
            XHTML
        End Enum

        Public Enum enPDFResolution
            pRes300
        End Enum

        Public Enum enReturnMode
            ReturnHtml
            ReturnText
        End Enum

        Public Enum enXHTMLType
            BODY
        End Enum

        Public Enum enToolbarConfiguration
            [Default]
        End Enum

        Public Enum enTextMode
            RichText
        End Enum

        Public Enum enUserMode
            html
        End Enum

        Private ReadOnly _toolbar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly _box As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Both,
                                                    .AcceptsReturn = True, .AcceptsTab = True, .WordWrap = False}
        Private _configToolbar As String = ""
        Private _customToolbarCode As String = ""

        ''' <summary>Raised with the key of the toolbar button that was clicked.</summary>
        Public Event CustomAction(sender As Object, Key As String)
        ''' <summary>Raised when the editor has loaded and after Initialize; the text can be set then.</summary>
        Public Event Ready(sender As Object)

        Public Sub New()
            Controls.Add(_box)
            Controls.Add(_toolbar)
            AddHandler _box.KeyDown, AddressOf BoxKeyDown
        End Sub

        ''' <summary>
        ''' Text is the box content exactly as typed, and ReturnMode is stored but never applied.
        ''' ReturnText therefore still gives the markup here, unlike the real editor, which returns
        ''' plain text in that mode.
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        ''' <summary>Inserts the HTML at the caret, in place of any selection.</summary>
        Public Sub EditInsertHtml(html As String)
            _box.SelectedText = html
        End Sub

        Public Sub Initialize()
            ShowToolbar()
            RaiseEvent Ready(Me)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            Initialize()
        End Sub

        ''' <summary>Key presses in the text reach the control's KeyDown; a handled key is not typed.</summary>
        Private Sub BoxKeyDown(sender As Object, e As KeyEventArgs)
            OnKeyDown(e)
            If e.Handled Then e.SuppressKeyPress = True
        End Sub

        ''' <summary>
        ''' Toolbar entries: "key" or "key=Caption", separated by ";" or line breaks, first those of
        ''' ConfigToolbar, then those of CustomToolbarCode.
        ''' </summary>
        Private Sub ShowToolbar()
            _toolbar.Items.Clear()
            For Each entry In (_configToolbar & vbLf & _customToolbarCode).Split({";"c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts = entry.Split({"="c}, 2)
                Dim key = parts(0).Trim()
                If key = "" Then Continue For
                Dim button As New ToolStripButton(If(parts.Length > 1, parts(1).Trim(), key))
                AddHandler button.Click, Sub() RaiseEvent CustomAction(Me, key)
                _toolbar.Items.Add(button)
            Next
            _toolbar.Visible = _toolbar.Items.Count > 0
        End Sub

        Public Property ConfigToolbar As String
            Get
                Return _configToolbar
            End Get
            Set(value As String)
                _configToolbar = If(value, "") : ShowToolbar()
            End Set
        End Property

        Public Property CustomToolbarCode As String
            Get
                Return _customToolbarCode
            End Get
            Set(value As String)
                _customToolbarCode = If(value, "") : ShowToolbar()
            End Set
        End Property

        Public Property Language As String
        Public Property LicenseKey As String
        Public Property PDFLicenseKey As String
        Public Property Design As enStyle
        Public Property Ruler As Boolean
        Public Property Menu As Boolean
        Public Property SideBar As Boolean
        Public Property DebugMode As Boolean
        Public Property HierarchyBar As Boolean
        Public Property AutoFocus As Boolean
        Public Property UseFontTagFormatting As Boolean
        Public Property UseOnlyStyleFormatting As Boolean
        Public Property ModeToolbar As enToolbarConfiguration
        Public Property AttributeArea As Boolean
        Public Property TextMode As enTextMode
        Public Property UserMode As enUserMode
        Public Property ReturnMode As enReturnMode
        Public Property HtmlMode As enHtmlMode
        Public Property XHTMLType As enXHTMLType
        Public Property EditorDirectory As String
        Public Property ToolbarXMLPath As String
        Public Property DocumentWidth As String
        Public Property SpellDelay As Long
        Public Property PdfAuthor As String
        Public Property PdfCreator As String
        Public Property PdfFooter As String
        Public Property PdfFooterHeight As Single
        Public Property PdfHeader As String
        Public Property PdfHeaderHeight As Single
        Public Property PdfKeyWords As String
        Public Property PdfMarginBottom As Single
        Public Property PdfMarginLeft As Single
        Public Property PdfMarginRight As Single
        Public Property PdfMarginTop As Single
        Public Property PdfOutputFileName As String
        Public Property PdfOutputPath As String
        Public Property PdfResolution As enPDFResolution
        Public Property PdfSubject As String
        Public Property PdfTitle As String

    End Class

End Namespace
