Partial Class clsfrmObjekte
	Inherits WeifenLuo.WinFormsUI.Docking.DockContent
	
	'Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer
	
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich, da es vom CodeBuilder
	'des Designers modifiziert wird. 
	Friend WithEvents frObjekte As System.Windows.Forms.Panel
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents ctlImageList As System.Windows.Forms.ImageList
	Friend WithEvents cmdAdd As System.Windows.Forms.Button
	Friend WithEvents ctlObjektvorschau As WELRONEX.MetaDraw.MetaDraw
	Friend WithEvents CtlObjektliste As ctlObjectTree
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents CtlAudioPreview As ctlAudio
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmObjekte))
		Me.frObjekte = New System.Windows.Forms.Panel()
		Me.CtlObjektliste = New ctlObjectTree()
		Me.ctlImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.Splitter1 = New System.Windows.Forms.Splitter()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.CtlAudioPreview = New ctlAudio()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.ctlObjektvorschau = New WELRONEX.MetaDraw.MetaDraw()
		Me.cmdAdd = New System.Windows.Forms.Button()
		Me.frObjekte.SuspendLayout
		Me.Panel1.SuspendLayout
		CType(Me.ctlObjektvorschau,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'frObjekte
		'
		Me.frObjekte.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top      _
						Or System.Windows.Forms.AnchorStyles.Bottom)  _
						Or System.Windows.Forms.AnchorStyles.Left)  _
						Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.frObjekte.Controls.Add(Me.CtlObjektliste)
		Me.frObjekte.Location = New System.Drawing.Point(0, 0)
		Me.frObjekte.Name = "frObjekte"
		Me.frObjekte.Size = New System.Drawing.Size(312, 361)
		Me.frObjekte.TabIndex = 2
		'
		'CtlObjektliste
		'
		Me.CtlObjektliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top      _
						Or System.Windows.Forms.AnchorStyles.Bottom)  _
						Or System.Windows.Forms.AnchorStyles.Left)  _
						Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.CtlObjektliste.BackColor = System.Drawing.SystemColors.Control
		Me.CtlObjektliste.Basispfad = Nothing
		Me.CtlObjektliste.ExpandMode = ZalleRex.ctlObjectTree.eExpandmode.one
		Me.CtlObjektliste.Lastnode = ""
		Me.CtlObjektliste.Location = New System.Drawing.Point(0, 0)
		Me.CtlObjektliste.Name = "CtlObjektliste"
		Me.CtlObjektliste.ObjektListtyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.Projekt
		Me.CtlObjektliste.ShowEmptyDir = true
		Me.CtlObjektliste.ShowFiltercombo = true
		Me.CtlObjektliste.ShowRefreshButton = true
		Me.CtlObjektliste.Size = New System.Drawing.Size(312, 361)
		Me.CtlObjektliste.Suchmuster = New String() {"*.bmp", "*.jpg", "*.wmf", "*.gif"}
		Me.CtlObjektliste.TabIndex = 3
		'
		'ctlImageList
		'
		Me.ctlImageList.ImageStream = CType(resources.GetObject("ctlImageList.ImageStream"),System.Windows.Forms.ImageListStreamer)
		Me.ctlImageList.TransparentColor = System.Drawing.Color.Transparent
		Me.ctlImageList.Images.SetKeyName(0, "")
		Me.ctlImageList.Images.SetKeyName(1, "")
		Me.ctlImageList.Images.SetKeyName(2, "")
		Me.ctlImageList.Images.SetKeyName(3, "")
		'
		'Splitter1
		'
		Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Splitter1.Location = New System.Drawing.Point(0, 366)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(312, 120)
		Me.Splitter1.TabIndex = 3
		Me.Splitter1.TabStop = false
		'
		'Panel1
		'
		Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom  _
						Or System.Windows.Forms.AnchorStyles.Left)  _
						Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Panel1.Controls.Add(Me.CtlAudioPreview)
		Me.Panel1.Controls.Add(Me.cmdCancel)
		Me.Panel1.Controls.Add(Me.cmdOK)
		Me.Panel1.Controls.Add(Me.ctlObjektvorschau)
		Me.Panel1.Controls.Add(Me.cmdAdd)
		Me.Panel1.Location = New System.Drawing.Point(0, 369)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(312, 112)
		Me.Panel1.TabIndex = 4
		'
		'CtlAudioPreview
		'
		Me.CtlAudioPreview.Location = New System.Drawing.Point(168, 8)
		Me.CtlAudioPreview.Name = "CtlAudioPreview"
		Me.CtlAudioPreview.Size = New System.Drawing.Size(40, 96)
		Me.CtlAudioPreview.TabIndex = 6
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(8, 80)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(96, 24)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "abbrechen"
		Me.cmdCancel.Visible = false
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(8, 48)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(96, 24)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "OK"
		Me.cmdOK.Visible = false
		'
		'ctlObjektvorschau
		'
		Me.ctlObjektvorschau.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
						Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ctlObjektvorschau.Location = New System.Drawing.Point(168, 8)
		Me.ctlObjektvorschau.Name = "ctlObjektvorschau"
		Me.ctlObjektvorschau.Size = New System.Drawing.Size(136, 96)
		Me.ctlObjektvorschau.TabIndex = 3
		Me.ctlObjektvorschau.TextVAlign = WELRONEX.MetaDraw.TextVAlign.Bottom
		Me.ctlObjektvorschau.WarningForUnsupportedOperatingSystem = false
		'
		'cmdAdd
		'
		Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
						Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.cmdAdd.Location = New System.Drawing.Point(8, 8)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.Size = New System.Drawing.Size(96, 24)
		Me.cmdAdd.TabIndex = 2
		Me.cmdAdd.Text = "neu..."
		'
		'clsfrmObjekte
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(312, 486)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Splitter1)
		Me.Controls.Add(Me.frObjekte)
		Me.HideOnClose = true
		Me.Name = "clsfrmObjekte"
		Me.Text = "Vorlagen"
		Me.frObjekte.ResumeLayout(false)
		Me.Panel1.ResumeLayout(false)
		CType(Me.ctlObjektvorschau,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		
	End Sub
	
End Class
