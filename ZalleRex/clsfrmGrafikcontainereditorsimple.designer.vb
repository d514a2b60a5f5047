<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class clsfrmGrafikcontainereditorsimple
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlGrafikContainerEdit1 = New ZalleRex.ctlGrafikContainerEdit()
        Me.SuspendLayout()
        '
        'CtlGrafikContainerEdit1
        '
        Me.CtlGrafikContainerEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlGrafikContainerEdit1.Location = New System.Drawing.Point(0, 0)
        Me.CtlGrafikContainerEdit1.Name = "CtlGrafikContainerEdit1"
        Me.CtlGrafikContainerEdit1.Size = New System.Drawing.Size(563, 465)
        Me.CtlGrafikContainerEdit1.TabIndex = 1
        '
        'clsfrmGrafikcontainereditorsimple
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 465)
        Me.Controls.Add(Me.CtlGrafikContainerEdit1)
        Me.Name = "clsfrmGrafikcontainereditorsimple"
        Me.Text = "clsfrmGrafikcontainereditorsimple"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlGrafikContainerEdit1 As ZalleRex.ctlGrafikContainerEdit
End Class
