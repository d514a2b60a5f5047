Partial Class ctlStringselector
    Inherits System.Windows.Forms.UserControl

#Region " Vom Windows Form Designer generierter Code "

    ' UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents ctlListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ctlStringselector))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Listeneintrag")
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdok = New System.Windows.Forms.Button
        Me.ctlListView = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(152, 0)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(32, 32)
        Me.cmdUp.TabIndex = 1
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(152, 40)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(32, 32)
        Me.cmdDown.TabIndex = 2
        '
        'cmdok
        '
        Me.cmdok.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdok.Location = New System.Drawing.Point(152, 200)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(32, 32)
        Me.cmdok.TabIndex = 3
        Me.cmdok.Text = "ok"
        '
        'ctlListView
        '
        Me.ctlListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ctlListView.CheckBoxes = True
        Me.ctlListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ctlListView.FullRowSelect = True
        Me.ctlListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        ListViewItem1.StateImageIndex = 0
        Me.ctlListView.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.ctlListView.Location = New System.Drawing.Point(0, 0)
        Me.ctlListView.MultiSelect = False
        Me.ctlListView.Name = "ctlListView"
        Me.ctlListView.Size = New System.Drawing.Size(152, 232)
        Me.ctlListView.TabIndex = 4
        Me.ctlListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Einträge"
        Me.ColumnHeader1.Width = 130
        '
        'ctlStringselector
        '
        Me.Controls.Add(Me.ctlListView)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Name = "ctlStringselector"
        Me.Size = New System.Drawing.Size(184, 232)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
