' Holds the settings form's list loading, dirty-state tracking and saving. The constructor makes
' sure the settings XML file exists, writing defaults first if needed, and then loads it into
' mySettings. FillAllLists fills three grids from folders of .htm files, and SetSelectedItem and
' GetSelectedItem find rows by their DataItem. Save stays disabled until MakeSettingsDirty runs
' after StartupComplete is set. SaveSettings copies the grid values into mySettings, writes the
' file, refreshes the view and reloads CISignSettings from disk.
Imports System.IO
Imports System.Data.SqlTypes
Imports DevComponents.DotNetBar.SuperGrid
Imports DevComponents.DotNetBar.Controls
Imports System.Runtime.InteropServices
Imports NLog
Imports DevComponents.AdvTree

Partial Public Class frmConfig
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "GuiVariables"
    Public INI_StartUpLanguage As String = "de"
#End Region
#Region "Variables"

    Private _RunningAlertId As Long = 0
    Dim Updating As Boolean = False

    ''' <summary>
    ''' While this is False, MakeSettingsDirty leaves the save menu disabled, so changes made while
    ''' the form is still being filled do not mark the settings as dirty.
    ''' </summary>
    Dim StartupComplete As Boolean = False

    Public SpecialvarChanged As Boolean = False
    Public ChangesDone As Boolean = False
#End Region

#Region "Code"

    Private Sub mpMainForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed


    End Sub

    Public Sub New()

        Control.CheckForIllegalCrossThreadCalls = False

        'Wichtig: Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Add initialization code after the call to InitializeComponent

        If Not File.Exists(DBPath & "galveno-sign.xml") Then
            ' A missing file is first written from the current mySettings, or from a new default
            ' instance, so the read below always has a file to load.
            If mySettings Is Nothing Then mySettings = New clsCISignSettings
            clsCISignXML.XMLWriterCISign(DBPath & "galveno-sign.xml", mySettings, True)
        End If
        ' mySettings is replaced by the object read back from disk, so any defaults created above
        ' are discarded in favour of the file's contents.
        mySettings = clsCISignXML.XMLReaderCISign(DBPath & "galveno-sign.xml")

        _initialized = True
    End Sub 'New

    ''' <summary>
    ''' Each list loads inside its own Try, so a failure in one folder still lets the other two
    ''' lists fill.
    ''' </summary>
    Private Sub FillAllLists()
        'Load all specialvariables, Disclaimer and Template files entries into lists
        Try
            FillVariablesList()

        Catch ex As Exception


        End Try

        Try
            FillTemplatesList()
        Catch ex As Exception

        End Try

        Try

            FillSignaturesList()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub FillView()
        UpdateGeneral()
        UpdateReplacements()
        MakeSettingsClean()
    End Sub

    Public Sub ShowLastSettingsDateInGUI()
    End Sub

    Private Sub UpdateGeneral()

    End Sub

    ''' <summary>
    ''' Selects only the first row whose DataItem Equals item and then stops. A row with a null
    ''' DataItem throws, and the empty Catch ends the search silently.
    ''' </summary>
    Protected Sub SetSelectedItem(Of T)(ByVal grid As SuperGridControl, ByVal item As T)
        Try
            For Each o As GridRow In grid.PrimaryGrid.Rows
                If o IsNot Nothing AndAlso o.DataItem.Equals(item) Then
                    grid.PrimaryGrid.SetSelected(o, True)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the DataItem of the first non-null selected row, cast to T. With no selection it
    ''' returns Nothing, which for a value type is its default, such as 0.
    ''' </summary>
    Protected Function GetSelectedItem(Of T)(ByVal grid As SuperGridControl) As T
        For Each o As GridRow In grid.PrimaryGrid.SelectedRows
            If o IsNot Nothing Then Return CType(o.DataItem, T)
        Next
        Return Nothing
    End Function

