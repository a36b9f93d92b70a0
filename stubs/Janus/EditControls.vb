' Stand-in for the Janus control library: Janus.Windows.EditControls (buttons, check boxes, combo box, group box, colour button, progress bar).
' Each control is the matching plain WinForms control; OfficeColorScheme/VisualStyle/VisualStyleManager are accepted and change nothing.
Imports Janus.Windows.UI

Namespace Janus.Windows.EditControls

    Public Enum ImageHorizontalAlignment
        Empty
        Near
        Center
        Far
    End Enum

    Public Enum TextAlignment
        Empty
        Near
        Center
        Far
    End Enum

    Public Enum FrameStyle
        [Default]
        Group
        None
        [Single]
        Thin
        Top
    End Enum

    Public Enum BackgroundStyle
        [Default]
        Panel
    End Enum

    Public Enum ComboStyle
        Combo
        DropDownList
    End Enum

    Public Class UIButton
        Inherits Button

        Private _icon As Icon

        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
        Public Property ImageHorizontalAlignment As ImageHorizontalAlignment
        Public Property TextHorizontalAlignment As TextAlignment
        Public Property ImageSize As Size

        ''' <summary>The icon is shown as the button image, in front of the text.</summary>
        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                Image = If(value Is Nothing, Nothing, value.ToBitmap())
                TextImageRelation = TextImageRelation.ImageBeforeText
            End Set
        End Property
    End Class

    Public Class UICheckBox
        Inherits CheckBox

        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    Public Class UIRadioButton
        Inherits RadioButton

        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    Public Class UIComboBoxItem
        Public Sub New(text As String, value As Object)
            Me.Text = text
            Me.Value = value
        End Sub

        Public ReadOnly Property Text As String
        Public ReadOnly Property Value As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>Items of a UIComboBox: each entry has a text to show and a value.</summary>
    Public Class UIComboBoxItemCollection
        Private ReadOnly _box As ComboBox

        Friend Sub New(box As ComboBox)
            _box = box
        End Sub

        Public Function Add(text As String) As UIComboBoxItem
            Return Add(text, text)
        End Function

        Public Function Add(text As String, value As Object) As UIComboBoxItem
            Dim item As New UIComboBoxItem(text, value)
            _box.Items.Add(item)
            Return item
        End Function

        Public Sub Clear()
            _box.Items.Clear()
        End Sub
    End Class

    Public Class UIComboBox
        Inherits ComboBox

        Public Sub New()
            Items = New UIComboBoxItemCollection(Me)
        End Sub

        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Property ComboStyle As ComboStyle
            Get
                Return If(DropDownStyle = ComboBoxStyle.DropDownList, ComboStyle.DropDownList, ComboStyle.Combo)
            End Get
            Set(value As ComboStyle)
                DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>Value of the selected item (Nothing when none is selected).</summary>
        Public Shadows ReadOnly Property SelectedValue As Object
            Get
                Dim item = TryCast(SelectedItem, UIComboBoxItem)
                Return If(item Is Nothing, Nothing, item.Value)
            End Get
        End Property
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public Property FrameStyle As FrameStyle
        Public Property BackgroundStyle As BackgroundStyle
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UIProgressBar
        Inherits ProgressBar

        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    Public Class UIColorEntry
        Public Sub New(color As Color)
            Me.Color = color
        End Sub

        Public ReadOnly Property Color As Color
    End Class

    Public Class UIColorEntryCollection
        Inherits List(Of UIColorEntry)

        ''' <summary>The entry showing this colour, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(color As Color) As UIColorEntry
            Get
                Return Find(Function(e) e.Color.ToArgb() = color.ToArgb())
            End Get
        End Property
    End Class

    ''' <summary>Palette settings of a UIColorButton; its entries are offered in the colour dialog.</summary>
    Public Class UIColorPicker
        Inherits Control

        Public Sub New()
            For Each c In {Color.Black, Color.White, Color.Gray, Color.Silver, Color.Red, Color.Maroon, Color.Yellow, Color.Olive,
                           Color.Lime, Color.Green, Color.Aqua, Color.Teal, Color.Blue, Color.Navy, Color.Fuchsia, Color.Purple}
                ColorEntries.Add(New UIColorEntry(c))
            Next
        End Sub

        Public ReadOnly Property ColorEntries As New UIColorEntryCollection
        Public Property SelectedColor As Color
        Public Property ShowMoreColorsButton As Boolean = True
        Public Property MoreColorsButtonText As String
        Public Property BorderStyle As Janus.Windows.UI.BorderStyle
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    ''' <summary>A button showing its colour; a click opens a colour dialog to choose another.</summary>
    Public Class UIColorButton
        Inherits Button

        Private _color As Color

        Public ReadOnly Property ColorPicker As New UIColorPicker
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Property SelectedColor As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                _color = value
                BackColor = If(value.IsEmpty, SystemColors.Control, value)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            Using dlg As New ColorDialog With {.Color = SelectedColor, .AllowFullOpen = ColorPicker.ShowMoreColorsButton,
                    .CustomColors = ColorPicker.ColorEntries.Select(Function(c) ColorTranslator.ToWin32(c.Color)).ToArray()}
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    SelectedColor = dlg.Color
                    ColorPicker.SelectedColor = dlg.Color
                End If
            End Using
            MyBase.OnClick(e)
        End Sub
    End Class

End Namespace
