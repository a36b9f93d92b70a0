' Stand-in for the DevComponents DotNetBar UI library (namespaces DevComponents.DotNetBar.Metro and .Metro.ColorTables):
' the Metro form, caption shell, toolbar and status bar, on plain WinForms controls.
Namespace DevComponents.DotNetBar.Metro

    Public Class MetroAppForm
        Inherits Form
    End Class

    ''' <summary>Caption area above the toolbar; its texts and fonts are kept.</summary>
    Public Class MetroShell
        Inherits Panel

        Public Class ShellTexts
            Public Property MaximizeRibbonText As String
            Public Property MinimizeRibbonText As String
            Public Property QatAddItemText As String
            Public Property QatCustomizeMenuLabel As String
            Public Property QatCustomizeText As String
            Public Property QatDialogAddButton As String
            Public Property QatDialogCancelButton As String
            Public Property QatDialogCaption As String
            Public Property QatDialogCategoriesLabel As String
            Public Property QatDialogOkButton As String
            Public Property QatDialogPlacementCheckbox As String
            Public Property QatDialogRemoveButton As String
            Public Property QatPlaceAboveRibbonText As String
            Public Property QatPlaceBelowRibbonText As String
            Public Property QatRemoveItemText As String
        End Class

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property SystemText As New ShellTexts
        Public Property CaptionVisible As Boolean
        Public Property HelpButtonText As String
        Public Property KeyTipsFont As Font
        Public Property SettingsButtonVisible As Boolean
        Public Property TabStripFont As Font
    End Class

    Public Class MetroToolbar
        Inherits ItemStripControl
        Public Property ExpandButtonVisible As Boolean
        Public Property ItemSpacing As Integer
    End Class

    Public Class MetroStatusBar
        Inherits ItemStripControl
        Public Property ThemeAware As Boolean
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables

    ''' <summary>Colours for the style manager's generated scheme; not used for drawing here.</summary>
    Public Class MetroColorGeneratorParameters
        Public Sub New(canvasColor As Color, baseColor As Color)
        End Sub
    End Class

End Namespace
