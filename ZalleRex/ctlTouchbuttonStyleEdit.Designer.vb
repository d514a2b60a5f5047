<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTouchbuttonStyleEdit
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

    Friend WithEvents cmdRestoreButtonStyle As System.Windows.Forms.Button
    Friend WithEvents cmdSaveButtonStyle As System.Windows.Forms.Button
    Friend WithEvents cboButtondarstellung As ctlEnumCombo
    Friend WithEvents ctlRegisterDarstellungeinfach As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ctlTextformat As System.Windows.Forms.PropertyGrid
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ctlFarbenormal As System.Windows.Forms.PropertyGrid
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ctlFarbepressed As System.Windows.Forms.PropertyGrid
    Friend WithEvents ctlRahmen As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRahmen As System.Windows.Forms.Label
    Friend WithEvents lblButtondarstellung As System.Windows.Forms.Label
    Friend WithEvents cboButtonStyle As System.Windows.Forms.ComboBox
    Friend WithEvents lblButtonStyle As System.Windows.Forms.Label
    Protected Friend WithEvents ctlButtonpreview As System.Windows.Forms.PictureBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdRestoreButtonStyle = New System.Windows.Forms.Button()
        Me.cmdSaveButtonStyle = New System.Windows.Forms.Button()
        Me.cboButtondarstellung = New ctlEnumCombo()
        Me.ctlRegisterDarstellungeinfach = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ctlTextformat = New System.Windows.Forms.PropertyGrid()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ctlFarbenormal = New System.Windows.Forms.PropertyGrid()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ctlFarbepressed = New System.Windows.Forms.PropertyGrid()
        Me.ctlRahmen = New System.Windows.Forms.NumericUpDown()
        Me.lblRahmen = New System.Windows.Forms.Label()
        Me.lblButtondarstellung = New System.Windows.Forms.Label()
        Me.cboButtonStyle = New System.Windows.Forms.ComboBox()
        Me.lblButtonStyle = New System.Windows.Forms.Label()
        Me.ctlButtonpreview = New System.Windows.Forms.PictureBox()
        Me.ctlRegisterDarstellungeinfach.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.ctlRahmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlButtonpreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRestoreButtonStyle
        '
        Me.cmdRestoreButtonStyle.Location = New System.Drawing.Point(8, 136)
        Me.cmdRestoreButtonStyle.Name = "cmdRestoreButtonStyle"
        Me.cmdRestoreButtonStyle.Size = New System.Drawing.Size(104, 24)
        Me.cmdRestoreButtonStyle.TabIndex = 89
        Me.cmdRestoreButtonStyle.Text = "wiederherstellen"
        Me.cmdRestoreButtonStyle.Visible = False
        '
        'cmdSaveButtonStyle
        '
        Me.cmdSaveButtonStyle.Location = New System.Drawing.Point(8, 168)
        Me.cmdSaveButtonStyle.Name = "cmdSaveButtonStyle"
        Me.cmdSaveButtonStyle.Size = New System.Drawing.Size(104, 24)
        Me.cmdSaveButtonStyle.TabIndex = 88
        Me.cmdSaveButtonStyle.Text = "Style speichern"
        Me.cmdSaveButtonStyle.Visible = False
        '
        'cboButtondarstellung
        '
        Me.cboButtondarstellung.EnumValue = Nothing
        Me.cboButtondarstellung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboButtondarstellung.Location = New System.Drawing.Point(144, 0)
        Me.cboButtondarstellung.Name = "cboButtondarstellung"
        Me.cboButtondarstellung.Size = New System.Drawing.Size(248, 24)
        Me.cboButtondarstellung.TabIndex = 85
        '
        'ctlRegisterDarstellungeinfach
        '
        Me.ctlRegisterDarstellungeinfach.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlRegisterDarstellungeinfach.Controls.Add(Me.TabPage1)
        Me.ctlRegisterDarstellungeinfach.Controls.Add(Me.TabPage2)
        Me.ctlRegisterDarstellungeinfach.Controls.Add(Me.TabPage3)
        Me.ctlRegisterDarstellungeinfach.Location = New System.Drawing.Point(144, 64)
        Me.ctlRegisterDarstellungeinfach.Name = "ctlRegisterDarstellungeinfach"
        Me.ctlRegisterDarstellungeinfach.SelectedIndex = 0
        Me.ctlRegisterDarstellungeinfach.Size = New System.Drawing.Size(480, 192)
        Me.ctlRegisterDarstellungeinfach.TabIndex = 84
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ctlTextformat)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(472, 166)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "Format"
        '
        'ctlTextformat
        '
        Me.ctlTextformat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlTextformat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlTextformat.HelpVisible = False
        Me.ctlTextformat.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlTextformat.Location = New System.Drawing.Point(8, 8)
        Me.ctlTextformat.Name = "ctlTextformat"
        Me.ctlTextformat.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlTextformat.Size = New System.Drawing.Size(456, 152)
        Me.ctlTextformat.TabIndex = 64
        Me.ctlTextformat.ToolbarVisible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ctlFarbenormal)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(472, 166)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "normal"
        Me.TabPage2.Visible = False
        '
        'ctlFarbenormal
        '
        Me.ctlFarbenormal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlFarbenormal.HelpVisible = False
        Me.ctlFarbenormal.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlFarbenormal.Location = New System.Drawing.Point(8, 8)
        Me.ctlFarbenormal.Name = "ctlFarbenormal"
        Me.ctlFarbenormal.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlFarbenormal.Size = New System.Drawing.Size(456, 152)
        Me.ctlFarbenormal.TabIndex = 63
        Me.ctlFarbenormal.ToolbarVisible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ctlFarbepressed)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(472, 166)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "gedrückt"
        Me.TabPage3.Visible = False
        '
        'ctlFarbepressed
        '
        Me.ctlFarbepressed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlFarbepressed.HelpVisible = False
        Me.ctlFarbepressed.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlFarbepressed.Location = New System.Drawing.Point(8, 8)
        Me.ctlFarbepressed.Name = "ctlFarbepressed"
        Me.ctlFarbepressed.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlFarbepressed.Size = New System.Drawing.Size(456, 152)
        Me.ctlFarbepressed.TabIndex = 64
        Me.ctlFarbepressed.ToolbarVisible = False
        '
        'ctlRahmen
        '
        Me.ctlRahmen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlRahmen.Location = New System.Drawing.Point(144, 32)
        Me.ctlRahmen.Name = "ctlRahmen"
        Me.ctlRahmen.Size = New System.Drawing.Size(64, 21)
        Me.ctlRahmen.TabIndex = 83
        '
        'lblRahmen
        '
        Me.lblRahmen.Location = New System.Drawing.Point(0, 32)
        Me.lblRahmen.Name = "lblRahmen"
        Me.lblRahmen.Size = New System.Drawing.Size(88, 24)
        Me.lblRahmen.TabIndex = 82
        Me.lblRahmen.Text = "Rahmen"
        '
        'lblButtondarstellung
        '
        Me.lblButtondarstellung.Location = New System.Drawing.Point(0, 0)
        Me.lblButtondarstellung.Name = "lblButtondarstellung"
        Me.lblButtondarstellung.Size = New System.Drawing.Size(112, 24)
        Me.lblButtondarstellung.TabIndex = 81
        Me.lblButtondarstellung.Text = "Darstellung"
        '
        'cboButtonStyle
        '
        Me.cboButtonStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboButtonStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboButtonStyle.Location = New System.Drawing.Point(144, 32)
        Me.cboButtonStyle.Name = "cboButtonStyle"
        Me.cboButtonStyle.Size = New System.Drawing.Size(248, 23)
        Me.cboButtonStyle.TabIndex = 86
        '
        'lblButtonStyle
        '
        Me.lblButtonStyle.Location = New System.Drawing.Point(0, 32)
        Me.lblButtonStyle.Name = "lblButtonStyle"
        Me.lblButtonStyle.Size = New System.Drawing.Size(120, 24)
        Me.lblButtonStyle.TabIndex = 87
        Me.lblButtonStyle.Text = "Label Buttonstyle x x x x "
        '
        'ctlButtonpreview
        '
        Me.ctlButtonpreview.Location = New System.Drawing.Point(408, 0)
        Me.ctlButtonpreview.Name = "ctlButtonpreview"
        Me.ctlButtonpreview.Size = New System.Drawing.Size(136, 56)
        Me.ctlButtonpreview.TabIndex = 91
        Me.ctlButtonpreview.TabStop = False
        '
        'ctlTouchbuttonStyleEdit
        '
        Me.Controls.Add(Me.ctlButtonpreview)
        Me.Controls.Add(Me.cmdRestoreButtonStyle)
        Me.Controls.Add(Me.cmdSaveButtonStyle)
        Me.Controls.Add(Me.cboButtondarstellung)
        Me.Controls.Add(Me.ctlRegisterDarstellungeinfach)
        Me.Controls.Add(Me.ctlRahmen)
        Me.Controls.Add(Me.lblRahmen)
        Me.Controls.Add(Me.lblButtondarstellung)
        Me.Controls.Add(Me.cboButtonStyle)
        Me.Controls.Add(Me.lblButtonStyle)
        Me.Name = "ctlTouchbuttonStyleEdit"
        Me.Size = New System.Drawing.Size(632, 256)
        Me.ctlRegisterDarstellungeinfach.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.ctlRahmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlButtonpreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
