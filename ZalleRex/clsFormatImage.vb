' Draws an image into a graphics area: its size is fitted by one of three scale modes, its colours
' are changed by a colour matrix or a raster conversion, a key colour can be made transparent, and
' a frame is drawn around it. updateLook is the drawing path. It first calls
' CalculateScaledImagesize, which stores its result in mylastImagesize, then paints the
' background, positions and draws the image at that stored size, and last draws the frame. Colours
' are held as clsColorlight objects, reachable as Color properties for editing and as XML-only
' properties for serialization; Clone and toXML copy or write these objects.
Imports ImageManipulation
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Enthält Formatierungsangaben und Methoden für Darstellung eines Bildes, Haupteinschränkung:
''' es kann keinen Hintergrund zum Bild geben!
''' </summary>
<Serializable(), TypeConverterAttribute(GetType(clsTC_Custom))> Public Class clsFormatImage
    Inherits clsFormat

#Region "Variablen und Eigenschaften"
    ''' <summary>
    ''' Background and frame colours. The Color properties below write into these objects in place,
    ''' so each must exist before a setter runs; the constructor creates them.
    ''' </summary>
    Protected Friend myBackcolor As clsColorlight
    Protected Friend myFramecolor As clsColorlight
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverterAttribute(GetType(clsTC_Enum))> _
    Enum eImageScalemode
        original = 0
        zoom = 1
        stretch = 2
    End Enum
    ''' <summary>
    ''' Zoom is the default, so a new format fits the image while keeping its aspect ratio.
    ''' </summary>
    Private myScalemode As eImageScalemode = eImageScalemode.zoom
    ''' <summary>
    ''' Result of the last CalculateScaledImagesize call. updateLook reads it right after that call
    ''' for positioning and for the target rectangle, so it is state shared between the two methods.
    ''' </summary>
    Private mylastImagesize As New clsTESize
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property LastImagesize() As clsTESize
        Get
            Return mylastImagesize
        End Get
        Set(ByVal Value As clsTESize)
            mylastImagesize = Value
        End Set
    End Property
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverterAttribute(GetType(clsTC_Enum))> _
    Enum eColormode
        color = 0
        grayscale = 1
        sepia = 3
        raster = 4
    End Enum
    Private myColormode As eColormode = eColormode.color
    ''' <summary>
    ''' Contrast 1 and brightness 0 turn the color-mode matrix in updateLook into the identity,
    ''' leaving pixels unchanged.
    ''' </summary>
    Private myKontrast As Single = 1
    Private myHelligkeit As Single = 0
    ''' <summary>
    ''' Excluded from XML; the same object is serialized through XMLHintergrund, which the property
    ''' grid hides. The getter converts on every call, and the setter changes the existing object
    ''' rather than replacing it.
    ''' </summary>
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), _
         System.Xml.Serialization.XmlIgnore(), _
         TypeConverterAttribute(GetType(clsTC_Color))> Public Overridable Property Hintergrund() As System.Drawing.Color
        Get
            Return Me.myBackcolor.toColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            myBackcolor.fromColor(Value)
        End Set
    End Property
    <ComponentModel.Browsable(False)> Public Property XMLHintergrund() As clsColorlight
        Get
            Return myBackcolor
        End Get
        Set(ByVal Value As clsColorlight)
            myBackcolor = Value
        End Set
    End Property
    ''' <summary>
    ''' Key colour that updateLook makes transparent in the bitmap, unless its ARGB value equals
    ''' Color.Transparent.
    ''' </summary>
    Private myTransparentcolor As clsColorlight
    <System.Xml.Serialization.XmlIgnore(), _
         TypeConverterAttribute(GetType(clsTC_Color)), _
         Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Overridable Property Rahmen() As System.Drawing.Color
        Get
            Return Me.myFramecolor.toColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            myFramecolor.fromColor(Value)
        End Set
    End Property

    <ComponentModel.Browsable(False)> Public Property XMLRahmen() As clsColorlight
        Get
            Return myFramecolor
        End Get
        Set(ByVal Value As clsColorlight)
            myFramecolor = Value
        End Set
    End Property
    <TypeConverterAttribute(GetType(clsTC_Color)), _
    Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Category("Darstellung"), _
    System.Xml.Serialization.XmlIgnore()> Public Overridable Property TransparentFarbe() As System.Drawing.Color
        Get
            Return myTransparentcolor.toColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            myTransparentcolor.fromColor(Value)
        End Set
    End Property
    <ComponentModel.Browsable(False)> _
    Public Property XMLTransparentFarbe() As clsColorlight
        Get
            Return myTransparentcolor
        End Get
        Set(ByVal Value As clsColorlight)
            myTransparentcolor = Value
        End Set
    End Property
    ''' <summary>
    ''' Both alignment properties read and write the base-class fields myHalign and myValign, which
    ''' toXML also writes out.
    ''' </summary>
    <BE_Attribute.PropertyOrderAttribute("F1"), _
    BE_Attribute.ContextdependingAttribute()> Public Property hAusrichtung() As clsFormat.eHorizontalalign
        Get
            Return myHalign
        End Get
        Set(ByVal Value As clsFormat.eHorizontalalign)
            myHalign = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrderAttribute("F2"), _
        BE_Attribute.ContextdependingAttribute()> Public Property vAusrichtung() As clsFormat.eVerticalAlign
        Get
            Return myValign
        End Get
        Set(ByVal Value As clsFormat.eVerticalAlign)
            myValign = Value
        End Set
    End Property

    Public Property Skalierung() As eImageScalemode
        Get
            Return myScalemode
        End Get
        Set(ByVal Value As eImageScalemode)
            myScalemode = Value
        End Set
    End Property

    ''' <summary>
    ''' Multiplies each colour channel in the colour matrix; for example, 1.5 turns a channel value
    ''' of 0.4 into 0.6.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property Kontrast() As Single
        Get
            Return myKontrast
        End Get
        Set(ByVal Value As Single)
            myKontrast = Value
        End Set
    End Property

    ''' <summary>
    ''' Added to every channel after contrast scaling, on the 0 to 1 scale GDI+ colour matrices use,
    ''' so 0.1 raises each channel by a tenth of full range.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property Helligkeit() As Single
        Get
            Return myHelligkeit
        End Get
        Set(ByVal Value As Single)
            myHelligkeit = Value
        End Set
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property Farbmodus() As eColormode
        Get
            Return myColormode
        End Get
        Set(ByVal Value As eColormode)
            myColormode = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Background and frame start transparent, so updateLook skips the solid fill; the transparency
    ''' key starts from GlobalKonstsVars.Farbe_transparent.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        myTransparentcolor = New clsColorlight(GlobalKonstsVars.Farbe_transparent)
        myBackcolor = New clsColorlight(Drawing.Color.Transparent)
        myFramecolor = New clsColorlight(Drawing.Color.Transparent)
    End Sub

    ''' <summary>
    ''' Bestimmt für die Bildskalierung den Einpassungsbereich
    ''' </summary>
    ''' <param name="aktSize">Die Rechteckgröße rings um das Bild (im Allgemeinen mit ClipRectangle deckungsgleich)</param>
    ''' <param name="aktrahmen">die Breite des aktuellen Rahmens</param>
    ''' <returns>Rechteckbereich für die Darstellung des Bildes</returns>
    ''' <remarks></remarks>
    Public Function CalculateScaledImagesize(ByVal aktSize As System.Drawing.Size, ByVal Bild As System.Drawing.Image, ByVal aktrahmen As Integer) As System.Drawing.Size
        ' Stretch and zoom subtract the frame on both sides, hence 2 * aktrahmen; original ignores
        ' the available area entirely.
        Dim aktscale, fakx, faky As Single
        Select Case Me.myScalemode
            Case eImageScalemode.original
                ' Here the existing size object is changed in place, while the other modes replace
                ' it, so an object handed out earlier by LastImagesize changes only in this mode.
                mylastImagesize.Width = Bild.Size.Width
                mylastImagesize.Height = Bild.Size.Height
            Case eImageScalemode.stretch
                mylastImagesize = New clsTESize(aktSize.Width - 2 * aktrahmen, aktSize.Height - 2 * aktrahmen)
            Case eImageScalemode.zoom
                ' The smaller ratio wins, so the image fits both ways. Example: area 200x100,
                ' frame 5, image 400x100 gives fakx 190/400 = 0.475 and faky 90/100 = 0.9, so the
                ' scale is 0.475.
                fakx = (aktSize.Width - 2 * aktrahmen) / Bild.Size.Width
                faky = (aktSize.Height - 2 * aktrahmen) / Bild.Size.Height
                If fakx < faky Then
                    aktscale = fakx
                Else
                    aktscale = faky
                End If
                ' Int rounds down before CInt, so the example above yields 190x47, since 0.475 *
                ' 100 = 47.5.
                mylastImagesize = New clsTESize(CInt(Int(aktscale * Bild.Size.Width)), CInt(Int(aktscale * Bild.Size.Height)))
        End Select
        ' The result always comes from the stored field, so callers such as updateLook may ignore
        ' the return value and read mylastImagesize instead.
        Return mylastImagesize.Size
    End Function

    ''' <summary>
    ''' Stellt ein Bild dar
    ''' </summary>
    ''' <param name="client">Der Ort für die Darstellung des Bildes</param>
    ''' <param name="Bild">Das Bild</param>
    ''' <param name="aktRahmen">Dicke des äußeren Rahmens</param>
    ''' <param name="aktPalette">Die für die Darstellung verwendete Palette (nur für Darstellungsmodus 'Raster' angehalten)</param>
    ''' <remarks></remarks>
    Public Sub updateLook(ByVal client As System.Drawing.Graphics, ByVal Bild As System.Drawing.Image, ByVal aktRahmen As Integer, ByVal symbolischeTransparenz As Boolean, Optional aktPalette As clsPalette = Nothing)
        Dim newBackcolor As System.Drawing.Brush
        ' The rounded visible clip bounds serve both as the background area and as the frame
        ' rectangle.
        Dim clientbounds As System.Drawing.Rectangle = System.Drawing.Rectangle.Round(client.VisibleClipBounds)
        Dim Backcolor As System.Drawing.Color = System.Drawing.Color.Transparent
        ' Called only for its side effect on mylastImagesize, which the positioning and drawing
        ' below depend on.
        CalculateScaledImagesize(clientbounds.Size, Bild, aktRahmen)
        ' Compares ARGB values only, so a colour equal in value to Color.Transparent but created
        ' another way still counts as transparent.
        If myBackcolor.toColor.ToArgb = System.Drawing.Color.Transparent.ToArgb Then
            newBackcolor = New System.Drawing.SolidBrush(Backcolor)
            client.FillRectangle(newBackcolor, clientbounds)
            ' Overlays a light blue diagonal hatch so that a transparent area can be seen.
            If symbolischeTransparenz Then
                Dim transparenzbrush As System.Drawing.Drawing2D.HatchBrush
                transparenzbrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal, _
                         System.Drawing.Color.LightBlue, System.Drawing.Color.Transparent)
                client.FillRectangle(transparenzbrush, clientbounds)
                transparenzbrush.Dispose()
            End If
        Else
            newBackcolor = New System.Drawing.SolidBrush(myBackcolor.toColor)
            client.FillRectangle(newBackcolor, clientbounds)
        End If
        newBackcolor.Dispose()

        ' Must follow CalculateScaledImagesize, because the position is derived from the size just
        ' stored there.
        Dim aktpointRelative As System.Drawing.PointF = GetNewObjectPosition(client.VisibleClipBounds, mylastImagesize.Size, aktRahmen)
        ' Nearest-neighbour copies pixels without blending, so enlarged images show sharp pixel
        ' blocks.
        client.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        Dim Imageattributes As New System.Drawing.Imaging.ImageAttributes
        Dim rasterBild As System.Drawing.Image = Nothing
        Select Case Me.myColormode
            Case eColormode.color
                ' GDI+ multiplies the row vector (r, g, b, a, 1) by this matrix, so the diagonal
                ' scales each channel by the contrast and the fifth row adds the brightness as an
                ' offset; alpha passes through unchanged.
                Dim kontrast As New System.Drawing.Imaging.ColorMatrix(New Single()() _
                                 {New Single() {myKontrast, 0, 0, 0, 0},
                                  New Single() {0, myKontrast, 0, 0, 0},
                                  New Single() {0, 0, myKontrast, 0, 0},
                                  New Single() {0, 0, 0, 1, 0},
                                  New Single() {myHelligkeit, myHelligkeit, myHelligkeit, 0, 1}})
                Imageattributes.SetColorMatrix(kontrast)

            Case eColormode.grayscale 'Vorlage aus Buch "Visual Basic.Net"
                ' All three columns are identical, so red, green and blue each get the same
                ' weighted sum of the input, which is gray. The weights add up to 1, so at
                ' contrast 1 white stays white.
                Dim kontrast As New System.Drawing.Imaging.ColorMatrix(New Single()() _
                                 {New Single() {0.3 * myKontrast, 0.3 * myKontrast, 0.3 * myKontrast, 0, 0},
                                  New Single() {0.59 * myKontrast, 0.59 * myKontrast, 0.59 * myKontrast, 0, 0},
                                  New Single() {0.11 * myKontrast, 0.11 * myKontrast, 0.11 * myKontrast, 0, 0},
                                  New Single() {0, 0, 0, 1, 0},
                                  New Single() {myHelligkeit, myHelligkeit, myHelligkeit, 0, 1}})
                Imageattributes.SetColorMatrix(kontrast)
            Case eColormode.sepia
                ' The columns differ, giving warm tones. With white input at contrast 1, red
                ' becomes 1.351, green 1.203 and blue 0.937, and GDI+ limits the first two to full
                ' intensity.
                Dim kontrast As New System.Drawing.Imaging.ColorMatrix(New Single()() _
                                 {New Single() {0.393 * myKontrast, 0.349 * myKontrast, 0.272 * myKontrast, 0, 0},
                                  New Single() {0.769 * myKontrast, 0.686 * myKontrast, 0.534 * myKontrast, 0, 0},
                                  New Single() {0.189 * myKontrast, 0.168 * myKontrast, 0.131 * myKontrast, 0, 0},
                                  New Single() {0, 0, 0, 1, 0},
                                  New Single() {myHelligkeit, myHelligkeit, myHelligkeit, 0, 1}})
                Imageattributes.SetColorMatrix(kontrast)
            Case eColormode.raster
                ' The cast requires Bild to be a Bitmap. No colour matrix is set in this mode, so
                ' contrast and brightness do not apply.
                Dim TBild As System.Drawing.Bitmap = CType(Bild, System.Drawing.Bitmap)
                Dim palette() As Byte = Nothing
                Bild = Imageconvert.ConvertBitmap(TBild, 255, 8, 0, 255, palette)
                ' Keeps the converted image for disposal after drawing, while the caller's image
                ' is left undisposed.
                rasterBild = Bild
        End Select
        Dim bildtransparent As System.Drawing.Color = myTransparentcolor.toColor
        If bildtransparent.ToArgb <> System.Drawing.Color.Transparent.ToArgb Then
            ' MakeTransparent changes the bitmap it is called on: the converted copy in raster
            ' mode, otherwise the caller's image. If Bild is not a Bitmap the cast fails, the
            ' exception is swallowed, and the image is drawn without a key.
            Try
                CType(Bild, Bitmap).MakeTransparent(myTransparentcolor.toColor)
            Catch ex As Exception
                'nothing to do
            End Try
        End If
        ' Draws the whole source image into the stored scaled size at the computed position,
        ' applying whatever colour matrix was set above.
        client.DrawImage(Bild, New System.Drawing.Rectangle(CInt(aktpointRelative.X), CInt(aktpointRelative.Y), mylastImagesize.Width, mylastImagesize.Height),
                         0, 0, Bild.Width, Bild.Height, System.Drawing.GraphicsUnit.Pixel, Imageattributes)
        Imageattributes.Dispose()
        If rasterBild IsNot Nothing Then rasterBild.Dispose()
        If aktRahmen > 0 Then
            ' The pen is twice the frame width and centred on the bounds' edge. Half of it falls
            ' outside the clip, leaving aktRahmen pixels inside, which matches the 2 * aktrahmen
            ' subtracted when sizing.
            Using rahmenPen As New System.Drawing.Pen(Rahmen, aktRahmen * 2)
                client.DrawRectangle(rahmenPen, clientbounds)
            End Using
        End If
    End Sub
    Public Overrides Function ToString() As String
        ' Gives a fixed label wherever the object is shown as text, instead of the type name.
        Return "(Bildformat)"
    End Function
    Public Overrides Function Clone() As Object
        Dim ClonedObj As New clsFormatImage
        ' MemberwiseClone copies shallowly, so the colour objects are then replaced with their own
        ' clones; otherwise colour changes on the copy would reach the original. The transparency
        ' key is checked for Nothing because XMLTransparentFarbe can set it so, while background
        ' and frame must not be Nothing here.
        ClonedObj = CType(Me.MemberwiseClone, clsFormatImage)

        With ClonedObj
            .myBackcolor = CType(Me.myBackcolor.Clone, clsColorlight)
            .myFramecolor = CType(Me.myFramecolor.Clone, clsColorlight)
            If Me.myTransparentcolor IsNot Nothing Then .myTransparentcolor = CType(Me.myTransparentcolor.Clone, clsColorlight)
        End With

        Return ClonedObj
    End Function
    Public Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode
        ' Writes a Colors element with Back and Frame children, then the alignment twice: once as
        ' the base class's combined value and once as separate vertical and horizontal enum names.
        ' Returns the same node it was given.
        Dim aktdocument As System.Xml.XmlDocument = aktKnoten.OwnerDocument
        Dim newXMLcolors As System.Xml.XmlNode = aktdocument.CreateElement("Colors")
        Dim newXMLelement As System.Xml.XmlNode = aktdocument.CreateElement("Back")
        newXMLcolors.AppendChild(Me.myBackcolor.toXML(newXMLelement, 0, Geraet))
        newXMLelement = aktdocument.CreateElement("Frame")
        newXMLcolors.AppendChild(Me.myFramecolor.toXML(newXMLelement, 0, Geraet))
        aktKnoten.AppendChild(newXMLcolors)

        newXMLelement = aktdocument.CreateElement("Alignment")
        newXMLelement.InnerText = MyBase.ConvertObjectAlignment()
        aktKnoten.AppendChild(newXMLelement)
        newXMLelement = aktdocument.CreateElement("vAlignment")
        newXMLelement.InnerText = myValign.ToString()
        aktKnoten.AppendChild(newXMLelement)
        newXMLelement = aktdocument.CreateElement("hAlignment")
        newXMLelement.InnerText = myHalign.ToString()
        aktKnoten.AppendChild(newXMLelement)
        ' The bitmap transparency key is written only when the background is transparent, so for a
        ' solid background it is not stored at all.
        If Me.myBackcolor.toColor.ToArgb = Color.Transparent.ToArgb Then
            newXMLelement = aktdocument.CreateElement("BitmapTransparencyKey")
            aktKnoten.AppendChild(Me.myTransparentcolor.toXML(newXMLelement, 0, Geraet))
        End If
        Return aktKnoten
    End Function

End Class
