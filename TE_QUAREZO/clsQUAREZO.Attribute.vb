Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.Divers
Imports ZalleRex.clsTerminalElement
Imports WELRONEX.MetaDraw

Partial Public Class clsQUAREZO
    Inherits clsDALRETROGeraet


#Region "Serial-Kommunikation"
#End Region

    ''' <summary>
    ''' Caches the last font, zoom and attribute sent so that each escape command is emitted only
    ''' when its value changes. -1 means nothing has been sent yet, so the first call emits all
    ''' three.
    ''' </summary>
    Public Class clsGALDEVIKRasterfontAttribute
        Private lastFontNr As Integer = -1, lastZoomX As Integer = -1, lastZoomY As Integer = -1
        Private lastAttribut As Integer = -1

        Private aktGeraet As clsQUAREZO

        Public Sub New(ByVal Geraet As clsQUAREZO)
            aktGeraet = Geraet
        End Sub

        ''' <summary>
        ''' Call this whenever the terminal's state is unknown again. Otherwise the cache skips
        ''' commands that the terminal still needs.
        ''' </summary>
        Public Sub Reset()
            lastFontNr = -1
            lastZoomX = -1
            lastZoomY = -1
            lastAttribut = -1
        End Sub

        Public Function GetFontAttribut(ByVal FormatFont As ZalleRex.clsFormatRasterText) As String
            'lokale Variablen
            Dim FontNr As Integer, retstr As String, tstr As String
            retstr = ""
            FontNr = 0

            With FormatFont
                If .Fontname.StartsWith("standard", StringComparison.OrdinalIgnoreCase) Then
                    FontNr = 0
                ElseIf .Fontname.StartsWith("Font", StringComparison.OrdinalIgnoreCase) Then
                    'Fontnamen erlauben "Font0", bzw. "Font1" ..9
                    'alternativ auch nur eine Zahl ("Font" wird dann abgeschnitten und nur die Zahl wird genutzt)
                    tstr = .Fontname
                    ' For names longer than six characters, only the character at index 5 is read.
                    ' Val gives 0 when that character is not a digit.
                    If tstr.Length > 6 Then
                        FontNr = Val(.Fontname.Substring(5, 1))
                    Else
                        ' Shorter names drop "Font" and use the rest as the number, e.g. "Font3"
                        ' gives 3 and "Font" alone gives 0.
                        FontNr = Val(.Fontname.Replace("Font", ""))
                    End If
                Else
                    'auf möglicherweise vorhandenen Rasterfontnamen testen
                    FontNr = aktGeraet.UsedTerminalRasterFonts.Add(.Fontname).TerminalID
                End If

                If (lastFontNr <> FontNr) Then
                    lastFontNr = FontNr
                    retstr = Chr(&H1B) & "GF" & FontNr & ";"
                End If

                ' Both zoom factors are always sent together, even if only one of them changed.
                If lastZoomX <> .ZoomX Or lastZoomY <> .ZoomY Then
                    lastZoomX = .ZoomX
                    lastZoomY = .ZoomY
                    retstr = retstr & Chr(&H1B) & "GZ" & .ZoomX & "," & .ZoomY & ";"
                End If

                Dim curAttribut As Integer = 0
                ' Every underline mode other than off maps to attribute 1. All other text is
                ' attribute 0.
                If .Underline <> eJaNein.Nein Then
                    curAttribut = 1 '&H01
                End If

                If lastAttribut <> curAttribut Then
                    lastAttribut = curAttribut
                    retstr = retstr & Chr(&H1B) & "GA" & curAttribut & ";"
                End If

            End With
            GetFontAttribut = retstr
        End Function

    End Class


    ''' <summary>
    ''' Caches the last colour table indices sent so that "G#" is emitted only on a change. Each
    ''' later check rebuilds the string with all earlier values, so the last changed position
    ''' decides how many indices are sent.
    ''' </summary>
    Public Class clsGALDEVIKColorAttribute
        Private lastForecolorIndex As Integer = -1 ' Tabellenindex im Terminal
        Private lastBackcolorIndex As Integer = -1
        Private lastSpecialcolor1Index As Integer = -1
        Private lastSpecialcolor2Index As Integer = -1

        Public Sub New()

        End Sub

        Public Sub Reset()
            lastForecolorIndex = -1
            lastBackcolorIndex = -1
            lastSpecialcolor1Index = -1
            lastSpecialcolor2Index = -1
        End Sub

        ''' <summary>
        ''' Example: the first call (0,5) gives ESC "G#0,5;". Repeating (0,5) gives "". Then (3,5)
        ''' gives ESC "G#3;". A special colour left at -1 is not sent and does not touch its cache.
        ''' </summary>
        Public Function GetColorAttribut(ByVal FCIndex As Integer, ByVal BCIndex As Integer, _
                                         Optional ByVal SC1Index As Integer = -1, Optional ByVal SC2Index As Integer = -1) As String
            Dim retstr As String = ""

            If lastForecolorIndex <> FCIndex Then
                lastForecolorIndex = FCIndex
                retstr = "G#" & FCIndex
            End If

            If lastBackcolorIndex <> BCIndex Then
                lastBackcolorIndex = BCIndex
                retstr = "G#" & FCIndex & "," & BCIndex
            End If

            If SC1Index <> -1 Then
                If lastSpecialcolor1Index <> SC1Index Then
                    lastSpecialcolor1Index = SC1Index
                    retstr = "G#" & FCIndex & "," & BCIndex & "," & SC1Index
                End If
            End If

            If SC2Index <> -1 Then
                If lastSpecialcolor2Index <> SC2Index Then
                    lastSpecialcolor2Index = SC2Index
                    retstr = "G#" & FCIndex & "," & BCIndex & "," & SC1Index & "," & SC2Index
                End If
            End If

            ' The ESC prefix and ";" are added only when something changed. With no change the
            ' result is the empty string.
            If retstr <> "" Then
                retstr = Chr(&H1B) & retstr & ";"
            End If

            Return retstr
        End Function
    End Class

    Public Enum eTE2Buttontyp
        Ausgang = 0
        Lichtszene = 1
        Rolladen = 2
        Relais = 3
        Relaisposition = 4
        tasten = 5
        Tableau = 6
        Messwertverarbeitung = 7
        Sonstige = 8
        Regler = 9
        Medienbefehle = 10
    End Enum

    Public Enum eTE2Objekttypen
        Projekt = 0
        Seite = 1
        Objekt = 2
        Makro = 3
        Navigationsbutton = 4
        Steuerbutton = 5
        Statusanzeige = 6
        Textfeld = 7
        Bild_Icon = 10
        Timerbutton = 11
    End Enum

    Public Enum eTE2Tastenevent
        kurz = 0
        lang = 1
        los = 2
    End Enum

    Private Function ImportTE2GetSteuerbefehl( _
                ByRef r As DataRow, _
                ByVal Tastenevent As eTE2Tastenevent, _
                ByVal Button As clsDALRETROTouchbutton) As clsSteuerbefehlDALRETRO
        Dim retcmd As clsSteuerbefehlDALRETRO = Nothing
        Dim kmd As clsKommando
        Dim tstr As String = ""
        Dim ts As Long = -1

        ' Each key event reads its own pair of columns: a free-text command and a macro number.
        Select Case Tastenevent
            Case eTE2Tastenevent.kurz
                tstr = r("Befehl_press")
                ts = r("Makro_press")
            Case eTE2Tastenevent.lang
                tstr = r("Befehl_hold")
                ts = r("Makro_hold")
            Case eTE2Tastenevent.los
                tstr = r("Befehl_release")
                ts = r("Makro_release")
        End Select

        If tstr <> "" Then
            'Befehl erzeugen
            kmd = New clsLCNfreierBefehl
            CType(kmd, clsLCNfreierBefehl).Befehl = tstr
            retcmd = New clsSteuerbefehlDALRETRO
            retcmd.Kommando = kmd
        End If

        ' A macro number above 0 replaces any command built from the text. Nothing is returned
        ' when the text is empty and the number is not above 0.
        If ts > 0 Then
            kmd = New clsGALDEVIKMakro
            CType(kmd, clsGALDEVIKMakro).Makronummer = ts
            retcmd = New clsSteuerbefehlDALRETRO
            retcmd.Kommando = kmd
        End If

        Return retcmd
    End Function

    ''' <summary>
    ''' Gerätedatum setzen
    ''' </summary>
    ''' <remarks>
    ''' Tag/Monat/Jahr/Wt
    ''' Stunde/Minute/Sekunde
    ''' </remarks>
    Public Sub SetDateTime()
        ' Time and date go out as two separate commands, with the time first. The time command
        ' ends with a fixed ",0".
        Dim Befehl As String = Chr(&H1B) & "CST"

        Befehl &= Now.Hour & ","
        Befehl &= Now.Minute & ","
        Befehl &= Now.Second & ",0;"

        SerialCom.Sendtext(Befehl, False, 0)

        Befehl = Chr(&H1B) & "CSD"
        Befehl &= Now.Day & ","
        Befehl &= Now.Month & ","
        Befehl &= Now.Year & ","
        ' 1 - Montag bis 7 - Sonntag
        Befehl &= (Weekday(Now, FirstDayOfWeek.Monday) - 1) & _
                  ";"

        ' The date ends with the weekday. Weekday with Monday as first day gives 1 to 7, so after
        ' subtracting one, 0 to 6 is sent, with Monday as 0.
        SerialCom.Sendtext(Befehl, False, 0)

    End Sub 'SetDateTime

End Class

'Gruppe = Bild
Public Class clsDALRETROBild
    Inherits clsDALRETROBaseBild
    Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro

#Region "Contructor"
    Public Sub New()
        MyBase.New(GetType(clsDALRETROBild).FullName)
        With MyBase.myFormatImage
            .Hintergrund = Color.Transparent
            .TransparentFarbe = ZalleRex.GlobalKonstsVars.Farbe_transparent
            .Skalierung = clsFormatImage.eImageScalemode.zoom
        End With
        ReduceColors = True
        myUseSeitenhintergrund = True
    End Sub
    ''' <summary>
    ''' neues Bild referenziert die übergebene Bilddatei
    ''' </summary>
    Public Sub New(ByVal Bildatei As String)
        ' Unlike the parameterless constructor, this sizes the element from the file itself
        ' through SetFormat(True).
        MyBase.New(GetType(clsDALRETROBild).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        myEbene = clsTEObjekt.eEbenen.Steuerung
        myDateiname = Bildatei
        With MyBase.myFormatImage
            .Hintergrund = Color.Transparent
            .TransparentFarbe = ZalleRex.GlobalKonstsVars.Farbe_transparent
        End With
        ReduceColors = True
        SetFormat(True)
    End Sub

#End Region

    <TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
    <Category("Format"), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
    Public Overrides Property Bildformat() As clsFormatImage
        Get
            Return myFormatImage
        End Get
        Set(ByVal Value As clsFormatImage)
            'clsDALRETROBaseBild hat keine Properties auf Formatimage gemappt
            myFormatImage = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overrides Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal Value As Integer)
            myRahmen = Value
        End Set
    End Property

    'ab Ver. 1.1 nur noch in Format vorhanden
    Public Property Skalierung() As clsFormatImage.eImageScalemode
        Get
            Return myFormatImage.Skalierung
        End Get
        Set(ByVal Value As clsFormatImage.eImageScalemode)
            myFormatImage.Skalierung = Value
        End Set
    End Property

    Protected Sub SetFormat(ByVal autosize As Boolean)
        With MyBase.myFormatImage
            Select Case IO.Path.GetExtension(myDateiname).ToLower
                Case ".ico"
                    myFormatImage.Skalierung = clsFormatImage.eImageScalemode.original
                    If autosize Then
                        ' Icons keep their native size and cannot be resized. The Icon is disposed
                        ' at once because it is needed only for its size.
                        Dim ico As New System.Drawing.Icon(myDateiname)
                        myBegrenzung.Breite = ico.Width
                        myBegrenzung.Hoehe = ico.Height
                        ico.Dispose()
                    End If
                    myresizeable = False
                Case Else
                    myFormatImage.Skalierung = clsFormatImage.eImageScalemode.zoom   ' nicht erlaubt: .FixedSize
                    If autosize Then
                        Dim bmp As New Bitmap(myDateiname)
                        ' The width follows the file's aspect ratio at the current height, e.g. a
                        ' 200x100 bitmap at height 50 gives width 100. Disposing releases the lock
                        ' that Bitmap keeps on the file. A new picture, still without a height,
                        ' takes the file's.
                        If myBegrenzung.Hoehe = 0 Then myBegrenzung.Hoehe = bmp.Height
                        myBegrenzung.Breite = ((bmp.Width * myBegrenzung.Hoehe) / bmp.Height)
                        bmp.Dispose()
                    End If
            End Select
        End With
    End Sub

