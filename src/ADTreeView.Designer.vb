Partial Class ADTreeView
    Inherits System.Windows.Forms.TreeView


#Region "Fields"
    Private WithEvents _imageList As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer
#End Region


    '
    ' Methods
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADTreeView))
        Me._imageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        '_imageList
        '
        Me._imageList.ImageStream = CType(resources.GetObject("_imageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me._imageList.TransparentColor = System.Drawing.Color.Transparent
        Me._imageList.Images.SetKeyName(0, "")
        Me._imageList.Images.SetKeyName(1, "")
        '
        'ADTreeView
        '
        Me.ImageIndex = 0
        Me.ImageList = Me._imageList
        Me.SelectedImageIndex = 0
        Me.ResumeLayout(False)

    End Sub

End Class
