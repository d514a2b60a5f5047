Partial Class clsfrmDALRETROBaseButtonEditor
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
    Friend WithEvents ctlStBEdit As ZalleRex.ctlTouchbuttonEdit

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlStBEdit = New ZalleRex.ctlTouchbuttonEdit
        Me.Full.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.ctlMainRegister.SuspendLayout()
        Me.SuspendLayout()
        '
        'Full
        '
        Me.Full.Name = "Full"
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.ctlStBEdit)
        Me.Darstellung.Name = "Darstellung"
        Me.Darstellung.Text = "Darstellung"
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        '
        'Funktion
        '
        Me.Funktion.Name = "Funktion"
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Name = "ctlMainRegister"
        '
        'ctlStBEdit
        '
        Me.ctlStBEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlStBEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlStBEdit.Location = New System.Drawing.Point(8, 8)
        Me.ctlStBEdit.Name = "ctlStBEdit"
        Me.ctlStBEdit.SelectedObject = Nothing
        Me.ctlStBEdit.Size = New System.Drawing.Size(656, 472)
        Me.ctlStBEdit.TabIndex = 0
        '
        'clsfrmDALRETROBaseButtonEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 573)
        Me.Name = "clsfrmDALRETROBaseButtonEditor"
        Me.Full.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.ctlMainRegister.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
