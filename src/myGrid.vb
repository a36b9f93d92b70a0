''' <summary>
''' One replacement table of frmConfig: a SuperGrid with an insert row. SomeChanged tells the form
''' that a cell was changed; a click in the grid is raised as the control's own Click.
''' </summary>
Public Class myGrid

    Public Event SomeChanged As EventHandler

    Private Sub SuperGridControl1_CellValueChanged(sender As Object, e As EventArgs) Handles SuperGridControl1.CellValueChanged
        RaiseEvent SomeChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub SuperGridControl1_Click(sender As Object, e As EventArgs) Handles SuperGridControl1.Click
        OnClick(e)
    End Sub

End Class
