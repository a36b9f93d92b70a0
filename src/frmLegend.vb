' Lists legend entries in a grid whose "Farbe" column holds colors stored as ARGB integers, and
' writes pending edits back through an OleDb adapter. Pending changes are offered for saving in a
' Yes/No prompt on close, on refresh and right after a deletion. The color column is drawn as a
' swatch with its ARGB number and edited through the cbeBackColor picker, which is lent to the
' grid as its edit control. UpdateDatabase acts only once dt is set.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Janus.Windows.GridEX
Imports NLog

Public Class frmLegend
    Private Log As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' UpdateDatabase takes the changed rows from dt and sends them through da, so both must refer
    ''' to the same loaded table.
    ''' </summary>
    Dim da As OleDbDataAdapter
	Dim dt As DataTable

	Public Sub SetButtons(ByVal bVal As Boolean)

	End Sub

	''' <summary>
	''' Closing goes through UpdateDatabase, so unsaved edits get one last save prompt.
	''' </summary>
	Private Sub StampDefine_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        UpdateDatabase()
	End Sub

	'wird bei Form-Load aufgerufen
	Private Sub Me_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' KeyPreview lets the form's KeyDown handler see Escape even while the grid has focus.
		KeyPreview = True
		SetLanguage()
		ShowStamps()
	End Sub

	Private Sub SetLanguage()
		' Any value starting with "en" in any case, such as "en-US", picks English; every other
		' value gives German.
		If mySettingsOof.INI_StartUpLanguage.ToLower.StartsWith("en", StringComparison.InvariantCultureIgnoreCase) Then         'Englische Texte
			Me.Text = "Legend"
            bnCopyadd.Text = "Add"
            bnCopyClearSel.Text = "Delete"
            bnCopyListRefresh.Text = "Refresh"
            cbeBackColor.ColorPicker.MoreColorsButtonText = "More Colors..."
		Else                                                                                                    'deutsche Texte (default)
            Me.Text = "Legende"
            bnCopyadd.Text = "Hinzufügen"
            bnCopyClearSel.Text = "Löschen"
            bnCopyListRefresh.Text = "Aktualisieren"
            cbeBackColor.ColorPicker.MoreColorsButtonText = "Mehr Farben..."
        End If
	End Sub

	Public Sub ShowStamps()
	End Sub

	Private Sub Termine_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyAscii As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		' Escape closes the form, which in turn raises the save prompt.
		If KeyAscii = System.Windows.Forms.Keys.Escape Then
			Me.Close()
		End If
	End Sub

	Private Sub LoescheTermine()
		' With no current row the call does nothing.
		If geData.CurrentRow Is Nothing Then Return
		geData.CurrentRow.Delete()
		' The deletion only marks the row, so the prompt follows at once to write it to the
		' database.
		UpdateDatabase()
	End Sub

	Private Sub ListView1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Delete Then
			LoescheTermine()
		End If
	End Sub
    Private Sub bnCopyClearSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCopyClearSel.Click
        LoescheTermine()
    End Sub

    Private Sub bnCopyListRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCopyListRefresh.Click
        ' Saving comes before reloading so pending edits are offered for saving rather than
        ' silently lost.
        UpdateDatabase()
        ShowStamps()
    End Sub
    
	Private Sub UpdateDatabase()

        If dt Is Nothing Then Return

        Dim dtCh As DataTable
        ' GetChanges returns Nothing when no row was added, modified or deleted.
        dtCh = dt.GetChanges

        If dtCh IsNot Nothing AndAlso dtCh.Rows.Count > 0 Then

            Dim sMsg As String
            sMsg = String.Format("Es stehen {0} Datensätze zur Aktualisierung aus." & Environment.NewLine & "Möchten Sie aktualisieren?", dtCh.Rows.Count)

            Log.Debug("MBox 101")
            ' Answering No leaves the changes pending in dt, so the same prompt comes back on the
            ' next save attempt.
            If MessageBox.Show(sMsg, "ci-DMS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Try
                    da.Update(dt)
                Catch ex As Exception
                    Log.Debug("MBox 102")
                    MessageBox.Show("An error occurred while trying to update the database:" & Environment.NewLine & ex.Message & Environment.NewLine & Environment.NewLine & "The rows with errors will appear in dark red.", "ci-DMS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End If

    End Sub

    Private Sub GeData_DrawGridArea(sender As Object, e As DrawGridAreaEventArgs) Handles geData.DrawGridArea

        ' Other grid areas keep the grid's own drawing.
        If e.GridArea <> OwnerDrawnArea.Cell AndAlso e.GridArea <> OwnerDrawnArea.GroupRow Then Return

        If e.Row.Cells(e.Column).Column.Key = "Farbe" Then

            Dim row As GridEXRow = geData.CurrentRow
            Dim vColor As Object = e.Row.Cells(e.Column).Value

            ' An empty cell leaves Handled false, so the grid draws it normally.
            If vColor Is Nothing OrElse IsDBNull(vColor) Then Return

            Dim myc As Color

            Try
                ' With Option Strict Off the stored value is converted to Integer at run time; if
                ' that fails, FromArgb(1) gives alpha 0, blue 1, a fully transparent color.
                myc = Color.FromArgb(vColor)
            Catch ex As Exception
                myc = Color.FromArgb(1)
            End Try

            e.PaintBackground()

            'Farbkästchen zeichnen
            Dim rect As Rectangle = e.Bounds
            ' The swatch is 16 by 16 pixels, 3 pixels in and 5 down; the text starts 21 pixels in,
            ' just past it.
            rect = New Rectangle(rect.X + 3, rect.Y + 5, 16, 16)

            Dim b As Brush = New SolidBrush(myc)

            'Rechteck füllen
            e.Graphics.FillRectangle(b, rect)
            b.Dispose()

            'Rand
            e.Graphics.DrawRectangle(Pens.Black, rect)

            rect = e.Bounds
            rect.X = rect.X + 21
            rect.Width = rect.Width - 21

            Dim sText As String

            Dim ce As Janus.Windows.EditControls.UIColorEntry
            ' Either branch shows the ARGB number. For example, opaque red shows as -65536.
            ce = cbeBackColor.ColorPicker.ColorEntries.Item(myc)

            If ce IsNot Nothing Then
                sText = CStr(ce.Color.ToArgb)
            Else
                sText = myc.ToArgb.ToString
            End If

            e.Graphics.DrawString(sText, e.Font, e.ForeBrush, rect, e.StringFormat)

            ' Handled stops the grid from painting the raw value over the swatch.
            e.Handled = True

        End If

    End Sub

    Private Sub geData_EndCustomEdit(sender As Object, e As EndCustomEditEventArgs) Handles geData.EndCustomEdit
        If e.Column.Key = "Farbe" Then
            ' The ARGB integer is the same format the draw handler reads back.
            e.Value = cbeBackColor.SelectedColor.ToArgb
        End If
        ' DataChanged is set for every column, not only "Farbe".
        e.DataChanged = True
    End Sub

    Private Sub geData_InitCustomEdit(sender As Object, e As InitCustomEditEventArgs) Handles geData.InitCustomEdit
        If e.Column.Key = "Farbe" Then

            Dim row As GridEXRow = geData.CurrentRow

            ' The picker control is reused as the in-cell editor.
            e.EditControl = cbeBackColor

            If Not row.Cells("Farbe").Value Is Nothing AndAlso Not IsDBNull(row.Cells("Farbe").Value) Then
                Dim s As String = (row.Cells("Farbe").Value).ToString
                Try
                    ' The text is converted to Integer at run time. Text that cannot be converted
                    ' falls back to the transparent color 1.
                    cbeBackColor.SelectedColor = Color.FromArgb(s)
                Catch ex As Exception
                    cbeBackColor.SelectedColor = Color.FromArgb(1)
                End Try
            End If

        End If
    End Sub

    Private Sub bnCopyadd_Click(sender As Object, e As EventArgs) Handles bnCopyadd.Click
        ' Delete and refresh stay disabled until the grid reports the new record.
        bnCopyClearSel.Enabled = False
        bnCopyListRefresh.Enabled = False
        geData.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.True
        geData.AutoEdit = True
    End Sub

    Private Sub geData_RecordAdded(sender As Object, e As EventArgs) Handles geData.RecordAdded
        ' New rows are switched off again after each record, so each click on Add allows one row.
        geData.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
        bnCopyClearSel.Enabled = True
        bnCopyListRefresh.Enabled = True
    End Sub
End Class
