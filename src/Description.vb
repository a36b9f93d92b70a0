Imports System.IO

Public Class Description
    ''' <summary>
    ''' Folder that holds the description file. Both SaveDescription and LoadDescription build the
    ''' full path by joining it to filedescriptionName with a backslash.
    ''' </summary>
    Dim DisclaimerPath As String
    Private filedescriptionName As String = "__description.txt"
    ''' <summary>
    ''' Set by LoadDescription when reading throws, and cleared at the start of every load.
    ''' SaveDescription checks it so that a partly read list is never written back over the file.
    ''' </summary>
    Private bLoadFailed As Boolean = False

    Public Property Name As String = String.Empty
    Public Property Text As String = String.Empty

    ''' <summary>
    ''' Replaces the entry for sName, or removes it, and rewrites the whole file. An empty or
    ''' Nothing sDescription only deletes. For example, saving ("Sales", "") drops an existing
    ''' "sales" entry and adds nothing. The result comes from a fresh reload.
    ''' </summary>
    Public Function SaveDescription(sName As String, sDescription As String) As List(Of Description)
        Try

            Dim listDes As List(Of Description) = LoadDescription()
            If bLoadFailed Then Return listDes

            'Name exists?
            For iIndex = 0 To listDes.Count - 1
                ' The match ignores case through ToLower. Exit For stops after the first hit, so
                ' only one duplicate is removed, and the loop never reads past the list after
                ' RemoveAt shortens it.
                If listDes.Item(iIndex).Name.ToLower = sName.ToLower Then
                    'remove 
                    listDes.RemoveAt(iIndex)
                    Exit For
                End If
            Next

            If Not String.IsNullOrEmpty(sDescription) Then
                'add
                Dim objDes As New Description()
                objDes.Name = sName
                objDes.Text = sDescription
                listDes.Add(objDes)

            End If

            Dim sFileName As String = DisclaimerPath & "\" & filedescriptionName

            If File.Exists(sFileName) Then File.Delete(sFileName)
            ' The file is written in the system default code page, the same encoding the reader
            ' uses. Text with line breaks spans several lines, which LoadDescription joins back
            ' together.
            Dim _file As New StreamWriter(sFileName, False, System.Text.Encoding.Default)
            For iIndex = 0 To listDes.Count - 1
                _file.WriteLine(listDes.Item(iIndex).Name & ";" & listDes.Item(iIndex).Text)
            Next
            _file.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The list is reloaded even after an exception, so the caller gets what is actually on
        ' disk.
        Return LoadDescription()
    End Function
    Public Function LoadDescription() As List(Of Description)
        Dim listObject As New List(Of Description)
        bLoadFailed = False
        Try
            Dim sFileName As String = DisclaimerPath & "\" & filedescriptionName
            If Not File.Exists(sFileName) Then Return listObject
            Using _file As New StreamReader(sFileName, System.Text.Encoding.Default)
            While _file.Peek > -1
                Dim s As String = _file.ReadLine
                ' A line without ";" continues the previous entry and is appended with a newline.
                ' Such a line before any entry is dropped.
                If s.IndexOf(";") < 0 Then
                    If listObject.Count > 0 Then listObject(listObject.Count - 1).Text &= Environment.NewLine & s
                    Continue While
                End If
                Dim o As New Description
                ' The split is at the first ";", so the text may contain ";" but the name cannot.
                ' For example, "Sales;a;b" gives Name "Sales" and Text "a;b".
                o.Name = s.Substring(0, s.IndexOf(";"))
                o.Text = s.Substring(o.Name.Length + 1)

                listObject.Add(o)
            End While
            End Using
        Catch ex As Exception
            bLoadFailed = True
            MessageBox.Show(ex.ToString, clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgError), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return listObject
    End Function

End Class
