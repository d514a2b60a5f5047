Partial Class clsfrmDALRETRONaviButtonEditor
    Inherits ZalleRex.clsfrmDALRETROBaseButtonEditor

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cboSeitenziel As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeitenziel As System.Windows.Forms.Label
    Friend WithEvents lblSeitenPIN As System.Windows.Forms.Label
    Friend WithEvents txtSeitenPIN As System.Windows.Forms.TextBox

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboSeitenziel = New System.Windows.Forms.ComboBox()
        Me.lblSeitenziel = New System.Windows.Forms.Label()
        Me.lblSeitenPIN = New System.Windows.Forms.Label()
        Me.txtSeitenPIN = New System.Windows.Forms.TextBox()
        Me.ctlMainRegister.SuspendLayout()
        Me.Funktion.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Name = "ctlMainRegister"
        Me.ctlMainRegister.Size = New System.Drawing.Size(688, 520)
        '
        'Funktion
        '
        Me.Funktion.Controls.Add(Me.txtSeitenPIN)
        Me.Funktion.Controls.Add(Me.lblSeitenPIN)
        Me.Funktion.Controls.Add(Me.cboSeitenziel)
        Me.Funktion.Controls.Add(Me.lblSeitenziel)
        Me.Funktion.Name = "Funktion"
        Me.Funktion.Size = New System.Drawing.Size(680, 487)
        Me.Funktion.Text = "Ziel"
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        '
        'Full
        '
        Me.Full.Name = "Full"
        '
        'Darstellung
        '
        Me.Darstellung.Name = "Darstellung"
        Me.Darstellung.Size = New System.Drawing.Size(680, 487)
        '
        'cboSeitenziel
        '
        Me.cboSeitenziel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeitenziel.Location = New System.Drawing.Point(192, 16)
        Me.cboSeitenziel.Name = "cboSeitenziel"
        Me.cboSeitenziel.Size = New System.Drawing.Size(208, 28)
        Me.cboSeitenziel.TabIndex = 3
        '
        'lblSeitenziel
        '
        Me.lblSeitenziel.Location = New System.Drawing.Point(16, 24)
        Me.lblSeitenziel.Name = "lblSeitenziel"
        Me.lblSeitenziel.Size = New System.Drawing.Size(168, 24)
        Me.lblSeitenziel.TabIndex = 2
        Me.lblSeitenziel.Text = "Seitenziel"
        '
        'lblSeitenPIN
        '
        Me.lblSeitenPIN.Location = New System.Drawing.Point(16, 72)
        Me.lblSeitenPIN.Name = "lblSeitenPIN"
        Me.lblSeitenPIN.Size = New System.Drawing.Size(168, 24)
        Me.lblSeitenPIN.TabIndex = 4
        Me.lblSeitenPIN.Text = "Seiten-PIN"
        '
        'txtSeitenPIN
        '
        Me.txtSeitenPIN.Location = New System.Drawing.Point(192, 64)
        Me.txtSeitenPIN.MaxLength = 4
        Me.txtSeitenPIN.Name = "txtSeitenPIN"
        Me.txtSeitenPIN.Size = New System.Drawing.Size(112, 26)
        Me.txtSeitenPIN.TabIndex = 5
        Me.txtSeitenPIN.Text = ""
        '
        'clsfrmDALRETRONaviButtonEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 573)
        Me.Name = "clsfrmDALRETRONaviButtonEditor"
        Me.Text = "Navigationsbutton"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Funktion.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
