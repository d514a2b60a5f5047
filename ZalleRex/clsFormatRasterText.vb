' Renders text in a device raster font and turns it into device commands. The font file for
' Fontname is read once into a cached strip image of 256 glyph cells, and that cache is rebuilt
' when Fontname changes. GetTextsize loads that cache before anything reads myRasterFontSize.
' toBitmap and updateLook build the on-screen preview from the strip. toGALDEVIKMacroEX turns the
' same text, alignment and zoom into positioning and string commands. CreateRCRasterFontbitmap
' packs the rendered glyphs into a column-wise byte string.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()>
Partial Public Class clsFormatRasterText
    Inherits clsFormat
    Implements Interfaces.IBEConvertToGALDEVIKMacro

    ''' <summary>
    ''' Chooses the unit GetTextsize returns: asChars gives columns and line count, asPixel
    ''' multiplies them by glyph size and zoom.
    ''' </summary>
    Enum eRastertextsizeMode
        asPixel
        asChars
    End Enum

    ''' <summary>
    ''' Selects which extra properties FillVisiblePropsListe exposes: full adds vertical alignment,
    ''' simple adds none.
    ''' </summary>
    Enum eSubRasterTextformat
        simple
        full
    End Enum

    ''' <summary>
    ''' Integer zoom factors multiply every glyph cell in GetTextsize, the preview scaling and the
    ''' command positions; a value of 1 means no scaling.
    ''' </summary>
    Private myZoomX As Integer = 1
    <BE_Attribute.PropertyOrder("C")> _
    Public Property ZoomX() As Integer
        Get
            Return Me.myZoomX
        End Get
        Set(ByVal Value As Integer)
            Me.myZoomX = Value
        End Set
    End Property

    Private myZoomY As Integer = 1

    <BE_Attribute.PropertyOrder("D")> _
    Public Property ZoomY() As Integer
        Get
            Return Me.myZoomY
        End Get
        Set(ByVal Value As Integer)
            Me.myZoomY = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("E")> _
    Public Property Underline() As eJaNein
        Get
            ' The flag is held as Boolean; CBool turns any nonzero eJaNein value into True, and
            ' reading converts it back.
            Return CType(Me.myUnderline, eJaNein)
        End Get
        Set(ByVal Value As eJaNein)
            Me.myUnderline = CBool(Value)
        End Set
    End Property

    <BE_Attribute.PropertyOrder("F1")> _
    Public Property hAusrichtung() As eHorizontalalign
        Get
            Return myHalign
        End Get
        Set(ByVal Value As eHorizontalalign)
            myHalign = Value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("F2"), BE_Attribute.Contextdepending()> _
    Public Property vAusrichtung() As eVerticalAlign
        Get
            Return myValign
        End Get
        Set(ByVal Value As eVerticalAlign)
            myValign = Value
        End Set
    End Property

    Private mySubTextformat As eSubRasterTextformat = eSubRasterTextformat.simple

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SubTextformat() As eSubRasterTextformat
        Get
            Return Me.mySubTextformat
        End Get
        Set(ByVal Value As eSubRasterTextformat)
            ' Changing the sub-format rebuilds the visible property list, so the grid shows or
            ' hides vAusrichtung right away.
            Me.mySubTextformat = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property


    Private myFontname As String = "Standard"
    <BE_Attribute.PropertyOrder("A")> _
    <BE_Attribute.DropDownValueMember("Text")> _
    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.DropDownSourceCollection("RasterFontliste")> _
    <RefreshProperties(RefreshProperties.All)> _
    Public Property Fontname() As String
        Get
            Return myFontname
        End Get
        Set(ByVal Value As String)
            myFontname = Value
            ' Dropping the cached strip and size forces the next GetTextsize or toGALDEVIKMacroEX
            ' to load the newly named font.
            Me.myRasterFontImage = Nothing
            Me.myRasterFontSize = Nothing
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property RasterFontliste() As ArrayList
        Get
            ' Each entry's Text is matched against Fontname and its Data is used as the font file
            ' path by the loader.
            Return aktGeraet.RasterFontliste
        End Get
    End Property

    ''' <summary>
    ''' Cached glyph strip (256 cells side by side) and the size of one cell; both stay Nothing
    ''' until the first load.
    ''' </summary>
    Private myRasterFontImage As Bitmap
    Private myRasterFontSize As Size

    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property myFontstyle() As FontStyle
        Get
            Dim aReturn As FontStyle = FontStyle.Regular

            If Me.myUnderline Then
                ' Adds the value of FontStyle.Underline to the regular style.
                aReturn = CType(4 + aReturn, FontStyle)    'UNDERLINE
            End If

            Return aReturn
        End Get
    End Property

    Private myUnderline As Boolean = False

    Public Overrides Function ToString() As String
        Return "(FontFormat)"
    End Function

    Public Overrides Sub FillVisiblePropsListe()

        With Me.myVisibleProps
            ' Clearing first keeps repeated calls from adding the same name twice.
            .Clear()
            Select Case Me.mySubTextformat
                Case eSubRasterTextformat.full
                    .Add("vAusrichtung")
                Case eSubRasterTextformat.simple
            End Select
        End With
    End Sub

    Private Sub LoadRasterfontImage()
        LoadRasterfontImagefromFNT()
    End Sub

    ''' <summary>
    ''' Reads the raster font file (.fnt) of Fontname from the device's font list: 256 characters
    ''' one after another, each made of rows of (width + 7) \ 8 bytes, highest bit leftmost, as the
    ''' font routines in Divers write them. The file holds no size: a name such as "Font 16x24"
    ''' gives the width, otherwise a character is 8 pixels wide, and the height follows from the
    ''' file length. The image holds the characters side by side, black on white. A font the device
    ''' does not hold (an imported project's "FontN") is drawn with the device's first font.
    ''' </summary>
    Private Sub LoadRasterfontImagefromFNT()
        ' Falls back to the first listed font, so the list must hold at least one entry; when
        ' several entries share the name, the last one wins.
        Dim Datei As String = CType(RasterFontliste(0), clsTerminalElement).Data
        For Each Eintrag As clsTerminalElement In RasterFontliste
            If Eintrag.Text = myFontname Then Datei = Eintrag.Data
        Next
        Dim Daten() As Byte = IO.File.ReadAllBytes(Datei)
        Dim Breite As Integer = 8
        ' For "Font 16x24" the first number gives Breite 16, so BytesProZeile is 2 and a
        ' 12288-byte file yields Hoehe 12288 \ 512 = 24.
        Dim Groesse As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(myFontname, "(\d+) *x *\d+")
        If Groesse.Success Then Breite = CInt(Groesse.Groups(1).Value)
        Dim BytesProZeile As Integer = (Breite + 7) \ 8
        ' Integer division drops any trailing bytes that do not fill a complete row for all 256
        ' characters.
        Dim Hoehe As Integer = Daten.Length \ (256 * BytesProZeile)
        myRasterFontSize = New Size(Breite, Hoehe)
        myRasterFontImage = New Bitmap(256 * Breite, Hoehe)
        For Zeichen As Integer = 0 To 255
            For Zeile As Integer = 0 To Hoehe - 1
                For Spalte As Integer = 0 To Breite - 1
                    ' Rows of one glyph are stored together: glyph 65, row 3, column 10 of a 16x24
                    ' font reads byte (65*24+3)*2+1.
                    Dim Wert As Byte = Daten((Zeichen * Hoehe + Zeile) * BytesProZeile + Spalte \ 8)
                    ' The mask picks bit 7 for column 0 down to bit 0 for column 7 within each
                    ' byte.
                    myRasterFontImage.SetPixel(Zeichen * Breite + Spalte, Zeile, If((Wert And (&H80 >> (Spalte Mod 8))) <> 0, Color.Black, Color.White))
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Renders the characters from space to "9" and encodes them as width, height, first and last
    ''' character, then the glyph bytes.
    ''' </summary>
    Public Function CreateRCRasterFontbitmap() As String
        Dim aResult As String
        Dim aStartchar As String = " "
        Dim aEndChar As String = "9"
        Dim aStartWert As Integer = Asc(aStartchar)
        Dim aEndWert As Integer = Asc(aEndChar)
        Dim aPattern As String = ""
        Dim aBitmap As Bitmap
        Dim aBreite As Integer = 8
        Dim aHoehe As Integer = 8

        For i As Integer = aStartWert To aEndWert
            aPattern &= Chr(i)
        Next

        aBitmap = toBitmap(aPattern, Color.Black)   'Zeichenraster
        aHoehe = aBitmap.Height
        ' Each glyph cell is the bitmap width divided by the 26 characters, so the zoom is already
        ' included.
        aBreite = CInt(aBitmap.Width / aPattern.Length)

        aResult = Chr(aBreite) & Chr(aHoehe) & aStartchar & aEndChar
        Dim aTestWert As Integer = 0
        ' Rows are packed eight to a byte, so a height of 12 takes 2 bytes per column, and rows 12
        ' to 15 stay zero.
        Dim aByteCount As Integer = aHoehe \ 8
        If aHoehe Mod 8 > 0 Then aByteCount += 1
        Dim aPunktfarbe As Color

        For aZeichen As Integer = 0 To aPattern.Length - 1
            For aZeile As Integer = 0 To aByteCount - 1
                ' Column by column within one band of eight rows: bit i is set when row band*8+i
                ' is opaque black.
                For aSpalte As Integer = 0 To aBreite - 1
                    aTestWert = 0
                    For i As Integer = 0 To 7
                        If (aZeile * 8 + i) < aBitmap.Height Then
                            aPunktfarbe = aBitmap.GetPixel(aZeichen * aBreite + aSpalte, aZeile * 8 + i)
                            ' Only fully opaque pure black counts; the white background and any
                            ' anti-aliased or transparent pixel leave the bit clear.
                            If aPunktfarbe.R = 0 And aPunktfarbe.G = 0 And aPunktfarbe.B = 0 And aPunktfarbe.A = 255 Then
                                'schwarze Pukte
                                aTestWert = CInt(aTestWert + (2 ^ i))
                            End If
                        Else

                        End If
                    Next
                    aResult &= Chr(aTestWert)
                Next
            Next
        Next

        Return aResult
    End Function

    Public Sub updateLook(ByVal client As Graphics, ByVal Text As String, ByVal Textfarbe As Color, ByVal Rahmen As Integer)
        Dim BackBitmap As Bitmap = Me.toBitmap(Text, Textfarbe)

        ' The bitmap is placed by the alignment rules of GetNewObjectPosition within the visible
        ' clip area, with Rahmen as the margin.
        Dim neu As PointF = Me.GetNewObjectPosition(client.VisibleClipBounds, BackBitmap.Size, Rahmen)

        client.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        client.DrawImageUnscaled(BackBitmap, CInt(neu.X), CInt(neu.Y))
    End Sub

    ''' <summary>
    ''' Scales each glyph while drawing and maps the white background to transparent, instead of
    ''' building an unscaled image and scaling it afterwards as toBitmap does.
    ''' </summary>
    Public Function toBitmap_old(ByVal Text As String, ByVal Textfarbe As Color) As Bitmap
        Dim akttext As String

        Dim aBitmap_Size As Size = Me.GetTextsize(Text, eRastertextsizeMode.asPixel)
        Dim aBeschreibungsbereich As Rectangle
        Dim aAusgabebitmap As Bitmap
        Dim aGraphics As Graphics
        Dim aImgAttr As New ImageAttributes()
        Dim aBitmapcolor As New ColorMap()
        Dim aBackgroundcolor As New ColorMap()

        aBitmapcolor.NewColor = Textfarbe
        aBitmapcolor.OldColor = Color.Black

        aBackgroundcolor.NewColor = Color.Transparent
        aBackgroundcolor.OldColor = Color.White

        Dim aColormap() As ColorMap = {aBitmapcolor, aBackgroundcolor}
        aImgAttr.SetRemapTable(aColormap, ColorAdjustType.Bitmap)

        Dim Begrenzung As Integer = 0
        Dim aHalign As eHorizontalalign
        If Text = vbNullString Then
            Text = " "
        End If

        akttext = Text
        Dim TextSeparator() As Char = {CChar(vbLf)}

        CharToOem(Text, akttext)
        Dim akttextzeilen() As String = Replace(akttext, vbCr, "").Split(TextSeparator, 10)
        For Each aZeile As String In akttextzeilen
            If Len(aZeile) > Begrenzung Then Begrenzung = Len(aZeile)
        Next

        aAusgabebitmap = New Bitmap(aBitmap_Size.Width, aBitmap_Size.Height)
        aGraphics = Graphics.FromImage(aAusgabebitmap)
        aGraphics.InterpolationMode = InterpolationMode.NearestNeighbor

        aBeschreibungsbereich = New Rectangle(0, 0, myRasterFontSize.Width * Me.myZoomX, myRasterFontSize.Height * Me.myZoomY)

        Dim aStart As Integer = 0
        For aZeile As Integer = 0 To akttextzeilen.Length - 1
            aBeschreibungsbereich.Y = myRasterFontSize.Height * aZeile * Me.myZoomY

            For aSpalte As Integer = 1 To Len(akttextzeilen(aZeile))
                Dim aChar As String = Mid(akttextzeilen(aZeile), aSpalte, 1)
                Select Case Me.myHalign
                    Case eHorizontalalign.left
                        aStart = 0
                    Case eHorizontalalign.right
                        aStart = (Begrenzung - Len(akttextzeilen(aZeile))) * myRasterFontSize.Width * Me.myZoomX
                    Case eHorizontalalign.center
                        aStart = CInt(Int(CDbl(Begrenzung - Len(akttextzeilen(aZeile))) / 2) * myRasterFontSize.Width * Me.myZoomX)
                End Select

                aBeschreibungsbereich.X = aStart + (aSpalte - 1) * myRasterFontSize.Width * Me.myZoomX
                aGraphics.DrawImage(myRasterFontImage, aBeschreibungsbereich, Asc(aChar) * myRasterFontSize.Width - 1, _
                                    -1, _
                                    myRasterFontSize.Width, _
                                    myRasterFontSize.Height, _
                                    GraphicsUnit.Pixel, aImgAttr)
            Next


            If Me.myUnderline = True Then
                aGraphics.DrawLine(New Pen(Textfarbe), _
                      aStart, myRasterFontSize.Height * (aZeile + 1) * Me.myZoomY - 1, _
                      aStart + Len(akttextzeilen(aZeile)) * myRasterFontSize.Width * Me.myZoomX, myRasterFontSize.Height * (aZeile + 1) * Me.myZoomY - 1)
            End If
        Next

        aGraphics = Nothing

        Return aAusgabebitmap
    End Function


    ''' <summary>
    ''' Draws every line at glyph size into one bitmap, then scales that bitmap by the zoom factors
    ''' into a second one of the same pixel size.
    ''' </summary>
    Public Function toBitmap(ByVal Text As String, ByVal Textfarbe As Color) As Bitmap
        Dim akttext As String

        ' GetTextsize also loads the font strip, so it must run before myRasterFontSize and
        ' myRasterFontImage are read below.
        Dim aBitmap_Size As Size = Me.GetTextsize(Text, eRastertextsizeMode.asPixel)
        Dim aBeschreibungsbereich As Rectangle
        Dim aAusgabebitmap_Zeichen As Bitmap
        Dim aAusgabebitmap_Skaliert As Bitmap
        Dim aGraphics As Graphics
        Dim aImgAttr As New ImageAttributes()
        Dim aBitmapcolor As New ColorMap()

        aBitmapcolor.NewColor = Textfarbe
        aBitmapcolor.OldColor = Color.Black

        Dim aColormap() As ColorMap = {aBitmapcolor}
        aImgAttr.SetRemapTable(aColormap, ColorAdjustType.Bitmap)

        Dim Begrenzung As Integer = 0
        Dim aHalign As eHorizontalalign
        ' An empty text is drawn as one space, which matches the size GetTextsize reserves for it.
        If Text = vbNullString Then
            Text = " "
        End If

        akttext = Text
        Dim TextSeparator() As Char = {CChar(vbLf)}

        ' Converts the text into the OEM character set, whose codes serve as indexes into the
        ' 256-cell strip via Asc.
        CharToOem(Text, akttext)
        ' CR is removed and the text split at LF into at most 10 parts; any further line breaks
        ' stay inside the tenth part.
        Dim akttextzeilen() As String = Replace(akttext, vbCr, "").Split(TextSeparator, 10)
        For Each aZeile As String In akttextzeilen
            If Len(aZeile) > Begrenzung Then Begrenzung = Len(aZeile)
        Next

        'Erzeugung des Buchstabenbildes
        aAusgabebitmap_Zeichen = New Bitmap(aBitmap_Size.Width, aBitmap_Size.Height) 'Ausgabebild wird genau passend angelegt
        aGraphics = Graphics.FromImage(aAusgabebitmap_Zeichen)
        aGraphics.InterpolationMode = InterpolationMode.NearestNeighbor

        aBeschreibungsbereich = New Rectangle(0, 0, myRasterFontSize.Width, myRasterFontSize.Height)

        Dim aStart As Integer = 0
        For aZeile As Integer = 0 To akttextzeilen.Length - 1
            aBeschreibungsbereich.Y = myRasterFontSize.Height * aZeile

            For aSpalte As Integer = 1 To Len(akttextzeilen(aZeile))
                Dim aChar As String = Mid(akttextzeilen(aZeile), aSpalte, 1)
                Select Case Me.myHalign
                    Case eHorizontalalign.left
                        aStart = 0
                    Case eHorizontalalign.right
                        ' Lines are aligned against the longest line: with 5 columns at most, a
                        ' 2-character line and 8-pixel glyphs, right gives 24 and center gives
                        ' Int(3/2)*8 = 8.
                        aStart = (Begrenzung - Len(akttextzeilen(aZeile))) * myRasterFontSize.Width
                    Case eHorizontalalign.center
                        aStart = CInt(Int(CDbl(Begrenzung - Len(akttextzeilen(aZeile))) / 2) * myRasterFontSize.Width)
                End Select

                aBeschreibungsbereich.X = aStart + (aSpalte - 1) * myRasterFontSize.Width
                ' The source rectangle is the cell of the character code in the strip; only black
                ' is remapped to Textfarbe, so white background pixels are copied as white.
                aGraphics.DrawImage(myRasterFontImage, aBeschreibungsbereich, Asc(aChar) * myRasterFontSize.Width, 0, myRasterFontSize.Width, myRasterFontSize.Height, GraphicsUnit.Pixel, aImgAttr)
            Next

            If Me.myUnderline = True Then
                ' The underline runs along the bottom pixel row of each text line, across that
                ' line's own width.
                aGraphics.DrawLine(New Pen(Textfarbe), _
                      aStart, Me.myRasterFontSize.Height * (aZeile + 1) - 1, _
                      aStart + Len(akttextzeilen(aZeile)) * myRasterFontSize.Width, myRasterFontSize.Height * (aZeile + 1) - 1)
            End If
        Next


        'Skalierung der Textzeile
        aAusgabebitmap_Skaliert = New Bitmap(aBitmap_Size.Width, aBitmap_Size.Height)
        aGraphics = Graphics.FromImage(aAusgabebitmap_Skaliert)
        aGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
        Try
            ' The target bitmap already has the zoomed size from GetTextsize, so the scale
            ' transform stretches the unscaled drawing to fill it exactly.
            aGraphics.ScaleTransform(Me.myZoomX, Me.myZoomY)
        Catch ex As ArgumentException

        End Try
        ' If the scale factors were rejected above, the image is drawn at glyph size into the
        ' top-left corner.
        aGraphics.DrawImage(aAusgabebitmap_Zeichen, 0, 0)

        aGraphics = Nothing
        aAusgabebitmap_Zeichen = Nothing

        Return aAusgabebitmap_Skaliert
    End Function


    ''' <summary>
    ''' Positions an object inside Bounds: left and top use Rahmen as the margin, and center ignores
    ''' it. A 30-pixel object in 100 pixels with Rahmen 2 gets 68 for right and 35 for center.
    ''' </summary>
    Public Overrides Function GetNewObjectPosition(ByVal Bounds As RectangleF, ByVal Objectsize As Size, ByVal Rahmen As Integer) As PointF
        Dim ReturnX As Integer
        Select Case Me.myHalign
            Case eHorizontalalign.left
                ReturnX = Rahmen
            Case eHorizontalalign.center
                ReturnX = CInt((Bounds.Width - Objectsize.Width) / 2)
            Case eHorizontalalign.right
                ReturnX = CInt(Bounds.Width - Objectsize.Width - Rahmen)
        End Select

        Dim ReturnY As Integer
        Select Case Me.myValign
            Case eVerticalAlign.Top
                ReturnY = Rahmen
            Case eVerticalAlign.center
                ReturnY = CInt((Bounds.Height - Objectsize.Height) / 2)
            Case eVerticalAlign.Bottom
                ReturnY = CInt(Bounds.Height - Objectsize.Height - Rahmen)
        End Select

        Return New PointF(ReturnX, ReturnY)
    End Function


    ''' <summary>
    ''' Measures text as the longest line's character count by the number of lines, using the same
    ''' CR removal, LF split and 10-part limit as the drawing code.
    ''' </summary>
    Public Function GetTextsize(ByVal akttext As String, ByVal Sizemode As eRastertextsizeMode) As Size
        If myRasterFontImage Is Nothing Then LoadRasterfontImage()

        Dim Breite As Integer = 0
        Dim TextSeparator() As Char = {CChar(vbLf)}

        If akttext = "" Then
            akttext = " "
        End If
        Dim akttextzeilen() As String = Replace(akttext, vbCr, "").Split(TextSeparator, 10)
        For Each aZeile As String In akttextzeilen
            If Len(aZeile) > Breite Then Breite = Len(aZeile)
        Next

        Dim aReturnvalue As New Size(Breite, akttextzeilen.Length)

        If Sizemode = eRastertextsizeMode.asPixel Then
            ' For "AB" LF "CDE" with an 8x16 font and zoom 2x1, the result is 3*8*2 = 48 by 2*16 =
            ' 32 pixels; a zero zoom falls back to 8.
            aReturnvalue.Width = myZoomX * Breite * myRasterFontSize.Width
            aReturnvalue.Height = myZoomY * akttextzeilen.Length * myRasterFontSize.Height
            If aReturnvalue.Width <= 0 Then aReturnvalue.Width = 8
            If aReturnvalue.Height <= 0 Then aReturnvalue.Height = 8
        End If

        Return aReturnvalue
    End Function


    Public Overrides Function Clone() As Object
        Dim aTextformat As New clsFormatRasterText
        ' MemberwiseClone copies every field, so the clone shares the cached font bitmap with the
        ' original.
        aTextformat = CType(Me.MemberwiseClone(), clsFormatRasterText)

        ' A fresh list keeps property visibility changes on the clone from reaching the original.
        aTextformat.VisibleProps = New ArrayList

        Return aTextformat
    End Function


    'Implementierung von BEConvertToGALDEVIKMacro
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim aSubfunction As String = "0"

        ' Late binding on Geraet lets the device object produce the font attribute string for this
        ' format.
        Return CStr(Geraet.GALDEVIKRasterfontAttribute.GetFontAttribut(Me))
    End Function

    Public Function toGALDEVIKMacroEX(ByVal Bounds As clsObjektBegrenzung, ByVal Text As String, ByRef Geraet As clsDALRETROGeraet, _
                                  Optional ByVal Rahmen As Integer = 0, Optional ByRef aktStringID As Integer = -1) As String

        ' Loads the font here too, because the positions below need myRasterFontSize and this path
        ' does not call GetTextsize.
        If myRasterFontImage Is Nothing Then LoadRasterfontImage()
        Dim Result As String = ""
        Dim akttext As String
        Dim aTextsize As Integer = 0
        Dim aXPos As Integer = 0
        Dim aYPos As Integer = 0

        If Text = vbNullString Then Text = " "
        akttext = Text
        Dim TextSeparator() As Char = {CChar(vbLf)}
        CharToOem(Text, akttext)

        Dim akttextzeilen() As String = Replace(akttext, vbCr, "").Split(TextSeparator, 10)

        aTextsize = akttextzeilen.Length * Me.myRasterFontSize.Height * Me.myZoomY
        ' Adding one keeps the text a pixel clear of a frame, so a frame width of 1 puts the text
        ' 2 pixels in.
        If Rahmen > 0 Then Rahmen += 1

        ' Y grows upward here: the start value is the top edge of the text block, and each line's
        ' position is its lower edge.
        Select Case Me.myValign
            Case eVerticalAlign.Bottom
                aYPos = Rahmen + aTextsize
            Case eVerticalAlign.Top
                aYPos = Bounds.Hoehe - Rahmen
            Case eVerticalAlign.center
                ' With Hoehe 100 and two 16-pixel lines (aTextsize 32), the start is Int(68/2)+32
                ' = 66, giving 50 for the first line and 34 for the second.
                aYPos = CInt(Int((Bounds.Hoehe - aTextsize) / 2) + aTextsize)
        End Select

        For aZeile As Integer = 0 To akttextzeilen.Length - 1
            aYPos -= Me.myRasterFontSize.Height * Me.myZoomY

            Select Case Me.myHalign
                Case eHorizontalalign.left
                    aXPos = Rahmen
                Case eHorizontalalign.right
                    ' Right and center alignment use each line's own length, not the longest line
                    ' as in toBitmap.
                    aXPos = Bounds.Breite - Rahmen - Len(akttextzeilen(aZeile)) * Me.myRasterFontSize.Width * Me.myZoomX
                Case eHorizontalalign.center
                    aXPos = CInt(Int((Bounds.Breite - (Len(akttextzeilen(aZeile)) * Me.myRasterFontSize.Width * Me.myZoomX)) / 2))
            End Select

            ' Each line becomes an ESC GP command with its absolute position (Bounds offset plus
            ' alignment) followed by ESC GS.
            Result = Result & vbEsc & "GP" & CStr(Bounds.XPos + aXPos) & "," & CStr(Bounds.YPos + aYPos) & ";"
            Dim akt As New clsTerminalElement(aktStringID, akttextzeilen(aZeile))

            ' The GS argument is the value returned when the line is added to the device's
            ' TerminalStrings.
            Result = Result & vbEsc & "GS" & Geraet.TerminalStrings.Add(akt).ToString & ";"
            ' The ByRef ID is updated after each line, so the next line and the caller receive the
            ' TerminalID of the last element added.
            aktStringID = akt.TerminalID
        Next
        Return Result
    End Function
End Class
