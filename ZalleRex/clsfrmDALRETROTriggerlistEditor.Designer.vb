<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmDALRETROTriggerlisteditor
    Inherits clsfrmBaseEditor

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlDALRETROTriggerlistEdit1 = New ZalleRex.ctlDALRETROTriggerlistEdit()
        Me.ctlMainRegister.SuspendLayout()
        Me.Darstellung.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'Funktion
        '
        Me.Funktion.Text = "<removeTab>"
        Me.Funktion.UseVisualStyleBackColor = True
        '
        'Darstellung
        '
        Me.Darstellung.Controls.Add(Me.CtlDALRETROTriggerlistEdit1)
        Me.Darstellung.Text = "Trigger"
        Me.Darstellung.UseVisualStyleBackColor = True
        '
        'Full
        '
        Me.Full.UseVisualStyleBackColor = True
        '
        'CtlDALRETROTriggerlistEdit1
        '
        Me.CtlDALRETROTriggerlistEdit1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDALRETROTriggerlistEdit1.Location = New System.Drawing.Point(3, 3)
        Me.CtlDALRETROTriggerlistEdit1.Name = "CtlDALRETROTriggerlistEdit1"
        Me.CtlDALRETROTriggerlistEdit1.Objekttyp = "Triggerliste"
        Me.CtlDALRETROTriggerlistEdit1.SelectedObject = Nothing
        Me.CtlDALRETROTriggerlistEdit1.Size = New System.Drawing.Size(666, 472)
        Me.CtlDALRETROTriggerlistEdit1.TabIndex = 0
        '
        'clsfrmDALRETROTriggerlisteditor
        '
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmDALRETROTriggerlisteditor"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Darstellung.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlDALRETROTriggerlistEdit1 As ZalleRex.ctlDALRETROTriggerlistEdit
End Class
