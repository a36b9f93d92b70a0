' Replaces date placeholders in an HTML template string with the user's out-of-office dates, each
' shown in a format written inside the placeholder itself. ReplaceFormattedHTMVariables looks for
' tokens of the form oofformatfrom(fmt), oofformatto(fmt), oofformatat(fmt) and
' oofformatback(fmt), each with an @@ or ## prefix, and handles the four kinds in a fixed order in
' each pass. A pass resolves the first occurrence of each kind, and later passes handle
' occurrences with different format text. An empty value removes the placeholder, and a value that
' cannot be read as a date is inserted unformatted.
Partial Public Class clsOoFReplacement
#Region "Replace Formatted Variables"

	Private Function ReplaceFormattedHTMVariables(_user As OofUser, g As String, cSettings As Settings) As String
		Dim i7 As Integer = 0
		' The loop stops once no "oofformat" text remains or after 100 passes. The Replace calls
		' only remove token text that has an @@ or ## prefix, so token text without one keeps the
		' loop running until the cap.
		Do Until (g.IndexOf("oofformat") = -1 Or i7 = 100)
			i7 += 1
			Try

				Dim dateformat As String
				dateformat = cSettings.DateFormatString
				If String.IsNullOrEmpty(dateformat) Then
					dateformat = "dd.MM.yyyy"
				End If

				'====================================================================================================================== FORMAT
				If g.IndexOf("oofformatfrom") > 1 Then

					'---['-------------------------------------------------- ooffromformat(?)  ' -------------------------------
					Dim ooffromformatposition1 As Integer = g.IndexOf("oofformatfrom")
					' The length runs from the start of the token through the first ")" after it.
					' For "oofformatfrom(yyyy)" found at index p, the ")" is at p+18, which gives
					' a length of 19. If there is no ")", IndexOf returns -1, the length is
					' negative, Substring throws, and the outer Catch returns g.
					Dim ooffromformatposition2 As Integer = g.IndexOf(")", ooffromformatposition1) - ooffromformatposition1 + 1
					Dim ooffromformatstr1 As String = g.Substring(ooffromformatposition1, ooffromformatposition2)

					Dim ooffromformatposition As Integer = ooffromformatstr1.IndexOf("(") + 1
					Dim ooffromformatposlength As Integer = ooffromformatstr1.IndexOf(")") - ooffromformatposition
					' The format is the text between "(" and ")". In "oofformatfrom(yyyy)" the "("
					' is at 13, so the start is 14 and the length is 18-14 = 4, which gives
					' "yyyy".
					dateformat = ooffromformatstr1.Substring(ooffromformatposition, ooffromformatposlength)


					'---------------------------------------------------

					If (_user.oofFrom = "") Then

						' When the value is empty, the @@ form is removed together with its
						' trailing space, so no double gap is left. The ## form is passed to
						' ReplaceInHTM instead.
						g = Replace(g, "@@" & ooffromformatstr1 & " ", _user.oofFrom)
						g = ReplaceInHTM(g, "##" & ooffromformatstr1)

					End If

					' Replace changes every copy of this exact token text in g at once, so
					' identical placeholders elsewhere are resolved in the same pass.
					Try
						If String.IsNullOrEmpty(_user.oofFrom) Then
							g = Replace(g, "@@" & ooffromformatstr1, _user.oofFrom)
						Else
							' CDate parses the stored string using the current culture, and Format
							' applies the extracted pattern. If the string does not parse, CDate
							' throws and the Catch inserts the raw value, so the placeholder still
							' disappears.
							g = Replace(g, "@@" & ooffromformatstr1, Format(CDate(_user.oofFrom), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "@@" & ooffromformatstr1, _user.oofFrom)
					End Try

					' The ## form is resolved separately from the @@ form but by the same rules,
					' so both prefixes can appear for the same token.
					Try
						If String.IsNullOrEmpty(_user.oofFrom) Then
							g = Replace(g, "##" & ooffromformatstr1, _user.oofFrom)
						Else
							g = Replace(g, "##" & ooffromformatstr1, Format(CDate(_user.oofFrom), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date ooffrom in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "##" & ooffromformatstr1, _user.oofFrom)
					End Try
				End If

				'############################################################

				If g.IndexOf("oofformatto") > 1 Then

					'---['-------------------------------------------------- oofto(?)  -------------------------------
					Dim ooftoformatposition1 As Integer = g.IndexOf("oofformatto")
					' This uses the same extraction as oofformatfrom, with the offsets shifted by
					' the shorter token name.
					Dim ooftoformatposition2 As Integer = g.IndexOf(")", ooftoformatposition1) - ooftoformatposition1 + 1
					Dim ooftoformatstr1 As String = g.Substring(ooftoformatposition1, ooftoformatposition2)

					Dim ooftoformatposition As Integer = ooftoformatstr1.IndexOf("(") + 1
					Dim ooftoformatposlength As Integer = ooftoformatstr1.IndexOf(")") - ooftoformatposition
					dateformat = ooftoformatstr1.Substring(ooftoformatposition, ooftoformatposlength)

					'---------------------------------------------------

					If (_user.oofTo = "") Then

						g = Replace(g, "@@" & ooftoformatstr1 & " ", _user.oofTo)
						g = ReplaceInHTM(g, "##" & ooftoformatstr1)

					End If

					Try
						If String.IsNullOrEmpty(_user.oofTo) Then
							g = Replace(g, "@@" & ooftoformatstr1, _user.oofTo)
						Else
							g = Replace(g, "@@" & ooftoformatstr1, Format(CDate(_user.oofTo), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "@@" & ooftoformatstr1, _user.oofTo)
					End Try

					Try
						If String.IsNullOrEmpty(_user.oofTo) Then
							g = Replace(g, "##" & ooftoformatstr1, _user.oofTo)
						Else
							g = Replace(g, "##" & ooftoformatstr1, Format(CDate(_user.oofTo), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofto in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "##" & ooftoformatstr1, _user.oofTo)
					End Try

				End If

				' Like the other checks, this requires the token to start at index 2 or later,
				' which leaves room for the two-character prefix. A token at index 0 or 1 is not
				' handled here.
				If g.IndexOf("oofformatat") > 1 Then
					'---['-------------------------------------------------- oofat(?)  -------------------------------

					Dim ooftoformatposition1 As Integer = g.IndexOf("oofformatat")
					Dim ooftoformatposition2 As Integer = g.IndexOf(")", ooftoformatposition1) - ooftoformatposition1 + 1
					Dim ooftoformatstr1 As String = g.Substring(ooftoformatposition1, ooftoformatposition2)

					Dim ooftoformatposition As Integer = ooftoformatstr1.IndexOf("(") + 1
					Dim ooftoformatposlength As Integer = ooftoformatstr1.IndexOf(")") - ooftoformatposition
					dateformat = ooftoformatstr1.Substring(ooftoformatposition, ooftoformatposlength)


					'---------------------------------------------------

					If (_user.oofAt = "") Then
						' This matches the other kinds: an empty value removes the @@ placeholder
						' together with the space that follows it.
						g = Replace(g, "@@" & ooftoformatstr1 & " ", _user.oofAt)
						g = ReplaceInHTM(g, "##" & ooftoformatstr1)
					End If

					Try
						If String.IsNullOrEmpty(_user.oofAt) Then
							g = Replace(g, "@@" & ooftoformatstr1, _user.oofAt)
						Else
							g = Replace(g, "@@" & ooftoformatstr1, Format(CDate(_user.oofAt), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "@@" & ooftoformatstr1, _user.oofAt)
					End Try


					Try
						If String.IsNullOrEmpty(_user.oofAt) Then
							g = Replace(g, "##" & ooftoformatstr1, _user.oofAt)
						Else
							g = Replace(g, "##" & ooftoformatstr1, Format(CDate(_user.oofAt), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofat in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "##" & ooftoformatstr1, _user.oofAt)
					End Try
				End If


				' The back date is handled last in each pass. All four blocks change the same g,
				' so each block searches g again rather than reusing earlier positions.
				If g.IndexOf("oofformatback") > 1 Then


					'---['-------------------------------------------------- oofback(?)  -------------------------------
					Dim ooffromformatposition1 As Integer = g.IndexOf("oofformatback")
					Dim ooffromformatposition2 As Integer = g.IndexOf(")", ooffromformatposition1) - ooffromformatposition1 + 1
					Dim ooffromformatstr1 As String = g.Substring(ooffromformatposition1, ooffromformatposition2)

					Dim ooffromformatposition As Integer = ooffromformatstr1.IndexOf("(") + 1
					Dim ooffromformatposlength As Integer = ooffromformatstr1.IndexOf(")") - ooffromformatposition
					dateformat = ooffromformatstr1.Substring(ooffromformatposition, ooffromformatposlength)


					'---------------------------------------------------

					If (_user.oofBack = "") Then
						g = Replace(g, "@@" & ooffromformatstr1 & " ", _user.oofBack)
						g = ReplaceInHTM(g, "##" & ooffromformatstr1)
					End If

					Try
						If String.IsNullOrEmpty(_user.oofBack) Then
							g = Replace(g, "@@" & ooffromformatstr1, _user.oofBack)
						Else
							g = Replace(g, "@@" & ooffromformatstr1, Format(CDate(_user.oofBack), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "@@" & ooffromformatstr1, _user.oofBack)
					End Try

					Try
						If String.IsNullOrEmpty(_user.oofBack) Then
							g = Replace(g, "##" & ooffromformatstr1, _user.oofBack)
						Else
							g = Replace(g, "##" & ooffromformatstr1, Format(CDate(_user.oofBack), dateformat))
						End If
					Catch ex As Exception
						TraceUtils.WriteLine("ERROR Replace Date oofback in ReplaceFormattedVariables" & ex.Message)
						g = Replace(g, "##" & ooffromformatstr1, _user.oofBack)
					End Try
				End If

			Catch ex As Exception
				' A failure such as a missing ")" ends processing and returns g with only the
				' replacements made so far. Any remaining tokens stay in the text.
				TraceUtils.WriteLine("ERROR ReplaceFormattedVariables: " & ex.Message)
				Return g
			End Try

		Loop
		' Execution reaches this line when no "oofformat" text remains or after 100 passes. In the
		' second case, leftover tokens are returned unchanged.
		Return g
	End Function

#End Region
End Class
