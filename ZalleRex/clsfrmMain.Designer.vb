Partial Class clsfrmMain
  Inherits System.Windows.Forms.Form

#Region " Windows-Form-Designer-generierter Code "

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  Friend WithEvents ctlStatusbar As Divers.ProgressStatusBar
  Friend WithEvents mnuFileImport As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileExport As System.Windows.Forms.MenuItem
  Friend WithEvents cmdSprachePL As System.Windows.Forms.Button
  Friend WithEvents cmdSpracheES As System.Windows.Forms.Button
  Friend WithEvents mnuExtrasSprache As System.Windows.Forms.MenuItem
  Friend WithEvents ctlDockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
  Friend WithEvents Userlevel As System.Windows.Forms.StatusBarPanel
  Friend WithEvents mnuContextBearbeiten As System.Windows.Forms.ContextMenu
  Friend WithEvents mnuContextNew As System.Windows.Forms.MenuItem
  Friend WithEvents mnuContextDelete As System.Windows.Forms.MenuItem
  Friend WithEvents mnuContextCopy As System.Windows.Forms.MenuItem
  Friend WithEvents mnuContextPaste As System.Windows.Forms.MenuItem
  Friend WithEvents mnuContextSaveasVorlage As System.Windows.Forms.MenuItem
  Public WithEvents ctlmenue As System.Windows.Forms.MainMenu
  Public WithEvents mnuFile As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileClose As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileEnd As System.Windows.Forms.MenuItem
  Friend WithEvents mnuExtras As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuExtrasOptionen As System.Windows.Forms.MenuItem
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents lblPrgBeschriftung As System.Windows.Forms.Label
  Friend WithEvents mnuExtrasLayoutspeichern As System.Windows.Forms.MenuItem
  Friend WithEvents mnuExtrasLayoutLaden As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAnsicht As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAnsichtAdmin As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAnsichtAdvanced As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHilfe As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHilfeHilfe As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHilfeAbout As System.Windows.Forms.MenuItem
  Friend WithEvents cmdSpracheDE As System.Windows.Forms.Button
  Friend WithEvents cmdSpracheEN As System.Windows.Forms.Button
  Friend WithEvents MnuImportTE2Projekt As System.Windows.Forms.MenuItem

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmMain))
    Dim dockPanelSkin1 As WeifenLuo.WinFormsUI.Docking.DockPanelSkin = New WeifenLuo.WinFormsUI.Docking.DockPanelSkin()
    Dim autoHideStripSkin1 As WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin = New WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin()
    Dim dockPanelGradient1 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
    Dim tabGradient1 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim dockPaneStripSkin1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin = New WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin()
    Dim dockPaneStripGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient()
    Dim tabGradient2 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim dockPanelGradient2 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
    Dim tabGradient3 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim dockPaneStripToolWindowGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient()
    Dim tabGradient4 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim tabGradient5 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim dockPanelGradient3 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
    Dim tabGradient6 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Dim tabGradient7 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
    Me.mnuContextBearbeiten = New System.Windows.Forms.ContextMenu()
    Me.mnuContextNew = New System.Windows.Forms.MenuItem()
    Me.mnuContextDelete = New System.Windows.Forms.MenuItem()
    Me.mnuContextCopy = New System.Windows.Forms.MenuItem()
    Me.mnuContextPaste = New System.Windows.Forms.MenuItem()
    Me.mnuContextSaveasVorlage = New System.Windows.Forms.MenuItem()
    Me.ctlmenue = New System.Windows.Forms.MainMenu(Me.components)
    Me.mnuFile = New System.Windows.Forms.MenuItem()
    Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
    Me.mnuFileClose = New System.Windows.Forms.MenuItem()
    Me.mnuFileImport = New System.Windows.Forms.MenuItem()
    Me.mnuFileExport = New System.Windows.Forms.MenuItem()
    Me.MnuImportTE2Projekt = New System.Windows.Forms.MenuItem()
    Me.MenuItem4 = New System.Windows.Forms.MenuItem()
    Me.mnuFileEnd = New System.Windows.Forms.MenuItem()
    Me.mnuAnsicht = New System.Windows.Forms.MenuItem()
    Me.mnuAnsichtAdmin = New System.Windows.Forms.MenuItem()
    Me.mnuAnsichtAdvanced = New System.Windows.Forms.MenuItem()
    Me.MenuItem3 = New System.Windows.Forms.MenuItem()
    Me.mnuExtras = New System.Windows.Forms.MenuItem()
    Me.MenuItem1 = New System.Windows.Forms.MenuItem()
    Me.mnuExtrasOptionen = New System.Windows.Forms.MenuItem()
    Me.mnuExtrasLayoutspeichern = New System.Windows.Forms.MenuItem()
    Me.mnuExtrasLayoutLaden = New System.Windows.Forms.MenuItem()
    Me.mnuExtrasSprache = New System.Windows.Forms.MenuItem()
    Me.mnuHilfe = New System.Windows.Forms.MenuItem()
    Me.mnuHilfeHilfe = New System.Windows.Forms.MenuItem()
    Me.mnuHilfeAbout = New System.Windows.Forms.MenuItem()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.cmdSprachePL = New System.Windows.Forms.Button()
    Me.cmdSpracheES = New System.Windows.Forms.Button()
    Me.cmdSpracheEN = New System.Windows.Forms.Button()
    Me.cmdSpracheDE = New System.Windows.Forms.Button()
    Me.lblPrgBeschriftung = New System.Windows.Forms.Label()
    Me.ctlDockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel()
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'mnuContextBearbeiten
    '
    Me.mnuContextBearbeiten.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContextNew, Me.mnuContextDelete, Me.mnuContextCopy, Me.mnuContextPaste, Me.mnuContextSaveasVorlage})
    '
    'mnuContextNew
    '
    Me.mnuContextNew.Index = 0
    Me.mnuContextNew.Text = "neu"
    '
    'mnuContextDelete
    '
    Me.mnuContextDelete.Index = 1
    Me.mnuContextDelete.Text = "löschen"
    '
    'mnuContextCopy
    '
    Me.mnuContextCopy.Index = 2
    Me.mnuContextCopy.Text = "kopieren"
    '
    'mnuContextPaste
    '
    Me.mnuContextPaste.Index = 3
    Me.mnuContextPaste.Text = "einfügen"
    '
    'mnuContextSaveasVorlage
    '
    Me.mnuContextSaveasVorlage.Index = 4
    Me.mnuContextSaveasVorlage.Text = "als Vorlage speichern"
    '
    'ctlmenue
    '
    Me.ctlmenue.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuAnsicht, Me.mnuExtras, Me.mnuHilfe})
    '
    'mnuFile
    '
    Me.mnuFile.Index = 0
    Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileClose, Me.mnuFileImport, Me.mnuFileExport, Me.MnuImportTE2Projekt, Me.MenuItem4, Me.mnuFileEnd})
    Me.mnuFile.Tag = "mnuFile"
    Me.mnuFile.Text = "Datei"
    '
    'mnuFileOpen
    '
    Me.mnuFileOpen.Enabled = False
    Me.mnuFileOpen.Index = 0
    Me.mnuFileOpen.Tag = "mnuFileOpen"
    Me.mnuFileOpen.Text = "Öffnen"
    '
    'mnuFileClose
    '
    Me.mnuFileClose.Enabled = False
    Me.mnuFileClose.Index = 1
    Me.mnuFileClose.Tag = "mnuFileClose"
    Me.mnuFileClose.Text = "Schliessen"
    '
    'mnuFileImport
    '
    Me.mnuFileImport.Enabled = False
    Me.mnuFileImport.Index = 2
    Me.mnuFileImport.Tag = "mnuFileImport"
    Me.mnuFileImport.Text = "Gerät importieren"
    '
    'mnuFileExport
    '
    Me.mnuFileExport.Enabled = False
    Me.mnuFileExport.Index = 3
    Me.mnuFileExport.Tag = "mnuFileExport"
    Me.mnuFileExport.Text = "Gerät exportieren"
    '
    'MnuImportTE2Projekt
    '
    Me.MnuImportTE2Projekt.Enabled = False
    Me.MnuImportTE2Projekt.Index = 4
    Me.MnuImportTE2Projekt.Tag = "mnuFileImportOld"
    Me.MnuImportTE2Projekt.Text = "Importieren..."
    '
    'MenuItem4
    '
    Me.MenuItem4.Index = 5
    Me.MenuItem4.Text = "-"
    '
    'mnuFileEnd
    '
    Me.mnuFileEnd.Index = 6
    Me.mnuFileEnd.Tag = "mnuFileEnd"
    Me.mnuFileEnd.Text = "Beenden"
    '
    'mnuAnsicht
    '
    Me.mnuAnsicht.Index = 1
    Me.mnuAnsicht.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAnsichtAdmin, Me.mnuAnsichtAdvanced, Me.MenuItem3})
    Me.mnuAnsicht.Tag = "mnuAnsicht"
    Me.mnuAnsicht.Text = "Ansicht"
    '
    'mnuAnsichtAdmin
    '
    Me.mnuAnsichtAdmin.Index = 0
    Me.mnuAnsichtAdmin.Tag = "mnuAnsichtAdmin"
    Me.mnuAnsichtAdmin.Text = "Admin"
    Me.mnuAnsichtAdmin.Visible = False
    '
    'mnuAnsichtAdvanced
    '
    Me.mnuAnsichtAdvanced.Index = 1
    Me.mnuAnsichtAdvanced.Tag = "mnuAnsichtAdvanced"
    Me.mnuAnsichtAdvanced.Text = "Advanced"
    Me.mnuAnsichtAdvanced.Visible = False
    '
    'MenuItem3
    '
    Me.MenuItem3.Index = 2
    Me.MenuItem3.Text = "-"
    '
    'mnuExtras
    '
    Me.mnuExtras.Index = 2
    Me.mnuExtras.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuExtrasOptionen, Me.mnuExtrasLayoutspeichern, Me.mnuExtrasLayoutLaden, Me.mnuExtrasSprache})
    Me.mnuExtras.Tag = "mnuExtras"
    Me.mnuExtras.Text = "Extras"
    '
    'MenuItem1
    '
    Me.MenuItem1.Index = 0
    Me.MenuItem1.Text = "-"
    '
    'mnuExtrasOptionen
    '
    Me.mnuExtrasOptionen.Index = 1
    Me.mnuExtrasOptionen.Tag = "mnuExtrasOptionen"
    Me.mnuExtrasOptionen.Text = "Optionen"
    '
    'mnuExtrasLayoutspeichern
    '
    Me.mnuExtrasLayoutspeichern.Index = 2
    Me.mnuExtrasLayoutspeichern.Tag = "mnuExtrasLayoutSpeichern"
    Me.mnuExtrasLayoutspeichern.Text = "Layout speichern"
    '
    'mnuExtrasLayoutLaden
    '
    Me.mnuExtrasLayoutLaden.Index = 3
    Me.mnuExtrasLayoutLaden.Tag = "mnuExtrasLayoutLaden"
    Me.mnuExtrasLayoutLaden.Text = "Layout Laden"
    '
    'mnuExtrasSprache
    '
    Me.mnuExtrasSprache.Index = 4
    Me.mnuExtrasSprache.Tag = "mnuExtrasSprache"
    Me.mnuExtrasSprache.Text = "Sprache"
    '
    'mnuHilfe
    '
    Me.mnuHilfe.Index = 3
    Me.mnuHilfe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHilfeHilfe, Me.mnuHilfeAbout})
    Me.mnuHilfe.Tag = "mnuHilfe"
    Me.mnuHilfe.Text = "?"
    '
    'mnuHilfeHilfe
    '
    Me.mnuHilfeHilfe.Index = 0
    Me.mnuHilfeHilfe.Tag = "mnuHilfeHilfe"
    Me.mnuHilfeHilfe.Text = "Hilfe"
    '
    'mnuHilfeAbout
    '
    Me.mnuHilfeAbout.Index = 1
    Me.mnuHilfeAbout.Tag = "mnuHilfeAbout"
    Me.mnuHilfeAbout.Text = "Über..."
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.cmdSprachePL)
    Me.Panel1.Controls.Add(Me.cmdSpracheES)
    Me.Panel1.Controls.Add(Me.cmdSpracheEN)
    Me.Panel1.Controls.Add(Me.cmdSpracheDE)
    Me.Panel1.Controls.Add(Me.lblPrgBeschriftung)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(888, 24)
    Me.Panel1.TabIndex = 3
    '
    'cmdSprachePL
    '
    Me.cmdSprachePL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSprachePL.BackgroundImage = CType(resources.GetObject("cmdSprachePL.BackgroundImage"), System.Drawing.Image)
    Me.cmdSprachePL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.cmdSprachePL.Location = New System.Drawing.Point(815, 0)
    Me.cmdSprachePL.Name = "cmdSprachePL"
    Me.cmdSprachePL.Size = New System.Drawing.Size(32, 24)
    Me.cmdSprachePL.TabIndex = 7
    Me.cmdSprachePL.Visible = False
    '
    'cmdSpracheES
    '
    Me.cmdSpracheES.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSpracheES.BackgroundImage = CType(resources.GetObject("cmdSpracheES.BackgroundImage"), System.Drawing.Image)
    Me.cmdSpracheES.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.cmdSpracheES.Location = New System.Drawing.Point(853, 0)
    Me.cmdSpracheES.Name = "cmdSpracheES"
    Me.cmdSpracheES.Size = New System.Drawing.Size(32, 24)
    Me.cmdSpracheES.TabIndex = 6
    Me.cmdSpracheES.Visible = False
    '
    'cmdSpracheEN
    '
    Me.cmdSpracheEN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSpracheEN.BackgroundImage = CType(resources.GetObject("cmdSpracheEN.BackgroundImage"), System.Drawing.Image)
    Me.cmdSpracheEN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.cmdSpracheEN.Location = New System.Drawing.Point(777, 0)
    Me.cmdSpracheEN.Name = "cmdSpracheEN"
    Me.cmdSpracheEN.Size = New System.Drawing.Size(32, 24)
    Me.cmdSpracheEN.TabIndex = 5
    Me.cmdSpracheEN.Visible = False
    '
    'cmdSpracheDE
    '
    Me.cmdSpracheDE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSpracheDE.BackgroundImage = CType(resources.GetObject("cmdSpracheDE.BackgroundImage"), System.Drawing.Image)
    Me.cmdSpracheDE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.cmdSpracheDE.Location = New System.Drawing.Point(739, 0)
    Me.cmdSpracheDE.Name = "cmdSpracheDE"
    Me.cmdSpracheDE.Size = New System.Drawing.Size(32, 24)
    Me.cmdSpracheDE.TabIndex = 4
    Me.cmdSpracheDE.Visible = False
    '
    'lblPrgBeschriftung
    '
    Me.lblPrgBeschriftung.Font = New System.Drawing.Font("Tahoma", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPrgBeschriftung.ForeColor = System.Drawing.Color.Blue
    Me.lblPrgBeschriftung.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblPrgBeschriftung.Location = New System.Drawing.Point(0, 0)
    Me.lblPrgBeschriftung.Name = "lblPrgBeschriftung"
    Me.lblPrgBeschriftung.Size = New System.Drawing.Size(384, 24)
    Me.lblPrgBeschriftung.TabIndex = 3
    Me.lblPrgBeschriftung.Text = "(PrgBeschr)"
    '
    'ctlDockPanel
    '
    Me.ctlDockPanel.ActiveAutoHideContent = Nothing
    Me.ctlDockPanel.AllowDrop = True
    Me.ctlDockPanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ctlDockPanel.DockBackColor = System.Drawing.SystemColors.Control
    Me.ctlDockPanel.Location = New System.Drawing.Point(0, 24)
    Me.ctlDockPanel.Name = "ctlDockPanel"
    Me.ctlDockPanel.Size = New System.Drawing.Size(888, 462)
    dockPanelGradient1.EndColor = System.Drawing.SystemColors.ControlLight
    dockPanelGradient1.StartColor = System.Drawing.SystemColors.ControlLight
    autoHideStripSkin1.DockStripGradient = dockPanelGradient1
    tabGradient1.EndColor = System.Drawing.SystemColors.Control
    tabGradient1.StartColor = System.Drawing.SystemColors.Control
    tabGradient1.TextColor = System.Drawing.SystemColors.ControlDarkDark
    autoHideStripSkin1.TabGradient = tabGradient1
    dockPanelSkin1.AutoHideStripSkin = autoHideStripSkin1
    tabGradient2.EndColor = System.Drawing.SystemColors.ControlLightLight
    tabGradient2.StartColor = System.Drawing.SystemColors.ControlLightLight
    tabGradient2.TextColor = System.Drawing.SystemColors.ControlText
    dockPaneStripGradient1.ActiveTabGradient = tabGradient2
    dockPanelGradient2.EndColor = System.Drawing.SystemColors.Control
    dockPanelGradient2.StartColor = System.Drawing.SystemColors.Control
    dockPaneStripGradient1.DockStripGradient = dockPanelGradient2
    tabGradient3.EndColor = System.Drawing.SystemColors.ControlLight
    tabGradient3.StartColor = System.Drawing.SystemColors.ControlLight
    tabGradient3.TextColor = System.Drawing.SystemColors.ControlText
    dockPaneStripGradient1.InactiveTabGradient = tabGradient3
    dockPaneStripSkin1.DocumentGradient = dockPaneStripGradient1
    tabGradient4.EndColor = System.Drawing.SystemColors.ActiveCaption
    tabGradient4.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    tabGradient4.StartColor = System.Drawing.SystemColors.GradientActiveCaption
    tabGradient4.TextColor = System.Drawing.SystemColors.ActiveCaptionText
    dockPaneStripToolWindowGradient1.ActiveCaptionGradient = tabGradient4
    tabGradient5.EndColor = System.Drawing.SystemColors.Control
    tabGradient5.StartColor = System.Drawing.SystemColors.Control
    tabGradient5.TextColor = System.Drawing.SystemColors.ControlText
    dockPaneStripToolWindowGradient1.ActiveTabGradient = tabGradient5
    dockPanelGradient3.EndColor = System.Drawing.SystemColors.ControlLight
    dockPanelGradient3.StartColor = System.Drawing.SystemColors.ControlLight
    dockPaneStripToolWindowGradient1.DockStripGradient = dockPanelGradient3
    tabGradient6.EndColor = System.Drawing.SystemColors.GradientInactiveCaption
    tabGradient6.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    tabGradient6.StartColor = System.Drawing.SystemColors.GradientInactiveCaption
    tabGradient6.TextColor = System.Drawing.SystemColors.ControlText
    dockPaneStripToolWindowGradient1.InactiveCaptionGradient = tabGradient6
    tabGradient7.EndColor = System.Drawing.Color.Transparent
    tabGradient7.StartColor = System.Drawing.Color.Transparent
    tabGradient7.TextColor = System.Drawing.SystemColors.ControlDarkDark
    dockPaneStripToolWindowGradient1.InactiveTabGradient = tabGradient7
    dockPaneStripSkin1.ToolWindowGradient = dockPaneStripToolWindowGradient1
    dockPanelSkin1.DockPaneStripSkin = dockPaneStripSkin1
    Me.ctlDockPanel.Theme = New DockPanelTheme.PlainTheme(dockPanelSkin1)
    Me.ctlDockPanel.TabIndex = 4
    '
    'clsfrmMain
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(888, 486)
    Me.Controls.Add(Me.ctlDockPanel)
    Me.Controls.Add(Me.Panel1)
    Me.IsMdiContainer = True
    Me.Menu = Me.ctlmenue
    Me.Name = "clsfrmMain"
    Me.Text = "Touchedit V3"
    Me.Panel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
