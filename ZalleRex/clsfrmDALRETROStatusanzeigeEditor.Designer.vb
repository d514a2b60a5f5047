Partial Class clsfrmDALRETROStatusanzeigeEditor

    Friend WithEvents ctltooltip As System.Windows.Forms.ToolTip
    Friend WithEvents CtlStAEdit As ZalleRex.ctlStatusanzeigeEdit
    Friend WithEvents CtlStABereich As ZalleRex.ctlStatusbereichEdit
    Friend WithEvents ctlStatusbereicheEdit As ZalleRex.ctlStatusbereicheEdit

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


#Region "Windows Form Designer generated code"


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ctltooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CtlStAEdit = New ZalleRex.ctlStatusanzeigeEdit
        Me.CtlStABereich = New ZalleRex.ctlStatusbereichEdit
        Me.ctlStatusbereicheEdit = New ZalleRex.ctlStatusbereicheEdit
        Me.ctlMainRegister.SuspendLayout()
        Me.Funktion.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Size = New System.Drawing.Size(736, 520)
        '
        'Funktion
        '
        Me.Funktion.Controls.Add(Me.ctlStatusbereicheEdit)
        Me.Funktion.Controls.Add(Me.CtlStABereich)
        Me.Funktion.Size = New System.Drawing.Size(728, 487)
        Me.Funktion.Text = "Bereiche"
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlStAEdit)
        Me.Darstellung.Size = New System.Drawing.Size(728, 487)
        Me.Darstellung.Text = "Anzeige"
        '
        'CtlStAEdit
        '
        Me.CtlStAEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlStAEdit.Location = New System.Drawing.Point(8, 8)
        Me.CtlStAEdit.Name = "CtlStAEdit"
        Me.CtlStAEdit.SelectedObject = Nothing
        Me.CtlStAEdit.Size = New System.Drawing.Size(672, 472)
        Me.CtlStAEdit.TabIndex = 0
        '
        'CtlStABereich
        '
        Me.CtlStABereich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlStABereich.Location = New System.Drawing.Point(16, 120)
        Me.CtlStABereich.Name = "CtlStABereich"
        Me.CtlStABereich.SelectedObject = Nothing
        Me.CtlStABereich.ShowInternalPreview = False
        Me.CtlStABereich.Size = New System.Drawing.Size(704, 344)
        Me.CtlStABereich.TabIndex = 63
        '
        'ctlStatusbereicheEdit
        '
        Me.ctlStatusbereicheEdit.AnzeigeQuelle = Nothing
        Me.ctlStatusbereicheEdit.Bereiche = Nothing
        Me.ctlStatusbereicheEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlStatusbereicheEdit.Location = New System.Drawing.Point(8, 8)
        Me.ctlStatusbereicheEdit.Name = "ctlStatusbereicheEdit"
        Me.ctlStatusbereicheEdit.Size = New System.Drawing.Size(670, 112)
        Me.ctlStatusbereicheEdit.TabIndex = 64
        '
        'clsfrmDALRETROStatusanzeigeEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 573)
        Me.Name = "clsfrmDALRETROStatusanzeigeEditor"
        Me.Text = "Statusanzeige"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Funktion.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
