Partial Class clsfrmneuesGeraet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cboGeraetetyp As System.Windows.Forms.ComboBox
    Friend WithEvents cmdErstellen As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBezeichnung As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboGeraetetyp = New System.Windows.Forms.ComboBox
        Me.cmdErstellen = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBezeichnung = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Gerätetyp"
        '
        'cboGeraetetyp
        '
        Me.cboGeraetetyp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGeraetetyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGeraetetyp.Location = New System.Drawing.Point(136, 16)
        Me.cboGeraetetyp.Name = "cboGeraetetyp"
        Me.cboGeraetetyp.Size = New System.Drawing.Size(200, 21)
        Me.cboGeraetetyp.TabIndex = 1
        '
        'cmdErstellen
        '
        Me.cmdErstellen.Location = New System.Drawing.Point(256, 120)
        Me.cmdErstellen.Name = "cmdErstellen"
        Me.cmdErstellen.Size = New System.Drawing.Size(120, 24)
        Me.cmdErstellen.TabIndex = 2
        Me.cmdErstellen.Text = "Erstellen"
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(256, 152)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(120, 24)
        Me.cmdcancel.TabIndex = 3
        Me.cmdcancel.Text = "abbrechen"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Bezeichnung"
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBezeichnung.Location = New System.Drawing.Point(136, 48)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(184, 20)
        Me.txtBezeichnung.TabIndex = 5
        '
        'clsfrmneuesGeraet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(384, 266)
        Me.Controls.Add(Me.txtBezeichnung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdErstellen)
        Me.Controls.Add(Me.cboGeraetetyp)
        Me.Controls.Add(Me.Label1)
        Me.Name = "clsfrmneuesGeraet"
        Me.Text = "neues Geraet"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
