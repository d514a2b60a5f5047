Partial Class clsfrmDALRETROShortTimerlistEditor
    Inherits ZalleRex.clsfrmBaseEditor

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CtlShortTimerliste As ZalleRex.ctlDALRETROShortTimerlistEdit

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlShortTimerliste = New ZalleRex.ctlDALRETROShortTimerlistEdit()
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlShortTimerliste)
        '
        'CtlShortTimerliste
        '
        Me.CtlShortTimerliste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlShortTimerliste.Location = New System.Drawing.Point(0, 0)
        Me.CtlShortTimerliste.Name = "CtlShortTimerliste"
        Me.CtlShortTimerliste.Objekttyp = "Timerliste"
        Me.CtlShortTimerliste.SelectedObject = Nothing
        Me.CtlShortTimerliste.Size = New System.Drawing.Size(672, 487)
        Me.CtlShortTimerliste.TabIndex = 0
        Me.CtlShortTimerliste.Timerbutton = Nothing
        '
        'clsfrmDALRETROShortTimerlistEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmDALRETROShortTimerlistEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
