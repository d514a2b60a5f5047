''' <summary>
''' A Windows Forms control that edits a collection of contiguous value ranges
''' (clsLCNBaseStatusbereich) lying across the input span of a clsQuelle, and shows them as a strip
''' with blue dividers and a highlighted current range. Assigning AnzeigeQuelle sets the display
''' bounds and scale, paints the sorted ranges and selects the range that contains the source's
''' sample value. The slider or a click in the strip changes that sample value, which reselects a
''' range, refreshes the preview and raises events. Dragging a divider snaps it to the step grid
''' and, on release, moves the bounds of its two neighbouring ranges. Add and delete split or merge
''' the current range, with the range count kept between minBereiche and maxBereiche; Bereiche
''' should be assigned before AnzeigeQuelle, because that setter paints and sets the menus from the
''' collection.
''' </summary>
Public Class ctlStatusbereicheEdit
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    ''' <summary>
    ''' Raised after every slider change with the range now selected, which is Nothing when no range
    ''' matches the sample value.
    ''' </summary>
    Public Event BeispielwertChanged(ByVal matchingStatusbereich)
    ''' <summary>
    ''' Raised only by SetAktBereich, and only when the selection switches to a different range
    ''' object.
    ''' </summary>
    Public Event aktBereichChanged(ByVal newStatusbereich As clsLCNBaseStatusbereich)
#End Region

