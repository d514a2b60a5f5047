Imports WeifenLuo.WinFormsUI.Docking
Imports MD = WELRONEX.MetaDraw

''' <summary>
''' Der Seitendesigner: Dokumentfenster einer Seite (clsSeite), das die Seite in ihrer MetaDraw zeigt.
''' Objekte werden mit der Maus gewählt (Strg+Klick wählt mehrere), verschoben und, wo sie es
''' erlauben, an der rechten unteren Ecke in der Größe geändert; Doppelklick öffnet den Editor des
''' Objekts. Das Kontextmenü bearbeitet, kopiert (TEClipboard), fügt ein, löscht und speichert. Die
''' Auswahl steht im Eigenschaftenfenster, ohne Auswahl die Seite selbst.
''' </summary>
Public Class clsfrmSeite
    Inherits DockContent

    Public WithEvents mySeite As clsSeite
    Private WithEvents MDraw As MD.MetaDraw
    Private myGeraet As clsQUAREZO

    ''' <summary>Greifweite der Größenecke, in Seitenpixeln.</summary>
    Private Const Griff As Integer = 4
    Private Enum eZiehen
        keins
        verschieben
        groesse
    End Enum
    Private Ziehen As eZiehen = eZiehen.keins
    Private ZiehStart As Point
    Private ZiehObjekte As ArrayList
    Private ZiehBounds As New List(Of Rectangle)

    ''' <summary>
    ''' Lädt die Seite (Name im Seitenordner des Geräts oder voller Pfad) in eine neue MetaDraw in
    ''' Displaygröße. Gezeichnet wird sie vom Aufrufer (UpdateLook).
    ''' </summary>
    Public Sub New(ByVal SeitenDatei As String, ByVal Geraet As clsQUAREZO)
        MyBase.New()
        myGeraet = Geraet
        MDraw = New MD.MetaDraw
        With MDraw
            .BeginInit()
            .Dock = DockStyle.Fill
            .ScaleUnits = MD.ScaleUnits.Pixels
            .OrigWidth = Geraet.Hardware.Display.Width
            .OrigHeight = Geraet.Hardware.Display.Height
            .PicWidth = Geraet.Hardware.Display.Width
            .PicHeight = Geraet.Hardware.Display.Height
            .AutoScale = MD.AutoScaleMode.FitToWindow
            .ContextMenu = New ContextMenu(New MenuItem() { _
                New MenuItem("Bearbeiten...", Sub() ObjektBearbeiten(), Shortcut.F2), _
                New MenuItem("Kopieren", Sub() Kopieren(), Shortcut.CtrlC), _
                New MenuItem("Einfügen", Sub() Einfuegen(), Shortcut.CtrlV), _
                New MenuItem("Löschen", Sub() Loeschen(), Shortcut.Del), _
                New MenuItem("-"), _
                New MenuItem("Speichern", Sub() Save(), Shortcut.CtrlS)})
            .EndInit()
        End With
        Controls.Add(MDraw)
        ' clsfrmMain erkennt den Seitendesigner am Namen (Schnellinfo).
        Name = "clsfrmSeite"
        ShowHint = DockState.Document
        mySeite = Geraet.LoadSeitefromFile(SeitenDatei, MDraw)
        Text = mySeite.Bezeichnung
        TabText = Text
    End Sub

