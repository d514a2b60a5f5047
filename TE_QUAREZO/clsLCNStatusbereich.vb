' Defines a status display area that shows a value from its parent's display source in one chosen
' mode: number, analog, digital, text, time, text lookup table, variable lookup, bar graph, image
' or not shown. The mode (myAnzeigeArt, a base-class field) drives the whole class.
' FillVisiblePropsListe picks the editor's visible properties and default settings. Formatstring
' builds a pattern that Vorschau fills with the source's scaled sample value. Preview draws that
' text, a bar or an image onto a background made by GetPreviewbitmap, and UpdateLook loads the
' result into the parent's drawing object. validate corrects or reports settings, and Clone copies
' the element with its own formats and table entries.
#Region "Imports"

Imports System
Imports System.ComponentModel
Imports System.Drawing

Imports ZalleRex
Imports ZalleRex.Interfaces
#End Region


''' <summary>
''' Most state sits in base-class fields (mode, limits, digits, frame, colours); the parent object
''' supplies the display source, device, bounds and drawing object that the methods below read.
''' </summary>
<Serializable()> _
<TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
Public Class clsLCNStatusbereich
    Inherits ZalleRex.clsLCNBaseStatusbereich
    Implements IBEConvertToGALDEVIKMacro

#Region "Membervariablen"
    ''' <summary>
    ''' Raster text format used to measure and draw the text in every text-like mode; Preview and
    ''' validate change its horizontal alignment.
    ''' </summary>
    Private myFormatText As ZalleRex.clsFormatRasterText

    ''' <summary>
    ''' Value-to-text entries for the Textauswahltabelle mode; Vorschau shows the text of the first
    ''' entry whose Data equals the sample value.
    ''' </summary>
    Private myTextauswahltabelle As ZalleRex.clsSimpleTerminalelementList

#End Region

