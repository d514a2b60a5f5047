<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSteuerbefehlEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblBezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblBeschreibung As System.Windows.Forms.Label
    Friend WithEvents txtPropertyDesc As System.Windows.Forms.TextBox
    Friend WithEvents ctlBefehlsart As System.Windows.Forms.PropertyGrid
    Friend WithEvents ctlKommando As System.Windows.Forms.PropertyGrid
    Friend WithEvents cboKommandoList As System.Windows.Forms.ComboBox
    Friend WithEvents cboBefehlsartList As System.Windows.Forms.ComboBox
    Friend WithEvents txtBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents ctlPanelTop As System.Windows.Forms.Panel
    Friend WithEvents ctlPanelleft As System.Windows.Forms.Panel
    Friend WithEvents ctlQuelleBefehlsart As System.Windows.Forms.CheckBox
    Friend WithEvents ctlPanelright As System.Windows.Forms.Panel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblBezeichnung = New System.Windows.Forms.Label
        Me.lblBeschreibung = New System.Windows.Forms.Label
        Me.ctlBefehlsart = New System.Windows.Forms.PropertyGrid
        Me.txtPropertyDesc = New System.Windows.Forms.TextBox
        Me.ctlKommando = New System.Windows.Forms.PropertyGrid
        Me.cboKommandoList = New System.Windows.Forms.ComboBox
        Me.cboBefehlsartList = New System.Windows.Forms.ComboBox
        Me.txtBezeichnung = New System.Windows.Forms.TextBox
        Me.txtBeschreibung = New System.Windows.Forms.TextBox
        Me.ctlPanelTop = New System.Windows.Forms.Panel
        Me.ctlQuelleBefehlsart = New System.Windows.Forms.CheckBox
        Me.ctlPanelleft = New System.Windows.Forms.Panel
        Me.ctlPanelright = New System.Windows.Forms.Panel
        Me.ctlPanelTop.SuspendLayout()
        Me.ctlPanelleft.SuspendLayout()
        Me.ctlPanelright.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.Location = New System.Drawing.Point(16, 0)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(128, 24)
        Me.lblBezeichnung.TabIndex = 0
        Me.lblBezeichnung.Text = "Bezeichnung"
        '
        'lblBeschreibung
        '
        Me.lblBeschreibung.Location = New System.Drawing.Point(16, 24)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(128, 24)
        Me.lblBeschreibung.TabIndex = 1
        Me.lblBeschreibung.Text = "Beschreibung"
        '
        'ctlBefehlsart
        '
        Me.ctlBefehlsart.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.ctlBefehlsart.HelpBackColor = System.Drawing.SystemColors.Info
        Me.ctlBefehlsart.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlBefehlsart.Location = New System.Drawing.Point(0, 40)
        Me.ctlBefehlsart.Name = "ctlBefehlsart"
        Me.ctlBefehlsart.Size = New System.Drawing.Size(320, 353)
        Me.ctlBefehlsart.TabIndex = 2
        Me.ctlBefehlsart.ToolbarVisible = False
        '
        'txtPropertyDesc
        '
        Me.txtPropertyDesc.BackColor = System.Drawing.SystemColors.Info
        Me.txtPropertyDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPropertyDesc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtPropertyDesc.Enabled = False
        Me.txtPropertyDesc.Location = New System.Drawing.Point(0, 472)
        Me.txtPropertyDesc.Multiline = True
        Me.txtPropertyDesc.Name = "txtPropertyDesc"
        Me.txtPropertyDesc.Size = New System.Drawing.Size(656, 24)
        Me.txtPropertyDesc.TabIndex = 3
        Me.txtPropertyDesc.Text = "(info)"
        Me.txtPropertyDesc.Visible = False
        '
        'ctlKommando
        '
        Me.ctlKommando.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.ctlKommando.HelpBackColor = System.Drawing.SystemColors.Info
        Me.ctlKommando.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlKommando.Location = New System.Drawing.Point(8, 40)
        Me.ctlKommando.Name = "ctlKommando"
        Me.ctlKommando.Size = New System.Drawing.Size(312, 353)
        Me.ctlKommando.TabIndex = 4
        Me.ctlKommando.ToolbarVisible = False
        '
        'cboKommandoList
        '
        Me.cboKommandoList.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.cboKommandoList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKommandoList.Location = New System.Drawing.Point(8, 8)
        Me.cboKommandoList.Name = "cboKommandoList"
        Me.cboKommandoList.Size = New System.Drawing.Size(316, 24)
        Me.cboKommandoList.TabIndex = 5
        '
        'cboBefehlsartList
        '
        Me.cboBefehlsartList.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.cboBefehlsartList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBefehlsartList.Location = New System.Drawing.Point(0, 8)
        Me.cboBefehlsartList.Name = "cboBefehlsartList"
        Me.cboBefehlsartList.Size = New System.Drawing.Size(320, 24)
        Me.cboBefehlsartList.TabIndex = 6
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.txtBezeichnung.Location = New System.Drawing.Point(144, 0)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(248, 22)
        Me.txtBezeichnung.TabIndex = 7
        Me.txtBezeichnung.Text = "TextBox1"
        '
        'txtBeschreibung
        '
        Me.txtBeschreibung.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.txtBeschreibung.Location = New System.Drawing.Point(144, 24)
        Me.txtBeschreibung.Name = "txtBeschreibung"
        Me.txtBeschreibung.Size = New System.Drawing.Size(424, 22)
        Me.txtBeschreibung.TabIndex = 8
        Me.txtBeschreibung.Text = "TextBox2"
        '
        'ctlPanelTop
        '
        Me.ctlPanelTop.Controls.Add(Me.ctlQuelleBefehlsart)
        Me.ctlPanelTop.Controls.Add(Me.lblBeschreibung)
        Me.ctlPanelTop.Controls.Add(Me.lblBezeichnung)
        Me.ctlPanelTop.Controls.Add(Me.txtBeschreibung)
        Me.ctlPanelTop.Controls.Add(Me.txtBezeichnung)
        Me.ctlPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ctlPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.ctlPanelTop.Name = "ctlPanelTop"
        Me.ctlPanelTop.Size = New System.Drawing.Size(656, 79)
        Me.ctlPanelTop.TabIndex = 9
        '
        'ctlQuelleBefehlsart
        '
        Me.ctlQuelleBefehlsart.AutoSize = True
        Me.ctlQuelleBefehlsart.Location = New System.Drawing.Point(19, 52)
        Me.ctlQuelleBefehlsart.Name = "ctlQuelleBefehlsart"
        Me.ctlQuelleBefehlsart.Size = New System.Drawing.Size(66, 20)
        Me.ctlQuelleBefehlsart.TabIndex = 9
        Me.ctlQuelleBefehlsart.Text = "geerbt"
        Me.ctlQuelleBefehlsart.UseVisualStyleBackColor = True
        '
        'ctlPanelleft
        '
        Me.ctlPanelleft.Controls.Add(Me.cboBefehlsartList)
        Me.ctlPanelleft.Controls.Add(Me.ctlBefehlsart)
        Me.ctlPanelleft.Dock = System.Windows.Forms.DockStyle.Left
        Me.ctlPanelleft.Location = New System.Drawing.Point(0, 79)
        Me.ctlPanelleft.Name = "ctlPanelleft"
        Me.ctlPanelleft.Size = New System.Drawing.Size(332, 393)
        Me.ctlPanelleft.TabIndex = 10
        '
        'ctlPanelright
        '
        Me.ctlPanelright.Controls.Add(Me.cboKommandoList)
        Me.ctlPanelright.Controls.Add(Me.ctlKommando)
        Me.ctlPanelright.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlPanelright.Location = New System.Drawing.Point(332, 79)
        Me.ctlPanelright.Name = "ctlPanelright"
        Me.ctlPanelright.Size = New System.Drawing.Size(324, 393)
        Me.ctlPanelright.TabIndex = 11
        '
        'ctlSteuerbefehlEdit
        '
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.Controls.Add(Me.ctlPanelright)
        Me.Controls.Add(Me.ctlPanelleft)
        Me.Controls.Add(Me.ctlPanelTop)
        Me.Controls.Add(Me.txtPropertyDesc)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlSteuerbefehlEdit"
        Me.Size = New System.Drawing.Size(656, 496)
        Me.ctlPanelTop.ResumeLayout(False)
        Me.ctlPanelTop.PerformLayout()
        Me.ctlPanelleft.ResumeLayout(False)
        Me.ctlPanelright.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
