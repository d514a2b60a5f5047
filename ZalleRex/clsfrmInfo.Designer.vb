Partial Class clsfrmInfo

#Region " Vom Windows Form Designer generierter Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblInfotext = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lblFehlerkey = New System.Windows.Forms.Label
        Me.ctlShowMessageagain = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblInfotext
        '
        Me.lblInfotext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblInfotext.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfotext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfotext.Location = New System.Drawing.Point(8, 32)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(408, 104)
        Me.lblInfotext.TabIndex = 0
        Me.lblInfotext.Text = "(infomessage)"
        Me.lblInfotext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(168, 160)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 40)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'ctlTimer
        '
        '
        'lblFehlerkey
        '
        Me.lblFehlerkey.Location = New System.Drawing.Point(8, 0)
        Me.lblFehlerkey.Name = "lblFehlerkey"
        Me.lblFehlerkey.Size = New System.Drawing.Size(416, 16)
        Me.lblFehlerkey.TabIndex = 2
        Me.lblFehlerkey.Text = "(key)"
        '
        'ctlShowMessageagain
        '
        Me.ctlShowMessageagain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlShowMessageagain.Location = New System.Drawing.Point(8, 136)
        Me.ctlShowMessageagain.Name = "ctlShowMessageagain"
        Me.ctlShowMessageagain.Size = New System.Drawing.Size(424, 24)
        Me.ctlShowMessageagain.TabIndex = 3
        Me.ctlShowMessageagain.Text = "(showmessage again)"
        '
        'clsfrmInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 206)
        Me.Controls.Add(Me.ctlShowMessageagain)
        Me.Controls.Add(Me.lblFehlerkey)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblInfotext)
        Me.Name = "clsfrmInfo"
        Me.Text = "Info"
        Me.ResumeLayout(False)

    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    Friend WithEvents lblInfotext As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents ctlTimer As System.Windows.Forms.Timer
    Friend WithEvents lblFehlerkey As System.Windows.Forms.Label
    Friend WithEvents ctlShowMessageagain As System.Windows.Forms.CheckBox

#End Region

End Class
