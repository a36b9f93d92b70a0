' Partial declaration of the main window. It holds the Janus docking panels, the ribbon with its
' tabs, groups and commands, the status-bar panels, and three background workers, along with a
' shared logger and a shared list of user properties. Dispose releases the designer's component
' container before handing off to the base form.
Imports System.ComponentModel
Imports Janus.Windows
Imports Janus.Windows.GridEX
Imports Janus.Windows.Ribbon
Imports Janus.Windows.UI.Dock
Imports System.Resources
Imports NLog

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base form is disposed even if releasing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not on the finalizer path. The
            ' container may be Nothing when no container-owned components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both the explicit and finalizer paths, so the base form always frees its own
            ' resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets any part of this partial class attach handlers to these objects through
    ''' Handles clauses. Assigning a new object to one of these fields moves those bindings to the
    ''' new object.
    ''' </summary>
    Friend WithEvents panelManager As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents uipContentView As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipContentViewContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uipNavigator As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uipDomain As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uipDomainContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents rbStatusBar As Janus.Windows.Ribbon.RibbonStatusBar
    Friend WithEvents sbPanelCurrentItem As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents sbPanelLogin As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents sbPanelAlias As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents sbPanelMailboxes As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents sbPanelLicense As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents sbPanelVersion As Janus.Windows.Ribbon.StatusBarPanel
    Friend WithEvents Ribbon1 As Janus.Windows.Ribbon.Ribbon
    Friend WithEvents rtView As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents rtAdmin As Janus.Windows.Ribbon.RibbonTab
    Friend WithEvents bcParamOoF As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcParamOoFReset As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcParamOoFInit As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcParamSetAllOff As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents bcParamSetAllOn As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents ddcExit As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcProperties As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents DropDownCommand3 As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcLngGerman As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcLngEnglish As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents bcGroupSet As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents rgMainView As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents bcRefresh As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents rgMainFunctions As Janus.Windows.Ribbon.RibbonGroup
    Friend WithEvents bcShowAllAbsentees As Janus.Windows.Ribbon.ButtonCommand
    Friend WithEvents RibbonContextMenu1 As Janus.Windows.Ribbon.RibbonContextMenu
    Friend WithEvents ddcExpAll As Janus.Windows.Ribbon.DropDownCommand
    Friend WithEvents ddcCloseAll As Janus.Windows.Ribbon.DropDownCommand
    ''' <summary>
    ''' BackgroundWorker runs DoWork on a thread-pool thread and raises progress and completion
    ''' events on the UI thread. Calling RunWorkerAsync while the worker is already busy throws.
    ''' </summary>
    Friend WithEvents itemLoadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents itemSaveWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents animationWorker As System.ComponentModel.BackgroundWorker

#Region "Parameters"

    ''' <summary>
    ''' One logger, named after this class, is shared by every MainForm instance.
    ''' </summary>
    Private Shared Log As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Shared and public, so the process holds a single list that starts empty. List(Of T) does not
    ''' synchronize access, so reads and writes from worker threads and the UI thread must not
    ''' overlap.
    ''' </summary>
    Public Shared currentOofUserProperties As List(Of UserPropertiesInfo) = New List(Of UserPropertiesInfo)

#End Region

End Class
