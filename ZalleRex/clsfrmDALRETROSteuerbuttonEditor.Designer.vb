Partial Class clsfrmDALRETROSteuerbuttonEditor

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlTastenereignis As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents CtlBefehlsliste As ZalleRex.ctlBefehlslistenEditor

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


#Region "Windows Form Designer generated code"

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ctlTastenereignis = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.CtlBefehlsliste = New ZalleRex.ctlBefehlslistenEditor
        Me.ctlMainRegister.SuspendLayout()
        Me.Funktion.SuspendLayout()
        Me.Full.SuspendLayout()
        Me.ctlTastenereignis.SuspendLayout()
        Me.SuspendLayout()
        '
        'Funktion
        '
        Me.Funktion.Controls.Add(Me.CtlBefehlsliste)
        Me.Funktion.Controls.Add(Me.Label1)
        Me.Funktion.Controls.Add(Me.ctlTastenereignis)
        Me.Funktion.Text = "Ziele"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Tastenereignis :"
        '
        'ctlTastenereignis
        '
        Me.ctlTastenereignis.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.ctlTastenereignis.Controls.Add(Me.TabPage5)
        Me.ctlTastenereignis.Controls.Add(Me.TabPage6)
        Me.ctlTastenereignis.Controls.Add(Me.TabPage7)
        Me.ctlTastenereignis.Location = New System.Drawing.Point(184, 8)
        Me.ctlTastenereignis.Name = "ctlTastenereignis"
        Me.ctlTastenereignis.SelectedIndex = 0
        Me.ctlTastenereignis.Size = New System.Drawing.Size(352, 32)
        Me.ctlTastenereignis.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.ctlTastenereignis.TabIndex = 45
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 32)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(344, 0)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "kurz"
        '
        'TabPage6
        '
        Me.TabPage6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage6.Location = New System.Drawing.Point(4, 32)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(344, 0)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "lang"
        Me.TabPage6.Visible = False
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 32)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(344, 0)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "los"
        Me.TabPage7.Visible = False
        '
        'CtlBefehlsliste
        '
        Me.CtlBefehlsliste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlBefehlsliste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlBefehlsliste.Listentyp = ZalleRex.ctlBefehlslistenEditor.eRegisterbeschriftung.nummeriert
        Me.CtlBefehlsliste.Location = New System.Drawing.Point(8, 43)
        Me.CtlBefehlsliste.Name = "CtlBefehlsliste"
        Me.CtlBefehlsliste.SelectedObject = Nothing
        Me.CtlBefehlsliste.Size = New System.Drawing.Size(656, 421)
        Me.CtlBefehlsliste.TabIndex = 47
        '
        'clsfrmDALRETROSteuerbuttonEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 573)
        Me.Name = "clsfrmDALRETROSteuerbuttonEditor"
        Me.Text = "Steuerbutton"
        Me.ctlMainRegister.ResumeLayout(False)
        Me.Funktion.ResumeLayout(False)
        Me.Full.ResumeLayout(False)
        Me.ctlTastenereignis.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
