<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmAllgemein
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ctlCreateOptions As System.Windows.Forms.PropertyGrid

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TempListViewItem1 As System.Windows.Forms.ListViewItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsfrmAllgemein))
        TempListViewItem1 = New System.Windows.Forms.ListViewItem("(dummy)")
        Me.ctlOEMLogo = New System.Windows.Forms.PictureBox
        Me.lblOEMURL = New System.Windows.Forms.LinkLabel
        Me.cmdneuesProjekt = New System.Windows.Forms.Button
        Me.ctlErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ctlFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdCreaetGeraetAusgabe = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ctlProjektliste = New System.Windows.Forms.ListView
        Me.Bezeichnung = New System.Windows.Forms.ColumnHeader
        Me.ctlGeraeteListe = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdDeleteGeraet = New System.Windows.Forms.Button
        Me.cmdDeleteProjekt = New System.Windows.Forms.Button
        Me.cmdAktualisieren = New System.Windows.Forms.Button
        Me.cmdTransmitGeraet = New System.Windows.Forms.Button
        Me.cmdSelectAllGeraete = New System.Windows.Forms.Button
        Me.cmdDeselectAllGeraete = New System.Windows.Forms.Button
        Me.cmdOpenGeraet = New System.Windows.Forms.Button
        Me.cmdCreaeteDoku = New System.Windows.Forms.Button
        Me.ctlTransmitOptions = New System.Windows.Forms.PropertyGrid
        Me.cmdUpdateFirmware = New System.Windows.Forms.Button
        Me.cmdSupportEmail = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboGeraetetypen = New System.Windows.Forms.ComboBox
        Me.cmdneuesGeraet = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ctlCreateOptions = New System.Windows.Forms.PropertyGrid
        CType(Me.ctlOEMLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlOEMLogo
        '
        Me.ctlOEMLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlOEMLogo.Image = CType(resources.GetObject("ctlOEMLogo.Image"), System.Drawing.Image)
        Me.ctlOEMLogo.Location = New System.Drawing.Point(8, 490)
        Me.ctlOEMLogo.Name = "ctlOEMLogo"
        Me.ctlOEMLogo.Size = New System.Drawing.Size(239, 136)
        Me.ctlOEMLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ctlOEMLogo.TabIndex = 0
        Me.ctlOEMLogo.TabStop = False
        '
        'lblOEMURL
        '
        Me.lblOEMURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblOEMURL.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOEMURL.Location = New System.Drawing.Point(5, 624)
        Me.lblOEMURL.Name = "lblOEMURL"
        Me.lblOEMURL.Size = New System.Drawing.Size(232, 24)
        Me.lblOEMURL.TabIndex = 1
        Me.lblOEMURL.TabStop = True
        Me.lblOEMURL.Text = "www.vendor.example"
        '
        'cmdneuesProjekt
        '
        Me.cmdneuesProjekt.Location = New System.Drawing.Point(8, 23)
        Me.cmdneuesProjekt.Name = "cmdneuesProjekt"
        Me.cmdneuesProjekt.Size = New System.Drawing.Size(128, 32)
        Me.cmdneuesProjekt.TabIndex = 5
        Me.cmdneuesProjekt.Text = "neues Projekt..."
        '
        'ctlErrorProvider
        '
        Me.ctlErrorProvider.ContainerControl = Me
        '
        'cmdCreaetGeraetAusgabe
        '
        Me.cmdCreaetGeraetAusgabe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreaetGeraetAusgabe.Enabled = False
        Me.cmdCreaetGeraetAusgabe.Location = New System.Drawing.Point(3, 4)
        Me.cmdCreaetGeraetAusgabe.Name = "cmdCreaetGeraetAusgabe"
        Me.cmdCreaetGeraetAusgabe.Size = New System.Drawing.Size(128, 32)
        Me.cmdCreaetGeraetAusgabe.TabIndex = 6
        Me.cmdCreaetGeraetAusgabe.Text = "Gerät erstellen"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Projektliste"
        '
        'ctlProjektliste
        '
        Me.ctlProjektliste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlProjektliste.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Bezeichnung})
        Me.ctlProjektliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlProjektliste.HideSelection = False
        Me.ctlProjektliste.Items.AddRange(New System.Windows.Forms.ListViewItem() {TempListViewItem1})
        Me.ctlProjektliste.Location = New System.Drawing.Point(8, 95)
        Me.ctlProjektliste.Name = "ctlProjektliste"
        Me.ctlProjektliste.Size = New System.Drawing.Size(208, 264)
        Me.ctlProjektliste.TabIndex = 8
        Me.ctlProjektliste.UseCompatibleStateImageBehavior = False
        Me.ctlProjektliste.View = System.Windows.Forms.View.Details
        '
        'Bezeichnung
        '
        Me.Bezeichnung.Text = "Bezeichnung"
        Me.Bezeichnung.Width = 200
        '
        'ctlGeraeteListe
        '
        Me.ctlGeraeteListe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ctlGeraeteListe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ctlGeraeteListe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlGeraeteListe.HideSelection = False
        Me.ctlGeraeteListe.Location = New System.Drawing.Point(268, 95)
        Me.ctlGeraeteListe.Name = "ctlGeraeteListe"
        Me.ctlGeraeteListe.Size = New System.Drawing.Size(433, 264)
        Me.ctlGeraeteListe.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ctlGeraeteListe.TabIndex = 9
        Me.ctlGeraeteListe.UseCompatibleStateImageBehavior = False
        Me.ctlGeraeteListe.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Bezeichnung"
        Me.ColumnHeader1.Width = 224
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Typ"
        Me.ColumnHeader2.Width = 202
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(268, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "enthaltene Geräte"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(222, 192)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 32)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'cmdDeleteGeraet
        '
        Me.cmdDeleteGeraet.Image = CType(resources.GetObject("cmdDeleteGeraet.Image"), System.Drawing.Image)
        Me.cmdDeleteGeraet.Location = New System.Drawing.Point(612, 23)
        Me.cmdDeleteGeraet.Name = "cmdDeleteGeraet"
        Me.cmdDeleteGeraet.Size = New System.Drawing.Size(32, 32)
        Me.cmdDeleteGeraet.TabIndex = 14
        '
        'cmdDeleteProjekt
        '
        Me.cmdDeleteProjekt.Image = CType(resources.GetObject("cmdDeleteProjekt.Image"), System.Drawing.Image)
        Me.cmdDeleteProjekt.Location = New System.Drawing.Point(184, 23)
        Me.cmdDeleteProjekt.Name = "cmdDeleteProjekt"
        Me.cmdDeleteProjekt.Size = New System.Drawing.Size(32, 32)
        Me.cmdDeleteProjekt.TabIndex = 15
        '
        'cmdAktualisieren
        '
        Me.cmdAktualisieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAktualisieren.Location = New System.Drawing.Point(8, 365)
        Me.cmdAktualisieren.Name = "cmdAktualisieren"
        Me.cmdAktualisieren.Size = New System.Drawing.Size(128, 32)
        Me.cmdAktualisieren.TabIndex = 16
        Me.cmdAktualisieren.Text = "Liste aktualisieren"
        '
        'cmdTransmitGeraet
        '
        Me.cmdTransmitGeraet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTransmitGeraet.Location = New System.Drawing.Point(244, 4)
        Me.cmdTransmitGeraet.Name = "cmdTransmitGeraet"
        Me.cmdTransmitGeraet.Size = New System.Drawing.Size(128, 32)
        Me.cmdTransmitGeraet.TabIndex = 18
        Me.cmdTransmitGeraet.Text = "Gerät übertragen"
        '
        'cmdSelectAllGeraete
        '
        Me.cmdSelectAllGeraete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectAllGeraete.Location = New System.Drawing.Point(546, 365)
        Me.cmdSelectAllGeraete.Name = "cmdSelectAllGeraete"
        Me.cmdSelectAllGeraete.Size = New System.Drawing.Size(48, 21)
        Me.cmdSelectAllGeraete.TabIndex = 19
        Me.cmdSelectAllGeraete.Text = "alle"
        Me.cmdSelectAllGeraete.Visible = False
        '
        'cmdDeselectAllGeraete
        '
        Me.cmdDeselectAllGeraete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeselectAllGeraete.Location = New System.Drawing.Point(600, 365)
        Me.cmdDeselectAllGeraete.Name = "cmdDeselectAllGeraete"
        Me.cmdDeselectAllGeraete.Size = New System.Drawing.Size(48, 21)
        Me.cmdDeselectAllGeraete.TabIndex = 20
        Me.cmdDeselectAllGeraete.Text = "keine"
        Me.cmdDeselectAllGeraete.Visible = False
        '
        'cmdOpenGeraet
        '
        Me.cmdOpenGeraet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenGeraet.Location = New System.Drawing.Point(275, 365)
        Me.cmdOpenGeraet.Name = "cmdOpenGeraet"
        Me.cmdOpenGeraet.Size = New System.Drawing.Size(128, 32)
        Me.cmdOpenGeraet.TabIndex = 25
        Me.cmdOpenGeraet.Text = "öffnen..."
        '
        'cmdCreaeteDoku
        '
        Me.cmdCreaeteDoku.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreaeteDoku.Location = New System.Drawing.Point(275, 612)
        Me.cmdCreaeteDoku.Name = "cmdCreaeteDoku"
        Me.cmdCreaeteDoku.Size = New System.Drawing.Size(118, 34)
        Me.cmdCreaeteDoku.TabIndex = 26
        Me.cmdCreaeteDoku.Text = "Dokumentation erstellen"
        '
        'ctlTransmitOptions
        '
        Me.ctlTransmitOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlTransmitOptions.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlTransmitOptions.Location = New System.Drawing.Point(244, 42)
        Me.ctlTransmitOptions.Name = "ctlTransmitOptions"
        Me.ctlTransmitOptions.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlTransmitOptions.Size = New System.Drawing.Size(209, 159)
        Me.ctlTransmitOptions.TabIndex = 30
        Me.ctlTransmitOptions.ToolbarVisible = False
        '
        'cmdUpdateFirmware
        '
        Me.cmdUpdateFirmware.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateFirmware.Location = New System.Drawing.Point(409, 612)
        Me.cmdUpdateFirmware.Name = "cmdUpdateFirmware"
        Me.cmdUpdateFirmware.Size = New System.Drawing.Size(118, 34)
        Me.cmdUpdateFirmware.TabIndex = 29
        Me.cmdUpdateFirmware.Text = "Firmwareupdate"
        '
        'cmdSupportEmail
        '
        Me.cmdSupportEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSupportEmail.Location = New System.Drawing.Point(546, 612)
        Me.cmdSupportEmail.Name = "cmdSupportEmail"
        Me.cmdSupportEmail.Size = New System.Drawing.Size(118, 34)
        Me.cmdSupportEmail.TabIndex = 28
        Me.cmdSupportEmail.Text = "Email an support"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cboGeraetetypen)
        Me.GroupBox2.Controls.Add(Me.cmdneuesGeraet)
        Me.GroupBox2.Location = New System.Drawing.Point(272, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 64)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "neues Gerät"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "verfügbare Gerätetypen :"
        '
        'cboGeraetetypen
        '
        Me.cboGeraetetypen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGeraetetypen.DropDownWidth = 170
        Me.cboGeraetetypen.Location = New System.Drawing.Point(8, 32)
        Me.cboGeraetetypen.Name = "cboGeraetetypen"
        Me.cboGeraetetypen.Size = New System.Drawing.Size(176, 21)
        Me.cboGeraetetypen.TabIndex = 29
        '
        'cmdneuesGeraet
        '
        Me.cmdneuesGeraet.Location = New System.Drawing.Point(192, 21)
        Me.cmdneuesGeraet.Name = "cmdneuesGeraet"
        Me.cmdneuesGeraet.Size = New System.Drawing.Size(120, 32)
        Me.cmdneuesGeraet.TabIndex = 28
        Me.cmdneuesGeraet.Text = "neues Gerät anlegen"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ctlCreateOptions, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCreaetGeraetAusgabe, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ctlTransmitOptions, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdTransmitGeraet, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(272, 403)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 165.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 204)
        Me.TableLayoutPanel1.TabIndex = 30
        '
        'ctlCreateOptions
        '
        Me.ctlCreateOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlCreateOptions.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.ctlCreateOptions.Location = New System.Drawing.Point(3, 42)
        Me.ctlCreateOptions.Name = "ctlCreateOptions"
        Me.ctlCreateOptions.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.ctlCreateOptions.Size = New System.Drawing.Size(208, 159)
        Me.ctlCreateOptions.TabIndex = 31
        Me.ctlCreateOptions.ToolbarVisible = False
        '
        'clsfrmAllgemein
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(746, 662)
        Me.Controls.Add(Me.cmdCreaeteDoku)
        Me.Controls.Add(Me.cmdUpdateFirmware)
        Me.Controls.Add(Me.cmdSupportEmail)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdOpenGeraet)
        Me.Controls.Add(Me.cmdDeselectAllGeraete)
        Me.Controls.Add(Me.cmdSelectAllGeraete)
        Me.Controls.Add(Me.cmdAktualisieren)
        Me.Controls.Add(Me.cmdDeleteProjekt)
        Me.Controls.Add(Me.cmdDeleteGeraet)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ctlGeraeteListe)
        Me.Controls.Add(Me.ctlProjektliste)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdneuesProjekt)
        Me.Controls.Add(Me.ctlOEMLogo)
        Me.Controls.Add(Me.lblOEMURL)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "clsfrmAllgemein"
        Me.Text = "clsfrmUebersicht"
        CType(Me.ctlOEMLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlOEMLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblOEMURL As System.Windows.Forms.LinkLabel
    Friend WithEvents ctlErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents ctlFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdneuesProjekt As System.Windows.Forms.Button
    Friend WithEvents cmdCreaetGeraetAusgabe As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlProjektliste As System.Windows.Forms.ListView
    Friend WithEvents Bezeichnung As System.Windows.Forms.ColumnHeader
    Public WithEvents ctlGeraeteListe As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDeleteGeraet As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteProjekt As System.Windows.Forms.Button
    Friend WithEvents cmdAktualisieren As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdTransmitGeraet As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAllGeraete As System.Windows.Forms.Button
    Friend WithEvents cmdDeselectAllGeraete As System.Windows.Forms.Button
    Friend WithEvents cmdOpenGeraet As System.Windows.Forms.Button
    Friend WithEvents cmdCreaeteDoku As System.Windows.Forms.Button
    Friend WithEvents cmdSupportEmail As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateFirmware As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboGeraetetypen As System.Windows.Forms.ComboBox
    Friend WithEvents cmdneuesGeraet As System.Windows.Forms.Button
    Friend WithEvents ctlTransmitOptions As System.Windows.Forms.PropertyGrid
End Class
