<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlStatusanzeigeEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblSize As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ctlBegrenzung As System.Windows.Forms.PropertyGrid
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents txtBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents lblBeschreibung As System.Windows.Forms.Label
    Friend WithEvents lblBezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblAnzeigeQuelle As System.Windows.Forms.Label
    Friend WithEvents ctlAnzeigeQuelle As System.Windows.Forms.PropertyGrid
    Friend WithEvents cboAnzeigequelle As System.Windows.Forms.ComboBox
    Friend WithEvents ctlAutoupdate As System.Windows.Forms.CheckBox
    Friend WithEvents ctlToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ctlQuelleAnzeigequelle As System.Windows.Forms.CheckBox
    Friend WithEvents ctlGlobal As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblSize = New System.Windows.Forms.Label
        Me.ctlBegrenzung = New System.Windows.Forms.PropertyGrid
        Me.txtBeschreibung = New System.Windows.Forms.TextBox
        Me.txtBezeichnung = New System.Windows.Forms.TextBox
        Me.lblBeschreibung = New System.Windows.Forms.Label
        Me.lblBezeichnung = New System.Windows.Forms.Label
        Me.lblAnzeigeQuelle = New System.Windows.Forms.Label
        Me.ctlAnzeigeQuelle = New System.Windows.Forms.PropertyGrid
        Me.cboAnzeigequelle = New System.Windows.Forms.ComboBox
        Me.ctlAutoupdate = New System.Windows.Forms.CheckBox
        Me.ctlToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlGlobal = New System.Windows.Forms.CheckBox
        Me.ctlQuelleAnzeigequelle = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(8, 128)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(128, 32)
        Me.lblSize.TabIndex = 66
        Me.lblSize.Text = "Größe/Position"
        '
        'ctlBegrenzung
        '
        Me.ctlBegrenzung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlBegrenzung.HelpVisible = False
        Me.ctlBegrenzung.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlBegrenzung.Location = New System.Drawing.Point(144, 128)
        Me.ctlBegrenzung.Name = "ctlBegrenzung"
        Me.ctlBegrenzung.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlBegrenzung.Size = New System.Drawing.Size(248, 72)
        Me.ctlBegrenzung.TabIndex = 60
        Me.ctlBegrenzung.ToolbarVisible = False
        '
        'txtBeschreibung
        '
        Me.txtBeschreibung.Location = New System.Drawing.Point(144, 32)
        Me.txtBeschreibung.Name = "txtBeschreibung"
        Me.txtBeschreibung.Size = New System.Drawing.Size(424, 20)
        Me.txtBeschreibung.TabIndex = 59
        Me.txtBeschreibung.Text = "(Beschreibung)"
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Location = New System.Drawing.Point(144, 0)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(232, 20)
        Me.txtBezeichnung.TabIndex = 58
        Me.txtBezeichnung.Text = "(Bezeichnung)"
        '
        'lblBeschreibung
        '
        Me.lblBeschreibung.Location = New System.Drawing.Point(8, 32)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(128, 32)
        Me.lblBeschreibung.TabIndex = 57
        Me.lblBeschreibung.Text = "Label4"
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.Location = New System.Drawing.Point(8, 0)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(120, 32)
        Me.lblBezeichnung.TabIndex = 56
        Me.lblBezeichnung.Text = "Label1"
        '
        'lblAnzeigeQuelle
        '
        Me.lblAnzeigeQuelle.Location = New System.Drawing.Point(8, 208)
        Me.lblAnzeigeQuelle.Name = "lblAnzeigeQuelle"
        Me.lblAnzeigeQuelle.Size = New System.Drawing.Size(136, 32)
        Me.lblAnzeigeQuelle.TabIndex = 54
        Me.lblAnzeigeQuelle.Text = "AnzeigeQuelle"
        '
        'ctlAnzeigeQuelle
        '
        Me.ctlAnzeigeQuelle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlAnzeigeQuelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlAnzeigeQuelle.HelpBackColor = System.Drawing.SystemColors.Info
        Me.ctlAnzeigeQuelle.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlAnzeigeQuelle.Location = New System.Drawing.Point(144, 240)
        Me.ctlAnzeigeQuelle.Name = "ctlAnzeigeQuelle"
        Me.ctlAnzeigeQuelle.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlAnzeigeQuelle.Size = New System.Drawing.Size(424, 168)
        Me.ctlAnzeigeQuelle.TabIndex = 67
        Me.ctlAnzeigeQuelle.ToolbarVisible = False
        '
        'cboAnzeigequelle
        '
        Me.cboAnzeigequelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnzeigequelle.Location = New System.Drawing.Point(144, 208)
        Me.cboAnzeigequelle.Name = "cboAnzeigequelle"
        Me.cboAnzeigequelle.Size = New System.Drawing.Size(248, 24)
        Me.cboAnzeigequelle.TabIndex = 68
        Me.ctlToolTip.SetToolTip(Me.cboAnzeigequelle, "cboboxtooltiptest")
        '
        'ctlAutoupdate
        '
        Me.ctlAutoupdate.Location = New System.Drawing.Point(144, 66)
        Me.ctlAutoupdate.Name = "ctlAutoupdate"
        Me.ctlAutoupdate.Size = New System.Drawing.Size(424, 24)
        Me.ctlAutoupdate.TabIndex = 72
        Me.ctlAutoupdate.Text = "autoupdate"
        '
        'ctlGlobal
        '
        Me.ctlGlobal.Location = New System.Drawing.Point(144, 96)
        Me.ctlGlobal.Name = "ctlGlobal"
        Me.ctlGlobal.Size = New System.Drawing.Size(424, 26)
        Me.ctlGlobal.TabIndex = 75
        Me.ctlGlobal.Text = "(global)"
        '
        'ctlQuelleAnzeigequelle
        '
        Me.ctlQuelleAnzeigequelle.AutoSize = True
        Me.ctlQuelleAnzeigequelle.Location = New System.Drawing.Point(413, 212)
        Me.ctlQuelleAnzeigequelle.Name = "ctlQuelleAnzeigequelle"
        Me.ctlQuelleAnzeigequelle.Size = New System.Drawing.Size(56, 17)
        Me.ctlQuelleAnzeigequelle.TabIndex = 76
        Me.ctlQuelleAnzeigequelle.Text = "geerbt"
        Me.ctlQuelleAnzeigequelle.UseVisualStyleBackColor = True
        '
        'ctlStatusanzeigeEdit
        '
        Me.Controls.Add(Me.ctlQuelleAnzeigequelle)
        Me.Controls.Add(Me.ctlGlobal)
        Me.Controls.Add(Me.ctlAutoupdate)
        Me.Controls.Add(Me.cboAnzeigequelle)
        Me.Controls.Add(Me.ctlAnzeigeQuelle)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.ctlBegrenzung)
        Me.Controls.Add(Me.txtBeschreibung)
        Me.Controls.Add(Me.txtBezeichnung)
        Me.Controls.Add(Me.lblBeschreibung)
        Me.Controls.Add(Me.lblBezeichnung)
        Me.Controls.Add(Me.lblAnzeigeQuelle)
        Me.Name = "ctlStatusanzeigeEdit"
        Me.Size = New System.Drawing.Size(592, 416)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
