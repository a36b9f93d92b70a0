Imports System.ComponentModel
Imports System.Net.Mail
Imports Janus.Windows.GridEX

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declares the controls of an options dialog that gathers Exchange connection details (server,
    ''' domain, user, password, SSL), EWS mailbox and URL settings, sync and forwarding check boxes,
    ''' a cmdlet text field, a required-input colour, and user import and export buttons. The
    ''' controls are mostly Janus edit boxes, check boxes, tab pages, group boxes and grids, plus
    ''' standard WinForms labels and a link label. Every control is a Friend WithEvents field, so
    ''' event handlers in any part of this partial class can bind to it with Handles clauses. Two
    ''' private flags sit beside the controls for the class's own use.
    ''' </summary>
    Friend WithEvents TextBoxUsers As Janus.Windows.GridEX.EditControls.EditBox
    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls directly. Because the fields
    ''' are WithEvents, assigning a new object to one moves its Handles-clause bindings from the old
    ''' object to the new one.
    ''' </summary>
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents tbExchangeServer As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents tbDomain As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents lblExchangeServer As System.Windows.Forms.Label
    Friend WithEvents tbUser As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents tbPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents cbUseSSL2010 As Janus.Windows.EditControls.UICheckBox
    ''' <summary>
    ''' rbExchange2010 is the single UIRadioButton among these fields, while the many UICheckBox
    ''' fields each toggle on their own.
    ''' </summary>
    Friend WithEvents rbExchange2010 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents cbMultiServer As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiTabPage5 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblModeInfo As System.Windows.Forms.Label
    Friend WithEvents btApply As Janus.Windows.EditControls.UIButton
    Friend WithEvents gbMore As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiTabPage7 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblRequiredInputColor As System.Windows.Forms.Label
    Friend WithEvents gbGlobalSettings As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkDeleteADForwardingToo As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkNRoS As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents gbServiceMailbox As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents tbEWSServerUrl As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lbltbEWSServerUrl As Label
    Friend WithEvents tbEWSMail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lbltbEWSMail As Label
    Friend WithEvents lblhlptbEWSMail As Label
    Friend WithEvents lblhlptbEWSServerUrl As Label
    Friend WithEvents lblhlptbEWSSettingsUrl As Label
    Friend WithEvents tbEWSSettingsUrl As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lbltbEWSSettingsUrl As System.Windows.Forms.Label
    ''' <summary>
    ''' The file imports Janus.Windows.GridEX, so writing the full name here is optional; both forms
    ''' name the same grid type.
    ''' </summary>
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    ''' <summary>
    ''' This is also a CalendarCombo, not a standard DateTimePicker.
    ''' </summary>
    Friend WithEvents ccAutosyncUserNewer As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents chkAutoSyncAd2Contact As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents txtGALDisplay As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblLastSync As System.Windows.Forms.Label
    Friend WithEvents lblGalDisplay As System.Windows.Forms.Label
    Friend WithEvents chkNoControlPanel As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkForwardADOnly As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents tbCMDLET As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents gbCMDLet As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiTabPage9 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblparaminfo1 As System.Windows.Forms.Label
    Friend WithEvents chkForwardRuleAsAttachment As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbAllowUserFa As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents ColorBnRequired As Janus.Windows.EditControls.UIColorButton
    Friend WithEvents lbltxtShutdown As Label
    ''' <summary>
    ''' llEWS is a standard WinForms LinkLabel, so a click raises LinkClicked, which a Handles
    ''' clause can catch through this WithEvents field.
    ''' </summary>
    Friend WithEvents llEWS As LinkLabel
    Friend WithEvents btExportingUser As Janus.Windows.EditControls.UIButton
    Friend WithEvents btImportingUsers As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label1 As Label

    ''' <summary>
    ''' Neither flag has an initializer, so both start as False on every new instance of the form.
    ''' Reopening the dialog as a new instance therefore never carries over their values from an
    ''' earlier one.
    ''' </summary>
    Private SomeChanged As Boolean
    ''' <summary>
    ''' Both flags are Private, so only members of this class, including its other partial parts,
    ''' can set or read them.
    ''' </summary>
    Private StartupComplete As Boolean

End Class