#Region "Aufrufe von außen"
    ''' <summary>
    ''' Fügt das Objekt einer Vorlagendatei ein: Bilder als neues Bild, Seiten mit ihren Objekten,
    ''' sonst das in der Datei gespeicherte Objekt (oder die Objektliste). Klänge sind keine
    ''' Seitenobjekte: sie nimmt ein Mediacontrol über seine Mediendatei auf.
    ''' </summary>
    Public Sub AddObjectFromFile(ByVal Objektdatei As String)
        ' Das Objekt geht an das Seitenfenster, das der Benutzer sieht: eine schon offene Seite wird
        ' beim Laden nur aktiviert. Steht ihr Reiter schon vorn, erhält ihre Zeichnung unter Mono dabei
        ' keinen Fokus, und der nie gezeigte neue Designer bleibt aktUserform.
        Dim gezeigt As clsfrmSeite = TryCast(frmEigenschaften.DockPanel?.ActiveDocument, clsfrmSeite)
        If gezeigt IsNot Nothing AndAlso gezeigt IsNot Me Then
            myGeraet.aktUserform = gezeigt
            gezeigt.AddObjectFromFile(Objektdatei)
            Exit Sub
        End If
        Dim neu As Object
        Select Case IO.Path.GetExtension(Objektdatei).ToLower
            Case ".bmp", ".jpg", ".gif", ".png", ".wmf", ".ico"
                neu = New clsDALRETROBild(Objektdatei)
            Case ".wav"
                Exit Sub
            Case Else
                neu = LoadObjectfromFile(Objektdatei, myGeraet.GetType.Namespace)
        End Select
        If TypeOf neu Is clsDALRETROBaseSeite Then neu = CType(neu, clsDALRETROBaseSeite).TEObjekte
        If neu IsNot Nothing Then Hinzufuegen(neu)
    End Sub

    Public Function Save() As Boolean
        Return mySeite.Save()
    End Function

    ''' <summary>Liest die Seite neu aus ihrer Datei (nachdem das Gerät die Seitendateien geändert hat).</summary>
    Public Sub ReloadSeite()
        mySeite = myGeraet.LoadSeitefromFile(IO.Path.GetFileNameWithoutExtension(mySeite.Dateiname), MDraw)
        mySeite.UpdateLook(True)
        Text = mySeite.Bezeichnung
        TabText = Text
    End Sub
#End Region

