Partial Class clsfrmSerKommando
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdIREinlesen As System.Windows.Forms.Button
    Friend WithEvents txtBefehlscode As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestIRBefehl As System.Windows.Forms.Button
    Friend WithEvents cmdPCComSettings As System.Windows.Forms.Button
    Friend WithEvents ctlFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents ctlTimer As System.Windows.Forms.Timer
    Friend WithEvents cboHersteller As System.Windows.Forms.ComboBox
    Friend WithEvents lblHersteller As System.Windows.Forms.Label
    Friend WithEvents lblTyp As System.Windows.Forms.Label
    Friend WithEvents cboTyp As System.Windows.Forms.ComboBox
    Friend WithEvents lblKommando As System.Windows.Forms.Label
    Friend WithEvents cboKommando As System.Windows.Forms.ComboBox
    Friend WithEvents frListenauswahl As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents freinlernen As System.Windows.Forms.Panel
    Friend WithEvents cmdDeleteKommando As System.Windows.Forms.Button
    Friend WithEvents cmdAddKommando As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteTyp As System.Windows.Forms.Button
    Friend WithEvents cmdAddTyp As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteHersteller As System.Windows.Forms.Button
    Friend WithEvents cmdAddHersteller As System.Windows.Forms.Button
    Friend WithEvents cmdSaveKommando As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdIREinlesen = New System.Windows.Forms.Button()
        Me.txtBefehlscode = New System.Windows.Forms.TextBox()
        Me.cmdTestIRBefehl = New System.Windows.Forms.Button()
        Me.cmdPCComSettings = New System.Windows.Forms.Button()
        Me.ctlFortschritt = New System.Windows.Forms.ProgressBar()
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cboHersteller = New System.Windows.Forms.ComboBox()
        Me.lblHersteller = New System.Windows.Forms.Label()
        Me.lblTyp = New System.Windows.Forms.Label()
        Me.cboTyp = New System.Windows.Forms.ComboBox()
        Me.lblKommando = New System.Windows.Forms.Label()
        Me.cboKommando = New System.Windows.Forms.ComboBox()
        Me.frListenauswahl = New System.Windows.Forms.Panel()
        Me.cmdDeleteKommando = New System.Windows.Forms.Button()
        Me.cmdAddKommando = New System.Windows.Forms.Button()
        Me.cmdDeleteTyp = New System.Windows.Forms.Button()
        Me.cmdAddTyp = New System.Windows.Forms.Button()
        Me.cmdDeleteHersteller = New System.Windows.Forms.Button()
        Me.cmdAddHersteller = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.freinlernen = New System.Windows.Forms.Panel()
        Me.cmdSaveKommando = New System.Windows.Forms.Button()
        Me.frListenauswahl.SuspendLayout()
        Me.freinlernen.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(432, 18)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(112, 32)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "ok"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(432, 61)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(112, 32)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "abbrechen"
        '
        'cmdIREinlesen
        '
        Me.cmdIREinlesen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIREinlesen.Location = New System.Drawing.Point(432, 8)
        Me.cmdIREinlesen.Name = "cmdIREinlesen"
        Me.cmdIREinlesen.Size = New System.Drawing.Size(111, 32)
        Me.cmdIREinlesen.TabIndex = 2
        Me.cmdIREinlesen.Text = "Befehl lernen"
        '
        'txtBefehlscode
        '
        Me.txtBefehlscode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBefehlscode.Location = New System.Drawing.Point(8, 8)
        Me.txtBefehlscode.Multiline = True
        Me.txtBefehlscode.Name = "txtBefehlscode"
        Me.txtBefehlscode.Size = New System.Drawing.Size(416, 180)
        Me.txtBefehlscode.TabIndex = 6
        Me.txtBefehlscode.Text = "(Kommandosequenz)"
        '
        'cmdTestIRBefehl
        '
        Me.cmdTestIRBefehl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestIRBefehl.Location = New System.Drawing.Point(432, 61)
        Me.cmdTestIRBefehl.Name = "cmdTestIRBefehl"
        Me.cmdTestIRBefehl.Size = New System.Drawing.Size(111, 32)
        Me.cmdTestIRBefehl.TabIndex = 7
        Me.cmdTestIRBefehl.Text = "testen"
        '
        'cmdPCComSettings
        '
        Me.cmdPCComSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPCComSettings.Location = New System.Drawing.Point(8, 207)
        Me.cmdPCComSettings.Name = "cmdPCComSettings"
        Me.cmdPCComSettings.Size = New System.Drawing.Size(112, 24)
        Me.cmdPCComSettings.TabIndex = 8
        Me.cmdPCComSettings.Text = "Schnittstelle..."
        '
        'ctlFortschritt
        '
        Me.ctlFortschritt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlFortschritt.Location = New System.Drawing.Point(8, 239)
        Me.ctlFortschritt.Name = "ctlFortschritt"
        Me.ctlFortschritt.Size = New System.Drawing.Size(416, 16)
        Me.ctlFortschritt.TabIndex = 9
        '
        'ctlTimer
        '
        '
        'cboHersteller
        '
        Me.cboHersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHersteller.Location = New System.Drawing.Point(96, 27)
        Me.cboHersteller.Name = "cboHersteller"
        Me.cboHersteller.Size = New System.Drawing.Size(168, 21)
        Me.cboHersteller.Sorted = True
        Me.cboHersteller.TabIndex = 11
        '
        'lblHersteller
        '
        Me.lblHersteller.Location = New System.Drawing.Point(16, 32)
        Me.lblHersteller.Name = "lblHersteller"
        Me.lblHersteller.Size = New System.Drawing.Size(80, 24)
        Me.lblHersteller.TabIndex = 12
        Me.lblHersteller.Text = "Hersteller"
        '
        'lblTyp
        '
        Me.lblTyp.Location = New System.Drawing.Point(16, 64)
        Me.lblTyp.Name = "lblTyp"
        Me.lblTyp.Size = New System.Drawing.Size(80, 16)
        Me.lblTyp.TabIndex = 13
        Me.lblTyp.Text = "Typ"
        '
        'cboTyp
        '
        Me.cboTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTyp.Location = New System.Drawing.Point(96, 59)
        Me.cboTyp.Name = "cboTyp"
        Me.cboTyp.Size = New System.Drawing.Size(168, 21)
        Me.cboTyp.Sorted = True
        Me.cboTyp.TabIndex = 14
        '
        'lblKommando
        '
        Me.lblKommando.Location = New System.Drawing.Point(16, 96)
        Me.lblKommando.Name = "lblKommando"
        Me.lblKommando.Size = New System.Drawing.Size(80, 24)
        Me.lblKommando.TabIndex = 15
        Me.lblKommando.Text = "Kommando"
        '
        'cboKommando
        '
        Me.cboKommando.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKommando.Location = New System.Drawing.Point(96, 93)
        Me.cboKommando.Name = "cboKommando"
        Me.cboKommando.Size = New System.Drawing.Size(168, 21)
        Me.cboKommando.Sorted = True
        Me.cboKommando.TabIndex = 16
        '
        'frListenauswahl
        '
        Me.frListenauswahl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frListenauswahl.Controls.Add(Me.cmdDeleteKommando)
        Me.frListenauswahl.Controls.Add(Me.cmdAddKommando)
        Me.frListenauswahl.Controls.Add(Me.cmdDeleteTyp)
        Me.frListenauswahl.Controls.Add(Me.cmdAddTyp)
        Me.frListenauswahl.Controls.Add(Me.cmdDeleteHersteller)
        Me.frListenauswahl.Controls.Add(Me.cmdAddHersteller)
        Me.frListenauswahl.Controls.Add(Me.Label1)
        Me.frListenauswahl.Controls.Add(Me.lblTyp)
        Me.frListenauswahl.Controls.Add(Me.cmdCancel)
        Me.frListenauswahl.Controls.Add(Me.cboTyp)
        Me.frListenauswahl.Controls.Add(Me.cmdOK)
        Me.frListenauswahl.Controls.Add(Me.lblHersteller)
        Me.frListenauswahl.Controls.Add(Me.cboKommando)
        Me.frListenauswahl.Controls.Add(Me.cboHersteller)
        Me.frListenauswahl.Controls.Add(Me.lblKommando)
        Me.frListenauswahl.Location = New System.Drawing.Point(8, 8)
        Me.frListenauswahl.Name = "frListenauswahl"
        Me.frListenauswahl.Size = New System.Drawing.Size(560, 138)
        Me.frListenauswahl.TabIndex = 17
        '
        'cmdDeleteKommando
        '
        Me.cmdDeleteKommando.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteKommando.ForeColor = System.Drawing.Color.Red
        Me.cmdDeleteKommando.Location = New System.Drawing.Point(322, 93)
        Me.cmdDeleteKommando.Name = "cmdDeleteKommando"
        Me.cmdDeleteKommando.Size = New System.Drawing.Size(21, 23)
        Me.cmdDeleteKommando.TabIndex = 26
        Me.cmdDeleteKommando.Text = "X"
        Me.cmdDeleteKommando.UseVisualStyleBackColor = True
        '
        'cmdAddKommando
        '
        Me.cmdAddKommando.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddKommando.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAddKommando.Location = New System.Drawing.Point(285, 93)
        Me.cmdAddKommando.Name = "cmdAddKommando"
        Me.cmdAddKommando.Size = New System.Drawing.Size(21, 22)
        Me.cmdAddKommando.TabIndex = 25
        Me.cmdAddKommando.Text = "+"
        Me.cmdAddKommando.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdAddKommando.UseVisualStyleBackColor = True
        '
        'cmdDeleteTyp
        '
        Me.cmdDeleteTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteTyp.ForeColor = System.Drawing.Color.Red
        Me.cmdDeleteTyp.Location = New System.Drawing.Point(322, 61)
        Me.cmdDeleteTyp.Name = "cmdDeleteTyp"
        Me.cmdDeleteTyp.Size = New System.Drawing.Size(21, 23)
        Me.cmdDeleteTyp.TabIndex = 24
        Me.cmdDeleteTyp.Text = "X"
        Me.cmdDeleteTyp.UseVisualStyleBackColor = True
        '
        'cmdAddTyp
        '
        Me.cmdAddTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddTyp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAddTyp.Location = New System.Drawing.Point(285, 61)
        Me.cmdAddTyp.Name = "cmdAddTyp"
        Me.cmdAddTyp.Size = New System.Drawing.Size(21, 22)
        Me.cmdAddTyp.TabIndex = 23
        Me.cmdAddTyp.Text = "+"
        Me.cmdAddTyp.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdAddTyp.UseVisualStyleBackColor = True
        '
        'cmdDeleteHersteller
        '
        Me.cmdDeleteHersteller.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteHersteller.ForeColor = System.Drawing.Color.Red
        Me.cmdDeleteHersteller.Location = New System.Drawing.Point(322, 26)
        Me.cmdDeleteHersteller.Name = "cmdDeleteHersteller"
        Me.cmdDeleteHersteller.Size = New System.Drawing.Size(21, 23)
        Me.cmdDeleteHersteller.TabIndex = 22
        Me.cmdDeleteHersteller.Text = "X"
        Me.cmdDeleteHersteller.UseVisualStyleBackColor = True
        '
        'cmdAddHersteller
        '
        Me.cmdAddHersteller.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddHersteller.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdAddHersteller.Location = New System.Drawing.Point(285, 26)
        Me.cmdAddHersteller.Name = "cmdAddHersteller"
        Me.cmdAddHersteller.Size = New System.Drawing.Size(21, 22)
        Me.cmdAddHersteller.TabIndex = 21
        Me.cmdAddHersteller.Text = "+"
        Me.cmdAddHersteller.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdAddHersteller.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Vorhandene Kommandos"
        '
        'freinlernen
        '
        Me.freinlernen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.freinlernen.Controls.Add(Me.cmdSaveKommando)
        Me.freinlernen.Controls.Add(Me.txtBefehlscode)
        Me.freinlernen.Controls.Add(Me.cmdTestIRBefehl)
        Me.freinlernen.Controls.Add(Me.cmdPCComSettings)
        Me.freinlernen.Controls.Add(Me.ctlFortschritt)
        Me.freinlernen.Controls.Add(Me.cmdIREinlesen)
        Me.freinlernen.Location = New System.Drawing.Point(8, 141)
        Me.freinlernen.Name = "freinlernen"
        Me.freinlernen.Size = New System.Drawing.Size(560, 263)
        Me.freinlernen.TabIndex = 18
        '
        'cmdSaveKommando
        '
        Me.cmdSaveKommando.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveKommando.Location = New System.Drawing.Point(432, 116)
        Me.cmdSaveKommando.Name = "cmdSaveKommando"
        Me.cmdSaveKommando.Size = New System.Drawing.Size(111, 28)
        Me.cmdSaveKommando.TabIndex = 19
        Me.cmdSaveKommando.Text = "speichern"
        Me.cmdSaveKommando.UseVisualStyleBackColor = True
        '
        'clsfrmSerKommando
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(582, 416)
        Me.Controls.Add(Me.freinlernen)
        Me.Controls.Add(Me.frListenauswahl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(590, 450)
        Me.Name = "clsfrmSerKommando"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Kommandoeditor"
        Me.frListenauswahl.ResumeLayout(False)
        Me.freinlernen.ResumeLayout(False)
        Me.freinlernen.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