#Region "private variables"
    ''' <summary>
    ''' Raw (unscaled) bounds of the visible span: InputMin/InputMax, or the raw values for scaled 0
    ''' and 100 while CheckBox1 is checked.
    ''' </summary>
    Private myDisplayRight, myDisplayLeft As Integer
    Private myMousedownpositionX As Integer
    ''' <summary>
    ''' -1 means no divider drag is in progress; otherwise it holds the X offset inside the divider
    ''' where the left button went down.
    ''' </summary>
    Private myDragoffset As Integer = -1
    Private myBereiche As clsLCNStatusCollection
    ''' <summary>
    ''' Scaled units per pixel of ctlBereichpanel, computed by SetScalefaktor and used by every
    ''' conversion between pixels and values.
    ''' </summary>
    Private myDisplayscalefaktor As Single = 1
    ''' <summary>
    ''' Half a step width in pixels, added to every painted position so that each grid step sits
    ''' centred in its own pixel slot.
    ''' </summary>
    Private myDisplayBereichoffset As Integer = 0
    ''' <summary>
    ''' The ranges on either side of the divider being dragged, captured on mouse-down, used as
    ''' limits while moving and changed on mouse-up.
    ''' </summary>
    Private myleftNeighbour, myrightNeighbour As clsLCNBaseStatusbereich
    Private myAnzeigequelle As clsQuelle
    ''' <summary>
    ''' Width of one grid step in scaled units, taken from BeispielwertDeltaskaliert.
    ''' </summary>
    Private myBereichRaster As Single = 1
    ''' <summary>
    ''' The selected range; setting it to Nothing before SetAktBereich forces the marker to be
    ''' placed again even if the same range still matches.
    ''' </summary>
    Private myaktBereich As clsLCNBaseStatusbereich
    Private Const myBereichdividerbreite As Integer = 5
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "public properties"
    ''' <summary>
    ''' The collection is held by reference, so Add, Remove, Sort and bound edits made here change
    ''' the caller's collection in place.
    ''' </summary>
    Public Property Bereiche() As clsLCNStatusCollection
        Get
            Bereiche = Me.myBereiche
        End Get
        Set(ByVal Value As clsLCNStatusCollection)
            myBereiche = Value
        End Set
    End Property
    Public Property AnzeigeQuelle() As clsQuelle
        Get
            AnzeigeQuelle = Me.myAnzeigequelle
        End Get
        Set(ByVal Value As clsQuelle)
            Me.myAnzeigequelle = Value
            ' Any exception during setup is caught and discarded, so the control can be left with
            ' only some of these steps applied.
            Try
                With Me.myAnzeigequelle
                    ' Clearing the selection first makes SetAktBereich place the marker for the
                    ' new source even when the matching range object is unchanged.
                    Me.myaktBereich = Nothing
                    .CheckBereiche()
                    Me.myDisplayLeft = .InputMin
                    Me.myDisplayRight = .InputMax
                    ctlScrollAusschnitt.Minimum = Me.myDisplayLeft
                    ctlScrollAusschnitt.Maximum = Me.myDisplayRight
                    Me.myBereichRaster = .BeispielwertDeltaskaliert
                    ' The scale must exist before PaintBereiche, because divider positions are
                    ' computed from it.
                    Me.SetScalefaktor()
                    Me.PaintBereiche()
                    ctlBeispielwert.Minimum = .InputMin
                    ' When the scaled sample value is not numeric, the slider and checkbox are
                    ' hidden and the range is chosen straight from the source's current sample
                    ' value.
                    If Not IsNumeric(.BeispielwertSkaliert(Nothing)) Then
                        ctlBeispielwert.Visible = False
                        CheckBox1.Visible = False
                        Me.SetAktBereich()
                    Else
                        ctlBeispielwert.Visible = True
                        CheckBox1.Visible = True
                        ctlBeispielwert.Maximum = .InputMax
                        ' When the value is unchanged the handler is called directly, since
                        ' assigning an equal Value would not raise ValueChanged.
                        If ctlBeispielwert.Value = .Beispielwert Then
                            'hier wird nur bei Bereichswechsel nachgefragt
                            Me.ctlBeispielwert_ValueChanged(Nothing, Nothing)
                            'sonst macht die funktion die Anzeige automatisch
                        Else
                            ctlBeispielwert.Value = .Beispielwert
                        End If
                    End If
                    Me.SetContextmenue()
                End With
            Catch ex As Exception

            End Try
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Buttons and menu items follow the count: with minBereiche 2, maxBereiche 4 and 2 ranges,
    ''' adding is enabled and deleting is disabled. Needs both myBereiche and myAnzeigequelle to be
    ''' set.
    ''' </summary>
    Private Sub SetContextmenue()
        ''enables and disables Contextmenu items concerning current circumstances
        ''cannot have more statusranges than maxBereiche
        If Me.myBereiche.Count < myAnzeigequelle.maxBereiche Then
            Me.mnuAddBereich.Enabled = True
            Me.cmdAddBereich.Enabled = True
        Else
            Me.mnuAddBereich.Enabled = False
            Me.cmdAddBereich.Enabled = False
        End If

        ''delete only, if more than minBereiche states available
        If Me.myBereiche.Count > myAnzeigequelle.minBereiche Then
            Me.mnuDeleteBereich.Enabled = True
            Me.cmdDeleteBereich.Enabled = True
        Else
            Me.mnuDeleteBereich.Enabled = False
            Me.cmdDeleteBereich.Enabled = False
        End If

    End Sub

    Private Sub ctlContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlContextMenu.Popup
        ' Control.MousePosition is in screen coordinates, not relative to the panel.
        myMousedownpositionX = Windows.Forms.Control.MousePosition.X
        Debug.WriteLine(myMousedownpositionX)
    End Sub

    Private Sub mnuAddBereich_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddBereich.Click
        ' The item stays disabled while the action runs; SetContextmenue afterwards enables it
        ' again from the new range count.
        Me.mnuAddBereich.Enabled = False
        Me.AddBereich()
        Me.SetContextmenue()
    End Sub

    Private Sub mnuDeleteBereich_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteBereich.Click
        Me.mnuDeleteBereich.Enabled = False
        Me.DeleteBereich()
        Me.SetContextmenue()
    End Sub

    ''' <summary>
    ''' Splits the current range at the scaled sample value: the clone takes [Untergrenze, sample -
    ''' step] and the current range keeps [sample, Obergrenze]. Example with range 0..100 and step
    ''' 1: the minimum width becomes 2, a sample of 99 is pulled down to 98, and the result is 0..97
    ''' plus 98..100. If the lower part would then be narrower than the minimum, an info message is
    ''' shown and nothing changes. Boolean sources skip the width checks.
    ''' </summary>
    Private Sub AddBereich()
        'löse eine stufe runter aus dem aktbereich (bandbreite so groß wie 1 stufe)
        'hole aktwert und skaliere rund
        If Me.myaktBereich Is Nothing Then Exit Sub
        Dim newBereich As clsLCNBaseStatusbereich = Me.myaktBereich.Clone

        With Me.myAnzeigequelle
            ' The scaled sample value is stored in an Integer, so fractional scaled values are
            ' rounded here.
            Dim AktBeispielwert As Integer = .BeispielwertSkaliert(Me.ctlBeispielwert.Value)

            If Not .isBoolean Then 'bei Bool sowieso zu klein, weil intervallwert = 0
                ' The step is rounded to an Integer and raised to at least 2, so both parts of the
                ' split cover at least two units.
                Dim MinBereichdelta As Integer = 1 * Me.myBereichRaster
                If MinBereichdelta < 2 Then MinBereichdelta = 2

                If Me.myaktBereich.Obergrenze - AktBeispielwert < MinBereichdelta Then
                    AktBeispielwert = Me.myaktBereich.Obergrenze - MinBereichdelta
                End If
                If AktBeispielwert - Me.myaktBereich.Untergrenze < MinBereichdelta Then
                    GlobalKonstsVars.Info.ShowInfo("M_1119")
                    Exit Sub
                End If
            End If


            'Add the new Statusbereich
            newBereich.Untergrenze = Me.myaktBereich.Untergrenze
            newBereich.Obergrenze = AktBeispielwert - Me.myBereichRaster
            Me.myaktBereich.Untergrenze = AktBeispielwert
            ' The clone is appended at the end; PaintBereiche sorts the collection again before
            ' drawing the dividers.
            Me.myBereiche.Add(newBereich)
            Me.myAnzeigequelle.CheckBereiche()
            Me.PaintBereiche()
            'Now select the New one
            Me.myaktBereich = Nothing
            ' After clearing, SetAktBereich selects whichever range matches the source's sample
            ' value.
            Me.SetAktBereich()
            'Set Contextmenu
            Me.SetContextmenue()
        End With
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, the current range is merged into a neighbour. The following range
    ''' normally takes over its lower bound; only the last range gives its upper bound to the
    ''' previous one. Example with [0-9],[10-19],[20-29]: deleting the middle one gives
    ''' [0-9],[10-29], and deleting the last one also gives [10-29]. A lone range is not deleted and
    ''' an info message is shown instead.
    ''' </summary>
    Private Sub DeleteBereich()
        If Me.myaktBereich Is Nothing Then Exit Sub
        If GlobalKonstsVars.Info.ask(Me.myaktBereich.Untergrenze.ToString & " - " & Me.myaktBereich.Obergrenze.ToString, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Bereich muß oberen oder unteren nachbarn überhaupt haben wenn nicht Bereichsname gleichsetzen:

            Dim myBereichindex As Integer = Me.myBereiche.IndexOf(Me.myaktBereich)

            If myBereichindex < Me.myBereiche.Count - 1 Then
                DirectCast(Me.myBereiche.Item(myBereichindex + 1), clsLCNBaseStatusbereich).Untergrenze = Me.myaktBereich.Untergrenze
            ElseIf myBereichindex > 0 Then
                DirectCast(Me.myBereiche.Item(myBereichindex - 1), clsLCNBaseStatusbereich).Obergrenze = Me.myaktBereich.Obergrenze
            Else
                GlobalKonstsVars.Info.ShowInfo("M_1106")
                Exit Sub
            End If

            Me.myBereiche.Remove(Me.myaktBereich)
            Me.PaintBereiche()
            Me.myaktBereich = Nothing
            Me.SetAktBereich()
            Me.SetContextmenue()
        End If
    End Sub

    '******** Dividers **********
    Private Function GetNewDivider(ByVal xPos As Integer) As PictureBox
        ' Builds a 5-pixel blue divider centred on xPos; CInt(5 / 2) rounds 2.5 to 2, so Left =
        ' xPos - 2. It reaches slightly above and below the marker, and all three mouse handlers
        ' are attached to it.
        Dim mydivider As New Windows.Forms.PictureBox
        With mydivider
            .Top = ctlBereichmarker.Top - 1
            .Height = ctlBereichmarker.Height + 6
            .Width = myBereichdividerbreite
            .Left = xPos - CInt(.Width / 2)
            .BackColor = System.Drawing.Color.Blue
            AddHandler .MouseDown, AddressOf Me.Divider_MouseDown
            AddHandler .MouseUp, AddressOf Me.Divider_Mouseup
            AddHandler .MouseMove, AddressOf Me.Divider_MouseMove
        End With
        Return mydivider
    End Function

    ''' <summary>
    ''' Starts a drag. The neighbours are looked up from the divider's edges: the left one is the
    ''' range whose upper bound lies closest below the value at its right edge, and the right one is
    ''' the range whose lower bound lies closest above the value at its left edge.
    ''' </summary>
    Private Sub Divider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.myDragoffset = e.X
            Me.Cursor = System.Windows.Forms.Cursors.VSplit
            'tooltip anzeigen mit Skalierter wert
            Dim AktPos As Integer = DirectCast(sender, Control).Left + CInt(DirectCast(sender, Control).Width / 2)
            Dim myBeispiel As Single = ScaledWertfromPixelpos(AktPos)
            Me.ctlTooltip.SetToolTip(DirectCast(sender, Control), "skaliert : " & myBeispiel.ToString)
            Me.myleftNeighbour = Me.GetLeftNeighbour(ScaledWertfromPixelpos(DirectCast(sender, Control).Left + DirectCast(sender, Control).Width))
            Me.myrightNeighbour = Me.GetRightNeighbour(ScaledWertfromPixelpos(DirectCast(sender, Control).Left))
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag and commits it. The right neighbour's lower bound snaps to the grid value
    ''' nearest the divider centre, and the left neighbour's upper bound to the value before it.
    ''' Either bound is pulled back one step if it would pass the range's other end.
    ''' </summary>
    Private Sub Divider_Mouseup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Me.myDragoffset = -1
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Dim AktPos As Integer = DirectCast(sender, Control).Left + CInt(DirectCast(sender, Control).Width / 2)

        Dim myBeispiel As Single = Me.ScaledWertfromPixelpos(AktPos)
        Try
            ' If a neighbour is Nothing, the bound updates stop at that point and the exception is
            ' swallowed; the repaint still runs.
            With Me.myrightNeighbour
                .Untergrenze = Me.myAnzeigequelle.NearestBeispielwertSkaliert(myBeispiel)
                If .Untergrenze > .Obergrenze Then
                    .Untergrenze = Me.myAnzeigequelle.PrevBeispielwertSkaliert(.Obergrenze)
                End If
            End With
            With Me.myleftNeighbour
                .Obergrenze = Me.myAnzeigequelle.PrevBeispielwertSkaliert(myBeispiel)
                If .Obergrenze < .Untergrenze Then
                    .Obergrenze = Me.myAnzeigequelle.NearestBeispielwertSkaliert(.Untergrenze + Me.myBereichRaster)
                End If
            End With
        Catch ex As Exception

        End Try

        ' The repaint rebuilds every divider from the stored bounds, so the dragged PictureBox is
        ' disposed and replaced at its snapped position.
        Me.PaintBereiche()
        'Now select the New one
        Me.myaktBereich = Nothing
        Me.SetAktBereich()

    End Sub

    ''' <summary>
    ''' Moves the divider only while a drag is active. e.X is relative to the divider, so the new
    ''' centre is the old centre plus the mouse movement since mouse-down.
    ''' </summary>
    Private Sub Divider_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.myDragoffset >= 0 Then
            Dim AktPos As Integer = DirectCast(sender, Control).Left + CInt(DirectCast(sender, Control).Width / 2)
            Dim myBeispiel As Single = Me.ScaledWertfromPixelpos(AktPos)
            myBeispiel = Me.myAnzeigequelle.NearestBeispielwertSkaliert(myBeispiel)
            ctlTooltip.SetToolTip(DirectCast(sender, Control), "skaliert : " & myBeispiel.ToString)
            Dim newPosPixel As Integer = AktPos + e.X - Me.myDragoffset
            myBeispiel = Me.myAnzeigequelle.NearestBeispielwertSkaliert(ScaledWertfromPixelpos(newPosPixel))
            Try
                ' The move is accepted only if the snapped value stays at least one step inside
                ' the right neighbour's upper bound and the left neighbour's lower bound, so
                ' neither range can shrink to nothing.
                If myBeispiel <= Me.myrightNeighbour.Obergrenze - Me.myBereichRaster And myBeispiel >= Me.myleftNeighbour.Untergrenze + Me.myBereichRaster Then


                    DirectCast(sender, PictureBox).Left = Me.FitToRaster(newPosPixel)
                End If
            Catch ex As Exception
                ' If the neighbour check throws, for example because a neighbour is Nothing, the
                ' divider moves without limits.
                DirectCast(sender, PictureBox).Left = Me.FitToRaster(newPosPixel)
            End Try
        End If
    End Sub

    Private Sub ctlStatusbereicheEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The visible scaled span plus one extra step is spread across the panel width, so the last
    ''' step also gets width. Example: scaled 0..100, step 1, width 505 gives 101/505 = 0.2 units
    ''' per pixel and an offset of CInt(2.5) = 2 px. The slider becomes 24 + CInt(505 - 5) = 524 px
    ''' wide, and its Left becomes panel.Left + CInt(-9.5) = panel.Left - 10, so it stays centred on
    ''' the panel.
    ''' </summary>
    Private Sub SetScalefaktor()
        If Not Me.myAnzeigequelle Is Nothing Then
            With Me.AnzeigeQuelle
                Me.myDisplayscalefaktor = (.BeispielwertSkaliert(Me.myDisplayRight) - .BeispielwertSkaliert(Me.myDisplayLeft) + .BeispielwertDeltaskaliert) / Me.ctlBereichpanel.Width
                Me.myDisplayBereichoffset = CInt(.BeispielwertDeltaskaliert / (2 * Me.myDisplayscalefaktor))
                ' Ticks are a tenth of the raw span, at least 1, so spans shorter than 10 still
                ' get ticks.
                Me.ctlBeispielwert.TickFrequency = CInt((Me.myDisplayRight - Me.myDisplayLeft) / 10)
                If Me.ctlBeispielwert.TickFrequency < 1 Then
                    Me.ctlBeispielwert.TickFrequency = 1
                End If
                Me.ctlBeispielwert.Width = 24 + CInt(Me.ctlBereichpanel.Width - (1 / myDisplayscalefaktor))
                Me.ctlBeispielwert.Left = Me.ctlBereichpanel.Left + CInt((Me.ctlBereichpanel.Width - Me.ctlBeispielwert.Width) / 2)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Snaps a pixel position to the grid: it converts to value units without the left offset,
    ''' snaps with NearestBeispielwertSkaliert, then converts back. With 0.2 units per pixel, pixel
    ''' 52 becomes 10.4; if that snaps to 10, the result is 50.
    ''' </summary>
    Private Function FitToRaster(ByVal aktPixelPos As Integer) As Integer
        Dim newPosWert As Single = myAnzeigequelle.NearestBeispielwertSkaliert(aktPixelPos * Me.myDisplayscalefaktor)
        Debug.WriteLine("fit2raster " & newPosWert)
        newPosWert = CInt(newPosWert / Me.myDisplayscalefaktor)
        Return CInt(newPosWert)
    End Function

    ''' <summary>
    ''' Scales the existing dividers by the ratio of old to new factor without rebuilding them. For
    ''' example, a factor dropping from 0.2 to 0.1 (panel width doubled) moves Left 50 to 100.
    ''' </summary>
    Private Sub ctlStatusbereicheEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim prevFaktor As Single = Me.myDisplayscalefaktor
        Me.SetScalefaktor()
        Dim xc As Control
        For Each xc In ctlBereichpanel.Controls
            Try
                ' Controls that are not PictureBoxes throw the caught InvalidCastException and are
                ' left where they are.
                DirectCast(xc, PictureBox).Left = DirectCast(xc, PictureBox).Left * prevFaktor / Me.myDisplayscalefaktor
            Catch InvalidCastException As InvalidCastException
                'nur pictureboxes relevant
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Converts a panel pixel to a scaled value: with a scaled left edge of 0 and 0.2 units per
    ''' pixel, pixel 50 gives 10.
    ''' </summary>
    Private Function ScaledWertfromPixelpos(ByVal aktPos As Integer) As Single
        Return Me.myAnzeigequelle.BeispielwertSkaliert(myDisplayLeft) + aktPos * Me.myDisplayscalefaktor
    End Function

    ''' <summary>
    ''' Returns the range with the smallest lower bound strictly above Wert. If there is none, it
    ''' falls back to the range with the largest lower bound; an empty collection returns Nothing.
    ''' With lower bounds 0, 10 and 20, Wert 12 gives 20, and Wert 25 falls back to 20.
    ''' </summary>
    Private Function GetRightNeighbour(ByVal Wert As Single) As clsLCNBaseStatusbereich
        ''Such rechten Nachbarn dessen untergrenze am nächsten am Wert liegt
        Dim NeigherBereich As clsLCNBaseStatusbereich = Nothing
        Dim StartBereich As clsLCNBaseStatusbereich = Nothing
        With Me.AnzeigeQuelle
            For Each tmpBereich As clsLCNBaseStatusbereich In Me.myBereiche
                If StartBereich Is Nothing Then StartBereich = tmpBereich
                If tmpBereich.Untergrenze > StartBereich.Untergrenze Then
                    StartBereich = tmpBereich
                End If
                If tmpBereich.Untergrenze > Wert Then
                    If NeigherBereich Is Nothing Then
                        NeigherBereich = tmpBereich
                    Else
                        If tmpBereich.Untergrenze < NeigherBereich.Untergrenze Then
                            NeigherBereich = tmpBereich
                        End If
                    End If
                End If
            Next

        End With
        If NeigherBereich Is Nothing Then NeigherBereich = StartBereich
        Return NeigherBereich
    End Function

    ''' <summary>
    ''' Mirror of GetRightNeighbour: returns the range with the largest upper bound strictly below
    ''' Wert, else the one with the smallest upper bound. With upper bounds 9, 19 and 29, Wert 15
    ''' gives 9, and Wert 5 falls back to 9.
    ''' </summary>
    Private Function GetLeftNeighbour(ByVal Wert As Single) As clsLCNBaseStatusbereich
        ''Such linken Nachbarn dessen obergrenze am nächsten am Wert liegt

        Dim NeigherBereich As clsLCNBaseStatusbereich = Nothing
        Dim StartBereich As clsLCNBaseStatusbereich = Nothing
        With Me.AnzeigeQuelle
            For Each tmpBereich As clsLCNBaseStatusbereich In Me.myBereiche
                If StartBereich Is Nothing Then StartBereich = tmpBereich
                If tmpBereich.Obergrenze < StartBereich.Obergrenze Then
                    StartBereich = tmpBereich
                End If
                If tmpBereich.Obergrenze < Wert Then
                    If NeigherBereich Is Nothing Then
                        NeigherBereich = tmpBereich
                    Else
                        If tmpBereich.Obergrenze > NeigherBereich.Obergrenze Then
                            NeigherBereich = tmpBereich
                        End If
                    End If
                End If
            Next

        End With
        If NeigherBereich Is Nothing Then NeigherBereich = StartBereich
        Return NeigherBereich
    End Function

    '********* Bereichsmarker *******
    Private Sub SetAktBereich()
        ' Walks the ranges in collection order, and the first one that MatchBeispielwert accepts
        ' decides the outcome. If it is already selected, the method returns at once; otherwise it
        ' places the marker and label, shows the preview and raises aktBereichChanged. When no
        ' range matches, the selection is cleared and the marker hidden.
        Dim tmpcurBereich As Control
        Dim tmpBereich As clsLCNBaseStatusbereich
        For Each tmpBereich In Me.myBereiche
            If Me.myAnzeigequelle.MatchBeispielwert(tmpBereich.Untergrenze, tmpBereich.Obergrenze) Then
                'Only takeover bereich if different
                If Not Me.myaktBereich Is tmpBereich Then
                    Me.myaktBereich = tmpBereich
                    tmpcurBereich = Me.ctlBereichmarker
                    tmpcurBereich.Visible = False
                    Me.lblBereichmarker.AutoSize = True
                    If Me.myaktBereich.Untergrenze = Me.myaktBereich.Obergrenze Then
                        'der Bereich ist nur einstufig. deshalb hier kein Streifen mit 2 breite nötig. 
                        'Aber Punkt nimmt weniger Platz als Raster auf diesem Bereich ein
                        'der einstufige Bereich wird zentriert zwischen 2 stufen dargestellt
                        tmpcurBereich.Left = myDisplayBereichoffset + 5 + ((Me.myaktBereich.Untergrenze - AnzeigeQuelle.BeispielwertSkaliert(myDisplayLeft) - Me.myBereichRaster / 2) / Me.myDisplayscalefaktor)
                        If tmpcurBereich.Left < 0 Then
                            tmpcurBereich.Width += tmpcurBereich.Left
                            tmpcurBereich.Left = 0
                        End If
                        tmpcurBereich.Width = CInt(Me.myBereichRaster / Me.myDisplayscalefaktor) - 10
                        If tmpcurBereich.Width <= 0 Then tmpcurBereich.Width = 5
                        Me.lblBereichmarker.Text = Me.myaktBereich.Untergrenze.ToString
                        Me.lblBereichmarker.Left = tmpcurBereich.Left
                        '100%breite erreicht
                        If tmpcurBereich.Left + Me.lblBereichmarker.Width > Me.ctlBereichpanel.Width Then
                            lblBereichmarker.Left = Me.ctlBereichpanel.Width - lblBereichmarker.Width
                        End If
                        Me.lblBereichmarker.Text = Me.myaktBereich.Untergrenze.ToString

                    Else
                        ' A multi-step range spans from its lower to its upper bound. With lower
                        ' 10, upper 19, factor 0.2 and offset 2, this gives Left 52 and Width 45,
                        ' clipped to the panel on both sides.
                        tmpcurBereich.Left = Me.myDisplayBereichoffset + ((Me.myaktBereich.Untergrenze - Me.AnzeigeQuelle.BeispielwertSkaliert(Me.myDisplayLeft)) / Me.myDisplayscalefaktor)
                        tmpcurBereich.Width = CInt((Me.myaktBereich.Obergrenze - Me.myaktBereich.Untergrenze) / Me.myDisplayscalefaktor)
                        If tmpcurBereich.Left < 0 Then
                            tmpcurBereich.Width += tmpcurBereich.Left
                            tmpcurBereich.Left = 0
                        End If
                        If tmpcurBereich.Width + tmpcurBereich.Left > Me.ctlBereichpanel.Width Then
                            tmpcurBereich.Width = Me.ctlBereichpanel.Width - tmpcurBereich.Left
                        End If
                        Me.lblBereichmarker.Text = Me.myaktBereich.Untergrenze.ToString & " - " & Me.myaktBereich.Obergrenze.ToString
                    End If

                    Me.lblBereichmarker.Left = tmpcurBereich.Left
                    ' A label narrower than the marker is stretched to the marker's width; a wider
                    ' one is centred over the marker and kept inside the panel edges.
                    If Me.ctlBereichmarker.Width > Me.lblBereichmarker.Width Then
                        Me.lblBereichmarker.AutoSize = False
                        Me.lblBereichmarker.Width = Me.ctlBereichmarker.Width
                    Else
                        Me.lblBereichmarker.Left = CInt(tmpcurBereich.Left - ((Me.lblBereichmarker.Width - Me.ctlBereichmarker.Width) / 2))
                        If Me.lblBereichmarker.Left < 0 Then
                            Me.lblBereichmarker.Left = 0
                        End If
                        '100%breite erreicht
                        If tmpcurBereich.Left + Me.lblBereichmarker.Width > Me.ctlBereichpanel.Width Then
                            lblBereichmarker.Left = Me.ctlBereichpanel.Width - lblBereichmarker.Width
                        End If
                    End If
                    tmpcurBereich.Visible = True
                    Me.VorschauZeigen()

                    tmpcurBereich = Nothing
                    RaiseEvent aktBereichChanged(Me.myaktBereich)
                    Exit Sub
                End If
                ' Reached when the matching range is already selected: the loop ends without
                ' moving the marker or raising the event.
                Exit Sub
            Else
                Debug.WriteLine("Beispielwert ausserhalb Bereich")
            End If
        Next
        Me.myaktBereich = Nothing
        Me.ctlBereichmarker.Visible = False
        Me.lblBereichmarker.Text = ""
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Sub PaintBereiche()
        ' The loop runs backwards because disposing a child control removes it from the Controls
        ' collection, which would shift the indices still to be visited.
        For c As Integer = Me.ctlBereichpanel.Controls.Count - 1 To 0 Step -1
            If TypeOf Me.ctlBereichpanel.Controls(c) Is PictureBox Then Me.ctlBereichpanel.Controls(c).Dispose()
        Next
        Me.ctlBereichpanel.Controls.Clear()
        Me.ctlBereichmarker.Text = ""
        Me.ctlBereichpanel.Controls.Add(Me.ctlBereichmarker)
        Me.ctlBereichpanel.Controls.Add(Me.lblBereichmarker)
        Me.lblDisplayLeft.Text = Me.myAnzeigequelle.BeispielwertSkaliert(Me.myDisplayLeft).ToString
        Me.lblDisplayRight.Text = Me.myAnzeigequelle.BeispielwertSkaliert(Me.myDisplayRight).ToString
        If Not Me.myBereiche Is Nothing Then
            Me.myBereiche.Sort()
            For i As Integer = 0 To Me.myBereiche.Count - 2
                ' A divider sits half a step above the lower range's upper bound. With an upper
                ' bound of 9, step 1, factor 0.2 and offset 2, the position is 2 + CInt(47.5) = 2
                ' + 48 = 50, between steps 9 and 10.
                Dim newPosWert As Single = Me.myDisplayBereichoffset + CInt(((Me.myBereiche.Item(i).Obergrenze) - Me.myAnzeigequelle.BeispielwertSkaliert(Me.myDisplayLeft) + Me.myBereichRaster / 2) / Me.myDisplayscalefaktor)
                Me.ctlBereichpanel.Controls.Add(Me.GetNewDivider(CInt(newPosWert)))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps the click linearly onto the raw span. With raw 0..255, a 510-pixel panel and e.X 100,
    ''' this gives 50; assigning the Value then runs ctlBeispielwert_ValueChanged whenever the value
    ''' actually changes.
    ''' </summary>
    Private Sub ctlBereichpanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlBereichpanel.MouseDown
        'War ein direkter Klick in die Maßbereiche
        Me.ctlBeispielwert.Value = CInt(((Me.myDisplayRight - Me.myDisplayLeft) / Me.ctlBereichpanel.Width) * e.X) + Me.myDisplayLeft
        'Die Berechnungen werden beim change Event gemacht
    End Sub

    ''' <summary>
    ''' Shows the current range's preview and disposes the one it replaces.
    ''' </summary>
    Private Sub VorschauZeigen()
        Dim oldPreview As System.Drawing.Image = Me.ctlPreview.Image
        ' Requires a selected range; every caller checks or has just set myaktBereich.
        Me.ctlPreview.Image = Me.myaktBereich.Preview(New System.Drawing.Size(ctlPreview.Width, ctlPreview.Height))
        ' The old image is disposed only if Preview returned a different object, so an image that
        ' is still being shown is not destroyed.
        If Not oldPreview Is Nothing AndAlso Not oldPreview Is Me.ctlPreview.Image Then oldPreview.Dispose()
    End Sub

    Private Sub ctlBeispielwert_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlBeispielwert.ValueChanged
        ' The raw slider value is written into the source first, because SetAktBereich matches
        ' ranges against the source's sample value.
        Me.myAnzeigequelle.Beispielwert = Me.ctlBeispielwert.Value
        Me.SetAktBereich()
        ' Refreshes the preview even when the selection did not change, since SetAktBereich only
        ' redraws it when the selection switches.
        If Not myaktBereich Is Nothing Then
            'Vorschau aktualisieren
            Me.VorschauZeigen()
        End If

        Me.ctlTooltip.SetToolTip(Me.ctlBeispielwert, "roh: " & ctlBeispielwert.Value.ToString & ",skaliert: " & Me.myAnzeigequelle.BeispielwertSkaliert(Nothing).ToString)
        ' Raised on every change, including when no range matches and myaktBereich is Nothing.
        RaiseEvent BeispielwertChanged(Me.myaktBereich)
    End Sub

    Private Sub cmdDeleteBereich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteBereich.Click
        ' Button counterpart of mnuDeleteBereich_Click, with the same disable-then-recompute
        ' order.
        Me.cmdDeleteBereich.Enabled = False
        Me.DeleteBereich()
        Me.SetContextmenue()
    End Sub

    Private Sub ctladdBereich_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddBereich.Click
        ' Button counterpart of mnuAddBereich_Click.
        Me.cmdAddBereich.Enabled = False
        Me.AddBereich()
        Me.SetContextmenue()
    End Sub

    ''' <summary>
    ''' When checked, narrows the view to the raw values for scaled 0..100, but only when the
    ''' current view runs from at most 0 to above 100. Unchecking restores InputMin..InputMax. The
    ''' slider is then set to the midpoint: for 0..255 that is CInt(127.5) = 128.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            If Me.myDisplayLeft <= 0 And Me.myDisplayRight > 100 Then
                Me.myDisplayLeft = Me.myAnzeigequelle.BeispielwertUnskaliert(0)
                Me.myDisplayRight = Me.myAnzeigequelle.BeispielwertUnskaliert(100)
            End If
        Else
            Me.myDisplayLeft = Me.myAnzeigequelle.InputMin
            Me.myDisplayRight = Me.myAnzeigequelle.InputMax
        End If
        Me.ctlBeispielwert.Minimum = Me.myDisplayLeft
        Me.ctlBeispielwert.Maximum = Me.myDisplayRight
        Me.ctlBeispielwert.Value = Me.myDisplayLeft + CInt((Me.myDisplayRight - Me.myDisplayLeft) / 2)
        Me.SetScalefaktor()
        ' The slider assignment above can select a range using the old scale, so the selection is
        ' cleared here to make SetAktBereich position the marker again with the new factor.
        Me.myaktBereich = Nothing
        Me.PaintBereiche()
        Me.SetAktBereich()
    End Sub
End Class
