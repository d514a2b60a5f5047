Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsfrmProjekte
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

    Friend WithEvents ctlFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CtlProjektListe As ZalleRex.ctlObjectTree
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ctlFolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.CtlProjektListe = New ZalleRex.ctlObjectTree
        Me.SuspendLayout()
        '
        'CtlProjektListe
        '
        Me.CtlProjektListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlProjektListe.Basispfad = Nothing
        Me.CtlProjektListe.ContextMenue = Nothing
        Me.CtlProjektListe.ExpandMode = ZalleRex.ctlObjectTree.eExpandmode.one
        Me.CtlProjektListe.Lastnode = ""
        Me.CtlProjektListe.Location = New System.Drawing.Point(0, 8)
        Me.CtlProjektListe.Name = "CtlProjektListe"
        Me.CtlProjektListe.ObjektListtyp = GlobalKonstsVars.eObjektListTyp.Projekt
        Me.CtlProjektListe.ShowEmptyDir = False
        Me.CtlProjektListe.ShowFiltercombo = False
        Me.CtlProjektListe.ShowRefreshButton = True
        Me.CtlProjektListe.Size = New System.Drawing.Size(224, 392)
        Me.CtlProjektListe.Suchmuster = New String() {"*.pjt", "*.mod"}
        Me.CtlProjektListe.TabIndex = 10
        '
        'clsfrmProjekte
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 405)
        Me.Controls.Add(Me.CtlProjektListe)
        Me.Name = "clsfrmProjekte"
        Me.Text = "clsfrmProjekte"
        Me.ResumeLayout(False)

    End Sub

End Class
