' Holds one text format (font family, point size, bold/italic/underline flags, color and
' alignment) and uses it to measure, position and draw strings with GDI+. ToFont is the single
' point where a Font is built from these settings, and GetTextsize, updateLook and
' CreateRCRasterFontbitmap all go through it. The sub-format controls which properties the editor
' shows and whether alignment is written to XML. CreateRCRasterFontbitmap also renders a fixed run
' of characters and packs them into a column-wise monochrome bitmap string.
Imports System.ComponentModel
Imports System.Drawing.Design

<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsFormatText
    Inherits clsFormat

    ''' <summary>
    ''' Point size: ToFont builds the Font with GraphicsUnit.Point, and ToFont can overwrite this
    ''' value.
    ''' </summary>
    Private myFontsize As Integer = 16
    Private myFontname As String = "Arial"
    Private myBold As Boolean = False
    Private myUnderline As Boolean = False
    Private myItalic As Boolean = False
    ''' <summary>
    ''' The same color object backs both Farbe for the editor and XMLTextfarbe for serialization, so
    ''' a change through either one is seen by the other.
    ''' </summary>
    Private myTextfarbe As New clsColorlight(Color.Black)
    Private mySubTextformat As eSubTextformat = eSubTextformat.full

    Enum eSubTextformat
        simple
        full
        withColor
    End Enum

    <BE_Attribute.PropertyOrder("B")> Public Property Fontsize() As Integer
        Get
            Fontsize = myFontsize
        End Get
        Set(ByVal Value As Integer)
            myFontsize = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Property SubTextformat() As eSubTextformat
        Get
            SubTextformat = mySubTextformat
        End Get

        Set(ByVal value As eSubTextformat)
            mySubTextformat = value
            ' The visible property list depends on the sub-format, so it is rebuilt on every
            ' change. For the simple sub-format this also resets the alignment to center.
            FillVisiblePropsListe()
        End Set
    End Property

    <BE_Attribute.PropertyOrder("C")> Public Property Bold() As eJaNein
        Get
            ' CInt(True) is -1 and CInt(False) is 0. The setter treats any nonzero value as True.
            Bold = CInt(myBold)
        End Get
        Set(ByVal Value As eJaNein)
            myBold = CBool(Value)
        End Set
    End Property

    <BE_Attribute.PropertyOrder("D")> Public Property Italic() As eJaNein
        Get
            Italic = CInt(myItalic)
        End Get
        Set(ByVal Value As eJaNein)
            myItalic = CBool(Value)
        End Set
    End Property

    <BE_Attribute.PropertyOrder("E")> Public Property Underline() As eJaNein
        Get
            Underline = CInt(myUnderline)
        End Get
        Set(ByVal Value As eJaNein)
            myUnderline = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the alignment field inherited from the base class, which
    ''' GetNewObjectPosition and updateLook use.
    ''' </summary>
    <BE_Attribute.PropertyOrder("F1"), BE_Attribute.Contextdepending()> Public Property hAusrichtung() As eHorizontalalign
        Get
            hAusrichtung = myHalign
        End Get
        Set(ByVal value As eHorizontalalign)
            myHalign = value
        End Set
    End Property

    <BE_Attribute.Contextdepending(), BE_Attribute.PropertyOrder("F2")> Public Property vAusrichtung() As eVerticalAlign
        Get
            vAusrichtung = myValign
        End Get
        Set(ByVal value As eVerticalAlign)
            myValign = value
        End Set
    End Property

    <BE_Attribute.AllowTransparent(False), BE_Attribute.Contextdepending(), Editor(GetType(clsColorEditor), GetType(UITypeEditor)), TypeConverter(GetType(clsTC_Color)), System.Xml.Serialization.XmlIgnore()> Public Property Farbe() As Color
        Get
            Farbe = myTextfarbe.toColor
        End Get
        Set(ByVal value As Color)
            myTextfarbe.fromColor(value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property XMLTextfarbe() As clsColorlight
        Get
            XMLTextfarbe = myTextfarbe
        End Get
        Set(ByVal value As clsColorlight)
            myTextfarbe = value
        End Set
    End Property

    <BE_Attribute.PropertyOrder("A"), Editor(GetType(clsDropDownEditor), GetType(UITypeEditor)), BE_Attribute.DropDownSourceCollection("myFontliste"), RefreshProperties(System.ComponentModel.RefreshProperties.All)> Public Property Fontname() As String
        Get
            Fontname = myFontname
        End Get
        Set(ByVal Value As String)
            ' The name is passed through a real Font, and the family name that Font reports is
            ' stored. If the given name does not resolve, the stored name is whatever family the
            ' Font ends up with.
            Using aktfont As New Font(Value, myFontsize)
                myFontname = aktfont.Name
            End Using
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public ReadOnly Property myFontliste() As ArrayList
        Get
            myFontliste = aktGeraet.Fontliste
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public ReadOnly Property myFontstyle() As FontStyle
        Get
            ' The FontStyle flags are added together: Regular is 0, Bold 1, Italic 2 and Underline
            ' 4, so bold plus italic gives 3.
            Dim aktstyle As FontStyle = FontStyle.Regular
            If myBold Then aktstyle += FontStyle.Bold
            If myItalic Then aktstyle += FontStyle.Italic
            If myUnderline Then aktstyle += FontStyle.Underline
            myFontstyle = aktstyle
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal SubFormat As eSubTextformat)
        MyBase.New()
        mySubTextformat = SubFormat
        FillVisiblePropsListe()
    End Sub

    Overrides Function toString() As String
        toString = "(Format)"
    End Function

    Public Function ToFont() As Font
        ' If the Font reports a size different from the stored one, the rounded size is written
        ' back, so later calls and toXML use it.
        Dim aktfont As New Font(Fontname, myFontsize, myFontstyle, GraphicsUnit.Point)
        If aktfont.Size <> myFontsize Then myFontsize = CInt(aktfont.Size)

        Return aktfont
    End Function

    Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Full shows both alignment properties and withColor shows only Farbe. Simple (the
            ' Case Else branch) shows nothing and forces centered alignment both ways, because the
            ' user can no longer change it there.
            Select Case mySubTextformat
                Case eSubTextformat.full
                    .Add("hAusrichtung")
                    .Add("vAusrichtung")
                Case eSubTextformat.withColor
                    .Add("Farbe")
                Case Else
                    myHalign = eHorizontalalign.center
                    myValign = eVerticalAlign.center
            End Select
        End With
    End Sub

    Function SpaceWidth(ByVal client As Graphics) As Single
        ' Width of a single space in the current font, used by updateLook to nudge left- and
        ' right-aligned text.
        SpaceWidth = GetTextsize(" ", client).Width

    End Function

    Function CreateRCRasterFontbitmap() As String
        Dim rcSize As New Size(8, 8)
        Dim Tempbitmap As New Bitmap(10, 10), Tempgraphics As Graphics
        Dim rcFont As String
        Dim aktRCStr As String, anzZeichen As Integer, firstZeichen As Integer = 32
        Dim aktValue As Integer, neueValue As Integer
        Dim aktPixelresolution As Integer
        Dim aktFontPath As String, aktFontdatei As String
        Dim i As Integer, p As Integer, aktColor As Color
        Dim X As Integer, Y As Integer, counterY As Integer, counterX As Integer

        ' Covers 25 characters, codes 32 through 56. The header stores 57 as the end code.
        anzZeichen = 57 - firstZeichen
        ' erst mal Fontgröße raus finden
        With GetToplevelParent("").Hardware
            Tempbitmap.SetResolution(CType(.dpi_X, Single), CType(.dpi_Y, Single))
        End With
        Tempgraphics = Graphics.FromImage(Tempbitmap)
        ' The cell size for every character is the measured size of "0" on a small bitmap set to
        ' the device dpi, so all characters share one fixed cell.
        rcSize = GetTextsize("0", Tempgraphics)
        Tempgraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit

        Tempgraphics.Dispose()
        Tempbitmap.Dispose()
        Tempbitmap = New Bitmap(anzZeichen * rcSize.Width, rcSize.Height)
        With GetToplevelParent("").Hardware
            Tempbitmap.SetResolution(CType(.dpi_X, Single), CType(.dpi_Y, Single))
        End With
        Tempgraphics = Graphics.FromImage(Tempbitmap)

        For i = 0 To anzZeichen - 1
            Using aktFont As Font = ToFont(), aktBrush As New SolidBrush(Color.Black)
                ' Each character is drawn at the left edge of its own cell, i * cell width. Glyphs
                ' wider than the cell spill into the next cell.
                Tempgraphics.DrawString(Chr(firstZeichen + i), aktFont, aktBrush, i * rcSize.Width, 0)
            End Using
        Next
        Tempgraphics.Dispose()

        aktFontPath = KonfigLokal.FontBasisPfad & "\Roomcontrol"
        aktFontdatei = aktFontPath & "\" & myFontname & "_rc.bmp"

        ' A copy of the raster strip is saved as a BMP named after the font under the Roomcontrol
        ' subfolder of the font base path.
        Tempbitmap.Save(aktFontdatei, System.Drawing.Imaging.ImageFormat.Bmp)

        ' Four header characters hold cell width, cell height, first code and end code, in that
        ' order.
        aktRCStr = Chr(rcSize.Width) & Chr(rcSize.Height) & Chr(firstZeichen) & Chr(firstZeichen + anzZeichen)
        aktValue = 0

        ' Rows are packed in bands of 8, rounded up. For a cell height of 13: 13 \ 8 = 1, the
        ' remainder is 5, so there are 2 bands. In the second band, bits 5 to 7 stay 0 because
        ' rows 13 to 15 lie outside the bitmap.
        counterY = rcSize.Height \ 8
        If rcSize.Height Mod 8 > 0 Then counterY += 1

        ' Order is character, then band, then pixel column. Each column of a band becomes one
        ' byte, so each character takes width * bands bytes.
        For X = 0 To anzZeichen - 1
            For Y = 0 To counterY - 1
                For counterX = 0 To rcSize.Width - 1
                    aktValue = 0
                    For p = 0 To 7
                        If Y * 8 + p < Tempbitmap.Height Then
                            aktColor = Tempbitmap.GetPixel(X * rcSize.Width + counterX, Y * 8 + p)
                            ' Bit p marks row band*8+p, with the top row as the lowest bit. Only
                            ' fully opaque pure black pixels count, so any grey edge pixel is read
                            ' as off.
                            If aktColor.R = 0 And aktColor.G = 0 And aktColor.B = 0 And aktColor.A = 255 Then aktValue = CInt(aktValue + 2 ^ p)
                        End If
                    Next p

                    aktRCStr &= Chr(aktValue)
                Next counterX
            Next Y
        Next X
        Tempbitmap.Dispose()
        Return aktRCStr
    End Function

    Public Sub updateLook(ByVal client As Graphics, ByVal Text As String, ByVal Textfarbe As Color, ByVal Rahmen As Integer)
        Dim akttextsize As Size = GetTextsize(Text, client)
        Dim aktStringalignment As New StringFormat
        Dim aktPosition As PointF

        ' The point's meaning depends on alignment: for center and right it is the anchor point
        ' that the StringFormat aligns against, while the Y value is already the top of the text.
        aktPosition = GetNewObjectPosition(client.VisibleClipBounds, akttextsize, Rahmen)

        Select Case myHalign
            Case eHorizontalalign.center
                aktStringalignment.Alignment = StringAlignment.Center
            Case eHorizontalalign.left
                aktStringalignment.Alignment = StringAlignment.Near
                ' Left text is shifted half a space width left and right text half a space width
                ' right, which offsets the padding around text that MeasureString and DrawString
                ' add.
                aktPosition.X = aktPosition.X - SpaceWidth(client) / 2.0F
            Case eHorizontalalign.right
                aktStringalignment.Alignment = StringAlignment.Far
                aktPosition.X = aktPosition.X + SpaceWidth(client) / 2.0F
        End Select
        Using aktFont As Font = ToFont(), aktBrush As New SolidBrush(Textfarbe)
            client.DrawString(Text, aktFont, aktBrush, aktPosition, aktStringalignment)
        End Using
        aktStringalignment.Dispose()
    End Sub

    Public Function GetTextsize(ByVal akttext As String, ByVal aktgraphics As Graphics) As Size
        ' Measuring uses the same single-bit grid-fit hint as the raster bitmap, so sizes match
        ' non-antialiased output. This changes the hint on the caller's Graphics.
        aktgraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        Using aktFont As Font = ToFont()
            GetTextsize = Size.Round(aktgraphics.MeasureString(akttext, aktFont))
        End Using

    End Function

    Public Function GetTextsize(ByVal akttext As String, ByVal maxSize As Size, ByVal aktgraphics As Graphics) As Size
        aktgraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        Using aktFont As Font = ToFont()
            ' With a maximum size the text wraps within maxSize.Width, so the returned height can
            ' span several lines.
            GetTextsize = Size.Round(aktgraphics.MeasureString(akttext, aktFont, New SizeF(maxSize.Width, maxSize.Height)))
        End Using
    End Function

    Public Overloads Overrides Function GetNewObjectPosition(ByVal Bounds As RectangleF, ByVal Objectsize As Size, ByVal Rahmen As Integer) As PointF
        Dim X As Integer, Y As Integer
        ' X is not adjusted by the text width because updateLook's StringAlignment does that. For
        ' bounds 200 wide and Rahmen 4: left gives 4, center 100, right 196.
        Select Case myHalign
            Case eHorizontalalign.left
                X = Rahmen
            Case eHorizontalalign.center
                X = CInt((Bounds.Width / 2.0F))
            Case eHorizontalalign.right
                X = CInt((Bounds.Width - Rahmen))
        End Select

        ' Y is the top edge. For bounds 50 high, text 20 high and Rahmen 4: top gives 4, center
        ' 15, bottom 26.
        Select Case myValign
            Case eVerticalAlign.top
                Y = Rahmen
            Case eVerticalAlign.center
                Y = CInt(((Bounds.Height - Objectsize.Height) / 2.0F))
            Case eVerticalAlign.bottom
                Y = CInt(Bounds.Height - Objectsize.Height - Rahmen)
        End Select
        GetNewObjectPosition = New PointF(X, Y)

    End Function

    Overrides Function Clone() As Object
        Dim aktfontformat As New clsFormatText(mySubTextformat)

        aktfontformat = CType(MemberwiseClone(), clsFormatText)
        ' MemberwiseClone would leave both copies sharing one color object and one visible-props
        ' list, so both are replaced with fresh instances here.
        aktfontformat.XMLTextfarbe = CType(myTextfarbe.Clone(), clsColorlight)
        aktfontformat.VisibleProps = New System.Collections.ArrayList
        aktfontformat.FillVisiblePropsListe()
        Return aktfontformat
    End Function

    Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode
        Dim Xmldoc As System.Xml.XmlDocument = aktKnoten.OwnerDocument, NewKnoten As System.Xml.XmlNode

        NewKnoten = Xmldoc.CreateElement("FontID")
        ' Adds the font name to the device's used-terminal-font collection and writes the
        ' TerminalID it returns. The call is late-bound on Geraet as Object.
        NewKnoten.InnerText = Geraet.UsedTerminalFonts.Add(Fontname).TerminalID
        aktKnoten.AppendChild(NewKnoten)

        NewKnoten = Xmldoc.CreateElement("Fontsize")
        NewKnoten.InnerText = CStr(myFontsize)
        aktKnoten.AppendChild(NewKnoten)

        NewKnoten = Xmldoc.CreateElement("Fontstyle")
        ' CStr on the enum writes its numeric value, for example "3" for bold italic.
        NewKnoten.InnerText = CStr(myFontstyle)
        aktKnoten.AppendChild(NewKnoten)

        ' Only the full sub-format writes alignment nodes. The other sub-formats leave alignment
        ' to the reader.
        Select Case mySubTextformat
            Case eSubTextformat.full
                NewKnoten = Xmldoc.CreateElement("Alignment")
                NewKnoten.InnerText = ConvertObjectAlignment()
                aktKnoten.AppendChild(NewKnoten)

                NewKnoten = Xmldoc.CreateElement("vAlignment")
                NewKnoten.InnerText = myValign.ToString
                aktKnoten.AppendChild(NewKnoten)

                NewKnoten = Xmldoc.CreateElement("hAlignment")
                NewKnoten.InnerText = myHalign.ToString
                aktKnoten.AppendChild(NewKnoten)
        End Select


        ' The nodes are appended to the passed node, and that same node is returned.
        toXML = aktKnoten
    End Function

End Class
