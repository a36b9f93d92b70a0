Public Class ShellServices
    ''' <summary>
    ''' The icon the system associates with the file, 16x16 or (largeIcon) 32x32. Where no icon can
    ''' be had, a plain document picture of that size is drawn instead. openFolder only concerns
    ''' folders, so it does not change a file's picture.
    ''' </summary>
    Public Shared Function GetFileImage(ByVal fileName As String, ByVal largeIcon As Boolean, ByVal openFolder As Boolean) As Image
        Dim size As Integer = If(largeIcon, 32, 16)
        Try
            Using ico As Icon = Icon.ExtractAssociatedIcon(fileName)
                Using bmp As Bitmap = ico.ToBitmap()
                    Return New Bitmap(bmp, size, size)
                End Using
            End Using
        Catch ex As Exception
            Dim img As New Bitmap(size, size)
            Using g As Graphics = Graphics.FromImage(img)
                g.FillRectangle(Brushes.White, 2, 0, size - 5, size - 1)
                g.DrawRectangle(Pens.Gray, 2, 0, size - 5, size - 1)
            End Using
            Return img
        End Try
    End Function
End Class
