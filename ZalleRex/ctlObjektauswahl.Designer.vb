<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlObjektauswahl
    Inherits System.Windows.Forms.UserControl

    'ctlObjektauswahl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim OutlookBarButton1 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlObjektauswahl))
        Dim OutlookBarButton2 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton3 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton4 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton5 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton6 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton7 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Dim OutlookBarButton8 As ZalleRex.OutlookBarButton = New ZalleRex.OutlookBarButton
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.CtlFilelistContainer = New ZalleRex.ctlFilelistview
        Me.ctlOutlookBar = New ZalleRex.OutlookBar
        Me.CtlFilelistGruppen = New ZalleRex.ctlFilelistview
        Me.CtlFilelistControls = New ZalleRex.ctlFilelistview
        Me.CtlFilelistMedia = New ZalleRex.ctlFilelistview
        Me.CtlFilelistButtons = New ZalleRex.ctlFilelistview
        Me.CtlFilelistSeiten = New ZalleRex.ctlFilelistview
        Me.CtlFilelistBilder = New ZalleRex.ctlFilelistview
        Me.CtlFilelistIcon = New ZalleRex.ctlFilelistview
        Me.ctlDirTree = New ZalleRex.ctlDirectoryTree
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 63)
        Me.Splitter1.Margin = New System.Windows.Forms.Padding(1)
        Me.Splitter1.MinExtra = 10
        Me.Splitter1.MinSize = 10
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(354, 10)
        Me.Splitter1.TabIndex = 6
        Me.Splitter1.TabStop = False
        '
        'CtlFilelistContainer
        '
        Me.CtlFilelistContainer.Basispfad = ""
        Me.CtlFilelistContainer.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistContainer.Location = New System.Drawing.Point(102, 246)
        Me.CtlFilelistContainer.Name = "CtlFilelistContainer"
        Me.CtlFilelistContainer.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Container
        Me.CtlFilelistContainer.Size = New System.Drawing.Size(172, 76)
        Me.CtlFilelistContainer.TabIndex = 15
        Me.CtlFilelistContainer.View = System.Windows.Forms.View.Tile
        Me.CtlFilelistContainer.Visible = False
        '
        'ctlOutlookBar
        '
        OutlookBarButton1.Image = CType(resources.GetObject("OutlookBarButton1.Image"), System.Drawing.Icon)
        OutlookBarButton1.Text = "Bilder"
        OutlookBarButton1.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Bilder
        OutlookBarButton2.Image = CType(resources.GetObject("OutlookBarButton2.Image"), System.Drawing.Icon)
        OutlookBarButton2.Text = "Buttons"
        OutlookBarButton2.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Buttons
        OutlookBarButton3.Image = CType(resources.GetObject("OutlookBarButton3.Image"), System.Drawing.Icon)
        OutlookBarButton3.Text = "Controls"
        OutlookBarButton3.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Controls
        OutlookBarButton4.Image = CType(resources.GetObject("OutlookBarButton4.Image"), System.Drawing.Icon)
        OutlookBarButton4.Text = "Gruppen"
        OutlookBarButton4.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Gruppen
        OutlookBarButton5.Image = CType(resources.GetObject("OutlookBarButton5.Image"), System.Drawing.Icon)
        OutlookBarButton5.Text = "Seiten"
        OutlookBarButton5.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.DALRETROSeiten
        OutlookBarButton6.Image = CType(resources.GetObject("OutlookBarButton6.Image"), System.Drawing.Icon)
        OutlookBarButton6.Text = "Icons"
        OutlookBarButton6.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Icon
        OutlookBarButton7.Image = CType(resources.GetObject("OutlookBarButton7.Image"), System.Drawing.Icon)
        OutlookBarButton7.Text = "Multimedia"
        OutlookBarButton7.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Multimedia
        OutlookBarButton7.Visible = False
        OutlookBarButton8.Image = CType(resources.GetObject("OutlookBarButton8.Image"), System.Drawing.Icon)
        OutlookBarButton8.Text = "Widgets"
        OutlookBarButton8.Typ = ZalleRex.GlobalKonstsVars.eObjektListTyp.Container
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton1)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton2)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton3)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton4)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton5)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton6)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton7)
        Me.ctlOutlookBar.Buttons.Add(OutlookBarButton8)
        Me.ctlOutlookBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ctlOutlookBar.Location = New System.Drawing.Point(0, 328)
        Me.ctlOutlookBar.MinimumSize = New System.Drawing.Size(15, 38)
        Me.ctlOutlookBar.Name = "ctlOutlookBar"
        Me.ctlOutlookBar.Size = New System.Drawing.Size(354, 198)
        Me.ctlOutlookBar.TabIndex = 4
        Me.ctlOutlookBar.Text = "OutlookBar1"
        '
        'CtlFilelistGruppen
        '
        Me.CtlFilelistGruppen.Basispfad = ""
        Me.CtlFilelistGruppen.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistGruppen.Location = New System.Drawing.Point(168, 207)
        Me.CtlFilelistGruppen.Name = "CtlFilelistGruppen"
        Me.CtlFilelistGruppen.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Gruppen
        Me.CtlFilelistGruppen.Size = New System.Drawing.Size(172, 76)
        Me.CtlFilelistGruppen.TabIndex = 14
        Me.CtlFilelistGruppen.View = System.Windows.Forms.View.Tile
        Me.CtlFilelistGruppen.Visible = False
        '
        'CtlFilelistControls
        '
        Me.CtlFilelistControls.Basispfad = ""
        Me.CtlFilelistControls.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistControls.Location = New System.Drawing.Point(166, 151)
        Me.CtlFilelistControls.Name = "CtlFilelistControls"
        Me.CtlFilelistControls.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Controls
        Me.CtlFilelistControls.Size = New System.Drawing.Size(172, 50)
        Me.CtlFilelistControls.TabIndex = 13
        Me.CtlFilelistControls.View = System.Windows.Forms.View.Tile
        Me.CtlFilelistControls.Visible = False
        '
        'CtlFilelistMedia
        '
        Me.CtlFilelistMedia.Basispfad = ""
        Me.CtlFilelistMedia.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistMedia.Location = New System.Drawing.Point(4, 222)
        Me.CtlFilelistMedia.Name = "CtlFilelistMedia"
        Me.CtlFilelistMedia.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Multimedia
        Me.CtlFilelistMedia.Size = New System.Drawing.Size(153, 61)
        Me.CtlFilelistMedia.TabIndex = 12
        Me.CtlFilelistMedia.View = System.Windows.Forms.View.LargeIcon
        Me.CtlFilelistMedia.Visible = False
        '
        'CtlFilelistButtons
        '
        Me.CtlFilelistButtons.Basispfad = ""
        Me.CtlFilelistButtons.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistButtons.Location = New System.Drawing.Point(3, 176)
        Me.CtlFilelistButtons.Name = "CtlFilelistButtons"
        Me.CtlFilelistButtons.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Buttons
        Me.CtlFilelistButtons.Size = New System.Drawing.Size(157, 40)
        Me.CtlFilelistButtons.TabIndex = 11
        Me.CtlFilelistButtons.View = System.Windows.Forms.View.List
        Me.CtlFilelistButtons.Visible = False
        '
        'CtlFilelistSeiten
        '
        Me.CtlFilelistSeiten.Basispfad = ""
        Me.CtlFilelistSeiten.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistSeiten.Location = New System.Drawing.Point(3, 127)
        Me.CtlFilelistSeiten.Name = "CtlFilelistSeiten"
        Me.CtlFilelistSeiten.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.DALRETROSeiten
        Me.CtlFilelistSeiten.Size = New System.Drawing.Size(157, 43)
        Me.CtlFilelistSeiten.TabIndex = 10
        Me.CtlFilelistSeiten.View = System.Windows.Forms.View.List
        Me.CtlFilelistSeiten.Visible = False
        '
        'CtlFilelistBilder
        '
        Me.CtlFilelistBilder.Basispfad = ""
        Me.CtlFilelistBilder.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistBilder.Location = New System.Drawing.Point(168, 82)
        Me.CtlFilelistBilder.Name = "CtlFilelistBilder"
        Me.CtlFilelistBilder.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Bilder
        Me.CtlFilelistBilder.Size = New System.Drawing.Size(170, 63)
        Me.CtlFilelistBilder.TabIndex = 9
        Me.CtlFilelistBilder.View = System.Windows.Forms.View.LargeIcon
        Me.CtlFilelistBilder.Visible = False
        '
        'CtlFilelistIcon
        '
        Me.CtlFilelistIcon.Basispfad = ""
        Me.CtlFilelistIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlFilelistIcon.Location = New System.Drawing.Point(3, 77)
        Me.CtlFilelistIcon.Name = "CtlFilelistIcon"
        Me.CtlFilelistIcon.Objektlisttyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Icon
        Me.CtlFilelistIcon.Size = New System.Drawing.Size(154, 44)
        Me.CtlFilelistIcon.TabIndex = 8
        Me.CtlFilelistIcon.View = System.Windows.Forms.View.SmallIcon
        Me.CtlFilelistIcon.Visible = False
        '
        'ctlDirTree
        '
        Me.ctlDirTree.BackColor = System.Drawing.SystemColors.Control
        Me.ctlDirTree.Basispfad = Nothing
        Me.ctlDirTree.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlDirTree.ExpandMode = ZalleRex.ctlDirectoryTree.eExpandmode.one
        Me.ctlDirTree.Lastnode = ""
        Me.ctlDirTree.Location = New System.Drawing.Point(0, 0)
        Me.ctlDirTree.Name = "ctlDirTree"
        Me.ctlDirTree.ShowEmptyDir = True
        Me.ctlDirTree.Size = New System.Drawing.Size(354, 63)
        Me.ctlDirTree.TabIndex = 7
        '
        'ctlObjektauswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlFilelistContainer)
        Me.Controls.Add(Me.ctlOutlookBar)
        Me.Controls.Add(Me.CtlFilelistGruppen)
        Me.Controls.Add(Me.CtlFilelistControls)
        Me.Controls.Add(Me.CtlFilelistMedia)
        Me.Controls.Add(Me.CtlFilelistButtons)
        Me.Controls.Add(Me.CtlFilelistSeiten)
        Me.Controls.Add(Me.CtlFilelistBilder)
        Me.Controls.Add(Me.CtlFilelistIcon)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.ctlDirTree)
        Me.Name = "ctlObjektauswahl"
        Me.Size = New System.Drawing.Size(354, 526)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlOutlookBar As ZalleRex.OutlookBar
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ctlDirTree As ZalleRex.ctlDirectoryTree
    Friend WithEvents CtlFilelistIcon As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistBilder As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistSeiten As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistButtons As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistMedia As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistControls As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistGruppen As ZalleRex.ctlFilelistview
    Friend WithEvents CtlFilelistContainer As ZalleRex.ctlFilelistview

End Class
