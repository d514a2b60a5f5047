''' <summary>
''' A user control that edits a late-bound list of command objects, with one button-style tab per
''' item and the selected item shown in CtlStbEdit. Setting SelectedObject rebuilds the tabs,
''' selects the first one and shows it. Add, remove, copy and clipboard handlers change the list in
''' place, rebuild the tabs and raise ListeChanged. bFillflag is shared state that is raised while
''' tabs are rebuilt or selected in code, so the SelectedIndexChanged handler ignores those changes.
''' Entries copied here always go into TEClipboard, and only at admin level are they also put on the
''' system clipboard as a serialized string.
''' </summary>
Public Class ctlBefehlslistenEditor

    Enum eRegisterbeschriftung

        nummeriert

        Bezeichnung

    End Enum

    Dim Editvalue As Object
    ''' <summary>
    ''' Starts True, so tab selection changes are ignored until the tabs have been filled once.
    ''' </summary>
    Private bFillflag As Boolean = True 'unterdrückt die reaktion auf SelectedIndexchanged-ereignisse

    ''' <summary>
    ''' Width assigned to each tab page as FillStbZielRegisterliste creates it.
    ''' </summary>
    Private Const TabBreite As Integer = 400
    Private myListentyp As eRegisterbeschriftung = eRegisterbeschriftung.nummeriert

    Public Event ListeChanged()

    Sub New()

        ' Dieser Aufruf ist für den Windows-Formular-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


    End Sub


    ''' <summary>
    ''' Changing this does not rebuild the tabs; the new captions appear on the next
    ''' FillStbZielRegisterliste call.
    ''' </summary>
    Public Property Listentyp() As eRegisterbeschriftung
        Get
            Listentyp = myListentyp
        End Get
        Set(ByVal value As eRegisterbeschriftung)
            myListentyp = value
        End Set
    End Property

    Public Property SelectedObject() As Object
        Get
            ' ReadProperties is empty, so the getter returns the same object that was assigned,
            ' with all edits made to it in place.
            ReadProperties()

            SelectedObject = Editvalue
        End Get
        Set(ByVal Value As Object)
            ' Used late-bound, so the value must offer Count, Item(index), Add(), Add(item),
            ' Remove(item) and enumeration; the clipboard handlers also cast it to
            ' clsDALRETROSteuerbefehlCollection.
            Editvalue = Value 'Collection von Steuerbefehlen
            ShowProperties()

        End Set
    End Property

    Private Sub ReadProperties()

    End Sub

    Private Sub ShowProperties()

        If Not Editvalue Is Nothing Then
            cmdadd.Enabled = True
            FillStbZielRegisterliste()
            ' Raised so that setting SelectedIndex below does not trigger the change handler;
            ' ShowZielProperties is called directly instead.
            bFillflag = True
            ctlStBZiele.SelectedIndex = 0
            ShowZielProperties()
            bFillflag = False
        Else
            CtlStbEdit.SelectedObject = Nothing
            cmdadd.Enabled = False
            cmdcopy.Enabled = False


        End If

    End Sub

    ''' <summary>
    ''' Expects Editvalue to be set. The tab index is used as the list index, which works because
    ''' the tabs are built in the list's enumeration order.
    ''' </summary>
    Private Sub ShowZielProperties()

        If Editvalue.Count > 0 Then
            If ctlStBZiele.SelectedIndex >= 0 Then

                CtlStbEdit.SelectedObject = Editvalue.Item(ctlStBZiele.SelectedIndex)
                cmdremove.Enabled = True
                cmdcopy.Enabled = True
            Else
                CtlStbEdit.SelectedObject = Nothing
                cmdremove.Enabled = False
                cmdcopy.Enabled = False

            End If

        Else

            CtlStbEdit.SelectedObject = Nothing
            cmdremove.Enabled = False
            cmdcopy.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Clears and rebuilds every tab. An empty list shows lblleereListe, with its text chosen by
    ''' Listentyp, and sets the index to -1. Otherwise the captions are either the late-bound
    ''' Bezeichnung or the localized word plus a 1-based counter, so the third item becomes "Ziel
    ''' 3". The method leaves bFillflag False, so callers that then set SelectedIndex quietly must
    ''' raise the flag again.
    ''' </summary>
    Private Sub FillStbZielRegisterliste()
        bFillflag = True

        Dim Localizer As clsLocalizer = GetLocalizer(Me.GetType().Namespace)
        With ctlStBZiele

            Dim Istbznr As Integer = 1

            .TabPages.Clear()
            .SizeMode = TabSizeMode.Fixed
            .Appearance = TabAppearance.Buttons
            Dim neueZielregisterseite As TabPage = Nothing

            If Editvalue.Count = 0 Then
                Select Case myListentyp

                    Case eRegisterbeschriftung.Bezeichnung
                        lblleereListe.Text = Localizer.localize("ctlBefehlslisteneditor.lblleereListe.Text.A", "keine Einträge")
                    Case eRegisterbeschriftung.nummeriert
                        lblleereListe.Text = Localizer.localize("ctlBefehlslisteneditor.lblleereListe.Text.B", "keine Ziele")

                End Select

                lblleereListe.Visible = True
                cmdremove.Enabled = False
                .SelectedIndex = -1

            Else
                lblleereListe.Visible = False


                For Each stb As Object In Editvalue

                    Select Case myListentyp

                        Case eRegisterbeschriftung.Bezeichnung
                            neueZielregisterseite = New TabPage(stb.Bezeichnung)
                        Case eRegisterbeschriftung.nummeriert
                            neueZielregisterseite = New TabPage(Localizer.localize("ctlBefehlslisteneditor.ctlStbZiele.Text", "Ziel") & " " & Istbznr.ToString)

                    End Select

                    neueZielregisterseite.Width = TabBreite
                    .TabPages.Add(neueZielregisterseite)
                    Istbznr = Istbznr + 1
                Next
                cmdremove.Enabled = True

            End If

        End With

        bFillflag = False

    End Sub

    Private Sub cmdadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdadd.Click
        ' Add() with no argument is expected to append a new item; the last tab is then selected,
        ' so after growing from 3 to 4 items the index is 3.
        Editvalue.Add()
        FillStbZielRegisterliste()

        bFillflag = True
        ctlStBZiele.SelectedIndex = Editvalue.Count - 1
        ShowZielProperties()
        bFillflag = False

        RaiseEvent ListeChanged()

    End Sub

    Private Sub cmdremove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdremove.Click


        If Not IsNothing(CtlStbEdit.SelectedObject) Then
            ' The selected tab's caption is passed to the M_1019 question. The item is removed
            ' only on Yes, and the object removed is the one shown in the editor.
            If Info.ask(ctlStBZiele.TabPages.Item(ctlStBZiele.SelectedIndex).Text, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Editvalue.Remove(CtlStbEdit.SelectedObject)
                FillStbZielRegisterliste()

                bFillflag = True
                ' After the rebuild, this shows whichever tab the control now has selected, or
                ' clears the editor if the list is empty.
                ShowZielProperties()
                bFillflag = False
                RaiseEvent ListeChanged()
            End If
        End If

    End Sub

    Private Sub ctlStBZiele_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlStBZiele.MouseDown
        SetContextMenu()


    End Sub

    Private Sub ctlStBZiele_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlStBZiele.SelectedIndexChanged

        If bFillflag Then Exit Sub 'unterdrückt Änderung des selectedindex während Fill...

        If Not (Editvalue Is Nothing) Then
            ShowZielProperties()
        End If

        CtlStbEdit.Select() 'Damit Validating-ereignis auch ausgelöst wird


    End Sub

    ''' <summary>
    ''' With items present, the object in the editor is cloned and appended. With an empty list, a
    ''' default item is added through Add() instead.
    ''' </summary>
    Private Sub cmdcopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcopy.Click

        Dim newStb
        If Editvalue.Count > 0 Then
            newStb = CtlStbEdit.SelectedObject.Clone 'das aktuell selektierte Objekt kopieren
            Editvalue.Add(newStb)
        Else
            Editvalue.add()
        End If
        FillStbZielRegisterliste()

        ' bFillflag is False here, so this assignment fires SelectedIndexChanged, and that handler
        ' shows the new last item.
        ctlStBZiele.SelectedIndex = Editvalue.Count - 1

        RaiseEvent ListeChanged()

    End Sub


    Private Sub mnucopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnucopy.Click
        'kopiere aktuelle Tabpage auf Clipboard
        TEClipboard.Clear()
        Dim myFormat As DataFormats.Format = DataFormats.GetFormat("TE-Objekte")

        TEClipboard.Add(CtlStbEdit.SelectedObject.Clone)
        ' The clone always stays in TEClipboard, and only admins also get the serialized copy on
        ' the system clipboard.
        If aktUserlevel = eUserLevel.admin Then

            Clipboard.SetDataObject(SaveObjecttoString(TEClipboard))

        End If

    End Sub

    Private Sub mnucopyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnucopyAll.Click
        'kopieren den gesamten Inhalt der Liste ins Clipboard

        TEClipboard.Clear()
        Dim myFormat As DataFormats.Format = DataFormats.GetFormat("TE-Objekte")

        ' Every item is cloned, so later edits to the list do not change the clipboard contents.
        For Each stb In CType(Editvalue, clsDALRETROSteuerbefehlCollection)
            TEClipboard.Add(stb.Clone)
        Next

        If aktUserlevel = eUserLevel.admin Then
            Clipboard.SetDataObject(SaveObjecttoString(TEClipboard))
        End If

    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click

        ' Einfügen vor dem aktuell selektierten Objekt


        Dim Istartpos As Integer = ctlStBZiele.SelectedIndex

        ' With no selection (-1), insertion starts at the front. If index 2 is selected and two
        ' entries are pasted, they land at 2 and 3, and the old selection moves to 4.
        If Istartpos < 0 Then Istartpos = 0

        For Each stbbefehl In TEClipboard
            ' An exception from a cast, clone or insert skips that entry without advancing
            ' Istartpos.
            Try
                Dim NewStbBefehl As clsSteuerbefehl = CType(CType(stbbefehl, clsSteuerbefehl).Clone, clsSteuerbefehl)
                Dim SL As clsDALRETROSteuerbefehlCollection = CType(Editvalue, clsDALRETROSteuerbefehlCollection)
                ' An empty list takes Add rather than Insert.
                If SL.Count = 0 Then
                    SL.Add(NewStbBefehl)
                Else
                    SL.Insert(Istartpos, NewStbBefehl)

                End If

                Istartpos = Istartpos + 1
            Catch ex As Exception

            End Try
        Next

        FillStbZielRegisterliste()
        ' Runs without bFillflag, and it shows whichever tab is selected after the rebuild.
        ShowZielProperties()

        RaiseEvent ListeChanged()

    End Sub

    Private Sub SetContextMenu()

        ' A Nothing list stays Nothing, which the checks below treat the same as an empty list.
        Dim SL As System.Collections.ICollection = CType(Editvalue, System.Collections.ICollection)

        If SL Is Nothing OrElse SL.Count = 0 Then
            mnucopy.Enabled = False
            mnucopyAll.Enabled = False

        Else
            mnucopy.Enabled = True
            mnucopyAll.Enabled = True

        End If


        ' Paste and append need both clipboard entries and a list to put them into.
        If TEClipboard.Count = 0 OrElse SL Is Nothing Then
            mnuPaste.Enabled = False
            mnuAppend.Enabled = False
        Else
            mnuPaste.Enabled = True
            mnuAppend.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The label covers an empty list, so right-clicking it must refresh the menu state too.
    ''' </summary>
    Private Sub lblleereListe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblleereListe.MouseDown
        SetContextMenu()

    End Sub

    Private Sub mnuAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppend.Click

        ' Appends clones in clipboard order, and entries that fail to convert or add are skipped.
        For Each stbbefehl In TEClipboard
            Try
                Dim NewStbBefehl As clsSteuerbefehl = CType(CType(stbbefehl, clsSteuerbefehl).Clone, clsSteuerbefehl)
                Dim SL As clsDALRETROSteuerbefehlCollection = CType(Editvalue, clsDALRETROSteuerbefehlCollection)

                SL.Add(NewStbBefehl)
            Catch ex As Exception

            End Try
        Next

        FillStbZielRegisterliste()
        ShowZielProperties()

        RaiseEvent ListeChanged()

    End Sub


    Private Sub CtlStbEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