#Region "Variables"
    Public Sub FillVariablesList()
        sgSVar.PrimaryGrid.Rows.Clear()
        If Directory.Exists(SpecialVarPath) Then
            For Each sFilename As String In Directory.GetFiles(SpecialVarPath, "*.htm")
                ' A base name starting with "__" is hidden, so "__base.htm" is skipped and
                ' "Footer.htm" is listed as "Footer".
                If Not Path.GetFileNameWithoutExtension(sFilename).StartsWith("__") Then
                    sgSVar.PrimaryGrid.Rows.Add(New GridRow(Path.GetFileNameWithoutExtension(sFilename)))
                End If
            Next
        End If
    End Sub

    Public Function ReadSpecialVariables(sFilename As String) As String
        Return File.ReadAllText(sFilename)
    End Function

#End Region


    Public Sub ShowDescription(ByVal myDescription As List(Of Description))
    End Sub

#Region "Signatures"
    Public Sub FillSignaturesList()
        sgDisclaimer.PrimaryGrid.Rows.Clear()
        If Directory.Exists(DisclaimerPath) Then

            With sgDisclaimer.PrimaryGrid
                For Each sFilename As String In Directory.GetFiles(DisclaimerPath, "*.htm")

                    If Not Path.GetFileNameWithoutExtension(sFilename).StartsWith("__") Then
                        Dim sName As String = New FileInfo(sFilename).Name
                        ' Cuts the extension off the file name: "Legal.htm" has length 9, minus
                        ' the length 4 of ".htm", which leaves "Legal".
                        sName = sName.Substring(0, sName.Length - New FileInfo(sFilename).Extension.Length)
                        Dim oRow As New GridRow(sName)

                        ' The row shows the shell's icon for the file.
                        oRow.Cells(0).CellStyles.Default.Image = ShellServices.GetFileImage(New FileInfo(sFilename).FullName, False, False)

                        .Rows.Add(oRow)
                    End If
                Next
            End With
        End If
    End Sub

#End Region

    Public Sub FillTemplatesList()
        sgTemplates.PrimaryGrid.Rows.Clear()
        If Directory.Exists(TemplatePath) Then
            With sgTemplates.PrimaryGrid
                For Each sFilename As String In Directory.GetFiles(TemplatePath, "*.htm")

                    If Not Path.GetFileNameWithoutExtension(sFilename).StartsWith("__") Then
                        Dim sName As String = New FileInfo(sFilename).Name
                        sName = sName.Substring(0, sName.Length - New FileInfo(sFilename).Extension.Length)
                        Dim oRow As New GridRow(sName)

                        oRow.Cells(0).CellStyles.Default.Image = ShellServices.GetFileImage(New FileInfo(sFilename).FullName, False, False)

                        .Rows.Add(oRow)
                    End If
                Next
            End With
        End If
    End Sub

    Private Sub biExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles biExit.Click

        Me.Close()
    End Sub

#End Region

    Public Sub MakeSettingsClean()
        menuSaveCloseSettings.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables saving only once startup is complete, while MakeSettingsClean disables it
    ''' unconditionally.
    ''' </summary>
    Public Sub MakeSettingsDirty()
        If StartupComplete Then
            menuSaveCloseSettings.Enabled = True
        End If
    End Sub

    Public mylastSelIndex As Integer = -1
    Public SVbodyText As String = String.Empty

    Private wbPreviewKeyPressed As System.Windows.Forms.Keys = Keys.None

    Public Sub SaveSettings()
        Try

            ' Grid edits are pulled into mySettings before the write, so the file holds the
            ' current values. FillView then redraws the form and disables the save menu.
            FillValuesFromGrid()

            clsCISignXML.XMLWriterCISign(DBPath & "galveno-sign.xml", mySettings, True)

            FillView()
            MakeSettingsClean()

            ShowLastSettingsDateInGUI()

            Dim xmlFilename As String = DBPath & "galveno-sign.xml"
            If File.Exists(xmlFilename) Then
                ' CISignSettings is reloaded from the file just written, so it matches what is on
                ' disk. If the reader returns Nothing, the check below replaces it with a default
                ' instance.
                CISignSettings = New clsCISignSettings
                CISignSettings = clsCISignXML.XMLReaderCISign(xmlFilename)
            End If

            If CISignSettings Is Nothing Then
                CISignSettings = New clsCISignSettings
            End If
        Catch ex As Exception
            ' Any exception in the sequence is shown to the user. Steps that ran before the
            ' failure, such as the file write, are not undone.
            MessageBox.Show(ex.Message, "Error on save settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private _initialized As Boolean = False

End Class
