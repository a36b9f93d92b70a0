' Stand-in for the SautinSoft HTML-to-RTF converter library (class SautinSoft.HtmlToRtf): a plain conversion of
' HTML into text.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace SautinSoft

    Public Class HtmlToRtf

        Public Enum eOutputFormat
            TextAnsi
        End Enum

        Public Property Serial As String
        Public Property PreserveHyperlinks As Boolean
        Public Property OutputFormat As eOutputFormat

        Private Shared ReadOnly Token As New Regex(
            "<!--.*?-->|<(script|style)\b.*?</\1\s*>|<a\b[^>]*?href\s*=\s*[""']?([^""'\s>]*)[^>]*>(.*?)</a\s*>|<(/?)(\w+)[^>]*>|[^<]+|<",
            RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly BlockTags As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"p", "div", "li", "body", "html"}

        ''' <summary>
        ''' Text of the HTML: comments, scripts and styles dropped, runs of white space as one space,
        ''' a line break for each br and at the edges of p/div/li, entities decoded. The text ends with
        ''' a line break. With PreserveHyperlinks a link's address follows its text in brackets.
        ''' </summary>
        Public Function ConvertString(html As String) As String
            Dim sb As New StringBuilder
            For Each m As Match In Token.Matches(html)
                If m.Groups(3).Success Then
                    Dim text = ConvertInline(m.Groups(3).Value)
                    Dim href = WebUtility.HtmlDecode(m.Groups(2).Value)
                    sb.Append(text)
                    If PreserveHyperlinks AndAlso href <> "" AndAlso href <> text Then sb.Append(" (" & href & ")")
                ElseIf m.Groups(5).Success Then
                    If m.Groups(5).Value.Equals("br", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append(vbCrLf)
                    ElseIf BlockTags.Contains(m.Groups(5).Value) Then
                        LineBreak(sb)
                    End If
                ElseIf Not m.Value.StartsWith("<!--") AndAlso Not m.Groups(1).Success Then
                    sb.Append(ConvertInline(m.Value))
                End If
            Next
            LineBreak(sb)
            Return Regex.Replace(sb.ToString(), " *\r\n *", vbCrLf).TrimStart(" "c)
        End Function

        Private Shared Function ConvertInline(text As String) As String
            Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(text, "<[^>]*>", ""), "\s+", " "))
        End Function

        Private Shared Sub LineBreak(sb As StringBuilder)
            If sb.Length > 0 AndAlso Not sb.ToString().EndsWith(vbCrLf) Then sb.Append(vbCrLf)
        End Sub

    End Class

End Namespace
