' Builds the navigation bar control from a list of page buttons: it renders an editor preview
' bitmap and translates the bar into a terminal macro string. Preview splits the available length
' among the entries of mySeitenliste and shrinks the bar until it fits the display or the buttons
' reach 5 pixels. It writes the resulting length back into myBegrenzung and then draws each entry
' of myButtonliste either in a row or in a column. Before use, both Preview and toGALDEVIKMacro
' reattach every button to this bar and force its individual style. Both also mark as active the
' button whose Zielseite matches the active page.
Imports System.ComponentModel
Imports ImageManipulation
Imports ZalleRex
Imports ZalleRex.BE_Attribute
Imports ZalleRex.XMLTools
Imports ZalleRex.Interfaces

Public Class clsDALRETRONavigationsLeiste : Inherits clsDALRETROBaseNavigationsLeiste
  Implements IBEConvertToGALDEVIKMacro

  <PropertyOrder("B"), Category("Format"), ContextdependingAttribute()> _
  Public Shadows Property Buttondarstellung() As clsDALRETROTouchButtonStyle
    Get
      Return MyBase.Buttondarstellung
    End Get
    Set(ByVal Value As clsDALRETROTouchButtonStyle)
      ' wenn sich der Knopfstyle ändert, wird auch das Bild neu erzeugt
      MyBase.Buttondarstellung = Value
    End Set
  End Property

  <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
  Public Shadows Property Buttonliste() As clsTEObjektliste
    Get
      Return myButtonliste
    End Get
    Set(ByVal Value As clsTEObjektliste)
      myButtonliste = Value
    End Set
  End Property

  Public Sub New()
    ' The default gap between buttons is 5 pixels; the list and the style are created here so
    ' Preview and toGALDEVIKMacro find them set on a fresh instance.
    MyBase.New(GetType(clsDALRETRONavigationsLeiste).FullName)
    myButtonAbstand = 5
    myButtonliste = New clsTEObjektliste
    myButtonDarstellung = New clsDALRETROTouchButtonStyle
  End Sub

  Public Overrides Function Clone() As Object
    Dim retval As clsDALRETRONavigationsLeiste = New clsDALRETRONavigationsLeiste
    ' The result of the base Clone replaces the instance built just above. Only the page list is
    ' then copied through its own Clone, so the copy does not share mySeitenliste with this bar.
    retval = CType(MyBase.Clone(), clsDALRETRONavigationsLeiste)
    With retval
      .Seitenliste = mySeitenliste.Clone
    End With
    Return retval
  End Function

  Public Overrides Sub Fillbuttonliste()
    ' Passes the navigation button type so the base fills the list with
    ' clsDALRETRONavigationsbutton entries, matching the casts in Preview and toGALDEVIKMacro.
    MyBase.Fillbuttonliste(GetType(clsDALRETRONavigationsbutton))
  End Sub

  ''' <summary>
  ''' return a workbitmapped preview
  ''' </summary>
  Public Overrides Function Preview(ByVal Previewsize As Size) As Bitmap
    ' Größe des im Softwareeditor angezeigten Quasisteuerbefehls

    Dim buttonVisibleWidth As Integer = Previewsize.Width
    Dim buttonVisibleHeight As Integer = Previewsize.Height
    ' knöpfe mit Hilfe von Rechtecken anzeigen
    Select Case myAusrichtung
      Case eLageNavLeiste.horizontal
        buttonVisibleHeight = Previewsize.Height
        If mySeitenliste.Count > 0 Then
          Dim Ende As Boolean = False
          Dim Breite As Integer = Previewsize.Width
          While Not Ende
            ' Layout divides by the page count, while drawing iterates myButtonliste. The '/' is
            ' floating division, rounded on assignment to Integer. For example, width 200, 3 pages
            ' and gap 5 give (200 - 10) / 3 = 63.33, so 63, and a row of 63*3 + 10 = 199.
            buttonVisibleWidth = (Breite - (mySeitenliste.Count - 1) * myButtonAbstand) / mySeitenliste.Count
            ' ordnungsgemäßen Platz für Buttons reservieren
            If buttonVisibleWidth < 5 Then
              buttonVisibleWidth = 5
            End If
            Previewsize.Width = buttonVisibleWidth * mySeitenliste.Count + myButtonAbstand * (mySeitenliste.Count - 1)
            ' Shrinks the starting width one pixel at a time until the row fits the display width
            ' or the buttons reach their minimum width.
            If Previewsize.Width > myBegrenzung.myDisplaySize.Width AndAlso buttonVisibleWidth > 5 Then
              Breite -= 1
            Else
              Ende = True
            End If
          End While
          ' The bar takes the last tried Breite, not the summed button width computed in the loop,
          ' so it can be a few pixels wider than the buttons drawn.
          Previewsize.Width = Breite
        End If
        myBegrenzung.Breite = Previewsize.Width
      Case eLageNavLeiste.vertikal
        buttonVisibleWidth = Previewsize.Width
        If mySeitenliste.Count > 0 Then
          Dim Ende As Boolean = False
          Dim Hoehe As Integer = Previewsize.Height
          While Not Ende
            ' Same fitting loop as the horizontal case, applied to the height against the display
            ' height.
            buttonVisibleHeight = (Hoehe - (mySeitenliste.Count - 1) * myButtonAbstand) / mySeitenliste.Count
            ' ordnungsgemäßen Platz für Buttons reservieren
            If buttonVisibleHeight < 5 Then
              buttonVisibleHeight = 5
            End If
            Previewsize.Height = buttonVisibleHeight * mySeitenliste.Count + myButtonAbstand * (mySeitenliste.Count - 1)
            If Previewsize.Height > myBegrenzung.myDisplaySize.Height AndAlso buttonVisibleHeight > 5 Then
              Hoehe -= 1
            Else
              Ende = True
            End If
          End While
          Previewsize.Height = Hoehe
        End If
        myBegrenzung.Hoehe = Previewsize.Height
    End Select
    ' If myAusrichtung matches neither case, the requested size is used unchanged and myBegrenzung
    ' is not updated.
    Dim retval As Bitmap = New Bitmap(Previewsize.Width, Previewsize.Height)
    retval.SetResolution(Parent.Geraet.Hardware.dpi_X, Parent.Geraet.Hardware.dpi_Y)
    Dim gfx As Graphics = Graphics.FromImage(retval)
    Dim count As Integer = myButtonliste.Count
    ' für das gesamte Bild die Größe belegen
    If count = 0 Then
      Dim transBrush As Brush = New SolidBrush(Color.Red)
      gfx.FillRectangle(transBrush, 0, 0, Previewsize.Width, Previewsize.Height)
      transBrush.Dispose()
      Using schrift As New Font("Arial", 12), textBrush As New SolidBrush(Color.Black)
        gfx.DrawString("Navigationsleiste", schrift, textBrush, 10, 10)
      End Using
    Else
      Dim transBrush As Brush = New SolidBrush(Farbe_transparent)
      gfx.FillRectangle(transBrush, 0, 0, Previewsize.Width, Previewsize.Height)
      transBrush.Dispose()

      ' Buttons are reduced to the palette of the parent page, so Parent must be a
      ' clsDALRETROBaseSeite here; the quantizer is kept only for this loop.
      myPalettequantizer = New PaletteQuantizer(CType(Parent, clsDALRETROBaseSeite).Palette)
      Dim buttonindex As Integer
      Dim buttonvorlage As Bitmap
      For buttonindex = 0 To myButtonliste.Count - 1
        Dim aktButton As clsDALRETRONavigationsbutton = CType(myButtonliste(buttonindex), clsDALRETRONavigationsbutton)
        With aktButton
          .Parent = Me
          .QuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.individuell
          Dim status As clsDALRETROBaseTouchbutton.eButtonState = clsDALRETROBaseTouchbutton.eButtonState.normal
          ' A button is active in two cases: the active page is '(auto)' and its Zielseite equals
          ' the parent page's name, or its Zielseite equals myaktiveSeite. Both comparisons ignore
          ' case.
          If myaktiveSeite = "(auto)" Then
            If Parent.bezeichnung.tolower = .Zielseite.ToLower Then
              status = clsDALRETROBaseTouchbutton.eButtonState.active
            End If
          Else
            If myaktiveSeite.ToLower = .Zielseite.ToLower Then
              status = clsDALRETROBaseTouchbutton.eButtonState.active
            End If
          End If
          buttonvorlage = .Buttondarstellung.Preview(New Size(buttonVisibleWidth, buttonVisibleHeight), .Beschriftung, status)
          If ReduceColors Then
            Dim ungefiltert As Bitmap = buttonvorlage
            buttonvorlage = myPalettequantizer.Quantize(buttonvorlage)
            ' Quantize may return a new bitmap; in that case the unfiltered one is released here,
            ' and the result is disposed after drawing.
            If ungefiltert IsNot buttonvorlage Then ungefiltert.Dispose()
          End If
          Select Case myAusrichtung
            Case eLageNavLeiste.horizontal
              ' Button i starts at i * (button width + gap); with 63-pixel buttons and gap 5 the
              ' third button (index 2) starts at x = 2 * 68 = 136.
              gfx.DrawImage(buttonvorlage, buttonindex * (buttonVisibleWidth + myButtonAbstand), 0)
            Case eLageNavLeiste.vertikal
              gfx.DrawImage(buttonvorlage, 0, buttonindex * (buttonVisibleHeight + myButtonAbstand))
            Case Else
              MsgBox("nicht implementierter Zustand in clsDALRETRONavLeiste.updatelook")
          End Select
          buttonvorlage.Dispose()
        End With
      Next buttonindex
      myPalettequantizer = Nothing
    End If
    gfx.Dispose()
    Return retval
  End Function
  Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
    Dim retval As String = ""
    ' Button positions are set before the loop so that each button's own macro call sees them.
    SetButtonpositionen()
    ' zunächst gibt es normale Buttons
    Dim aktButton As clsDALRETRONavigationsbutton
    For Each aktButton In myButtonliste
      With aktButton
        .Parent = Me
        .QuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.individuell
        ' Each button is named from the bar's name and its target page, e.g. bar Nav1 with target
        ' Start gives Nav1_Start.
        .Bezeichnung = myBezeichnung & "_" & .Zielseite
        .isActive = eJaNein.nein
        If myaktiveSeite = "(auto)" Then
          If Parent.bezeichnung.tolower = .Zielseite.tolower Then
            .isActive = eJaNein.ja
          End If
        Else
          If myaktiveSeite.ToLower = .Zielseite.ToLower Then
            .isActive = eJaNein.ja
          End If
        End If
        ' Extrastring zum makro addieren
        retval &= .toGALDEVIKMacro(ObjektID, Geraet)
      End With
      ' ObjektID is passed by reference into the button's call, which may change it, and is then
      ' advanced once more per button, so the caller gets back the ID after this bar.
      ObjektID += 1
    Next
    Return retval

  End Function
End Class
