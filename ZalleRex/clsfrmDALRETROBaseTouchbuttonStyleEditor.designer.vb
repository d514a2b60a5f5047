Partial Class clsfrmDALRETROBaseTouchbuttonStyleEditor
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
    Friend WithEvents CtlTouchbuttonStyle As ZalleRex.ctlTouchbuttonStyleEdit

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlTouchbuttonStyle = New ZalleRex.ctlTouchbuttonStyleEdit()
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Size = New System.Drawing.Size(676, 505)
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlTouchbuttonStyle)
        Me.Darstellung.Size = New System.Drawing.Size(668, 472)
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Location = New System.Drawing.Point(344, 529)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(448, 529)
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(568, 529)
        '
        'CtlTouchbuttonStyle
        '
        Me.CtlTouchbuttonStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlTouchbuttonStyle.Location = New System.Drawing.Point(8, 16)
        Me.CtlTouchbuttonStyle.Name = "CtlTouchbuttonStyle"
        Me.CtlTouchbuttonStyle.SelectedObject = Nothing
        Me.CtlTouchbuttonStyle.Size = New System.Drawing.Size(652, 225)
        Me.CtlTouchbuttonStyle.TabIndex = 0
        '
        'clsfrmDALRETROBaseTouchbuttonStyleEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(692, 566)
        Me.MinimumSize = New System.Drawing.Size(700, 370)
        Me.Name = "clsfrmDALRETROBaseTouchbuttonStyleEditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
