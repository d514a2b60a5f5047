<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlStatusbereichEdit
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

    Friend WithEvents ctlStatusbereich As System.Windows.Forms.PropertyGrid
    Friend WithEvents txtPropertyDesc As System.Windows.Forms.TextBox
    Friend WithEvents ctlPanelPreview As System.Windows.Forms.Panel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlStatusbereich = New System.Windows.Forms.PropertyGrid
        Me.txtPropertyDesc = New System.Windows.Forms.TextBox
        Me.ctlPanelPreview = New System.Windows.Forms.Panel
        Me.ctlPreview = New System.Windows.Forms.PictureBox
        Me.ctlPanelPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlStatusbereich
        '
        Me.ctlStatusbereich.CommandsVisibleIfAvailable = True
        Me.ctlStatusbereich.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlStatusbereich.HelpVisible = False
        Me.ctlStatusbereich.LargeButtons = False
        Me.ctlStatusbereich.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlStatusbereich.Location = New System.Drawing.Point(0, 0)
        Me.ctlStatusbereich.Name = "ctlStatusbereich"
        Me.ctlStatusbereich.Size = New System.Drawing.Size(400, 224)
        Me.ctlStatusbereich.TabIndex = 68
        Me.ctlStatusbereich.Text = "PropertyGrid1"
        Me.ctlStatusbereich.ToolbarVisible = False
        Me.ctlStatusbereich.ViewBackColor = System.Drawing.SystemColors.Window
        Me.ctlStatusbereich.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'txtPropertyDesc
        '
        Me.txtPropertyDesc.AutoSize = False
        Me.txtPropertyDesc.BackColor = System.Drawing.SystemColors.Info
        Me.txtPropertyDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPropertyDesc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtPropertyDesc.Enabled = False
        Me.txtPropertyDesc.Location = New System.Drawing.Point(0, 296)
        Me.txtPropertyDesc.Multiline = True
        Me.txtPropertyDesc.Name = "txtPropertyDesc"
        Me.txtPropertyDesc.Size = New System.Drawing.Size(400, 24)
        Me.txtPropertyDesc.TabIndex = 69
        Me.txtPropertyDesc.Text = "(info)"
        '
        'ctlPanelPreview
        '
        Me.ctlPanelPreview.Controls.Add(Me.ctlPreview)
        Me.ctlPanelPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ctlPanelPreview.Location = New System.Drawing.Point(0, 224)
        Me.ctlPanelPreview.Name = "ctlPanelPreview"
        Me.ctlPanelPreview.Size = New System.Drawing.Size(400, 72)
        Me.ctlPanelPreview.TabIndex = 70
        '
        'ctlPreview
        '
        Me.ctlPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlPreview.Location = New System.Drawing.Point(0, 8)
        Me.ctlPreview.Name = "ctlPreview"
        Me.ctlPreview.Size = New System.Drawing.Size(184, 56)
        Me.ctlPreview.TabIndex = 68
        Me.ctlPreview.TabStop = False
        '
        'ctlStatusbereichEdit
        '
        Me.Controls.Add(Me.ctlStatusbereich)
        Me.Controls.Add(Me.ctlPanelPreview)
        Me.Controls.Add(Me.txtPropertyDesc)
        Me.Name = "ctlStatusbereichEdit"
        Me.Size = New System.Drawing.Size(400, 320)
        Me.ctlPanelPreview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ctlPreview As System.Windows.Forms.PictureBox
End Class
