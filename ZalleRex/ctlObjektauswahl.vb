''' <summary>
''' A user control that shows one file list per object category of the current device next to a
''' directory tree. Clicking an outlook-bar button picks a category, and SetaktFilelistControl hides
''' the previous list, chooses the matching list control and folder from the device's SubDirs, and
''' shows it. Setting Basispfad runs Fill, which first shows only the buttons whose folder entry is
''' user-visible. Double-clicking a folder in the tree repoints the current list. myBasispfad is
''' shared by all these paths, and each one overwrites it.
''' </summary>
Public Class ctlObjektauswahl
    Dim myBasispfad As String
    Private myobjektListTyp As GlobalKonstsVars.eObjektListTyp
    Private aktctlFilelist As ctlFilelistview

Private Sub ctlOutlookBar_ButtonClicked(ByVal sender As System.Object, ByVal e As ZalleRex.OutlookBar.eOutlookBarEventArgs) Handles ctlOutlookBar.ButtonClicked
    Debug.Print(e.Buttontyp.ToString)

    ' The path is reset to the template base first. If the category has no folder entry,
    ' SetaktFilelistControl returns early, and the tree still receives this base path.
    myBasispfad = GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad
    myobjektListTyp = e.Buttontyp
    Me.SetaktFilelistControl()
    ctlDirTree.Basispfad = myBasispfad
End Sub

Public Property aktVorglagetyp() As GlobalKonstsVars.eObjektListTyp
    Get
        Return myobjektListTyp
    End Get
    Set(ByVal value As GlobalKonstsVars.eObjektListTyp)
        myobjektListTyp = value
    End Set
End Property
Private Sub SetaktFilelistControl()

    Dim aktListtyp As GlobalKonstsVars.eObjektListTyp
    Dim aktSubdir As Divers.SubDirEintrag

    If Not aktctlFilelist Is Nothing Then
        aktctlFilelist.Visible = False
    End If
    ' A category unknown to the device leaves the previous list hidden and myBasispfad unchanged.
    If Not GlobalKonstsVars.aktGeraet.SubDirs.ContainsKey(myobjektListTyp) Then
        Exit Sub
    End If

    Select Case myobjektListTyp
        Case GlobalKonstsVars.eObjektListTyp.Bilder
            aktctlFilelist = CtlFilelistBilder
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Bilder)
            ' Bilder, Icon and Multimedia folders are resolved under the template base, for
            ' example "C:\V" plus "Bilder" gives "C:\V\Bilder". The other categories use SubDir as
            ' given. Path.Combine returns SubDir alone when it is rooted.
            Me.myBasispfad = System.IO.Path.Combine(GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad, aktSubdir.SubDir)
        Case GlobalKonstsVars.eObjektListTyp.Buttons
            aktctlFilelist = CtlFilelistButtons
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Buttons)
            Me.myBasispfad = aktSubdir.SubDir
        Case GlobalKonstsVars.eObjektListTyp.Controls
            aktctlFilelist = CtlFilelistControls
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Controls)
            Me.myBasispfad = aktSubdir.SubDir
        Case GlobalKonstsVars.eObjektListTyp.Icon
            aktctlFilelist = CtlFilelistIcon
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Icon)
            Me.myBasispfad = System.IO.Path.Combine(GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad, aktSubdir.SubDir)
        Case GlobalKonstsVars.eObjektListTyp.Multimedia
            aktctlFilelist = CtlFilelistMedia
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Multimedia)
            Me.myBasispfad = System.IO.Path.Combine(GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad, aktSubdir.SubDir)
        Case GlobalKonstsVars.eObjektListTyp.DALRETROSeiten
            aktctlFilelist = CtlFilelistSeiten
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.DALRETROSeiten)
            Me.myBasispfad = aktSubdir.SubDir
        Case GlobalKonstsVars.eObjektListTyp.Gruppen
            aktctlFilelist = CtlFilelistGruppen
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Gruppen)
            Me.myBasispfad = aktSubdir.SubDir
        Case GlobalKonstsVars.eObjektListTyp.Container
            aktctlFilelist = CtlFilelistContainer
            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(GlobalKonstsVars.eObjektListTyp.Container)
            Me.myBasispfad = aktSubdir.SubDir
        Case Else
            MsgBox("objektlisttyp not defined in SetaktFilelistcontrol")
    End Select
    With aktctlFilelist
        ' A list is filled the first time it is shown or when its path changes; otherwise category
        ' switches keep its old contents.
        Dim mustFill As Boolean = Not .isFilled OrElse .Basispfad <> Me.myBasispfad
        .Basispfad = Me.myBasispfad
        If mustFill Then
            .Fill()
        End If
        ' Each category list docks into the same area, so BringToFront puts the chosen one above
        ' its siblings.
        .Dock = DockStyle.Fill
        .Visible = True
        .BringToFront()
    End With
End Sub

Private Sub Fill()
    If GlobalKonstsVars.aktGeraet Is Nothing Then
        Exit Sub
    End If
    Dim aktSubdir As Divers.SubDirEintrag
    ' A button is visible only when its type has a folder entry and that entry is marked
    ' Uservisible. All others are hidden.
    For Each ctlButton As OutlookBarButton In ctlOutlookBar.Buttons
        If GlobalKonstsVars.aktGeraet.SubDirs.ContainsKey(ctlButton.Typ) Then

            aktSubdir = GlobalKonstsVars.aktGeraet.SubDirs(ctlButton.Typ)
            If aktSubdir.Uservisible Then
                ctlButton.Visible = True
            Else
                ctlButton.Visible = False
            End If
        Else
            ctlButton.Visible = False
        End If
    Next
    ' The tree is set after SetaktFilelistControl because that call computes the category's folder
    ' in myBasispfad.
    Me.SetaktFilelistControl()
    ctlDirTree.Basispfad = Me.myBasispfad
    ctlDirTree.Fill()
End Sub

Public Property Basispfad() As String
    Get
        Return myBasispfad
    End Get
    Set(ByVal value As String)
        myBasispfad = value
        ' The DesignMode guard keeps the designer from running Fill, which reads the global device
        ' configuration.
        If Not Me.DesignMode Then
            Me.Fill()
        End If
    End Set
End Property

Private Sub ctlDirTree_DoubleClick(ByVal sender As Object, ByVal e As ZalleRex.ctlDirectoryTree.eObjektTreeEventArgs) Handles ctlDirTree.DoubleClick
    If e.isDirectoryEntry Then
        ' The category stays the same and the list is refilled unconditionally. The next category
        ' switch recomputes the path and replaces this folder.
        myBasispfad = e.SelectedObjectPath
        aktctlFilelist.Basispfad = Me.myBasispfad
        aktctlFilelist.Fill()
    End If
End Sub

    Public Sub New()

        ' These defaults are only stored here. Nothing is filled until Basispfad is set or a
        ' button is clicked.
        myBasispfad = System.Windows.Forms.Application.StartupPath
        myobjektListTyp = GlobalKonstsVars.eObjektListTyp.Icon
        InitializeComponent()
    End Sub
End Class
