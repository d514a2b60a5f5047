Partial Class clsfrmBusBelastung
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOptimize As System.Windows.Forms.Button
    Friend WithEvents txtIntervall As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ctlChart As AxMSChart20Lib.AxMSChart
    Friend WithEvents cmdShowChart As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmBusBelastung))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdOptimize = New System.Windows.Forms.Button
        Me.txtIntervall = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdShowChart = New System.Windows.Forms.Button
        Me.ctlChart = New AxMSChart20Lib.AxMSChart
        CType(Me.ctlChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Busbelastung durch Statusanfragen"
        '
        'cmdOptimize
        '
        Me.cmdOptimize.Location = New System.Drawing.Point(692, 2)
        Me.cmdOptimize.Name = "cmdOptimize"
        Me.cmdOptimize.Size = New System.Drawing.Size(136, 24)
        Me.cmdOptimize.TabIndex = 2
        Me.cmdOptimize.Text = "optimieren"
        '
        'txtIntervall
        '
        Me.txtIntervall.Location = New System.Drawing.Point(418, 5)
        Me.txtIntervall.Name = "txtIntervall"
        Me.txtIntervall.Size = New System.Drawing.Size(56, 20)
        Me.txtIntervall.TabIndex = 3
        Me.txtIntervall.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(296, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Darstellungszeitraum"
        '
        'cmdShowChart
        '
        Me.cmdShowChart.Location = New System.Drawing.Point(489, 2)
        Me.cmdShowChart.Name = "cmdShowChart"
        Me.cmdShowChart.Size = New System.Drawing.Size(80, 24)
        Me.cmdShowChart.TabIndex = 5
        Me.cmdShowChart.Text = "zeichnen"
        '
        'ctlChart
        '
        Me.ctlChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlChart.DataSource = Nothing
        Me.ctlChart.Location = New System.Drawing.Point(12, 32)
        Me.ctlChart.Name = "ctlChart"
        Me.ctlChart.OcxState = CType(resources.GetObject("ctlChart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlChart.Size = New System.Drawing.Size(819, 408)
        Me.ctlChart.TabIndex = 6
        '
        'clsfrmBusBelastung
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(840, 446)
        Me.Controls.Add(Me.ctlChart)
        Me.Controls.Add(Me.cmdShowChart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtIntervall)
        Me.Controls.Add(Me.cmdOptimize)
        Me.Controls.Add(Me.Label1)
        Me.Name = "clsfrmBusBelastung"
        Me.Text = "BusBelastung"
        CType(Me.ctlChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
