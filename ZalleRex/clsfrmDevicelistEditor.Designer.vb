Partial Class clsfrmDevicelistEditor
    Inherits clsfrmBaseEditor

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdShowNetzwerk As System.Windows.Forms.Button
    Friend WithEvents ctlPanelavailableDevices As System.Windows.Forms.Panel
    Friend WithEvents lblAvailableDevices As System.Windows.Forms.Label
    Friend WithEvents ctlEigenschaften As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblAssignedDevices As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlPanelavailable As System.Windows.Forms.Panel


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblAvailableDevices = New System.Windows.Forms.Label
        Me.lblAssignedDevices = New System.Windows.Forms.Label
        Me.ctlEigenschaften = New System.Windows.Forms.PropertyGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.ctlPanelavailable = New System.Windows.Forms.Panel
        Me.cmdShowNetzwerk = New System.Windows.Forms.Button
        Me.ctlPanelavailableDevices = New System.Windows.Forms.Panel
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Size = New System.Drawing.Size(726, 607)
        '
        'Funktion
        '
        Me.Funktion.Size = New System.Drawing.Size(718, 574)
        Me.Funktion.Text = ""
        '
        'Darstellung
        '
        Me.Darstellung.AllowDrop = True
        Me.Darstellung.Controls.Add(Me.ctlPanelavailableDevices)
        Me.Darstellung.Controls.Add(Me.cmdShowNetzwerk)
        Me.Darstellung.Controls.Add(Me.ctlPanelavailable)
        Me.Darstellung.Controls.Add(Me.Label1)
        Me.Darstellung.Controls.Add(Me.ctlEigenschaften)
        Me.Darstellung.Controls.Add(Me.lblAssignedDevices)
        Me.Darstellung.Controls.Add(Me.lblAvailableDevices)
        Me.Darstellung.Size = New System.Drawing.Size(718, 574)
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Location = New System.Drawing.Point(358, 614)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(462, 614)
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(582, 614)
        '
        'lblAvailableDevices
        '
        Me.lblAvailableDevices.Location = New System.Drawing.Point(16, 40)
        Me.lblAvailableDevices.Name = "lblAvailableDevices"
        Me.lblAvailableDevices.Size = New System.Drawing.Size(192, 24)
        Me.lblAvailableDevices.TabIndex = 0
        Me.lblAvailableDevices.Text = "mögliche Peripherie"
        '
        'lblAssignedDevices
        '
        Me.lblAssignedDevices.Location = New System.Drawing.Point(208, 40)
        Me.lblAssignedDevices.Name = "lblAssignedDevices"
        Me.lblAssignedDevices.Size = New System.Drawing.Size(232, 24)
        Me.lblAssignedDevices.TabIndex = 1
        Me.lblAssignedDevices.Text = "vorhandene Peripherie"
        '
        'ctlEigenschaften
        '
        Me.ctlEigenschaften.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlEigenschaften.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlEigenschaften.Location = New System.Drawing.Point(379, 68)
        Me.ctlEigenschaften.Name = "ctlEigenschaften"
        Me.ctlEigenschaften.Size = New System.Drawing.Size(331, 360)
        Me.ctlEigenschaften.TabIndex = 7
        Me.ctlEigenschaften.ToolbarVisible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(376, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Zuweisung durch Ziehen && Ablegen"
        '
        'ctlPanelavailable
        '
        Me.ctlPanelavailable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlPanelavailable.BackColor = System.Drawing.Color.Transparent
        Me.ctlPanelavailable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlPanelavailable.Location = New System.Drawing.Point(192, 32)
        Me.ctlPanelavailable.Name = "ctlPanelavailable"
        Me.ctlPanelavailable.Size = New System.Drawing.Size(8, 526)
        Me.ctlPanelavailable.TabIndex = 9
        '
        'cmdShowNetzwerk
        '
        Me.cmdShowNetzwerk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShowNetzwerk.Location = New System.Drawing.Point(379, 454)
        Me.cmdShowNetzwerk.Name = "cmdShowNetzwerk"
        Me.cmdShowNetzwerk.Size = New System.Drawing.Size(98, 25)
        Me.cmdShowNetzwerk.TabIndex = 11
        Me.cmdShowNetzwerk.Text = "Netzwerk"
        Me.cmdShowNetzwerk.UseVisualStyleBackColor = True
        '
        'ctlPanelavailableDevices
        '
        Me.ctlPanelavailableDevices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlPanelavailableDevices.Location = New System.Drawing.Point(9, 64)
        Me.ctlPanelavailableDevices.Name = "ctlPanelavailableDevices"
        Me.ctlPanelavailableDevices.Size = New System.Drawing.Size(169, 493)
        Me.ctlPanelavailableDevices.TabIndex = 12
        '
        'clsfrmDevicelistEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(742, 660)
        Me.MinimumSize = New System.Drawing.Size(750, 600)
        Me.Name = "clsfrmDevicelistEditor"
        Me.Text = "Peripherie"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
