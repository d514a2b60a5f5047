Partial Class clsfrmDALRETROTimerlistEditor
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

    Friend WithEvents CtlTimerliste As ZalleRex.ctlDALRETROTimerlistEdit

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlTimerliste = New ZalleRex.ctlDALRETROTimerlistEdit()
        Me.Darstellung.SuspendLayout()
        Me.ctlMainRegister.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlTimerliste)
        Me.Darstellung.Name = "Darstellung"
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Name = "ctlMainRegister"
        '
        'Funktion
        '
        Me.Funktion.Name = "Funktion"
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        '
        'Full
        '
        Me.Full.Name = "Full"
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Name = "cmdzwischenspeichern"
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Name = "cmdAbbruch"
        '
        'CtlTimerliste
        '
        Me.CtlTimerliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlTimerliste.Location = New System.Drawing.Point(8, 8)
        Me.CtlTimerliste.Name = "CtlTimerliste"
        Me.CtlTimerliste.Objekttyp = "Timerliste"
        Me.CtlTimerliste.SelectedObject = Nothing
        Me.CtlTimerliste.Size = New System.Drawing.Size(656, 464)
        Me.CtlTimerliste.TabIndex = 0
        Me.CtlTimerliste.Timerbutton = Nothing
        '
        'clsfrmDALRETROTimerlistEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmDALRETROTimerlistEditor"
        Me.Darstellung.ResumeLayout(False)
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
