Imports System.Reflection

''' <summary>
''' Template replacements configured in the replacement dialog (frmConfig, clsCISignSettings).
''' Each table row is one grid row, its cells joined with ";". A "MemberOrOU" cell takes the
''' filters of CheckIfUserInMemberOrOU (a group name, or $oub=/$ouc=/$oue=/$oux= for OUs); empty
''' means every user. A "FilePattern" cell is matched against the template's file name without
''' extension with Like, ignoring case ("*" = every file). Search texts are matched exactly.
''' </summary>
Public Class clsReplacements

#Region "User values"

    ''' <summary>
    ''' Adds groups to the user's MemberOf for this run. INI_4_DefAutoGroup rows:
    ''' Group;Attribute;Operator;Value;MemberOrOU. Operator is "=" (also when empty), "&lt;&gt;",
    ''' "like" or "contains", all ignoring case. Example: "Sales North;l;=;Hamburg;" puts every
    ''' user located in Hamburg into "Sales North".
    ''' </summary>
    Public Shared Function AutoAddGroupAtRuntime(ByVal user As OofUser, ByVal cfg As clsCISignSettings) As OofUser
        If user Is Nothing OrElse cfg Is Nothing Then Return user
        For Each row As String In cfg.INI_4_DefAutoGroup
            Dim f() As String = Cells(row, 5)
            If user.MemberOf.Contains(f(0)) OrElse Not InMemberOrOU(user, f(4)) Then Continue For
            Dim value As String = GetUserValue(user, f(1)).ToLower
            Dim wanted As String = f(3).ToLower
            Dim hit As Boolean
            Select Case f(2).Trim.ToLower
                Case "<>" : hit = value <> wanted
                Case "like" : hit = value Like wanted
                Case "contains" : hit = value.Contains(wanted)
                Case Else : hit = value = wanted
            End Select
            If hit Then user.MemberOf.Add(f(0))
        Next
        Return user
    End Function

    ''' <summary>
    ''' Changes the user's values for this run. INI_5_DefReplaceInVariables rows:
    ''' Attribute;Search;Replace;MemberOrOU. Example: "telephoneNumber;+49 (0);0;" turns
    ''' "+49 (0)40 123" into "040 123".
    ''' </summary>
    Public Shared Function ReplaceInVariable(ByVal user As OofUser, ByVal cfg As clsCISignSettings) As OofUser
        If user Is Nothing OrElse cfg Is Nothing Then Return user
        For Each row As String In cfg.INI_5_DefReplaceInVariables
            Dim f() As String = Cells(row, 4)
            If f(1) = String.Empty OrElse Not InMemberOrOU(user, f(3)) Then Continue For
            SetUserValue(user, f(0), GetUserValue(user, f(0)).Replace(f(1), f(2)))
        Next
        Return user
    End Function

#End Region

