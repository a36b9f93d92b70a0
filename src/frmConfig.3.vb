' Rebuilds several list settings in mySettings from the rows of the form's grid controls, one Try
' block per grid. Each block clears its list, then walks the grid's primary rows in order and
' appends one string per row, made by joining that row's cells with semicolons. Rows whose first
' cell is blank are skipped, so the first column acts as the key that decides whether a row is
' kept. Every block catches its own exceptions, so a failure in one grid still lets the later
' lists be rebuilt.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports SautinSoft.HtmlToRtf

Imports Newtonsoft.Json
Imports System.Drawing
Imports DevComponents
Imports DevComponents.DotNetBar.SuperGrid
Imports System.Linq
Partial Public Class frmConfig
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Declarations"
#End Region

#Region "EVENTS"

#End Region

    ''' <summary>
    ''' Grid column counts fix the stored field counts: three for the delete-if-empty list, four for
    ''' the replace, RacfG, RbcfG and variable lists, five for the format and auto-group lists, and
    ''' eight for the date list.
    ''' </summary>
    Private Sub FillValuesFromGrid()

        Try
            ' Clearing first makes the list mirror the grid exactly, so a row deleted in the grid
            ' disappears from the setting instead of lingering beside the new entries.
            mySettings.INI_3_DefmyDeleteIfEmpty.Clear()
            For xrow As Integer = 0 To gvDeleteIfEmpty.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvDeleteIfEmpty.SuperGridControl1.PrimaryGrid.Rows(xrow)
                ' Unlike the later blocks, this test does not trim, so a first cell holding only
                ' spaces still counts as filled and that row is stored.
                If Not String.IsNullOrEmpty(oRow.Cells(0).Value) Then
                    ' The & operator turns a Nothing cell into an empty string, so cells "A",
                    ' Nothing and "C" become "A;;C" and the field positions stay fixed. A
                    ' semicolon typed inside a cell is not escaped and ends up as one more
                    ' separator in the stored string.
                    mySettings.INI_3_DefmyDeleteIfEmpty.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value)
                Else
                    ' Reaching a row with an empty first cell hides this grid's insert row, and
                    ' that row adds nothing to the list.
                    gvDeleteIfEmpty.SuperGridControl1.PrimaryGrid.ShowInsertRow = False
                End If
            Next
        Catch ex As Exception
            ' Rows added before the exception stay in the list, so after this message the setting
            ' can hold only part of the grid; control then moves on to the next block.
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_3_DefReplaceByMemberOrOU.Clear()
            For xrow As Integer = 0 To gvReplace.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvReplace.SuperGridControl1.PrimaryGrid.Rows(xrow)
                ' Convert.ToString returns an empty string for Nothing, so Trim is never called on
                ' a null value here; a first cell of "   " trims to empty and the row is skipped.
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    mySettings.INI_3_DefReplaceByMemberOrOU.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Try
            mySettings.INI_3_DefRacfG.Clear()
            For xrow As Integer = 0 To gvRACfG.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvRACfG.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    ' Same four-field layout as the replace list, taken from the RACfG grid; rows
                    ' whose first cell is blank or only spaces are left out.
                    mySettings.INI_3_DefRacfG.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_3_DefRbcfG.Clear()
            For xrow As Integer = 0 To gvRbCfG.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvRbCfG.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    mySettings.INI_3_DefRbcfG.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_5_DefReplaceByDate.Clear()
            For xrow As Integer = 0 To gvReplaceByDay.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvReplaceByDay.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    ' Columns 0 through 7 are all joined, so each stored entry has exactly eight
                    ' fields, or seven semicolons, even when trailing cells are empty.
                    mySettings.INI_5_DefReplaceByDate.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value & ";" & oRow.Cells(4).Value & ";" & oRow.Cells(5).Value & ";" & oRow.Cells(6).Value & ";" & oRow.Cells(7).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_5_DefFormatRBC.Clear()
            For xrow As Integer = 0 To gvRbcFormat.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvRbcFormat.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    ' The RBC and RAC format lists share one five-field layout but are filled from
                    ' separate grids into separate settings.
                    mySettings.INI_5_DefFormatRBC.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value & ";" & oRow.Cells(4).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_5_DefFormatRAC.Clear()
            For xrow As Integer = 0 To gvRacFormat.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvRacFormat.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    mySettings.INI_5_DefFormatRAC.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value & ";" & oRow.Cells(4).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_4_DefAutoGroup.Clear()
            For xrow As Integer = 0 To gvAutoGroup.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvAutoGroup.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    ' Auto-group entries also carry five fields, taken from cells 0 to 4 of each
                    ' kept row.
                    mySettings.INI_4_DefAutoGroup.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value & ";" & oRow.Cells(4).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Try
            mySettings.INI_5_DefReplaceInVariables.Clear()
            For xrow As Integer = 0 To gvReplaceInVarAtRuntime.SuperGridControl1.PrimaryGrid.Rows.Count - 1
                Dim oRow As DevComponents.DotNetBar.SuperGrid.GridRow = gvReplaceInVarAtRuntime.SuperGridControl1.PrimaryGrid.Rows(xrow)
                If Not String.IsNullOrEmpty(Convert.ToString(oRow.Cells(0).Value).Trim) Then
                    ' This block runs last; as with every other block, an error here is shown to
                    ' the user and the method then returns normally.
                    mySettings.INI_5_DefReplaceInVariables.Add(oRow.Cells(0).Value & ";" & oRow.Cells(1).Value & ";" & oRow.Cells(2).Value & ";" & oRow.Cells(3).Value)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
