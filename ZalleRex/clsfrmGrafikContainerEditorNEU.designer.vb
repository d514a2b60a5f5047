<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class clsfrmGrafikContainerEditor
    Inherits ZalleRex.clsfrmBaseEditor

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
        Me.CtlGrafikContainerEdit1 = New ZalleRex.ctlGrafikContainerEdit
        Me.ctlMainRegister.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlMainRegister
        '
        Me.ctlMainRegister.Location = New System.Drawing.Point(36, 536)
        Me.ctlMainRegister.Size = New System.Drawing.Size(347, 32)
        '
        'Funktion
        '
        Me.Funktion.Size = New System.Drawing.Size(60, 20)
        '
        'ctlCompleteObject
        '
        Me.ctlCompleteObject.Size = New System.Drawing.Size(760, 472)
        '
        'Darstellung
        '
        Me.Darstellung.Size = New System.Drawing.Size(339, 0)
        '
        'Full
        '
        Me.Full.Size = New System.Drawing.Size(60, 20)
        '
        'cmdzwischenspeichern
        '
        Me.cmdzwischenspeichern.Location = New System.Drawing.Point(440, 536)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(544, 536)
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(664, 536)
        '
        'CtlGrafikContainerEdit1
        '
        Me.CtlGrafikContainerEdit1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlGrafikContainerEdit1.Location = New System.Drawing.Point(1, 3)
        Me.CtlGrafikContainerEdit1.Name = "CtlGrafikContainerEdit1"
        Me.CtlGrafikContainerEdit1.Size = New System.Drawing.Size(799, 527)
        Me.CtlGrafikContainerEdit1.TabIndex = 24
        '
        'clsfrmGrafikContainerEditor
        '
        Me.ClientSize = New System.Drawing.Size(800, 573)
        Me.Controls.Add(Me.CtlGrafikContainerEdit1)
        Me.Name = "clsfrmGrafikContainerEditor"
        Me.Controls.SetChildIndex(Me.CtlGrafikContainerEdit1, 0)
        Me.Controls.SetChildIndex(Me.ctlMainRegister, 0)
        Me.Controls.SetChildIndex(Me.cmdAbbruch, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.cmdzwischenspeichern, 0)
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlGrafikContainerEdit1 As ZalleRex.ctlGrafikContainerEdit

End Class
