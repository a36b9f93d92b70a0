' Stand-in for the Janus control library: Janus.Windows.Schedule (a day/week/month list of appointments and a month calendar).
Namespace Janus.Windows.Schedule

    ''' <summary>Both spellings name the same views.</summary>
    Public Enum ScheduleView
        Day
        Week
        Workweek
        Month
        DayView = Day
        WeekView = Week
        WorkWeekView = Workweek
    End Enum

    Public Enum AllowAppointmentDrag
        None
        No = None
    End Enum

    Public Enum ScheduleDayOfWeek
        Sunday
        Monday
        Tuesday
        Wednesday
        Thursday
        Friday
        Saturday
    End Enum

    Public Enum TimeFormat
        [Default]
        HHmm
    End Enum

    Public Enum CalendarSelectionStyle
        [Default]
        WeekWorkDaysOnly
    End Enum

    Public Enum OfficeColorScheme
        Blue
        Silver
        Black
        BlueWhiteAndSilver
    End Enum

    Public Enum VisualStyle
        Standard
        Office2007
    End Enum

    Public Class ScheduleAppointment
        Public Sub New()
        End Sub

        Public Sub New(startTime As Date, endTime As Date)
            Me.StartTime = startTime
            Me.EndTime = endTime
        End Sub

        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Text As String
        Public Property Description As String
        Public Property BorderColor As Color
    End Class

    Public Class ScheduleAppointmentCollection
        Inherits System.Collections.ObjectModel.Collection(Of ScheduleAppointment)

        Friend Event Changed As EventHandler

        Protected Overrides Sub InsertItem(index As Integer, item As ScheduleAppointment)
            MyBase.InsertItem(index, item)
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

    Public Class AppointmentEventArgs
        Inherits EventArgs

        Public Sub New(appointment As ScheduleAppointment)
            Me.Appointment = appointment
        End Sub

        Public ReadOnly Property Appointment As ScheduleAppointment
    End Class

    ''' <summary>Lists the appointments that touch the shown days (Date and View), in time order.</summary>
    Public Class Schedule
        Inherits UserControl
        Implements ISupportInitialize

        ''' <summary>
        ''' This stub shows appointments as rows in a details ListView under a date label, not as
        ''' the time-grid day, week and month layout that the Janus control draws.
        ''' </summary>
        Private ReadOnly _list As New ListView With {.Dock = DockStyle.Fill, .View = System.Windows.Forms.View.Details, .FullRowSelect = True, .HideSelection = False}
        Private ReadOnly _header As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
        Private _date As Date = Today
        Private _view As ScheduleView = ScheduleView.Day
        Private _firstDay As ScheduleDayOfWeek = ScheduleDayOfWeek.Monday

        Public Event AppointmentDoubleClick(sender As Object, e As AppointmentEventArgs)
        Public Event SelectedAppointmentsChanged(sender As Object, e As EventArgs)
        Public Event SelectedDaysChanged(sender As Object, e As EventArgs)

        Public Sub New()
            _list.Columns.Add("Start", 120)
            _list.Columns.Add("End", 120)
            _list.Columns.Add("Subject", 300)
            Controls.Add(_list)
            Controls.Add(_header)
            AddHandler Appointments.Changed, Sub(s, e) RefreshList()
            AddHandler _list.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedAppointmentsChanged(Me, EventArgs.Empty)
            AddHandler _list.DoubleClick, AddressOf List_DoubleClick
            ShowDays()
        End Sub

        Public ReadOnly Property Appointments As New ScheduleAppointmentCollection
        ''' <summary>The days shown.</summary>
        Public ReadOnly Property Dates As New List(Of Date)
        ''' <summary>
        ''' In this stub, the working hours, drag, resize, delete, edit, colour, time-format, scroll
        ''' and visual-style settings are only stored and change nothing on screen. The Janus
        ''' control uses them for its working-hours display, its editing and its look.
        ''' </summary>
        Public Property WorkStartTime As TimeSpan
        Public Property WorkEndTime As TimeSpan
        Public Property AllowAppointmentDrag As AllowAppointmentDrag
        Public Property AllowDayResize As Boolean
        Public Property AllowDelete As Boolean
        Public Property AllowDragInNonWorkingTime As Boolean
        Public Property AllowEdit As Boolean
        Public Property ColorScheme As String
        Public Property TimeFormat As TimeFormat
        Public Property VerticalScrollPosition As Integer
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Property [Date] As Date
            Get
                Return _date
            End Get
            Set(value As Date)
                _date = value.Date
                ShowDays()
            End Set
        End Property

        Public Property View As ScheduleView
            Get
                Return _view
            End Get
            Set(value As ScheduleView)
                _view = value
                ShowDays()
            End Set
        End Property

        Public Property FirstDayOfWeek As ScheduleDayOfWeek
            Get
                Return _firstDay
            End Get
            Set(value As ScheduleDayOfWeek)
                _firstDay = value
                ShowDays()
            End Set
        End Property

        ''' <summary>From the first shown day to the end of the last one.</summary>
        Public ReadOnly Property SelectedDays As SelectionRange
            Get
                Return New SelectionRange(Dates.First(), Dates.Last().AddDays(1))
            End Get
        End Property

        Public ReadOnly Property SelectedAppointments As List(Of ScheduleAppointment)
            Get
                Return _list.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) CType(i.Tag, ScheduleAppointment)).ToList()
            End Get
        End Property

        Private Sub ShowDays()
            Dim first As Date = _date
            Dim count As Integer = 1
            Select Case _view
                Case ScheduleView.Week
                    first = _date.AddDays(-((7 + _date.DayOfWeek - _firstDay) Mod 7))
                    count = 7
                Case ScheduleView.Workweek
                    first = _date.AddDays(-((7 + _date.DayOfWeek - DayOfWeek.Monday) Mod 7))
                    count = 5
                Case ScheduleView.Month
                    first = New Date(_date.Year, _date.Month, 1)
                    count = Date.DaysInMonth(_date.Year, _date.Month)
            End Select
            Dates.Clear()
            For i = 0 To count - 1
                Dates.Add(first.AddDays(i))
            Next
            _header.Text = If(count = 1, first.ToLongDateString(), first.ToShortDateString() & " - " & Dates.Last().ToShortDateString())
            RefreshList()
            RaiseEvent SelectedDaysChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub RefreshList()
            Dim range = SelectedDays
            _list.BeginUpdate()
            _list.Items.Clear()
            For Each a In Appointments.Where(Function(x) x.StartTime < range.End AndAlso x.EndTime >= range.Start).OrderBy(Function(x) x.StartTime)
                Dim item = _list.Items.Add(a.StartTime.ToString("g"))
                item.SubItems.Add(a.EndTime.ToString("g"))
                item.SubItems.Add(a.Text)
                item.Tag = a
            Next
            _list.EndUpdate()
        End Sub

        Private Sub List_DoubleClick(sender As Object, e As EventArgs)
            If _list.SelectedItems.Count > 0 Then RaiseEvent AppointmentDoubleClick(Me, New AppointmentEventArgs(CType(_list.SelectedItems(0).Tag, ScheduleAppointment)))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A month calendar; picking a date moves the linked Schedule to it.</summary>
    Public Class Calendar
        Inherits MonthCalendar
        Implements ISupportInitialize

        Public Event CurrentDateChanged(sender As Object, e As EventArgs)
        Public Event DatesChanged(sender As Object, e As EventArgs)

        Public Property Schedule As Schedule
        Public Property SelectionStyle As CalendarSelectionStyle
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        ''' <summary>Month shown first.</summary>
        Public Property FirstMonth As Date
            Get
                Return New Date(SelectionStart.Year, SelectionStart.Month, 1)
            End Get
            Set(value As Date)
                SetDate(value)
            End Set
        End Property

        Protected Overrides Sub OnDateChanged(e As DateRangeEventArgs)
            MyBase.OnDateChanged(e)
            If Schedule IsNot Nothing Then Schedule.Date = e.Start
            RaiseEvent CurrentDateChanged(Me, EventArgs.Empty)
            RaiseEvent DatesChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
