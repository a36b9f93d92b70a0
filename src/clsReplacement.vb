' Fills date placeholders in a message body held as a string, using the date strings stored on an
' OofUser. ReplaceFormattedTXTVariables swaps @@ and ## tokens such as oofformatfrom(pattern),
' oofformatto, oofformatat and oofformatback for the matching user date, formatted with the
' pattern written in the parentheses. FuncMonthEN, FuncMonthDE and FuncFormat replace call-like
' tokens such as FuncMonthEN(#1,1) or FuncFormat(#1,MMM,de-DE) with month or day names. Each
' method repeats a find-and-replace pass on its own copy of the text until no matching token is
' left or 100 passes have run, and returns the new text. The methods share no state, and the date
' string "xx" in any letter case makes the three call-replacing methods delete matching calls.
Imports System.DirectoryServices

Partial Public Class clsOoFReplacement

#Region "replaceFormattedVariablesTXT"
    ''' <summary>
    ''' replace formatted variables
    '''  like oofformatfrom(dd.MM.yyyy)
    ''' </summary>
    Private Function ReplaceFormattedTXTVariables(ByVal _user As OofUser, ByVal g As String, ByVal sDateFormatString As String) As String
        ' Pass counter. The loop stops at 100 passes, so a token that is never removed, for
        ' example one at index 0 or 1 that the > 1 checks below skip, cannot loop forever.
        Dim i As Integer = 0

        ' Each pass handles the first from, to, at and back phrase found. Every handled phrase is
        ' replaced in both its @@ and ## spelling, so the next pass reaches the next distinct
        ' phrase, such as oofformatfrom(dd.MM) after oofformatfrom(dd.MM.yyyy).
        Do

            ' check if replace is necessary
            If g.IndexOf("oofformat") = -1 Or i = 100 Then
                Return g
            End If

            i = i + 1

            Try
                ' oofformatfrom(dd.MM.yyyy)
                Dim tFormat As String = sDateFormatString

                ' Default pattern. Each branch below overwrites tFormat with the pattern taken
                ' from its own token before any formatting happens.
                If String.IsNullOrEmpty(tFormat) Then
                    tFormat = "dd.MM.yyyy"
                End If

                ' A result greater than 1 needs at least two characters in front of the token,
                ' room for an @@ or ## prefix. A token at index 0 or 1 is left in place.
                If g.IndexOf("oofformatfrom") > 1 Then

                    Dim Start As Integer
                    Dim Length As Integer
                    Dim tempPhrase As String

                    ' oofformat extrahieren
                    Start = g.IndexOf("oofformatfrom")
                    ' For the text "Away @@oofformatfrom(dd.MM.yyyy) now", Start is 7 and the
                    ' first ")" after it is at 31, so Length is 25 and tempPhrase is
                    ' oofformatfrom(dd.MM.yyyy). A missing ")" makes Length negative, and
                    ' Substring then throws into the outer Catch.
                    Length = g.IndexOf(")", Start) - Start + 1
                    tempPhrase = g.Substring(Start, Length) 'Normale variable

                    ' Format extrahieren
                    Start = tempPhrase.IndexOf("(") + 1
                    ' Inside that phrase "(" sits at 13, so Start is 14. The ")" is at 24, so
                    ' Length is 10 and tFormat becomes dd.MM.yyyy.
                    Length = tempPhrase.IndexOf(")") - Start
                    tFormat = tempPhrase.Substring(Start, Length)

                    ' With no date set, the @@ token is removed together with one trailing space,
                    ' so no double blank remains. The ## token is handed to ReplaceInTXT.
                    If _user.oofFrom = "" Then
                        g = Replace(g, "@@" & tempPhrase & " ", _user.oofFrom)
                        g = ReplaceInTXT(g, "##" & tempPhrase)
                    End If

                    ' replace @@variables (gekürzt)
                    Try
                        If String.IsNullOrEmpty(_user.oofFrom) Then
                            ' vbBinaryCompare makes the match case-sensitive, so only the exact
                            ' spelling found above is replaced, in every place it occurs.
                            g = Replace(g, "@@" & tempPhrase, _user.oofFrom, , , vbBinaryCompare)
                        Else
                            ' CDate parses the stored string and Format applies the pattern from
                            ' the token. If parsing fails, the Catch below inserts the raw string
                            ' instead.
                            g = Replace(g, "@@" & tempPhrase, Format(CDate(_user.oofFrom), tFormat), , , vbBinaryCompare)
                        End If


                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceFormattedVariables" & ex.Message)
                        ' Fallback: the unformatted stored value still replaces the token, so the
                        ' token disappears and the loop can move on to the next phrase.
                        g = Replace(g, "@@" & tempPhrase, _user.oofFrom, , , vbBinaryCompare)
                    End Try
                    ' replace ##variables (nicht gekürzt)
                    Try
                        If String.IsNullOrEmpty(_user.oofFrom) Then
                            g = Replace(g, "##" & tempPhrase, _user.oofFrom, , , vbBinaryCompare)
                        Else
                            ' The ## spelling gets its own Try, so a failure while formatting one
                            ' spelling does not stop the other from being replaced.
                            g = Replace(g, "##" & tempPhrase, Format(CDate(_user.oofFrom), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "##" & tempPhrase, _user.oofFrom, , , vbBinaryCompare)
                    End Try

                End If

                ' The to, at and back blocks repeat the from logic, each with its own OofUser
                ' field. A change to one block has to be made in all four.
                If g.IndexOf("oofformatto") > 1 Then

                    Dim Start As Integer
                    Dim Length As Integer
                    Dim tempPhrase As String

                    ' oofformat extrahieren
                    Start = g.IndexOf("oofformatto")
                    Length = g.IndexOf(")", Start) - Start + 1
                    tempPhrase = g.Substring(Start, Length) 'Normale variable

                    ' Format extrahieren
                    Start = tempPhrase.IndexOf("(") + 1
                    Length = tempPhrase.IndexOf(")") - Start
                    tFormat = tempPhrase.Substring(Start, Length)

                    If _user.oofTo = "" Then
                        g = Replace(g, "@@" & tempPhrase & " ", _user.oofTo)
                        g = ReplaceInTXT(g, "##" & tempPhrase)
                    End If

                    ' replace @@variables (gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofTo) Then
                            g = Replace(g, "@@" & tempPhrase, _user.oofTo, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "@@" & tempPhrase, Format(CDate(_user.oofTo), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "@@" & tempPhrase, _user.oofTo, , , vbBinaryCompare)
                    End Try
                    ' replace ##variables (nicht gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofTo) Then
                            g = Replace(g, "##" & tempPhrase, _user.oofTo, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "##" & tempPhrase, Format(CDate(_user.oofTo), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "##" & tempPhrase, _user.oofTo, , , vbBinaryCompare)
                    End Try

                End If

                ' Same steps for the at date, filled from oofAt.
                If g.IndexOf("oofformatat") > 1 Then

                    Dim Start As Integer
                    Dim Length As Integer
                    Dim tempPhrase As String

                    ' oofformat extrahieren
                    Start = g.IndexOf("oofformatat")
                    Length = g.IndexOf(")", Start) - Start + 1
                    tempPhrase = g.Substring(Start, Length) 'Normale variable

                    ' Format extrahieren
                    Start = tempPhrase.IndexOf("(") + 1
                    Length = tempPhrase.IndexOf(")") - Start
                    tFormat = tempPhrase.Substring(Start, Length)

                    If _user.oofAt = "" Then
                        g = Replace(g, "@@" & tempPhrase & " ", _user.oofAt)
                        g = ReplaceInTXT(g, "##" & tempPhrase)
                    End If

                    ' replace @@variables (gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofAt) Then
                            g = Replace(g, "@@" & tempPhrase, _user.oofAt, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "@@" & tempPhrase, Format(CDate(_user.oofAt), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "@@" & tempPhrase, _user.oofAt, , , vbBinaryCompare)
                    End Try
                    ' replace ##variables (nicht gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofAt) Then
                            g = Replace(g, "##" & tempPhrase, _user.oofAt, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "##" & tempPhrase, Format(CDate(_user.oofAt), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "##" & tempPhrase, _user.oofAt, , , vbBinaryCompare)
                    End Try

                End If

                ' Same steps for the back date, filled from oofBack.
                If g.IndexOf("oofformatback") > 1 Then

                    Dim Start As Integer
                    Dim Length As Integer
                    Dim tempPhrase As String

                    ' oofformat extrahieren
                    Start = g.IndexOf("oofformatback")
                    Length = g.IndexOf(")", Start) - Start + 1
                    tempPhrase = g.Substring(Start, Length) 'Normale variable

                    ' Format extrahieren
                    Start = tempPhrase.IndexOf("(") + 1
                    Length = tempPhrase.IndexOf(")") - Start
                    tFormat = tempPhrase.Substring(Start, Length)

                    If _user.oofBack = "" Then
                        g = Replace(g, "@@" & tempPhrase & " ", _user.oofBack)
                        g = ReplaceInTXT(g, "##" & tempPhrase)
                    End If

                    ' replace @@variables (gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofBack) Then
                            g = Replace(g, "@@" & tempPhrase, _user.oofBack, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "@@" & tempPhrase, Format(CDate(_user.oofBack), tFormat), , , vbBinaryCompare)
                        End If

                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "@@" & tempPhrase, _user.oofBack, , , vbBinaryCompare)
                    End Try
                    ' replace ##variables (nicht gekürzt)
                    Try

                        If String.IsNullOrEmpty(_user.oofBack) Then
                            g = Replace(g, "##" & tempPhrase, _user.oofBack, , , vbBinaryCompare)
                        Else
                            g = Replace(g, "##" & tempPhrase, Format(CDate(_user.oofBack), tFormat), , , vbBinaryCompare)
                        End If


                    Catch ex As Exception
                        TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceFormattedVariables" & ex.Message)
                        g = Replace(g, "##" & tempPhrase, _user.oofBack, , , vbBinaryCompare)
                    End Try

                End If


            Catch ex As Exception
                ' Any exception the inner blocks do not catch, such as a Substring call with a
                ' negative length, ends the method with the text as replaced so far.
                TraceUtils.WriteLine("ERROR ReplaceFormattedVariables: " & ex.Message)
                Return g
            End Try

        Loop

    End Function
#End Region

#Region "ersetze Funktionen in word text"

    ''' <summary>
    ''' Ersetzen der Funktionen Monat (English)
    ''' </summary>
    ''' <param name="g">Body als String</param>
    ''' <param name="xdate"> Datum als String</param>
    ''' <returns>neu formatierter Bodytext</returns>
    Private Function FuncMonthEN(ByVal Range As String, ByVal g As String, ByVal xdate As String) As String

        Dim myVal As String 'Result of Funktion and function to replace
        ' iVal starts at 1 and keeps its value between passes. It is only reassigned when a call's
        ' argument is parsed.
        Dim iVal As Integer = 1
        Dim intFunk As Integer 'Startposition der Funktion
        Dim i As Integer = 0

        Do

            ' Range is appended to the search text. With Range "#1", only calls like
            ' FuncMonthEN(#1,...) are handled, and calls with other ranges stay in the text.
            If g.IndexOf("FuncMonthEN(" & Range) = -1 Or i = 100 Then
                Return g
            End If

            i += 1

            myVal = String.Empty 'FuncMonthEN(#1,1)
            intFunk = g.IndexOf("FuncMonthEN(" & Range) 'nach der finden

            If intFunk > -1 Then

                Dim intEnd As Integer = g.IndexOf(")", intFunk)
                ' myVal is the full call text, for example FuncMonthEN(#1,1). It is also the
                ' search key for Replace below, which changes every identical occurrence at once.
                myVal = g.Substring(intFunk, intEnd - intFunk + 1)  'FuncMonthEN(#1,1)
                ' A date of "xx" in any letter case removes the call instead of naming a month.
                ' Continue Do returns to the check that ends the loop once no matching call
                ' remains.
                If xdate.ToLower = "xx" Then
                    g = Replace(g, myVal, "")
                    Continue Do
                Else
                    ' 12 is the length of "FuncMonthEN(". For FuncMonthEN(#1,1) at index 0 with
                    ' ")" at 16, this takes 4 characters from index 12, giving "#1,1".
                    Dim strVar As String = g.Substring(intFunk + 12, intEnd - intFunk - 12)
                    Dim tArr() As String = strVar.Split(",")
                    For j As Integer = 0 To tArr.Length - 1
                        tArr(j) = tArr(j).Trim
                    Next

                    ' Only the last argument counts. MM or mm takes the month of xdate, and
                    ' anything else must be a number. CDate or CInt failures are not caught here
                    ' and propagate to the caller.
                    Select Case tArr(tArr.Length - 1)
                        Case "MM", "mm"  'Sprungelement? Parameter Datum???
                            iVal = CDate(xdate).Month
                        Case Else
                            iVal = CInt(tArr(tArr.Length - 1))
                    End Select

                End If

            End If

            ' A value outside 1 to 12 replaces nothing. The same call is then found again on each
            ' pass until the 100-pass limit returns.
            Select Case iVal
                Case 1
                    g = Replace(g, myVal, "January")
                Case 2
                    g = Replace(g, myVal, "February")
                Case 3
                    g = Replace(g, myVal, "March")
                Case 4
                    g = Replace(g, myVal, "April")
                Case 5
                    g = Replace(g, myVal, "May")
                Case 6
                    g = Replace(g, myVal, "June")
                Case 7
                    g = Replace(g, myVal, "July")
                Case 8
                    g = Replace(g, myVal, "August")
                Case 9
                    g = Replace(g, myVal, "September")
                Case 10
                    g = Replace(g, myVal, "October")
                Case 11
                    g = Replace(g, myVal, "November")
                Case 12
                    g = Replace(g, myVal, "December")
            End Select
        Loop

    End Function

    ''' <summary>
    ''' Ersetzen der Funktionen Monat (Deutsch)
    ''' </summary>
    ''' <param name="g">Body als String</param>
    ''' <param name="xdate"> Datum als String</param>
    ''' <returns>neu formatierter Bodytext</returns>
    Private Function FuncMonthDE(ByVal Range As String, ByVal g As String, ByVal xdate As String) As String

        Dim myVal As String 'Result of Funktion and function to replace
        Dim iVal As Integer = 1
        Dim intFunk As Integer 'Startposition der Funktion
        Dim i As Integer = 0

        Do

            If g.IndexOf("FuncMonthDE(" & Range) = -1 Or i = 100 Then
                Return g
            End If

            i += 1

            myVal = String.Empty 'FuncMonthDE(#1,1)
            intFunk = g.IndexOf("FuncMonthDE(" & Range) 'nach der finden

            If intFunk > -1 Then

                Dim intEnd As Integer = g.IndexOf(")", intFunk)
                myVal = g.Substring(intFunk, intEnd - intFunk + 1)  'FuncMonthDE(#1,1)
                If xdate.ToLower = "xx" Then
                    g = Replace(g, myVal, "")
                    Continue Do
                Else
                    ' Same parsing as FuncMonthEN. "FuncMonthDE(" is also 12 characters long, so
                    ' the offsets are identical.
                    Dim strVar As String = g.Substring(intFunk + 12, intEnd - intFunk - 12)
                    Dim tArr() As String = strVar.Split(",")
                    For j As Integer = 0 To tArr.Length - 1
                        tArr(j) = tArr(j).Trim
                    Next

                    Select Case tArr(tArr.Length - 1)
                        Case "MM", "mm"  'Sprungelement? Parameter Datum???
                            iVal = CDate(xdate).Month
                        Case Else
                            iVal = CInt(tArr(tArr.Length - 1))
                    End Select

                End If

            End If

            ' German month names. The same 1 to 12 rule applies, and any other value leaves the
            ' call in place until the pass limit.
            Select Case iVal
                Case 1
                    g = Replace(g, myVal, "Januar")
                Case 2
                    g = Replace(g, myVal, "Februar")
                Case 3
                    g = Replace(g, myVal, "März")
                Case 4
                    g = Replace(g, myVal, "April")
                Case 5
                    g = Replace(g, myVal, "Mai")
                Case 6
                    g = Replace(g, myVal, "Juni")
                Case 7
                    g = Replace(g, myVal, "Juli")
                Case 8
                    g = Replace(g, myVal, "August")
                Case 9
                    g = Replace(g, myVal, "September")
                Case 10
                    g = Replace(g, myVal, "Oktober")
                Case 11
                    g = Replace(g, myVal, "November")
                Case 12
                    g = Replace(g, myVal, "Dezember")
            End Select
        Loop

    End Function

    ''' <summary>
    ''' FuncFormat - Standard-Formate aus der CultureInfo übernehmen:
    ''' FuncFormat(#1,MMM,de-de)
    ''' </summary>
    ''' <remarks>
    ''' 2016-08-10 erstellt
    ''' </remarks>
    Private Function FuncFormat(ByVal Range As String, ByVal g As String, ByVal xdate As String) As String

        Dim myVal As String 'Result of Funktion and function to replace
        Dim intFunk As Integer 'Startposition der Funktion
        Dim i As Integer = 0

        ' The Try covers the whole loop. An unknown culture name, an unparseable xdate or too few
        ' arguments all end the method through the Catch.
        Try
            Do

                If g.IndexOf("FuncFormat(" & Range) = -1 Or i = 100 Then
                    Return g
                End If

                i += 1

                myVal = String.Empty 'FuncFormat(#1,MMM,de-DE)
                intFunk = g.IndexOf("FuncFormat(" & Range) 'nach der finden
                If intFunk > -1 Then

                    Dim intEnd As Integer = g.IndexOf(")", intFunk)
                    myVal = g.Substring(intFunk, intEnd - intFunk + 1)  'FuncFormat(#1,MMM,de-DE)

                    If xdate.ToLower = "xx" Then
                        g = Replace(g, myVal, "")
                        Continue Do
                    End If

                    ' 11 is the length of "FuncFormat(". For FuncFormat(#1,MMM,de-DE), this yields
                    ' #1,MMM,de-DE, and tArr holds #1, MMM and de-DE.
                    Dim strVar As String = g.Substring(intFunk + 11, intEnd - intFunk - 11)  'MMM,de-DE
                    Dim tArr() As String = strVar.Split(",")


                    For j As Integer = 0 To tArr.Length - 1
                        tArr(j) = tArr(j).Trim
                    Next

                    ' Arguments are read from the end: the last one is the culture name and the
                    ' second-to-last is the pattern, so anything in front of them is ignored.
                    Dim cultInfo As String = tArr(tArr.Length - 1) ' de-DE z.B.
                    Dim myCulture = New System.Globalization.CultureInfo(cultInfo)

                    Dim myDTfinfo As System.Globalization.DateTimeFormatInfo = myCulture.DateTimeFormat


                    Dim strMonatRes As String = String.Empty
                    Dim xDatum As Date = CDate(xdate)

                    ' With only two arguments, as in FuncFormat(#1,de-DE), the second-to-last is
                    ' #1, so the Case Else marker text is inserted.
                    Select Case tArr(tArr.Length - 2) ' eigentlich andersrum
                        Case "MMM"
                            ' AbbreviatedMonthNames is zero-based, hence Month - 1. GetMonthName
                            ' takes the month number 1 to 12 directly.
                            strMonatRes = myDTfinfo.AbbreviatedMonthNames(xDatum.Month - 1)
                        Case "MMMM"
                            strMonatRes = myDTfinfo.GetMonthName(xDatum.Month)
                        Case "ddd"
                            ' DayOfWeek converts to 0 for Sunday through 6 for Saturday, which
                            ' matches the order of AbbreviatedDayNames and the argument of
                            ' GetDayName.
                            strMonatRes = myDTfinfo.AbbreviatedDayNames(xDatum.DayOfWeek)
                        Case "dddd"
                            strMonatRes = myDTfinfo.GetDayName(xDatum.DayOfWeek)
                        Case Else 'z.B. 1
                            ' An unknown pattern still replaces the call, so the loop moves on
                            ' instead of finding the same call again.
                            strMonatRes = "<ERROR in FuncMonth>"
                    End Select

                    ' Every identical call text is replaced at once, with the name in the language
                    ' of the given culture.
                    g = Replace(g, myVal, strMonatRes)
                End If

            Loop

        Catch ex As Exception
            ' After any exception the function returns the text as built so far.
            TraceUtils.WriteLine("ERROR FuncFormat: " & ex.Message)
        End Try

        ' Reached only after the Catch, because the loop itself exits through Return g.
        Return g

    End Function

#End Region

End Class
