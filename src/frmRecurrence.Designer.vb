<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecurrence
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.lblDEvery = New System.Windows.Forms.Label()
        Me.iudDays = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblDDays = New System.Windows.Forms.Label()
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.lblWeeklyRecurEvery = New System.Windows.Forms.Label()
        Me.iudWeeks = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblWeeklyWeeksOn = New System.Windows.Forms.Label()
        Me.chkMonday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkTuesday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkWednesday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkThursday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkFriday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkSaturday = New Janus.Windows.EditControls.UICheckBox()
        Me.chkSunday = New Janus.Windows.EditControls.UICheckBox()
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage()
        Me.rbMDay = New System.Windows.Forms.RadioButton()
        Me.iudMonthDay = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.rbMThe = New System.Windows.Forms.RadioButton()
        Me.cboWeekIndex = New Janus.Windows.EditControls.UIComboBox()
        Me.cboWeekDay = New Janus.Windows.EditControls.UIComboBox()
        Me.lblMonthlyOfEvery = New System.Windows.Forms.Label()
        Me.iudMonths = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblMonthDayMonth = New System.Windows.Forms.Label()
        Me.UiTabPage4 = New Janus.Windows.UI.Tab.UITabPage()
        Me.lblxStart = New System.Windows.Forms.Label()
        Me.jsccStart = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.radioEndBy = New System.Windows.Forms.RadioButton()
        Me.jsccEnd = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblMaxDate = New System.Windows.Forms.Label()
        Me.radioOccurrences = New System.Windows.Forms.RadioButton()
        Me.iudOccurrences = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblXOccurrences = New System.Windows.Forms.Label()
        Me.btDelete = New Janus.Windows.EditControls.UIButton()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTab1.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.UiTabPage3.SuspendLayout()
        Me.UiTabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiTab1
        '
        Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage3, Me.UiTabPage4})
        Me.UiTab1.Location = New System.Drawing.Point(12, 12)
        Me.UiTab1.Size = New System.Drawing.Size(460, 150)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.TabIndex = 0
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.lblDEvery)
        Me.UiTabPage1.Controls.Add(Me.iudDays)
        Me.UiTabPage1.Controls.Add(Me.lblDDays)
        Me.UiTabPage1.Text = "Daily"
        Me.UiTabPage1.Name = "UiTabPage1"
        '
        'lblDEvery
        '
        Me.lblDEvery.Location = New System.Drawing.Point(12, 18)
        Me.lblDEvery.Text = "Every"
        Me.lblDEvery.Name = "lblDEvery"
        Me.lblDEvery.AutoSize = True
        '
        'iudDays
        '
        Me.iudDays.Location = New System.Drawing.Point(80, 14)
        Me.iudDays.Maximum = 99
        Me.iudDays.Minimum = 1
        Me.iudDays.Size = New System.Drawing.Size(50, 22)
        Me.iudDays.Value = 1
        Me.iudDays.Name = "iudDays"
        Me.iudDays.TabIndex = 0
        '
        'lblDDays
        '
        Me.lblDDays.Location = New System.Drawing.Point(136, 18)
        Me.lblDDays.Text = "Day(s)"
        Me.lblDDays.Name = "lblDDays"
        Me.lblDDays.AutoSize = True
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.lblWeeklyRecurEvery)
        Me.UiTabPage2.Controls.Add(Me.iudWeeks)
        Me.UiTabPage2.Controls.Add(Me.lblWeeklyWeeksOn)
        Me.UiTabPage2.Controls.Add(Me.chkMonday)
        Me.UiTabPage2.Controls.Add(Me.chkTuesday)
        Me.UiTabPage2.Controls.Add(Me.chkWednesday)
        Me.UiTabPage2.Controls.Add(Me.chkThursday)
        Me.UiTabPage2.Controls.Add(Me.chkFriday)
        Me.UiTabPage2.Controls.Add(Me.chkSaturday)
        Me.UiTabPage2.Controls.Add(Me.chkSunday)
        Me.UiTabPage2.Text = "Weekly"
        Me.UiTabPage2.Name = "UiTabPage2"
        '
        'lblWeeklyRecurEvery
        '
        Me.lblWeeklyRecurEvery.Location = New System.Drawing.Point(12, 18)
        Me.lblWeeklyRecurEvery.Text = "Recur every"
        Me.lblWeeklyRecurEvery.Name = "lblWeeklyRecurEvery"
        Me.lblWeeklyRecurEvery.AutoSize = True
        '
        'iudWeeks
        '
        Me.iudWeeks.Location = New System.Drawing.Point(90, 14)
        Me.iudWeeks.Maximum = 99
        Me.iudWeeks.Minimum = 1
        Me.iudWeeks.Size = New System.Drawing.Size(50, 22)
        Me.iudWeeks.Value = 1
        Me.iudWeeks.Name = "iudWeeks"
        Me.iudWeeks.TabIndex = 0
        '
        'lblWeeklyWeeksOn
        '
        Me.lblWeeklyWeeksOn.Location = New System.Drawing.Point(146, 18)
        Me.lblWeeklyWeeksOn.Text = "week(s) on:"
        Me.lblWeeklyWeeksOn.Name = "lblWeeklyWeeksOn"
        Me.lblWeeklyWeeksOn.AutoSize = True
        '
        'chkMonday
        '
        Me.chkMonday.Location = New System.Drawing.Point(12, 46)
        Me.chkMonday.Size = New System.Drawing.Size(104, 21)
        Me.chkMonday.Text = "Monday"
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.TabIndex = 1
        '
        'chkTuesday
        '
        Me.chkTuesday.Location = New System.Drawing.Point(122, 46)
        Me.chkTuesday.Size = New System.Drawing.Size(104, 21)
        Me.chkTuesday.Text = "Tuesday"
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.TabIndex = 2
        '
        'chkWednesday
        '
        Me.chkWednesday.Location = New System.Drawing.Point(232, 46)
        Me.chkWednesday.Size = New System.Drawing.Size(104, 21)
        Me.chkWednesday.Text = "Wednesday"
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.TabIndex = 3
        '
        'chkThursday
        '
        Me.chkThursday.Location = New System.Drawing.Point(342, 46)
        Me.chkThursday.Size = New System.Drawing.Size(104, 21)
        Me.chkThursday.Text = "Thursday"
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.TabIndex = 4
        '
        'chkFriday
        '
        Me.chkFriday.Location = New System.Drawing.Point(12, 72)
        Me.chkFriday.Size = New System.Drawing.Size(104, 21)
        Me.chkFriday.Text = "Friday"
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.TabIndex = 5
        '
        'chkSaturday
        '
        Me.chkSaturday.Location = New System.Drawing.Point(122, 72)
        Me.chkSaturday.Size = New System.Drawing.Size(104, 21)
        Me.chkSaturday.Text = "Saturday"
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.TabIndex = 6
        '
        'chkSunday
        '
        Me.chkSunday.Location = New System.Drawing.Point(232, 72)
        Me.chkSunday.Size = New System.Drawing.Size(104, 21)
        Me.chkSunday.Text = "Sunday"
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.TabIndex = 7
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.rbMDay)
        Me.UiTabPage3.Controls.Add(Me.iudMonthDay)
        Me.UiTabPage3.Controls.Add(Me.rbMThe)
        Me.UiTabPage3.Controls.Add(Me.cboWeekIndex)
        Me.UiTabPage3.Controls.Add(Me.cboWeekDay)
        Me.UiTabPage3.Controls.Add(Me.lblMonthlyOfEvery)
        Me.UiTabPage3.Controls.Add(Me.iudMonths)
        Me.UiTabPage3.Controls.Add(Me.lblMonthDayMonth)
        Me.UiTabPage3.Text = "Monthly"
        Me.UiTabPage3.Name = "UiTabPage3"
        '
        'rbMDay
        '
        Me.rbMDay.Location = New System.Drawing.Point(12, 16)
        Me.rbMDay.Text = "Day"
        Me.rbMDay.Name = "rbMDay"
        Me.rbMDay.TabIndex = 0
        Me.rbMDay.AutoSize = True
        '
        'iudMonthDay
        '
        Me.iudMonthDay.Location = New System.Drawing.Point(80, 14)
        Me.iudMonthDay.Maximum = 31
        Me.iudMonthDay.Minimum = 1
        Me.iudMonthDay.Size = New System.Drawing.Size(50, 22)
        Me.iudMonthDay.Value = 1
        Me.iudMonthDay.Name = "iudMonthDay"
        Me.iudMonthDay.TabIndex = 1
        '
        'rbMThe
        '
        Me.rbMThe.Location = New System.Drawing.Point(12, 44)
        Me.rbMThe.Text = "The"
        Me.rbMThe.Name = "rbMThe"
        Me.rbMThe.TabIndex = 2
        Me.rbMThe.AutoSize = True
        '
        'cboWeekIndex
        '
        Me.cboWeekIndex.Location = New System.Drawing.Point(80, 42)
        Me.cboWeekIndex.Size = New System.Drawing.Size(90, 22)
        Me.cboWeekIndex.Name = "cboWeekIndex"
        Me.cboWeekIndex.TabIndex = 3
        '
        'cboWeekDay
        '
        Me.cboWeekDay.Location = New System.Drawing.Point(176, 42)
        Me.cboWeekDay.Size = New System.Drawing.Size(110, 22)
        Me.cboWeekDay.Name = "cboWeekDay"
        Me.cboWeekDay.TabIndex = 4
        '
        'lblMonthlyOfEvery
        '
        Me.lblMonthlyOfEvery.Location = New System.Drawing.Point(12, 78)
        Me.lblMonthlyOfEvery.Text = "of every"
        Me.lblMonthlyOfEvery.Name = "lblMonthlyOfEvery"
        Me.lblMonthlyOfEvery.AutoSize = True
        '
        'iudMonths
        '
        Me.iudMonths.Location = New System.Drawing.Point(80, 74)
        Me.iudMonths.Maximum = 12
        Me.iudMonths.Minimum = 1
        Me.iudMonths.Size = New System.Drawing.Size(50, 22)
        Me.iudMonths.Value = 1
        Me.iudMonths.Name = "iudMonths"
        Me.iudMonths.TabIndex = 5
        '
        'lblMonthDayMonth
        '
        Me.lblMonthDayMonth.Location = New System.Drawing.Point(136, 78)
        Me.lblMonthDayMonth.Text = "Month(s)"
        Me.lblMonthDayMonth.Name = "lblMonthDayMonth"
        Me.lblMonthDayMonth.AutoSize = True
        '
        'UiTabPage4
        '
        Me.UiTabPage4.Text = "Yearly"
        Me.UiTabPage4.Name = "UiTabPage4"
        '
        'lblxStart
        '
        Me.lblxStart.Location = New System.Drawing.Point(12, 176)
        Me.lblxStart.Text = "Start Date:"
        Me.lblxStart.Name = "lblxStart"
        Me.lblxStart.AutoSize = True
        '
        'jsccStart
        '
        Me.jsccStart.Location = New System.Drawing.Point(110, 172)
        Me.jsccStart.Size = New System.Drawing.Size(110, 22)
        Me.jsccStart.Name = "jsccStart"
        Me.jsccStart.TabIndex = 1
        '
        'radioEndBy
        '
        Me.radioEndBy.Location = New System.Drawing.Point(12, 204)
        Me.radioEndBy.Text = "End By:"
        Me.radioEndBy.Name = "radioEndBy"
        Me.radioEndBy.TabIndex = 2
        Me.radioEndBy.AutoSize = True
        '
        'jsccEnd
        '
        Me.jsccEnd.Location = New System.Drawing.Point(110, 202)
        Me.jsccEnd.Size = New System.Drawing.Size(110, 22)
        Me.jsccEnd.Name = "jsccEnd"
        Me.jsccEnd.TabIndex = 3
        '
        'lblMaxDate
        '
        Me.lblMaxDate.Location = New System.Drawing.Point(226, 206)
        Me.lblMaxDate.Text = "(max. +11 month)"
        Me.lblMaxDate.Name = "lblMaxDate"
        Me.lblMaxDate.AutoSize = True
        '
        'radioOccurrences
        '
        Me.radioOccurrences.Location = New System.Drawing.Point(12, 234)
        Me.radioOccurrences.Text = "End after:"
        Me.radioOccurrences.Name = "radioOccurrences"
        Me.radioOccurrences.TabIndex = 4
        Me.radioOccurrences.AutoSize = True
        '
        'iudOccurrences
        '
        Me.iudOccurrences.Location = New System.Drawing.Point(110, 232)
        Me.iudOccurrences.Maximum = 20
        Me.iudOccurrences.Minimum = 1
        Me.iudOccurrences.Size = New System.Drawing.Size(50, 22)
        Me.iudOccurrences.Value = 10
        Me.iudOccurrences.Name = "iudOccurrences"
        Me.iudOccurrences.TabIndex = 5
        '
        'lblXOccurrences
        '
        Me.lblXOccurrences.Location = New System.Drawing.Point(166, 236)
        Me.lblXOccurrences.Text = "occurrences (max. 20)"
        Me.lblXOccurrences.Name = "lblXOccurrences"
        Me.lblXOccurrences.AutoSize = True
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(12, 272)
        Me.btDelete.Size = New System.Drawing.Size(84, 23)
        Me.btDelete.Text = "Delete"
        Me.btDelete.Name = "btDelete"
        Me.btDelete.TabIndex = 6
        '
        'btOk
        '
        Me.btOk.Location = New System.Drawing.Point(296, 272)
        Me.btOk.Size = New System.Drawing.Size(84, 23)
        Me.btOk.Text = "Ok"
        Me.btOk.Name = "btOk"
        Me.btOk.TabIndex = 7
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(388, 272)
        Me.btCancel.Size = New System.Drawing.Size(84, 23)
        Me.btCancel.Text = "Cancel"
        Me.btCancel.Name = "btCancel"
        Me.btCancel.TabIndex = 8
        '
        'frmRecurrence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(484, 306)
        Me.AcceptButton = Me.btOk
        Me.CancelButton = Me.btCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Recurring Date Definition"
        Me.Controls.Add(Me.UiTab1)
        Me.Controls.Add(Me.lblxStart)
        Me.Controls.Add(Me.jsccStart)
        Me.Controls.Add(Me.radioEndBy)
        Me.Controls.Add(Me.jsccEnd)
        Me.Controls.Add(Me.lblMaxDate)
        Me.Controls.Add(Me.radioOccurrences)
        Me.Controls.Add(Me.iudOccurrences)
        Me.Controls.Add(Me.lblXOccurrences)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCancel)
        Me.Name = "frmRecurrence"
        Me.UiTabPage4.ResumeLayout(False)
        Me.UiTabPage3.ResumeLayout(False)
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage1.ResumeLayout(False)
        Me.UiTab1.ResumeLayout(False)
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblDEvery As System.Windows.Forms.Label
    Friend WithEvents iudDays As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblDDays As System.Windows.Forms.Label
    Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblWeeklyRecurEvery As System.Windows.Forms.Label
    Friend WithEvents iudWeeks As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblWeeklyWeeksOn As System.Windows.Forms.Label
    Friend WithEvents chkMonday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkTuesday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkWednesday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkThursday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkFriday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkSaturday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkSunday As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiTabPage3 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents rbMDay As System.Windows.Forms.RadioButton
    Friend WithEvents iudMonthDay As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents rbMThe As System.Windows.Forms.RadioButton
    Friend WithEvents cboWeekIndex As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents cboWeekDay As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblMonthlyOfEvery As System.Windows.Forms.Label
    Friend WithEvents iudMonths As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblMonthDayMonth As System.Windows.Forms.Label
    Friend WithEvents UiTabPage4 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblxStart As System.Windows.Forms.Label
    Friend WithEvents jsccStart As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents radioEndBy As System.Windows.Forms.RadioButton
    Friend WithEvents jsccEnd As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblMaxDate As System.Windows.Forms.Label
    Friend WithEvents radioOccurrences As System.Windows.Forms.RadioButton
    Friend WithEvents iudOccurrences As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblXOccurrences As System.Windows.Forms.Label
    Friend WithEvents btDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
End Class
