Imports System.Drawing.Drawing2D

''' <summary>
''' Busy indicator: NumberSpoke spokes between InnerCircleRadius and OuterCircleRadius around the
''' centre; while Active, the dark spoke moves on every RotationSpeed milliseconds and the spokes
''' behind it fade out. StylePreset sets spokes, thickness and radii at once (Custom keeps them).
''' </summary>
Public Class LoadingCircle
    Inherits Control

    ''' <summary>
    ''' Custom changes nothing when chosen, so the current spokes and radii stay.
    ''' </summary>
    Public Enum StylePresets
        MacOSX
        Firefox
        IE7
        Custom
    End Enum

    ''' <summary>
    ''' The timer drives the animation, and Active maps directly to its Enabled flag. The default
    ''' step is 80 ms.
    ''' </summary>
    Private WithEvents _timer As New Timer With {.Interval = 80}
    ''' <summary>
    ''' Index of the darkest spoke, kept between 0 and NumberSpoke minus 1 by the Mod in the tick
    ''' handler.
    ''' </summary>
    Private _position As Integer
    Private _color As Color = Color.DarkGray
    ''' <summary>
    ''' These defaults equal the MacOSX preset.
    ''' </summary>
    Private _numberSpoke As Integer = 12
    Private _spokeThickness As Integer = 2
    Private _innerRadius As Integer = 5
    Private _outerRadius As Integer = 11
    Private _stylePreset As StylePresets = StylePresets.Custom

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Public Property Active As Boolean
        Get
            Return _timer.Enabled
        End Get
        Set(value As Boolean)
            _timer.Enabled = value
            ' Repainting at once switches between the pale idle look and the animated one.
            Invalidate()
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _color
        End Get
        Set(value As Color)
            _color = value
            Invalidate()
        End Set
    End Property

    Public Property NumberSpoke As Integer
        Get
            Return _numberSpoke
        End Get
        Set(value As Integer)
            ' A count of at least 1 keeps the Mod and the divisions in the tick handler and
            ' OnPaint from dividing by zero.
            _numberSpoke = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    Public Property SpokeThickness As Integer
        Get
            Return _spokeThickness
        End Get
        Set(value As Integer)
            _spokeThickness = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    Public Property InnerCircleRadius As Integer
        Get
            Return _innerRadius
        End Get
        Set(value As Integer)
            ' The radii are not checked. An inner radius larger than the outer one still draws a
            ' line between the two.
            _innerRadius = value
            Invalidate()
        End Set
    End Property

    Public Property OuterCircleRadius As Integer
        Get
            Return _outerRadius
        End Get
        Set(value As Integer)
            _outerRadius = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds per step.
    ''' </summary>
    Public Property RotationSpeed As Integer
        Get
            Return _timer.Interval
        End Get
        Set(value As Integer)
            ' RotationSpeed itself does not repaint; the next tick does.
            _timer.Interval = Math.Max(1, value)
        End Set
    End Property

    Public Property StylePreset As StylePresets
        Get
            Return _stylePreset
        End Get
        Set(value As StylePresets)
            ' The preset is only remembered. Setting single values afterwards does not switch it
            ' back to Custom.
            _stylePreset = value
            Select Case value
                Case StylePresets.MacOSX
                    SetLook(12, 2, 5, 11)
                Case StylePresets.Firefox
                    SetLook(9, 4, 6, 7)
                Case StylePresets.IE7
                    SetLook(24, 4, 8, 9)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The fields are written directly, so the clamping in the property setters is skipped and one
    ''' repaint covers all four changes.
    ''' </summary>
    Private Sub SetLook(spokes As Integer, thickness As Integer, inner As Integer, outer As Integer)
        _numberSpoke = spokes
        _spokeThickness = thickness
        _innerRadius = inner
        _outerRadius = outer
        Invalidate()
    End Sub

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        ' Wraps back to spoke 0 after the last one.
        _position = (_position + 1) Mod _numberSpoke
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim cx As Single = ClientSize.Width / 2.0F
        Dim cy As Single = ClientSize.Height / 2.0F
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        For i As Integer = 0 To _numberSpoke - 1
            ' Spoke i lies (i steps) behind the current position; an inactive circle is drawn pale.
            Dim behind As Integer = (_position - i + _numberSpoke) Mod _numberSpoke
            ' For example, with 12 spokes, the current spoke gets 255, the one 6 behind gets 255 -
            ' 1200 \ 12 = 155, and the one 11 behind gets 72. The alpha therefore never drops to
            ' 55 or below. An inactive circle draws all spokes at 60.
            Dim alpha As Integer = If(Active, 255 - behind * 200 \ _numberSpoke, 60)
            ' The spokes are evenly spaced from the right-hand side. Because screen y grows
            ' downward, a rising position moves the dark spoke clockwise.
            Dim angle As Double = 2 * Math.PI * i / _numberSpoke
            Dim dx As Single = CSng(Math.Cos(angle)), dy As Single = CSng(Math.Sin(angle))
            Using pen As New Pen(Color.FromArgb(alpha, _color), _spokeThickness) With {.StartCap = LineCap.Round, .EndCap = LineCap.Round}
                ' Each spoke runs along its direction from the inner radius to the outer one
                ' around the client centre.
                e.Graphics.DrawLine(pen, cx + dx * _innerRadius, cy + dy * _innerRadius, cx + dx * _outerRadius, cy + dy * _outerRadius)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Disposing the timer stops further ticks on a disposed control.
        If disposing Then _timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
