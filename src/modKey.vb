''' <summary>
''' Builds dash-separated hexadecimal key strings from character codes of a username and integer
''' factors. KeyGen2018 reuses the same username groups and adds groups derived from quantity, a
''' dotted date string and a maintenance string.
''' </summary>
Module modKey

    Function KeyGen(username As String, var1 As Integer, var2 As Integer, var3 As Integer, var4 As Integer) As String

        Dim s1, s2, s3 As Integer
        Dim sx As Integer
        Dim a, b, c, d As String

        Dim iLen As Integer = Len(username)
        s1 = Asc(Left(username, 1))
        s2 = Asc(Right(username, 1))
        ' Asc uses only the first character, so this takes the first character of the string. For
        ' a one-character name, iLen \ 2 is 0, which gives an empty string, and Asc throws. KeyGen
        ' has no Try.
        s3 = Asc(Left(username, iLen \ 2))
        sx = Asc(Right(username, iLen \ 2))
        a = Right(Hex(s1 * s2 + (s3 + sx) * var1 * 100), 5)
        b = Left(Hex(s2 * sx + (s1 + s2) * var2 * 100), 5)
        c = Right(Hex(s1 * s3 + (s2 + sx) * var3 * 100), 5)
        d = Left(Hex(s2 * sx + (s3 + s1) * var4 * 100), 5)
        KeyGen = a & "-" & b & "-" & c & "-" & d

    End Function

    Function KeyGen2018(username As String, qty As String, lDate As String, maintenance As String, var1 As Integer, var2 As Integer, var3 As Integer, var4 As Integer) As String

        Dim s1, s2, s3, s4 As Integer
        Dim sx As Integer
        Dim sq1, sq2 As Integer   'qty
        Dim a, b, c, d, e, f, g As String
        Dim sd1, sd2, sd3, sd4 As Integer   'Datum

        Try
            Dim iLen As Integer = Len(username)
            If iLen <= 0 Then Return "ERROR"
            s1 = Asc(Left(username, 1))
            s2 = Asc(Right(username, 1))
            s3 = Asc(Left(username, iLen \ 2))
            sx = Asc(Right(username, iLen \ 2))

            sq1 = Asc(Left(qty, 1))
            sq2 = Asc(Right(qty, 1))

            ' lDate needs at least three dot-separated parts. The third part must be at least four
            ' digits, whose first and last two digits become sd3 and sd4.
            Dim arrStr() As String = Split(lDate, ".")
            sd1 = CInt(arrStr(0))
            sd2 = CInt(arrStr(1))
            sd3 = CInt(arrStr(2).Substring(0, 2))
            sd4 = CInt(arrStr(2).Substring(2, 2))

            s4 = Asc(Left(maintenance, 1))
            Dim s5 = Asc(Right(maintenance, 1))

            a = Right(Hex(s1 * s2 + (s3 + sx) * var1 * 100), 5)
            b = Left(Hex(s2 * sx + (s1 + s2) * var2 * 100), 5)
            c = Right(Hex(s1 * s3 + (s2 + sx) * var3 * 100), 5)
            d = Left(Hex(s2 * sx + (s1 + s3) * var4 * 100), 5)

            e = Left(Hex(sq1 * sq2 + (sq2 + sq1) * var4 * 100), 5)

            f = Left(Hex(sd1 * sd2 + (sd3 + sd4) * var2 * 100), 5)

            g = Left(Hex(s5 * s4 + (s5 + s4) * var4 * 100), 5)

            ' Six groups are joined in the order a, b, d, e, f, g.
            Return a & "-" & b & "-" & d & "-" & e & "-" & f & "-" & g

        Catch ex As Exception
            ' Any failure, such as an empty qty, a short date or non-numeric parts, returns
            ' "ERROR" instead of throwing.
            Return "ERROR"
        End Try

    End Function

End Module
