<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupView
    Inherits ItemView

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
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.lblLoginAdmin = New System.Windows.Forms.Label()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.tbGroupName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblOof = New System.Windows.Forms.Label()
        Me.cboTemplate = New Janus.Windows.EditControls.UIComboBox()
        Me.lblTemplateCheckInfo = New System.Windows.Forms.Label()
        Me.lblPrio = New System.Windows.Forms.Label()
        Me.iudPriority = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblPublicFolder = New System.Windows.Forms.Label()
        Me.tbPublicFolder = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cbRessourceMailbox = New Janus.Windows.EditControls.UICheckBox()
        Me.cbOpenEnd = New Janus.Windows.EditControls.UICheckBox()
        Me.btSaveGroup = New Janus.Windows.EditControls.UIButton()
        Me.btDeleteGroup = New Janus.Windows.EditControls.UIButton()
        Me.gbInformation = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.lblInfo4 = New System.Windows.Forms.Label()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        CType(Me.gbInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbInformation.SuspendLayout()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLoginAdmin
        '
        Me.lblLoginAdmin.AutoSize = True
        Me.lblLoginAdmin.ForeColor = System.Drawing.Color.Red
        Me.lblLoginAdmin.Location = New System.Drawing.Point(12, 8)
        Me.lblLoginAdmin.Name = "lblLoginAdmin"
        Me.lblLoginAdmin.Text = "Login as 'Admin' to access these features"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.Location = New System.Drawing.Point(12, 38)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Text = "Group name"
        '
        'tbGroupName
        '
        Me.tbGroupName.Enabled = False
        Me.tbGroupName.Location = New System.Drawing.Point(130, 34)
        Me.tbGroupName.Name = "tbGroupName"
        Me.tbGroupName.Size = New System.Drawing.Size(320, 22)
        Me.tbGroupName.TabIndex = 0
        '
        'lblOof
        '
        Me.lblOof.AutoSize = True
        Me.lblOof.Location = New System.Drawing.Point(12, 66)
        Me.lblOof.Name = "lblOof"
        Me.lblOof.Text = "Template:"
        '
        'cboTemplate
        '
        Me.cboTemplate.Location = New System.Drawing.Point(130, 62)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.Size = New System.Drawing.Size(320, 22)
        Me.cboTemplate.TabIndex = 1
        '
        'lblTemplateCheckInfo
        '
        Me.lblTemplateCheckInfo.AutoSize = True
        Me.lblTemplateCheckInfo.ForeColor = System.Drawing.Color.Red
        Me.lblTemplateCheckInfo.Location = New System.Drawing.Point(460, 66)
        Me.lblTemplateCheckInfo.Name = "lblTemplateCheckInfo"
        Me.lblTemplateCheckInfo.Text = "Template not found. Please ensure availability."
        '
        'lblPrio
        '
        Me.lblPrio.AutoSize = True
        Me.lblPrio.Location = New System.Drawing.Point(12, 94)
        Me.lblPrio.Name = "lblPrio"
        Me.lblPrio.Text = "Priority:"
        '
        'iudPriority
        '
        Me.iudPriority.Location = New System.Drawing.Point(130, 90)
        Me.iudPriority.Maximum = 999
        Me.iudPriority.Minimum = 0
        Me.iudPriority.Name = "iudPriority"
        Me.iudPriority.Size = New System.Drawing.Size(70, 22)
        Me.iudPriority.TabIndex = 2
        '
        'lblPublicFolder
        '
        Me.lblPublicFolder.AutoSize = True
        Me.lblPublicFolder.Location = New System.Drawing.Point(12, 122)
        Me.lblPublicFolder.Name = "lblPublicFolder"
        Me.lblPublicFolder.Text = "Public Folder:"
        '
        'tbPublicFolder
        '
        Me.tbPublicFolder.Location = New System.Drawing.Point(130, 118)
        Me.tbPublicFolder.Name = "tbPublicFolder"
        Me.tbPublicFolder.Size = New System.Drawing.Size(320, 22)
        Me.tbPublicFolder.TabIndex = 3
        '
        'cbRessourceMailbox
        '
        Me.cbRessourceMailbox.Location = New System.Drawing.Point(460, 118)
        Me.cbRessourceMailbox.Name = "cbRessourceMailbox"
        Me.cbRessourceMailbox.Size = New System.Drawing.Size(300, 21)
        Me.cbRessourceMailbox.TabIndex = 4
        Me.cbRessourceMailbox.Text = "Ressource Mailbox (Enter Mailadress)"
        '
        'cbOpenEnd
        '
        Me.cbOpenEnd.Location = New System.Drawing.Point(130, 146)
        Me.cbOpenEnd.Name = "cbOpenEnd"
        Me.cbOpenEnd.Size = New System.Drawing.Size(450, 21)
        Me.cbOpenEnd.TabIndex = 5
        Me.cbOpenEnd.Text = "Don't reset appointments because of unknown return."
        '
        'btSaveGroup
        '
        Me.btSaveGroup.Location = New System.Drawing.Point(130, 176)
        Me.btSaveGroup.Name = "btSaveGroup"
        Me.btSaveGroup.Size = New System.Drawing.Size(150, 23)
        Me.btSaveGroup.TabIndex = 6
        Me.btSaveGroup.Text = "Save settings"
        '
        'btDeleteGroup
        '
        Me.btDeleteGroup.Location = New System.Drawing.Point(290, 176)
        Me.btDeleteGroup.Name = "btDeleteGroup"
        Me.btDeleteGroup.Size = New System.Drawing.Size(150, 23)
        Me.btDeleteGroup.TabIndex = 7
        Me.btDeleteGroup.Text = "Delete settings"
        '
        'gbInformation
        '
        Me.gbInformation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbInformation.Controls.Add(Me.lblInfo1)
        Me.gbInformation.Controls.Add(Me.lblInfo2)
        Me.gbInformation.Controls.Add(Me.lblInfo3)
        Me.gbInformation.Controls.Add(Me.lblInfo4)
        Me.gbInformation.Controls.Add(Me.GridEX1)
        Me.gbInformation.Location = New System.Drawing.Point(8, 212)
        Me.gbInformation.Name = "gbInformation"
        Me.gbInformation.Size = New System.Drawing.Size(780, 380)
        Me.gbInformation.TabIndex = 8
        Me.gbInformation.Text = "Information"
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Location = New System.Drawing.Point(10, 20)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Text = "It can be an absence template for each group are determined."
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Location = New System.Drawing.Point(10, 38)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Text = "Priority is running in auto mode from highest to lowest priority!"
        '
        'lblInfo3
        '
        Me.lblInfo3.AutoSize = True
        Me.lblInfo3.Location = New System.Drawing.Point(10, 56)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Text = "The group ALL USERS automatically takes the highest priority and"
        '
        'lblInfo4
        '
        Me.lblInfo4.AutoSize = True
        Me.lblInfo4.Location = New System.Drawing.Point(10, 74)
        Me.lblInfo4.Name = "lblInfo4"
        Me.lblInfo4.Text = "will be processed accordingly as the first! (if a template is defined)"
        '
        'GridEX1
        '
        Me.GridEX1.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GridEX1_DesignTimeLayout.LayoutString = "Group=Group;Priority=Priority;Template=Template"
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Location = New System.Drawing.Point(10, 98)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(760, 272)
        Me.GridEX1.TabIndex = 0
        '
        'GroupView
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.lblLoginAdmin)
        Me.Controls.Add(Me.lblGroupName)
        Me.Controls.Add(Me.tbGroupName)
        Me.Controls.Add(Me.lblOof)
        Me.Controls.Add(Me.cboTemplate)
        Me.Controls.Add(Me.lblTemplateCheckInfo)
        Me.Controls.Add(Me.lblPrio)
        Me.Controls.Add(Me.iudPriority)
        Me.Controls.Add(Me.lblPublicFolder)
        Me.Controls.Add(Me.tbPublicFolder)
        Me.Controls.Add(Me.cbRessourceMailbox)
        Me.Controls.Add(Me.cbOpenEnd)
        Me.Controls.Add(Me.btSaveGroup)
        Me.Controls.Add(Me.btDeleteGroup)
        Me.Controls.Add(Me.gbInformation)
        Me.Name = "GroupView"
        Me.Size = New System.Drawing.Size(800, 600)
        Me.gbInformation.ResumeLayout(False)
        Me.gbInformation.PerformLayout()
        CType(Me.gbInformation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLoginAdmin As System.Windows.Forms.Label
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    Friend WithEvents tbGroupName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblOof As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblTemplateCheckInfo As System.Windows.Forms.Label
    Friend WithEvents lblPrio As System.Windows.Forms.Label
    Friend WithEvents iudPriority As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblPublicFolder As System.Windows.Forms.Label
    Friend WithEvents tbPublicFolder As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cbRessourceMailbox As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbOpenEnd As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btSaveGroup As Janus.Windows.EditControls.UIButton
    Friend WithEvents btDeleteGroup As Janus.Windows.EditControls.UIButton
    Friend WithEvents gbInformation As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents lblInfo4 As System.Windows.Forms.Label
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
End Class
