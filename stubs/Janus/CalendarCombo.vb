' Stand-in for the Janus control library: Janus.Windows.CalendarCombo (a date/time picker).
Namespace Janus.Windows.CalendarCombo

    Public Enum DateFormat
        [Short]
        [Long]
        Time
        Custom
    End Enum

    Public Enum OfficeColorScheme
        Blue
        Silver
        Black
        Custom
        Office2007
        Gray
        Managed
    End Enum

    Public Enum VisualStyle
        Standard
        Office2007
        Office2010
    End Enum

    Public Class DropDownCalendarSettings
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
    End Class

    ''' <summary>A DateTimePicker; Value is the chosen date.</summary>
    Public Class CalendarCombo
        Inherits DateTimePicker

        Private _dateFormat As DateFormat = DateFormat.Short

        Public ReadOnly Property DropDownCalendar As New DropDownCalendarSettings
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        ''' <summary>
        ''' This is kept but never read here, so a manager's colour schemes do not restyle this
        ''' control as they would in the Janus library.
        ''' </summary>
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
        Public Property TodayButtonText As String
        Public Property DropDownRows As Integer
        Public Property MinuteIncrement As Integer
        Public Property ShowDropDown As Boolean = True

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Property DateFormat As DateFormat
            Get
                Return _dateFormat
            End Get
            Set(value As DateFormat)
                _dateFormat = value
                If value = DateFormat.Time Then
                    ' times show without seconds, as CustomFormat says where it is set
                    If String.IsNullOrEmpty(CustomFormat) Then CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
                    Format = DateTimePickerFormat.Custom
                Else
                    Format = CType([Enum].Parse(GetType(DateTimePickerFormat), value.ToString()), DateTimePickerFormat)
                End If
            End Set
        End Property
    End Class

End Namespace
