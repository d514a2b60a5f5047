' Lists a device's page files in a tree, shows a picture preview of the selected page, and passes
' open, new and delete requests to the device. FillSeitenListe must run before the tree's events
' are used, because it stores the device in myaktgeraet, which the click and menu handlers read. A
' single click only previews, while a double click or the Open menu loads .pge or .pgx pages
' through Seiteladen and enables the save button on frmEigenschaften.
Imports System.IO
Public Class clsfrmSeiten
    Dim Vorschauseite As Object
    Dim Seiteneintrag As clsTerminalElement
    ''' <summary>
    ''' Set in FillSeitenListe; every handler that loads, creates or previews a page reads it.
    ''' </summary>
    Dim myaktgeraet As clsDALRETROGeraet

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Sub FillSeitenListe(ByRef aktgtmGeraet As clsGeraet)
        ' Reads aktGeraet rather than the ByRef argument, and the cast requires that device to be
        ' a clsDALRETROGeraet.
        myaktgeraet = CType(aktGeraet, clsDALRETROGeraet)
        CtlSeitenliste.Basispfad = aktGeraet.Basispfad
        Call CtlSeitenliste.Fill()
        ' Clearing first keeps repeated fills from adding a second "Seite" entry to the New menu.
        CtlSeitenliste.ClearMenuNew()
        CtlSeitenliste.AddMenuNew("Seite")

    End Sub
    Private Sub Fill()
        With CtlSeitenliste
            .Enabled = False
            .Fill()
        End With
    End Sub

    Private Sub cmdAddSeite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSeite.Click
        myaktgeraet.Seiteladen("")
    End Sub

    Private Sub clsfrmSeiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlsBeschriftung(Me, Nothing, "")
        With ctlSeitenvorschau
            ' The preview scales to fit the window and stretches any background picture.
            .AutoScale = WELRONEX.MetaDraw.AutoScaleMode.FitToWindow
            .BackPictureAlignment = WELRONEX.MetaDraw.BackPictureAlignments.Stretch
        End With
    End Sub

    Private Sub CtlSeitenliste_SelectedNodeChanged(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.NodeClicked
        If Not e.isDirectoryEntry Then
            Dim Seitenname As String
            Seitenname = System.IO.Path.GetFileNameWithoutExtension(e.SelectedObjectPath)

            ' A .mod entry has no page preview, so the preview is cleared and the device itself is
            ' shown in the property grid.
            If System.IO.Path.GetExtension(e.SelectedObjectPath) = ".mod" Then
                ctlSeitenvorschau.Clear()
                Vorschauseite = Nothing
                frmEigenschaften.ctlEigenschaften.SelectedObject = aktGeraet
            Else
                ' The preview is looked up by name under Basispfad\Seiten, whatever folder the
                ' node came from. For Start.pge, an existing Start.jpg wins over Start.pge, which
                ' is loaded as a metafile; if neither exists, an empty picture path is passed.
                If System.IO.File.Exists(myaktgeraet.Basispfad & "\Seiten\" & Seitenname & ".jpg") Then
                    ctlSeitenvorschau.LoadPicture(myaktgeraet.Basispfad & "\Seiten\" & Seitenname & ".jpg", WELRONEX.MetaDraw.PictureSource.Picture)
                ElseIf System.IO.File.Exists(myaktgeraet.Basispfad & "\Seiten\" & Seitenname & ".pge") Then
                    ctlSeitenvorschau.LoadPicture(myaktgeraet.Basispfad & "\Seiten\" & Seitenname & ".pge", WELRONEX.MetaDraw.PictureSource.Picture, WELRONEX.MetaDraw.PictureType.Metafile)
                Else
                    ctlSeitenvorschau.LoadPicture("", WELRONEX.MetaDraw.PictureSource.Picture)
                End If
                frmMain.ActivateForm(Seitenname)
            End If
        End If
    End Sub

    Private Sub CtlSeitenliste_DoubleClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.DoubleClick
        'Vorbereitung zum Einlesen einer Seitendefinition
        Select Case System.IO.Path.GetExtension(e.SelectedObjectPath)
            Case ".pge", ".pgx"
                myaktgeraet.Seiteladen(CType(e.SelectedObject, String))
                frmEigenschaften.cmdSpeichern.Enabled = True
        End Select
    End Sub

    Private Sub CtlSeitenliste_MenuDeleteClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.MenuDeleteClick
        ' Nothing is deleted unless the user answers Yes.
        If Info.ask(CStr(e.SelectedObject), "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If e.isDirectoryEntry Then
                MsgBox("M_1109")
            Else
                Dim Seitenname, DateiJpg As String
                Seitenname = System.IO.Path.GetFileNameWithoutExtension(e.SelectedObjectPath)
                ' The companion picture has the same base name in the same folder: deleting
                ' …\Seiten\Start.pge also deletes …\Seiten\Start.jpg. File.Delete does not throw
                ' when that picture is missing.
                DateiJpg = System.IO.Path.GetDirectoryName(e.SelectedObjectPath) & "\" & Seitenname & ".jpg"
                System.IO.File.Delete(e.SelectedObjectPath)
                System.IO.File.Delete(DateiJpg)
            End If
            ' The tree is refreshed after any confirmed answer, including the directory case where
            ' nothing was deleted.
            CtlSeitenliste.Refresh()
        End If
    End Sub

    Private Sub CtlSeitenliste_MenuRenameClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.MenuRenameClick
        MsgBox("todo:Rename")
    End Sub

    Private Sub CtlSeitenliste_MenuNewClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.MenuNewClick
        myaktgeraet.NeueSeitevonVorlage(myaktgeraet.Vorlagenpfad & "\standard.pgx")
    End Sub

    Private Sub CtlSeitenliste_SetContextmenu(ByVal Menue As System.Windows.Forms.ContextMenu, ByVal isDirectory As Boolean) Handles CtlSeitenliste.SetContextmenu
        ' The root node allows only the first New entry, and the other nodes allow only delete,
        ' rename and open. The count checks protect against a menu without items or sub-items.
        If CtlSeitenliste.aktNode.Parent Is Nothing Then
            If Menue.MenuItems.Count > 0 Then
                If Menue.MenuItems(0).MenuItems.Count > 0 Then
                    Menue.MenuItems(0).MenuItems(0).Enabled = True
                End If
            End If
            CtlSeitenliste.DisableMenuItem(ctlObjectTree.eMenueEintrag.delete)
            CtlSeitenliste.DisableMenuItem(ctlObjectTree.eMenueEintrag.rename)
            CtlSeitenliste.DisableMenuItem(ctlObjectTree.eMenueEintrag.open)
        Else
            If Menue.MenuItems.Count > 0 Then
                If Menue.MenuItems(0).MenuItems.Count > 0 Then
                    Menue.MenuItems(0).MenuItems(0).Enabled = False
                End If
            End If

            CtlSeitenliste.EnableMenuItem(ctlObjectTree.eMenueEintrag.delete)
            CtlSeitenliste.EnableMenuItem(ctlObjectTree.eMenueEintrag.rename)
            CtlSeitenliste.EnableMenuItem(ctlObjectTree.eMenueEintrag.open)
        End If
    End Sub

    Private Sub CtlSeitenliste_MenuOpenClick(ByVal sender As Object, ByVal e As ctlObjectTree.eObjektTreeEventArgs) Handles CtlSeitenliste.MenuOpenClick
        Select Case System.IO.Path.GetExtension(e.SelectedObjectPath)
            ' Matches the double-click path, so both ways of opening a page behave the same.
            Case ".pge", ".pgx"
                myaktgeraet.Seiteladen(CType(e.SelectedObject, String))
                frmEigenschaften.cmdSpeichern.Enabled = True
        End Select
    End Sub

End Class
