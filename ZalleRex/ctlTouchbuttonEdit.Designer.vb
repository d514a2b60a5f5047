Option Explicit On 

Partial Class ctlTouchbuttonEdit

#Region " Windows Form-Designer generierter Code "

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

    Friend WithEvents lblBeschriftung As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents ctlBegrenzung As System.Windows.Forms.PropertyGrid
    Friend WithEvents ctlRegisterTexte As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents txtBeschriftung As System.Windows.Forms.RichTextBox
    Friend WithEvents txtBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents txtBeschreibung As System.Windows.Forms.TextBox
    Friend WithEvents cboQuelleButtondarstellung As ZalleRex.ctlEnumCombo
    Friend WithEvents lblQuelleButtondarstellung As System.Windows.Forms.Label
    Friend WithEvents CtlTouchbuttonStyle As ZalleRex.ctlTouchbuttonStyleEdit

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist im Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblBeschriftung = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.ctlBegrenzung = New System.Windows.Forms.PropertyGrid
        Me.lblQuelleButtondarstellung = New System.Windows.Forms.Label
        Me.ctlRegisterTexte = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtBeschriftung = New System.Windows.Forms.RichTextBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtBezeichnung = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.txtBeschreibung = New System.Windows.Forms.TextBox
        Me.cboQuelleButtondarstellung = New ZalleRex.ctlEnumCombo
        Me.CtlTouchbuttonStyle = New ZalleRex.ctlTouchbuttonStyleEdit
        Me.ctlRegisterTexte.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBeschriftung
        '
        Me.lblBeschriftung.Location = New System.Drawing.Point(8, 16)
        Me.lblBeschriftung.Name = "lblBeschriftung"
        Me.lblBeschriftung.Size = New System.Drawing.Size(112, 24)
        Me.lblBeschriftung.TabIndex = 70
        Me.lblBeschriftung.Text = "Beschriftung"
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(8, 115)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(120, 75)
        Me.lblSize.TabIndex = 66
        Me.lblSize.Text = "Größe/Position"
        '
        'ctlBegrenzung
        '
        Me.ctlBegrenzung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlBegrenzung.HelpVisible = False
        Me.ctlBegrenzung.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlBegrenzung.Location = New System.Drawing.Point(150, 106)
        Me.ctlBegrenzung.Name = "ctlBegrenzung"
        Me.ctlBegrenzung.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlBegrenzung.Size = New System.Drawing.Size(248, 84)
        Me.ctlBegrenzung.TabIndex = 60
        Me.ctlBegrenzung.ToolbarVisible = False
        '
        'lblQuelleButtondarstellung
        '
        Me.lblQuelleButtondarstellung.Location = New System.Drawing.Point(3, 200)
        Me.lblQuelleButtondarstellung.Name = "lblQuelleButtondarstellung"
        Me.lblQuelleButtondarstellung.Size = New System.Drawing.Size(141, 35)
        Me.lblQuelleButtondarstellung.TabIndex = 54
        Me.lblQuelleButtondarstellung.Text = "Darstellung"
        '
        'ctlRegisterTexte
        '
        Me.ctlRegisterTexte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlRegisterTexte.Controls.Add(Me.TabPage4)
        Me.ctlRegisterTexte.Controls.Add(Me.TabPage5)
        Me.ctlRegisterTexte.Controls.Add(Me.TabPage6)
        Me.ctlRegisterTexte.Location = New System.Drawing.Point(136, 8)
        Me.ctlRegisterTexte.Name = "ctlRegisterTexte"
        Me.ctlRegisterTexte.SelectedIndex = 0
        Me.ctlRegisterTexte.Size = New System.Drawing.Size(512, 96)
        Me.ctlRegisterTexte.TabIndex = 76
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtBeschriftung)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(504, 70)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Beschriftung"
        '
        'txtBeschriftung
        '
        Me.txtBeschriftung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBeschriftung.Location = New System.Drawing.Point(8, 8)
        Me.txtBeschriftung.Name = "txtBeschriftung"
        Me.txtBeschriftung.Size = New System.Drawing.Size(376, 56)
        Me.txtBeschriftung.TabIndex = 73
        Me.txtBeschriftung.Text = "(Beschriftung)"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtBezeichnung)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(504, 70)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Bezeichnung"
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Location = New System.Drawing.Point(8, 8)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(352, 20)
        Me.txtBezeichnung.TabIndex = 59
        Me.txtBezeichnung.Text = "(Bezeichnung)"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtBeschreibung)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(504, 70)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Bemerkung"
        '
        'txtBeschreibung
        '
        Me.txtBeschreibung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBeschreibung.Location = New System.Drawing.Point(8, 8)
        Me.txtBeschreibung.Multiline = True
        Me.txtBeschreibung.Name = "txtBeschreibung"
        Me.txtBeschreibung.Size = New System.Drawing.Size(376, 56)
        Me.txtBeschreibung.TabIndex = 60
        Me.txtBeschreibung.Text = "(Beschreibung)"
        '
        'cboQuelleButtondarstellung
        '
        Me.cboQuelleButtondarstellung.EnumValue = Nothing
        Me.cboQuelleButtondarstellung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQuelleButtondarstellung.Location = New System.Drawing.Point(150, 200)
        Me.cboQuelleButtondarstellung.Name = "cboQuelleButtondarstellung"
        Me.cboQuelleButtondarstellung.Size = New System.Drawing.Size(248, 24)
        Me.cboQuelleButtondarstellung.TabIndex = 75
        '
        'CtlTouchbuttonStyle
        '
        Me.CtlTouchbuttonStyle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlTouchbuttonStyle.Location = New System.Drawing.Point(7, 238)
        Me.CtlTouchbuttonStyle.Name = "CtlTouchbuttonStyle"
        Me.CtlTouchbuttonStyle.SelectedObject = Nothing
        Me.CtlTouchbuttonStyle.Size = New System.Drawing.Size(648, 209)
        Me.CtlTouchbuttonStyle.TabIndex = 79
        '
        'ctlTouchbuttonEdit
        '
        Me.Controls.Add(Me.lblQuelleButtondarstellung)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.cboQuelleButtondarstellung)
        Me.Controls.Add(Me.ctlBegrenzung)
        Me.Controls.Add(Me.CtlTouchbuttonStyle)
        Me.Controls.Add(Me.ctlRegisterTexte)
        Me.Controls.Add(Me.lblBeschriftung)
        Me.Name = "ctlTouchbuttonEdit"
        Me.Size = New System.Drawing.Size(664, 461)
        Me.ctlRegisterTexte.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