#Region "Template text"

    ''' <summary>
    ''' INI_3_DefmyDeleteIfEmpty rows: Variable;Search;Replacement. When the user's Variable is
    ''' empty, Search becomes Replacement. Example: "mobile;Mobile: @@mobile;" drops the label
    ''' together with the empty number.
    ''' </summary>
    Public Shared Function DeleteIfEmpty(ByVal g As String, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        For Each row As String In cfg.INI_3_DefmyDeleteIfEmpty
            Dim f() As String = Cells(row, 3)
            If f(1) <> String.Empty AndAlso GetUserValue(user, f(0)) = String.Empty Then g = g.Replace(f(1), f(2))
        Next
        Return g
    End Function

    ''' <summary>
    ''' INI_3_DefReplaceByMemberOrOU rows: MemberOrOU;Search;IfMember;Otherwise.
    ''' </summary>
    Public Shared Function ReplaceByMemberOrOU(ByVal g As String, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        For Each row As String In cfg.INI_3_DefReplaceByMemberOrOU
            Dim f() As String = Cells(row, 4)
            If f(1) <> String.Empty Then g = g.Replace(f(1), If(InMemberOrOU(user, f(0)), f(2), f(3)))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Before conversion. INI_3_DefRbcfG rows: FilePattern;MemberOrOU;Search;Replace. userGroups,
    ''' when given, replaces the user's MemberOf for the test.
    ''' </summary>
    Public Shared Function ReplaceByRbCfG(ByVal g As String, ByVal fileName As String, ByVal user As OofUser, ByVal userGroups As List(Of String), ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        Dim saved As List(Of String) = Nothing
        If userGroups IsNot Nothing AndAlso user IsNot Nothing Then
            saved = user.MemberOf
            user.MemberOf = userGroups
        End If
        Try
            Return ReplaceByGroupInFile(g, fileName, user, cfg.INI_3_DefRbcfG)
        Finally
            If saved IsNot Nothing Then user.MemberOf = saved
        End Try
    End Function

    ''' <summary>
    ''' After conversion. INI_3_DefRacfG rows: FilePattern;MemberOrOU;Search;Replace.
    ''' </summary>
    Public Shared Function ReplaceByRACfG(ByVal g As String, ByVal fileName As String, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        Return ReplaceByGroupInFile(g, fileName, user, cfg.INI_3_DefRacfG)
    End Function

    Private Shared Function ReplaceByGroupInFile(ByVal g As String, ByVal fileName As String, ByVal user As OofUser, ByVal rows As List(Of String)) As String
        For Each row As String In rows
            Dim f() As String = Cells(row, 4)
            If f(2) <> String.Empty AndAlso FileMatches(fileName, f(0)) AndAlso InMemberOrOU(user, f(1)) Then g = g.Replace(f(2), f(3))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Before conversion. INI_5_DefFormatRBC rows: FilePattern;Format;MemberOrOU;Search;Replace,
    ''' Format being htm, rtf or txt (empty = all).
    ''' </summary>
    Public Shared Function ReplaceFormatRbc(ByVal g As String, ByVal fileName As String, ByVal format As UserResource.myFormat, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        Return ReplaceByFormat(g, fileName, format, user, cfg.INI_5_DefFormatRBC)
    End Function

    ''' <summary>
    ''' After conversion. INI_5_DefFormatRAC rows as in ReplaceFormatRbc.
    ''' </summary>
    Public Shared Function ReplaceFormatRac(ByVal g As String, ByVal fileName As String, ByVal format As UserResource.myFormat, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        Return ReplaceByFormat(g, fileName, format, user, cfg.INI_5_DefFormatRAC)
    End Function

    Private Shared Function ReplaceByFormat(ByVal g As String, ByVal fileName As String, ByVal format As UserResource.myFormat, ByVal user As OofUser, ByVal rows As List(Of String)) As String
        For Each row As String In rows
            Dim f() As String = Cells(row, 5)
            Dim formatOk As Boolean = f(1).Trim = String.Empty OrElse String.Compare(f(1).Trim, format.ToString, True) = 0
            If f(3) <> String.Empty AndAlso formatOk AndAlso FileMatches(fileName, f(0)) AndAlso InMemberOrOU(user, f(2)) Then g = g.Replace(f(3), f(4))
        Next
        Return g
    End Function

    ''' <summary>
    ''' INI_5_DefReplaceByDate rows: FilePattern;MemberOrOU;Search;Replace;DateFrom;DateTo;TimeFrom;TimeTo.
    ''' Applies while today lies between DateFrom and DateTo (both days included) and the time of
    ''' day between TimeFrom and TimeTo ("HH:mm"); an empty bound is open. A date that cannot be
    ''' read leaves the row out. Example: "*;;@@greeting;Merry Christmas;20.12.2024;26.12.2024;;".
    ''' </summary>
    Public Shared Function ReplaceByDate(ByVal g As String, ByVal fileName As String, ByVal user As OofUser, ByVal cfg As clsCISignSettings) As String
        If cfg Is Nothing Then Return g
        For Each row As String In cfg.INI_5_DefReplaceByDate
            Dim f() As String = Cells(row, 8)
            If f(2) = String.Empty OrElse Not FileMatches(fileName, f(0)) OrElse Not InMemberOrOU(user, f(1)) Then Continue For
            Try
                Dim nowTime As Date = Now
                If f(4).Trim <> String.Empty AndAlso nowTime.Date < CDate(f(4)).Date Then Continue For
                If f(5).Trim <> String.Empty AndAlso nowTime.Date > CDate(f(5)).Date Then Continue For
                If f(6).Trim <> String.Empty AndAlso nowTime.TimeOfDay < TimeSpan.Parse(f(6)) Then Continue For
                If f(7).Trim <> String.Empty AndAlso nowTime.TimeOfDay > TimeSpan.Parse(f(7)) Then Continue For
            Catch ex As Exception
                Continue For
            End Try
            g = g.Replace(f(2), f(3))
        Next
        Return g
    End Function

    ''' <summary>
    ''' Handles the first "@@Fill(n)" or "@@Fill(n,c)": the text of its line before it is padded
    ''' with c (a space when not given) to n characters, and the token goes. Example:
    ''' "Phone:@@Fill(10)040" gives "Phone:    040". A token that cannot be read is only removed,
    ''' so every call takes one "@@Fill(" out.
    ''' </summary>
    Public Shared Function ReplaceFillVarInTXT(ByVal g As String) As String
        Dim start As Integer = g.IndexOf("@@Fill(")
        If start = -1 Then Return g
        Dim close As Integer = g.IndexOf(")", start)
        If close = -1 Then Return g.Remove(start, 7)
        Dim args() As String = g.Substring(start + 7, close - start - 7).Split(","c)
        Dim width As Integer
        If Not Integer.TryParse(args(0).Trim, width) Then Return g.Remove(start, 7)
        Dim fillChar As Char = If(args.Length > 1 AndAlso args(1).Length > 0, args(1)(0), " "c)
        Dim lineStart As Integer = g.LastIndexOf(vbLf, Math.Max(start - 1, 0)) + 1
        Dim pad As Integer = Math.Max(0, width - (start - lineStart))
        Return g.Substring(0, start) & New String(fillChar, pad) & g.Substring(close + 1)
    End Function

    ''' <summary>
    ''' Removes every line holding var: HTML lines for htm, CR LF lines otherwise.
    ''' </summary>
    Public Shared Function ReplaceByType(ByVal format As UserResource.myFormat, ByVal g As String, ByVal var As String) As String
        Dim rep As New clsOoFReplacement
        If format = UserResource.myFormat.htm Then Return rep.ReplaceInHTM(g, var)
        Return rep.ReplaceInTXT(g, var)
    End Function

#End Region

#Region "Helpers"

    Private Shared Function Cells(ByVal row As String, ByVal count As Integer) As String()
        Dim parts() As String = If(row, String.Empty).Split(";"c)
        ReDim Preserve parts(count - 1)
        For i As Integer = 0 To count - 1
            If parts(i) Is Nothing Then parts(i) = String.Empty
        Next
        Return parts
    End Function

    Private Shared Function InMemberOrOU(ByVal user As OofUser, ByVal filter As String) As Boolean
        Return filter.Trim = String.Empty OrElse CheckIfUserInMemberOrOU(user, filter.Trim)
    End Function

    Private Shared Function FileMatches(ByVal fileName As String, ByVal pattern As String) As Boolean
        Return If(fileName, String.Empty).ToLower Like pattern.Trim.ToLower
    End Function

    ''' <summary>
    ''' The user's text field named like the directory attribute or the template variable ("@@"/"##"
    ''' allowed), ignoring case. For extensionAttribute1 to 15 it gives xIndex (the xData slot) instead.
    ''' </summary>
    Private Shared Function UserField(ByVal name As String, ByRef xIndex As Integer) As FieldInfo
        name = name.Trim.Replace("@@", "").Replace("##", "")
        xIndex = -1
        If name.ToLower.StartsWith("extensionattribute") AndAlso Integer.TryParse(name.Substring(18), xIndex) Then Return Nothing
        If String.Compare(name, "sAMAccountName", True) = 0 Then name = "Login"
        If String.Compare(name, "streetAddress", True) = 0 Then name = "streetAdress"
        Dim f As FieldInfo = GetType(OofUser).GetField(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If f IsNot Nothing AndAlso f.FieldType IsNot GetType(String) Then f = Nothing
        Return f
    End Function

    ''' <summary>
    ''' "" for an unknown name.
    ''' </summary>
    Private Shared Function GetUserValue(ByVal user As OofUser, ByVal name As String) As String
        If user Is Nothing Then Return String.Empty
        Dim xIndex As Integer
        Dim f As FieldInfo = UserField(name, xIndex)
        If xIndex >= 1 AndAlso xIndex <= 15 Then Return If(user.xData(xIndex), String.Empty)
        If f Is Nothing Then Return String.Empty
        Return If(CStr(f.GetValue(user)), String.Empty)
    End Function

    Private Shared Sub SetUserValue(ByVal user As OofUser, ByVal name As String, ByVal value As String)
        Dim xIndex As Integer
        Dim f As FieldInfo = UserField(name, xIndex)
        If xIndex >= 1 AndAlso xIndex <= 15 Then
            user.xData(xIndex) = value
        ElseIf f IsNot Nothing Then
            f.SetValue(user, value)
        End If
    End Sub

#End Region

End Class
