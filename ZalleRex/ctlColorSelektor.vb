' A Windows Forms user control that shows a palette as clickable 18 by 18 pixel color tiles, eight
' to a row. It can also show a hatched transparent tile and a preview of the current value. On
' Load it fills a default palette if none was given and lays out the tiles and section labels
' once. Clicking a tile stores its color in myEditvalue and redraws the preview through ShowValue.
' It raises ColorSelected on single click when SelectOnSingleClick is set, and always on double
' click. A context menu lets the user replace the color of the selected tile through a
' ColorDialog, which also writes that color back into the palette.
#Region "Options"

Option Explicit On

#End Region

#Region "Imports"

Imports System.Drawing.Drawing2D

#End Region

Public Class ctlColorSelektor
    Inherits System.Windows.Forms.UserControl

#Region "Member"

    ''' <summary>
    ''' Source of the tiles. Each tile's Tag holds its index into this palette, so menu edits can
    ''' write back to the matching entry.
    ''' </summary>
    Private myPalette As clsPalette

    ''' <summary>
    ''' Tile last chosen by left click. Its border is reset when another tile is clicked, and it is
    ''' the tile the color menu edits.
    ''' </summary>
    Private aktFarbkachel As Panel
    Private tempBMP As Bitmap
    ''' <summary>
    ''' tempBMP and g are shared by DrawColorPanels and ShowValue. DrawColorPanels disposes g and
    ''' sets it to Nothing, so the next ShowValue call makes a bitmap sized to ctlAktcolor and keeps
    ''' reusing it.
    ''' </summary>
    Private g As Graphics

    Private bwhite As SolidBrush = New SolidBrush(Color.White)
    ''' <summary>
    ''' Hatch pattern that represents transparency, on both the transparent tile and the preview.
    ''' </summary>
    Private btransparent As Brush = New HatchBrush(HatchStyle.BackwardDiagonal, Color.LightBlue, Color.White)