#Region "Propertys"
    <TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
    <BE_Attribute.Contextdepending> _
    <Category("Darstellung")> _
    Public Overloads Property Format() As ZalleRex.clsFormatRasterText
        Get
            ' The Parent link is set again on every read, so a format that was assigned or
            ' deserialized without it still points to this element before the caller uses it.
            DirectCast(myFormatText, ZalleRex.clsFormat).Parent = Me
            Return Me.myFormatText
        End Get
        Set(ByVal Value As ZalleRex.clsFormatRasterText)
            Me.myFormatText = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending> _
    <Category("Darstellung")> _
    <TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
    Public Overrides Property Farbe() As ZalleRex.clsFormatFarbeText
        Get
            ' As with Format, the colour object is re-linked to this element on each read.
            Me.myFarbeText.Parent = Me
            Return Me.myFarbeText
        End Get
        Set(ByVal Value As ZalleRex.clsFormatFarbeText)
            Me.myFarbeText = Value
            ' Any assigned colour object is switched to foreground-only colouring, whatever it
            ' carried before.
            CType(myFarbeText, ZalleRex.clsFormatFarbe).SubColorformat = ZalleRex.clsFormatFarbe.eSubColorformat.onlyForecolor
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    <Category("Darstellung")> _
    Public Overloads Property maskiert() As ZalleRex.GlobalKonstsVars.eJaNein
        Get
            ' Reads and writes the base field directly; the attributes here only change how the
            ' editor shows it.
            Return MyBase.myMaskiert
        End Get
        Set(ByVal Value As ZalleRex.GlobalKonstsVars.eJaNein)
            myMaskiert = Value
        End Set
    End Property

 
    ''' <summary>
    ''' The editor offers a dictionary editor for this table, with drop-down values taken from the
    ''' collection named "Geraetestrings".
    ''' </summary>
    <BE_Attribute.Contextdepending()> _
    <TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
    <BE_Attribute.DropDownSourceCollection("Geraetestrings", False, True)> _
    <Editor(GetType(ZalleRex.clsDictionaryEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Textauswahltabelle() As ZalleRex.clsSimpleTerminalelementList
        Get
            Return myTextauswahltabelle
        End Get
        Set(ByVal Value As ZalleRex.clsSimpleTerminalelementList)
            Me.myTextauswahltabelle = Value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilt from the mode and digit settings on every read, so it is excluded from XML and the
    ''' stored base field only keeps the last result.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
    Public Overrides ReadOnly Property Formatstring() As String
        Get
            ' Starts empty, so a mode not handled below (for example Bargraph or Bild) returns "".
            MyBase.myFormatstring = "" 'Default
            Select Case myAnzeigeArt
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                    If CType(myParent, ZalleRex.clsGrafikObjekt).Ebene = ZalleRex.clsTEObjekt.eEbenen.Hintergrund Then
                        ' On the background layer the number pattern is only myAnzeigestellen
                        ' spaces, e.g. 3 places gives "{0:   }", which keeps the field width
                        ' without printing digits.
                        MyBase.myFormatstring = New String(" "c, Me.myAnzeigestellen)
                        MyBase.myFormatstring = "{0:" & myFormatstring & "}"
                    Else
                        If Me.myNachkommastellen = 0 Then
                            MyBase.myFormatstring = "0"
                        Else
                            ' Example: 2 decimals gives "0.00", wrapped below to "{0:0.00}", so
                            ' 3.14159 shows as "3.14"; 0 decimals gives "{0:0}".
                            MyBase.myFormatstring = "0." & New String("0"c, Me.myNachkommastellen)
                        End If
                        MyBase.myFormatstring = "{0:" & myFormatstring & "}"
                    End If

                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    MyBase.myFormatstring = "{0}"
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                    ' The time patterns use their own tokens (DD, MM, YY, WW, hh, mm), not .NET
                    ' date format codes; Vorschau replaces them one by one.
                    Select Case myZeitformat
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_kurz
                            MyBase.myFormatstring = "DD.MM"
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Zeit
                            MyBase.myFormatstring = "hh:mm"
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_lang
                            MyBase.myFormatstring = "DD.MM.YY"
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_WTag
                            MyBase.myFormatstring = "WW, DD.MM.YY"
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_Zeit
                            MyBase.myFormatstring = "DD.MM.YY, hh:mm"
                        Case ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Zeit_Datum
                            MyBase.myFormatstring = "hh:mm, DD.MM.YY"
                    End Select
            End Select

            Return myFormatstring
        End Get
    End Property


    <BE_Attribute.PropertyOrder("G")> _
    <BE_Attribute.Contextdepending()> _
    <Category("Darstellung")> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public Overrides ReadOnly Property Vorschau() As String
        Get
            ' Reset on each read; whatever stays empty after the mode branch is shown as "(n.a.)"
            ' at the end.
            myVorschau = "" 'Default
            Select Case myAnzeigeArt
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                    Try
                        ' The formatted number is padded on the left to myAnzeigestellen and then
                        ' gets the source unit. Example: "{0:0.0}" with 12.34 and 5 places gives "
                        ' 12.3" plus the unit. If anything throws, the text stays as far as it
                        ' got, possibly empty.
                        myVorschau = String.Format(Formatstring, CSng(Beispielwertskaliert))
                        myVorschau = myVorschau.PadLeft(myAnzeigestellen) & CType(myParent, ZalleRex.clsDALRETROBaseStatusanzeige).AnzeigeQuelle.Einheit 'kein CStr()!
                    Catch ex As Exception
                        'Null Vorschau: Falsche Serialisierung/Deserialisierung
                    End Try
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    myVorschau = String.Format(Formatstring, myText)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                    Try
                        ' Replace compares case-sensitively by default, so "mm" (minutes) and "MM"
                        ' (month) are separate tokens. With hour 9 and minute 5, "hh:mm" becomes
                        ' "09:05".
                        myVorschau = Replace(Formatstring, "hh", CDate(Beispielwertskaliert).Hour.ToString("00"))
                        myVorschau = Replace(myVorschau, "mm", CDate(Beispielwertskaliert).Minute.ToString("00"))
                        myVorschau = Replace(myVorschau, "YY", Right(CStr(CDate(Beispielwertskaliert).Year), 2))
                        myVorschau = Replace(myVorschau, "DD", CDate(Beispielwertskaliert).Day.ToString("00"))
                        myVorschau = Replace(myVorschau, "MM", CDate(Beispielwertskaliert).Month.ToString("00"))

                        Dim WT As String
                        ' DayOfWeek counts Sunday as 0 while WeekdayName counts from 1 with Sunday
                        ' first, hence the +1; the short name is inserted last so its letters are
                        ' never scanned for the other tokens.
                        WT = WeekdayName(CDate(Beispielwertskaliert).DayOfWeek + 1, True, FirstDayOfWeek.Sunday)
                        myVorschau = Replace(myVorschau, "WW", WT)

                    Catch ex As InvalidCastException
                        ' A sample value that cannot be read as a date shows "(?)" instead of
                        ' failing the preview.
                        myVorschau = "(?)"
                    End Try

                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle
                    ' The sample is converted to a whole number first, so a scaled sample of 2.4
                    ' matches an entry whose Data is 2.
                    Dim val As Integer = CType(Beispielwertskaliert, System.Int32)
                    Dim i As ZalleRex.clsTerminalElement
                    For Each i In myTextauswahltabelle
                        If CDbl(i.Data) = val Then
                            myVorschau = i.Text
                            Exit For
                        End If
                    Next
                ' Variable lookup takes its value-to-text list from the parent's device instead of
                ' this element's table, chosen by the source's signal type.
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                    Dim val As Integer = CType(Beispielwertskaliert, Integer)
                    Dim i As ZalleRex.clsTerminalElement
                    Dim ti As ZalleRex.clsSimpleTerminalelementList
                    'bei variablen Status: Optionen hinzufügen
                    If Me.Parent.device IsNot Nothing Then

                        ' Audio and video pick the device's matching input list. Volume has no
                        ' text list, so an empty list is used and the message set here survives
                        ' the loop.
                        ti = Nothing
                        Select Case CType(Me.Parent.AnzeigeQuelle, ZalleRex.clsQuelleExtron).Signalart
                            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.Audio
                                ti = CType(Me.Parent.Device, ZalleRex.clsDeviceBaseExtron).EingangslisteAudio
                            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.Video
                                ti = CType(Me.Parent.Device, ZalleRex.clsDeviceBaseExtron).Eingangsliste
                            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.Volume
                                myVorschau = "no Textlookup for Volume"
                                ti = New ZalleRex.clsSimpleTerminalelementList
                        End Select
                        ' First entry whose Data equals the sample wins; with no match the preview
                        ' stays as it was and may become "(n.a.)".
                        For Each i In ti
                            If CDbl(i.Data) = val Then
                                myVorschau = i.Text
                                Exit For
                            End If
                        Next
                    Else
                        myVorschau = "no Extron"
                    End If
                Case Else
                    myVorschau = "(undefined)"
            End Select
            ' Every empty result, whether from no table match or a failed number format, is shown
            ' as "(n.a.)".
            If myVorschau = "" Then
                myVorschau = "(n.a.)"
            End If
            Return myVorschau
        End Get
    End Property

#End Region

#Region "Konstruktor - Destruktor"

    ''' <summary>
    ''' aktAnzeigeArtlist holds the modes allowed for this element, as enum names. Its first entry
    ''' must parse to an eSTAAnzeigeart name and becomes the starting mode, so an empty list or an
    ''' unknown name throws here.
    ''' </summary>
    Public Sub New(ByVal aktAnzeigeArtlist As ArrayList)
        MyBase.New(GetType(clsLCNStatusbereich).FullName)

        myFormatText = New ZalleRex.clsFormatRasterText

        myTextauswahltabelle = New ZalleRex.clsSimpleTerminalelementList


        ' The action collection is owned by this element (Parent = Me) and starts with no key
        ' event assigned.
        myAktion = New ZalleRex.clsDALRETROSteuerbefehlCollection
        myAktion.Parent = Me
        myAktion.Tastenereignis = ZalleRex.GlobalKonstsVars.eSTBTastenereignis.ohne

        myAnzeigeArtlist = aktAnzeigeArtlist
        Anzeigeart = CType(System.Enum.Parse(GetType(ZalleRex.GlobalKonstsVars.eSTAAnzeigeart), CStr(Me.myAnzeigeArtlist(0))), ZalleRex.GlobalKonstsVars.eSTAAnzeigeart)

        ' Called last so the visible property list and the defaults match the mode chosen above.
        FillVisiblePropsListe()
    End Sub

    ''' <summary>
    ''' Parameterless form, used by Clone; the mode stays at its base default and no allowed-mode
    ''' list is set.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(clsLCNStatusbereich).FullName)

        myFormatText = New ZalleRex.clsFormatRasterText

        myTextauswahltabelle = New ZalleRex.clsSimpleTerminalelementList

        myAktion = New ZalleRex.clsDALRETROSteuerbefehlCollection
        myAktion.Parent = Me
        myAktion.Tastenereignis = ZalleRex.GlobalKonstsVars.eSTBTastenereignis.ohne

        FillVisiblePropsListe()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Rebuilds the editor's visible property list for the current mode, then applies mode defaults
    ''' unless the element is being loaded.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()

        With Me.myVisibleProps
            .Clear()
            Select Case Me.myAnzeigeArt
            'Allgemein
                Case Else
                    .Add("Untergrenze")
                    .Add("Obergrenze")
                    .Add("Aktion")
            End Select
            Select Case Me.myAnzeigeArt
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog
                    .Add("Faktor")
                    .Add("Offset")
                    .Add("Anzeigestellen")
                    .Add("Nachkommastellen")
                    .Add("Vorschau")
                    .Add("Format")
                    .Add("Farbe")
                    .Add("maskiert")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                    .Add("Vorschau")
                    .Add("Format")
                    .Add("Farbe")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    .Add("Text")
                    .Add("Format")
                    .Add("Farbe")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                    ' Time mode clears the shared entries again, so limits and action are not
                    ' offered for time displays.
                    .Clear()
                    .Add("Vorschau")
                    .Add("Zeitformat")
                    .Add("Format")
                    .Add("Farbe")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                    .Add("FarbeBargraph")
                    .Add("LageBargraph")
                    .Add("Min")
                    .Add("Max")
                    .Add("Rahmen")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                    .Add("Bild")
                    .Add("Bildformat")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle
                    .Add("Textauswahltabelle")
                    .Add("Format")
                    .Add("Farbe")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                    .Add("Format")
                    .Add("Farbe")
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                    'Nichts
            End Select
        End With
        ' Defaults are skipped while loading, so values read from a stored project are not
        ' overwritten by a mode change during deserialization.
        If Me.Status <> ZalleRex.GlobalKonstsVars.eStatus.loading Then
            Select Case Me.myAnzeigeArt
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog
                    ' Number defaults: 6 places and 0 decimals, which makes Formatstring "{0:0}",
                    ' right-aligned.
                    myAnzeigestellen = 6
                    myNachkommastellen = 0
                    myRahmen = 0
                    Me.myFormatText.hAusrichtung = ZalleRex.clsFormat.eHorizontalalign.right
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                    ' Digital defaults of 5 places and 1 decimal give "{0:0.0}".
                    myAnzeigestellen = 5
                    myNachkommastellen = 1
                    myRahmen = 0
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    myRahmen = 0
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                    If Not IsNothing(Me.myParent) Then
                        Me.myParent.Intervall = 20 'default 2 Sekunden fuer TS
                    End If
                    myRahmen = 0
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                    ' Bar graph defaults need the parent's display source, so without a parent
                    ' nothing more is set.
                    If IsNothing(Me.myParent) Then Exit Sub
                    Dim aktQuelle As ZalleRex.clsQuelle
                    aktQuelle = Me.myParent.anzeigequelle
                    aktQuelle.minBereiche = 1
                    ' Min and Max become the source's scaled sample values at its raw input
                    ' limits, cut to whole numbers, so the bar spans the source's full range.
                    myMin = CType(aktQuelle.BeispielwertSkaliert(aktQuelle.InputMin), System.Int32)
                    myMax = CType(aktQuelle.BeispielwertSkaliert(aktQuelle.InputMax), System.Int32)
                    aktQuelle = Nothing
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                    myRahmen = 0
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle
                    myRahmen = 0
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                    myRahmen = 0
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns a new bitmap that the caller owns. Text modes are sized to the measured preview
    ''' text; image, bar and not-shown modes use Previewsize.
    ''' </summary>
    Public Overrides Function Preview(ByVal Previewsize As System.Drawing.Size) As System.Drawing.Bitmap
        Dim myBitmap As System.Drawing.Bitmap = Nothing
        Dim GraphicsObj As Graphics = Nothing
        Dim aktToplevelParent As Object
        aktToplevelParent = Me.GetToplevelParent("")

        Dim aktBild As clsDALRETROBild
        Dim val As Integer
        Dim h, b As Integer
        Dim LinienStaerke As Integer
        Dim aktBarHoehe, aktBarBreite As Integer
        Dim x, y As Integer

        Select Case myAnzeigeArt

            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                Me.myFormatText.Parent = Me
                ' Vorschau is computed here for measuring and again for drawing below; both reads
                ' give the same text because they depend only on current settings.
                myBitmap = Me.GetPreviewbitmap(Me.myFormatText.GetTextsize(Me.Vorschau, ZalleRex.clsFormatRasterText.eRastertextsizeMode.asPixel))
                GraphicsObj = Graphics.FromImage(myBitmap)
                ' Number modes are always drawn right-aligned, matching the alignment validate
                ' enforces for them.
                Me.myFormatText.hAusrichtung = ZalleRex.clsFormat.eHorizontalalign.right
                GraphicsObj.DrawImageUnscaled(myFormatText.toBitmap(Me.Vorschau, Me.myFarbeText.Text), 0, 0)

            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                Me.myFormatText.Parent = Me
                myBitmap = Me.GetPreviewbitmap(Me.myFormatText.GetTextsize(Me.Vorschau, ZalleRex.clsFormatRasterText.eRastertextsizeMode.asPixel))
                GraphicsObj = Graphics.FromImage(myBitmap)
                ' Text-like modes are drawn left-aligned, overwriting any alignment the user set
                ' on the shared format.
                Me.myFormatText.hAusrichtung = ZalleRex.clsFormat.eHorizontalalign.left
                GraphicsObj.DrawImageUnscaled(myFormatText.toBitmap(Me.Vorschau, Me.myFarbeText.Text), 0, 0)

            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                ' A temporary image element renders the picture through its own Preview; its
                ' settings are copied from this element and its parent and it is dropped
                ' afterwards.
                aktBild = New clsDALRETROBild
                With aktBild
                    .Parent = Me.myParent
                    .Bezeichnung = Me.myBezeichnung
                    .Begrenzung = Me.myParent.Begrenzung 'Set this first for ratio calculation
                    .Dateiname = myBild
                    .Bildformat = Me.myFormatImage 'Setting this directly because the propertie's setmethod also changes the parent's Begrenzug due to the scaling
                    .ReduceColors = True
                    .UseSeitenhintergrund = True
                    .SymbolischeTransparenz = True
                    .Bildformat.TransparentFarbe = System.Drawing.Color.Transparent
                End With
                myBitmap = Me.GetPreviewbitmap(Previewsize)
                GraphicsObj = Graphics.FromImage(myBitmap)
                GraphicsObj.DrawImage(aktBild.Preview(Previewsize), 0, 0)
                aktBild = Nothing
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                myBitmap = Me.GetPreviewbitmap(Previewsize)
                GraphicsObj = Graphics.FromImage(myBitmap)

                ' Bar example: Previewsize 100x20, Rahmen 2 and line width 1 give a 94x14 bar area
                ' at (3,3). With Min 0, Max 100 and value 25, the width is CInt(25*94/100) = 24. A
                ' value at or above Max keeps the full width.
                val = CType(Me.Beispielwertskaliert, System.Int32)
                LinienStaerke = 1

                b = Previewsize.Width
                h = Previewsize.Height
                ' The inset of Rahmen plus one line leaves a one-pixel gap between the frame drawn
                ' later and the bar.
                If Me.myRahmen > 0 Then
                    aktBarBreite = b - 2 * (Me.myRahmen + LinienStaerke)
                    aktBarHoehe = h - 2 * (Me.myRahmen + LinienStaerke)
                    x = Me.myRahmen + LinienStaerke
                    y = Me.myRahmen + LinienStaerke
                Else
                    aktBarBreite = b
                    aktBarHoehe = h
                    x = 0
                    y = 0
                End If

                Select Case Me.myLageBargraph
                    Case ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.horizontal
                        If val < Me.myMin Then
                            aktBarBreite = 0
                        ElseIf val < Me.myMax Then
                            aktBarBreite = CInt(((val - Me.myMin) * aktBarBreite) / (Me.myMax - Me.myMin))
                        End If
                    Case ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.vertikal
                        If val < Me.myMin Then
                            aktBarHoehe = 0
                        ElseIf val < Me.myMax Then
                            aktBarHoehe = CInt(((val - Me.myMin) * aktBarHoehe) / (Me.myMax - Me.myMin))
                        End If
                        ' The vertical bar is placed to grow upward from the lower inset edge, so
                        ' a bar of height 7 in a 20-high area without frame starts at y = 13.
                        y = h - aktBarHoehe - x
                End Select

                Using barBrush As New SolidBrush(Me.myFarbeBargraph.Balken)
                    GraphicsObj.FillRectangle(barBrush, New Rectangle(x, y, aktBarBreite, aktBarHoehe))
                End Using
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                myBitmap = Me.GetPreviewbitmap(Previewsize)
                GraphicsObj = Graphics.FromImage(myBitmap)
                ' These colour changes are made on the element's own colour object, not a copy, so
                ' they persist after the preview.
                Me.myFarbeText.Hintergrund = System.Drawing.Color.Transparent
                Me.myFarbeText.Text = System.Drawing.Color.Black


                Me.myFormatText.Parent = Me
                Me.myFormatText.updateLook( _
                    GraphicsObj, _
                    ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt.ToString, _
                    System.Drawing.Color.Black, _
                    0)

        End Select

        ' The pen is twice as wide as Rahmen and centred on the bitmap's outer edge. About half of
        ' it falls outside, leaving a visible frame of roughly Rahmen pixels.
        If Me.myRahmen > 0 Then
            Using rahmenPen As New Pen(Me.myFarbeText.Rahmen, Me.myRahmen * 2)
                GraphicsObj.DrawRectangle(rahmenPen, 0, 0, Previewsize.Width, Previewsize.Height)
            End Using
        End If

        If GraphicsObj IsNot Nothing Then GraphicsObj.Dispose()
        Return myBitmap
    End Function

    ''' <summary>
    ''' Creates the empty preview bitmap at the device's resolution, filled with the mode's
    ''' background colour or, for transparent backgrounds, with the transparent key colour and
    ''' optionally a hatch.
    ''' </summary>
    Private Function GetPreviewbitmap(ByVal PreviewSize As System.Drawing.Size) As System.Drawing.Bitmap
        Dim aktHintergrund As System.Drawing.Color
        Dim firstBrush As New SolidBrush(Me.myFarbeText.Text)
        Dim aktToplevelParent As Object

        Dim returnBitmap As New System.Drawing.Bitmap(PreviewSize.Width, PreviewSize.Height)
        aktToplevelParent = Me.GetToplevelParent("")

        ' Late-bound access: the top-level parent must expose Hardware with dpi_X and dpi_Y, or
        ' this throws at run time.
        With aktToplevelParent.Hardware
            returnBitmap.SetResolution(CSng(.dpi_X), CSng(.dpi_Y)) 'sonst werden Icons und Bilder zu gross gezeichnet
        End With

        Dim oGraphicsObj As Graphics = Graphics.FromImage(returnBitmap)

        Select Case myAnzeigeArt
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                aktHintergrund = Me.myFarbeText.Hintergrund
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                aktHintergrund = Me.myFormatImage.Hintergrund
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                aktHintergrund = Me.myFarbeBargraph.Hintergrund
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                aktHintergrund = Color.Transparent
        End Select

        ' Compared by ARGB value because Color equality also compares names, so a colour equal in
        ' value to Transparent would otherwise be treated as opaque.
        If aktHintergrund.ToArgb = Color.Transparent.ToArgb Then
            Using transBrush As New SolidBrush(ZalleRex.GlobalKonstsVars.Farbe_transparent)
                oGraphicsObj.FillRectangle(transBrush, 0, 0, PreviewSize.Width, PreviewSize.Height)
            End Using
            ' The light-blue hatch only marks transparent areas on screen, when the parent asks
            ' for symbolic transparency.
            If CBool(Me.myParent.SymbolischeTransparenz) Then
                Using hatch As New System.Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal, Color.LightBlue, Color.Transparent)
                    oGraphicsObj.FillRectangle(hatch, 0, 0, PreviewSize.Width, PreviewSize.Height)
                End Using
            End If
        Else
            Using bgBrush As New SolidBrush(aktHintergrund)
                oGraphicsObj.FillRectangle(bgBrush, 0, 0, PreviewSize.Width, PreviewSize.Height)
            End Using
        End If

        firstBrush.Dispose()
        oGraphicsObj.Dispose()
        Return returnBitmap
    End Function

    ''' <summary>
    ''' Refreshes the parent's drawing object: selects it by MDrawID, loads the rendered preview,
    ''' places it at the parent's location with the bitmap's size, then sets its background style.
    ''' </summary>
    Public Overrides Sub UpdateLook()
        Dim aktRectangle As Drawing.Rectangle
        Dim aktHintergrund As Color
        Dim aktBitmap As System.Drawing.Bitmap

        ' Without a drawing surface there is nothing to update, so this is a silent no-op.
        If Me.myParent.MDraw Is Nothing Then Exit Sub
        Me.myParent.MDraw.current = Me.myParent.MDrawid
        Me.myParent.resizeable = True
        aktRectangle = New Rectangle(0, 0, Me.Parent.Begrenzung.Breite, Me.Parent.Begrenzung.Hoehe)
        Try
            With CType(Me.myParent.MDraw, WELRONEX.MetaDraw.MetaDraw)
                .Current = CInt(Me.Parent.MDrawID)

                ' The preview is rendered at the parent's bounds, but the object takes the
                ' bitmap's size, which for text modes is the measured text size.
                aktBitmap = Preview(aktRectangle.Size)
                .LoadPicture(aktBitmap, WELRONEX.MetaDraw.PictureSource.Picture)
                .ObjSetBounds(New Rectangle(CType(Me.myParent.Begrenzung.bounds.location, System.Drawing.Point), aktBitmap.Size), WELRONEX.MetaDraw.CoordType.Logic)
                Select Case myAnzeigeArt
                    Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, _
                        ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital, _
                        ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text, _
                        ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit, _
                        ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle, _
                        ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.LCNVar
                        aktHintergrund = Me.myFarbeText.Hintergrund
                    Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                        aktHintergrund = Me.myFormatImage.Hintergrund
                    Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                        aktHintergrund = Me.myFarbeBargraph.Hintergrund
                End Select
                ' Transparent backgrounds use the key colour plus a transparent back style,
                ' matching the fill used in GetPreviewbitmap.
                If aktHintergrund.ToArgb = Color.Transparent.ToArgb Then
                    .BackColor = ZalleRex.GlobalKonstsVars.Farbe_transparent
                    .BackStyle = WELRONEX.MetaDraw.BackStyle.Transparent
                Else
                    .BackColor = aktHintergrund
                    .BackStyle = WELRONEX.MetaDraw.BackStyle.Opaque
                End If
                ' The current object id is written back because loading a picture can change which
                ' object is current.
                Me.myParent.MDrawID = .Current

                Debug.WriteLine("Current nach UpdateLook : " & Me.myParent.MDrawID & "/" & Me.myParent.MDraw.Current)
            End With

        Catch ex As Exception
            ' Errors are swallowed for normal users and shown only above the advanced user level.
            If ZalleRex.GlobalKonstsVars.aktUserlevel > ZalleRex.BE_Attribute.UserLevelAttribute.eUserLevel.advanced Then
                ZalleRex.GlobalKonstsVars.Info.ShowFehler(ex)
            End If
        End Try

    End Sub

#End Region

#Region "Private Methods"

#Region "Overrides"
    ''' <summary>
    ''' Builds a short description from the mode and limits, e.g. "als Zahl von 0 bis 100"; time
    ''' mode ignores the limits, matching their absence from its property list.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case Me.myAnzeigeArt
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                MyBase.shortdesc = "als Datum/Zeit"
            Case Else
                MyBase.shortdesc = "als " & Me.myAnzeigeArt.ToString & " von " & Me.myUntergrenze.ToString & " bis " & Me.myObergrenze.ToString
        End Select
        Return shortdesc
    End Function

#End Region


#End Region


#Region "ICloneable"

    Public Overrides Function Clone() As Object
        Dim aktStat As New clsLCNStatusbereich

        ' MemberwiseClone copies every field by reference, so the shared format, colour, action
        ' and list objects are replaced with clones below.
        aktStat = CType(Me.MemberwiseClone(), clsLCNStatusbereich)
        With aktStat
            .myAktion = CType(Me.myAktion.Clone, ZalleRex.clsDALRETROSteuerbefehlCollection)
            .myFarbeBargraph = CType(Me.myFarbeBargraph.Clone, ZalleRex.clsFormatFarbeBargraph)
            .myFarbeText = CType(Me.myFarbeText.Clone, ZalleRex.clsFormatFarbeText)
            .myFormatImage = CType(Me.myFormatImage.Clone, ZalleRex.clsFormatImage)
            .myFormatText = CType(Me.myFormatText.Clone, ZalleRex.clsFormatRasterText)
            .myVisibleProps = CType(Me.myVisibleProps.Clone, System.Collections.ArrayList)
            ' The text table gets entries of its own, as its editor changes the entries' texts in place.
            .myTextauswahltabelle = New ZalleRex.clsSimpleTerminalelementList
            For Each Eintrag As ZalleRex.clsTerminalElement In Me.myTextauswahltabelle
                .myTextauswahltabelle.Add(Eintrag.Clone)
            Next
        End With
        ' Marked as new so the copy is treated as an unsaved element, not as the original.
        aktStat.Status = ZalleRex.GlobalKonstsVars.eStatus.isnew
        Return aktStat
    End Function
#End Region


    ''' <summary>
    ''' Combines result flags with Or: Bearbeitet when a value was corrected, Fehler when something
    ''' must be fixed. Out-of-range values are written back limited, so calling this can change the
    ''' element.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As ZalleRex.clsLog) As ZalleRex.GlobalKonstsVars.eValidateResult
        Dim res As ZalleRex.GlobalKonstsVars.eValidateResult = ZalleRex.GlobalKonstsVars.eValidateResult.OK
        Dim minImp As Single
        Dim aktVal As Object
        Select Case Me.myAnzeigeArt

            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Analog, ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Digital
                ' Example: a number field set to left alignment is logged, switched to right and
                ' flagged as Bearbeitet.
                If Me.myFormatText.hAusrichtung <> ZalleRex.clsFormat.eHorizontalalign.right Then
                    aktlog.log("Derzeit nur rechtsbündige Ausrichtung unterstützt - wurde umgestellt", ZalleRex.clsLog.eLogEintragsTyp.Info, Me)
                    Me.myFormatText.hAusrichtung = ZalleRex.clsFormat.eHorizontalalign.right
                    res = res Or ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet
                End If
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                ' Existing actions are only reported and flagged; they are left in place.
                If Me.myAktion.Count > 0 Then
                    aktlog.log("M_1063", ZalleRex.clsLog.eLogEintragsTyp.Info, Me) 'Bei Zeit kann keine Aktion ausgeführt werden
                    res = res Or ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet
                End If
            Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                If Me.myBild = "" Then
                    aktlog.log("M_1064", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Me) 'Bei Bild muss ein Bild angegeben werden
                    res = res Or ZalleRex.GlobalKonstsVars.eValidateResult.Fehler
                End If
            Case Else
                'nix
        End Select
        ' The action collection's own check is merged into the result.
        res = res Or Me.myAktion.validate(aktlog)
        '********* Prüfung, ob Werte mit Delta kompatibel sind
        minImp = CSng(Me.Parent.Anzeigequelle.BeispielwertDeltaskaliert)
        ' When the source's scaled step is above 1, both limits must be multiples of it. Example:
        ' a step of 5 and Untergrenze 12 gives 12 Mod 5 = 2, a warning and Fehler.
        If minImp > 1 Then
            If Me.myUntergrenze Mod minImp <> 0 Then
                aktlog.log(Me.myUntergrenze, "M_1120", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Me)
                res = res Or ZalleRex.GlobalKonstsVars.eValidateResult.Fehler
            End If
            If Me.myObergrenze Mod minImp <> 0 Then
                aktlog.log(Me.myObergrenze, "M_1120", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Me)
                res = res Or ZalleRex.GlobalKonstsVars.eValidateResult.Fehler
            End If
        End If
        '*********
        aktVal = Me.myUntergrenze
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        Me.MinUntergrenze, _
        Me.MaxObergrenze, _
        "Untergrenze", _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        ' The possibly limited value is read back from aktVal, since CheckWert receives it as an
        ' Object.
        myUntergrenze = CType(aktVal, Single)

        ' The order check (Untergrenze above Obergrenze is reported) runs on Untergrenze after it has
        ' been limited and before Obergrenze is limited.
        res = res Or ZalleRex.Divers.CheckWert( _
        Me.myUntergrenze, _
        Me.myObergrenze, _
        "Untergrenze", "Obergrenze", _
         ZalleRex.GlobalKonstsVars.eCheckwertVergleich.größer, _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me)

        aktVal = Me.myObergrenze
        ' Obergrenze is limited to the same range as Untergrenze, only after the order check above
        ' has run.
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        Me.myMinUntergrenze, _
        Me.myMaxObergrenze, _
        "Obergrenze", _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myObergrenze = CType(aktVal, Single)
        ' Min above Max is reported before either is limited to the allowed range below.
        res = res Or ZalleRex.Divers.CheckWert( _
        Me.myMin, _
        Me.myMax, _
        "Min", "Max", _
         ZalleRex.GlobalKonstsVars.eCheckwertVergleich.größer, _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me)

        aktVal = Me.myRahmen
        ' Frame width is kept between 0 and maxRahmen.
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        0, _
        maxRahmen, _
        "Rahmen", _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myRahmen = CType(aktVal, Integer)

        aktVal = Me.myNachkommastellen
        ' Decimals are limited to 0..2 before the places check, because that check's lower bound
        ' depends on them.
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        0, _
        2, _
        "Nachkommastellen", _
        ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myNachkommastellen = CType(aktVal, Integer)

        aktVal = Me.myAnzeigestellen
        ' Places must exceed the decimals by at least one and be at most 6. Example: 2 decimals
        ' allows 3 to 6 places.
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        Me.myNachkommastellen + 1, _
        6, _
        "Anzeigestellen", _
        ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myAnzeigestellen = CType(aktVal, Integer)


        aktVal = Me.myMin
        ' Min and Max are limited to the same range as the limits, after their order check above.
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        Me.myMinUntergrenze, _
        Me.myMaxObergrenze, _
        "Min", _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myMin = CType(aktVal, Integer)

        aktVal = Me.myMax
        res = res Or ZalleRex.Divers.CheckWert( _
        aktVal, _
        Me.myMinUntergrenze, _
        Me.myMaxObergrenze, _
        "Max", _
         ZalleRex.GlobalKonstsVars.eValidateResult.Bearbeitet, aktlog, Me, True)
        myMax = CType(aktVal, Integer)

        Return res
    End Function
#Region "IConvertToGALDEVIKMacro"
    ''' <summary>
    ''' Shows a message box and returns an empty string; ObjektID and Geraet are left unchanged.
    ''' </summary>
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        MsgBox("clsLCNStatusbereich.toGALDEVIKMacro should never be called!")
        Return ""
    End Function

#End Region
End Class
