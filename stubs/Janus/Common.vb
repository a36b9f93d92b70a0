' Stand-in for the Janus control library: Janus.Windows.Common (colour schemes, visual style manager, layout references).
' Styling is accepted and changes nothing: the controls draw as plain WinForms controls.
Namespace Janus.Windows.Common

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
        Managed_2
        BlueWhiteAndSilver
    End Enum

    Public Enum VisualStyle
        Standard
        Office2003
        Office2007
        Office2010
        VisualStudio2005
        VisualStudio2010
        OfficeXP
    End Enum

    Public Class JanusColorScheme
        Public Property Name As String
        Public Property ControlColor As Color
        Public Property HighlightTextColor As Color
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property OfficeCustomColor As Color
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class VisualStyleManager
        Inherits Component

        Public ReadOnly Property ColorSchemes As New List(Of JanusColorScheme)

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.Common.Layouts

    ''' <summary>Names a resource that a saved grid layout refers to.</summary>
    Public Class JanusLayoutReference
        Public Sub New(key As String)
        End Sub

        Public Property Instance As Object
    End Class

End Namespace
