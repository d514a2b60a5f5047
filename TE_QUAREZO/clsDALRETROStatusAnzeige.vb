''' <summary>
''' Turns this status display's list of areas (Bereiche) and its one data source into a single
''' string of escape-prefixed terminal commands through toGALDEVIKMacro. The XmlInclude attributes
''' let the XML serializer handle the system, LCN and Extron source types and the status-area type
''' that sit in inherited fields. toGALDEVIKMacro walks the areas in collection order. For each area
''' it writes a VO option prefix and a GP move, then calls the Create*Control helper chosen by the
''' area's display kind. Each helper branches on the runtime type of myAnzeigeQuelle, registers
''' texts, macros or bitmaps in the device object passed as Geraet, and embeds the returned IDs. The
''' source's Intervall and myAutoUpdate are shared state that the helpers read. toGALDEVIKMacro
''' changes both after the first shown area and restores them at the end, so a helper's output
''' depends on where in that loop it runs.
''' </summary>
<Serializable(), System.Xml.Serialization.XmlInclude(GetType(clsQuelleSystem)), _
            System.Xml.Serialization.XmlInclude(GetType(ZalleRex.clsQuelleLCN)), _
            System.Xml.Serialization.XmlInclude(GetType(clsLCNStatusbereich)), _
            System.Xml.Serialization.XmlInclude(GetType(ZalleRex.clsQuelleExtron))> Public Class clsDALRETROStatusanzeige
    Inherits ZalleRex.clsDALRETROBaseStatusanzeige
    Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro


    ''' <summary>
    ''' Bit flags written as the decimal number after "VO" for each area. They are combined with Or
    ''' and cleared with And Not, so the emitted value is the sum of the set bits. For example,
    ''' UseTriggerValasBereich plus CancelInitialPaint gives 3, and adding UsePreviousBackground
    ''' gives 7.
    ''' </summary>
    <Flags()> Private Enum eGALDEVIKControlOptions
        UseTriggerValasBereich = &H1
        CancelInitialPaint = &H2
        UsePreviousBackground = &H4
        maskiert = &H8
    End Enum


    Public Sub New()
        MyBase.New(GetType(clsDALRETROStatusanzeige).FullName)
    End Sub

#Region "abstrakte Methoden von clsTEObjekt"
    ''' <summary>
    ''' Runs the base update first and then forces a transparent back colour and back style on
    ''' myMDraw, so any background the base set is replaced.
    ''' </summary>
    Public Overrides Sub UpdateLook()
        MyBase.UpdateLook()
        With myMDraw
            .BackColor = ZalleRex.GlobalKonstsVars.Farbe_transparent
            .BackStyle = WELRONEX.MetaDraw.BackStyle.Transparent
        End With
    End Sub

    ''' <summary>
    ''' After the base clone, replaces the area collection, the source and the source list with
    ''' their own clones where present. Bereiche.Parent is then pointed at the new object, so the
    ''' copied areas refer to their new owner rather than to the original.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim lVal As clsDALRETROStatusanzeige = CType(MyBase.Clone(), clsDALRETROStatusanzeige)
        With lVal
            If myBereiche IsNot Nothing Then
                .Bereiche = CType(myBereiche.Clone(), ZalleRex.clsLCNStatusCollection)
            End If
            .Bereiche.Parent = lVal

            If myAnzeigeQuelle IsNot Nothing Then
                .myAnzeigeQuelle = CType(myAnzeigeQuelle.Clone(), ZalleRex.clsQuelle)
            End If
            If myAnzeigeQuellelist IsNot Nothing Then .myAnzeigeQuellelist = CType(myAnzeigeQuellelist.Clone(), ArrayList)
        End With
        Return lVal
    End Function
