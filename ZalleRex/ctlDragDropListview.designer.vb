Option Strict On
Option Explicit On 

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDragDropListview
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.panel1 = New System.Windows.Forms.Panel
        Me.ctlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ctlInternalListview = New ZalleRex.clsDragDropListview
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.AutoScroll = True
        Me.panel1.Controls.Add(Me.ctlInternalListview)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(748, 150)
        Me.panel1.TabIndex = 3
        '
        'ctlImageList
        '
        Me.ctlImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ctlImageList.ImageSize = New System.Drawing.Size(128, 64)
        Me.ctlImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ctlInternalListview
        '
        Me.ctlInternalListview.Allowreorder = True
        Me.ctlInternalListview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlInternalListview.HideSelection = False
        Me.ctlInternalListview.LabelWrap = False
        Me.ctlInternalListview.LargeImageList = Me.ctlImageList
        Me.ctlInternalListview.Location = New System.Drawing.Point(3, 0)
        Me.ctlInternalListview.MinElementCount = 0
        Me.ctlInternalListview.Name = "ctlInternalListview"
        Me.ctlInternalListview.SeparatorColor = System.Drawing.Color.Red
        Me.ctlInternalListview.Size = New System.Drawing.Size(745, 147)
        Me.ctlInternalListview.TabIndex = 0
        Me.ctlInternalListview.UseCompatibleStateImageBehavior = False
        '
        'ctlDragDropListview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel1)
        Me.Name = "ctlDragDropListview"
        Me.Size = New System.Drawing.Size(748, 150)
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents ctlInternalListview As clsDragDropListview
    Friend WithEvents ctlImageList As System.Windows.Forms.ImageList
End Class
