Partial Class clsfrmAdvanced
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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

    Friend WithEvents ctlRegister As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Test As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdTouchKalibrieren As System.Windows.Forms.Button
    Friend WithEvents txtDALRETROVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdEEloeschen As System.Windows.Forms.Button
    Friend WithEvents tmrReceive As System.Windows.Forms.Timer
    Friend WithEvents lblReceive As System.Windows.Forms.Label
    Friend WithEvents cmdSendfile As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ctlZeilenpause As System.Windows.Forms.NumericUpDown
    Friend WithEvents ctlOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ctlRepeatSendfile As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdComSend As System.Windows.Forms.Button
    Friend WithEvents cmdComOpen As System.Windows.Forms.Button
    Friend WithEvents cmdComClose As System.Windows.Forms.Button
    Friend WithEvents txtComSend As System.Windows.Forms.TextBox
    Friend WithEvents txtComReceive As System.Windows.Forms.TextBox
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents txtTestwert As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboQuellenauswahl As System.Windows.Forms.ComboBox
    Friend WithEvents ctlQuelleneigenschaften As System.Windows.Forms.PropertyGrid
    Friend WithEvents cmdSendRequest As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ctlTestwertDelta As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdCleartxtComReceive As System.Windows.Forms.Button
    Friend WithEvents cmdFindTerminal As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtComSend = New System.Windows.Forms.TextBox
        Me.cmdComSend = New System.Windows.Forms.Button
        Me.cmdComOpen = New System.Windows.Forms.Button
        Me.cmdComClose = New System.Windows.Forms.Button
        Me.txtComReceive = New System.Windows.Forms.TextBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.txtTestwert = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboQuellenauswahl = New System.Windows.Forms.ComboBox
        Me.ctlQuelleneigenschaften = New System.Windows.Forms.PropertyGrid
        Me.cmdSendRequest = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.ctlTestwertDelta = New System.Windows.Forms.NumericUpDown
        Me.cmdCleartxtComReceive = New System.Windows.Forms.Button
        Me.cmdFindTerminal = New System.Windows.Forms.Button
        Me.ctlRegister = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdEEloeschen = New System.Windows.Forms.Button
        Me.txtDALRETROVersion = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdTouchKalibrieren = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Test = New System.Windows.Forms.TabPage
        Me.ctlRepeatSendfile = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.ctlZeilenpause = New System.Windows.Forms.NumericUpDown
        Me.cmdSendfile = New System.Windows.Forms.Button
        Me.lblReceive = New System.Windows.Forms.Label
        Me.tmrReceive = New System.Windows.Forms.Timer(Me.components)
        Me.ctlOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        CType(Me.ctlTestwertDelta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlRegister.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Test.SuspendLayout()
        CType(Me.ctlZeilenpause, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "zusätzliche Funktionen im Expertenmodus "
        'txtComSend
        Me.txtComSend.Location = New System.Drawing.Point(105, 15)
        Me.txtComSend.Name = "txtComSend"
        Me.txtComSend.Size = New System.Drawing.Size(256, 20)
        Me.txtComSend.TabIndex = 1
        Me.txtComSend.Text = "<ESC>?V"
        'cmdComSend
        Me.cmdComSend.Location = New System.Drawing.Point(385, 15)
        Me.cmdComSend.Name = "cmdComSend"
        Me.cmdComSend.Size = New System.Drawing.Size(72, 24)
        Me.cmdComSend.TabIndex = 2
        Me.cmdComSend.Text = "send"
        'cmdComOpen
        Me.cmdComOpen.Location = New System.Drawing.Point(25, 15)
        Me.cmdComOpen.Name = "cmdComOpen"
        Me.cmdComOpen.Size = New System.Drawing.Size(64, 24)
        Me.cmdComOpen.TabIndex = 3
        Me.cmdComOpen.Text = "open"
        'cmdComClose
        Me.cmdComClose.Location = New System.Drawing.Point(25, 47)
        Me.cmdComClose.Name = "cmdComClose"
        Me.cmdComClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdComClose.TabIndex = 4
        Me.cmdComClose.Text = "close"
        'txtComReceive
        Me.txtComReceive.Location = New System.Drawing.Point(105, 50)
        Me.txtComReceive.Multiline = True
        Me.txtComReceive.Name = "txtComReceive"
        Me.txtComReceive.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComReceive.Size = New System.Drawing.Size(256, 64)
        Me.txtComReceive.TabIndex = 5
        'cmdReset
        Me.cmdReset.Location = New System.Drawing.Point(61, 82)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(154, 24)
        Me.cmdReset.TabIndex = 6
        Me.cmdReset.Text = "Reset "
        Me.cmdReset.UseVisualStyleBackColor = False
        'txtTestwert
        Me.txtTestwert.Location = New System.Drawing.Point(105, 134)
        Me.txtTestwert.Name = "txtTestwert"
        Me.txtTestwert.Size = New System.Drawing.Size(136, 20)
        Me.txtTestwert.TabIndex = 7
        Me.txtTestwert.Text = "0"
        'Label2
        Me.Label2.Location = New System.Drawing.Point(25, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Testwert"
        'Label3
        Me.Label3.Location = New System.Drawing.Point(25, 189)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Quelle"
        'cboQuellenauswahl
        Me.cboQuellenauswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuellenauswahl.Location = New System.Drawing.Point(105, 189)
        Me.cboQuellenauswahl.Name = "cboQuellenauswahl"
        Me.cboQuellenauswahl.Size = New System.Drawing.Size(136, 21)
        Me.cboQuellenauswahl.TabIndex = 10
        'ctlQuelleneigenschaften
        Me.ctlQuelleneigenschaften.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlQuelleneigenschaften.HelpVisible = False
        Me.ctlQuelleneigenschaften.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlQuelleneigenschaften.Location = New System.Drawing.Point(105, 216)
        Me.ctlQuelleneigenschaften.Name = "ctlQuelleneigenschaften"
        Me.ctlQuelleneigenschaften.Size = New System.Drawing.Size(256, 190)
        Me.ctlQuelleneigenschaften.TabIndex = 11
        Me.ctlQuelleneigenschaften.ToolbarVisible = False
        'cmdSendRequest
        Me.cmdSendRequest.Location = New System.Drawing.Point(386, 134)
        Me.cmdSendRequest.Name = "cmdSendRequest"
        Me.cmdSendRequest.Size = New System.Drawing.Size(72, 24)
        Me.cmdSendRequest.TabIndex = 12
        Me.cmdSendRequest.Text = "send"
        'Label4
        Me.Label4.Location = New System.Drawing.Point(249, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Delta"
        'ctlTestwertDelta
        Me.ctlTestwertDelta.Location = New System.Drawing.Point(297, 134)
        Me.ctlTestwertDelta.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.ctlTestwertDelta.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.ctlTestwertDelta.Name = "ctlTestwertDelta"
        Me.ctlTestwertDelta.Size = New System.Drawing.Size(64, 20)
        Me.ctlTestwertDelta.TabIndex = 15
        'cmdCleartxtComReceive
        Me.cmdCleartxtComReceive.Location = New System.Drawing.Point(385, 90)
        Me.cmdCleartxtComReceive.Name = "cmdCleartxtComReceive"
        Me.cmdCleartxtComReceive.Size = New System.Drawing.Size(72, 24)
        Me.cmdCleartxtComReceive.TabIndex = 16
        Me.cmdCleartxtComReceive.Text = "löschen"
        'cmdFindTerminal
        Me.cmdFindTerminal.Location = New System.Drawing.Point(61, 43)
        Me.cmdFindTerminal.Name = "cmdFindTerminal"
        Me.cmdFindTerminal.Size = New System.Drawing.Size(154, 24)
        Me.cmdFindTerminal.TabIndex = 17
        Me.cmdFindTerminal.Text = "suchen"
        'ctlRegister
        Me.ctlRegister.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlRegister.Controls.Add(Me.TabPage1)
        Me.ctlRegister.Controls.Add(Me.Test)
        Me.ctlRegister.Location = New System.Drawing.Point(15, 35)
        Me.ctlRegister.Name = "ctlRegister"
        Me.ctlRegister.SelectedIndex = 0
        Me.ctlRegister.Size = New System.Drawing.Size(618, 439)
        Me.ctlRegister.TabIndex = 18
        'TabPage1
        Me.TabPage1.Controls.Add(Me.cmdEEloeschen)
        Me.TabPage1.Controls.Add(Me.txtDALRETROVersion)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cmdTouchKalibrieren)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cmdReset)
        Me.TabPage1.Controls.Add(Me.cmdFindTerminal)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(610, 413)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Allgemein"
        Me.TabPage1.UseVisualStyleBackColor = True
        'cmdEEloeschen
        Me.cmdEEloeschen.Location = New System.Drawing.Point(62, 165)
        Me.cmdEEloeschen.Name = "cmdEEloeschen"
        Me.cmdEEloeschen.Size = New System.Drawing.Size(151, 24)
        Me.cmdEEloeschen.TabIndex = 22
        Me.cmdEEloeschen.Text = "EE löschen"
        Me.cmdEEloeschen.UseVisualStyleBackColor = True
        'txtDALRETROVersion
        Me.txtDALRETROVersion.Location = New System.Drawing.Point(296, 46)
        Me.txtDALRETROVersion.Name = "txtDALRETROVersion"
        Me.txtDALRETROVersion.ReadOnly = True
        Me.txtDALRETROVersion.Size = New System.Drawing.Size(217, 20)
        Me.txtDALRETROVersion.TabIndex = 21
        Me.txtDALRETROVersion.Text = "(Version)"
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(242, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Version :"
        'cmdTouchKalibrieren
        Me.cmdTouchKalibrieren.Location = New System.Drawing.Point(61, 123)
        Me.cmdTouchKalibrieren.Name = "cmdTouchKalibrieren"
        Me.cmdTouchKalibrieren.Size = New System.Drawing.Size(153, 23)
        Me.cmdTouchKalibrieren.TabIndex = 19
        Me.cmdTouchKalibrieren.Text = "Touch kalibrieren"
        Me.cmdTouchKalibrieren.UseVisualStyleBackColor = True
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "DALRETRO"
        'Test
        Me.Test.Controls.Add(Me.ctlRepeatSendfile)
        Me.Test.Controls.Add(Me.cmdCancel)
        Me.Test.Controls.Add(Me.Label8)
        Me.Test.Controls.Add(Me.ctlZeilenpause)
        Me.Test.Controls.Add(Me.cmdSendfile)
        Me.Test.Controls.Add(Me.lblReceive)
        Me.Test.Controls.Add(Me.Label2)
        Me.Test.Controls.Add(Me.txtComReceive)
        Me.Test.Controls.Add(Me.cmdSendRequest)
        Me.Test.Controls.Add(Me.cmdComOpen)
        Me.Test.Controls.Add(Me.txtTestwert)
        Me.Test.Controls.Add(Me.cmdComClose)
        Me.Test.Controls.Add(Me.ctlQuelleneigenschaften)
        Me.Test.Controls.Add(Me.txtComSend)
        Me.Test.Controls.Add(Me.Label4)
        Me.Test.Controls.Add(Me.cmdComSend)
        Me.Test.Controls.Add(Me.Label3)
        Me.Test.Controls.Add(Me.cmdCleartxtComReceive)
        Me.Test.Controls.Add(Me.cboQuellenauswahl)
        Me.Test.Controls.Add(Me.ctlTestwertDelta)
        Me.Test.Location = New System.Drawing.Point(4, 22)
        Me.Test.Name = "Test"
        Me.Test.Padding = New System.Windows.Forms.Padding(3)
        Me.Test.Size = New System.Drawing.Size(610, 413)
        Me.Test.TabIndex = 1
        Me.Test.Text = "Test"
        Me.Test.UseVisualStyleBackColor = True
        'ctlRepeatSendfile
        Me.ctlRepeatSendfile.AutoSize = True
        Me.ctlRepeatSendfile.Location = New System.Drawing.Point(498, 204)
        Me.ctlRepeatSendfile.Name = "ctlRepeatSendfile"
        Me.ctlRepeatSendfile.Size = New System.Drawing.Size(56, 17)
        Me.ctlRepeatSendfile.TabIndex = 24
        Me.ctlRepeatSendfile.Text = "repeat"
        Me.ctlRepeatSendfile.UseVisualStyleBackColor = True
        'cmdCancel
        Me.cmdCancel.Location = New System.Drawing.Point(494, 227)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(86, 22)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(495, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Zeilenpause in ms:"
        'ctlZeilenpause
        Me.ctlZeilenpause.Location = New System.Drawing.Point(494, 176)
        Me.ctlZeilenpause.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.ctlZeilenpause.Name = "ctlZeilenpause"
        Me.ctlZeilenpause.Size = New System.Drawing.Size(82, 20)
        Me.ctlZeilenpause.TabIndex = 21
        Me.ctlZeilenpause.Value = New Decimal(New Integer() {500, 0, 0, 0})
        'cmdSendfile
        Me.cmdSendfile.Location = New System.Drawing.Point(494, 134)
        Me.cmdSendfile.Name = "cmdSendfile"
        Me.cmdSendfile.Size = New System.Drawing.Size(86, 23)
        Me.cmdSendfile.TabIndex = 20
        Me.cmdSendfile.Text = "send file..."
        Me.cmdSendfile.UseVisualStyleBackColor = True
        'lblReceive
        Me.lblReceive.AutoSize = True
        Me.lblReceive.Location = New System.Drawing.Point(389, 54)
        Me.lblReceive.Name = "lblReceive"
        Me.lblReceive.Size = New System.Drawing.Size(59, 13)
        Me.lblReceive.TabIndex = 17
        Me.lblReceive.Text = "receiving..."
        Me.lblReceive.Visible = False
        'tmrReceive
        Me.tmrReceive.Interval = 5000
        'ctlOpenFileDialog
        Me.ctlOpenFileDialog.FileName = "OpenFileDialog1"
        'clsfrmAdvanced
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(645, 486)
        Me.Controls.Add(Me.ctlRegister)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "clsfrmAdvanced"
        Me.Text = "clsfrmAdvanced"
        CType(Me.ctlTestwertDelta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlRegister.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Test.ResumeLayout(False)
        Me.Test.PerformLayout()
        CType(Me.ctlZeilenpause, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
