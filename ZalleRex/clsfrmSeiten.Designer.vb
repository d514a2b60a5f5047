Partial Class clsfrmSeiten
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
    Friend WithEvents frVorschau As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents frSeiten As System.Windows.Forms.Panel
    Friend WithEvents cmdAddSeite As System.Windows.Forms.Button
    Friend WithEvents CtlSeitenliste As ZalleRex.ctlObjectTree
    Friend WithEvents ctlSeitenvorschau As WELRONEX.MetaDraw.MetaDraw
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.frVorschau = New System.Windows.Forms.Panel
        Me.ctlSeitenvorschau = New WELRONEX.MetaDraw.MetaDraw
        Me.cmdAddSeite = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.frSeiten = New System.Windows.Forms.Panel
        Me.CtlSeitenliste = New ZalleRex.ctlObjectTree
        Me.frVorschau.SuspendLayout()
        CType(Me.ctlSeitenvorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frSeiten.SuspendLayout()
        Me.SuspendLayout()
        '
        'frVorschau
        '
        Me.frVorschau.Controls.Add(Me.ctlSeitenvorschau)
        Me.frVorschau.Controls.Add(Me.cmdAddSeite)
        Me.frVorschau.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.frVorschau.Location = New System.Drawing.Point(0, 357)
        Me.frVorschau.Name = "frVorschau"
        Me.frVorschau.Size = New System.Drawing.Size(208, 104)
        Me.frVorschau.TabIndex = 5
        '
        'ctlSeitenvorschau
        '
        Me.ctlSeitenvorschau.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlSeitenvorschau.Location = New System.Drawing.Point(64, 8)
        Me.ctlSeitenvorschau.Name = "ctlSeitenvorschau"
        Me.ctlSeitenvorschau.Size = New System.Drawing.Size(136, 88)
        Me.ctlSeitenvorschau.TabIndex = 2
        Me.ctlSeitenvorschau.TextVAlign = WELRONEX.MetaDraw.TextVAlign.Center
        Me.ctlSeitenvorschau.WarningForUnsupportedOperatingSystem = False
        '
        'cmdAddSeite
        '
        Me.cmdAddSeite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddSeite.Location = New System.Drawing.Point(8, 72)
        Me.cmdAddSeite.Name = "cmdAddSeite"
        Me.cmdAddSeite.Size = New System.Drawing.Size(48, 24)
        Me.cmdAddSeite.TabIndex = 1
        Me.cmdAddSeite.Text = "neu"
        Me.cmdAddSeite.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 349)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(208, 8)
        Me.Splitter1.TabIndex = 6
        Me.Splitter1.TabStop = False
        '
        'frSeiten
        '
        Me.frSeiten.Controls.Add(Me.CtlSeitenliste)
        Me.frSeiten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frSeiten.Location = New System.Drawing.Point(0, 0)
        Me.frSeiten.Name = "frSeiten"
        Me.frSeiten.Size = New System.Drawing.Size(208, 349)
        Me.frSeiten.TabIndex = 7
        '
        'CtlSeitenliste
        '
        Me.CtlSeitenliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlSeitenliste.BackColor = System.Drawing.SystemColors.Control
        Me.CtlSeitenliste.Basispfad = ""
        Me.CtlSeitenliste.ExpandMode = ZalleRex.ctlObjectTree.eExpandmode.all
        Me.CtlSeitenliste.Lastnode = "Witzend"
        Me.CtlSeitenliste.Location = New System.Drawing.Point(0, 0)
        Me.CtlSeitenliste.Name = "CtlSeitenliste"
        Me.CtlSeitenliste.ObjektListtyp = ZalleRex.GlobalKonstsVars.eObjektListTyp.DALRETROSeiten
        Me.CtlSeitenliste.ShowEmptyDir = False
        Me.CtlSeitenliste.ShowFiltercombo = False
        Me.CtlSeitenliste.ShowRefreshButton = True
        Me.CtlSeitenliste.Size = New System.Drawing.Size(208, 344)
        Me.CtlSeitenliste.Suchmuster = New String() {"*.pge", "*.pgx", "*.mod"}
        Me.CtlSeitenliste.TabIndex = 3
        '
        'clsfrmSeiten
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(208, 461)
        Me.Controls.Add(Me.frSeiten)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.frVorschau)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideOnClose = True
        Me.Name = "clsfrmSeiten"
        Me.Text = "clsfrmSeiten"
        Me.frVorschau.ResumeLayout(False)
        CType(Me.ctlSeitenvorschau, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frSeiten.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
