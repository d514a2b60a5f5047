' Shows the files and subfolders under a base folder as a tree that fills itself lazily. The files
' shown are limited by wildcard patterns taken from the chosen object list type, and clicks, keys
' and menu commands on nodes become events that carry the node's path and name. Fill clears the
' tree and lists the top level through EnumerateChildren; each folder node gets a blank
' placeholder child, which BeforeExpand replaces with the real listing the first time the node
' opens. The image index also marks the node kind: 0 and 1 are folders, 2 to 4 are files. aktNode,
' set on MouseDown or on keyboard selection, is the node that the menu and drag handlers act on.
Imports System.ComponentModel

<DefaultEvent("NodeClicked")> Partial Public Class ctlObjectTree

    Private myBasisPfad As String
    ''' <summary>
    ''' Client point of the last MouseDown; MouseMove compares against it to decide when a drag
    ''' starts.
    ''' </summary>
    Private Mousedownposition As Point
    ''' <summary>
    ''' Effect for which the current drag cursor was built; GiveFeedback rebuilds the cursor only
    ''' when the effect differs, and MouseMove resets it to All at drag start so the first feedback
    ''' builds one.
    ''' </summary>
    Private aktDrageffekt As DragDropEffects = DragDropEffects.All
    ''' <summary>
    ''' Icon handle from Bitmap.GetHicon behind the current drag cursor, or zero when none is held;
    ''' it must be passed to DestroyIcon once the cursor is no longer needed.
    ''' </summary>
    Private myDragIcon As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Frees the icon handle that Bitmap.GetHicon made for the drag cursor. user32 is there on
    ''' Windows only, so elsewhere (Mono) nothing is called.
    ''' </summary>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        Return DestroyIconWin32(hIcon)
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="DestroyIcon")> _
    Private Shared Function DestroyIconWin32(ByVal hIcon As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' all expands the whole tree after Fill; one collapses the other top-level nodes when one is
    ''' expanded; multiple leaves them open. Both one and multiple make Fill reopen the last
    ''' top-level node.
    ''' </summary>
    Public Enum eExpandmode As Integer
        multiple
        one
        all
    End Enum
    ''' <summary>
    ''' Selects which context-menu item EnableMenuItem or DisableMenuItem switches.
    ''' </summary>
    Public Enum eMenueEintrag
        neu
        delete
        rename
        open
    End Enum
    Private myExpandmode As eExpandmode = eExpandmode.one
    ''' <summary>
    ''' Index of the top-level node last expanded or reopened by Fill, or -1 when unknown; the
    ''' Lastnode getter prefers it over mylastnode.
    ''' </summary>
    Private lastnodeIndex As Integer = -1
    ''' <summary>
    ''' Name given through Lastnode; Fill searches the top-level nodes for it when lastnodeIndex is
    ''' -1 or out of range.
    ''' </summary>
    Private mylastnode As String = ""

    ''' <summary>
    ''' Its Created and Renamed events refill the tree on the UI thread; the Basispfad setter
    ''' switches its events on or off.
    ''' </summary>
    Private WithEvents myFilewatcher As System.IO.FileSystemWatcher

    Private myobjektListTyp As GlobalKonstsVars.eObjektListTyp = GlobalKonstsVars.eObjektListTyp.Projekt


    ''' <summary>
    ''' One pattern array per list type; SetSuchmuster points mySuchmuster at one of these arrays,
    ''' and EnumerateChildren queries each pattern in turn.
    ''' </summary>
    Private mySuchmusterProjekt() As String = {"*.pjt", "*.mod"}
    Private mySuchmusterIcon() As String = {"*.ico"}
    Private mySuchmusterButtons() As String = {"*.stb", "*.sta", "*.nav", "*.tmr"}
    Private mySuchmusterBilder() As String = {"*.bmp", "*.jpg", "*.wmf", "*.gif", "*.png"}
    Private mySuchmusterMedia() As String = {"*.wav"}
    Private mySuchmusterDALRETROSeiten() As String = {"*.pge", "*.pgx", "*.mod"}
    ''' <summary>
    ''' Starts with the project patterns to match the default list type Projekt.
    ''' </summary>
    Private mySuchmuster() As String = mySuchmusterProjekt
    Private FilewatcherFilter As String = ""
    ''' <summary>
    ''' When False, a subfolder is listed only if it directly contains a file matching a pattern.
    ''' </summary>
    Private myShowEmptyDir As Boolean = True

    Public Event DoubleClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    Public Event NodeClicked(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    ''' <summary>
    ''' Raised on every MouseDown over a node with the context menu that holds mnuNew, and True for
    ''' folder nodes, so the host can adjust the menu before it shows.
    ''' </summary>
    Public Event SetContextmenu(ByVal Menue As ContextMenu, ByVal isDirectory As Boolean)
    Public Event MenuNewClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    Public Event MenuDeleteClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    Public Event MenuRenameClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    Public Event MenuOpenClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs)
    Public Event ListeFilled()

    ''' <summary>
    ''' Node under the last MouseDown, or the node selected by keyboard; Nothing after a click on
    ''' empty space.
    ''' </summary>
    Public aktNode As TreeNode
    ''' <summary>
    ''' Init must run after InitializeComponent because it fills cboFilter, which the designer code
    ''' creates.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent() Aufruf hinzu

        Init()
    End Sub


    ''' <summary>
    ''' Das Verzeichnis auf Basis dessen die Objekte angezeigt werden.
    ''' </summary>
    ''' <value>Basispfad des Objektverzeichnisses</value>
    ''' <returns>Aktuell eingestellter Pfad</returns>
    Public Property Basispfad() As String
        Get
            Return myBasisPfad
        End Get
        Set(ByVal Value As String)
            myBasisPfad = Value
            ' Watcher events are on whenever a path is set, even an empty one, although Fill does
            ' nothing for an empty path.
            Dim newval As Boolean = True
            If myBasisPfad Is Nothing Then newval = False
            If Not (myFilewatcher Is Nothing) Then myFilewatcher.EnableRaisingEvents = newval
        End Set
    End Property

    ''' <summary>
    ''' Legt fest, ob leere Verzeichnisse (also Projektverzeichnisse) in der Liste angezeigt werden sollen.
    ''' </summary>
    ''' <remarks>Falls in einem Verzeichnis ein Dateityp gesucht wird, der nicht diesem Suchmuster entspricht wird der Inhalt des Verzeichnisses in der Objektliste als leer angesehen.</remarks>
    Public Property ShowEmptyDir() As Boolean
        Get
            Return myShowEmptyDir
        End Get
        Set(ByVal Value As Boolean)
            myShowEmptyDir = Value
        End Set
    End Property
    ''' <summary>
    ''' Gibt den aktuell selektierten Knoten zurück.
    ''' </summary>
    Public ReadOnly Property SelectedNode() As TreeNode
        Get
            Return Me.ctlListeObjekte.SelectedNode
        End Get
    End Property

    ''' <summary>
    ''' Das verwendete ContextMenu
    ''' </summary>
    Public Property ContextMenue() As Menu
        Get
            Return Me.ctlContextMenu
        End Get
        Set(ByVal Value As Menu)
            Me.ctlContextMenu = Value
        End Set
    End Property
    ''' <summary>
    ''' Legt den Objektlistentyp fest. Bestimmt das verwendete Suchmuster, welches die angezeigten Dateien einschränkt.
    ''' (Icons,Bilder, Projektdateien, DALRETRO-Seiten)
    ''' </summary>
    ''' <value>eObjektlistenTyp</value>
    ''' <returns>Aktueller Typ</returns>
    Public Property ObjektListtyp() As GlobalKonstsVars.eObjektListTyp
        Get
            Return myobjektListTyp
        End Get
        Set(ByVal Value As GlobalKonstsVars.eObjektListTyp)
            myobjektListTyp = Value
            ' The patterns and the tree follow only through cboFilter's SelectedIndexChanged
            ' handler, which calls SetSuchmuster; if the combo already shows this value, no change
            ' event fires and nothing is refilled.
            cboFilter.SelectedItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Das Suchmuster für die anzuzeigenden Dateien. Das Suchmuster wird automatisch durch die Einstellung Objektlistentyp gesetzt. 
    ''' Hier kann es explizit auch eingestellt werden.
    ''' </summary>
    ''' <value>Das Suchmuster in der Form eines Arrays: Dim suchmuster() as string= {"*.pjt", "*.mod"}</value>
    ''' <returns>Aktuell eingestelltes Suchmuster</returns>
    Public Property Suchmuster() As String()
        Get
            Return mySuchmuster
        End Get
        Set(ByVal Value As String())
            ' Setting patterns directly does not refill; call Fill afterwards. The next list type
            ' change replaces them again.
            mySuchmuster = Value
        End Set
    End Property
    ''' <summary>
    ''' Legt fest, ob der RefreshButton angezeigt wird.
    ''' </summary>
    ''' <value>Anzeigen / Verstecken</value>
    ''' <returns>Aktuelle Einstellung</returns>
    Public Property ShowRefreshButton() As Boolean
        Get
            Return cmdrefill.Visible
        End Get
        Set(ByVal Value As Boolean)
            cmdrefill.Visible = Value
            ' Both layout setters share one rule: if the button or the combo is visible, the tree
            ' ends 5 pixels above cmdrefill's top; otherwise it takes the control's height minus
            ' 1.
            If Value Or (ShowFiltercombo = True) Then
                Me.ctlListeObjekte.Height = (Me.cmdrefill.Top - Me.ctlListeObjekte.Top) - 5
            Else
                Me.ctlListeObjekte.Height = Me.Height - 1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Legt fest, ob der Kombobox mit den Objektlistentypen angezeigt wird.
    ''' </summary>
    ''' <value>Anzeigen / Verstecken</value>
    ''' <returns>Aktuelle Einstellung</returns>
    Public Property ShowFiltercombo() As Boolean
        Get
            Return cboFilter.Visible
        End Get
        Set(ByVal Value As Boolean)
            cboFilter.Visible = Value
            If Value Or (ShowRefreshButton = True) Then
                Me.ctlListeObjekte.Height = (Me.cmdrefill.Top - Me.ctlListeObjekte.Top) - 5
            Else
                Me.ctlListeObjekte.Height = Me.Height - 1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Legt fest, ob bei Anklicken eines Knoten dieser ausgeklappt wird (one) oder nicht (multiple).
    ''' </summary>
    ''' <value>multiple/one</value>
    ''' <returns>Aktuell gültiger Wert</returns>
    Public Property ExpandMode() As eExpandmode
        Get
            Return myExpandmode
        End Get
        Set(ByVal Value As eExpandmode)
            myExpandmode = Value
        End Set
    End Property

    ''' <summary>
    ''' Am oberen Knoten wird der Name des zuletzt geöffneten Projekts gespeichert.
    ''' </summary>
    ''' <value>Neuer Name</value>
    ''' <returns>Aktueller Name</returns>
    Public Property Lastnode() As String
        Get
            ' When a top-level index is known, the live node's text wins over the stored name, so
            ' the value follows the node the user last expanded.
            If Not lastnodeIndex < 0 Then
                Return Me.ctlListeObjekte.Nodes(lastnodeIndex).Text
            Else
                Return mylastnode
            End If
        End Get
        Set(ByVal Value As String)
            ' Only the name is stored; it takes effect on the next Fill, and only when
            ' lastnodeIndex is -1 or out of range.
            mylastnode = Value
        End Set
    End Property

    ''' <summary>
    ''' Initialisiert bzw. aktualisiert die Objektliste.
    ''' </summary>
    Public Sub Fill()

        ' In Visual Basic, Nothing compares equal to "", so Fill also returns when no base path
        ' was ever set.
        If myBasisPfad = "" Then Exit Sub
        ' Errors while clearing are ignored so that the listing still runs.
        Try : Me.ctlListeObjekte.Nodes.Clear()
        Catch ex As Exception
        End Try
        EnumerateChildren(Me.ctlListeObjekte)

        Select Case myExpandmode
            Case eExpandmode.all
                Me.ctlListeObjekte.ExpandAll()
            Case Else
                ' Example: lastnodeIndex is 5 but the refilled tree has only 3 top-level nodes, so
                ' it is reset to -1 and the nodes are searched by name. Every node whose text
                ' matches is expanded, and the index of the last match is kept.
                If lastnodeIndex >= 0 And lastnodeIndex < ctlListeObjekte.Nodes.Count Then

                    Me.ctlListeObjekte.Nodes(lastnodeIndex).ExpandAll()
                Else
                    lastnodeIndex = -1
                    For Each knt As Windows.Forms.TreeNode In Me.ctlListeObjekte.Nodes
                        If knt.Text = mylastnode Then
                            knt.ExpandAll()

                            lastnodeIndex = knt.Index

                        End If
                    Next
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Captions the controls, then loads the list types into cboFilter in the order they appear
    ''' there.
    ''' </summary>
    Private Sub Init()
        'Komponenten und Tastenkürzel beschriften
        Try
            ' Captioning errors are ignored so the control still builds.
            Divers.SetControlsBeschriftung(Me, Nothing, "")
        Catch ex As Exception

        End Try

        With Me.cboFilter.Items
            .Clear()
            .Add(GlobalKonstsVars.eObjektListTyp.Icon)
            .Add(GlobalKonstsVars.eObjektListTyp.Bilder)
            .Add(GlobalKonstsVars.eObjektListTyp.DALRETROSeiten)
            .Add(GlobalKonstsVars.eObjektListTyp.Projekt)
            .Add(GlobalKonstsVars.eObjektListTyp.Multimedia)
            .Add(GlobalKonstsVars.eObjektListTyp.Buttons)

        End With

    End Sub
    ''' <summary>
    ''' Setzt das Suchmuster und abhängig davon auch den Objektlistentyp. (Icons,Bilder, Projektdateien, DALRETRO-Seiten)
    ''' </summary>
    ''' <param name="Typ">Der Objektlistentyp</param>
    Private Sub SetSuchmuster(ByVal Typ As GlobalKonstsVars.eObjektListTyp)
        ' The list type is stored even if none of the cases match; in that case the previous
        ' patterns stay.
        myobjektListTyp = Typ
        Select Case Typ
            Case eObjektListTyp.Icon : mySuchmuster = mySuchmusterIcon
            Case eObjektListTyp.Bilder : mySuchmuster = mySuchmusterBilder
            Case eObjektListTyp.Projekt : mySuchmuster = mySuchmusterProjekt
            Case eObjektListTyp.DALRETROSeiten : mySuchmuster = mySuchmusterDALRETROSeiten
            Case eObjektListTyp.Multimedia : mySuchmuster = mySuchmusterMedia
            Case eObjektListTyp.Buttons : mySuchmuster = mySuchmusterButtons

        End Select
        ' The top-level nodes differ between list types, so the old index is dropped and Fill
        ' reopens the last node by name through mylastnode.
        lastnodeIndex = -1
        Fill()
    End Sub

    ''' <summary>
    ''' Füllt die Objektliste.
    ''' </summary>
    ''' <param name="oParent">Je nach gewünschter Listenhierarchie( 1 oder mehre Ebenen) entweder TreeView (f. alle Ebenen) oder TreeNode(Eine Ebene) </param>
    Private Sub EnumerateChildren(ByVal oParent As Object)

        '2. bestimme das aktuelle Verzeichnis
        'Die Funktion wird zunächst mit dem primären Knoten aufgerufen. Danach wird rekursiv immer mit dem übergebenen Projektverzeichnis aufgerufen
        Dim sBasisPfad As String = myBasisPfad

        'Es können Objekte aus unterschiedlichen Pfaden angezeigt werden:
        Select Case myobjektListTyp
            Case eObjektListTyp.Bilder : sBasisPfad = IO.Path.Combine(sBasisPfad, "Bilder")
            Case eObjektListTyp.Icon : sBasisPfad = IO.Path.Combine(sBasisPfad, "Icons")
            Case eObjektListTyp.Multimedia : sBasisPfad = IO.Path.Combine(sBasisPfad, "Media")

            Case Else
        End Select

        ' oParent is late bound, so Nodes resolves at run time for both the TreeView and a
        ' TreeNode. FullPath joins node texts with the tree's path separator, giving the subfolder
        ' path relative to the list root.
        If TypeOf (oParent) Is TreeNode Then
            sBasisPfad = sBasisPfad & "\" & oParent.FullPath
        End If
        ' Example: for Bilder and a node whose FullPath is Sub1\Sub2, the folder listed is
        ' base\Bilder\Sub1\Sub2\.
        Dim olistVerzeichnis As New System.IO.DirectoryInfo(sBasisPfad & "\")

        '3. Listet zunächst alle übergebangenebenen Dateien im AktVerz. auf, die dem Suchmuster entsprechen.
        Dim aktsuchmuster As String
        Dim allOK As Boolean = True
        Try

            For Each aktsuchmuster In mySuchmuster
                ' Files are added pattern by pattern, so the tree groups them by pattern and does
                ' not sort them across patterns.
                For Each oaktdatei As System.IO.FileInfo In olistVerzeichnis.GetFiles(aktsuchmuster)
                    Dim newNode As New TreeNode()
                    newNode.Text = System.IO.Path.GetFileNameWithoutExtension(oaktdatei.Name)
                    Dim extension As String = oaktdatei.Extension.ToLower
                    ' .mod files get image 3, .pjt files image 4 and all other files image 2.
                    ' Every file index is 2 or more, which the handlers read as a file, and Tag
                    ' keeps the full path.
                    If extension = ".mod" Then
                        newNode.ImageIndex = 3
                        newNode.SelectedImageIndex = 3
                    ElseIf extension = ".pjt" Then
                        newNode.ImageIndex = 4
                        newNode.SelectedImageIndex = 4
                    Else
                        newNode.ImageIndex = 2
                        newNode.SelectedImageIndex = 2
                    End If
                    newNode.Tag = oaktdatei.FullName
                    oParent.Nodes.Add(newNode)

                Next
            Next


        Catch ex As System.IO.DirectoryNotFoundException
        Catch ex As Exception
            MsgBox("Cannot list files in " & _
                    sBasisPfad & ": " & ex.ToString)
        End Try
        '4. aller Unterverzeichnisse speichern.
        'und zu allen vorhandenen Subverzeichnissen ein Verzeichnisknoten im Verzeichnisbaum erzeugen.
        Try
            ' Folder names are compared in lower case, so an Autobackup folder is skipped in any
            ' letter case.
            For Each oVerz As System.IO.DirectoryInfo In olistVerzeichnis.GetDirectories
                If Not oVerz.Name.ToLower = "autobackup" Then
                    ' allOK starts True and changes only inside this check, so with ShowEmptyDir
                    ' on every folder is listed. Only files directly in the folder count, not
                    ' files in its subfolders.
                    If Not myShowEmptyDir Then
                        'Es soll geprüft werden, ob  das Verzeichnis wenigstens eine Datei der 1. Kategorie beinhaltet
                        allOK = False
                        For Each aktsuchmuster In mySuchmuster
                            If oVerz.GetFiles(aktsuchmuster).Length > 0 Then allOK = True
                        Next
                    End If
                    If allOK Then
                        Dim newNode As New TreeNode()
                        newNode.Text = oVerz.Name
                        newNode.ImageIndex = 0
                        newNode.SelectedImageIndex = 0
                        newNode.Tag = oVerz.FullName
                        oParent.Nodes.Add(newNode)
                        ' The blank child gives the node an expand sign without reading the
                        ' folder; BeforeExpand recognizes it as a sole child with empty text.
                        ' Empty folders therefore show the sign until first opened.
                        newNode.Nodes.Add("")
                    End If
                End If
            Next
        Catch ex As System.IO.DirectoryNotFoundException
            MsgBox("Cannot list folders of " & _
                    sBasisPfad & ": " & ex.ToString)
        End Try

    End Sub

    Private Sub ctlListeObjekte_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ctlListeObjekte.BeforeExpand
        ' Image 2 marks a plain file, which never gets children, so there is nothing to fill.
        If e.Node.ImageIndex = 2 Then Exit Sub

        'Verkompliziert, weil alle darunterliegenden Leveln aufgefüllt werden müssen. 
        Try
            ' A single child with empty text is the placeholder from EnumerateChildren; once it is
            ' replaced, later expansions keep the loaded children.
            If e.Node.GetNodeCount(False) = 1 And _
                e.Node.Nodes(0).Text = "" Then
                e.Node.Nodes(0).Remove()
                EnumerateChildren(e.Node)

            End If
        Catch ex As Exception
            MsgBox("Unable to expand " + e.Node.FullPath + ": " + _
                   ex.ToString)
        End Try
        ' The open-folder image 1 is set only when the node has children, so an empty folder keeps
        ' image 0.
        If e.Node.GetNodeCount(False) > 0 Then e.Node.ImageIndex = 1
        If e.Node.GetNodeCount(False) > 0 Then e.Node.SelectedImageIndex = 1

        ' Only expand actions on top-level nodes record lastnodeIndex. In mode one, every other
        ' top-level node, compared by FullPath, is collapsed.
        If e.Action = TreeViewAction.Expand Then
            If e.Node.Parent Is Nothing Then
                lastnodeIndex = e.Node.Index
                If myExpandmode = eExpandmode.one Then
                    For Each knt As TreeNode In ctlListeObjekte.Nodes
                        If Not knt.FullPath = e.Node.FullPath Then knt.Collapse()
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores the closed-folder image that BeforeExpand changed to 1.
    ''' </summary>
    Private Sub ctlListeObjekte_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ctlListeObjekte.BeforeCollapse
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub
    Private Sub ctlObjectTree_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Menu items added through AddMenuNew before Load are cleared here, so the host must add
        ' them after the control has loaded.
        ClearMenuNew()
    End Sub

    Public Sub ClearMenuNew()
        mnuNew.MenuItems.Clear()
    End Sub
    ''' <summary>
    ''' erzeugt einen neuen Menüpunkt in der unterGruppe neues Objekt erzeugen.
    ''' </summary>
    ''' <param name="Bezeichnung">Bezeichnung des Objektes</param>
    Public Sub AddMenuNew(ByVal Bezeichnung As String)
        ' Every added item is routed to mnuNewItem_Click; the host tells the items apart by the
        ' MenuItem passed as sender.
        mnuNew.MenuItems.Add(Bezeichnung, AddressOf Me.mnuNewItem_Click)
    End Sub

    Private Sub cmdrefill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdrefill.Click
        Fill()
    End Sub

    Private Sub ctlListeObjekte_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlListeObjekte.DoubleClick
        Dim args As eObjektTreeEventArgs
        If ctlListeObjekte.SelectedNode Is Nothing Then Exit Sub
        ' Only file nodes raise DoubleClick; on a folder, the double-click just toggles expansion.
        If ctlListeObjekte.SelectedNode.ImageIndex >= 2 Then
            args = New eObjektTreeEventArgs(False, CStr(ctlListeObjekte.SelectedNode.Tag), ctlListeObjekte.SelectedNode.Text)
            RaiseEvent DoubleClick(Me, args)
        End If
    End Sub

#Region "Filewatcherauslistung"
    Private Sub myFilewatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles myFilewatcher.Created
        ' Watcher events arrive on another thread, so Invoke runs Fill on the tree's UI thread and
        ' waits for it. Each create or rename refills the whole tree.
        ctlListeObjekte.Invoke(New _Fill(AddressOf Fill))
    End Sub
    Private Sub myFilewatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles myFilewatcher.Renamed

        ctlListeObjekte.Invoke(New _Fill(AddressOf Fill))

    End Sub
    Private Sub myFilewatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles myFilewatcher.Deleted

    End Sub
    Private Delegate Sub _Fill()
#End Region

#Region "Ereignishandler"

    Private Sub mnuNewItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim args As eObjektTreeEventArgs
        ' Acts on the node under the last MouseDown; an image index below 2 marks a folder, so
        ' isDirectoryEntry is True.
        If aktNode.ImageIndex < 2 Then
            args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)

        Else : args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)

        End If
        RaiseEvent MenuNewClick(sender, args)

    End Sub
    ''' <summary>
    ''' Handelt Rechts-Klick auf Verzeichnis oder Datei. Je nach Typ werden die entsprechenden Menuepunkte gesetzt.
    ''' </summary>
    ''' <param name="sender">Objekt-Liste</param>
    ''' <param name="e">enthält hier einzig die Information, welche Maustaste gedrückt wurde bzw. den Node der angeklickt wurde.</param>
    Private Sub ctlListeObjekte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlListeObjekte.MouseDown
        Debug.WriteLine("ObjectTree.Mousedown")
        ' Stored for the drag threshold check in MouseMove.
        Mousedownposition.X = e.X
        Mousedownposition.Y = e.Y
        ' Any mouse button sets aktNode, so the context-menu commands act on the node under the
        ' right-click.
        aktNode = ctlListeObjekte.GetNodeAt(e.X, e.Y)
        If Not (aktNode Is Nothing) Then

            If aktNode.ImageIndex < 2 Then 'Knoten kann zum löschen selektiert werden
                RaiseEvent SetContextmenu(mnuNew.GetContextMenu, True)
            Else
                RaiseEvent SetContextmenu(mnuNew.GetContextMenu, False)
            End If
            mnuNew.Enabled = True
        Else
            ' After a click on empty space, new, delete and rename are switched off while open
            ' keeps its state; the host switches items back on through EnableMenuItem.
            mnuNew.Enabled = False
            mnuDeleteObjekt.Enabled = False
            mnuRenameObjekt.Enabled = False
        End If
        ' Pumped once node and menu are set: under Mono a quick right-click shows the menu in here.
        Application.DoEvents()
    End Sub

    Private Sub mnuDeleteObjekt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteObjekt.Click
        Dim args As eObjektTreeEventArgs
        ' Same folder-or-file rule as the other menu commands: an image index below 2 marks a
        ' folder.
        If aktNode.ImageIndex < 2 Then
            args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)
        Else : args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)
        End If
        RaiseEvent MenuDeleteClick(sender, args)
    End Sub

    Private Sub mnuRenameObjekt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameObjekt.Click
        Dim args As eObjektTreeEventArgs
        If aktNode.ImageIndex < 2 Then
            args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)
        Else : args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)
        End If
        RaiseEvent MenuRenameClick(sender, args)
    End Sub

    Private Sub mnuopenObjekt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuopenObjekt.Click
        Dim args As eObjektTreeEventArgs
        ' Open returns without an event when no node lies under the last MouseDown.
        If aktNode Is Nothing Then Exit Sub
        If aktNode.ImageIndex < 2 Then
            args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)
        Else : args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)
        End If
        RaiseEvent MenuOpenClick(sender, args)
    End Sub
    ''' <summary>
    ''' Refresh
    ''' </summary>
    Public Overrides Sub Refresh()
        ' Rebuilds the tree from disk before the normal repaint.
        Fill()
        MyBase.Refresh()
    End Sub
#Region "Drag und Drop - Behandlung"
    Private Sub ctlListeObjekte_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ctlListeObjekte.AfterSelect
        Debug.WriteLine("ObjectTree.Afterselect")
        Dim args As eObjektTreeEventArgs
        ' Only keyboard selection raises NodeClicked here; mouse selection gets its event from
        ' MouseUp, so each selection reports once.
        If e.Action = TreeViewAction.ByKeyboard Then
            aktNode = ctlListeObjekte.SelectedNode
            If aktNode.ImageIndex < 2 Then
                args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)
            Else
                args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)
            End If
            Debug.WriteLine("before nodeclicked in Afterselect")

            RaiseEvent NodeClicked(Me, args)
        Else
        End If
    End Sub

    Public Sub EnableMenuItem(ByVal item As eMenueEintrag)
        Select Case item
            Case eMenueEintrag.delete : mnuDeleteObjekt.Enabled = True
            Case eMenueEintrag.neu : mnuNew.Enabled = True
            Case eMenueEintrag.rename : mnuRenameObjekt.Enabled = True
            Case eMenueEintrag.open : mnuopenObjekt.Enabled = True
        End Select
    End Sub

    Public Sub DisableMenuItem(ByVal item As eMenueEintrag)
        Select Case item
            Case eMenueEintrag.delete : mnuDeleteObjekt.Enabled = False
            Case eMenueEintrag.neu : mnuNew.Enabled = False
            Case eMenueEintrag.rename : mnuRenameObjekt.Enabled = False
            Case eMenueEintrag.open : mnuopenObjekt.Enabled = False
        End Select

    End Sub
    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
        SetSuchmuster(CInt(cboFilter.SelectedItem))

    End Sub
    Private Sub ctlListeObjekte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlListeObjekte.MouseUp


        ' Raised on each mouse release while aktNode is set, including right-clicks and the end of
        ' a drag, even when the selection did not change.
        If Not aktNode Is Nothing Then
            Dim args As eObjektTreeEventArgs

            If aktNode.ImageIndex < 2 Then
                args = New eObjektTreeEventArgs(True, CStr(aktNode.Tag), aktNode.Text)

            Else
                args = New eObjektTreeEventArgs(False, CStr(aktNode.Tag), aktNode.Text)
            End If
            RaiseEvent NodeClicked(Me, args)
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub ctlListeObjekte_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlListeObjekte.MouseMove
        Dim mngdrag As DragDropEffects
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Example: down at (10,10), moved to (16,12); dx is 6, which is more than 5, so a drag
            ' starts.
            If Math.Abs(Mousedownposition.X - e.X) > 5 Or Math.Abs(Mousedownposition.Y - e.Y) > 5 Then
                aktDrageffekt = DragDropEffects.All
                Select Case myobjektListTyp
                    ' Projekt is not listed, so project nodes never start a drag.
                    Case eObjektListTyp.Bilder, eObjektListTyp.Icon, eObjektListTyp.DALRETROSeiten, eObjektListTyp.Multimedia, eObjektListTyp.Buttons
                        If Not aktNode Is Nothing Then

                            ' DoDragDrop blocks until the drop or cancel. The data is the node's
                            ' Tag, the full path for files and folders alike, and only Copy is
                            ' allowed.
                            mngdrag = DirectCast(sender, Control).DoDragDrop(aktNode.Tag, DragDropEffects.Copy)
                            sender.Enabled = False
                            Select Case mngdrag
                                Case Is = DragDropEffects.Copy
                                Case Is = DragDropEffects.Move
                                Case DragDropEffects.None
                                Case Else
                            End Select
                            sender.Enabled = True
                            Me.Cursor = Cursors.Default
                            ' The last drag cursor's icon handle is freed once the drag is over.
                            If myDragIcon <> IntPtr.Zero Then DestroyIcon(myDragIcon) : myDragIcon = IntPtr.Zero
                        End If
                    Case Else

                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a drag cursor from a preview of aktNode. Buttons use the loaded object's Preview,
    ''' pages are drawn at the display size, and other types load the file as a bitmap. The image is
    ''' scaled to at most 64 pixels high, grayed for None, overlaid with a drag_ icon for the
    ''' effect, and turned into a cursor. Any exception gives Cursors.No.
    ''' </summary>
    Private Function GetDragCursor(ByVal drageffect As DragDropEffects) As Cursor
        Dim aktbmp As Bitmap = Nothing

        Try
            Select Case myobjektListTyp
                Case eObjektListTyp.Buttons
                    ' obj is late bound, so parent and Preview are resolved at run time on
                    ' whatever object the file produced.
                    Dim obj As Object = LoadObjectfromFile(CStr(aktNode.Tag), aktGeraet.GetType.Namespace)
                    If Not (obj Is Nothing) Then
                        obj.parent = aktGeraet.aktUserform.myseite
                        aktbmp = CType(obj.Preview, Bitmap)
                        obj = Nothing
                    End If
                Case eObjektListTyp.DALRETROSeiten
                    Dim seite As clsDALRETROBaseSeite = DirectCast(LoadObjectfromFile(CStr(aktNode.Tag), aktGeraet.GetType.Namespace), clsDALRETROBaseSeite)
                    If Not (seite Is Nothing) Then
                        seite.Parent = aktGeraet
                        ' The page renders into a drawing surface sized to the display in pixels,
                        ' so the preview shows the page at display size before scaling.
                        seite.MDraw = New WELRONEX.MetaDraw.MetaDraw
                        With seite.MDraw

                            .ScaleUnits = WELRONEX.MetaDraw.ScaleUnits.Pixels
                            .OrigWidth = aktGeraet.Hardware.Display.Width
                            .OrigHeight = aktGeraet.Hardware.Display.Height
                            .PicWidth = aktGeraet.Hardware.Display.Width
                            .PicHeight = aktGeraet.Hardware.Display.Height
                        End With

                        seite.UpdateLook(True)
                        aktbmp = CType(seite.MDraw.Picture.Image, Bitmap)
                        seite.MDraw = Nothing
                        seite = Nothing

                    End If


                Case Else
                    aktbmp = New Bitmap(CStr(aktNode.Tag), True)
            End Select

            '5. Umrechnen so dass eine Höhe von 64 Bildpunkten nicht überschritten wird.
            Dim height As Integer = aktbmp.Height
            Dim width As Integer = aktbmp.Width
            ' Keeps the aspect ratio. Example: 200 by 100 becomes 128 by 64; 50 by 40 stays as it
            ' is.
            If height > 64 Then height = 64 : width = CInt(aktbmp.Width * 64 / aktbmp.Height)

            Dim Preview As New Bitmap(width, height)
            Dim dgfx As System.Drawing.Graphics = Graphics.FromImage(Preview)

            dgfx.DrawImage(aktbmp, 0, 0, width, height)
            Dim icoFilename As String
            ' The source is no longer needed once it has been drawn into Preview.
            aktbmp.Dispose()

            ' The folder value is concatenated directly, so it must end with a separator; for Copy
            ' the file name is drag_Copy.ico.
            icoFilename = KonfigLokal.Anwendungsverzeichnis & "drag_" & drageffect.ToString & ".ico"
            Select Case drageffect
                Case Is = DragDropEffects.Copy
                Case DragDropEffects.None
                    ' Graying happens before the icon is drawn, so the overlay icon keeps its
                    ' colors.
                    MakeImageGrayscale(Preview)
                Case Else
            End Select
            If IO.File.Exists(icoFilename) Then
                Using ico As New Icon(icoFilename)
                    dgfx.DrawIcon(ico, 0, 0)
                End Using
            End If

            ' The cursor does not own this handle; it is stored in myDragIcon so that GiveFeedback
            ' or MouseMove can free it later.
            Dim hIcon As IntPtr = Preview.GetHicon
            GetDragCursor = New Cursor(hIcon)
            myDragIcon = hIcon

            dgfx.Dispose()
            Preview.Dispose()


        Catch ex As Exception
            'Fehler aufgetreten
            GetDragCursor = Cursors.No
            ' On failure myDragIcon keeps the previous handle.
            Exit Function
        End Try

        Return GetDragCursor
    End Function
    Private Sub ctlListeObjekte_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles ctlListeObjekte.GiveFeedback
        ' Turns off the system drag cursors so the preview cursor set below is shown.
        e.UseDefaultCursors = False

        ' The old handle is freed only after the new cursor is current, and not when GetDragCursor
        ' failed and left myDragIcon unchanged.
        If Not e.Effect = aktDrageffekt Then
            aktDrageffekt = e.Effect
            Dim oldIcon As IntPtr = myDragIcon
            Cursor.Current = GetDragCursor(e.Effect)
            If oldIcon <> IntPtr.Zero And oldIcon <> myDragIcon Then DestroyIcon(oldIcon)
        End If

    End Sub
    ''' <summary>
    ''' Sets every pixel's alpha to the given value and keeps its color, pixel by pixel through
    ''' GetPixel and SetPixel.
    ''' </summary>
    Private Sub SetAlpha(ByRef bmp As Bitmap, ByVal alpha As Integer)
        Dim y As Integer
        Dim x As Integer
        Dim col As Color
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                col = bmp.GetPixel(x, y)
                col = Color.FromArgb(alpha, col)
                bmp.SetPixel(x, y, col)
            Next
        Next
    End Sub
    ''' <summary>
    ''' The first three rows hold the standard luma weights, so each output channel gets the same
    ''' weighted sum of R, G and B. Example: pure red 255,0,0 becomes about 76 in every channel, and
    ''' alpha is unchanged. The bitmap is drawn onto itself, so it is changed in place.
    ''' </summary>
    Public Shared Sub MakeImageGrayscale(ByVal bmp As Bitmap)
        '        Make the ColorMatrix.
        Dim clr_matrix As New Imaging.ColorMatrix(New Single()() _
        {New Single() {0.299, 0.299, 0.299, 0, 0}, _
         New Single() {0.587, 0.587, 0.587, 0, 0}, _
         New Single() {0.114, 0.114, 0.114, 0, 0}, _
         New Single() {0, 0, 0, 1, 0}, _
         New Single() {0, 0, 0, 0, 1}})

        ' Make the ImageAttributes object and associate it
        ' with the ColorMatrix.
        Dim attributes As New Imaging.ImageAttributes
        attributes.SetColorMatrix(clr_matrix)

        ' Draw the image onto the new bitmap using the
        ' ImageAttributes.
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.DrawImage(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height), _
            0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, _
            attributes)
        gr.Dispose()

    End Sub

#End Region


    ''' <summary>
    ''' Event-Args bei Veränderungen im Objektbaum
    ''' </summary>
    Public Class eObjektTreeEventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' True=Verzeichnis, False=Datei
        ''' </summary>
        Public isDirectoryEntry As Boolean = False
        ''' <summary>
        ''' Der vollständige Pfad (Basispfad + neues Objekt)
        ''' </summary>
        Public SelectedObjectPath As String = ""
        ''' <summary>
        ''' Der Name des neuen Objekts.
        ''' </summary>
        Public SelectedObject As String = ""
        ''' <summary>
        ''' Event-Args bei Veränderungen im Objektbaum
        ''' </summary>
        Public Sub New(ByVal isDirEntry As Boolean, ByVal Objectpath As String, ByVal Objectname As String)
            ' isDirEntry is True for folder nodes; Objectpath is the node's Tag, and Objectname is
            ' the node text, which for files has no extension.
            isDirectoryEntry = isDirEntry
            SelectedObjectPath = Objectpath
            SelectedObject = Objectname
        End Sub
    End Class

End Class
