<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlAudio
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdStopSound As System.Windows.Forms.Button
    Friend WithEvents cmdPlaySound As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdStopSound = New System.Windows.Forms.Button
        Me.cmdPlaySound = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdStopSound
        '
        Me.cmdStopSound.Location = New System.Drawing.Point(0, 48)
        Me.cmdStopSound.Name = "cmdStopSound"
        Me.cmdStopSound.Size = New System.Drawing.Size(40, 24)
        Me.cmdStopSound.TabIndex = 10
        Me.cmdStopSound.Text = "Stop"
        '
        'cmdPlaySound
        '
        Me.cmdPlaySound.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmdPlaySound.ImageIndex = 3
        Me.cmdPlaySound.Location = New System.Drawing.Point(0, 0)
        Me.cmdPlaySound.Name = "cmdPlaySound"
        Me.cmdPlaySound.Size = New System.Drawing.Size(40, 40)
        Me.cmdPlaySound.TabIndex = 9
        Me.cmdPlaySound.Text = "Play"
        '
        'ctlAudio
        '
        Me.Controls.Add(Me.cmdStopSound)
        Me.Controls.Add(Me.cmdPlaySound)
        Me.Name = "ctlAudio"
        Me.Size = New System.Drawing.Size(48, 80)
        Me.ResumeLayout(False)

    End Sub
End Class
