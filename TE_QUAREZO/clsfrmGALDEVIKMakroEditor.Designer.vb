<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmGALDEVIKMakroEditor
    Inherits ZalleRex.clsfrmBaseEditor

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.cmdMakroSpeichern = New System.Windows.Forms.Button
        Me.cmdMakroLoeschen = New System.Windows.Forms.Button
        Me.cmdMakroBearbeiten = New System.Windows.Forms.Button
        Me.cmdMakroNeu = New System.Windows.Forms.Button
        Me.txtMakrotext = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ctlMakronummer = New System.Windows.Forms.NumericUpDown
        Me.txtMakroname = New System.Windows.Forms.TextBox
        Me.cboMakroname = New System.Windows.Forms.ComboBox
        Me.ctlMakroverwendet = New System.Windows.Forms.CheckBox
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        CType(Me.ctlMakronummer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Size = New System.Drawing.Size(676, 513)
        '
        'Funktion
        '
        Me.Funktion.Size = New System.Drawing.Size(668, 480)
        Me.Funktion.Text = "<removetab>"
        Me.Funktion.UseVisualStyleBackColor = True
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Size = New System.Drawing.Size(582, 235)
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.ctlMakroverwendet)
        Me.Darstellung.Controls.Add(Me.cboMakroname)
        Me.Darstellung.Controls.Add(Me.txtMakroname)
        Me.Darstellung.Controls.Add(Me.ctlMakronummer)
        Me.Darstellung.Controls.Add(Me.Label3)
        Me.Darstellung.Controls.Add(Me.cmdMakroSpeichern)
        Me.Darstellung.Controls.Add(Me.cmdMakroLoeschen)
        Me.Darstellung.Controls.Add(Me.cmdMakroBearbeiten)
        Me.Darstellung.Controls.Add(Me.cmdMakroNeu)
        Me.Darstellung.Controls.Add(Me.txtMakrotext)
        Me.Darstellung.Controls.Add(Me.Label2)
        Me.Darstellung.Controls.Add(Me.Label1)
        Me.Darstellung.Size = New System.Drawing.Size(668, 480)
        Me.Darstellung.UseVisualStyleBackColor = True
        '
        'Full
        '
        Me.Full.Size = New System.Drawing.Size(668, 480)
        Me.Full.Text = "<removetab>"
        Me.Full.UseVisualStyleBackColor = True
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Location = New System.Drawing.Point(332, 529)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(436, 529)
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(556, 529)
        '
        'cmdMakroSpeichern
        '
        Me.cmdMakroSpeichern.Enabled = False
        Me.cmdMakroSpeichern.Location = New System.Drawing.Point(452, 94)
        Me.cmdMakroSpeichern.Name = "cmdMakroSpeichern"
        Me.cmdMakroSpeichern.Size = New System.Drawing.Size(117, 34)
        Me.cmdMakroSpeichern.TabIndex = 17
        Me.cmdMakroSpeichern.Text = "speichern"
        Me.cmdMakroSpeichern.UseVisualStyleBackColor = True
        '
        'cmdMakroLoeschen
        '
        Me.cmdMakroLoeschen.Enabled = False
        Me.cmdMakroLoeschen.Location = New System.Drawing.Point(452, 134)
        Me.cmdMakroLoeschen.Name = "cmdMakroLoeschen"
        Me.cmdMakroLoeschen.Size = New System.Drawing.Size(117, 32)
        Me.cmdMakroLoeschen.TabIndex = 16
        Me.cmdMakroLoeschen.Text = "löschen"
        Me.cmdMakroLoeschen.UseVisualStyleBackColor = True
        '
        'cmdMakroBearbeiten
        '
        Me.cmdMakroBearbeiten.Enabled = False
        Me.cmdMakroBearbeiten.Location = New System.Drawing.Point(452, 52)
        Me.cmdMakroBearbeiten.Name = "cmdMakroBearbeiten"
        Me.cmdMakroBearbeiten.Size = New System.Drawing.Size(117, 36)
        Me.cmdMakroBearbeiten.TabIndex = 15
        Me.cmdMakroBearbeiten.Text = "bearbeiten"
        Me.cmdMakroBearbeiten.UseVisualStyleBackColor = True
        '
        'cmdMakroNeu
        '
        Me.cmdMakroNeu.Location = New System.Drawing.Point(452, 15)
        Me.cmdMakroNeu.Name = "cmdMakroNeu"
        Me.cmdMakroNeu.Size = New System.Drawing.Size(117, 31)
        Me.cmdMakroNeu.TabIndex = 14
        Me.cmdMakroNeu.Text = "neu"
        Me.cmdMakroNeu.UseVisualStyleBackColor = True
        '
        'txtMakrotext
        '
        Me.txtMakrotext.Location = New System.Drawing.Point(119, 105)
        Me.txtMakrotext.Multiline = True
        Me.txtMakrotext.Name = "txtMakrotext"
        Me.txtMakrotext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMakrotext.Size = New System.Drawing.Size(284, 119)
        Me.txtMakrotext.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Makrotext"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Makroname"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 20)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Makronummer"
        '
        'ctlMakronummer
        '
        Me.ctlMakronummer.Location = New System.Drawing.Point(120, 58)
        Me.ctlMakronummer.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.ctlMakronummer.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.ctlMakronummer.Name = "ctlMakronummer"
        Me.ctlMakronummer.Size = New System.Drawing.Size(133, 26)
        Me.ctlMakronummer.TabIndex = 20
        '
        'txtMakroname
        '
        Me.txtMakroname.Location = New System.Drawing.Point(138, 26)
        Me.txtMakroname.Name = "txtMakroname"
        Me.txtMakroname.Size = New System.Drawing.Size(277, 26)
        Me.txtMakroname.TabIndex = 21
        Me.txtMakroname.Visible = False
        '
        'cboMakroname
        '
        Me.cboMakroname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMakroname.FormattingEnabled = True
        Me.cboMakroname.Location = New System.Drawing.Point(119, 12)
        Me.cboMakroname.Name = "cboMakroname"
        Me.cboMakroname.Size = New System.Drawing.Size(276, 28)
        Me.cboMakroname.Sorted = True
        Me.cboMakroname.TabIndex = 22
        '
        'ctlMakroverwendet
        '
        Me.ctlMakroverwendet.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ctlMakroverwendet.Location = New System.Drawing.Point(7, 230)
        Me.ctlMakroverwendet.Name = "ctlMakroverwendet"
        Me.ctlMakroverwendet.Size = New System.Drawing.Size(126, 22)
        Me.ctlMakroverwendet.TabIndex = 23
        Me.ctlMakroverwendet.Text = "verwendet" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ctlMakroverwendet.UseVisualStyleBackColor = True
        '
        'clsfrmGALDEVIKMakroEditor
        '
        Me.ClientSize = New System.Drawing.Size(692, 566)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 370)
        Me.Name = "clsfrmGALDEVIKMakroEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Darstellung.PerformLayout()
        Me.Full.ResumeLayout(False)
        CType(Me.ctlMakronummer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlMakronummer As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdMakroSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmdMakroLoeschen As System.Windows.Forms.Button
    Friend WithEvents cmdMakroBearbeiten As System.Windows.Forms.Button
    Friend WithEvents cmdMakroNeu As System.Windows.Forms.Button
    Friend WithEvents txtMakrotext As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMakroname As System.Windows.Forms.ComboBox
    Friend WithEvents txtMakroname As System.Windows.Forms.TextBox
    Friend WithEvents ctlMakroverwendet As System.Windows.Forms.CheckBox

End Class
