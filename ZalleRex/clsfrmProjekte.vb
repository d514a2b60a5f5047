' Form code that drives a project tree control. FillProjektliste fills the tree from the local
' configuration and builds its "new" submenu from a project entry followed by one entry per device
' list element. Clicking a node loads the object from its file and shows its properties.
' Double-clicking a device object also makes it the current device, closing a previous device with
' a different designation first. The context menu handler enables the project entry only at the
' root and the device entries only below it, and these are the entries MenuNewClick turns into new
' objects.
Imports System.Windows.Forms

Public Class clsfrmProjekte
    ''' <summary>
    ''' Holds the last object loaded from a file by a click or double-click. It is declared as
    ''' Object, so members such as bezeichnung are resolved late, at run time.
    ''' </summary>
    Dim tempObjekt As Object
    Const MenueeintragProjekt As String = "Projekt"   'Eintrag für das Anlegen eines neuen Projektes

    Public Sub FillProjektliste(ByVal Pfad As String)

        ' Base path and last node are assigned before Fill is called.
        CtlProjektliste.Basispfad = KonfigLokal.ProjektBasisPfad
        CtlProjektliste.Lastnode = KonfigLokal.lastProjekt
        CtlProjektliste.Fill()
        CtlProjektliste.ResumeLayout()

        'Menüeinträge anhängen
        CtlProjektliste.AddMenuNew(MenueeintragProjekt)
        ' Each entry's text is the element's Text, and MenuNewClick uses that same text as the key
        ' into Geraeteliste.
        For Each Element As clsTerminalElement In Geraeteliste
            CtlProjektliste.AddMenuNew(Element.Text)
        Next

    End Sub

    Private Sub CtlProjektListe_DoubleClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlProjektListe.DoubleClick

        Dim temp As Boolean = False

        ' The tree is disabled while the object loads and is re-enabled at the end of the handler,
        ' which blocks further clicks until then.
        CtlProjektliste.Enabled = False
        If Not e.isDirectoryEntry Then
            'Objekt laden
            tempObjekt = LoadObjectfromFile(e.SelectedObjectPath, "")

            ' Only clsGeraet objects become the current device; any other object is only shown in
            ' the property view.
            If TypeOf tempObjekt Is clsGeraet Then
                Try
                    ' The previous device is closed only when the designations differ, so
                    ' double-clicking the current device again does not close it first.
                    If Not aktGeraet Is Nothing Then
                        If tempObjekt.bezeichnung <> aktGeraet.Bezeichnung Then
                            aktGeraet.Close(True)
                        End If
                    End If

                    aktGeraet = tempObjekt
                    ' Delegates are initialised for the new device before its Load is called.
                    frmMain.InitDelegaten(aktGeraet)
                    aktGeraet.Load()

                    frmAllgemein.cmdCreaetGeraetAusgabe.Enabled = True
                    KonfigLokal.lastProjekt = aktProjekt.Bezeichnung

                Catch ex As Exception
                    Info.ShowFehler(ex)
                End Try
            Else
                ShowObjektProps(tempObjekt, True)
            End If
        Else
            ' Directory nodes show an info object of type keinObjekt. This local shadows the
            ' field, so the field keeps its earlier value.
            Dim tempObjekt As Object = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
            ShowObjektProps(TempObjekt, True)
        End If

        CtlProjektliste.Enabled = True
    End Sub

    Private Sub CtlProjektListe_SelectedNodeChanged(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlProjektListe.NodeClicked
        Dim infoobjekt As Object

        ' A single click only displays the object and leaves the current device unchanged.
        If Not e.isDirectoryEntry Then
            tempObjekt = LoadObjectfromFile(e.SelectedObjectPath, "")
            ShowObjektProps(tempObjekt, True)
        Else
            infoobjekt = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
            ShowObjektProps(infoobjekt, True)
        End If

    End Sub

    Private Sub ProjektLoaded(ByVal Bezeichnung As String)

    End Sub

    Private Sub ProjektbezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String)

    End Sub

    Private Sub clsfrmProjekte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetControlsBeschriftung(Me, Nothing, "")
    End Sub

    Private Sub CtlProjektListe_MenuNewClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlProjektListe.MenuNewClick

        Dim objekt As System.Reflection.Assembly
        Dim Classname As String
        Dim Elememt As System.Windows.Forms.MenuItem
        Dim gerät As clsGeraet
        Dim Projekt As clsProjekt
        Dim newElement As clsTerminalElement
        Dim SlashPos As Integer
        Dim sPath As String

        ' The sender is the clicked menu item, not the tree, and its text decides between creating
        ' a project and creating a device.
        Elememt = DirectCast(sender, Windows.Forms.MenuItem)
        If Elememt.Text = MenueeintragProjekt Then
            'Projekt anlegen
            Projekt = New clsProjekt
            Projekt.CreateNew("", "")

        Else
            'Termianlement anlegen
            newElement = Geraeteliste(Elememt.Text)
            'Gerätedll laden
            Classname = "TE_" & newElement.Data & ".cls" & newElement.Data

            Try
                ' The DLL path is the hardware path plus the element's Data, and the class name
                ' repeats Data. For example, Data "X" gives the class name "TE_X.clsX".
                objekt = GeraeteDllLaden(KonfigLokal.HardwarePfad & "\" & Geraeteliste(Elememt.Text).Data)
                ' When no assembly comes back, nothing is created and no message is shown.
                If Not objekt Is Nothing Then
                    gerät = objekt.CreateInstance(Classname)

                    sPath = e.SelectedObjectPath
                    ' InStrRev gives the 1-based position of the last backslash, so Substring(0,
                    ' SlashPos - 1) keeps the folder without it. For example, "C:\P\a.mod" gives 5,
                    ' which leaves "C:\P". A path with no backslash is passed on unchanged.
                    SlashPos = InStrRev(sPath, "\")
                    If SlashPos > 0 Then
                        sPath = sPath.Substring(0, SlashPos - 1)
                    End If

                    ' The new device is created in the folder of the selected node.
                    gerät.CreateNew("", sPath)
                End If

            Catch ex As Exception
                Info.ShowFehler(ex)
            End Try

        End If

    End Sub

    Private Sub CtlProjektListe_MenuDeleteClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlProjektListe.MenuDeleteClick

        'nachfragen ob gelöscht werden soll:
        If Info.ask(e.SelectedObject, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Element löschen
            If e.isDirectoryEntry Then
                ' The folder and everything in it are removed. For non-directory entries only an
                ' info message is shown.
                IO.Directory.Delete(e.SelectedObjectPath, True)
            Else
                Info.ShowInfo("M_1108")
            End If
            'einmal refreshen:
            CtlProjektliste.Refresh()
        End If
    End Sub

    Private Sub CtlProjektListe_MenuRenameClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlProjektListe.MenuRenameClick

        MsgBox("todo:Rename")

    End Sub

    Private Sub CtlProjektListe_SetContextmenu(ByVal Menue As System.Windows.Forms.ContextMenu, ByVal isDirectory As Boolean) Handles CtlProjektListe.SetContextmenu

        Dim i As System.Int32
        Dim Element As MenuItem
        Dim temp As Boolean = False

        'Menüeinträge
        Element = Menue.MenuItems(0) 'Neu-Eintrag

        ' At the root node only the first submenu item (the project entry) is enabled. Below the
        ' root, items from index 1 onward, the device entries, are enabled instead.
        If CtlProjektliste.aktNode.Parent Is Nothing Then
            'Roottyp: zeige Items zum Anlegen an
            Element.MenuItems(0).Enabled = True
            temp = False
        Else
            Element.MenuItems(0).Enabled = False
            temp = True
        End If

        For i = 1 To Element.MenuItems.Count - 1
            Element.MenuItems(i).Enabled = temp
        Next

        ' Delete and rename are enabled only when the clicked entry is a directory.
        If isDirectory Then
            CtlProjektliste.EnableMenuItem(ctlObjectTree.eMenueEintrag.delete)
            CtlProjektliste.EnableMenuItem(ctlObjectTree.eMenueEintrag.rename)
        Else
            CtlProjektliste.DisableMenuItem(ctlObjectTree.eMenueEintrag.delete)
            CtlProjektliste.DisableMenuItem(ctlObjectTree.eMenueEintrag.rename)
        End If
    End Sub
End Class
