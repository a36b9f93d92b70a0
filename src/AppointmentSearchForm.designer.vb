<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppointmentSearchForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents useWIA As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents domain As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents passwordLabel As System.Windows.Forms.Label
    Friend WithEvents usernameLabel As System.Windows.Forms.Label
    Friend WithEvents password As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents username As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnMore As Janus.Windows.EditControls.UIButton
    Friend WithEvents Calendar1 As Janus.Windows.Schedule.Calendar
    Friend WithEvents Schedule1 As Janus.Windows.Schedule.Schedule
    Friend WithEvents Button3 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tbDays As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbCat As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UiButton2 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Button2 As Janus.Windows.EditControls.UIButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppointmentSearchForm))
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.label1 = New System.Windows.Forms.Label
        Me.mailbox = New Janus.Windows.GridEX.EditControls.EditBox
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.useWIA = New Janus.Windows.EditControls.UICheckBox
        Me.domain = New Janus.Windows.GridEX.EditControls.EditBox
        Me.label5 = New System.Windows.Forms.Label
        Me.passwordLabel = New System.Windows.Forms.Label
        Me.usernameLabel = New System.Windows.Forms.Label
        Me.password = New Janus.Windows.GridEX.EditControls.EditBox
        Me.username = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tbCat = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbDays = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnMore = New Janus.Windows.EditControls.UIButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Schedule1 = New Janus.Windows.Schedule.Schedule
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.UiButton2 = New Janus.Windows.EditControls.UIButton
        Me.Calendar1 = New Janus.Windows.Schedule.Calendar
        Me.Button2 = New Janus.Windows.EditControls.UIButton
        Me.UiButton1 = New Janus.Windows.EditControls.UIButton
        Me.Button3 = New Janus.Windows.EditControls.UIButton
        Me.searchButton = New Janus.Windows.EditControls.UIButton
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.Schedule1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.Calendar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.BlueWhiteAndSilver
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(31, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(72, 24)
        Me.label1.TabIndex = 12
        Me.label1.Text = "Mailbox URL:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mailbox
        '
        Me.mailbox.Location = New System.Drawing.Point(111, 3)
        Me.mailbox.Name = "mailbox"
        Me.mailbox.Size = New System.Drawing.Size(765, 22)
        Me.mailbox.TabIndex = 11
        Me.mailbox.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.BlueWhiteAndSilver
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.useWIA)
        Me.Panel1.Controls.Add(Me.domain)
        Me.Panel1.Controls.Add(Me.label5)
        Me.Panel1.Controls.Add(Me.passwordLabel)
        Me.Panel1.Controls.Add(Me.usernameLabel)
        Me.Panel1.Controls.Add(Me.password)
        Me.Panel1.Controls.Add(Me.username)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(888, 84)
        Me.Panel1.TabIndex = 8
        '
        'useWIA
        '
        Me.useWIA.Location = New System.Drawing.Point(513, 11)
        Me.useWIA.Name = "useWIA"
        Me.useWIA.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.useWIA.Size = New System.Drawing.Size(256, 24)
        Me.useWIA.TabIndex = 16
        Me.useWIA.Text = "Windows integrated authentication"
        Me.useWIA.VisualStyleManager = Me.VisualStyleManager1
        '
        'domain
        '
        Me.domain.Location = New System.Drawing.Point(111, 58)
        Me.domain.Name = "domain"
        Me.domain.Size = New System.Drawing.Size(329, 22)
        Me.domain.TabIndex = 22
        Me.domain.VisualStyleManager = Me.VisualStyleManager1
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(39, 56)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(64, 24)
        Me.label5.TabIndex = 21
        Me.label5.Text = "Domain:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'passwordLabel
        '
        Me.passwordLabel.Location = New System.Drawing.Point(39, 30)
        Me.passwordLabel.Name = "passwordLabel"
        Me.passwordLabel.Size = New System.Drawing.Size(64, 24)
        Me.passwordLabel.TabIndex = 20
        Me.passwordLabel.Text = "Password:"
        Me.passwordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'usernameLabel
        '
        Me.usernameLabel.Location = New System.Drawing.Point(39, 4)
        Me.usernameLabel.Name = "usernameLabel"
        Me.usernameLabel.Size = New System.Drawing.Size(64, 24)
        Me.usernameLabel.TabIndex = 19
        Me.usernameLabel.Text = "User:"
        Me.usernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(111, 32)
        Me.password.Name = "password"
        Me.password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.password.Size = New System.Drawing.Size(329, 22)
        Me.password.TabIndex = 18
        Me.password.VisualStyleManager = Me.VisualStyleManager1
        '
        'username
        '
        Me.username.Location = New System.Drawing.Point(111, 6)
        Me.username.Name = "username"
        Me.username.Size = New System.Drawing.Size(329, 22)
        Me.username.TabIndex = 17
        Me.username.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tbCat)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.tbDays)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.btnMore)
        Me.Panel2.Controls.Add(Me.mailbox)
        Me.Panel2.Controls.Add(Me.searchButton)
        Me.Panel2.Controls.Add(Me.label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 84)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(888, 84)
        Me.Panel2.TabIndex = 9
        '
        'tbCat
        '
        Me.tbCat.Location = New System.Drawing.Point(286, 26)
        Me.tbCat.Name = "tbCat"
        Me.tbCat.Size = New System.Drawing.Size(590, 22)
        Me.tbCat.TabIndex = 19
        Me.tbCat.Text = "456"
        Me.tbCat.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(167, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Hide Category:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDays
        '
        Me.tbDays.Location = New System.Drawing.Point(111, 26)
        Me.tbDays.Name = "tbDays"
        Me.tbDays.Size = New System.Drawing.Size(50, 22)
        Me.tbDays.TabIndex = 17
        Me.tbDays.Text = "30"
        Me.tbDays.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(31, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Tage +/-:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMore
        '
        Me.btnMore.Image = My.Resources.Resources.log_in16
        Me.btnMore.Location = New System.Drawing.Point(0, 0)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.btnMore.Size = New System.Drawing.Size(25, 25)
        Me.btnMore.TabIndex = 16
        Me.btnMore.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 168)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(888, 474)
        Me.Panel3.TabIndex = 10
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Schedule1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(181, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(707, 474)
        Me.Panel5.TabIndex = 31
        '
        'Schedule1
        '
        Me.Schedule1.AllowAppointmentDrag = Janus.Windows.Schedule.AllowAppointmentDrag.No
        Me.Schedule1.AllowDayResize = False
        Me.Schedule1.AllowDelete = False
        Me.Schedule1.AllowDragInNonWorkingTime = False
        Me.Schedule1.AllowEdit = False
        Me.Schedule1.ColorScheme = "Scheme2k7"
        Me.Schedule1.Date = New Date(2011, 5, 23, 0, 0, 0, 0)
        Me.Schedule1.Dates.Add(New Date(2011, 5, 23, 0, 0, 0, 0))
        Me.Schedule1.Dates.Add(New Date(2011, 5, 24, 0, 0, 0, 0))
        Me.Schedule1.Dates.Add(New Date(2011, 5, 25, 0, 0, 0, 0))
        Me.Schedule1.Dates.Add(New Date(2011, 5, 26, 0, 0, 0, 0))
        Me.Schedule1.Dates.Add(New Date(2011, 5, 27, 0, 0, 0, 0))
        Me.Schedule1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Schedule1.FirstDayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Monday
        Me.Schedule1.Location = New System.Drawing.Point(0, 0)
        Me.Schedule1.Name = "Schedule1"
        Me.Schedule1.OfficeColorScheme = Janus.Windows.Schedule.OfficeColorScheme.BlueWhiteAndSilver
        Me.Schedule1.Size = New System.Drawing.Size(707, 474)
        Me.Schedule1.TabIndex = 28
        Me.Schedule1.TimeFormat = Janus.Windows.Schedule.TimeFormat.HHmm
        Me.Schedule1.VerticalScrollPosition = 16
        Me.Schedule1.View = Janus.Windows.Schedule.ScheduleView.Workweek
        Me.Schedule1.VisualStyle = Janus.Windows.Schedule.VisualStyle.Office2007
        Me.Schedule1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.UiButton2)
        Me.Panel4.Controls.Add(Me.Calendar1)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.UiButton1)
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(181, 474)
        Me.Panel4.TabIndex = 30
        '
        'UiButton2
        '
        Me.UiButton2.Location = New System.Drawing.Point(3, 260)
        Me.UiButton2.Name = "UiButton2"
        Me.UiButton2.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.UiButton2.Size = New System.Drawing.Size(148, 23)
        Me.UiButton2.TabIndex = 30
        Me.UiButton2.Text = "Monthview"
        Me.UiButton2.VisualStyleManager = Me.VisualStyleManager1
        '
        'Calendar1
        '
        Me.Calendar1.FirstMonth = New Date(2011, 5, 1, 0, 0, 0, 0)
        Me.Calendar1.Location = New System.Drawing.Point(3, 6)
        Me.Calendar1.Name = "Calendar1"
        Me.Calendar1.OfficeColorScheme = Janus.Windows.Schedule.OfficeColorScheme.BlueWhiteAndSilver
        Me.Calendar1.Schedule = Me.Schedule1
        Me.Calendar1.SelectionStyle = Janus.Windows.Schedule.CalendarSelectionStyle.WeekWorkDaysOnly
        Me.Calendar1.Size = New System.Drawing.Size(130, 136)
        Me.Calendar1.TabIndex = 29
        Me.Calendar1.VisualStyle = Janus.Windows.Schedule.VisualStyle.Office2007
        Me.Calendar1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 231)
        Me.Button2.Name = "Button2"
        Me.Button2.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.Button2.Size = New System.Drawing.Size(148, 23)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "Weekview (7)"
        Me.Button2.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiButton1
        '
        Me.UiButton1.Location = New System.Drawing.Point(3, 173)
        Me.UiButton1.Name = "UiButton1"
        Me.UiButton1.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.UiButton1.Size = New System.Drawing.Size(148, 23)
        Me.UiButton1.TabIndex = 25
        Me.UiButton1.Text = "Dayview"
        Me.UiButton1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(3, 202)
        Me.Button3.Name = "Button3"
        Me.Button3.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.Button3.Size = New System.Drawing.Size(148, 23)
        Me.Button3.TabIndex = 27
        Me.Button3.Text = "Workweek (5)"
        Me.Button3.VisualStyleManager = Me.VisualStyleManager1
        '
        'searchButton
        '
        Me.searchButton.Image = My.Resources.Resources.magnifying_glass
        Me.searchButton.Location = New System.Drawing.Point(111, 49)
        Me.searchButton.Name = "searchButton"
        Me.searchButton.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.BlueWhiteAndSilver
        Me.searchButton.Size = New System.Drawing.Size(103, 25)
        Me.searchButton.TabIndex = 3
        Me.searchButton.Text = "Show"
        Me.searchButton.VisualStyleManager = Me.VisualStyleManager1
        '
        'AppointmentSearchForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(888, 642)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AppointmentSearchForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Show Appointments"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.Schedule1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        CType(Me.Calendar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents mailbox As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents searchButton As Janus.Windows.EditControls.UIButton

End Class