#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region "Properties"

    Private myEditvalue As Color

    ''' <summary>
    ''' Setting this redraws the preview at once but, unlike a click, does not raise ColorSelected.
    ''' </summary>
    Public Property Editvalue() As Color
        Get
            Return myEditvalue
        End Get
        Set(ByVal Value As Color)
            myEditvalue = Value
            ShowValue()
        End Set
    End Property

    ''' <summary>
    ''' Layout reads this only in DrawColorPanels, which runs at Load, so it must be set before then
    ''' to move the tiles.
    ''' </summary>
    Public Property allowTransparent() As Boolean
        Get
            Return ctlTransparent.Visible
        End Get
        Set(ByVal Value As Boolean)
            ctlTransparent.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the preview and its labels. The transparent tile then sits 10 pixels below
    ''' the preview, or 10 pixels from the top.
    ''' </summary>
    Public Property ShowEditvalue() As Boolean
        Get
            Return Me.ctlAktcolor.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ctlAktcolor.Visible = Value
            Me.lblAktColor.Visible = Value
            Me.lblaktuelleFarbe.Visible = Value

            If Value = True Then
                ctlTransparent.Top = ctlAktcolor.Top + ctlAktcolor.Height + 10
                lblSonderfarben.Top = ctlTransparent.Top
            Else
                ctlTransparent.Top = 10
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tiles are built only at Load, so assigning a palette afterwards does not redraw them.
    ''' </summary>
    Public Property Palette() As clsPalette
        Get
            Return myPalette
        End Get
        Set(ByVal Value As clsPalette)
            myPalette = Value
        End Set
    End Property

    ''' <summary>
    ''' Tiles start 5 pixels right of the widest section label, at the preview's top. They start
    ''' lower when the transparent tile is visible.
    ''' </summary>
    Private Sub DrawColorPanels()

        ' Variablen für Größe berechnen
        Dim labelwidth As Integer = lblSonderfarben.Width

        If lblSeitenfarben.Width > labelwidth Then labelwidth = lblSeitenfarben.Width

        If lblaktuelleFarbe.Width > labelwidth Then labelwidth = lblaktuelleFarbe.Width

        If lblGeraetefarben.Width > labelwidth Then labelwidth = lblGeraetefarben.Width

        If lblGlobal.Width > labelwidth Then labelwidth = lblGlobal.Width

        Dim Farbkachelstart As New Point(lblaktuelleFarbe.Left + labelwidth + 5, ctlAktcolor.Top)

        If ctlTransparent.Visible = True Then
            ' Tiles begin 3 pixels under the transparent tile, and the special-colors label is
            ' lined up with it.
            Farbkachelstart.Y = ctlTransparent.Top + ctlTransparent.Height + 3
            lblSonderfarben.Top = ctlTransparent.Top + 3
        End If

        ctlTransparent.Left = Farbkachelstart.X
        ctlAktcolor.Left = Farbkachelstart.X

        Dim kachelPosition As Point = Farbkachelstart
        Dim kachelSize As New Size(18, 18)
        Dim kachelnProZeile As Integer = 8
        Dim aktKachel As Integer = 1
        Dim aktKachelIndex As Integer = 0 'Index in Palette
        Dim kachelnGesamt As Integer = myPalette.Count

        ' Panel Transparent behandeln
        Dim pTransparent As Panel = Me.ctlTransparent
        ' The hatch is painted into a bitmap and used as the background image, so the panel keeps
        ' it without its own paint handler.
        tempBMP = New Bitmap(pTransparent.Width, pTransparent.Height)
        g = Graphics.FromImage(tempBMP)
        g.FillRectangle(btransparent, 0, 0, pTransparent.Width, pTransparent.Height)
        pTransparent.BackgroundImage = tempBMP
        pTransparent.Refresh()
        pTransparent = Nothing
        g.Dispose()
        g = Nothing

        ' Index ranges: 0 to 31 global, 32 to 39 device colors, 40 to 47 page colors. Entries past
        ' 48 are not shown.
        If kachelnGesamt > 32 Then
            lblGeraetefarben.Visible = True
        End If
        If kachelnGesamt > 40 Then
            lblSeitenfarben.Visible = True
        End If
        If kachelnGesamt > 48 Then
            kachelnGesamt = 48
        End If

        ' Width is start X plus nine tile widths plus eight 3-pixel gaps, e.g. X + 162 + 24 = X +
        ' 186. Height uses floating division: with 36 tiles it is CInt(Y + 5.5 * 21) = Y + 116
        ' (115.5 rounds to even).
        Me.Width = Farbkachelstart.X + ((kachelnProZeile + 1) * kachelSize.Width) + (kachelnProZeile * 3)
        Me.Height = CInt(Farbkachelstart.Y + ((1 + kachelnGesamt / kachelnProZeile) * (kachelSize.Height + 3)))


        For aktKachelIndex = 0 To (kachelnGesamt - 1)

            Select Case aktKachelIndex
                ' Each section starts with a 3-pixel blue line. The next row moves down 12 pixels
                ' and the control grows by the same amount. These indices are multiples of eight,
                ' so the line always falls at the start of a row.
                Case 0, 32, 40, 48

                    Dim myline As New Panel

                    'Line

                    myline.Left = lblSeitenfarben.Left
                    myline.Top = kachelPosition.Y + 3
                    myline.Width = CInt(Me.Width - lblSeitenfarben.Left - (kachelSize.Width / 2))
                    myline.Height = 3
                    myline.BackColor = Color.Blue
                    kachelPosition.Offset(0, myline.Height + 9)
                    Me.Controls.Add(myline)
                    Me.Height = Me.Height + (myline.Height + 9)

            End Select

            'Label
            Select Case aktKachelIndex
                Case 0
                    ' Each section label sits at the left edge, level with its section's first
                    ' tile row, and goes to the back of the z-order.
                    With lblGlobal
                        .Left = 8
                        .Top = kachelPosition.Y + 3 - 1
                        .SendToBack()
                    End With

                Case 32
                    With lblGeraetefarben
                        .Left = 8
                        .Top = kachelPosition.Y + 3 - 1
                        .SendToBack()
                    End With

                Case 40
                    With lblSeitenfarben
                        .Left = 8
                        .Top = kachelPosition.Y + 3 - 1
                        .SendToBack()
                    End With
            End Select

            Dim myPanel As New Panel

            'Farbkachel

            With myPanel
                .Location = kachelPosition
                .Size = kachelSize
                'die zukünftige Farbe zwischenspeichern
                Dim kachelFarbe As Color = CType(myPalette.Item(aktKachelIndex), Color)
                .BackColor = kachelFarbe
                .BorderStyle = FarbkachelDefaultborder
                .Tag = aktKachelIndex
                .ContextMenu = ctlContextMenu

                ctltooltip.SetToolTip(myPanel, (New clsColorlight(kachelFarbe)).ToString)

                AddHandler .Click, AddressOf Me.Farbkachel_Click
                AddHandler .DoubleClick, AddressOf Me.Farbkachel_DblClick
                AddHandler .MouseEnter, AddressOf Me.Farbkachel_MouseEnter
                AddHandler .MouseLeave, AddressOf Me.Farbkachel_MouseLeave
            End With
            Me.Controls.Add(myPanel)

            ' aktKachel counts 1 to 8 within a row. After the eighth tile X returns to the start
            ' and Y moves down 21 pixels.
            If aktKachel < kachelnProZeile Then
                kachelPosition.Offset(kachelSize.Width + 3, 0)
                aktKachel += 1
            Else
                kachelPosition.X = Farbkachelstart.X
                kachelPosition.Offset(0, (kachelSize.Height + 3))
                aktKachel = 1
            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds 16 standard colors, with pure green taken from FromArgb because Color.Green is
    ''' darker. Then it adds 16 grays from 0 to 240 in steps of 16, giving 32 entries, so no device
    ''' or page section appears.
    ''' </summary>
    Private Sub CreatePalette()

        myPalette = New clsPalette

        myPalette.Add(Color.Black)
        myPalette.Add(Color.DarkBlue)
        myPalette.Add(Color.DarkGreen)
        myPalette.Add(Color.DarkCyan)
        myPalette.Add(Color.DarkRed)
        myPalette.Add(Color.DarkMagenta)
        myPalette.Add(Color.Brown)
        myPalette.Add(Color.DarkGray)
        myPalette.Add(Color.Gray)
        myPalette.Add(Color.Blue)
        myPalette.Add(Color.FromArgb(255, 0, 255, 0))
        myPalette.Add(Color.Cyan)
        myPalette.Add(Color.Red)
        myPalette.Add(Color.Magenta)
        myPalette.Add(Color.Yellow)
        myPalette.Add(Color.White)

        Dim colInternal As Color

        For i As Integer = 0 To 15
            colInternal = Color.FromArgb(255, i * 16, i * 16, i * 16)
            myPalette.Add(colInternal)
        Next

    End Sub

    Private Sub ShowValue()
        ' Panel Aktcolor
        If g Is Nothing Then
            tempBMP = New Bitmap(ctlAktcolor.Width, ctlAktcolor.Height)
            g = Graphics.FromImage(tempBMP)
        End If

        With ctlAktcolor

            ' Colors are compared by ARGB value, so any fully transparent white shows the hatch,
            ' not only the named Transparent.
            If myEditvalue.ToArgb = Color.Transparent.ToArgb Then
                g.FillRectangle(btransparent, 0, 0, .Width, .Height)
            Else
                Dim tempBrush As SolidBrush = New SolidBrush(Me.myEditvalue)
                g.FillRectangle(tempBrush, 0, 0, .Width, .Height)
                tempBrush.Dispose()
            End If

            .BackgroundImage = tempBMP
            .Refresh()
        End With

        Dim colconv As New clsTC_Color

        lblAktColor.Text = colconv.ConvertToString(Nothing, myEditvalue)

    End Sub

#End Region

    Public Event ColorSelected(ByVal selectedColor As Color)

#Region "EventHandler"

    ''' <summary>
    ''' Moves the selection border to the clicked tile and takes its BackColor as the new value.
    ''' </summary>
    Private Sub Farbkachel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not aktFarbkachel Is Nothing Then
            aktFarbkachel.BorderStyle = FarbkachelDefaultborder
        End If
        aktFarbkachel = CType(sender, Panel)
        aktFarbkachel.BorderStyle = FarbkachelSelectedBorder

        myEditvalue = aktFarbkachel.BackColor

        ShowValue()

        If SelectOnSingleClick = True Then
            RaiseEvent ColorSelected(myEditvalue)
        End If

    End Sub

    ''' <summary>
    ''' sender is read late bound. With SelectOnSingleClick on, a double click raises ColorSelected
    ''' twice, once from Click and once here.
    ''' </summary>
    Private Sub Farbkachel_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        'Wird erst aktiv, wenn der SingleClick-Event auch schon aktiv war. Ein Einzelklick einer Farbe setzt also schon die Farbe.
        'Nur bei einem Doppelklick wird das Parent-Form benachrichtigt.

        Me.myEditvalue = sender.backcolor

        RaiseEvent ColorSelected(myEditvalue)
    End Sub

    Private Sub Farbkachel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim farbkachel As Panel = CType(sender, Panel)
        If highlight Then
            farbkachel.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        End If

        ' Tag is compared late bound. The first menu item works only on device and page tiles,
        ' index 32 and up.
        If farbkachel.Tag >= 32 Then
            'Für Gerätefarben
            ctlContextMenu.MenuItems(0).Enabled = True
        Else
            ctlContextMenu.MenuItems(0).Enabled = False
        End If

    End Sub

    Private Sub Farbkachel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim farbkachel As Panel = CType(sender, Panel)
        ' Always resets to FixedSingle, whatever highlight is or whether this tile is selected.
        farbkachel.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub ctlTransparent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlTransparent.Click
        ' aktFarbkachel is not changed, so the last clicked tile keeps its selected border.
        myEditvalue = Color.Transparent
        ShowValue()

        If SelectOnSingleClick = True Then
            RaiseEvent ColorSelected(myEditvalue)
        End If
    End Sub

    Private Sub ctlTransparent_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlTransparent.DoubleClick
        myEditvalue = Color.Transparent
        ShowValue()
        RaiseEvent ColorSelected(myEditvalue)
    End Sub

    ''' <summary>
    ''' Works on aktFarbkachel, the tile last chosen by left click, not the one under the context
    ''' menu.
    ''' </summary>
    Private Sub mnuFarbeanpassen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFarbeanpassen.Click

        Dim cdlg As New ColorDialog

        If cdlg.ShowDialog() = DialogResult.OK Then
            aktFarbkachel.BackColor = cdlg.Color
            myPalette.Item(CInt(aktFarbkachel.Tag)) = cdlg.Color
            myEditvalue = cdlg.Color
            ShowValue()
        End If

        ' Runs even when the dialog is cancelled.
        myPalette.Update()

    End Sub


#End Region

#Region "Member Stuff"

    ''' <summary>
    ''' Public field: when False, only a double click raises ColorSelected.
    ''' </summary>
    Public SelectOnSingleClick As Boolean = True 'allows the control to raise a selected event on singleclick. By Default: True
    ''' <summary>
    ''' When True, tiles get a 3D border on mouse enter.
    ''' </summary>
    Public highlight As Boolean = True ' Markierung der Farbe mit Rahmen

    Private FarbkachelDefaultborder As BorderStyle = BorderStyle.FixedSingle
    Private FarbkachelSelectedBorder As BorderStyle = Windows.Forms.BorderStyle.Fixed3D

#End Region

    Private Sub clsColorSelektor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Divers.SetControlsBeschriftung(Me, Nothing, "")

        ' A palette assigned before Load is used as given. A missing or empty one gets the 32
        ' default colors.
        If myPalette Is Nothing OrElse myPalette.Count = 0 Then ' es wurde noch keine Palette zugewiesen
            CreatePalette()
        End If

        ' The only place tiles are built, so palette and visibility settings must be in place
        ' before Load.
        DrawColorPanels()

    End Sub

End Class
