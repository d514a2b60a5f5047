Partial Public Class ctlDALRETROTimerlistEdit
    Inherits System.Windows.Forms.UserControl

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

    Friend WithEvents cmdRemoveTimer As System.Windows.Forms.Button
    Friend WithEvents cmdAddTimer As System.Windows.Forms.Button
    Friend WithEvents ctlTimerProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblTimerauswahl As System.Windows.Forms.Label
    Friend WithEvents CtlGeraetetimer As ZalleRex.ctlBefehlslistenEditor
    Friend WithEvents cmdCopyTimer As System.Windows.Forms.Button
    Friend WithEvents CtlTimerliste As ZalleRex.ctlStringselector
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlDALRETROTimerlistEdit))
        Me.cmdRemoveTimer = New System.Windows.Forms.Button()
        Me.cmdAddTimer = New System.Windows.Forms.Button()
        Me.ctlTimerProperties = New System.Windows.Forms.PropertyGrid()
        Me.lblTimerauswahl = New System.Windows.Forms.Label()
        Me.CtlGeraetetimer = New ZalleRex.ctlBefehlslistenEditor()
        Me.CtlTimerliste = New ZalleRex.ctlStringselector()
        Me.cmdCopyTimer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdRemoveTimer
        '
        Me.cmdRemoveTimer.Location = New System.Drawing.Point(8, 128)
        Me.cmdRemoveTimer.Name = "cmdRemoveTimer"
        Me.cmdRemoveTimer.Size = New System.Drawing.Size(96, 32)
        Me.cmdRemoveTimer.TabIndex = 11
        Me.cmdRemoveTimer.Text = "entfernen"
        '
        'cmdAddTimer
        '
        Me.cmdAddTimer.Location = New System.Drawing.Point(8, 52)
        Me.cmdAddTimer.Name = "cmdAddTimer"
        Me.cmdAddTimer.Size = New System.Drawing.Size(96, 32)
        Me.cmdAddTimer.TabIndex = 10
        Me.cmdAddTimer.Text = "hinzufügen"
        '
        'ctlTimerProperties
        '
        Me.ctlTimerProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlTimerProperties.HelpVisible = False
        Me.ctlTimerProperties.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlTimerProperties.Location = New System.Drawing.Point(344, 8)
        Me.ctlTimerProperties.Name = "ctlTimerProperties"
        Me.ctlTimerProperties.Size = New System.Drawing.Size(272, 152)
        Me.ctlTimerProperties.TabIndex = 9
        Me.ctlTimerProperties.ToolbarVisible = False
        '
        'lblTimerauswahl
        '
        Me.lblTimerauswahl.Location = New System.Drawing.Point(8, 8)
        Me.lblTimerauswahl.Name = "lblTimerauswahl"
        Me.lblTimerauswahl.Size = New System.Drawing.Size(120, 24)
        Me.lblTimerauswahl.TabIndex = 7
        Me.lblTimerauswahl.Text = "Timerauswahl"
        '
        'CtlGeraetetimer
        '
        Me.CtlGeraetetimer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGeraetetimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlGeraetetimer.Listentyp = ZalleRex.ctlBefehlslistenEditor.eRegisterbeschriftung.nummeriert
        Me.CtlGeraetetimer.Location = New System.Drawing.Point(16, 168)
        Me.CtlGeraetetimer.Name = "CtlGeraetetimer"
        Me.CtlGeraetetimer.SelectedObject = Nothing
        Me.CtlGeraetetimer.Size = New System.Drawing.Size(600, 296)
        Me.CtlGeraetetimer.TabIndex = 12
        '
        'CtlTimerliste
        '
        Me.CtlTimerliste.Auswahlliste = Nothing
        Me.CtlTimerliste.Editvalue = CType(resources.GetObject("CtlTimerliste.Editvalue"), System.Collections.ArrayList)
        Me.CtlTimerliste.Location = New System.Drawing.Point(128, 8)
        Me.CtlTimerliste.Name = "CtlTimerliste"
        Me.CtlTimerliste.SelectedIndex = -1
        Me.CtlTimerliste.ShowCheckboxes = True
        Me.CtlTimerliste.ShowOKButton = False
        Me.CtlTimerliste.Size = New System.Drawing.Size(208, 152)
        Me.CtlTimerliste.TabIndex = 13
        '
        'cmdCopyTimer
        '
        Me.cmdCopyTimer.Location = New System.Drawing.Point(8, 90)
        Me.cmdCopyTimer.Name = "cmdCopyTimer"
        Me.cmdCopyTimer.Size = New System.Drawing.Size(96, 32)
        Me.cmdCopyTimer.TabIndex = 14
        Me.cmdCopyTimer.Text = "kopieren"
        '
        'ctlDALRETROTimerlistEdit
        '
        Me.Controls.Add(Me.cmdCopyTimer)
        Me.Controls.Add(Me.CtlTimerliste)
        Me.Controls.Add(Me.CtlGeraetetimer)
        Me.Controls.Add(Me.cmdRemoveTimer)
        Me.Controls.Add(Me.cmdAddTimer)
        Me.Controls.Add(Me.ctlTimerProperties)
        Me.Controls.Add(Me.lblTimerauswahl)
        Me.Name = "ctlDALRETROTimerlistEdit"
        Me.Size = New System.Drawing.Size(624, 472)
        Me.ResumeLayout(False)

    End Sub

End Class
