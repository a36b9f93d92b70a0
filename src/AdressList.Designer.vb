<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdressList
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
        Dim GridEX2_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.tbSearch = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.bnSearch = New Janus.Windows.EditControls.UIButton()
        Me.lblMaxResults = New System.Windows.Forms.Label()
        Me.iudMaxResults = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.bnOK = New Janus.Windows.EditControls.UIButton()
        Me.bnClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 10)
        Me.lblInfo.Text = "For a search, enter at least 2 characters and click Start search"
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.AutoSize = True
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(12, 38)
        Me.lblSearch.Text = "Search:"
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.AutoSize = True
        '
        'tbSearch
        '
        Me.tbSearch.Location = New System.Drawing.Point(90, 34)
        Me.tbSearch.Size = New System.Drawing.Size(260, 22)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.TabIndex = 0
        '
        'bnSearch
        '
        Me.bnSearch.Location = New System.Drawing.Point(358, 34)
        Me.bnSearch.Size = New System.Drawing.Size(110, 22)
        Me.bnSearch.Text = "Start search"
        Me.bnSearch.Name = "bnSearch"
        Me.bnSearch.TabIndex = 1
        '
        'lblMaxResults
        '
        Me.lblMaxResults.Location = New System.Drawing.Point(480, 38)
        Me.lblMaxResults.Text = "Max results:"
        Me.lblMaxResults.Name = "lblMaxResults"
        Me.lblMaxResults.AutoSize = True
        '
        'iudMaxResults
        '
        Me.iudMaxResults.Location = New System.Drawing.Point(560, 34)
        Me.iudMaxResults.Maximum = 1000
        Me.iudMaxResults.Minimum = 1
        Me.iudMaxResults.Size = New System.Drawing.Size(60, 22)
        Me.iudMaxResults.Value = 100
        Me.iudMaxResults.Name = "iudMaxResults"
        Me.iudMaxResults.TabIndex = 2
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GridEX2_DesignTimeLayout.LayoutString = "Name=Name;E-Mail_Adress=Email Adress;Position=Position;Business_telephone=Telephone;Office=Office;Department=Department;Company=Company;Alias=Alias"
        Me.GridEX2.DesignTimeLayout = GridEX2_DesignTimeLayout
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.Location = New System.Drawing.Point(12, 64)
        Me.GridEX2.Size = New System.Drawing.Size(760, 330)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.TabIndex = 3
        '
        'bnOK
        '
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.Location = New System.Drawing.Point(600, 404)
        Me.bnOK.Size = New System.Drawing.Size(84, 23)
        Me.bnOK.Text = "OK"
        Me.bnOK.Name = "bnOK"
        Me.bnOK.TabIndex = 4
        '
        'bnClose
        '
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Location = New System.Drawing.Point(688, 404)
        Me.bnClose.Size = New System.Drawing.Size(84, 23)
        Me.bnClose.Text = "Cancel"
        Me.bnClose.Name = "bnClose"
        Me.bnClose.TabIndex = 5
        '
        'AdressList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(784, 438)
        Me.AcceptButton = Me.bnSearch
        Me.CancelButton = Me.bnClose
        Me.MinimizeBox = False
        Me.Text = "Select name from Global Address List"
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.tbSearch)
        Me.Controls.Add(Me.bnSearch)
        Me.Controls.Add(Me.lblMaxResults)
        Me.Controls.Add(Me.iudMaxResults)
        Me.Controls.Add(Me.GridEX2)
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.bnClose)
        Me.Name = "AdressList"
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents tbSearch As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents bnSearch As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblMaxResults As System.Windows.Forms.Label
    Friend WithEvents iudMaxResults As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents bnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnClose As Janus.Windows.EditControls.UIButton
End Class