#Region "Befehle"
    Private Sub ObjektBearbeiten()
        Dim auswahl As ArrayList = Me.Auswahl()
        If auswahl.Count = 0 Then Exit Sub
        Dim obj As clsGrafikObjekt = CType(auswahl(0), clsGrafikObjekt)
        ' Der Editor bearbeitet eine Kopie und gibt bei Abbruch das Original zurück.
        Dim neu As clsGrafikObjekt = CType(obj.Editor.Edit(obj), clsGrafikObjekt)
        If neu Is Nothing OrElse neu Is obj Then Exit Sub
        mySeite.TEObjekte.Replace(neu)
        neu.Parent = mySeite
        neu.MDraw = MDraw
        neu.Status = eStatus.ischanged
        neu.UpdateLook()
        Markieren(neu)
        AuswahlAnzeigen()
    End Sub

    Private Sub Kopieren()
        Dim auswahl As ArrayList = Me.Auswahl()
        If auswahl.Count = 0 Then Exit Sub
        TEClipboard.Clear()
        For Each obj As clsGrafikObjekt In auswahl
            TEClipboard.Add(obj.Clone)
        Next
    End Sub

    Private Sub Einfuegen()
        If TEClipboard.Count > 0 Then Hinzufuegen(TEClipboard)
    End Sub

    Private Sub Loeschen()
        Dim auswahl As ArrayList = Me.Auswahl()
        If auswahl.Count = 0 Then Exit Sub
        For Each obj As clsGrafikObjekt In auswahl
            MDraw.RemoveObject(CType(obj.MDrawID, MD.ObjHandle))
            mySeite.TEObjekte.Delete(obj.MDrawID)
        Next
        mySeite.Status = eStatus.ischanged
        AuswahlAnzeigen()
    End Sub

    ''' <summary>Die Seite fügt ein (Listen als Kopien); die neuen Objekte werden die Auswahl.</summary>
    Private Sub Hinzufuegen(ByVal neu As Object)
        Dim vorher As Integer = mySeite.TEObjekte.ToArray.Length
        AuswahlAufheben()
        mySeite.AddObject(neu)
        For i As Integer = vorher To mySeite.TEObjekte.ToArray.Length - 1
            Markieren(CType(mySeite.TEObjekte(i), clsGrafikObjekt))
        Next
        AuswahlAnzeigen()
    End Sub
#End Region

#Region "Auswahl"
    ''' <summary>Die gewählten Objekte der Seite, in Zeichenreihenfolge.</summary>
    Private Function Auswahl() As ArrayList
        Dim liste As New ArrayList
        MDraw.ObjMove(MD.ObjMove.FirstSelected)
        Do While MDraw.Current > MD.ObjHandle.Valid
            Dim obj As Object = mySeite.TEObjekte.Find(MDraw.Current)
            If obj IsNot Nothing Then liste.Add(obj)
            MDraw.ObjMove(MD.ObjMove.NextSelected)
        Loop
        Return liste
    End Function

    Private Sub AuswahlAufheben()
        MDraw.ObjMove(MD.ObjMove.FirstSelected)
        Do While MDraw.Current > MD.ObjHandle.Valid
            MDraw.ObjSelected = False
            MDraw.ObjMove(MD.ObjMove.FirstSelected)
        Loop
    End Sub

    Private Sub Markieren(ByVal obj As clsGrafikObjekt)
        MDraw.Current = CType(obj.MDrawID, MD.ObjHandle)
        If MDraw.Current > MD.ObjHandle.Valid Then MDraw.ObjSelected = True
    End Sub

    ''' <summary>Zeigt die Auswahl im Eigenschaftenfenster und in der Schnellinfo: ein Objekt, mehrere als Liste, sonst die Seite.</summary>
    Private Sub AuswahlAnzeigen()
        Dim auswahl As ArrayList = Me.Auswahl()
        Dim anzeige As Object = mySeite
        Dim doc As New Xml.XmlDocument
        Dim knoten As Xml.XmlNode = Nothing
        If auswahl.Count = 1 Then
            anzeige = auswahl(0)
        ElseIf auswahl.Count > 1 Then
            Dim liste As New clsTEObjektliste
            liste.AddRange(auswahl)
            anzeige = liste
            knoten = doc.CreateElement(liste.ToString)
            For Each obj As clsGrafikObjekt In auswahl
                knoten.AppendChild(obj.toXMLDoc(doc, Nothing))
            Next
        End If
        ShowObjektProps(anzeige, False)
        If frmQuickInfo IsNot Nothing Then frmQuickInfo.ShowQuickInfoXML(If(knoten, CType(anzeige, clsTEObjekt).toXMLDoc(doc, Nothing)))
    End Sub

    ''' <summary>Das gewählte, in der Größe änderbare Objekt, dessen rechte untere Ecke bei p liegt.</summary>
    Private Function ObjektAnEcke(ByVal p As Point) As clsGrafikObjekt
        For Each obj As clsGrafikObjekt In Auswahl()
            If obj.resizeable Then
                MDraw.Current = CType(obj.MDrawID, MD.ObjHandle)
                Dim b As Rectangle = MDraw.ObjGetBounds()
                If Math.Abs(p.X - b.Right) <= Griff AndAlso Math.Abs(p.Y - b.Bottom) <= Griff Then Return obj
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "Maus"
    ' moveable und deletable fragt der Designer nicht ab: kein Objekt setzt sie, sie hielten jedes im
    ' Code erzeugte Objekt fest. resizeable pflegen die Objekte selbst (Text und Icons nein,
    ' Statusanzeigen ja); nur solche Objekte haben eine Größenecke.
    Private Sub MDraw_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MDraw.MouseDown
        MDraw.Focus()
        Dim p As Point = MDraw.ClientToDrawing(e.Location)
        Dim ecke As clsGrafikObjekt = Nothing
        If e.Button = MouseButtons.Left Then ecke = ObjektAnEcke(p)
        If ecke IsNot Nothing Then
            ZiehObjekte = New ArrayList From {ecke}
            Ziehen = eZiehen.groesse
        Else
            Dim h As MD.ObjHandle = MDraw.ObjectAt(p)
            Dim mehrfach As Boolean = (ModifierKeys And Keys.Control) = Keys.Control AndAlso e.Button = MouseButtons.Left
            If h = MD.ObjHandle.Null Then
                If Not mehrfach Then AuswahlAufheben()
            Else
                MDraw.Current = h
                If mehrfach Then
                    MDraw.ObjSelected = Not MDraw.ObjSelected
                ElseIf Not MDraw.ObjSelected Then
                    AuswahlAufheben()
                    MDraw.Current = h
                    MDraw.ObjSelected = True
                End If
            End If
            ZiehObjekte = Auswahl()
            Ziehen = If(e.Button = MouseButtons.Left AndAlso h <> MD.ObjHandle.Null AndAlso Not mehrfach, eZiehen.verschieben, eZiehen.keins)
        End If
        ZiehStart = p
        ZiehBounds.Clear()
        For Each obj As clsGrafikObjekt In ZiehObjekte
            MDraw.Current = CType(obj.MDrawID, MD.ObjHandle)
            ZiehBounds.Add(MDraw.ObjGetBounds())
        Next
        AuswahlAnzeigen()
    End Sub

    Private Sub MDraw_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MDraw.MouseMove
        Dim p As Point = MDraw.ClientToDrawing(e.Location)
        If Ziehen = eZiehen.keins Then
            If ObjektAnEcke(p) IsNot Nothing Then
                MDraw.Cursor = Cursors.SizeNWSE
            ElseIf MDraw.ObjectAt(p) <> MD.ObjHandle.Null Then
                MDraw.Cursor = Cursors.SizeAll
            Else
                MDraw.Cursor = Cursors.Default
            End If
            Exit Sub
        End If
        For i As Integer = 0 To ZiehObjekte.Count - 1
            MDraw.Current = CType(CType(ZiehObjekte(i), clsGrafikObjekt).MDrawID, MD.ObjHandle)
            MDraw.ObjSetBounds(Gezogen(ZiehBounds(i), p))
        Next
    End Sub

    ''' <summary>
    ''' Übernimmt die gezogenen Grenzen in die Objekte (die sie dabei auf das Display begrenzen) und
    ''' zeichnet sie neu.
    ''' </summary>
    Private Sub MDraw_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MDraw.MouseUp
        If Ziehen = eZiehen.keins Then Exit Sub
        Dim p As Point = MDraw.ClientToDrawing(e.Location)
        If p <> ZiehStart Then
            For i As Integer = 0 To ZiehObjekte.Count - 1
                Dim obj As clsGrafikObjekt = CType(ZiehObjekte(i), clsGrafikObjekt)
                Markieren(obj)
                ' Über den Setter: eine Linie liest dabei ihre Punkte aus dem gezogenen Element.
                obj.Begrenzung = New clsObjektBegrenzung(obj.Begrenzung.Displaysize) With {.Bounds = Gezogen(ZiehBounds(i), p)}
                obj.Status = eStatus.ischanged
                obj.UpdateLook()
            Next
            AuswahlAnzeigen()
        End If
        Ziehen = eZiehen.keins
    End Sub

    Private Function Gezogen(ByVal b As Rectangle, ByVal p As Point) As Rectangle
        Dim dx As Integer = p.X - ZiehStart.X
        Dim dy As Integer = p.Y - ZiehStart.Y
        If Ziehen = eZiehen.groesse Then
            Return New Rectangle(b.X, b.Y, Math.Max(1, b.Width + dx), Math.Max(1, b.Height + dy))
        End If
        Return New Rectangle(b.X + dx, b.Y + dy, b.Width, b.Height)
    End Function

    Private Sub MDraw_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MDraw.MouseDoubleClick
        ' Der Editor ist modal: das vom ersten Klick begonnene Ziehen endet hier.
        Ziehen = eZiehen.keins
        If e.Button = MouseButtons.Left AndAlso MDraw.ObjectAt(MDraw.ClientToDrawing(e.Location)) <> MD.ObjHandle.Null Then ObjektBearbeiten()
    End Sub
