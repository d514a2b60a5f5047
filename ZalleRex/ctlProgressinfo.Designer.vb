Partial Public Class ctlProgressinfo
	Inherits System.Windows.Forms.UserControl

	'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Wird vom Komponenten-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Public WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents ctlTimer As System.Windows.Forms.Timer
	Public WithEvents ctlFortschritt As System.Windows.Forms.ProgressBar
	'Hinweis: Die folgende Prozedur ist f人 den Komponenten-Designer erforderlich.
	'Das Bearbeiten ist mit dem Komponenten-Designer m223glich.
	'Das Bearbeiten mit dem Code-Editor kann zu Fehlfunktionen f人ren.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.lblInfo = New System.Windows.Forms.Label
		Me.ctlFortschritt = New System.Windows.Forms.ProgressBar
		Me.ctlTimer = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout()
		'
		'lblInfo
		'
		Me.lblInfo.AutoSize = True
		Me.lblInfo.Location = New System.Drawing.Point(0, 0)
		Me.lblInfo.Name = "lblInfo"
		Me.lblInfo.Size = New System.Drawing.Size(30, 16)
		Me.lblInfo.TabIndex = 0
		Me.lblInfo.Text = "(info)"
		'
		'ctlFortschritt
		'
		Me.ctlFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ctlFortschritt.Location = New System.Drawing.Point(0, 16)
		Me.ctlFortschritt.Name = "ctlFortschritt"
		Me.ctlFortschritt.Size = New System.Drawing.Size(464, 16)
		Me.ctlFortschritt.TabIndex = 4
		Me.ctlFortschritt.Value = 50
		'
		'ctlTimer
		'
		Me.ctlTimer.Interval = 1000
		'
		'ctlProgressinfo
		'
		Me.Controls.Add(Me.ctlFortschritt)
		Me.Controls.Add(Me.lblInfo)
		Me.Name = "ctlProgressinfo"
		Me.Size = New System.Drawing.Size(464, 32)
		Me.ResumeLayout(False)

	End Sub

End Class
