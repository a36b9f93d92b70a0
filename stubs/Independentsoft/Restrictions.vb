' Stand-in for the EWS client library (Independentsoft.Exchange): search restrictions and views,
' evaluated by the stand-in's store. Written from the program's calls.
Namespace Independentsoft.Exchange

    Public MustInherit Class Restriction
        Friend MustOverride Function Matches(target As Object) As Boolean

        ''' <summary>Compares like the server: strings without case, dates as dates, else as numbers. Nothing when one side is empty.</summary>
        Friend Shared Function Compare(a As Object, b As Object) As Integer?
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing AndAlso b Is Nothing, 0, New Integer?)
            If TypeOf a Is Date OrElse TypeOf b Is Date Then Return Date.Compare(CDate(a), CDate(b))
            If TypeOf a Is String OrElse TypeOf b Is String Then Return String.Compare(a.ToString, b.ToString, StringComparison.OrdinalIgnoreCase)
            Return Convert.ToDecimal(a).CompareTo(Convert.ToDecimal(b))
        End Function
    End Class

    Public Class IsEqualTo
        Inherits Restriction
        Private ReadOnly path As PropertyPath
        Private ReadOnly value As Object
        Public Sub New(path As PropertyPath, value As Object)
            Me.path = path
            Me.value = value
        End Sub
        Friend Overrides Function Matches(target As Object) As Boolean
            Return Compare(path.GetValue(target), value).GetValueOrDefault(1) = 0
        End Function
    End Class

    Public Class IsLessThanOrEqualTo
        Inherits Restriction
        Private ReadOnly path As PropertyPath
        Private ReadOnly value As Object
        Public Sub New(path As PropertyPath, value As Object)
            Me.path = path
            Me.value = value
        End Sub
        Friend Overrides Function Matches(target As Object) As Boolean
            Return Compare(path.GetValue(target), value).GetValueOrDefault(1) <= 0
        End Function
    End Class

    Public Class IsGreaterThanOrEqualTo
        Inherits Restriction
        Private ReadOnly path As PropertyPath
        Private ReadOnly value As Object
        Public Sub New(path As PropertyPath, value As Object)
            Me.path = path
            Me.value = value
        End Sub
        Friend Overrides Function Matches(target As Object) As Boolean
            Return Compare(path.GetValue(target), value).GetValueOrDefault(-1) >= 0
        End Function
    End Class

    Public Class Contains
        Inherits Restriction
        Private ReadOnly path As PropertyPath
        Private ReadOnly text As String
        Private ReadOnly mode As ContainmentMode
        Private ReadOnly comparison As ContainmentComparison
        Public Sub New(path As PropertyPath, value As String, mode As ContainmentMode, comparison As ContainmentComparison)
            Me.path = path
            text = value
            Me.mode = mode
            Me.comparison = comparison
        End Sub
        Friend Overrides Function Matches(target As Object) As Boolean
            Dim v = path.GetValue(target)
            If v Is Nothing OrElse text Is Nothing Then Return False
            Dim how = If(comparison = ContainmentComparison.IgnoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Dim s As String = v.ToString
            ' Every mode other than Prefixed is matched as a substring, so FullString also accepts
            ' values that only contain the text, whereas EWS requires FullString to match the
            ' whole value. Likewise, only IgnoreCase drops case here, and Loose is compared
            ' exactly although EWS ignores case for it.
            Return If(mode = ContainmentMode.Prefixed, s.StartsWith(text, how), s.IndexOf(text, how) >= 0)
        End Function
    End Class

    Public Class [And]
        Inherits Restriction
        Private ReadOnly parts As New List(Of Restriction)
        Public Sub New(ParamArray restrictions As Restriction())
            parts.AddRange(restrictions)
        End Sub
        Public Sub New(restrictions As IList(Of Restriction))
            parts.AddRange(restrictions)
        End Sub
        Friend Overrides Function Matches(target As Object) As Boolean
            Return parts.All(Function(r) r.Matches(target))
        End Function
    End Class

    Public Class IndexedPageView
        Friend ReadOnly Offset As Integer
        Friend ReadOnly MaxEntries As Integer
        ''' <summary>
        ''' basePoint is ignored, so the offset always counts from the first item; in EWS an End
        ''' base point counts the offset back from the last item.
        ''' </summary>
        Public Sub New(offset As Integer, basePoint As IndexBasePoint, maxEntriesReturned As Integer)
            Me.Offset = offset
            MaxEntries = maxEntriesReturned
        End Sub
    End Class

    Public Class CalendarView
        Friend ReadOnly StartDate As Date
        Friend ReadOnly EndDate As Date
        Public Sub New(startDate As Date, endDate As Date)
            Me.StartDate = startDate
            Me.EndDate = endDate
        End Sub
    End Class

End Namespace
