<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmLCNMiniEditor
    Inherits ZalleRex.clsfrmBaseEditor

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblBeschriftung = New System.Windows.Forms.Label()
        Me.lblSegment = New System.Windows.Forms.Label()
        Me.lblModul = New System.Windows.Forms.Label()
        Me.ctlBeschriftung = New System.Windows.Forms.TextBox()
        Me.ctlSegment = New System.Windows.Forms.NumericUpDown()
        Me.ctlModul = New System.Windows.Forms.NumericUpDown()
        Me.ctlTableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ctlAusgang = New System.Windows.Forms.Panel()
        Me.optAusgang3 = New System.Windows.Forms.RadioButton()
        Me.optAusgangA1 = New System.Windows.Forms.RadioButton()
        Me.optAusgang2 = New System.Windows.Forms.RadioButton()
        Me.lblAusgang = New System.Windows.Forms.Label()
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        CType(Me.ctlSegment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlModul, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlTableLayout.SuspendLayout()
        Me.ctlAusgang.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Size = New System.Drawing.Size(676, 513)
        '
        'Funktion
        '
        Me.Funktion.Size = New System.Drawing.Size(668, 480)
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.ctlTableLayout)
        Me.Darstellung.Size = New System.Drawing.Size(668, 480)
        '
        'Full
        '
        Me.Full.Size = New System.Drawing.Size(668, 480)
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
        'lblBeschriftung
        '
        Me.lblBeschriftung.AutoSize = True
        Me.lblBeschriftung.Location = New System.Drawing.Point(3, 0)
        Me.lblBeschriftung.Name = "lblBeschriftung"
        Me.lblBeschriftung.Size = New System.Drawing.Size(99, 20)
        Me.lblBeschriftung.TabIndex = 0
        Me.lblBeschriftung.Text = "Beschriftung"
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Location = New System.Drawing.Point(3, 32)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(74, 20)
        Me.lblSegment.TabIndex = 1
        Me.lblSegment.Text = "Segment"
        '
        'lblModul
        '
        Me.lblModul.AutoSize = True
        Me.lblModul.Location = New System.Drawing.Point(3, 64)
        Me.lblModul.Name = "lblModul"
        Me.lblModul.Size = New System.Drawing.Size(52, 20)
        Me.lblModul.TabIndex = 2
        Me.lblModul.Text = "Modul"
        '
        'ctlBeschriftung
        '
        Me.ctlBeschriftung.Location = New System.Drawing.Point(173, 3)
        Me.ctlBeschriftung.Name = "ctlBeschriftung"
        Me.ctlBeschriftung.Size = New System.Drawing.Size(350, 26)
        Me.ctlBeschriftung.TabIndex = 3
        '
        'ctlSegment
        '
        Me.ctlSegment.Location = New System.Drawing.Point(173, 35)
        Me.ctlSegment.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ctlSegment.Name = "ctlSegment"
        Me.ctlSegment.Size = New System.Drawing.Size(102, 26)
        Me.ctlSegment.TabIndex = 4
        '
        'ctlModul
        '
        Me.ctlModul.Location = New System.Drawing.Point(173, 67)
        Me.ctlModul.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ctlModul.Name = "ctlModul"
        Me.ctlModul.Size = New System.Drawing.Size(103, 26)
        Me.ctlModul.TabIndex = 5
        '
        'ctlTableLayout
        '
        Me.ctlTableLayout.ColumnCount = 2
        Me.ctlTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ctlTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 400.0!))
        Me.ctlTableLayout.Controls.Add(Me.ctlBeschriftung, 1, 0)
        Me.ctlTableLayout.Controls.Add(Me.lblBeschriftung, 0, 0)
        Me.ctlTableLayout.Controls.Add(Me.lblModul, 0, 2)
        Me.ctlTableLayout.Controls.Add(Me.ctlSegment, 1, 1)
        Me.ctlTableLayout.Controls.Add(Me.lblSegment, 0, 1)
        Me.ctlTableLayout.Controls.Add(Me.ctlAusgang, 1, 3)
        Me.ctlTableLayout.Controls.Add(Me.lblAusgang, 0, 3)
        Me.ctlTableLayout.Controls.Add(Me.ctlModul, 1, 2)
        Me.ctlTableLayout.Location = New System.Drawing.Point(3, 14)
        Me.ctlTableLayout.Name = "ctlTableLayout"
        Me.ctlTableLayout.RowCount = 5
        Me.ctlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ctlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ctlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ctlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ctlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ctlTableLayout.Size = New System.Drawing.Size(570, 251)
        Me.ctlTableLayout.TabIndex = 6
        '
        'ctlAusgang
        '
        Me.ctlAusgang.Controls.Add(Me.optAusgang3)
        Me.ctlAusgang.Controls.Add(Me.optAusgangA1)
        Me.ctlAusgang.Controls.Add(Me.optAusgang2)
        Me.ctlAusgang.Location = New System.Drawing.Point(173, 99)
        Me.ctlAusgang.Name = "ctlAusgang"
        Me.ctlAusgang.Size = New System.Drawing.Size(350, 33)
        Me.ctlAusgang.TabIndex = 9
        '
        'optAusgang3
        '
        Me.optAusgang3.AutoSize = True
        Me.optAusgang3.Location = New System.Drawing.Point(165, 3)
        Me.optAusgang3.Name = "optAusgang3"
        Me.optAusgang3.Size = New System.Drawing.Size(47, 24)
        Me.optAusgang3.TabIndex = 9
        Me.optAusgang3.TabStop = True
        Me.optAusgang3.Text = "A3"
        Me.optAusgang3.UseVisualStyleBackColor = True
        '
        'optAusgangA1
        '
        Me.optAusgangA1.AutoSize = True
        Me.optAusgangA1.Location = New System.Drawing.Point(15, 3)
        Me.optAusgangA1.Name = "optAusgangA1"
        Me.optAusgangA1.Size = New System.Drawing.Size(47, 24)
        Me.optAusgangA1.TabIndex = 8
        Me.optAusgangA1.TabStop = True
        Me.optAusgangA1.Text = "A1"
        Me.optAusgangA1.UseVisualStyleBackColor = True
        '
        'optAusgang2
        '
        Me.optAusgang2.AutoSize = True
        Me.optAusgang2.Location = New System.Drawing.Point(85, 3)
        Me.optAusgang2.Name = "optAusgang2"
        Me.optAusgang2.Size = New System.Drawing.Size(47, 24)
        Me.optAusgang2.TabIndex = 7
        Me.optAusgang2.TabStop = True
        Me.optAusgang2.Text = "A2"
        Me.optAusgang2.UseVisualStyleBackColor = True
        '
        'lblAusgang
        '
        Me.lblAusgang.AutoSize = True
        Me.lblAusgang.Location = New System.Drawing.Point(3, 96)
        Me.lblAusgang.Name = "lblAusgang"
        Me.lblAusgang.Size = New System.Drawing.Size(73, 20)
        Me.lblAusgang.TabIndex = 6
        Me.lblAusgang.Text = "Ausgang"
        '
        'clsfrmLCNMiniEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 566)
        Me.MinimumSize = New System.Drawing.Size(450, 300)
        Me.Name = "clsfrmLCNMiniEditor"
        Me.Text = "clsfrmLCNMiniEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        CType(Me.ctlSegment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlModul, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlTableLayout.ResumeLayout(False)
        Me.ctlTableLayout.PerformLayout()
        Me.ctlAusgang.ResumeLayout(False)
        Me.ctlAusgang.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlModul As System.Windows.Forms.NumericUpDown
    Friend WithEvents ctlSegment As System.Windows.Forms.NumericUpDown
    Friend WithEvents ctlBeschriftung As System.Windows.Forms.TextBox
    Friend WithEvents lblModul As System.Windows.Forms.Label
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents lblBeschriftung As System.Windows.Forms.Label
    Friend WithEvents ctlTableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ctlAusgang As System.Windows.Forms.Panel
    Friend WithEvents optAusgang3 As System.Windows.Forms.RadioButton
    Friend WithEvents optAusgangA1 As System.Windows.Forms.RadioButton
    Friend WithEvents optAusgang2 As System.Windows.Forms.RadioButton
    Friend WithEvents lblAusgang As System.Windows.Forms.Label
End Class
