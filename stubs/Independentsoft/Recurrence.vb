' Stand-in for the EWS client library (Independentsoft.Exchange): recurrence of appointments, written from
' the program's calls. The store expands a series into its occurrences from the pattern and range.
Imports System.Xml.Serialization

Namespace Independentsoft.Exchange

    Public Enum DayOfWeek
        Sunday
        Monday
        Tuesday
        Wednesday
        Thursday
        Friday
        Saturday
    End Enum

    Public Enum DayOfWeekIndex
        First
        Second
        Third
        Fourth
        Last
    End Enum

    Public Enum Month
        January = 1
        February
        March
        April
        May
        June
        July
        August
        September
        October
        November
        December
    End Enum

    Public Class Recurrence
        Public Property Pattern As RecurrencePattern
        Public Property Range As RecurrenceRange

        ''' <summary>Start times of the occurrences (time of day taken from first), in order; at most 1000.</summary>
        Friend Function Starts(first As Date) As List(Of Date)
            Dim result As New List(Of Date)
            If Pattern Is Nothing OrElse Range Is Nothing Then Return result
            Dim startDay = Range.StartDate.Date
            Dim numbered = TryCast(Range, NumberedRecurrenceRange)
            Dim lastDay = If(TypeOf Range Is EndDateRecurrenceRange, DirectCast(Range, EndDateRecurrenceRange).EndDate.Date, Date.MaxValue.Date)
            Dim wanted = If(numbered Is Nothing, 1000, Math.Min(numbered.NumberOfOccurrences, 1000))
            Dim period = 0
            While result.Count < wanted AndAlso period < 5000
                Dim days = Pattern.DaysOfPeriod(startDay, period)
                If days.Count > 0 AndAlso days.Min() > lastDay Then Exit While
                For Each d In days.Where(Function(x) x >= startDay AndAlso x <= lastDay).OrderBy(Function(x) x)
                    If result.Count < wanted Then result.Add(d.Add(first.TimeOfDay))
                Next
                period += 1
            End While
            Return result
        End Function
    End Class

    <XmlInclude(GetType(DailyRecurrencePattern)), XmlInclude(GetType(WeeklyRecurrencePattern)), XmlInclude(GetType(AbsoluteMonthlyRecurrencePattern)),
     XmlInclude(GetType(RelativeMonthlyRecurrencePattern)), XmlInclude(GetType(AbsoluteYearlyRecurrencePattern))>
    Public MustInherit Class RecurrencePattern
        ''' <summary>The days the pattern gives in its n-th period (day, week, month or year) counted from start.</summary>
        Friend MustOverride Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)

        Friend Shared Function DayInMonth(year As Integer, month As Integer, day As Integer) As Date
            Return New Date(year, month, Math.Min(Math.Max(day, 1), Date.DaysInMonth(year, month)))
        End Function
    End Class

    Public Class DailyRecurrencePattern
        Inherits RecurrencePattern
        Public Property Interval As Integer = 1
        Friend Overrides Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)
            Return New List(Of Date) From {start.AddDays(n * Math.Max(Interval, 1))}
        End Function
    End Class

    Public Class WeeklyRecurrencePattern
        Inherits RecurrencePattern
        Public Property Interval As Integer = 1
        Public ReadOnly Property DaysOfWeek As New List(Of DayOfWeek)
        Friend Overrides Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)
            Dim weekStart = start.AddDays(-CInt(start.DayOfWeek)).AddDays(7 * n * Math.Max(Interval, 1))
            Return DaysOfWeek.Distinct().Select(Function(d) weekStart.AddDays(CInt(d))).ToList()
        End Function
    End Class

    Public Class AbsoluteMonthlyRecurrencePattern
        Inherits RecurrencePattern
        Public Property Interval As Integer = 1
        Public Property DayOfMonth As Integer
        Friend Overrides Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)
            Dim m = New Date(start.Year, start.Month, 1).AddMonths(n * Math.Max(Interval, 1))
            Return New List(Of Date) From {DayInMonth(m.Year, m.Month, DayOfMonth)}
        End Function
    End Class

    Public Class RelativeMonthlyRecurrencePattern
        Inherits RecurrencePattern
        Public Property Interval As Integer = 1
        Public Property DayOfWeek As DayOfWeek
        Public Property DayOfWeekIndex As DayOfWeekIndex
        Friend Overrides Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)
            Dim m = New Date(start.Year, start.Month, 1).AddMonths(n * Math.Max(Interval, 1))
            Dim matching = Enumerable.Range(0, Date.DaysInMonth(m.Year, m.Month)).Select(Function(i) m.AddDays(i)).
                Where(Function(d) CInt(d.DayOfWeek) = CInt(DayOfWeek)).ToList()
            Return New List(Of Date) From {If(DayOfWeekIndex = DayOfWeekIndex.Last, matching.Last(), matching(CInt(DayOfWeekIndex)))}
        End Function
    End Class

    Public Class AbsoluteYearlyRecurrencePattern
        Inherits RecurrencePattern
        Public Property DayOfMonth As Integer
        Public Property Month As Month
        Friend Overrides Function DaysOfPeriod(start As Date, n As Integer) As List(Of Date)
            Return New List(Of Date) From {DayInMonth(start.Year + n, CInt(Month), DayOfMonth)}
        End Function
    End Class

    <XmlInclude(GetType(EndDateRecurrenceRange)), XmlInclude(GetType(NumberedRecurrenceRange))>
    Public MustInherit Class RecurrenceRange
        Public Property StartDate As Date
    End Class

    Public Class EndDateRecurrenceRange
        Inherits RecurrenceRange
        Public Property EndDate As Date
    End Class

    Public Class NumberedRecurrenceRange
        Inherits RecurrenceRange
        Public Property NumberOfOccurrences As Integer
    End Class

End Namespace
