Partial Class clsfrmDetailinfo

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAktion As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ctlImage As System.Windows.Forms.PictureBox
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblAktion = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ctlImage = New System.Windows.Forms.PictureBox
        CType(Me.ctlImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAktion
        '
        Me.lblAktion.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAktion.Location = New System.Drawing.Point(2, 1)
        Me.lblAktion.Name = "lblAktion"
        Me.lblAktion.Size = New System.Drawing.Size(312, 24)
        Me.lblAktion.TabIndex = 6
        Me.lblAktion.Text = "(Aktion)"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(330, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "abbrechen"
        '
        'ctlImage
        '
        Me.ctlImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlImage.Location = New System.Drawing.Point(31, 28)
        Me.ctlImage.Name = "ctlImage"
        Me.ctlImage.Size = New System.Drawing.Size(341, 11)
        Me.ctlImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ctlImage.TabIndex = 9
        Me.ctlImage.TabStop = False
        '
        'clsfrmDetailinfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 63)
        Me.Controls.Add(Me.ctlImage)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblAktion)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "clsfrmDetailinfo"
        Me.Text = "Programmstart"
        CType(Me.ctlImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
