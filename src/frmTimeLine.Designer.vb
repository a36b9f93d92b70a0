<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeLine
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
        Dim TimeLine1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.btNew = New Janus.Windows.EditControls.UIButton()
        Me.btOpen = New Janus.Windows.EditControls.UIButton()
        Me.btDelete = New Janus.Windows.EditControls.UIButton()
        Me.btGroup = New Janus.Windows.EditControls.UIButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbOOF = New System.Windows.Forms.RadioButton()
        Me.rbTimeRange = New System.Windows.Forms.RadioButton()
        Me.dtFrom = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtTo = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.TimeLine1 = New Janus.Windows.GridEX.GridEX()
        CType(Me.TimeLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btNew
        '
        Me.btNew.Location = New System.Drawing.Point(12, 10)
        Me.btNew.Size = New System.Drawing.Size(90, 23)
        Me.btNew.Text = "New..."
        Me.btNew.Name = "btNew"
        Me.btNew.TabIndex = 0
        '
        'btOpen
        '
        Me.btOpen.Location = New System.Drawing.Point(106, 10)
        Me.btOpen.Size = New System.Drawing.Size(90, 23)
        Me.btOpen.Text = "Edit..."
        Me.btOpen.Name = "btOpen"
        Me.btOpen.TabIndex = 1
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(200, 10)
        Me.btDelete.Size = New System.Drawing.Size(90, 23)
        Me.btDelete.Text = "Delete"
        Me.btDelete.Name = "btDelete"
        Me.btDelete.TabIndex = 2
        '
        'btGroup
        '
        Me.btGroup.Location = New System.Drawing.Point(294, 10)
        Me.btGroup.Size = New System.Drawing.Size(90, 23)
        Me.btGroup.Text = "Group By..."
        Me.btGroup.Name = "btGroup"
        Me.btGroup.TabIndex = 3
        '
        'rbAll
        '
        Me.rbAll.Location = New System.Drawing.Point(12, 44)
        Me.rbAll.Size = New System.Drawing.Size(60, 20)
        Me.rbAll.Text = "All"
        Me.rbAll.Name = "rbAll"
        Me.rbAll.TabIndex = 4
        '
        'rbOOF
        '
        Me.rbOOF.Location = New System.Drawing.Point(80, 44)
        Me.rbOOF.Size = New System.Drawing.Size(165, 20)
        Me.rbOOF.Text = "Currently out of office"
        Me.rbOOF.Name = "rbOOF"
        Me.rbOOF.TabIndex = 5
        '
        'rbTimeRange
        '
        Me.rbTimeRange.Location = New System.Drawing.Point(260, 44)
        Me.rbTimeRange.Size = New System.Drawing.Size(136, 20)
        Me.rbTimeRange.Text = "In time range from"
        Me.rbTimeRange.Name = "rbTimeRange"
        Me.rbTimeRange.TabIndex = 6
        '
        'dtFrom
        '
        Me.dtFrom.Location = New System.Drawing.Point(400, 42)
        Me.dtFrom.Size = New System.Drawing.Size(110, 22)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.TabIndex = 7
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(516, 46)
        Me.lblTo.Text = "to"
        Me.lblTo.Name = "lblTo"
        Me.lblTo.AutoSize = True
        '
        'dtTo
        '
        Me.dtTo.Location = New System.Drawing.Point(540, 42)
        Me.dtTo.Size = New System.Drawing.Size(110, 22)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.TabIndex = 8
        '
        'TimeLine1
        '
        Me.TimeLine1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.TimeLine1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TimeLine1_DesignTimeLayout.LayoutString = "User=User;From=From;To=To;Subject=Subject"
        Me.TimeLine1.DesignTimeLayout = TimeLine1_DesignTimeLayout
        Me.TimeLine1.GroupByBoxVisible = False
        Me.TimeLine1.Location = New System.Drawing.Point(12, 72)
        Me.TimeLine1.Size = New System.Drawing.Size(860, 440)
        Me.TimeLine1.Name = "TimeLine1"
        Me.TimeLine1.TabIndex = 9
        '
        'frmTimeLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(884, 524)
        Me.Text = "Out-Of-Office Timeline"
        Me.Controls.Add(Me.btNew)
        Me.Controls.Add(Me.btOpen)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btGroup)
        Me.Controls.Add(Me.rbAll)
        Me.Controls.Add(Me.rbOOF)
        Me.Controls.Add(Me.rbTimeRange)
        Me.Controls.Add(Me.dtFrom)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtTo)
        Me.Controls.Add(Me.TimeLine1)
        Me.Name = "frmTimeLine"
        CType(Me.TimeLine1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOpen As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents btGroup As Janus.Windows.EditControls.UIButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbOOF As System.Windows.Forms.RadioButton
    Friend WithEvents rbTimeRange As System.Windows.Forms.RadioButton
    Friend WithEvents dtFrom As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtTo As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents TimeLine1 As Janus.Windows.GridEX.GridEX
End Class
