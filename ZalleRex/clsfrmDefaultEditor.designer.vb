Partial Class clsfrmDefaultEditor
    Inherits ZalleRex.clsfrmBaseEditor

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Designerunterstützung - Ändern Sie nicht den Inhalt der Methode
    'mit dem Code-Editor.
    Friend WithEvents ctlObjectEdit As System.Windows.Forms.PropertyGrid
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctlObjectEdit = New System.Windows.Forms.PropertyGrid
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.ctlObjectEdit)
        '
        'ctlObjectEdit
        '
        Me.ctlObjectEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlObjectEdit.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlObjectEdit.Location = New System.Drawing.Point(8, 8)
        Me.ctlObjectEdit.Name = "ctlObjectEdit"
        Me.ctlObjectEdit.Size = New System.Drawing.Size(656, 472)
        Me.ctlObjectEdit.TabIndex = 0
        '
        'clsfrmDefaultEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmDefaultEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