#End Region

    ''' <summary>
    ''' Sort order among displays. The first key is the source type: LCN sources come before Extron
    ''' sources, and Extron sources come before system sources. Within a type, LCN compares Segment,
    ''' then Modul, then Anzeigequelle, all ascending. Extron compares AusgangNr and system sources
    ''' compare SystemQuelle. A result of -1 puts this object first. Example: this LCN display at
    ''' segment 3 against another at segment 5 gives -1, and equal segments fall through to the
    ''' module.
    ''' </summary>
    Public Overrides Function CompareTo(ByVal obj As Object) As Integer
        Dim lResult As Integer = 0

        Select Case myAnzeigeQuelle.GetType.FullName
            Case GetType(ZalleRex.clsQuelleLCN).FullName
                Dim lAnzeigeQuelleLcn As ZalleRex.clsQuelleLCN = DirectCast(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                ' obj is typed Object, so AnzeigeQuelle is resolved by late binding at run time;
                ' obj must expose that member or the call throws.
                Select Case obj.AnzeigeQuelle.GetType.FullName
                    Case GetType(ZalleRex.clsQuelleLCN).FullName
                        Dim lEvObjekt As ZalleRex.clsQuelleLCN = DirectCast(CType(obj, ZalleRex.clsDALRETROBaseStatusanzeige).AnzeigeQuelle, ZalleRex.clsQuelleLCN)
                        ' Case Is < tests the other object's value against this one's. When the
                        ' other segment is smaller, this object sorts after it (1).
                        Select Case lEvObjekt.Segment
                            Case Is < lAnzeigeQuelleLcn.Segment
                                lResult = 1
                            Case Is > lAnzeigeQuelleLcn.Segment
                                lResult = -1
                            Case Else
                                Select Case lEvObjekt.Modul
                                    Case Is < lAnzeigeQuelleLcn.Modul
                                        lResult = 1
                                    Case Is > lAnzeigeQuelleLcn.Modul
                                        lResult = -1
                                    Case Else
                                        Select Case lEvObjekt.Anzeigequelle
                                            Case Is < lAnzeigeQuelleLcn.Anzeigequelle
                                                lResult = 1
                                            Case Is > lAnzeigeQuelleLcn.Anzeigequelle
                                                lResult = -1
                                            Case Else
                                                lResult = 0
                                        End Select
                                End Select
                        End Select

                    Case GetType(clsQuelleSystem).FullName
                        lResult = -1
                    Case GetType(ZalleRex.clsQuelleExtron).FullName
                        lResult = -1

                    ' An unsupported type on the other side only shows a message box and leaves
                    ' lResult at 0, so the pair counts as equal.
                    Case Else
                        MsgBox("nicht implementierter Quelltyp in clsDALRETROStatusanzeige.compareTo/Step1")

                End Select

            Case GetType(clsQuelleSystem).FullName
                Dim lAnzeigeQuelleSystem As clsQuelleSystem = DirectCast(myAnzeigeQuelle, clsQuelleSystem)
                Select Case obj.AnzeigeQuelle.GetType.FullName
                    Case GetType(ZalleRex.clsQuelleLCN).FullName
                        lResult = 1
                    Case GetType(ZalleRex.clsQuelleExtron).FullName
                        lResult = 1

                    Case GetType(clsQuelleSystem).FullName
                        Dim lEvObjekt As clsQuelleSystem = DirectCast(CType(obj, ZalleRex.clsDALRETROBaseStatusanzeige).AnzeigeQuelle, clsQuelleSystem)
                        Select Case lEvObjekt.SystemQuelle
                            Case Is < lAnzeigeQuelleSystem.SystemQuelle
                                lResult = 1
                            Case Is > lAnzeigeQuelleSystem.SystemQuelle
                                lResult = -1
                            Case Else
                                lResult = 0
                        End Select

                    Case Else
                        MsgBox("nicht implementierter Quelltyp in clsDALRETROStatusanzeige.compareTo/Step2")
                End Select

            Case GetType(ZalleRex.clsQuelleExtron).FullName
                Dim lAnzeigeQuelleExtron As ZalleRex.clsQuelleExtron = DirectCast(myAnzeigeQuelle, ZalleRex.clsQuelleExtron)
                Select Case obj.AnzeigeQuelle.GetType.FullName
                    Case GetType(ZalleRex.clsQuelleLCN).FullName
                        lResult = 1
                    Case GetType(ZalleRex.clsQuelleExtron).FullName
                        Dim lEvObjekt As ZalleRex.clsQuelleExtron = DirectCast(CType(obj, ZalleRex.clsDALRETROBaseStatusanzeige).AnzeigeQuelle, ZalleRex.clsQuelleExtron)
                        Select Case lEvObjekt.AusgangNr
                            Case Is < lAnzeigeQuelleExtron.AusgangNr
                                lResult = 1
                            Case Is > lAnzeigeQuelleExtron.AusgangNr
                                lResult = -1
                            Case Else
                                lResult = 0
                        End Select

                    Case GetType(clsQuelleSystem).FullName
                        lResult = -1

                    Case Else
                        MsgBox("nicht implementierter Quelltyp in clsDALRETROStatusanzeige.compareTo/Step2")
                End Select
            Case Else
                MsgBox("nicht implementierter Quelltyp in clsDALRETROStatusanzeige.compareTo")
        End Select

        Return lResult
    End Function

    ''' <summary>
    ''' Builds the whole command string for this display. For each area in order it writes the VO
    ''' option prefix and a GP move to the bounding-box origin. Next comes the area's control from
    ''' its helper, then a hidden VM control if the area has actions. After the loop it appends the
    ''' source's RequestCommand when there is one. Texts, macros and bitmaps the helpers need are
    ''' added to Geraet's tables as a side effect.
    ''' </summary>
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim lStr As String = ""
        Dim lControlOption As eGALDEVIKControlOptions = 0
        ' Every run starts at 3 (UseTriggerValasBereich plus CancelInitialPaint). The loop only
        ' adds or removes bits from here on, so a change made for one area carries over into the
        ' next area's value.
        lControlOption = eGALDEVIKControlOptions.UseTriggerValasBereich Or eGALDEVIKControlOptions.CancelInitialPaint

        Dim lBereich As clsLCNStatusbereich

        ' Saved because the loop zeroes the source's Intervall and clears myAutoUpdate after the
        ' first displayed area; both are written back after the loop.
        Dim lIntervall As Integer = myAnzeigeQuelle.Intervall
        Dim lAutoupdate As Boolean = myAutoUpdate

        Dim lLengthLongestText As Integer = 0

        ' First pass: the longest text among text-kind areas becomes one shared width for every
        ' text control, so texts of different length fill the same field. Example: areas "EIN" and
        ' "STOERUNG" give 8, and "EIN" is later padded to eight characters.
        For Each lBereich In CType(myBereiche, ArrayList)
            Select Case lBereich.Anzeigeart
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    If lBereich.Text.Length > lLengthLongestText Then
                        lLengthLongestText = lBereich.Text.Length
                    End If
            End Select
        Next

        For iBereich As Integer = 0 To CType(myBereiche, ArrayList).Count - 1
            lBereich = CType(myBereiche, ArrayList)(iBereich)

            ' On the last area, depending on drawEmpty, the CancelInitialPaint bit is cleared,
            ' turning for example 7 into 5.
            If (iBereich = CType(myBereiche, ArrayList).Count - 1) And mydrawEmpty Then lControlOption = lControlOption And (Not eGALDEVIKControlOptions.CancelInitialPaint)


            ' A masked area sets bit 8. Nothing in the loop clears it again, so every later area's
            ' VO value also carries it.
            If CType(myBereiche, ArrayList)(iBereich).maskiert Then lControlOption = lControlOption Or eGALDEVIKControlOptions.maskiert

            ' The value is written before UsePreviousBackground is added. The first area's VO
            ' therefore lacks bit 4, and later ones have it unless a Nicht_Angezeigt area removed
            ' it. Example: three plain areas give VO3;, VO7;, VO7;, with the last possibly 5
            ' through drawEmpty.
            lStr &= ESC & "VO" & CInt(lControlOption).ToString & ";"
            lControlOption = lControlOption Or eGALDEVIKControlOptions.UsePreviousBackground
            ' Every area is positioned at the same top-left corner of the bounding box, so the
            ' areas' controls share one origin.
            With myBegrenzung
                lStr &= ESC & "GP" & .XPos.ToString & "," & .YPos.ToString & ";"
            End With


            ' Dispatch by display kind; the helper's string follows the VO and GP prefix just
            ' written.
            Select Case lBereich.Anzeigeart
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl, _
                ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl
                    lStr &= CreateNumerischesControl(lBereich, Geraet)
                    'seit 20.10.2009
                    'Einheit als T-Textbereich darstellen. 
                    'T-Textbereich ist nur 1-malig in der GALDEVIK
                    'Code- und Matchcodetauglich Siehe auch bei Meldergruppensammelanzeige.GALDEVIKMacro
                    'der Textbereich darf NICHT echt relativ zum numerischen Feld liegen und muss am unteren Rand einfach partiell überschrieben werden.
                    If myAnzeigeQuelle.Einheit <> "" Then
                        ' When the source has a unit, the cursor goes back to the box origin and a
                        ' GT text is written. Its leading spaces equal the area's digit places,
                        ' which pushes the unit past the number field. Example: Anzeigestellen 4
                        ' and unit kW give four spaces, then kW, ended by character code 4.
                        With myBegrenzung
                            lStr &= ESC & "GP" & .XPos.ToString & "," & .YPos.ToString & ";"
                        End With
                        Dim lString As String = myAnzeigeQuelle.Einheit
                        Dim lQuelle As ZalleRex.clsQuelle = myAnzeigeQuelle
                        ' lString starts as the raw unit and is passed with it to CharToOem; the
                        ' GT text uses whatever lString holds afterwards.
                        ZalleRex.GlobalKonstsVars.CharToOem(lQuelle.Einheit, lString)

                        lStr &= ESC & "GT" & Space(lBereich.Anzeigestellen) & lString & ChrW(4)
                    End If

                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text
                    lStr &= CreateTextControl(lBereich, Geraet, lLengthLongestText)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph
                    lStr &= CreateBargraphControl(lBereich, Geraet)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit
                    lStr &= CreateDatumUhrzeitControl(lBereich, Geraet)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle
                    lStr &= CreateTextLookupControl(lBereich, Geraet)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Textauswahltabelle
                    lStr &= CreateTextLookupExtronControl(lBereich, Geraet)
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild
                    lStr &= CreateSymbolControl(lBereich, Geraet)
                ' An area that is not displayed emits no control and drops bit 4, so the next
                ' area's VO value is written without it; the bit is added back right after that
                ' next VO.
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                    lControlOption = lControlOption And (Not eGALDEVIKControlOptions.UsePreviousBackground)
            End Select
            ' Areas with actions get an extra hidden VM control that points at a macro built from
            ' those actions, in addition to any control the display kind already produced.
            If CType(lBereich.Aktion, ArrayList).Count > 0 Then lStr &= CreateInvisibleControl(lBereich, Geraet)

            ' After the first displayed area, the source interval becomes 0 and auto-update is
            ' switched off. Later helpers therefore write a request time of 0 and put $ in front
            ' of the request string, and only the first shown area polls at the real interval.
            ' Example: Intervall 10 gives request time 5 for that area and 0 for the rest.
            Select Case lBereich.Anzeigeart
                Case ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Nicht_Angezeigt
                    'do nothing
                Case Else
                    'disable autoupdate- feature
                    myAnzeigeQuelle.Intervall = 0
                    myAutoUpdate = False
            End Select
        Next

        'restore autoupdate- feature
        myAnzeigeQuelle.Intervall = lIntervall
        ' Both saved values are written back so generating the macro leaves the object as it was.
        myAutoUpdate = lAutoupdate

        ' RequestCommand is looked up by late binding on the source. A source class without that
        ' member raises MissingMemberException, which is swallowed so nothing is appended; an
        ' empty command is skipped as well.
        Try
            If CType(myAnzeigeQuelle, Object).RequestCommand <> "" Then lStr &= CType(myAnzeigeQuelle, Object).RequestCommand
        Catch e As System.MissingMemberException

        End Try
        Return lStr

    End Function


    ''' <summary>
    ''' Assembles a VN numeric-field command from fixed comma-separated fields. In order: lower
    ''' threshold, optional lower macro, upper threshold, optional upper macro, offset, factor,
    ''' decimal position, field length, optional bit, match code, request time and the delimited
    ''' request string. Negative optional values leave their field empty, so the field count never
    ''' changes. Example: thresholds 0 and 100, offset 0, factor 1, 1 decimal, length 5, match code
    ''' M, time 5 give VN0,,100,,0,1,1,5,,M,5, then the request string.
    ''' </summary>
    Private Function CreateNumControlSequenz( _
                    ByVal SchwelleUnten As Integer, _
                    ByVal SchwelleOben As Integer, _
                    ByVal Matchcode As String, _
                    ByVal Requesttime As Integer, _
                    ByVal RequestString As String, _
                    ByVal Offset As Integer, _
                    ByVal Faktor As Integer, _
                    ByVal KommaPos As Integer, _
                    ByVal Feldlaenge As Integer, _
                    Optional ByVal MakroNrUnten As Integer = -1, _
                    Optional ByVal MakroNrOben As Integer = -1, _
                    Optional ByVal BitNr As Integer = -1) As String
        Dim lStr As String

        lStr = ESC & "VN" & SchwelleUnten.ToString & ","    'Wert Anzeige unten
        If MakroNrUnten >= 0 Then lStr &= MakroNrUnten.ToString   'Makro unten
        lStr &= "," & SchwelleOben.ToString & ","  'Wert Anzeige oben
        If MakroNrOben >= 0 Then lStr &= MakroNrOben.ToString     'Makro oben
        lStr &= ","
        lStr &= Offset.ToString & ","
        lStr &= Faktor.ToString & ","
        lStr &= KommaPos.ToString & ","
        lStr &= Feldlaenge.ToString & ","
        If BitNr >= 0 Then lStr &= BitNr.ToString       ' Bitnummer
        lStr &= ","
        lStr &= Matchcode & ","
        lStr &= Requesttime.ToString & ","

        ' The request string first goes through ConvertFromDecimalview. The $ prefix for a
        ' non-auto-updating source is added afterwards, and the delimiter is chosen from that
        ' final string, $ included.
        Dim lRequestString As String = ZalleRex.Divers.ConvertFromDecimalview(RequestString)
        If Not myAutoUpdate Then lRequestString = "$" & lRequestString
        Dim lDots As String
        lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
        lStr &= lDots & lRequestString & lDots
        Return lStr
    End Function

    ''' <summary>
    ''' Produces the colour attribute, the area's format and a VN sequence for a numeric area,
    ''' switching on the source's short type name. System sources pass raw bounds with offset 0 and
    ''' factor 1. LCN sources scale the factor and both bounds by the product multiplier. Extron
    ''' sources pass raw bounds with no decimals and no bit. An unsupported source leaves only
    ''' colour and format and shows a message box.
    ''' </summary>
    Private Function CreateNumerischesControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lFaktor As Single = 0
        Dim lNachkommastellen As Integer = 0
        Dim lstr As String


        ' Colours are written as indices looked up in the parent's palette, so the parent's
        ' Palette must be a clsPalette.
        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)

        lstr = Geraet.GALDEVIKColorAttribute.GetColorAttribut( _
                lPalette.Paletteindex(aktBereich.Farbe.Text), _
                lPalette.Paletteindex(CType(aktBereich.Farbe, ZalleRex.clsFormatFarbe).Hintergrund))

        lstr &= aktBereich.Format.toGALDEVIKMacro(0, Geraet)
        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(clsQuelleSystem).Name
                Select Case CType(myAnzeigeQuelle, clsQuelleSystem).SystemQuelle
                    Case clsQuelleSystem.eQuelleSystem.Variable, _
                         clsQuelleSystem.eQuelleSystem.IOPort, _
                         clsQuelleSystem.eQuelleSystem.direkt
                        Dim lBitNr As Integer = -1
                        With CType(myAnzeigeQuelle, clsQuelleSystem)

                            ' Only a single-pin IO port gets a bit number. Anschluss is 1-based,
                            ' so pin 1 becomes bit 0, and other system sources leave the bit field
                            ' empty.
                            If .SystemQuelle = clsQuelleSystem.eQuelleSystem.IOPort Then
                                If .einzeln Then
                                    lBitNr = .Anschluss - 1
                                End If
                            End If
                            ' Request time is half the source interval, truncated, so Intervall 7
                            ' gives 3. CInt on the bounds rounds halves to even, so 2.5 becomes 2
                            ' and 3.5 becomes 4.
                            lstr &= CreateNumControlSequenz( _
                                                CInt(aktBereich.Untergrenze), _
                                                CInt(aktBereich.Obergrenze), _
                                                CStr(.Matchcode), _
                                                CInt(Int(myAnzeigeQuelle.Intervall / 2)), _
                                                .Requeststring, 0, 1, _
                                                aktBereich.Nachkommastellen, _
                                                aktBereich.Anzeigestellen, _
                                                , , _
                                                lBitNr)

                        End With

                    Case Else
                        MsgBox("Anzeigequelle nicht implementiert in CreatenumerischesControl/" & Me.GetType.FullName)

                End Select
            Case GetType(ZalleRex.clsQuelleLCN).Name
                Dim iProduktfaktor As Integer
                Dim lEV As ZalleRex.clsQuelleLCN
                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)

                ' The factor and both bounds are multiplied by the same product multiplier, so the
                ' thresholds stay in the scale the factor uses. Example: Faktor 2 with multiplier
                ' 10 gives factor 20, and bounds 0 to 50 become 0 to 500.
                iProduktfaktor = myAnzeigeQuelle.GetFaktormultiplikator
                lFaktor = myAnzeigeQuelle.Faktor * iProduktfaktor
                lNachkommastellen = aktBereich.Nachkommastellen
                Dim lUnterGrenze As Single = aktBereich.Untergrenze * iProduktfaktor
                Dim lObergrenze As Single = aktBereich.Obergrenze * iProduktfaktor


                Dim lBitNr As Integer = -1
                With lEV
                    Select Case .Anzeigequelle
                        ' Binary sensors and relays read a single bit; the 1-based Anschluss
                        ' becomes the 0-based bit number.
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lBitNr = .Anschluss - 1
                    End Select
                End With

                lstr &= CreateNumControlSequenz( _
                            CInt(lUnterGrenze), _
                            CInt(lObergrenze), _
                            CStr(lEV.Matchcode), _
                            CInt(Int(myAnzeigeQuelle.Intervall / 2)), _
                            lEV.Requeststring, _
                            lEV.Offset, _
                            CInt(lFaktor), _
                            aktBereich.Nachkommastellen, _
                            aktBereich.Anzeigestellen, _
                            , , _
                            lBitNr)

            ' Extron sources always pass decimal position 0 and no bit, whatever the area's
            ' Nachkommastellen says.
            Case GetType(ZalleRex.clsQuelleExtron).Name
                Dim lEV As ZalleRex.clsQuelleExtron
                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron)
                Dim lSingleUnterGrenze As Single = aktBereich.Untergrenze
                Dim lSingleObergrenze As Single = aktBereich.Obergrenze
                lstr &= CreateNumControlSequenz( _
                                CInt(lSingleUnterGrenze), _
                                CInt(lSingleObergrenze), _
                                CStr(lEV.Matchcode), _
                                CInt(Int(myAnzeigeQuelle.Intervall / 2)), _
                                lEV.Requeststring, 0, 1, 0, aktBereich.Anzeigestellen)
            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreatenumerischesControl/" & Me.GetType.FullName)
        End Select
        Return lstr
    End Function

    ''' <summary>
    ''' Registers the area's collected action commands as a terminal macro named from myBezeichnung
    ''' and the area's text form. It then emits a VM control whose lower and upper boundaries both
    ''' point at that macro's ID. The macro is added before the source type is checked, so it is
    ''' registered even when no VM text follows.
    ''' </summary>
    Private Function CreateInvisibleControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lStr As String = ""
        Dim lObjektID As Integer
        Dim lFaktor As Single = 0
        Dim lNachkommastellen As Integer = 0
        Dim lTerminalELement As New ZalleRex.clsTerminalElement(myBezeichnung & aktBereich.ToString, aktBereich.Aktion.CollectBefehleGALDEVIK)
        With Geraet
            lObjektID = .Terminalmakros.add(lTerminalELement)
        End With

        Dim lBeginn, lEnde As Integer

        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(clsQuelleSystem).Name
                Select Case CType(myAnzeigeQuelle, clsQuelleSystem).SystemQuelle
                    Case clsQuelleSystem.eQuelleSystem.Variable, _
                         clsQuelleSystem.eQuelleSystem.IOPort, _
                         clsQuelleSystem.eQuelleSystem.direkt
                        With CType(myAnzeigeQuelle, clsQuelleSystem)

                            ' Boundaries are converted back to raw source values: divide by
                            ' Faktor, round with CInt, then subtract Offset. Example: Untergrenze
                            ' 25, Faktor 0.5 and Offset 10 give CInt(50) - 10 = 40. A Faktor of 0
                            ' makes the quotient infinite, and CInt then throws OverflowException.
                            lBeginn = CInt((aktBereich.Untergrenze / .Faktor)) - .Offset
                            lEnde = CInt((aktBereich.Obergrenze / .Faktor)) - .Offset
                            lStr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","
                            lStr &= lEnde.ToString & "," & lObjektID.ToString & ","
                            ' The length field is this area's own text length, not the shared
                            ' width that CreateTextControl receives.
                            lStr &= aktBereich.Text.Length.ToString & ","

                            ' The bit field holds the 0-based pin for a single IO port and stays
                            ' empty otherwise.
                            Select Case .SystemQuelle
                                Case clsQuelleSystem.eQuelleSystem.IOPort
                                    If .einzeln Then
                                        lStr &= (.Anschluss - 1).ToString & ","
                                    Else
                                        lStr &= ","
                                    End If
                                Case Else
                                    lStr &= ","
                            End Select

                            lStr &= .Matchcode & ","
                            lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","

                            Dim lDots As String
                            Dim lRequestString As String = .Requeststring
                            If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                            lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                            lStr &= lDots & lRequestString & lDots


                        End With

                    ' These system kinds add no VM text and return an empty string, but the macro
                    ' registered above stays in Geraet.
                    Case clsQuelleSystem.eQuelleSystem.Datum_Zeit, _
                         clsQuelleSystem.eQuelleSystem.Debug

                End Select

            ' Same field layout as the system branch; binary sensors and relays fill the bit field
            ' with the 0-based pin.
            Case GetType(ZalleRex.clsQuelleLCN).Name
                Dim lEV As ZalleRex.clsQuelleLCN
                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                lBeginn = CInt((aktBereich.Untergrenze / lEV.Faktor)) - lEV.Offset
                lEnde = CInt((aktBereich.Obergrenze / lEV.Faktor)) - lEV.Offset
                lStr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","

                lStr &= lEnde.ToString & "," & lObjektID.ToString & ","
                lStr &= aktBereich.Text.Length.ToString & ","
                With lEV
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lStr &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lStr &= ","
                    End Select
                    lStr &= .Matchcode & ","
                    lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","

                    Dim lDots As String
                    Dim lRequestString As String = .Requeststring
                    If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lStr &= lDots & lRequestString
                    lStr &= lDots
                End With
            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateInvisibleControl/" & Me.GetType.FullName)
        End Select
        Return lStr
    End Function


    ''' <summary>
    ''' Emits colour attribute, format and a VM control that shows one text for the whole range of
    ''' the area. The text is padded or cut to Textanzeigelaenge and added to Geraet's string table.
    ''' Its ID is the table's return value plus 10000 and is used for both boundaries. LCN sources
    ''' reverse-scale the bounds, while system sources use them unscaled.
    ''' </summary>
    Private Function CreateTextControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object, ByVal Textanzeigelaenge As Integer) As String

        Dim lFaktor As Single = 0
        Dim lObjektID, lHintergrundindex As Integer
        Dim lNachkommastellen As Integer = 0
        Dim lStr As String


        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)
        Dim lTextindex As Integer
        lTextindex = lPalette.Paletteindex(aktBereich.Farbe.Text)
        lHintergrundindex = lPalette.Paletteindex(CType(aktBereich.Farbe, ZalleRex.clsFormatFarbe).Hintergrund)

        ' The text and background pair is passed twice; CreateTextControl_ZweiBereiche fills the
        ' same four arguments with the pairs of two different areas.
        lStr = Geraet.GALDEVIKColorAttribute.GetColorAttribut(lTextindex, lHintergrundindex, lTextindex, lHintergrundindex)
        lStr &= aktBereich.Format.toGALDEVIKMacro(0, Geraet)


        ' Left(text & spaces, n) always yields exactly n characters. "AUS" with n 5 becomes "AUS
        ' ", a longer text is cut at 5, and n 0 gives an empty text.
        Dim lTerminalELement As New ZalleRex.clsTerminalElement( _
        Left(aktBereich.Text & Space(Textanzeigelaenge), Textanzeigelaenge), "")
        ' String-table IDs are shifted by 10000 before they go into the VM command; the macro IDs
        ' in CreateInvisibleControl and CreateSymbolControl are used unshifted.
        lObjektID = 10000 + Geraet.Terminalstrings.add(lTerminalELement)
        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(ZalleRex.clsQuelleLCN).Name
                Dim lEV As ZalleRex.clsQuelleLCN
                Dim lBeginn, lEnde As Integer
                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                Dim lDots As String
                lBeginn = CInt((aktBereich.Untergrenze / lEV.Faktor)) - lEV.Offset
                lEnde = CInt((aktBereich.Obergrenze / lEV.Faktor)) - lEV.Offset


                lStr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","
                lStr &= lEnde.ToString & "," & lObjektID.ToString & ","
                lStr &= Textanzeigelaenge.ToString & ","
                With lEV
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lStr &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lStr &= ","
                    End Select
                    lStr &= .Matchcode & ","
                    lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                    Dim lRequestString As String = .Requeststring
                    If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lStr &= lDots & lRequestString
                    lStr &= lDots
                End With

            Case GetType(clsQuelleSystem).Name
                Select Case CType(myAnzeigeQuelle, clsQuelleSystem).SystemQuelle
                    Case clsQuelleSystem.eQuelleSystem.Variable, _
                         clsQuelleSystem.eQuelleSystem.IOPort, _
                         clsQuelleSystem.eQuelleSystem.direkt
                        Dim lBeginn, lEnde As Integer
                        Dim lEV As clsQuelleSystem
                        Dim lDots As String
                        lEV = CType(myAnzeigeQuelle, clsQuelleSystem)
                        lBeginn = CInt(aktBereich.Untergrenze)
                        lEnde = CInt(aktBereich.Obergrenze)


                        lStr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","
                        lStr &= lEnde.ToString & "," & lObjektID.ToString & ","
                        lStr &= Textanzeigelaenge.ToString & ","
                        ' The LCN branch leaves the bit field empty when there is no bit. This
                        ' branch always writes a number instead, -1 when the source is not a
                        ' single IO pin.
                        Dim lAnschluss As Integer = -1
                        With lEV
                            Select Case .SystemQuelle
                                Case clsQuelleSystem.eQuelleSystem.IOPort
                                    If .einzeln Then
                                        lAnschluss = (.Anschluss - 1)
                                    End If
                            End Select
                        End With
                        lStr &= lAnschluss.ToString & ","

                        lStr &= lEV.Matchcode & ","
                        lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                        Dim lRequestString As String = lEV.Requeststring
                        If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                        lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                        lStr &= lDots & lRequestString
                        lStr &= lDots


                    Case Else
                        MsgBox("Anzeigequelle nicht implementiert in CreateTextControl/" & Me.GetType.FullName)

                End Select

            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateTextControl/" & Me.GetType.FullName)

        End Select
        Return lStr
    End Function


    ''' <summary>
    ''' Builds one VM control that switches between the texts of the first two areas in Bereiche.
    ''' Both texts are added unpadded to Geraet's string table, with IDs shifted by 10000. The
    ''' collection must hold at least two areas, or the access at index 1 throws. Only LCN sources
    ''' get a VM command; a system source yields colours and format only.
    ''' </summary>
    Private Function CreateTextControl_ZweiBereiche(ByVal Bereiche As ZalleRex.clsLCNStatusCollection, ByRef Geraet As Object) As String

        Dim Bereich1 As clsLCNStatusbereich = CType(CType(Bereiche, ArrayList)(0), clsLCNStatusbereich)
        Dim Bereich2 As clsLCNStatusbereich = CType(CType(Bereiche, ArrayList)(1), clsLCNStatusbereich)

        Dim lFaktor As Single = 0
        Dim ID1, ID2 As Integer
        Dim lNachkommastellen As Integer = 0
        Dim lstr As String

        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)

        ' Colour pairs are passed as area 2 first, then area 1, while the format comes from area
        ' 1.
        lstr = Geraet.GALDEVIKColorAttribute.GetColorAttribut( _
                lPalette.Paletteindex(Bereich2.Farbe.Text), _
                lPalette.Paletteindex(CType(Bereich2.Farbe, ZalleRex.clsFormatFarbe).Hintergrund), _
                lPalette.Paletteindex(Bereich1.Farbe.Text), _
                lPalette.Paletteindex(CType(Bereich1.Farbe, ZalleRex.clsFormatFarbe).Hintergrund))

        lstr &= Bereich1.Format.toGALDEVIKMacro(0, Geraet)


        Dim lTerminalELement As New ZalleRex.clsTerminalElement(Bereich1.Text, "")
        ID1 = 10000 + Geraet.Terminalstrings.add(lTerminalELement)
        lTerminalELement = New ZalleRex.clsTerminalElement(Bereich2.Text, "")
        ID2 = 10000 + Geraet.Terminalstrings.add(lTerminalELement)
        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(clsQuelleSystem).Name

            Case GetType(ZalleRex.clsQuelleLCN).Name
                ' Boundaries are the areas' Obergrenze values written unscaled, area 2 with ID2
                ' first, then area 1 with ID1. The width is the longer of the two texts, so texts
                ' of 3 and 8 characters give 8.
                lstr &= ESC & "VM" & Bereich2.Obergrenze.ToString & "," & ID2.ToString & ","
                lstr &= Bereich1.Obergrenze.ToString & "," & ID1.ToString & ","

                If Bereich1.Text.Length > Bereich2.Text.Length Then
                    lstr &= Bereich1.Text.Length & ","
                Else
                    lstr &= Bereich2.Text.Length & ","
                End If

                With CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, _
                            ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lstr &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lstr &= ","
                    End Select
                    lstr &= .Matchcode & ","
                    lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                    ' This request string gets neither ConvertFromDecimalview nor the $ prefix,
                    ' whatever myAutoUpdate is.
                    Dim lRequestString As String = .Requeststring
                    Dim lDots As String
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lstr &= lDots & lRequestString
                    lstr &= lDots
                End With

            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateTextcontrol_Zweibereiche/" & Me.GetType.FullName)

        End Select
        Return lstr
    End Function


    ''' <summary>
    ''' Shows an image for an area by rendering a clsDALRETROBild with this display's parent, name
    ''' and bounding box into a macro string. That macro is registered under the parent name,
    ''' display name and image file. The method then emits a VM control whose two boundaries point
    ''' at the macro's ID.
    ''' </summary>
    Private Function CreateSymbolControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lstr As String = ""
        Dim lFaktor As Single = 0
        Dim lObjektID As Integer
        Dim lNachkommastellen As Integer = 0
        Dim lStrStartBereich As String

        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)
        Dim lTerminalElement As ZalleRex.clsTerminalElement
        Dim LBild As New clsDALRETROBild

        With LBild
            .Parent = myParent
            .Bezeichnung = myBezeichnung
            .Begrenzung = myBegrenzung
            .Dateiname = aktBereich.Bild
            .Bildformat = aktBereich.Bildformat
            .ReduceColors = True
            .UseSeitenhintergrund = True
            ' Resetting the device's colour attribute before and after rendering keeps the image
            ' macro's colour tracking separate from that of the controls written around it.
            Geraet.GALDEVIKColorAttribute.Reset()
            lStrStartBereich = .toGALDEVIKMacro(0, Geraet)
            Geraet.GALDEVIKColorAttribute.Reset()

        End With
        'neue Implementierung, Bild als Objekt im Terminal- Objekt hinterlegt 

        lTerminalElement = New ZalleRex.clsTerminalElement(CStr(myParent.bezeichnung) & "_" & myBezeichnung & "_" & aktBereich.Bild, lStrStartBereich)
        ' The ID returned by Terminalmakros.add goes into the VM command unshifted.
        lObjektID = Geraet.Terminalmakros.add(lTerminalElement)


        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(ZalleRex.clsQuelleLCN).Name
                Dim lEV As ZalleRex.clsQuelleLCN
                Dim lBeginn, lEnde As Integer
                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                Dim lDots As String
                lBeginn = CInt((aktBereich.Untergrenze / lEV.Faktor)) - lEV.Offset
                lEnde = CInt((aktBereich.Obergrenze / lEV.Faktor)) - lEV.Offset


                lstr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","
                lstr &= lEnde.ToString & "," & lObjektID.ToString & ","

                ' The length field stays empty here (two commas in a row), since an image has no
                ' text width.
                lstr &= ","
                With lEV
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lstr &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lstr &= ","
                    End Select
                    lstr &= .Matchcode & ","
                    lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                    Dim lRequestString As String = .Requeststring
                    If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lstr &= lDots & lRequestString
                    lstr &= lDots
                End With

            Case GetType(clsQuelleSystem).Name
                Select Case CType(myAnzeigeQuelle, clsQuelleSystem).SystemQuelle
                    Case clsQuelleSystem.eQuelleSystem.Variable, _
                        clsQuelleSystem.eQuelleSystem.IOPort, _
                        clsQuelleSystem.eQuelleSystem.direkt
                        ' System sources use raw bounds and always write a bit number (-1 if
                        ' none). Their request string goes through ConvertFromDecimalview but
                        ' never gets the $ prefix that the LCN branch adds.
                        Dim lBeginn, lEnde As Integer
                        Dim lEV As clsQuelleSystem
                        Dim lDots As String
                        lEV = CType(myAnzeigeQuelle, clsQuelleSystem)
                        lBeginn = CInt(aktBereich.Untergrenze)
                        lEnde = CInt(aktBereich.Obergrenze)


                        lstr &= ESC & "VM" & lBeginn.ToString & "," & lObjektID.ToString & ","
                        lstr &= lEnde.ToString & "," & lObjektID.ToString & ","

                        lstr &= ","
                        Dim lAnschluss As Integer = -1
                        With lEV
                            Select Case .SystemQuelle
                                Case clsQuelleSystem.eQuelleSystem.IOPort
                                    If .einzeln Then
                                        lAnschluss = (.Anschluss - 1)
                                    End If
                            End Select
                        End With
                        lstr &= lAnschluss.ToString & ","

                        lstr &= lEV.Matchcode & ","
                        lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                        Dim lRequestString As String = ZalleRex.Divers.ConvertFromDecimalview(lEV.Requeststring)
                        lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                        lstr &= lDots & lRequestString
                        lstr &= lDots


                    Case Else
                        MsgBox("Anzeigequelle nicht implementiert in CreateSymbolControl/" & Me.GetType.FullName)

                End Select

            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateSymbolControl/" & Me.GetType.FullName)

        End Select

        Return lstr
    End Function

    ''' <summary>
    ''' Registers both areas' images as terminal bitmaps sized to the bounding box. Each bitmap is
    ''' wrapped in a macro that sets a background colour and draws it at the box origin. The result
    ''' is a G# colour command followed by a VM control switching between the two macros. At least
    ''' two areas are needed, and each area's icon file is opened from Basispfad\Dateien, so a
    ''' missing file throws before anything is returned.
    ''' </summary>
    Private Function CreateSymbolControl_ZweiBereiche(ByVal Bereiche As ZalleRex.clsLCNStatusCollection, ByRef Geraet As Object) As String
        Dim lAktTerminalBitmap As ZalleRex.clsTerminalBitmap

        Dim Bereich1 As clsLCNStatusbereich = CType(CType(Bereiche, ArrayList)(0), clsLCNStatusbereich)
        Dim Bereich2 As clsLCNStatusbereich = CType(CType(Bereiche, ArrayList)(1), clsLCNStatusbereich)

        Dim lObjektID, ID1, ID2 As Integer
        Dim lStrStartBereichImage, lStrStartBereichTerminal As String

        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)
        Dim lTerminalElement As ZalleRex.clsTerminalElement, lBild As System.Drawing.Icon

        'neue Implementierung, Bild als Objekt im Terminal- Objekt hinterlegt 
        lStrStartBereichTerminal = "" & _
                                        ESC & "G#" & _
                                        lPalette.Paletteindex(Bereich2.Farbe.Text) & "," & _
                                        lPalette.Paletteindex(CType(Bereich2.Farbe, ZalleRex.clsFormatFarbe).Hintergrund) & ";"
        lBild = New System.Drawing.Icon(CStr(myParent.Parent.Basispfad) & "\Dateien\" & Bereich1.Bild)
        lAktTerminalBitmap = New ZalleRex.clsTerminalBitmap(Bereich1.Bild, myBegrenzung.Bounds.Size, _
            ZalleRex.clsTerminalBitmap.eBildTyp.Bitmap, Drawing.Color.Transparent)
        lObjektID = Geraet.Terminalbitmaps.Add(lAktTerminalBitmap)
        lStrStartBereichImage = ESC & "G#0," & myParent.Palette.Paletteindex(Bereich1.Bildformat.Hintergrund) & ";"
        lStrStartBereichImage = lStrStartBereichImage & ESC & "#I" & lObjektID & "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
        lTerminalElement = New ZalleRex.clsTerminalElement(CStr(myParent.bezeichnung) & "_" & myBezeichnung & "_" & Bereich1.Bild, lStrStartBereichImage)
        ID1 = Geraet.Terminalmakros.add(lTerminalElement)

        lBild = New System.Drawing.Icon(CStr(myParent.Parent.Basispfad) & "\Dateien\" & Bereich2.Bild)
        lAktTerminalBitmap = New ZalleRex.clsTerminalBitmap(Bereich2.Bild, myBegrenzung.Bounds.Size, _
            ZalleRex.clsTerminalBitmap.eBildTyp.Bitmap, Drawing.Color.Transparent)
        lObjektID = Geraet.Terminalbitmaps.Add(lAktTerminalBitmap)
        lStrStartBereichImage = ESC & "G#0," & myParent.Palette.Paletteindex(Bereich2.Bildformat.Hintergrund) & ";"
        lStrStartBereichImage = lStrStartBereichImage & ESC & "#I" & lObjektID & "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
        lTerminalElement = New ZalleRex.clsTerminalElement(CStr(myParent.bezeichnung) & "_" & myBezeichnung & "_" & Bereich2.Bild, lStrStartBereichImage)
        ID2 = Geraet.Terminalmakros.add(lTerminalElement)

        Select Case myAnzeigeQuelle.GetType.FullName
            Case GetType(clsQuelleSystem).FullName

            Case GetType(ZalleRex.clsQuelleLCN).FullName
                ' The lower boundary is area 2's Untergrenze paired with ID1 and the upper is area
                ' 1's Obergrenze paired with ID2, both unscaled; the length field stays empty.
                lStrStartBereichTerminal &= ESC & "VM" & Bereich2.Untergrenze.ToString & "," & ID1.ToString & ","
                lStrStartBereichTerminal &= Bereich1.Obergrenze.ToString & "," & ID2.ToString & ","

                lStrStartBereichTerminal &= ","
                With CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, _
                            ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lStrStartBereichTerminal &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lStrStartBereichTerminal &= ","
                    End Select
                    lStrStartBereichTerminal &= .Matchcode & ","
                    lStrStartBereichTerminal &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                    Dim lRequestString As String = .Requeststring
                    Dim lDots As String
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lStrStartBereichTerminal &= lDots & lRequestString
                    lStrStartBereichTerminal &= lDots
                End With

            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateSymbolControl_alteVariante/" & Me.GetType.FullName)

        End Select
        Return lStrStartBereichTerminal
    End Function

    ''' <summary>
    ''' For a system source, writes a VT command with the 0-based positions of hh, mm, YY, MM, DD
    ''' and WW in the area's format string, then the format string between delimiters. InStr returns
    ''' 0 for a missing token, so that field becomes -1. Example: "hh:mm DD.MM.YY" gives
    ''' 0,3,12,9,6,-1. An LCN source yields only colours and format.
    ''' </summary>
    Private Function CreateDatumUhrzeitControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lstr As String

        Dim lFormatString As String = aktBereich.Formatstring
        Dim lTemp As Integer

        Dim lDots As String
        lDots = ZalleRex.Divers.CreateTrennzeichen(lFormatString)

        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)

        lstr = Geraet.GALDEVIKColorAttribute.GetColorAttribut( _
                lPalette.Paletteindex(aktBereich.Farbe.Text), _
                lPalette.Paletteindex(CType(aktBereich.Farbe, ZalleRex.clsFormatFarbe).Hintergrund))


        lstr &= aktBereich.Format.toGALDEVIKMacro(0, Geraet)

        Select Case myAnzeigeQuelle.GetType.FullName
            Case GetType(clsQuelleSystem).FullName
                lstr = lstr & ESC & "VT"
                ' InStr here follows the module's Option Compare setting; with binary comparison,
                ' minutes mm and month MM are told apart by case.
                lTemp = InStr(1, lFormatString, "hh")
                lstr = lstr & CStr(lTemp - 1) & ","          'Stunde
                lTemp = InStr(1, lFormatString, "mm")
                lstr = lstr & CStr(lTemp - 1) & ","          'Minute
                lTemp = InStr(1, lFormatString, "YY")
                lstr = lstr & CStr(lTemp - 1) & ","          'Jahr
                lTemp = InStr(1, lFormatString, "MM")
                lstr = lstr & CStr(lTemp - 1) & ","          'Monat
                lTemp = InStr(1, lFormatString, "DD")
                lstr = lstr & CStr(lTemp - 1) & ","          'Tag
                lTemp = InStr(1, lFormatString, "WW")
                lstr = lstr & CStr(lTemp - 1) & "," & lDots & lFormatString & lDots

            Case GetType(ZalleRex.clsQuelleLCN).FullName
            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateDatumUhrzeitControl" & Me.GetType.FullName)

        End Select

        Return lstr
    End Function


    ''' <summary>
    ''' Writes an optional repositioning, three colours (bar, background, frame) and a VB command.
    ''' The VB fields are start, end, min, max, width, height, mode and the source fields. LCN
    ''' sources reverse-scale all four values with Faktor and Offset. Extron and system sources pass
    ''' them raw and leave the bit field empty.
    ''' </summary>
    Private Function CreateBargraphControl(ByVal aktBereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lstr As String = ""
        Dim lFaktor As Single = 0
        Dim lNachkommastellen As Integer = 0

        Dim lPalette As ZalleRex.clsPalette = CType(myParent.Palette, ZalleRex.clsPalette)

        ' With a frame, the bar starts 2 pixels in from the box corner and is 4 smaller in each
        ' dimension, leaving 2 pixels on every side. A 100 by 20 box gives a 96 by 16 bar at X+2,
        ' Y+2.
        If aktBereich.Rahmen > 0 Then
            With myBegrenzung
                lstr &= ESC & "GP" & (.XPos + 2).ToString & "," & (.YPos + 2).ToString & ";"
            End With

        End If


        lstr &= Geraet.GALDEVIKColorAttribute.GetColorAttribut( _
                                lPalette.Paletteindex(aktBereich.FarbeBargraph.Balken), _
                                lPalette.Paletteindex(CType(aktBereich.FarbeBargraph, ZalleRex.clsFormatFarbe).Hintergrund), _
                                lPalette.Paletteindex(CType(aktBereich.FarbeBargraph, ZalleRex.clsFormatFarbe).Rahmen))
        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(ZalleRex.clsQuelleLCN).Name
                Dim lEV As ZalleRex.clsQuelleLCN
                Dim lBarstart, lBarende, lBarmin, lBarmax As Integer
                Dim lRahmenMode As Integer

                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN)

                lBarstart = CInt((aktBereich.Untergrenze / lEV.Faktor)) - lEV.Offset
                lBarende = CInt((aktBereich.Obergrenze / lEV.Faktor)) - lEV.Offset
                lBarmin = CInt((aktBereich.Min / lEV.Faktor)) - lEV.Offset
                lBarmax = CInt((aktBereich.Max / lEV.Faktor)) - lEV.Offset

                ' Start and end are each followed by an empty field (",,"), so VB keeps fixed
                ' empty slots between them.
                lstr &= ESC & "VB" & lBarstart.ToString & ",,"
                lstr &= lBarende.ToString & ",,"
                lstr &= lBarmin.ToString & "," & lBarmax.ToString & ","
                If aktBereich.Rahmen > 0 Then
                    lstr &= (myBegrenzung.Breite - 4).ToString & "," & (myBegrenzung.Hoehe - 4).ToString & ","
                Else
                    lstr &= myBegrenzung.Breite.ToString & "," & myBegrenzung.Hoehe.ToString & ","
                End If

                ' Mode adds 1 for a frame and 2 for vertical layout, so 0 is horizontal without a
                ' frame and 3 is vertical with one.
                lRahmenMode = 0
                If aktBereich.Rahmen > 0 Then lRahmenMode = 1
                If aktBereich.LageBargraph = ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.vertikal Then lRahmenMode += 2

                lstr &= lRahmenMode.ToString & ","
                With lEV
                    Select Case .Anzeigequelle
                        Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                            lstr &= (.Anschluss - 1).ToString & ","
                        Case Else
                            lstr &= ","
                    End Select
                    lstr &= .Matchcode & ","
                    lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                    Dim lRequestString As String = .Requeststring
                    If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                    Dim lDots As String
                    lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                    lstr &= lDots & lRequestString
                    lstr &= lDots
                End With

            Case GetType(ZalleRex.clsQuelleExtron).Name
                Dim lEV As ZalleRex.clsQuelleExtron
                Dim lBarstart, lBarende, lBarmin, lBarmax As Integer
                Dim lRahmenMode As Integer

                lEV = CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron)

                lBarstart = CInt(aktBereich.Untergrenze)
                lBarende = CInt(aktBereich.Obergrenze)
                ' Min and Max are assigned straight to Integer, so any fractional part is rounded
                ' as CInt would round it.
                lBarmin = aktBereich.Min
                lBarmax = aktBereich.Max

                lstr &= ESC & "VB" & lBarstart.ToString & ",,"
                lstr &= lBarende.ToString & ",,"
                lstr &= lBarmin.ToString & "," & lBarmax.ToString & ","
                If aktBereich.Rahmen > 0 Then
                    lstr &= (myBegrenzung.Breite - 4).ToString & "," & (myBegrenzung.Hoehe - 4).ToString & ","
                Else
                    lstr &= myBegrenzung.Breite.ToString & "," & myBegrenzung.Hoehe.ToString & ","
                End If

                lRahmenMode = 0
                If aktBereich.Rahmen > 0 Then lRahmenMode = 1
                If aktBereich.LageBargraph = ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.vertikal Then lRahmenMode += 2

                lstr &= lRahmenMode.ToString & ","
                lstr &= ","
                lstr &= lEV.Matchcode & ","
                lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                ' Extron and system request strings go through ConvertFromDecimalview before the $
                ' prefix; the LCN branch uses the request string as stored.
                Dim lRequestString As String = ZalleRex.Divers.ConvertFromDecimalview(lEV.Requeststring)
                If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                Dim lDots As String
                lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                lstr &= lDots & lRequestString
                lstr &= lDots

            Case GetType(clsQuelleSystem).Name
                Select Case CType(myAnzeigeQuelle, clsQuelleSystem).SystemQuelle
                    Case clsQuelleSystem.eQuelleSystem.Variable, _
                        clsQuelleSystem.eQuelleSystem.IOPort, _
                        clsQuelleSystem.eQuelleSystem.direkt
                        Dim lEV As clsQuelleSystem
                        Dim lBarstart, lBarende, lBarmin, lBarmax As Integer
                        Dim lRahmenMode As Integer

                        lEV = CType(myAnzeigeQuelle, clsQuelleSystem)

                        lBarstart = CInt(aktBereich.Untergrenze)
                        lBarende = CInt(aktBereich.Obergrenze)
                        lBarmin = aktBereich.Min
                        lBarmax = aktBereich.Max

                        lstr &= ESC & "VB" & lBarstart.ToString & ",,"
                        lstr &= lBarende.ToString & ",,"
                        lstr &= lBarmin.ToString & "," & lBarmax.ToString & ","
                        If aktBereich.Rahmen > 0 Then
                            lstr &= (myBegrenzung.Breite - 4).ToString & "," & (myBegrenzung.Hoehe - 4).ToString & ","
                        Else
                            lstr &= myBegrenzung.Breite.ToString & "," & myBegrenzung.Hoehe.ToString & ","
                        End If

                        lRahmenMode = 0
                        If aktBereich.Rahmen > 0 Then lRahmenMode = 1
                        If aktBereich.LageBargraph = ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.vertikal Then lRahmenMode += 2

                        lstr &= lRahmenMode.ToString & ","
                        lstr &= ","
                        lstr &= lEV.Matchcode & ","
                        lstr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","
                        Dim lRequestString As String = ZalleRex.Divers.ConvertFromDecimalview(lEV.Requeststring)
                        If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                        Dim lDots As String
                        lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                        lstr &= lDots & lRequestString
                        lstr &= lDots

                    Case Else
                        MsgBox("Anzeigequelle System nicht implementiert in CreateBargraphcontrol/" & Me.GetType.FullName)

                End Select
            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateBargraphcontrol/" & Me.GetType.FullName)
        End Select
        Return lstr
    End Function

    ''' <summary>
    ''' Emits a VS selection control. It carries a width equal to the longest entry in the area's
    ''' text table, then bit, match code, request time and entry count. One data,ID pair follows per
    ''' entry, then the delimited request string. Each entry's text is looked up in a string table
    ''' and added only if missing, so equal texts share one ID. A system source yields only the
    ''' width field after VS.
    ''' </summary>
    Private Function CreateTextLookupControl(ByVal aktbereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lStr As String

        Dim lLongestText As Integer = 0
        Dim lPalette As ZalleRex.clsPalette
        Dim lTerminalElement As ZalleRex.clsTerminalElement
        For Each lTerminalElement In CType(aktbereich.Textauswahltabelle, ArrayList)
            If lTerminalElement.Text.Length > lLongestText Then lLongestText = lTerminalElement.Text.Length
        Next
        lPalette = CType(myParent.Palette, ZalleRex.clsPalette)
        With aktbereich
            lStr = Geraet.GALDEVIKColorAttribute.GetColorAttribut(lPalette.Paletteindex(.Farbe.Text), lPalette.Paletteindex(CType(.Farbe, ZalleRex.clsFormatFarbe).Hintergrund))
            lStr &= .Format.toGALDEVIKMacro(0, Geraet)
        End With

        ' With an empty text table the width is 0, giving VS0,.
        lStr &= ESC & "VS" & lLongestText.ToString & ","

        Select Case myAnzeigeQuelle.GetType.Name
            Case GetType(clsQuelleSystem).Name

            Case GetType(ZalleRex.clsQuelleLCN).Name
                Select Case CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN).Anzeigequelle
                    Case ZalleRex.clsQuelleLCN.eSTAQuelle.BinaerSensor, ZalleRex.clsQuelleLCN.eSTAQuelle.Relais
                        lStr &= (CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN).Anschluss - 1).ToString & ","
                    Case Else
                        lStr &= ","
                End Select
                lStr &= CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN).Matchcode & ","
                lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","


                lStr &= CType(aktbereich.Textauswahltabelle, ArrayList).Count.ToString & ","
                Dim lTerminalElementText As ZalleRex.clsTerminalElement
                ' The LCN branch reads and extends the string table of the top-level device found
                ' through GetToplevelParent, not the Geraet argument that the Extron branch uses.
                Dim lPointerToDALRETROGeraet As ZalleRex.clsDALRETROGeraet = CType(GetToplevelParent(""), ZalleRex.clsDALRETROGeraet)
                For Each lTerminalElement In CType(aktbereich.Textauswahltabelle, ArrayList)
                    lStr &= lTerminalElement.Data & ","
                    lTerminalElementText = lPointerToDALRETROGeraet.TerminalStrings(lTerminalElement.Text)
                    If lTerminalElementText Is Nothing Then
                        ' IDs written here are TerminalID values, not an Add return value plus
                        ' 10000 as in CreateTextControl.
                        lStr &= lPointerToDALRETROGeraet.TerminalStrings.Add(lTerminalElement.Text).TerminalID & ","
                    Else
                        lStr &= lTerminalElementText.TerminalID & ","
                    End If

                Next

                Dim lRequestString As String = CType(myAnzeigeQuelle, ZalleRex.clsQuelleLCN).Requeststring
                If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                Dim lDots As String

                lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                lStr &= lDots & lRequestString
                lStr &= lDots

            ' Extron sources have no bit, so that field is left empty.
            Case GetType(ZalleRex.clsQuelleExtron).Name
                lStr &= ","

                lStr &= CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron).Matchcode & ","
                lStr &= Int(myAnzeigeQuelle.Intervall / 2).ToString & ","


                lStr &= CType(aktbereich.Textauswahltabelle, ArrayList).Count.ToString & ","
                Dim lTerminalElementText As ZalleRex.clsTerminalElement
                For Each lTerminalElement In CType(aktbereich.Textauswahltabelle, ArrayList)
                    lStr &= lTerminalElement.Data & ","
                    lTerminalElementText = CType(Geraet.TerminalStrings(lTerminalElement.Text), ZalleRex.clsTerminalElement)
                    If lTerminalElementText Is Nothing Then
                        lStr = lStr & Geraet.TerminalStrings.Add(lTerminalElement.Text).TerminalID & ","
                    Else
                        lStr &= lTerminalElementText.TerminalID & ","
                    End If

                Next

                Dim lRequestString As String = CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron).Requeststring
                If Not myAutoUpdate Then lRequestString = "$" & lRequestString 'GALDEVIK- Makro- Expansion von Textstrings Test- auschalten
                Dim lDots As String

                lDots = ZalleRex.Divers.CreateTrennzeichen(lRequestString)
                lStr &= lDots & lRequestString
                lStr &= lDots

            Case Else
                MsgBox("Anzeigequelle nicht implementiert in CreateTextlookupControl/" & Me.GetType.FullName)
        End Select
        Return lStr
    End Function

    ''' <summary>
    ''' Builds a VS selection for an Extron source from the device's input list instead of the
    ''' area's own table. Audio uses EingangslisteAudio and video uses Eingangsliste. Volume uses an
    ''' empty list, giving width 0 and count 0. Entries map to string-table IDs as in
    ''' CreateTextLookupControl, and the command ends with ** instead of a delimited request string.
    ''' myAnzeigeQuelle and Device must be Extron types, or the casts throw InvalidCastException.
    ''' </summary>
    Private Function CreateTextLookupExtronControl(ByVal aktbereich As clsLCNStatusbereich, ByRef Geraet As Object) As String
        Dim lStr As String

        Dim lLongestText As Integer = 0
        Dim lPalette As ZalleRex.clsPalette

        Dim lEventliste As ZalleRex.clsSimpleTerminalelementList = Nothing
        Select Case CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron).Signalart
            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.audio
                lEventliste = CType(Device, ZalleRex.clsDeviceBaseExtron).EingangslisteAudio
            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.video
                lEventliste = CType(Device, ZalleRex.clsDeviceBaseExtron).Eingangsliste
            Case ZalleRex.clsQuelleExtron.eExtronQuellsignalart.Volume
                lEventliste = New ZalleRex.clsSimpleTerminalelementList
        End Select

        Dim lEvTerminalElement As ZalleRex.clsTerminalElement
        Dim lTerminalElement As ZalleRex.clsTerminalElement
        For Each lEvTerminalElement In CType(lEventliste, ArrayList)
            If lEvTerminalElement.Text.Length > lLongestText Then lLongestText = lEvTerminalElement.Text.Length
        Next

        lPalette = CType(myParent.Palette, ZalleRex.clsPalette)
        With aktbereich
            lStr = Geraet.GALDEVIKColorAttribute.GetColorAttribut(lPalette.Paletteindex(.Farbe.Text), lPalette.Paletteindex(CType(.Farbe, ZalleRex.clsFormatFarbe).Hintergrund))
            lStr &= .Format.toGALDEVIKMacro(0, Geraet)
        End With

        lStr &= ESC & "VS" & lLongestText.ToString & ","
        lStr &= ","
        lStr &= CType(myAnzeigeQuelle, ZalleRex.clsQuelleExtron).Matchcode & ","
        lStr &= Int((myAnzeigeQuelle.Intervall) / 2).ToString & ","

        ' The count field is the number of entries in the chosen list and is followed by one
        ' data,ID pair per entry.
        lStr &= CType(lEventliste, ArrayList).Count.ToString & ","
        For Each lEvTerminalElement In CType(lEventliste, ArrayList)
            lStr &= lEvTerminalElement.Data & ","
            lTerminalElement = CType(Geraet.TerminalStrings(lEvTerminalElement.Text), ZalleRex.clsTerminalElement)
            If lTerminalElement Is Nothing Then
                lStr = lStr & Geraet.TerminalStrings.Add(lEvTerminalElement.Text).TerminalID & ","
            Else
                lStr &= lTerminalElement.TerminalID & ","
            End If

        Next

        lStr &= "**"
        Return lStr
    End Function


    ''' <summary>
    ''' Hidden from the property grid; get and set pass straight through to the inherited field.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property QuelleAnzeigeQuelle() As ZalleRex.GlobalKonstsVars.eDatenQuelle
        Get
            Return myQuelleAnzeigequelle
        End Get
        Set(ByVal Value As ZalleRex.GlobalKonstsVars.eDatenQuelle)
            myQuelleAnzeigequelle = Value
        End Set
    End Property


#Region "Neu bis 1.0.4073.28709"

    ''' <summary>
    ''' Defaults to Ja. toGALDEVIKMacro reads it when it reaches the last area to decide whether
    ''' CancelInitialPaint is dropped from that area's VO value.
    ''' </summary>
    Public Property drawEmpty() As ZalleRex.GlobalKonstsVars.eJaNein
        Get
            Return mydrawEmpty
        End Get
        Set(ByVal Value As ZalleRex.GlobalKonstsVars.eJaNein)
            mydrawEmpty = Value
        End Set
    End Property
    Dim mydrawEmpty As ZalleRex.GlobalKonstsVars.eJaNein = ZalleRex.GlobalKonstsVars.eJaNein.Ja

    'hier nicht zulassen
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property [Global]() As Boolean
        Get
            ' Always reports False, so this display never counts as global, while the setter still
            ' stores the given value in myGlobal.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            myGlobal = Value
        End Set
    End Property


#End Region

End Class
