<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Editor_frm
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Editor_frm))
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Editor = New Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl()
        Me.btCancel = New Janus.Windows.EditControls.UIButton()
        Me.btOk = New Janus.Windows.EditControls.UIButton()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JanusColorScheme1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Gray
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Silver
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'Editor
        '
        Me.Editor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Editor.AutoFocus = False
        Me.Editor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Editor.ConfigToolbar = resources.GetString("Editor.ConfigToolbar")
        Me.Editor.CustomToolbarCode = ""
        Me.Editor.Design = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle.Custom
        Me.Editor.DocumentWidth = "794"
        Me.Editor.EditorDirectory = ""
        Me.Editor.HierarchyBar = True
        Me.Editor.HtmlMode = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enHtmlMode.XHTML
        Me.Editor.Language = "DE"
        Me.Editor.LicenseKey = "<PINEDIT-LICENSE-KEY>"
        Me.Editor.Location = New System.Drawing.Point(0, 0)
        Me.Editor.Menu = True
        Me.Editor.Name = "Editor"
        Me.Editor.PdfAuthor = ""
        Me.Editor.PdfCreator = ""
        Me.Editor.PdfFooter = ""
        Me.Editor.PdfFooterHeight = 0.0!
        Me.Editor.PdfHeader = ""
        Me.Editor.PdfHeaderHeight = 0.0!
        Me.Editor.PdfKeyWords = ""
        Me.Editor.PDFLicenseKey = ""
        Me.Editor.PdfMarginBottom = 0.0!
        Me.Editor.PdfMarginLeft = 0.0!
        Me.Editor.PdfMarginRight = 0.0!
        Me.Editor.PdfMarginTop = 0.0!
        Me.Editor.PdfOutputFileName = ""
        Me.Editor.PdfOutputPath = "\"
        Me.Editor.PdfResolution = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution.pRes300
        Me.Editor.PdfSubject = ""
        Me.Editor.PdfTitle = ""
        Me.Editor.ReturnMode = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enReturnMode.ReturnHtml
        Me.Editor.Size = New System.Drawing.Size(1094, 533)
        Me.Editor.SpellDelay = CType(1500, Long)
        Me.Editor.TabIndex = 0
        Me.Editor.XHTMLType = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enXHTMLType.BODY
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(1007, 547)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 23
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.btCancel.VisualStyleManager = Me.VisualStyleManager1
        '
        'btOk
        '
        Me.btOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOk.Location = New System.Drawing.Point(926, 547)
        Me.btOk.Name = "btOk"
        Me.btOk.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.btOk.Size = New System.Drawing.Size(75, 23)
        Me.btOk.TabIndex = 24
        Me.btOk.Text = "Ok"
        Me.btOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.btOk.VisualStyleManager = Me.VisualStyleManager1
        '
        'Editor_frm
        '
        Me.AcceptButton = Me.btOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 30.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(1094, 582)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.Editor)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Editor_frm"
        Me.Text = "HTM-Editor"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Editor As Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl
    Friend WithEvents btCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btOk As Janus.Windows.EditControls.UIButton
End Class
