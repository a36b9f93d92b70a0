' A dialog for editing the subject/category pairs that belong to one language key, plus that
' language's default subject. Both lists live in gSettings.hk and are shared with the rest of the
' program. ReadSubjects fills the grid and the default-subject combo with the entries whose
' Recognition equals LngValue, ignoring case. The add, delete and edit-category handlers change
' DEFSubject_All_Languages in place and then call ReadSubjects to redraw. OK writes the combo text
' into DEFSubject, so LngValue must be set before the form is used.
Imports Janus.Windows.GridEX
''' <summary>
''' Pairs a display text with a value of any type; both can be changed after construction.
''' </summary>
Public Class ComboItem
    Private mValue As Object
    Private mText As String
    Public Sub New(ByVal text As String, ByVal itemValue As Object)
        mText = text
        mValue = itemValue
    End Sub
    Public Property Value() As Object
        Get
            Return mValue
        End Get
        Set(ByVal Value As Object)
            mValue = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal Value As String)
            mText = Value
        End Set
    End Property
End Class
Public Class frmSubject
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' English captions are used when the INI start-up language begins with "en" in any case; every
    ''' other value gets the German captions. The column keys must match the grid's column keys.
    ''' </summary>
    Private Sub SetLanguage()
        If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then
            GridEX2.RootTable.Columns("Subject").Caption = "Subject"
            GridEX2.RootTable.Columns("Category").Caption = "Exchange-category"
            Me.Text = "Subject"
            bnCopyadd.Text = "Add"
            bnDelete.Text = "Delete"
            bnOk.Text = "OK"
            lblDefault.Text = "Default"
            bnEditCategory.Text = "Edit Category"
        Else
            GridEX2.RootTable.Columns("Subject").Caption = "Betreff"
            GridEX2.RootTable.Columns("Category").Caption = "Exchange-Kategory"
            Me.Text = "Betreff"
            bnCopyadd.Text = "Hinzufügen"
            bnDelete.Text = "Löschen"
            bnOk.Text = "OK"
            lblDefault.Text = "Standard"
            bnEditCategory.Text = "Kategorie Bearbeiten"
        End If
    End Sub

    ''' <summary>
    ''' Language key that every filter, insert and default lookup compares against. If it is
    ''' Nothing, the ToLower calls throw.
    ''' </summary>
    Public Property LngValue As String
    ''' <summary>
    ''' Filters on the LngValue property, not on the lng argument. For example, with LngValue "DE",
    ''' an entry whose Recognition is "de" is listed and one with "en" is not.
    ''' </summary>
    Public Sub ReadSubjects(lng As String)
        ' Unbound mode is needed because rows are added one by one with AddItem rather than
        ' through a data source.
        GridEX2.BoundMode = BoundMode.Unbound
        GridEX2.ClearItems()
        cboDefaultSubject.Items.Clear()
        cboDefaultSubject.Text = String.Empty

        ' Any exception is swallowed, which can leave the grid and combo only partly filled.
        Try
            ' List of All Languages
            For i = 0 To gSettings.hk.DEFSubject_All_Languages.Count - 1
                If gSettings.hk.DEFSubject_All_Languages(i).Recognition.ToLower = LngValue.ToLower Then

                    Dim r As GridEXRow = GridEX2.AddItem
                    r.BeginEdit()

                    With gSettings.hk.DEFSubject_All_Languages(i)
                        r.Cells("Subject").Value = .Subject
                        r.Cells("Category").Value = .Category
                    End With

                    Me.cboDefaultSubject.Items.Add(gSettings.hk.DEFSubject_All_Languages(i).Subject)
                    r.EndEdit()

                End If
            Next i

            ' List of Default Subject
            For i = 0 To gSettings.hk.DEFSubject.Count - 1
                If gSettings.hk.DEFSubject(i).Recognition.ToLower = LngValue.ToLower Then
                    ' If several default entries match, the last one wins. Assigning Text allows a
                    ' default that is not among the combo items.
                    cboDefaultSubject.Text = gSettings.hk.DEFSubject(i).Subject
                End If
            Next i
        Catch ex As Exception
        End Try

        ' Selecting the first row gives delete and edit-category a selected item without a click.
        If GridEX2.RowCount > 0 Then
            GridEX2.Row = 0
        End If
    End Sub
    Private Sub Termine_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        ' Escape closes the form without DialogResult OK, so the default subject is not saved.
        ' Additions and deletions have already been applied to the shared list by then.
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub bnDelete_Click(sender As System.Object, e As System.EventArgs) Handles bnDelete.Click
        Try
            If Me.GridEX2.SelectedItems.Count <= 0 Then
                Windows.Forms.MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PleaseSelectSubject), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Only the first selected row is acted on.
            Dim row As GridEXRow = Me.GridEX2.SelectedItems(0).GetRow

            If row Is Nothing Then Exit Sub

            If System.Windows.Forms.MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.sDeleteQuery), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.MsgQuestion), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            Dim delete = row.Cells("Subject").Value.ToString.ToLower

            ' List of All Languages
            For i = 0 To gSettings.hk.DEFSubject_All_Languages.Count - 1
                ' Entries are matched on the language key and on the subject text, both compared
                ' in lowercase.
                If gSettings.hk.DEFSubject_All_Languages(i).Recognition.ToLower = LngValue.ToLower AndAlso gSettings.hk.DEFSubject_All_Languages(i).Subject.ToLower = delete.ToLower Then
                    ' Exit For is required because RemoveAt shifts the later items while the
                    ' loop's upper bound stays fixed. Without it, the loop would index past the
                    ' end. Only one duplicate subject is removed per click.
                    gSettings.hk.DEFSubject_All_Languages.RemoveAt(i)
                    Exit For
                End If
            Next i

            ' Reload Grid
            ReadSubjects(LngValue)

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub bnCopyadd_Click(sender As System.Object, e As System.EventArgs) Handles bnCopyadd.Click
        Dim strSubject As String = InputBox(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Subject) & ": ", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Subject))
        ' A cancelled or empty subject adds nothing. The category prompt that follows may return
        ' an empty string, and that is stored as-is.
        If String.IsNullOrEmpty(strSubject) Then Exit Sub

        Dim strCategory As String = InputBox(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Category) & ": ", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Category))
        Try

            ' Save
            Dim add As New clsSubject With {.Recognition = LngValue.ToLower, .Subject = strSubject, .Category = strCategory}
            ' There is no duplicate check, so the same subject can be added twice for one
            ' language.
            gSettings.hk.DEFSubject_All_Languages.Add(add)

            ' Reload Grid
            ReadSubjects(LngValue)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub frmSubject_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SetLanguage()
    End Sub

    ''' <summary>
    ''' Updates every default entry for this language to the combo text. If none exists, it appends
    ''' a new one with an empty category.
    ''' </summary>
    Private Sub bnOk_Click(sender As System.Object, e As System.EventArgs) Handles bnOk.Click


        ' List of Default Subject
        Dim found As Boolean = False
        For i = 0 To gSettings.hk.DEFSubject.Count - 1
            If gSettings.hk.DEFSubject(i).Recognition.ToLower = LngValue.ToLower Then
                gSettings.hk.DEFSubject(i).Subject = cboDefaultSubject.Text
                found = True
            End If
        Next i
        If found = False Then
            Dim save As New clsSubject With {.Recognition = LngValue.ToLower, .Subject = cboDefaultSubject.Text, .Category = String.Empty}
            gSettings.hk.DEFSubject.Add(save)
        End If
        ' Setting DialogResult on a modal dialog closes it and reports OK to the caller.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub bnEditCategory_Click(sender As System.Object, e As System.EventArgs) Handles bnEditCategory.Click
        If Me.GridEX2.SelectedItems.Count <= 0 Then
            Windows.Forms.MessageBox.Show(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.PleaseSelectSubject), clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Info), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim row As GridEXRow = Me.GridEX2.SelectedItems(0).GetRow

        If row Is Nothing Then Exit Sub

        Dim edit As String = row.Cells("Subject").Value.ToString
        If String.IsNullOrEmpty(edit) Then Exit Sub

        ' Cancelling this prompt returns an empty string, which still overwrites the category
        ' below.
        Dim strCategory As String = InputBox(clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Category) & ": ", clr(gSettings.UserLanguage).ReturnLngString(clsLanguageStringContainer.LngString.Category))
        Try
            For i = 0 To gSettings.hk.DEFSubject_All_Languages.Count - 1
                If gSettings.hk.DEFSubject_All_Languages(i).Recognition.ToLower = LngValue.ToLower AndAlso gSettings.hk.DEFSubject_All_Languages(i).Subject.ToLower = edit.ToLower Then

                    ' Save
                    Dim add As New clsSubject With {.Recognition = LngValue.ToLower, .Subject = edit, .Category = strCategory}
                    ' The entry is removed and a new one appended, so it moves to the end of the
                    ' list and of the reloaded grid. Exit For stops the loop before the shifted
                    ' indexes are read.
                    gSettings.hk.DEFSubject_All_Languages.RemoveAt(i)
                    gSettings.hk.DEFSubject_All_Languages.Add(add)

                    Exit For
                End If
            Next i

            ' Reload Grid
            ReadSubjects(LngValue)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.ToString)
        End Try

    End Sub

End Class
