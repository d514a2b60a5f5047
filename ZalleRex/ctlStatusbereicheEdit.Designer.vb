Partial Class ctlStatusbereicheEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ctlContextMenu = New System.Windows.Forms.ContextMenu
        Me.mnuAddBereich = New System.Windows.Forms.MenuItem
        Me.mnuDeleteBereich = New System.Windows.Forms.MenuItem
        Me.ctlTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAddBereich = New System.Windows.Forms.Button
        Me.cmdDeleteBereich = New System.Windows.Forms.Button
        Me.ctlBeispielwert = New System.Windows.Forms.TrackBar
        Me.ctlBereichpanel = New System.Windows.Forms.Panel
        Me.ctlBereichmarker = New System.Windows.Forms.Label
        Me.ctlPreview = New System.Windows.Forms.PictureBox
        Me.ctlScrollAusschnitt = New System.Windows.Forms.HScrollBar
        Me.lblDisplayLeft = New System.Windows.Forms.Label
        Me.lblDisplayRight = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.lblBereichmarker = New System.Windows.Forms.Label
        CType(Me.ctlBeispielwert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlBereichpanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlContextMenu
        '
        Me.ctlContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddBereich, Me.mnuDeleteBereich})
        '
        'mnuAddBereich
        '
        Me.mnuAddBereich.Index = 0
        Me.mnuAddBereich.Text = "Bereich hinzufügen"
        '
        'mnuDeleteBereich
        '
        Me.mnuDeleteBereich.Index = 1
        Me.mnuDeleteBereich.Text = "Bereich löschen"
        '
        'ctlTooltip
        '
        Me.ctlTooltip.AutoPopDelay = 5000
        Me.ctlTooltip.InitialDelay = 500
        Me.ctlTooltip.ReshowDelay = 10
        '
        'cmdAddBereich
        '
        Me.cmdAddBereich.Location = New System.Drawing.Point(4, 0)
        Me.cmdAddBereich.Name = "cmdAddBereich"
        Me.cmdAddBereich.Size = New System.Drawing.Size(20, 16)
        Me.cmdAddBereich.TabIndex = 6
        Me.cmdAddBereich.Text = "+"
        Me.ctlTooltip.SetToolTip(Me.cmdAddBereich, "Bereich hinzufügen")
        '
        'cmdDeleteBereich
        '
        Me.cmdDeleteBereich.Location = New System.Drawing.Point(4, 24)
        Me.cmdDeleteBereich.Name = "cmdDeleteBereich"
        Me.cmdDeleteBereich.Size = New System.Drawing.Size(20, 16)
        Me.cmdDeleteBereich.TabIndex = 7
        Me.cmdDeleteBereich.Text = "-"
        Me.ctlTooltip.SetToolTip(Me.cmdDeleteBereich, "Bereich entfernen")
        '
        'ctlBeispielwert
        '
        Me.ctlBeispielwert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlBeispielwert.Location = New System.Drawing.Point(20, 40)
        Me.ctlBeispielwert.Maximum = 100
        Me.ctlBeispielwert.Name = "ctlBeispielwert"
        Me.ctlBeispielwert.Size = New System.Drawing.Size(384, 45)
        Me.ctlBeispielwert.TabIndex = 0
        Me.ctlBeispielwert.TickFrequency = 10
        Me.ctlBeispielwert.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'ctlBereichpanel
        '
        Me.ctlBereichpanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlBereichpanel.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ctlBereichpanel.ContextMenu = Me.ctlContextMenu
        Me.ctlBereichpanel.Controls.Add(Me.lblBereichmarker)
        Me.ctlBereichpanel.Controls.Add(Me.ctlBereichmarker)
        Me.ctlBereichpanel.Location = New System.Drawing.Point(32, 0)
        Me.ctlBereichpanel.Name = "ctlBereichpanel"
        Me.ctlBereichpanel.Size = New System.Drawing.Size(358, 40)
        Me.ctlBereichpanel.TabIndex = 1
        '
        'ctlBereichmarker
        '
        Me.ctlBereichmarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ctlBereichmarker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlBereichmarker.Location = New System.Drawing.Point(196, 0)
        Me.ctlBereichmarker.Name = "ctlBereichmarker"
        Me.ctlBereichmarker.Size = New System.Drawing.Size(160, 25)
        Me.ctlBereichmarker.TabIndex = 1
        Me.ctlBereichmarker.Text = "Label1"
        Me.ctlBereichmarker.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlPreview
        '
        Me.ctlPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlPreview.Location = New System.Drawing.Point(400, 8)
        Me.ctlPreview.Name = "ctlPreview"
        Me.ctlPreview.Size = New System.Drawing.Size(124, 32)
        Me.ctlPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ctlPreview.TabIndex = 2
        Me.ctlPreview.TabStop = False
        '
        'ctlScrollAusschnitt
        '
        Me.ctlScrollAusschnitt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlScrollAusschnitt.Location = New System.Drawing.Point(20, 96)
        Me.ctlScrollAusschnitt.Maximum = 50
        Me.ctlScrollAusschnitt.Name = "ctlScrollAusschnitt"
        Me.ctlScrollAusschnitt.Size = New System.Drawing.Size(388, 16)
        Me.ctlScrollAusschnitt.TabIndex = 3
        Me.ctlScrollAusschnitt.Visible = False
        '
        'lblDisplayLeft
        '
        Me.lblDisplayLeft.Location = New System.Drawing.Point(24, 72)
        Me.lblDisplayLeft.Name = "lblDisplayLeft"
        Me.lblDisplayLeft.Size = New System.Drawing.Size(60, 16)
        Me.lblDisplayLeft.TabIndex = 4
        Me.lblDisplayLeft.Text = "(min)"
        '
        'lblDisplayRight
        '
        Me.lblDisplayRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDisplayRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDisplayRight.Location = New System.Drawing.Point(332, 72)
        Me.lblDisplayRight.Name = "lblDisplayRight"
        Me.lblDisplayRight.Size = New System.Drawing.Size(60, 16)
        Me.lblDisplayRight.TabIndex = 5
        Me.lblDisplayRight.Text = "(max)"
        Me.lblDisplayRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.Location = New System.Drawing.Point(404, 56)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.Text = "Bereich 0..100"
        '
        'lblBereichmarker
        '
        Me.lblBereichmarker.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblBereichmarker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBereichmarker.ForeColor = System.Drawing.Color.White
        Me.lblBereichmarker.Location = New System.Drawing.Point(128, 24)
        Me.lblBereichmarker.Name = "lblBereichmarker"
        Me.lblBereichmarker.Size = New System.Drawing.Size(132, 16)
        Me.lblBereichmarker.TabIndex = 2
        Me.lblBereichmarker.Text = "(Bereich)"
        Me.lblBereichmarker.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlStatusbereicheEdit
        '
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.cmdDeleteBereich)
        Me.Controls.Add(Me.cmdAddBereich)
        Me.Controls.Add(Me.lblDisplayRight)
        Me.Controls.Add(Me.lblDisplayLeft)
        Me.Controls.Add(Me.ctlScrollAusschnitt)
        Me.Controls.Add(Me.ctlPreview)
        Me.Controls.Add(Me.ctlBeispielwert)
        Me.Controls.Add(Me.ctlBereichpanel)
        Me.Name = "ctlStatusbereicheEdit"
        Me.Size = New System.Drawing.Size(528, 120)
        CType(Me.ctlBeispielwert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlBereichpanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAddBereich As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteBereich As System.Windows.Forms.MenuItem
    Friend WithEvents ctlTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents ctlBeispielwert As System.Windows.Forms.TrackBar
    Friend WithEvents ctlBereichpanel As System.Windows.Forms.Panel
    Friend WithEvents ctlPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ctlScrollAusschnitt As System.Windows.Forms.HScrollBar
    Friend WithEvents lblDisplayLeft As System.Windows.Forms.Label
    Friend WithEvents lblDisplayRight As System.Windows.Forms.Label
    Friend WithEvents ctlBereichmarker As System.Windows.Forms.Label
    Friend WithEvents cmdAddBereich As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteBereich As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblBereichmarker As System.Windows.Forms.Label

End Class
