' Removes every CRLF-delimited line that contains a given substring, deleting one matching line
' per loop pass until no match remains.
Partial Public Class clsOoFReplacement
#Region "Methods"

    Friend Function ReplaceInTXT(ByVal str_Source As String, ByVal str_Var As String) As String
        Try
            While InStr(str_Source, str_Var) > 0
                Dim startOfEnd As Integer = InStr(str_Source, str_Var) - 1
                Dim startOfNextLine As Integer = 0
                ' InStr rejects a start position of 0, so a match at the first character searches
                ' for the line end from position 1.
                If startOfEnd = 0 Then
                    startOfNextLine = InStr(1, str_Source, vbCrLf)
                Else
                    startOfNextLine = InStr(startOfEnd, str_Source, vbCrLf) 'find the end of the line
                End If
                Dim leftString As String = Left$(str_Source, startOfEnd) ' text from start to var
                Dim rightString As String
                ' Searching the reversed prefix for LF+CR finds the CRLF nearest before the match.
                Dim startLineBreak As Integer = InStr(StrReverse(leftString), vbLf & vbCr)


                If startLineBreak = 0 Then
                    ' Variable on the first line: keep only the lines after it
                    If startOfNextLine = 0 Then
                        rightString = ""
                    Else
                        rightString = Mid$(str_Source, startOfNextLine + 2)
                    End If
                    str_Source = rightString
                Else
                    ' For "a" CRLF "xVy" CRLF "b" with var "V": startOfEnd 4, startLineBreak 2, so
                    ' 4-2-1 keeps just "a".
                    startOfEnd = startOfEnd - startLineBreak - 1
                    leftString = Left$(str_Source, startOfEnd)

                    If startOfNextLine = 0 Then
                        rightString = ""
                    Else
                        ' The following CRLF is kept, replacing the removed preceding one.
                        rightString = Mid$(str_Source, startOfNextLine)
                    End If

                    str_Source = leftString & rightString
                End If
            End While
            ReplaceInTXT = str_Source
        Catch ex As Exception
            ' On error, returns the text with the lines removed so far.
            ReplaceInTXT = str_Source
        End Try
    End Function

#End Region

End Class
