Partial Class clsfrmEigenschaften

#Region " Vom Windows Form Designer generierter Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmEigenschaften))
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.ctlEigenschaften = New System.Windows.Forms.PropertyGrid
        Me.lblObjekt = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdSpeichern
        '
        resources.ApplyResources(Me.cmdSpeichern, "cmdSpeichern")
        Me.cmdSpeichern.Name = "cmdSpeichern"
        '
        'ctlEigenschaften
        '
        resources.ApplyResources(Me.ctlEigenschaften, "ctlEigenschaften")
        Me.ctlEigenschaften.BackColor = System.Drawing.SystemColors.Control
        Me.ctlEigenschaften.CommandsBackColor = System.Drawing.SystemColors.Desktop
        Me.ctlEigenschaften.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlEigenschaften.Name = "ctlEigenschaften"
        '
        'lblObjekt
        '
        resources.ApplyResources(Me.lblObjekt, "lblObjekt")
        Me.lblObjekt.Name = "lblObjekt"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        '
        'clsfrmEigenschaften
        '
        Me.AcceptButton = Me.cmdSpeichern
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblObjekt)
        Me.Controls.Add(Me.ctlEigenschaften)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.HideOnClose = True
        Me.Name = "clsfrmEigenschaften"
        Me.ShowHint = WeifenLuo.WinFormsUI.Docking.DockState.Float
        Me.ResumeLayout(False)

    End Sub

    'UserControl überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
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

    Public WithEvents cmdSpeichern As System.Windows.Forms.Button
    Public WithEvents ctlEigenschaften As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblObjekt As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

#End Region

End Class
