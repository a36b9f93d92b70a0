' Declares the controls of a Metro-style configuration form as WithEvents fields, along with a few
' private fields for two paths, a clsCISignSettings object and a timestamp. Dispose releases the
' designer's component container first and then lets the base form dispose itself.
Imports Newtonsoft.Json.Linq
Imports SautinSoft


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfig
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure MyBase.Dispose still runs if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization, and the Nothing check covers a container that was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind with Handles clauses, and assigning a new control to one of
    ''' these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents bnItemExport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bnItemImport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bnItemImportCISign As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SuperTabControlPanel3 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents pnlConfig As DevComponents.DotNetBar.PanelEx
    Friend WithEvents sPnl3 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ItemContainer8 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer9 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer10 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer11 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer12 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents ItemContainer13 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents sgSVar As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents GridColumn12 As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents bnRefresh2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bnRefresh1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents sgTemplates As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents GridColumn13 As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents sgDisclaimer As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents GridColumn14 As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents menuReloadSettings As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblInfo As DevComponents.DotNetBar.LabelX
    Friend WithEvents pbTransport As System.Windows.Forms.PictureBox
    Friend WithEvents pbService As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSettingsLastSaveDate2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSettingsLastSaveDate1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlServerInfo As DevComponents.DotNetBar.PanelEx

    ''' <summary>
    ''' Both path strings are Nothing until assigned, so code reading them must handle Nothing.
    ''' </summary>
    Private DisclaimerPath As String
    Private TemplatePath As String
    ''' <summary>
    ''' Dim at class level makes the field Private, and it holds Nothing until a settings object is
    ''' assigned.
    ''' </summary>
    Dim mySettings As clsCISignSettings
    ''' <summary>
    ''' Date is a value type, so this starts at Date.MinValue rather than Nothing.
    ''' </summary>
    Dim lastsaveDateTime As Date

    ''' <summary>
    ''' Public and writable by any caller, and Nothing until set.
    ''' </summary>
    Public ActiveChildForm As Windows.Forms.Form


End Class
