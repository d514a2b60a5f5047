Partial Class clsfrmBaseEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Das Windows Form-Designer benötigt
    Protected Friend WithEvents ctlMainRegister As System.Windows.Forms.TabControl
    Protected Friend WithEvents Funktion As System.Windows.Forms.TabPage
    Protected Friend WithEvents ctlCompleteObject As System.Windows.Forms.PropertyGrid
    Protected Friend WithEvents Darstellung As System.Windows.Forms.TabPage
    Protected Friend WithEvents Full As System.Windows.Forms.TabPage
    Public WithEvents cmdzwischenspeichern As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdAbbruch As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdzwischenspeichern = New System.Windows.Forms.Button
        Me.ctlMainRegister = New System.Windows.Forms.TabControl
        Me.Darstellung = New System.Windows.Forms.TabPage
        Me.Funktion = New System.Windows.Forms.TabPage
        Me.Full = New System.Windows.Forms.TabPage
        Me.ctlCompleteObject = New System.Windows.Forms.PropertyGrid
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.ctlMainRegister.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdzwischenspeichern.Location = New System.Drawing.Point(336, 536)
        Me.cmdzwischenspeichern.Name = "cmdzwischenspeichern"
        Me.cmdzwischenspeichern.Size = New System.Drawing.Size(88, 32)
        Me.cmdzwischenspeichern.TabIndex = 23
        Me.cmdzwischenspeichern.Text = "übernehmen"
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlMainRegister.Controls.Add(Me.Darstellung)
        Me.ctlMainRegister.Controls.Add(Me.Funktion)
        Me.ctlMainRegister.Controls.Add(Me.Full)
        Me.ctlMainRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlMainRegister.Location = New System.Drawing.Point(8, 8)
        Me.ctlMainRegister.Name = "ctlMainRegister"
        Me.ctlMainRegister.SelectedIndex = 0
        Me.ctlMainRegister.Size = New System.Drawing.Size(680, 520)
        Me.ctlMainRegister.TabIndex = 22
        '
        'Darstellung
        '
        Me.Darstellung.Location = New System.Drawing.Point(4, 29)
        Me.Darstellung.Name = "Darstellung"
        Me.Darstellung.Size = New System.Drawing.Size(672, 487)
        Me.Darstellung.TabIndex = 0
        Me.Darstellung.Text = "Objekt"
        '
        'Funktion
        '
        Me.Funktion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Funktion.Location = New System.Drawing.Point(4, 29)
        Me.Funktion.Name = "Funktion"
        Me.Funktion.Size = New System.Drawing.Size(672, 487)
        Me.Funktion.TabIndex = 1
        Me.Funktion.Text = "(Funktion)"
        Me.Funktion.Visible = False
        '
        'Full
        '
        Me.Full.Controls.Add(Me.ctlCompleteObject)
        Me.Full.Location = New System.Drawing.Point(4, 29)
        Me.Full.Name = "Full"
        Me.Full.Size = New System.Drawing.Size(672, 487)
        Me.Full.TabIndex = 2
        Me.Full.Text = "Admin"
        Me.Full.Visible = False
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlCompleteObject.CommandsVisibleIfAvailable = True
        Me.ctlCompleteObject.HelpVisible = False
        Me.ctlCompleteObject.LargeButtons = False
        Me.ctlCompleteObject.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlCompleteObject.Location = New System.Drawing.Point(8, 8)
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        Me.ctlCompleteObject.Size = New System.Drawing.Size(656, 472)
        Me.ctlCompleteObject.TabIndex = 0
        Me.ctlCompleteObject.Text = "PropertyGrid1"
        Me.ctlCompleteObject.ToolbarVisible = False
        Me.ctlCompleteObject.ViewBackColor = System.Drawing.SystemColors.Window
        Me.ctlCompleteObject.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(440, 536)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(96, 32)
        Me.cmdOK.TabIndex = 21
        Me.cmdOK.Text = "ok"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(560, 536)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(96, 32)
        Me.cmdAbbruch.TabIndex = 20
        Me.cmdAbbruch.Text = "abbrechen"
        '
        'clsfrmBaseEditor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Controls.Add(Me.cmdzwischenspeichern)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.ctlMainRegister)
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "clsfrmBaseEditor"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "ObjektEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
