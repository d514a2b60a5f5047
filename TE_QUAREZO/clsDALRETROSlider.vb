' Describes a touch slider with three macro lists, for press, move and release, and both renders
' it and encodes it for the terminal. Preview draws only a placeholder box with a blue border.
' toGALDEVIKMacro writes the slider command and, along the way, registers the press, release and
' move macros in Geraet.Terminalmakros. It chains their terminal IDs so that each emitted number
' points to the next slot, and finally moves nextTerminalID past them. The collection properties
' and Parent keep each collection's Parent pointing at this slider.
Imports ZalleRex
Imports ZalleRex.Interfaces

Public Class clsDALRETROSlider : Inherits clsDALRETROBaseSlider
  Implements IBEConvertToGALDEVIKMacro

  Protected Friend myMakrosDown As clsDALRETROSteuerbefehlCollection = New clsDALRETROSteuerbefehlCollection()
  Protected Friend myMakrosMove As clsDALRETROSteuerbefehlCollection = New clsDALRETROSteuerbefehlCollection
  Protected Friend myMakrosUp As clsDALRETROSteuerbefehlCollection = New clsDALRETROSteuerbefehlCollection
  ''' <summary>
  ''' When a Single flag is False, toGALDEVIKMacro reserves myAnzahlBereiche IDs for that event
  ''' instead of one, and sets a bit in the parameter byte.
  ''' </summary>
  Private mySingleMakroDown As Boolean = True
  Private mySingleMakroMove As Boolean = False
  Private mySingleMakroUp As Boolean = True

  Public Sub New()
    MyBase.New(GetType(clsDALRETROSlider).FullName)
  End Sub

  Public Overrides Function Preview() As Bitmap
    Dim buildsize As Size = myBegrenzung.Bounds.Size
    Dim retval As Bitmap = New Bitmap(buildsize.Width, buildsize.Height)
    Dim aktGeraet As clsGeraet = GetToplevelParent("")
    With CType(aktGeraet.Hardware, clsDeviceBaseDALRETROSystem)
      retval.SetResolution(.DPI_X, .DPI_Y)
    End With
    Dim gfx As Graphics
    gfx = Graphics.FromImage(retval)

    ' ersteinmal den Hintergrund einfärben
    Dim hintergrundfarbe As Color = Farbe_transparent
    Dim buildHintergrund As Brush = New SolidBrush(Farbe_transparent)
    gfx.FillRectangle(buildHintergrund, 0, 0, buildsize.Width, buildsize.Height)

    ' als nächstes die eigentliche Darstellung einfügen
    If SymbolischeTransparenz Then
      buildHintergrund.Dispose()
      ' The optional hatch over the transparent fill marks the transparent area in the editor.
      buildHintergrund = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.WideDownwardDiagonal, Color.LightBlue, Color.Transparent)
      gfx.FillRectangle(buildHintergrund, 0, 0, buildsize.Width, buildsize.Height)
    End If

    hintergrundfarbe = Color.Blue
    Dim rand As Pen = New Pen(hintergrundfarbe)
    gfx.DrawRectangle(rand, 0, 0, buildsize.Width - 1, buildsize.Height - 1)

    rand.Dispose()
    buildHintergrund.Dispose()
    gfx.Dispose()
    ' das gesamtbild wieder zurückgeben
    Return retval
  End Function

  Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
    Dim retval As String = ""
    Dim Makroname As String
    Dim folgemakro As Integer = 0
    Dim aktSteuerbefehl As clsSteuerbefehlDALRETRO
    Dim aktMakro As clsTerminalElement

    ' The ID is advanced before use, so this slider takes the ID after the one passed in.
    ObjektID += 1
    retval = ESC & "PS" & ObjektID & ","
    ' Koordinaten angeben
    With myBegrenzung
      retval &= .XPos & "," & .YPos & "," & .XPos + .Breite & "," & .YPos + .Hoehe
    End With
    Dim parameter As Byte
    parameter = 0
    ' myLage goes into the low bits, and bits 2, 4 and 8 are set when the down, up or move event
    ' is not single. With myLage 1 and the default flags only move is not single, giving 1 Or 8 =
    ' 9.
    parameter = parameter Or myLage
    If Not mySingleMakroDown Then
      parameter = parameter Or 2
    End If
    If Not mySingleMakroUp Then
      parameter = parameter Or 4
    End If
    If Not mySingleMakroMove Then
      parameter = parameter Or 8
    End If
    retval &= "," & parameter.ToString & "," & myMakrosMove.Count

    Makroname = myBezeichnung & "_sliderDown"
    If myMakrosDown.Count > 0 Then
      aktMakro = New clsTerminalElement(Makroname, myMakrosDown.CollectBefehleGALDEVIK)
      ' The down macro's ID comes from the return value of add. The value emitted is the slot
      ' after its reserved range, e.g. add returns 40 and a single macro gives 41; it is -1 when
      ' there are no down macros.
      folgemakro = Geraet.Terminalmakros.add(aktMakro)
      If mySingleMakroDown Then
        folgemakro += 1
      Else
        folgemakro += myAnzahlBereiche
      End If
    Else
      folgemakro = -1
    End If
    retval &= "," & folgemakro.ToString

    ' Move-Ereignis und "loslassen" beziehen sich immer auf Parameter up oder down
    ' deshalb muss ins nächste Terminalfeld nummerierungsmäßig immer der Folgemakroup
    ' hintergesetzt werden
    If folgemakro < 0 Then
      ' keine rückmeldung, deshalb die nächste freie Position im Terminal
      folgemakro = CType(Geraet.Terminalmakros, clsTerminalElementList).nextTerminalID
    End If

    ' The release macro goes into the slot chained from the press macro; with the numbers above it
    ' gets 41, and 42 is emitted.
    If MakrosUp.Count > 0 Then
      Makroname = myBezeichnung & "_sliderUp"
      aktMakro = New clsTerminalElement(Makroname, myMakrosUp.CollectBefehleGALDEVIK)
      aktMakro.TerminalID = folgemakro
      Geraet.Terminalmakros.add(aktMakro)
      ' jetzt stimmt das gleiche wie oben
      If mySingleMakroUp Then
        folgemakro += 1
      Else
        folgemakro += myAnzahlBereiche
      End If
    Else
      folgemakro = -1
    End If
    retval &= "," & folgemakro.ToString

    ' für MoveMakro stimmt in jedem Fall der aktuelle Wert
    If folgemakro < 0 Then
      ' Move macros start at the current slot, which is emitted as their first ID and then counted
      ' upward.
      folgemakro = CType(Geraet.Terminalmakros, clsTerminalElementList).nextTerminalID
    End If
    retval &= "," & folgemakro.ToString
    ' jetzt noch die move-Makros generieren
    For Each aktSteuerbefehl In myMakrosMove
      Makroname = myBezeichnung & "_slidermove_" & folgemakro
      aktMakro = New clsTerminalElement(Makroname, aktSteuerbefehl.BefehlsSequenz)
      aktMakro.TerminalID = folgemakro
      Geraet.Terminalmakros.add(aktMakro)
      folgemakro += 1
    Next
    retval &= ";"
    ' Continuing the example, two move macros take 42 and 43, folgemakro ends at 44, and the next
    ' free terminal ID becomes 45.
    CType(Geraet.Terminalmakros, clsTerminalElementList).nextTerminalID = folgemakro + 1
    Return retval
  End Function

  Public Property MakrosDown() As clsDALRETROSteuerbefehlCollection
    Get
      Return myMakrosDown
    End Get
    Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
      myMakrosDown = Value
      ' A new collection is attached to this slider and its Tastenereignis reset to 0, as in the
      ' move and up setters; assigning Nothing fails at this point.
      With myMakrosDown
        .Parent = Me
        .Tastenereignis = 0
      End With
    End Set
  End Property

  Public Property MakrosMove() As clsDALRETROSteuerbefehlCollection
    Get
      Return myMakrosMove
    End Get
    Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
      myMakrosMove = Value
      With myMakrosMove
        .Parent = Me
        .Tastenereignis = 0
      End With
    End Set
  End Property

  Public Property MakrosUp() As clsDALRETROSteuerbefehlCollection
    Get
      Return myMakrosUp
    End Get
    Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
      myMakrosUp = Value
      With myMakrosUp
        .Parent = Me
        .Tastenereignis = 0
      End With
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Overrides Property Parent() As Object
    Get
      Return myParent
    End Get
    Set(ByVal Value As Object)
      ' After the base sets the parent, all three collections are pointed back at this slider so
      ' they stay attached to it.
      MyBase.Parent = Value
      myMakrosDown.Parent = Me
      myMakrosMove.Parent = Me
      myMakrosUp.Parent = Me
    End Set
  End Property

End Class
