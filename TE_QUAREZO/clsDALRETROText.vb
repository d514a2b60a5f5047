' Draws a text label on the page canvas and turns it into a terminal macro string, using either a
' raster (system) font or a Windows font. The label may hold placeholders such as <Seitenname>;
' ReplaceSymbolischeNamen resolves them against the parent page and the top-level device before
' any measuring or export. PreviewEX first measures the text, then draws it on a bitmap sized to
' fit and set to the hardware's dpi. UpdateLook loads that bitmap into the drawing control and
' shrinks the bounds to match. Fonttyp and TextQuelle decide which properties
' FillVisiblePropsListe shows and which branch toGALDEVIKMacro takes.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports WELRONEX
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports ImageManipulation
Imports System.Xml.Serialization
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.BE_Attribute
Imports ZalleRex.Interfaces


<Serializable()> _
Public Class clsDALRETROText
    Inherits clsGrafikObjekt
    Implements IBEConvertToGALDEVIKMacro
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eSymbolischeBeschriftungBezeichnung
        ''' <summary>
        ''' 99 is outside the symbolic label values, so the SymbolischeBeschriftung getter can
        ''' always return it as a neutral choice; the other members copy the values of
        ''' eSymbolischeBeschriftung so the setter's Select Case can match them directly.
        ''' </summary>
        auswaehlen = 99
        Seitenbeschriftung = eSymbolischeBeschriftung.Seitenbeschriftung
        Seitenname = eSymbolischeBeschriftung.Seitenname
        Geraetename = eSymbolischeBeschriftung.Geraetename
    End Enum
    ''' <summary>
    ''' direkt exports the fixed label; Variable exports a reference to a terminal variable by
    ''' number, which toGALDEVIKMacro supports only in the System font branch.
    ''' </summary>
    Public Enum eTextQuelle
        direkt
        Variable
    End Enum

    ' Enum to desribe the different font styles, which are possible with graphic text
    Enum eFontType
        System
        Windows
    End Enum

    ''' <summary>
    ''' Both format objects are kept whatever the font type; only the one matching myFonttype is
    ''' used for measuring, drawing and export.
    ''' </summary>
    Private myFormatWindows As New clsFormatText(clsFormatText.eSubTextformat.full)
    Private myFormatRaster As New clsFormatRasterText

    Private myBeschriftung As String = "(text)"
    Private myForecolor As New clsColorlight(Color.Black)
    Private myFonttype As eFontType = eFontType.System
    ''' <summary>
    ''' Looked up as a string key in Variablenliste by the Variable getter, and written into the
    ''' macro as the variable number.
    ''' </summary>
    Private myVariableNr As Integer = 5
    Private myTextquelle As eTextQuelle = eTextQuelle.direkt

    <BE_Attribute.UserLevel(UserLevelAttribute.eUserLevel.advanced), Category("Allgemein"), Description("ObjektID im Terminal")> _
    Public Overrides Property TerminalID() As Integer
        Get
            Return myTerminalID
        End Get
        Set(ByVal Value As Integer)
            myTerminalID = Value
        End Set
    End Property


    ''' <summary>
    ''' Changing the source rebuilds the visible property list, because Variable is shown only when
    ''' the source is Variable and the font is System.
    ''' </summary>
    <ContextdependingAttribute, RefreshProperties(RefreshProperties.All), PropertyOrder("A1")> _
    Public Property TextQuelle() As eTextQuelle
        Get
            Return myTextquelle
        End Get
        Set(ByVal Value As eTextQuelle)
            myTextquelle = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <ContextdependingAttribute, PropertyOrder("A2")> _
    <XmlIgnore()> _
     <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     <DropDownSourceCollectionAttribute("Variablenliste")> _
     Public Property Variable() As clsTerminalElement
        Get
            ' A fresh element is built on each read and holds only the text found for
            ' myVariableNr, not the number; the setter reads the number back from Value.Data.
            Dim result As New clsTerminalElement
            Dim aktText As String
            If Not Variablenliste Is Nothing Then
                aktText = Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                aktText = "Sourcelist not found"
            End If
            result.Text = aktText
            Return result
        End Get
        Set(ByVal Value As clsTerminalElement)
            myVariableNr = Value.Data

        End Set
    End Property
    <Browsable(False)> _
    Public Property VariableNr() As Integer
        Get
            Return myVariableNr
        End Get
        Set(ByVal Value As Integer)
            myVariableNr = Value
        End Set
    End Property
    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            ' If reading the hardware's variable list throws, an empty list is returned so the
            ' dropdown still has a source.
            Dim parentGeraet As clsGeraet = GetToplevelParent("")
            Dim Hardware As clsDeviceBaseSystem = parentGeraet.Hardware
            Try
                Return Hardware.VariablenListe
            Catch ex As Exception
                Return New clsSimpleTerminalelementList()
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Textfarbe is excluded from XML, so the colour is persisted through XMLVordergrund, which
    ''' exposes the same clsColorlight instance.
    ''' </summary>
    <Category("Format"), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(clsTC_Color))> _
     <XmlIgnore()> _
    Public Property Textfarbe() As System.Drawing.Color
        Get
            Return myForecolor.toColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            myForecolor.fromColor(Value)
        End Set
    End Property
    <Browsable(False)> _
    Public Property XMLVordergrund() As clsColorlight
        Get
            Return myForecolor
        End Get
        Set(ByVal Value As clsColorlight)
            myForecolor = Value
        End Set
    End Property
    <Category("Format")> _
    Public Property Fonttyp() As eFontType
        Get
            Return myFonttype
        End Get
        Set(ByVal Value As eFontType)
            myFonttype = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <Category("Format"), ContextdependingAttribute()> _
   Public Property Format() As clsFormatRasterText
        Get
            Return myFormatRaster
        End Get
        Set(ByVal Value As clsFormatRasterText)
            myFormatRaster = Value
            ' Whatever format object is assigned, it is forced to the full subformat.
            myFormatRaster.SubTextformat = clsFormatRasterText.eSubRasterTextformat.full
        End Set
    End Property


    <ContextdependingAttribute(), Category("Format")> _
         Public Property FormatW() As clsFormatText
        Get
            Return myFormatWindows
        End Get
        Set(ByVal Value As clsFormatText)
            myFormatWindows = Value
            myFormatWindows.SubTextformat = clsFormatText.eSubTextformat.full
        End Set
    End Property
    ''' <summary>
    ''' The setter discards the value, so Beschreibung always reports the stored field.
    ''' </summary>
    <Browsable(False), Category("Format")> _
   Public Overrides Property Beschreibung() As String
        Get
            Return myBeschreibung
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    <Browsable(False)> _
    Public Overrides Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal Value As String)
            myBezeichnung = Value

        End Set
    End Property
    <Editor(GetType(clsStringlistEditor), GetType(System.Drawing.Design.UITypeEditor)), DropDownSourceCollectionAttribute("Geraetestrings", False, False)> _
    Public Property Beschriftung() As String
        Get
            Return myBeschriftung
        End Get
        Set(ByVal Value As String)
            myBeschriftung = Value
        End Set
    End Property
    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Geraetestrings() As clsTerminalElementList
        Get
            ' Feeds the dropdown editor on Beschriftung, named in its
            ' DropDownSourceCollectionAttribute; reached through the parent's parent.
            Return myParent.parent.GeraeteStrings
        End Get
    End Property
    ''' <summary>
    ''' Acts as a write-only picker. For example, choosing Seitenname replaces the whole label with
    ''' "&lt;Seitenname&gt;". Choosing auswaehlen matches no case and leaves the label as it is.
    ''' </summary>
    <XmlIgnore(), RefreshProperties(RefreshProperties.All)> _
    Public Property SymbolischeBeschriftung() As eSymbolischeBeschriftungBezeichnung
        Get
            Return eSymbolischeBeschriftungBezeichnung.auswaehlen
        End Get
        Set(ByVal Value As eSymbolischeBeschriftungBezeichnung)
            Select Case Value
                Case eSymbolischeBeschriftung.Geraetename
                    myBeschriftung = "<" & eSymbolischeBeschriftung.Geraetename.ToString & ">"
                Case eSymbolischeBeschriftung.Seitenbeschriftung
                    myBeschriftung = "<" & eSymbolischeBeschriftung.Seitenbeschriftung.ToString & ">"
                Case eSymbolischeBeschriftung.Seitenname
                    myBeschriftung = "<" & eSymbolischeBeschriftung.Seitenname.ToString & ">"
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Resolves placeholders in this order: &lt;Seitenname&gt; becomes the parent's Bezeichnung,
    ''' &lt;Seitenbeschriftung&gt; the parent's Beschriftung, and &lt;Geraetename&gt; the top-level
    ''' device's Bezeichnung.
    ''' </summary>
    Private Function ReplaceSymbolischeNamen(ByVal aktbeschriftung As String) As String
        If aktbeschriftung.Contains("<" & eSymbolischeBeschriftung.Seitenname.ToString & ">") Then
            aktbeschriftung = aktbeschriftung.Replace("<" & eSymbolischeBeschriftung.Seitenname.ToString & ">", myParent.Bezeichnung)
        End If
        Dim StartPos As Integer = aktbeschriftung.IndexOf("<" & eSymbolischeBeschriftung.Seitenbeschriftung.ToString)
        If StartPos >= 0 Then
            ' Mid is 1-based while StartPos is 0-based, so adding the name length plus 2 lands on
            ' the character right after the name. For example, in "ab<Seitenbeschriftung>",
            ' StartPos is 2 and the length is 18, giving Mid position 22, which is ">". Only the
            ' first "<Seitenbeschriftung" is checked; if it is not closed there, nothing is
            ' replaced.
            Dim Zusatz As String = Mid(aktbeschriftung, StartPos + eSymbolischeBeschriftung.Seitenbeschriftung.ToString.Length + 2, 1)
            If Zusatz = ">" Then
                aktbeschriftung = aktbeschriftung.Replace("<" & eSymbolischeBeschriftung.Seitenbeschriftung.ToString & ">", myParent.Beschriftung)
            End If
        End If
        If aktbeschriftung.Contains("<" & eSymbolischeBeschriftung.Geraetename.ToString & ">") Then
            aktbeschriftung = aktbeschriftung.Replace("<" & eSymbolischeBeschriftung.Geraetename.ToString & ">", GetToplevelParent("").Bezeichnung)
        End If
        Return aktbeschriftung
    End Function

    ''' <summary>
    ''' New elements start with a Windows font at size 12, although the field default is System; the
    ''' Fonttyp setter already refreshes the property list once.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(clsDALRETROText).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        Fonttyp = eFontType.Windows
        myFormatWindows.Fontsize = 12
        FillVisiblePropsListe()
    End Sub

    Public Overrides Sub UpdateLook()
        ' The size always follows the rendered text, so the user cannot resize the object.
        myresizeable = False
        If Not myMDraw Is Nothing Then
            MyBase.UpdateLook()
            ' Renders on Farbe_transparent, which also becomes the drawing control's BackColor
            ' below, so the background drawn into the bitmap matches the colour set as
            ' transparent.
            Dim aktBild As Bitmap = PreviewEX(Farbe_transparent)
            With myMDraw
                .LoadPicture(aktBild, MetaDraw.PictureSource.Picture)
                ' Keeps the current top-left corner but takes width and height from the bitmap,
                ' then writes the same size back into myBegrenzung.
                .ObjSetBounds(New Rectangle(myBegrenzung.Bounds.Left, myBegrenzung.Bounds.Top, aktBild.Width, aktBild.Height), MetaDraw.CoordType.Pixels)
                myBegrenzung.Hoehe = aktBild.Height
                myBegrenzung.Breite = aktBild.Width
                myStatus = eStatus.ischanged
                .BackColor = Farbe_transparent
                .BackStyle = MetaDraw.BackStyle.Transparent
                ' Remembers the drawing control's current object id for this element.
                myMDrawID = .Current
            End With
        End If
    End Sub
    Public Overrides Function Preview() As System.Drawing.Bitmap
        Return PreviewEX(Color.Transparent)
    End Function
    Public Function PreviewEX(ByVal aktTransparentColor As Color) As Bitmap
        Dim aktBeschriftung As String
        Dim backgroundBrush As Brush
        Dim aktSize As Size
        ' The first bitmap is disposed after measuring and replaced by one of the measured size.
        Dim result As New Bitmap(10, 10)
        Dim aktGraphics As Graphics
        With myParent.parent.Hardware
            result.SetResolution(.dpi_X, .dpi_Y)
        End With
        aktGraphics = Graphics.FromImage(result)
        aktGraphics.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
        aktBeschriftung = myBeschriftung
        ' An empty label is shown as "(enter text)", so the object keeps a visible, measurable
        ' size.
        If aktBeschriftung = "" Then aktBeschriftung = "(enter text)"
        aktBeschriftung = ReplaceSymbolischeNamen(aktBeschriftung)

        ' The raster format gets this element as its parent before each use, as in
        ' toGALDEVIKMacro.
        myFormatRaster.Parent = Me
        Select Case myFonttype
            Case eFontType.System
                aktSize = myFormatRaster.GetTextsize(aktBeschriftung, clsFormatRasterText.eRastertextsizeMode.asPixel)
            Case Else
                ' Windows text is measured on the Graphics of a separate scratch bitmap, which is
                ' disposed right after.
                Using measureBitmap As New Bitmap(100, 100), measureGraphics As Graphics = Graphics.FromImage(measureBitmap)
                    aktSize = myFormatWindows.GetTextsize(aktBeschriftung, measureGraphics)
                End Using
        End Select

        aktGraphics.Dispose()
        result.Dispose()
        ' The final bitmap is exactly the measured text size and takes the hardware dpi, so the
        ' preview matches the terminal resolution.
        result = New Bitmap(aktSize.Width, aktSize.Height)
        With myParent.parent.Hardware
            result.SetResolution(.dpi_X, .dpi_Y)
        End With
        aktGraphics = Graphics.FromImage(result)
        aktGraphics.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
        ' Preview passes Color.Transparent; UpdateLook passes Farbe_transparent.
        backgroundBrush = New SolidBrush(aktTransparentColor)
        aktGraphics.FillRectangle(backgroundBrush, New Rectangle(0, 0, aktSize.Width, aktSize.Height))
        backgroundBrush.Dispose()
        Select Case myFonttype
            Case eFontType.System
                myFormatRaster.updateLook(aktGraphics, aktBeschriftung, myForecolor.toColor, 0)
            Case Else
                myFormatWindows.updateLook(aktGraphics, aktBeschriftung, myForecolor.toColor, 0)
        End Select
        aktGraphics.Dispose()
        Return result
    End Function
    Public Overrides Function Clone() As Object
        ' Replaces the format and colour objects with clones, so the copy holds its own instances
        ' and edits to it do not reach this element.
        Dim result As clsDALRETROText = MyBase.Clone()
        With result
            .Format = myFormatRaster.Clone
            .FormatW = myFormatWindows.Clone
            .XMLVordergrund = myForecolor.Clone
        End With
        Return result
    End Function
    ''' <summary>
    ''' A Windows font shows only FormatW. TextQuelle and Variable are hidden there because the
    ''' Windows branch of toGALDEVIKMacro always renders the label.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myFonttype
                Case eFontType.System
                    .Add("Format")
                    .Add("TextQuelle")
                    ' direkt adds nothing more; only the Variable source exposes the Variable
                    ' picker.
                    Select Case myTextquelle
                        Case eTextQuelle.direkt
                        Case eTextQuelle.Variable
                            .Add("Variable")
                    End Select
                Case eFontType.Windows
                    .Add("FormatW")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Geraet is typed Object, so GALDEVIKColorAttribute, Terminalbitmaps and basispfad are
    ''' resolved late-bound at run time.
    ''' </summary>
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim result As String = ""
        Select Case myFonttype
            Case eFontType.System
                ' Begins the System branch with a colour attribute for the foreground's index in
                ' the parent's palette, followed by the raster format's own macro.
                result = Geraet.GALDEVIKColorAttribute.GetColorAttribut(myParent.Palette.Paletteindex(myForecolor), 255)
                myFormatRaster.Parent = Me
                result &= myFormatRaster.toGALDEVIKMacro(0, Geraet)
                Select Case myTextquelle
                    Case eTextQuelle.direkt
                        ' Placeholders are resolved here too, so the terminal gets the same text
                        ' the preview shows.
                        result &= myFormatRaster.toGALDEVIKMacroEX(myBegrenzung, ReplaceSymbolischeNamen(myBeschriftung), Geraet, 0, myTerminalID)
                    Case eTextQuelle.Variable
                        ' Positions the cursor and inserts the variable. For example, XPos 10,
                        ' YPos 20 and variable 5 give ESC "GP10,20;" then ESC "v%5,9,##".
                        result &= ESC & "GP" & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
                        result &= ESC & "v%" & myVariableNr & ",9,##"
                End Select

            Case eFontType.Windows
                ' Renders the label as it looks in the editor, quantizes it to the parent's
                ' palette, and adds it to the device's bitmap collection; the returned index is
                ' what the #B8 command refers to.
                Dim aktpic As Bitmap = PreviewEX(Color.Transparent)
                Dim q As New PaletteQuantizer(myParent.Palette)
                Dim tempTBitmap As New clsTerminalBitmap(q.QuantizeToByteArray(aktpic), myBeschriftung, clsTerminalBitmap.eBildTyp.Bitmap, Color.Transparent)
                Dim aktBildNr As Integer
                aktBildNr = Geraet.Terminalbitmaps.Add(tempTBitmap)

                ' Above the plain user level, the quantized image is also saved as
                ' basispfad\temp\<index>_<Bezeichnung>_q.bmp.
                If aktUserlevel > UserLevelAttribute.eUserLevel.user Then
                    Dim tempTBbitmap2 As Bitmap = q.Quantize(aktpic)
                    tempTBbitmap2.Save(Geraet.basispfad & "\temp\" & aktBildNr & "_" & myBezeichnung & "_q.bmp", Imaging.ImageFormat.Bmp)
                    tempTBbitmap2.Dispose()
                End If

                Dim TransparentColorNr As Integer = 255
                ' For example, bitmap 3 at position 10,20 gives ESC "#B8,3,10,20,255;", where 255
                ' is the transparent colour number set above.
                result &= ESC & "#B8," & aktBildNr & "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & "," & TransparentColorNr & ";"
                q = Nothing
                aktpic.Dispose()
                aktpic = Nothing

        End Select
        Return result
    End Function
End Class
