Partial Class clsfrmAdmin
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend WithEvents cmdExportSprachdatei As System.Windows.Forms.Button
    Friend WithEvents ctlExportSprachdateineu As System.Windows.Forms.CheckBox
    Friend WithEvents cmdImportSprachdatei As System.Windows.Forms.Button
    Friend WithEvents ctlPGStd As System.Windows.Forms.PropertyGrid
    Friend WithEvents ctlPGWizard As System.Windows.Forms.PropertyGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbotempUserlevel As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbotempUserlevel = New System.Windows.Forms.ComboBox()
        Me.cmdExportSprachdatei = New System.Windows.Forms.Button()
        Me.ctlExportSprachdateineu = New System.Windows.Forms.CheckBox()
        Me.cmdImportSprachdatei = New System.Windows.Forms.Button()
        Me.ctlPGStd = New System.Windows.Forms.PropertyGrid()
        Me.ctlPGWizard = New System.Windows.Forms.PropertyGrid()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "zusätzliche Funktionen im Userlevel ""admin"" ""ZalleRex.Admin"""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(472, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 40)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Userlevel temporär ändern"
        '
        'cbotempUserlevel
        '
        Me.cbotempUserlevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotempUserlevel.Items.AddRange(New Object() {"User", "Advanced", "Admin"})
        Me.cbotempUserlevel.Location = New System.Drawing.Point(576, 24)
        Me.cbotempUserlevel.Name = "cbotempUserlevel"
        Me.cbotempUserlevel.Size = New System.Drawing.Size(128, 21)
        Me.cbotempUserlevel.TabIndex = 22
        '
        'cmdExportSprachdatei
        '
        Me.cmdExportSprachdatei.Location = New System.Drawing.Point(16, 29)
        Me.cmdExportSprachdatei.Name = "cmdExportSprachdatei"
        Me.cmdExportSprachdatei.Size = New System.Drawing.Size(170, 28)
        Me.cmdExportSprachdatei.TabIndex = 24
        Me.cmdExportSprachdatei.Text = "Export Sprachdatei"
        Me.cmdExportSprachdatei.UseVisualStyleBackColor = True
        '
        'ctlExportSprachdateineu
        '
        Me.ctlExportSprachdateineu.AutoSize = True
        Me.ctlExportSprachdateineu.Location = New System.Drawing.Point(207, 36)
        Me.ctlExportSprachdateineu.Name = "ctlExportSprachdateineu"
        Me.ctlExportSprachdateineu.Size = New System.Drawing.Size(110, 17)
        Me.ctlExportSprachdateineu.TabIndex = 25
        Me.ctlExportSprachdateineu.Text = "nur neue Einträge"
        Me.ctlExportSprachdateineu.UseVisualStyleBackColor = True
        '
        'cmdImportSprachdatei
        '
        Me.cmdImportSprachdatei.Location = New System.Drawing.Point(16, 63)
        Me.cmdImportSprachdatei.Name = "cmdImportSprachdatei"
        Me.cmdImportSprachdatei.Size = New System.Drawing.Size(169, 30)
        Me.cmdImportSprachdatei.TabIndex = 26
        Me.cmdImportSprachdatei.Text = "Import Sprachdatei"
        Me.cmdImportSprachdatei.UseVisualStyleBackColor = True
        '
        'ctlPGStd
        '
        Me.ctlPGStd.Location = New System.Drawing.Point(90, 180)
        Me.ctlPGStd.Name = "ctlPGStd"
        Me.ctlPGStd.Size = New System.Drawing.Size(312, 335)
        Me.ctlPGStd.TabIndex = 27
        '
        'ctlPGWizard
        '
        Me.ctlPGWizard.Location = New System.Drawing.Point(422, 180)
        Me.ctlPGWizard.Name = "ctlPGWizard"
        Me.ctlPGWizard.Size = New System.Drawing.Size(312, 335)
        Me.ctlPGWizard.TabIndex = 28
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 131)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(175, 43)
        Me.Button1.TabIndex = 29
        Me.Button1.Text = "create clsLCnQuelle"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'clsfrmAdmin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(746, 527)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ctlPGWizard)
        Me.Controls.Add(Me.ctlPGStd)
        Me.Controls.Add(Me.cmdImportSprachdatei)
        Me.Controls.Add(Me.ctlExportSprachdateineu)
        Me.Controls.Add(Me.cmdExportSprachdatei)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbotempUserlevel)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "clsfrmAdmin"
        Me.Text = "clsfrmAdmin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
