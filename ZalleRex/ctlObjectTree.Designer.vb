Partial Public Class ctlObjectTree
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not myFilewatcher Is Nothing Then myFilewatcher.EnableRaisingEvents = False
        MyBase.Dispose(disposing)
    End Sub

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ctlListeObjekte As System.Windows.Forms.TreeView
    Friend WithEvents ctlImageList As System.Windows.Forms.ImageList
    Friend WithEvents cmdrefill As System.Windows.Forms.Button
    Friend WithEvents ctlContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDeleteObjekt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRenameObjekt As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents cboFilter As System.Windows.Forms.ComboBox
    Friend WithEvents mnuopenObjekt As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlObjectTree))
        Me.ctlListeObjekte = New System.Windows.Forms.TreeView
        Me.ctlContextMenu = New System.Windows.Forms.ContextMenu
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuDeleteObjekt = New System.Windows.Forms.MenuItem
        Me.mnuRenameObjekt = New System.Windows.Forms.MenuItem
        Me.mnuopenObjekt = New System.Windows.Forms.MenuItem
        Me.ctlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdrefill = New System.Windows.Forms.Button
        Me.cboFilter = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlListeObjekte
        '
        Me.ctlListeObjekte.ContextMenu = Me.ctlContextMenu
        Me.ctlListeObjekte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlListeObjekte.ImageIndex = 0
        Me.ctlListeObjekte.ImageList = Me.ctlImageList
        Me.ctlListeObjekte.Location = New System.Drawing.Point(0, 0)
        Me.ctlListeObjekte.Name = "ctlListeObjekte"
        Me.ctlListeObjekte.SelectedImageIndex = 0
        Me.ctlListeObjekte.Size = New System.Drawing.Size(272, 341)
        Me.ctlListeObjekte.TabIndex = 3
        '
        'ctlContextMenu
        '
        Me.ctlContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuDeleteObjekt, Me.mnuRenameObjekt, Me.mnuopenObjekt})
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        Me.mnuNew.Text = "neu..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "(Gerät)"
        '
        'mnuDeleteObjekt
        '
        Me.mnuDeleteObjekt.Enabled = False
        Me.mnuDeleteObjekt.Index = 1
        Me.mnuDeleteObjekt.Text = "löschen"
        '
        'mnuRenameObjekt
        '
        Me.mnuRenameObjekt.Enabled = False
        Me.mnuRenameObjekt.Index = 2
        Me.mnuRenameObjekt.Text = "umbenennen"
        Me.mnuRenameObjekt.Visible = False
        '
        'mnuopenObjekt
        '
        Me.mnuopenObjekt.Index = 3
        Me.mnuopenObjekt.Text = "öffnen"
        '
        'ctlImageList
        '
        Me.ctlImageList.ImageStream = CType(resources.GetObject("ctlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ctlImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ctlImageList.Images.SetKeyName(0, "")
        Me.ctlImageList.Images.SetKeyName(1, "")
        Me.ctlImageList.Images.SetKeyName(2, "")
        Me.ctlImageList.Images.SetKeyName(3, "")
        Me.ctlImageList.Images.SetKeyName(4, "")
        '
        'cmdrefill
        '
        Me.cmdrefill.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdrefill.Location = New System.Drawing.Point(0, 3)
        Me.cmdrefill.Name = "cmdrefill"
        Me.cmdrefill.Size = New System.Drawing.Size(80, 24)
        Me.cmdrefill.TabIndex = 4
        Me.cmdrefill.Text = "refresh"
        '
        'cboFilter
        '
        Me.cboFilter.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.Location = New System.Drawing.Point(141, 3)
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(128, 21)
        Me.cboFilter.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdrefill)
        Me.Panel1.Controls.Add(Me.cboFilter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 341)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(272, 35)
        Me.Panel1.TabIndex = 7
        '
        'ctlObjectTree
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ctlListeObjekte)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlObjectTree"
        Me.Size = New System.Drawing.Size(272, 376)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
