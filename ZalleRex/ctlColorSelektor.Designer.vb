Partial Class ctlColorSelektor

    'UserControl überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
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

    Friend WithEvents ctlAktcolor As System.Windows.Forms.Panel
    Friend WithEvents lblAktColor As System.Windows.Forms.Label
    Friend WithEvents ctlContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuFarbeanpassen As System.Windows.Forms.MenuItem
    Friend WithEvents ctlTransparent As System.Windows.Forms.Panel
    Friend WithEvents lblGlobal As System.Windows.Forms.Label
    Friend WithEvents lblGeraetefarben As System.Windows.Forms.Label
    Friend WithEvents lblSeitenfarben As System.Windows.Forms.Label
    Friend WithEvents lblSonderfarben As System.Windows.Forms.Label
    Friend WithEvents lblaktuelleFarbe As System.Windows.Forms.Label
    Friend WithEvents ctltooltip As System.Windows.Forms.ToolTip
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Kann mit dem Windows Form-Designer modifiziert werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ctlAktcolor = New System.Windows.Forms.Panel
        Me.lblAktColor = New System.Windows.Forms.Label
        Me.ctlContextMenu = New System.Windows.Forms.ContextMenu
        Me.mnuFarbeanpassen = New System.Windows.Forms.MenuItem
        Me.ctlTransparent = New System.Windows.Forms.Panel
        Me.lblGlobal = New System.Windows.Forms.Label
        Me.lblGeraetefarben = New System.Windows.Forms.Label
        Me.lblSeitenfarben = New System.Windows.Forms.Label
        Me.lblSonderfarben = New System.Windows.Forms.Label
        Me.lblaktuelleFarbe = New System.Windows.Forms.Label
        Me.ctltooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ctlAktcolor
        '
        Me.ctlAktcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlAktcolor.Location = New System.Drawing.Point(64, 0)
        Me.ctlAktcolor.Name = "ctlAktcolor"
        Me.ctlAktcolor.Size = New System.Drawing.Size(56, 24)
        Me.ctlAktcolor.TabIndex = 32
        '
        'lblAktColor
        '
        Me.lblAktColor.Location = New System.Drawing.Point(128, 8)
        Me.lblAktColor.Name = "lblAktColor"
        Me.lblAktColor.Size = New System.Drawing.Size(136, 16)
        Me.lblAktColor.TabIndex = 31
        Me.lblAktColor.Text = "(aktfarbe)"
        '
        'ctlContextMenu
        '
        Me.ctlContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFarbeanpassen})
        '
        'mnuFarbeanpassen
        '
        Me.mnuFarbeanpassen.Index = 0
        Me.mnuFarbeanpassen.Text = "anpassen..."
        '
        'ctlTransparent
        '
        Me.ctlTransparent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlTransparent.Location = New System.Drawing.Point(64, 32)
        Me.ctlTransparent.Name = "ctlTransparent"
        Me.ctlTransparent.Size = New System.Drawing.Size(56, 24)
        Me.ctlTransparent.TabIndex = 34
        '
        'lblGlobal
        '
        Me.lblGlobal.AutoSize = True
        Me.lblGlobal.Location = New System.Drawing.Point(8, 64)
        Me.lblGlobal.Name = "lblGlobal"
        Me.lblGlobal.Size = New System.Drawing.Size(37, 16)
        Me.lblGlobal.TabIndex = 35
        Me.lblGlobal.Text = "Global"
        '
        'lblGeraetefarben
        '
        Me.lblGeraetefarben.AutoSize = True
        Me.lblGeraetefarben.Location = New System.Drawing.Point(8, 88)
        Me.lblGeraetefarben.Name = "lblGeraetefarben"
        Me.lblGeraetefarben.Size = New System.Drawing.Size(32, 16)
        Me.lblGeraetefarben.TabIndex = 36
        Me.lblGeraetefarben.Text = "Gerät"
        Me.lblGeraetefarben.Visible = False
        '
        'lblSeitenfarben
        '
        Me.lblSeitenfarben.AutoSize = True
        Me.lblSeitenfarben.Location = New System.Drawing.Point(8, 112)
        Me.lblSeitenfarben.Name = "lblSeitenfarben"
        Me.lblSeitenfarben.Size = New System.Drawing.Size(30, 16)
        Me.lblSeitenfarben.TabIndex = 37
        Me.lblSeitenfarben.Text = "Seite"
        Me.lblSeitenfarben.Visible = False
        '
        'lblSonderfarben
        '
        Me.lblSonderfarben.AutoSize = True
        Me.lblSonderfarben.Location = New System.Drawing.Point(8, 40)
        Me.lblSonderfarben.Name = "lblSonderfarben"
        Me.lblSonderfarben.Size = New System.Drawing.Size(41, 16)
        Me.lblSonderfarben.TabIndex = 38
        Me.lblSonderfarben.Text = "Spezial"
        '
        'lblaktuelleFarbe
        '
        Me.lblaktuelleFarbe.Location = New System.Drawing.Point(8, 8)
        Me.lblaktuelleFarbe.Name = "lblaktuelleFarbe"
        Me.lblaktuelleFarbe.Size = New System.Drawing.Size(48, 16)
        Me.lblaktuelleFarbe.TabIndex = 39
        Me.lblaktuelleFarbe.Text = "aktuell"
        '
        'ctlColorSelektor
        '
        Me.Controls.Add(Me.lblSeitenfarben)
        Me.Controls.Add(Me.lblGeraetefarben)
        Me.Controls.Add(Me.lblGlobal)
        Me.Controls.Add(Me.ctlTransparent)
        Me.Controls.Add(Me.ctlAktcolor)
        Me.Controls.Add(Me.lblAktColor)
        Me.Controls.Add(Me.lblSonderfarben)
        Me.Controls.Add(Me.lblaktuelleFarbe)
        Me.Name = "ctlColorSelektor"
        Me.Size = New System.Drawing.Size(288, 296)
        Me.ResumeLayout(False)

    End Sub

End Class