#Region "IBEConvertToGALDEVIKMacro"
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String _
            Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim curID As Integer = 0
        Dim Makrostring As String = ""
        Dim b As Integer, bold As Boolean

        'Quantisierung der Bitmap, damit Nutzen auf Palettenterminals möglich ist
        'Bild neu anlegen, jeweils Quantisierung in 8 und 16 Bit
        'in TerminalBitmaps hinzufügen, den Index zurückbekommen

        bold = SymbolischeTransparenz
        SymbolischeTransparenz = False  'damit die Bitmap genauso wie Preview() angelegt wird. Ist auch der "normale" Weg.
        ' Colour reduction is switched off only around Preview so the quantizer gets the full
        ' colours. It is turned back on right after.
        ReduceColors = False
        Dim bmp As System.Drawing.Bitmap = Preview()
        ReduceColors = True
        ' Colours are mapped onto the parent's palette so that the same indices are valid on
        ' palette terminals.
        Dim PaletteQuantize As New ImageManipulation.PaletteQuantizer(CType(myParent.Palette, ArrayList))
        Dim quantizedByteArray As Byte() = PaletteQuantize.QuantizeToByteArray(bmp)
        Dim tMTCOBM As clsTerminalBitmap = New clsTerminalBitmap(quantizedByteArray, myDateiname, clsTerminalBitmap.eBildTyp.Bitmap, Color.Transparent)
        'Bild in GALDEVIK-Bitmaps aufnehmen, Index des Bildes unter GALDEVIK ermitteln
        'kann auch gleich ein anderes Bild sein, wenn dieses schon vorhanden ist
        curID = Geraet.Terminalbitmaps.Add(tMTCOBM)

        ' Above service level, the quantized image is also written to basispfad\temp as
        ' "<id>_<Bezeichnung>_q.bmp".
        If aktUserlevel > eUserLevel.advanced Then
            'Debug
            Dim dbmp As System.Drawing.Bitmap = PaletteQuantize.Quantize(bmp)
            dbmp.Save(Geraet.basispfad & "\temp\" & curID & "_" & myBezeichnung & "_q.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        End If

        ' Uses the device's shared colour cache, so the colour command appears only when the
        ' background index differs from the last one sent. It must come before the draw command.
        Makrostring = Geraet.GALDEVIKColorAttribute.GetColorAttribut(0, myParent.Palette.Paletteindex(myFormatImage.Hintergrund))
        ' The trailing 255 is appended only when the page background is used.
        b = 255
        If UseSeitenhintergrund Then
            'Bild mit neuen Begrenzungen und Rahmen zeichnen
            Makrostring &= Chr(&H1B) & "#B8," & curID & _
                    "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & _
                    "," & b & ";"
        Else
            'Bild mit neuen Begrenzungen und Rahmen zeichnen ohne Hintergrundfarbe
            Makrostring &= Chr(&H1B) & "#B8," & curID & _
                    "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
        End If
        ' Restores the caller's transparency setting that was saved before Preview.
        SymbolischeTransparenz = bold
        Return Makrostring
    End Function

#End Region

    ''' <summary>
    ''' Update des sichtbaren Looks (Refresh)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateLook()
        MyBase.UpdateLook()
        'ergänzt für GALDEVIK-Bild
        'transparenter Hintergrund
        If Not (myMDraw Is Nothing) Then
            With myMDraw
                ' Compares through ToArgb because Color equality also compares names, so a
                ' transparent colour with another name would not match Color.Transparent.
                If myFormatImage.Hintergrund.ToArgb = Color.Transparent.ToArgb Then
                    .BackColor = ZalleRex.GlobalKonstsVars.Farbe_transparent
                    .BackStyle = BackStyle.Transparent
                Else
                    .BackColor = myFormatImage.Hintergrund
                    .BackStyle = BackStyle.Opaque
                End If
            End With
        End If
    End Sub 'UpdateLook

End Class 'clsDALRETROBild

<Serializable(), System.Xml.Serialization.XmlInclude(GetType(clsSteuerbefehlDALRETRO))> _
<Editor(GetType(ZalleRex.clsNavButtonEditor), GetType(System.Drawing.Design.UITypeEditor))> _
Public Class clsDALRETRONavigationsbutton
    Inherits clsDALRETROTouchbutton
    Implements ZalleRex.Interfaces.iBENavigationsbutton


    Protected Friend myStB As clsDALRETROSeitenwechsel


#Region "Konstruktor"
    Public Sub New()
        MyBase.New(GetType(clsDALRETRONavigationsbutton).FullName)
        ' The page change must know its owning button, and the setter of InternalStb keeps this
        ' link too.
        myStB = New clsDALRETROSeitenwechsel
        myStB.Parent = Me
        FileEndungDefault = ".nav"
    End Sub

#End Region


    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Validate = eValidateResult.OK
        Validate = MyBase.validate(aktlog)
        ' The base result and the page change result are combined with Or, so a result from either
        ' one is kept.
        Validate = Validate Or myStB.validate(aktlog)
    End Function


    '''<summary>Ausgabe des Navigationsbuttons als XML-Knoten</summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, _
            ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim aktName As String = Me.GetType.Name
        Dim tmpKnoten As System.Xml.XmlNode

        ' Because Knoten is ByRef, a caller passing Nothing receives the new "Nav" node.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Nav")
        End If
        'Bezeichnung
        tmpKnoten = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Bezeichnung", ""))
        tmpKnoten.InnerText = myBezeichnung
        Knoten.AppendChild(tmpKnoten)

        'Beschreibung
        tmpKnoten = XMLDoc.CreateElement("Beschreibung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize("Beschreibung", ""))
        tmpKnoten.InnerText = myBeschreibung
        Knoten.AppendChild(tmpKnoten)

        'Button Beschriftung
        tmpKnoten = XMLDoc.CreateElement("Beschriftung")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Beschriftung", ""))
        tmpKnoten.InnerText = myBeschriftung
        Knoten.AppendChild(tmpKnoten)

        'Zielseite
        tmpKnoten = XMLDoc.CreateElement("Zielseite")
        AddAttribute2XMLNode(tmpKnoten, "local", myLocalizer.localize(aktName & ".Zielseite", ""))
        tmpKnoten.InnerText = myStB.Zielseite
        Knoten.AppendChild(tmpKnoten)

        Return Knoten
    End Function

    Public Overrides Function Clone() As Object
        Dim ret As clsDALRETRONavigationsbutton = CType(MyBase.Clone, clsDALRETRONavigationsbutton)
        With ret
            ' The clone gets its own copy of the page change so that changing the target on one
            ' button does not affect the other.
            .myStB = CType(myStB.Clone, clsDALRETROSeitenwechsel)

        End With
        Return ret
    End Function

    Public Overrides Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String
        'aufrufen, damit die KOnstruktstruktur erledigt wird (Font etc.)
        Dim MacroString As String = MyBase.toGALDEVIKMacro(ObjektID, Geraet)

        'eigenes Seitensprungmakro erzeugen
        If Me.Parent.bezeichnung <> myStB.Zielseite Then
            Dim t As String = myParent.bezeichnung & "_" & myBezeichnung
            ' The jump is appended to the short-press macro named "<page>_<button>_Kurz", so it
            ' runs after whatever is already in that macro.
            With CType(Geraet, clsQUAREZO).TerminalMakros(t & "_Kurz")
                .Data &= myStB.CreateBefehlGALDEVIK
            End With
        End If
        Return MacroString
    End Function


    '''<summary>Zielseite setzen oder aufheben</summary>
    Public Property Zielseite() As String Implements ZalleRex.Interfaces.iBENavigationsbutton.Zielseite
        Get
            Return myStB.Zielseite
        End Get
        Set(ByVal Value As String)
            myStB.Zielseite = Value
            ' The visible property list is refreshed because it depends on the target.
            FillVisiblePropsListe()
        End Set
    End Property

    '''<summary>aktuelle Seitenliste aus dem Parent übernehmen</summary>
    <System.ComponentModel.Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Seitenliste() As ArrayList
        Get
            If Not myParent Is Nothing Then
                Return CType(myParent.Seitenliste, ArrayList)
            End If
            ' Without a parent there is no page list, so Nothing is returned.
            Return Nothing
        End Get
    End Property

    '''<summary>Interner Seitenwechsel</summary>
    '''<remarks>Dieser Wert wird nur für einen möglichen Export benötigt.
    ''' Er ist identisch mit dem Seitenwechsel als Kommando.</remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property InternalStb() As clsDALRETROSeitenwechsel
        Get
            Return myStB
        End Get
        Set(ByVal value As clsDALRETROSeitenwechsel)
            myStB = value
            myStB.Parent = Me
        End Set
    End Property


End Class 'clsDALRETRONavigationsbutton
