Partial Class ctlDALRETROTriggerlistEdit
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents ctlTriggerProperties As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblTriggerauswahl As System.Windows.Forms.Label
    Friend WithEvents CtlTriggerliste As ctlStringselector
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlDALRETROTriggerlistEdit))
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.ctlTriggerProperties = New System.Windows.Forms.PropertyGrid
        Me.lblTriggerauswahl = New System.Windows.Forms.Label
        Me.CtlTriggerliste = New ctlStringselector
        Me.SuspendLayout()
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(8, 104)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(96, 32)
        Me.cmdRemove.TabIndex = 11
        Me.cmdRemove.Text = "entfernen"

        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(8, 64)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(96, 32)
        Me.cmdAdd.TabIndex = 10
        Me.cmdAdd.Text = "hinzufügen"
        '
        'ctlTriggerProperties
        '
        Me.ctlTriggerProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlTriggerProperties.HelpVisible = False
        Me.ctlTriggerProperties.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlTriggerProperties.Location = New System.Drawing.Point(344, 8)
        Me.ctlTriggerProperties.Name = "ctlTriggerProperties"
        Me.ctlTriggerProperties.Size = New System.Drawing.Size(272, 344)
        Me.ctlTriggerProperties.TabIndex = 9
        Me.ctlTriggerProperties.ToolbarVisible = False

        '
        'lblTriggerauswahl
        '
        Me.lblTriggerauswahl.Location = New System.Drawing.Point(8, 8)
        Me.lblTriggerauswahl.Name = "lblTriggerauswahl"
        Me.lblTriggerauswahl.Size = New System.Drawing.Size(120, 24)
        Me.lblTriggerauswahl.TabIndex = 7
        Me.lblTriggerauswahl.Text = "Triggerauswahl"

        '
        'CtlTriggerliste
        '
        Me.CtlTriggerliste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlTriggerliste.Auswahlliste = Nothing
        Me.CtlTriggerliste.Editvalue = CType(resources.GetObject("CtlTriggerliste.Editvalue"), System.Collections.ArrayList)
        Me.CtlTriggerliste.Location = New System.Drawing.Point(128, 8)
        Me.CtlTriggerliste.Name = "CtlTriggerliste"
        Me.CtlTriggerliste.SelectedIndex = -1
        Me.CtlTriggerliste.ShowCheckboxes = True
        Me.CtlTriggerliste.ShowOKButton = False
        Me.CtlTriggerliste.Size = New System.Drawing.Size(208, 344)
        Me.CtlTriggerliste.TabIndex = 13

        Me.Controls.Add(Me.CtlTriggerliste)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.ctlTriggerProperties)
        Me.Controls.Add(Me.lblTriggerauswahl)
        Me.Name = "ctlDALRETROTriggerlistEdit"
        Me.Size = New System.Drawing.Size(624, 360)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
