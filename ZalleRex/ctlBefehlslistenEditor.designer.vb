<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlBefehlslistenEditor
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdremove As System.Windows.Forms.Button
    Friend WithEvents cmdadd As System.Windows.Forms.Button
    Friend WithEvents ctlStBZiele As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents CtlStbEdit As ZalleRex.ctlSteuerbefehlEdit
    Friend WithEvents lblleereListe As System.Windows.Forms.Label
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ctlStBZiele = New System.Windows.Forms.TabControl
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnucopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucopyAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdremove = New System.Windows.Forms.Button
        Me.cmdadd = New System.Windows.Forms.Button
        Me.lblleereListe = New System.Windows.Forms.Label
        Me.cmdcopy = New System.Windows.Forms.Button
        Me.CtlStbEdit = New ZalleRex.ctlSteuerbefehlEdit
        Me.ctlStBZiele.SuspendLayout()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlStBZiele
        '
        Me.ctlStBZiele.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlStBZiele.ContextMenuStrip = Me.mnuContext
        Me.ctlStBZiele.Controls.Add(Me.TabPage1)
        Me.ctlStBZiele.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlStBZiele.Location = New System.Drawing.Point(184, 0)
        Me.ctlStBZiele.Name = "ctlStBZiele"
        Me.ctlStBZiele.SelectedIndex = 0
        Me.ctlStBZiele.Size = New System.Drawing.Size(504, 26)
        Me.ctlStBZiele.TabIndex = 0
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucopy, Me.mnucopyAll, Me.mnuPaste, Me.mnuAppend})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(146, 92)
        '
        'mnucopy
        '
        Me.mnucopy.Name = "mnucopy"
        Me.mnucopy.Size = New System.Drawing.Size(145, 22)
        Me.mnucopy.Text = "kopieren"
        '
        'mnucopyAll
        '
        Me.mnucopyAll.Name = "mnucopyAll"
        Me.mnucopyAll.Size = New System.Drawing.Size(145, 22)
        Me.mnucopyAll.Text = "alle kopieren"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Size = New System.Drawing.Size(145, 22)
        Me.mnuPaste.Text = "einfügen"
        '
        'mnuAppend
        '
        Me.mnuAppend.Name = "mnuAppend"
        Me.mnuAppend.Size = New System.Drawing.Size(145, 22)
        Me.mnuAppend.Text = "anhängen"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.ForeColor = System.Drawing.Color.Red
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(496, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "     (dummy)"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 24)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Ziele :"
        '
        'cmdremove
        '
        Me.cmdremove.Enabled = False
        Me.cmdremove.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdremove.Location = New System.Drawing.Point(392, 32)
        Me.cmdremove.Name = "cmdremove"
        Me.cmdremove.Size = New System.Drawing.Size(96, 24)
        Me.cmdremove.TabIndex = 47
        Me.cmdremove.Text = "entfernen"
        '
        'cmdadd
        '
        Me.cmdadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdadd.Location = New System.Drawing.Point(184, 32)
        Me.cmdadd.Name = "cmdadd"
        Me.cmdadd.Size = New System.Drawing.Size(96, 24)
        Me.cmdadd.TabIndex = 46
        Me.cmdadd.Text = "neu"
        '
        'lblleereListe
        '
        Me.lblleereListe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblleereListe.ContextMenuStrip = Me.mnuContext
        Me.lblleereListe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblleereListe.ForeColor = System.Drawing.Color.Red
        Me.lblleereListe.Location = New System.Drawing.Point(184, 0)
        Me.lblleereListe.Name = "lblleereListe"
        Me.lblleereListe.Size = New System.Drawing.Size(96, 24)
        Me.lblleereListe.TabIndex = 50
        Me.lblleereListe.Text = "(leere Liste)"
        Me.lblleereListe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdcopy
        '
        Me.cmdcopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdcopy.Location = New System.Drawing.Point(288, 32)
        Me.cmdcopy.Name = "cmdcopy"
        Me.cmdcopy.Size = New System.Drawing.Size(96, 24)
        Me.cmdcopy.TabIndex = 51
        Me.cmdcopy.Text = "kopieren"
        Me.cmdcopy.UseVisualStyleBackColor = True
        '
        'CtlStbEdit
        '
        Me.CtlStbEdit.AllowKommandoEdit = True
        Me.CtlStbEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlStbEdit.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.CtlStbEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlStbEdit.Location = New System.Drawing.Point(0, 64)
        Me.CtlStbEdit.Name = "CtlStbEdit"
        Me.CtlStbEdit.SelectedObject = Nothing
        Me.CtlStbEdit.Size = New System.Drawing.Size(696, 408)
        Me.CtlStbEdit.TabIndex = 49
        '
        'ctlBefehlslistenEditor
        '
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.Controls.Add(Me.cmdcopy)
        Me.Controls.Add(Me.lblleereListe)
        Me.Controls.Add(Me.CtlStbEdit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdremove)
        Me.Controls.Add(Me.cmdadd)
        Me.Controls.Add(Me.ctlStBZiele)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlBefehlslistenEditor"
        Me.Size = New System.Drawing.Size(696, 472)
        Me.ctlStBZiele.ResumeLayout(False)
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnucopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdcopy As System.Windows.Forms.Button

End Class