#End Region

#Region "Fenster"
    ''' <summary>
    ''' Das aktive Seitenfenster nimmt neue Objekte des Geräts auf und wird vor Ausgabe, Übertragung und
    ''' Dokumentation gespeichert. Unter Mono meldet kein Enter den Klick auf den Reiter oder in die Seite;
    ''' die Zeichnung erhält dabei den Fokus.
    ''' </summary>
    Private Sub clsfrmSeite_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter, MDraw.GotFocus
        myGeraet.aktUserform = Me
    End Sub

    Private Sub clsfrmSeite_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If mySeite.Status = eStatus.ischanged AndAlso Info.ask(mySeite.Bezeichnung, "M_1126", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Save()
        If myGeraet.aktUserform Is Me Then myGeraet.aktUserform = Nothing
    End Sub

    ''' <summary>
    ''' Die Seite hat unter neuem Namen gespeichert: Titel nachziehen und die Verweise der Seiten
    ''' umbenennen. Die Seitenfenster laden danach neu, diese Seite schon aus ihrer neuen Datei.
    ''' </summary>
    Private Sub mySeite_BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String) Handles mySeite.BezeichnungChanged
        Text = NewBezeichnung
        TabText = Text
        mySeite.Dateiname = NewBezeichnung & ".pgx"
        If OldBezeichnung <> NewBezeichnung Then myGeraet.RenamePagenames(OldBezeichnung, NewBezeichnung)
    End Sub
#End Region

End Class
