Partial Class clsfrmQuickInfo
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent
#Region " Vom Windows Form Designer generierter Code "

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents ctlWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents ctlContextmenue As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuReloadStylsheet As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctlWebBrowser = New System.Windows.Forms.WebBrowser
        Me.ctlContextmenue = New System.Windows.Forms.ContextMenu
        Me.mnuReloadStylsheet = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'ctlWebBrowser
        '
        Me.ctlWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ctlWebBrowser.Name = "ctlWebBrowser"
        Me.ctlWebBrowser.Size = New System.Drawing.Size(776, 206)
        Me.ctlWebBrowser.TabIndex = 0
        Me.ctlWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'ctlContextmenue
        '
        Me.ctlContextmenue.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReloadStylsheet})
        '
        'mnuReloadStylsheet
        '
        Me.mnuReloadStylsheet.Index = 0
        Me.mnuReloadStylsheet.Text = "Reload Stylesheet"
        '
        'clsfrmQuickInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(776, 206)
        Me.ContextMenu = Me.ctlContextmenue
        Me.Controls.Add(Me.ctlWebBrowser)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.HideOnClose = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "clsfrmQuickInfo"
        Me.Text = "QuickInfo"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
