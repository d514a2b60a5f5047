Partial Class clsfrmDALRETROTimerbuttonEditor

    Friend WithEvents CtlTimerlistEdit As ZalleRex.ctlDALRETROTimerlistEdit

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
        Me.CtlTimerlistEdit = New ZalleRex.ctlDALRETROTimerlistEdit
        Me.Funktion.SuspendLayout()
        Me.ctlMainRegister.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        Me.ctlCompleteObject.Size = New System.Drawing.Size(688, 472)
        '
        'Funktion
        '
        Me.Funktion.Controls.Add(Me.CtlTimerlistEdit)
        Me.Funktion.Name = "Funktion"
        Me.Funktion.Size = New System.Drawing.Size(704, 487)
        Me.Funktion.Text = "Timer"
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Name = "ctlMainRegister"
        Me.ctlMainRegister.Size = New System.Drawing.Size(712, 520)
        '
        'Darstellung
        '
        Me.Darstellung.Name = "Darstellung"
        Me.Darstellung.Size = New System.Drawing.Size(704, 487)
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Name = "cmdAbbruch"
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Name = "cmdzwischenspeichern"
        '
        'Full
        '
        Me.Full.Name = "Full"
        '
        'CtlTimerlistEdit
        '
        Me.CtlTimerlistEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlTimerlistEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlTimerlistEdit.Location = New System.Drawing.Point(8, 8)
        Me.CtlTimerlistEdit.Name = "CtlTimerlistEdit"
        Me.CtlTimerlistEdit.Objekttyp = "Timerliste"
        Me.CtlTimerlistEdit.SelectedObject = Nothing
        Me.CtlTimerlistEdit.Size = New System.Drawing.Size(688, 472)
        Me.CtlTimerlistEdit.TabIndex = 0
        Me.CtlTimerlistEdit.Timerbutton = Nothing
        '
        'clsfrmDALRETROTimerbuttonEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 573)
        Me.Name = "clsfrmDALRETROTimerbuttonEditor"
        Me.Text = "Timerbutton"
        Me.Funktion.ResumeLayout(False)
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
