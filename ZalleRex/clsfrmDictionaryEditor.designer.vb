<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmDictionaryEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlListeEintraege = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTexteintrag = New System.Windows.Forms.TextBox()
        Me.cmdAddnew = New System.Windows.Forms.Button()
        Me.ctlWerteintrag = New System.Windows.Forms.NumericUpDown()
        Me.cmdDeleteEntry = New System.Windows.Forms.Button()
        Me.cmdSelectfromList = New System.Windows.Forms.Button()
        Me.ctlPanelEdit = New System.Windows.Forms.Panel()
        Me.ctlcontextmenu = New System.Windows.Forms.ContextMenu()
        Me.mnubearbeiten = New System.Windows.Forms.MenuItem()
        CType(Me.ctlWerteintrag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlPanelEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlListeEintraege
        '
        Me.ctlListeEintraege.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlListeEintraege.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ctlListeEintraege.ContextMenu = Me.ctlcontextmenu
        Me.ctlListeEintraege.LabelEdit = True
        Me.ctlListeEintraege.Location = New System.Drawing.Point(8, 16)
        Me.ctlListeEintraege.Name = "ctlListeEintraege"
        Me.ctlListeEintraege.Size = New System.Drawing.Size(296, 176)
        Me.ctlListeEintraege.TabIndex = 0
        Me.ctlListeEintraege.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Text"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Wert"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(316, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(88, 32)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "ok"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(316, 64)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 32)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "abbrechen"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Text"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Wert"
        '
        'txtTexteintrag
        '
        Me.txtTexteintrag.AutoSize = False
        Me.txtTexteintrag.Location = New System.Drawing.Point(112, 8)
        Me.txtTexteintrag.Name = "txtTexteintrag"
        Me.txtTexteintrag.Size = New System.Drawing.Size(152, 24)
        Me.txtTexteintrag.TabIndex = 5
        Me.txtTexteintrag.Text = ""
        '
        'cmdAddnew
        '
        Me.cmdAddnew.Location = New System.Drawing.Point(112, 72)
        Me.cmdAddnew.Name = "cmdAddnew"
        Me.cmdAddnew.Size = New System.Drawing.Size(88, 24)
        Me.cmdAddnew.TabIndex = 7
        Me.cmdAddnew.Text = "hinzufügen"
        '
        'ctlWerteintrag
        '
        Me.ctlWerteintrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlWerteintrag.Location = New System.Drawing.Point(112, 40)
        Me.ctlWerteintrag.Name = "ctlWerteintrag"
        Me.ctlWerteintrag.Size = New System.Drawing.Size(88, 22)
        Me.ctlWerteintrag.TabIndex = 8
        '
        'cmdDeleteEntry
        '
        Me.cmdDeleteEntry.Location = New System.Drawing.Point(208, 72)
        Me.cmdDeleteEntry.Name = "cmdDeleteEntry"
        Me.cmdDeleteEntry.Size = New System.Drawing.Size(88, 24)
        Me.cmdDeleteEntry.TabIndex = 9
        Me.cmdDeleteEntry.Text = "löschen"
        '
        'cmdSelectfromList
        '
        Me.cmdSelectfromList.Location = New System.Drawing.Point(272, 8)
        Me.cmdSelectfromList.Name = "cmdSelectfromList"
        Me.cmdSelectfromList.Size = New System.Drawing.Size(24, 24)
        Me.cmdSelectfromList.TabIndex = 10
        Me.cmdSelectfromList.Text = "..."
        '
        'ctlPanelEdit
        '
        Me.ctlPanelEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlPanelEdit.Controls.Add(Me.Label2)
        Me.ctlPanelEdit.Controls.Add(Me.txtTexteintrag)
        Me.ctlPanelEdit.Controls.Add(Me.cmdAddnew)
        Me.ctlPanelEdit.Controls.Add(Me.ctlWerteintrag)
        Me.ctlPanelEdit.Controls.Add(Me.cmdDeleteEntry)
        Me.ctlPanelEdit.Controls.Add(Me.cmdSelectfromList)
        Me.ctlPanelEdit.Controls.Add(Me.Label1)
        Me.ctlPanelEdit.Location = New System.Drawing.Point(0, 192)
        Me.ctlPanelEdit.Name = "ctlPanelEdit"
        Me.ctlPanelEdit.Size = New System.Drawing.Size(312, 104)
        Me.ctlPanelEdit.TabIndex = 11
        '
        'ctlcontextmenu
        '
        Me.ctlcontextmenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnubearbeiten})
        '
        'mnubearbeiten
        '
        Me.mnubearbeiten.Index = 0
        Me.mnubearbeiten.Text = "bearbeiten"
        '
        'clsfrmDictionaryEditor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(412, 302)
        Me.Controls.Add(Me.ctlPanelEdit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ctlListeEintraege)
        Me.MinimumSize = New System.Drawing.Size(420, 320)
        Me.Name = "clsfrmDictionaryEditor"
        Me.Text = "clsfrmDictionaryEditor"
        CType(Me.ctlWerteintrag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlPanelEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ctlListeEintraege As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTexteintrag As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddnew As System.Windows.Forms.Button
    Friend WithEvents ctlWerteintrag As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdDeleteEntry As System.Windows.Forms.Button
    Friend WithEvents cmdSelectfromList As System.Windows.Forms.Button
    Friend WithEvents ctlPanelEdit As System.Windows.Forms.Panel
    Friend WithEvents ctlcontextmenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnubearbeiten As System.Windows.Forms.MenuItem

End Class
