' Holds a simple drawn shape (line, rectangle or ellipse, the last two optionally filled) with a
' separate frame color, and converts it to graphics escape sequences for the terminal.
' FillVisiblePropsListe chooses which properties the editor shows for each shape type.
' toGALDEVIKMacro emits a color attribute followed by position and drawing commands built from
' myStartpunkt, myEndpunkt or myBegrenzung.
Imports System.ComponentModel
Imports ZalleRex
Imports ZalleRex.BE_Attribute
Imports ZalleRex.Interfaces

<Serializable()> Public Class clsDALRETROShape : Inherits clsDALRETROBaseShape
  Implements IBEConvertToGALDEVIKMacro
  <ContextdependingAttribute()> _
  <Category("Format"), TypeConverter(GetType(clsTC_Color)), System.Xml.Serialization.XmlIgnore()> _
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
  Public Overrides Property Rahmenfarbe() As Color
    Get
      Return myFramecolor.toColor
    End Get
    Set(ByVal value As Color)
      myFramecolor.fromColor(value)
    End Set
  End Property

  Public Sub New()
    MyBase.New(GetType(clsDALRETROShape).FullName)
    myFramecolor = New clsColorlight(Color.Black)
  End Sub

  Public Overrides Sub FillVisiblePropsListe()
    With myVisibleProps
      .Clear()
      ' Every refresh resets the frame width to 1; toGALDEVIKMacro appends this value to the
      ' filled shape commands.
      myRahmen = 1
      Select Case myShapeTyp
        Case eShapeTypen.Line
          .Add("Linienfarbe")
          .Add("Startpunkt")
          .Add("Endpunkt")
        Case eShapeTypen.Rectangle, eShapeTypen.Ellipse
          .Add("Linienfarbe")
          .Add("Begrenzung")
        Case eShapeTypen.FilledRectangle, eShapeTypen.FilledEllipse
          .Add("Rahmenfarbe")
          .Add("Vordergrund")
          .Add("Begrenzung")
      End Select
    End With
  End Sub

  Public Overrides Function Clone() As Object
    Dim retval As clsDALRETROShape = CType(MyBase.Clone, clsDALRETROShape)
    With retval
      ' Copies the frame color so the clone does not share the same clsColorlight object with this
      ' shape.
      .XMLRahmenfarbe = CType(myFramecolor.Clone, clsColorlight)
    End With
    Return retval
  End Function

  ''' <summary>
  ''' Übersetzung des gesamten Steuerbefehls in GaldeVik-Makro
  ''' </summary>
  Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
    Dim retval As String = ""
    ' ersteinmal Farbe festlegen
    Dim palette As clsPalette = myParent.Palette
    Select Case myShapeTyp
      Case eShapeTypen.FilledEllipse, eShapeTypen.FilledRectangle
        ' Filled shapes pass the frame and fill palette indices, while outline shapes pass the
        ' line color and 255 as the second value. Geraet is late-bound, so the object passed in
        ' must offer GALDEVIKColorAttribute.
        retval = Geraet.GALDEVIKColorAttribute.GetColorAttribut(palette.Paletteindex(myFramecolor), palette.Paletteindex(myForecolor))
      Case Else
        retval = Geraet.GALDEVIKColorAttribute.GetColorAttribut(palette.Paletteindex(myForecolor), 255)
    End Select
    Select Case myShapeTyp
      Case eShapeTypen.Line
        retval = retval & ESC & "GP" & myStartpunkt.X & "," & myStartpunkt.Y & ";"
        retval = retval & ESC & "GL" & myEndpunkt.X & "," & myEndpunkt.Y & ";"
      Case eShapeTypen.Rectangle, eShapeTypen.FilledRectangle
        With myBegrenzung
          retval = retval & ESC & "GP" & .XPos & "," & .YPos & ";"
          If myShapeTyp = eShapeTypen.FilledRectangle Then
            ' The rectangle is given as its top-left and then its bottom-right corner, e.g. XPos
            ' 10 and Breite 50 end at x 60. Filled forms append the frame width, or 0 when
            ' myRahmen is not positive.
            retval = retval & ESC & "GfR" & .XPos + .Breite & "," & .YPos + .Hoehe
            If myRahmen > 0 Then
              retval = retval & "," & myRahmen & ";"
            Else
              retval = retval & ",0;"
            End If
          Else
            retval = retval & ESC & "GR" & .XPos + .Breite & "," & .YPos + .Hoehe & ";"
          End If
        End With
      Case eShapeTypen.Ellipse, eShapeTypen.FilledEllipse
        Dim radiusx As Integer
        Dim radiusy As Integer
        ' Radien bestimmen
        With myBegrenzung
          ' Int truncates, so odd sizes lose a pixel: Breite 21 gives radius 10 and a center at
          ' XPos + 10.
          radiusx = Int(.Breite / 2)
          radiusy = Int(.Hoehe / 2)
          ' positionieren
          retval = retval & ESC & "GP" & .XPos + radiusx & "," & .YPos + radiusy & ";"
          If myShapeTyp = eShapeTypen.FilledEllipse Then
            retval = retval & ESC & "GfE" & radiusx & "," & radiusy
            If myRahmen > 0 Then
              retval = retval & "," & myRahmen & ";"
            Else
              retval = retval & ",0;"
            End If
          Else
            ' die Form, Kreis oder Ellipse bestimmen
            retval = retval & ESC & "GE" & radiusx & "," & radiusy & ";"
          End If
        End With
    End Select
    Return retval
  End Function
End Class
