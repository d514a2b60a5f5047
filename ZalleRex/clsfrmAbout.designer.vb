<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmAbout
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public WithEvents lblLizenznehmer As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents about_timer As System.Windows.Forms.Timer
    Public WithEvents lbl_progname As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblOEMURL As System.Windows.Forms.Label
    Public WithEvents ctlOEMlogo As System.Windows.Forms.PictureBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lbl_version As System.Windows.Forms.Label
    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmAbout))
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.lblLizenznehmer = New System.Windows.Forms.Label
        Me.about_timer = New System.Windows.Forms.Timer(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.lbl_progname = New System.Windows.Forms.Label
        Me.lbl_version = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOEMURL = New System.Windows.Forms.Label
        Me.ctlOEMlogo = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.ctlOEMlogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.lblLizenznehmer)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 200)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(280, 41)
        Me.Frame3.TabIndex = 14
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "lizensiert für"
        '
        'lblLizenznehmer
        '
        Me.lblLizenznehmer.BackColor = System.Drawing.SystemColors.Control
        Me.lblLizenznehmer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLizenznehmer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLizenznehmer.Location = New System.Drawing.Point(16, 16)
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        Me.lblLizenznehmer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLizenznehmer.Size = New System.Drawing.Size(241, 17)
        Me.lblLizenznehmer.TabIndex = 15
        Me.lblLizenznehmer.Text = "(Lizenznehmer)"
        Me.lblLizenznehmer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'about_timer
        '
        Me.about_timer.Enabled = True
        Me.about_timer.Interval = 20000
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.lbl_progname)
        Me.Frame2.Controls.Add(Me.lbl_version)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(276, 61)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "fr"
        '
        'lbl_progname
        '
        Me.lbl_progname.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_progname.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_progname.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_progname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_progname.Location = New System.Drawing.Point(10, 8)
        Me.lbl_progname.Name = "lbl_progname"
        Me.lbl_progname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_progname.Size = New System.Drawing.Size(251, 33)
        Me.lbl_progname.TabIndex = 6
        Me.lbl_progname.Text = "(ProgName)"
        Me.lbl_progname.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_version
        '
        Me.lbl_version.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_version.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_version.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_version.Location = New System.Drawing.Point(88, 41)
        Me.lbl_version.Name = "lbl_version"
        Me.lbl_version.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_version.Size = New System.Drawing.Size(81, 17)
        Me.lbl_version.TabIndex = 8
        Me.lbl_version.Text = "(Version)"
        Me.lbl_version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 248)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(280, 56)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "fr"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(248, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Alle Rechte vorbehalten"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Symbol", 7.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(56, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(17, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "ã"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(80, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(112, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "2003-2010"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(64, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Copyright"
        '
        'lblOEMURL
        '
        Me.lblOEMURL.BackColor = System.Drawing.SystemColors.Control
        Me.lblOEMURL.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOEMURL.ForeColor = System.Drawing.Color.Blue
        Me.lblOEMURL.Location = New System.Drawing.Point(8, 168)
        Me.lblOEMURL.Name = "lblOEMURL"
        Me.lblOEMURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOEMURL.Size = New System.Drawing.Size(280, 32)
        Me.lblOEMURL.TabIndex = 13
        Me.lblOEMURL.Text = "wwwvendor.example"
        Me.lblOEMURL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ctlOEMlogo
        '
        Me.ctlOEMlogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctlOEMlogo.Image = CType(resources.GetObject("ctlOEMlogo.Image"), System.Drawing.Image)
        Me.ctlOEMlogo.Location = New System.Drawing.Point(12, 67)
        Me.ctlOEMlogo.Name = "ctlOEMlogo"
        Me.ctlOEMlogo.Size = New System.Drawing.Size(272, 94)
        Me.ctlOEMlogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ctlOEMlogo.TabIndex = 15
        Me.ctlOEMlogo.TabStop = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 352)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(265, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Bennet-Tec Information Systems"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Symbol", 7.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(80, 336)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "ã"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 336)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(88, 17)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "METADRAW"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 312)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(140, 17)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "genutzte Komponenten :"
        '
        'clsfrmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(296, 422)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.lblOEMURL)
        Me.Controls.Add(Me.ctlOEMlogo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(76, 101)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "clsfrmAbout"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Über"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.ctlOEMlogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
