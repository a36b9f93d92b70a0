<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserCalendar
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserCalendar))
        Me.Button1 = New Janus.Windows.EditControls.UIButton
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.Button2 = New Janus.Windows.EditControls.UIButton
        Me.Button3 = New Janus.Windows.EditControls.UIButton
        Me.btNew = New Janus.Windows.EditControls.UIButton
        Me.btDel = New Janus.Windows.EditControls.UIButton
        Me.Schedule1 = New Janus.Windows.Schedule.Schedule
        Me.Calendar1 = New Janus.Windows.Schedule.Calendar
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        CType(Me.Schedule1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Calendar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 185)
        Me.Button1.Name = "Button1"
        Me.Button1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.Button1.Size = New System.Drawing.Size(148, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Dayview"
        Me.Button1.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Silver
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 243)
        Me.Button2.Name = "Button2"
        Me.Button2.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.Button2.Size = New System.Drawing.Size(148, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Weekview (7)"
        Me.Button2.VisualStyleManager = Me.VisualStyleManager1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(12, 214)
        Me.Button3.Name = "Button3"
        Me.Button3.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.Button3.Size = New System.Drawing.Size(148, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Workweek (5)"
        Me.Button3.VisualStyleManager = Me.VisualStyleManager1
        '
        'btNew
        '
        Me.btNew.Enabled = False
        Me.btNew.Location = New System.Drawing.Point(12, 382)
        Me.btNew.Name = "btNew"
        Me.btNew.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.btNew.Size = New System.Drawing.Size(148, 23)
        Me.btNew.TabIndex = 5
        Me.btNew.Text = "New Appointment"
        Me.btNew.Visible = False
        Me.btNew.VisualStyleManager = Me.VisualStyleManager1
        '
        'btDel
        '
        Me.btDel.Enabled = False
        Me.btDel.Location = New System.Drawing.Point(12, 411)
        Me.btDel.Name = "btDel"
        Me.btDel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Silver
        Me.btDel.Size = New System.Drawing.Size(148, 23)
        Me.btDel.TabIndex = 6
        Me.btDel.Text = "Delete Appointment"
        Me.btDel.Visible = False
        Me.btDel.VisualStyleManager = Me.VisualStyleManager1
        '
        'Schedule1
        '
        Me.Schedule1.AllowAppointmentDrag = Janus.Windows.Schedule.AllowAppointmentDrag.None
        Me.Schedule1.AllowDayResize = False
        Me.Schedule1.AllowDelete = False
        Me.Schedule1.AllowDragInNonWorkingTime = False
        Me.Schedule1.AllowEdit = False
        Me.Schedule1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Schedule1.Location = New System.Drawing.Point(195, 18)
        Me.Schedule1.Name = "Schedule1"
        Me.Schedule1.OfficeColorScheme = Janus.Windows.Schedule.OfficeColorScheme.Silver
        Me.Schedule1.Size = New System.Drawing.Size(632, 474)
        Me.Schedule1.TabIndex = 7
        Me.Schedule1.VerticalScrollPosition = 16
        Me.Schedule1.VisualStyle = Janus.Windows.Schedule.VisualStyle.Office2007
        Me.Schedule1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Calendar1
        '
        Me.Calendar1.Location = New System.Drawing.Point(12, 18)
        Me.Calendar1.Name = "Calendar1"
        Me.Calendar1.OfficeColorScheme = Janus.Windows.Schedule.OfficeColorScheme.Silver
        Me.Calendar1.Size = New System.Drawing.Size(130, 136)
        Me.Calendar1.TabIndex = 8
        Me.Calendar1.VisualStyle = Janus.Windows.Schedule.VisualStyle.Office2007
        Me.Calendar1.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Silver
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'frmUserCalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 504)
        Me.Controls.Add(Me.Calendar1)
        Me.Controls.Add(Me.Schedule1)
        Me.Controls.Add(Me.btDel)
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUserCalendar"
        Me.Text = "MainForm"
        CType(Me.Schedule1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Calendar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Button2 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Button3 As Janus.Windows.EditControls.UIButton
    Friend WithEvents btNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDel As Janus.Windows.EditControls.UIButton
    Friend WithEvents Schedule1 As Janus.Windows.Schedule.Schedule
    Friend WithEvents Calendar1 As Janus.Windows.Schedule.Calendar
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
End Class
