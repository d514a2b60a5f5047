Partial Class clsfrmBefehlslisteneditor
    Inherits ZalleRex.clsfrmBaseEditor

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Designerunterstützung - Ändern Sie nicht den Inhalt der Methode
    'mit dem Code-Editor.
    Friend WithEvents CtlBefehlsliste As ZalleRex.ctlBefehlslistenEditor
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CtlBefehlsliste = New ZalleRex.ctlBefehlslistenEditor
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.ctlMainRegister.SuspendLayout()
        Me.SuspendLayout()
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlBefehlsliste)
        Me.Darstellung.Name = "Darstellung"
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Name = "ctlCompleteObject"
        '
        'Funktion
        '
        Me.Funktion.Name = "Funktion"
        '
        'Full
        '
        Me.Full.Name = "Full"
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Name = "ctlMainRegister"
        '
        'CtlBefehlsliste
        '
        Me.CtlBefehlsliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBefehlsliste.Listentyp = ZalleRex.ctlBefehlslistenEditor.eRegisterbeschriftung.nummeriert
        Me.CtlBefehlsliste.Location = New System.Drawing.Point(8, 8)
        Me.CtlBefehlsliste.Name = "CtlBefehlsliste"
        Me.CtlBefehlsliste.SelectedObject = Nothing
        Me.CtlBefehlsliste.Size = New System.Drawing.Size(656, 472)
        Me.CtlBefehlsliste.TabIndex = 0
        '
        'clsfrmBefehlslisteneditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmBefehlslisteneditor"
        Me.Text = "Befehlsliste"
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ctlMainRegister.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
