Partial Class ctlDirectoryTree
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ctlImageList As System.Windows.Forms.ImageList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlDirectoryTree))
        Me.ctlListeObjekte = New System.Windows.Forms.TreeView
        Me.ctlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ctlListeObjekte
        '
        Me.ctlListeObjekte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlListeObjekte.ImageIndex = 0
        Me.ctlListeObjekte.ImageList = Me.ctlImageList
        Me.ctlListeObjekte.Location = New System.Drawing.Point(0, 0)
        Me.ctlListeObjekte.Name = "ctlListeObjekte"
        Me.ctlListeObjekte.SelectedImageIndex = 0
        Me.ctlListeObjekte.Size = New System.Drawing.Size(272, 376)
        Me.ctlListeObjekte.TabIndex = 3
        '
        'ctlImageList
        '
        Me.ctlImageList.ImageStream = CType(resources.GetObject("ctlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ctlImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ctlImageList.Images.SetKeyName(0, "")
        Me.ctlImageList.Images.SetKeyName(1, "")
        Me.ctlImageList.Images.SetKeyName(2, "")
        '
        'ctlDirectoryTree
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ctlListeObjekte)
        Me.Name = "ctlDirectoryTree"
        Me.Size = New System.Drawing.Size(272, 376)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlListeObjekte As System.Windows.Forms.TreeView

End Class
