' Represents one display page of a terminal design: its graphic objects (touch buttons, static
' objects and status controls), background colour and picture, colour palette, key feedback and
' optional pre- and post-page macros. toGALDEVIKMacro and UpdateLookEx both call
' CreateSeitenPalette first. CreateSeitenPalette quantizes the object previews and the background
' picture into one palette, and NormalizePalette writes that palette into myPalette.
' toGALDEVIKMacro then looks up the background colour index in that palette and emits the page as
' one escape-sequence string. The methods share myTEObjekte.Filter: each loop sets the filter it
' needs just before iterating, and only UpdateLookEx restores the previous value afterwards.
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars

Imports TE_QUAREZO.Divers
Imports TE_QUAREZO.clsTouchbutton
Imports TE_QUAREZO.clsBild
Imports TE_QUAREZO.clsObjektliste
Imports System.Drawing.Drawing2D

<Serializable(), BE_Attribute.VersionAttribute(1), System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsSeite
    Inherits clsDALRETROBaseSeite
    Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro

    <System.Xml.Serialization.XmlIgnore()> _
        Public DesignerButtonsUsed As Boolean
    <System.Xml.Serialization.XmlIgnore()> _
        Public SimpleButtonsUsed As Boolean
    ''' <summary>
    ''' Replaced with a new empty list at the start of each toGALDEVIKMacro call; whatever it holds
    ''' after the object loop is appended to the page string, each entry behind the same escape
    ''' prefix.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
        Public SMSControls As ArrayList

    ''' <summary>
    ''' -1 means no macro. toGALDEVIKMacro emits a call only for values of 0 or more whose
    ''' TerminalID matches an existing user macro.
    ''' </summary>
    Private myPreSeitenmakro As Integer = -1
    Private myPostSeitenmakro As Integer = -1
    Private myMapButtonstoBackground As Boolean = False

#Region "Property"

    ''' <summary>
    ''' Hidden from the property grid; the value is only stored in the base field.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Overrides Property Anzeigequelle() As clsQuelle
        Get
            Return myAnzeigequelle
        End Get
        Set(ByVal Value As clsQuelle)
            myAnzeigequelle = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Overrides Property Befehlsart() As clsBefehlsart
        Get
            Return myBefehlsart
        End Get
        Set(ByVal Value As clsBefehlsart)
            myBefehlsart = Value
        End Set
    End Property

    ''' <summary>
    ''' Redeclared with Shadows only to attach the context attribute; the value is still held by the
    ''' base property.
    ''' </summary>
    <BE_Attribute.ContextdependingAttribute()> _
    Public Shadows Property Buttondarstellung() As clsDALRETROTouchButtonStyle
        Get
            Return MyBase.Buttondarstellung
        End Get
        Set(ByVal Value As clsDALRETROTouchButtonStyle)
            MyBase.Buttondarstellung = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property ButtonsinHintergrund() As Boolean
        Get
            Return myMapButtonstoBackground
        End Get
        Set(ByVal Value As Boolean)
            myMapButtonstoBackground = Value
        End Set
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
   Public Shadows Property TEObjekte() As clsTEObjektliste
        Get
            Return myTEObjekte
        End Get
        Set(ByVal Value As clsTEObjektliste)
            myTEObjekte = Value
        End Set
    End Property

    ''' <summary>
    ''' The file name lives on myHintergrundbild cast to clsDALRETROBild. Setting it turns
    ''' UseSeitenhintergrund off and drops the cached preview so the next preview is rebuilt from
    ''' the new file.
    ''' </summary>
    <System.ComponentModel.Description("legt das Hintergrundbild fest"), System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Shadows Property Hintergrundbild() As String
        Get
            Return DirectCast(myHintergrundbild, clsDALRETROBild).Dateiname
        End Get
        Set(ByVal Value As String)

            DirectCast(myHintergrundbild, clsDALRETROBild).Dateiname = Value
            DirectCast(myHintergrundbild, clsDALRETROBild).UseSeitenhintergrund = False
            myHintergrundbildPreview = Nothing
        End Set
    End Property

    ''' <summary>
    ''' The setter stores into myBuslastoptimieren, which toGALDEVIKMacro reads directly to decide
    ''' on Statusanfragenbereinigen; the getter does not read that field.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
   Public Overrides Property Buslastoptimieren() As ZalleRex.GlobalKonstsVars.eJaNein
        Get
            Return False
        End Get
        Set(ByVal Value As ZalleRex.GlobalKonstsVars.eJaNein)
            myBuslastoptimieren = Value
        End Set
    End Property
    ''' <summary>
    ''' validate rejects any positive value below clsQUAREZO.STARTSEITENMAKROS; 0 and negative
    ''' values such as -1 pass that check.
    ''' </summary>
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
    Public Overrides Property TerminalID() As Integer
        Get
            Return myTerminalID
        End Get
        Set(ByVal Value As Integer)
            myTerminalID = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the TerminalID of a user macro picked in the macro editor. RefreshProperties.All makes
    ''' the grid reload every property after a change.
    ''' </summary>
    <ComponentModel.Editor(GetType(clsGALDEVIKMakroEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        <BE_Attribute.PropertyOrder("PM1")> _
        <ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property PreSeitenmakro() As Integer
        Get
            Return myPreSeitenmakro
        End Get
        Set(ByVal Value As Integer)
            myPreSeitenmakro = Value
        End Set
    End Property
    <ComponentModel.Editor(GetType(clsGALDEVIKMakroEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        <BE_Attribute.PropertyOrder("PM2")> _
        <ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property PostSeitenmakro() As Integer
        Get
            Return myPostSeitenmakro
        End Get
        Set(ByVal Value As Integer)
            myPostSeitenmakro = Value
        End Set
    End Property

    ''' <summary>
    ''' Not written to XML, so after deserialization it has to be assigned again. Setting it also
    ''' re-parents the background picture and the object list to this page, so both must already
    ''' exist, which the constructor ensures.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
     Public Overrides Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
            myHintergrundbild.Parent = Me
            myTEObjekte.Parent = Me
        End Set
    End Property
#End Region

#Region "Initialization"

    ''' <summary>
    ''' Passes the full type name to the base. It then creates an empty object list, acoustic key
    ''' feedback, a default button style and a background picture that stretches and does not use
    ''' the page background.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(clsSeite).FullName)

        myTEObjekte = New clsTEObjektliste
        myTastenquittung = eTastenquittung.akustisch
        myButtondarstellung = New clsDALRETROTouchButtonStyle
        myHintergrundbild = New clsDALRETROBild()
        myHintergrundbild.Bildformat.Skalierung = ZalleRex.clsFormatImage.eImageScalemode.stretch
        DirectCast(myHintergrundbild, clsDALRETROBild).UseSeitenhintergrund = False
        myHintergrundbild.Bildformat.Skalierung = ZalleRex.clsFormatImage.eImageScalemode.stretch
    End Sub

#End Region

#Region "Methoden/Function"

    ''' <summary>
    ''' Rebuilds the palette first so the redrawn objects use current colours. It then removes the
    ''' main container from MDraw and redraws every object against this page's MDraw. Each object's
    ''' MDrawID is reset to -1 before its UpdateLook.
    ''' </summary>
    Protected Overrides Sub UpdateLookEx()
        ' The loop below switches the filter to alle, so the caller's filter is saved here and put
        ' back at the end.
        Dim vorfilter As eObjektListTyp = myTEObjekte.Filter

        CreateSeitenPalette()
        Dim aktObjekt As clsGrafikObjekt
        MDraw.RemoveObject(WELRONEX.MetaDraw.ObjHandle.MainContainer)
        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle
        For Each aktObjekt In myTEObjekte
            With aktObjekt
                .SymbolischeTransparenz = mySymbolischeTransparenz
                .MDraw = MDraw
                .Parent = Me
                .MDrawID = -1
                .UpdateLook()
                ' Lets the UI process messages between objects during a long redraw.
                Application.DoEvents()
            End With

        Next

        ' Clears any selection left on the freshly rebuilt drawing.
        If MDraw.ObjCount(WELRONEX.MetaDraw.ObjHandle.Selected) > 0 Then
            MDraw.ObjSelected = False
        End If

        myTEObjekte.Filter = vorfilter
    End Sub
     Public Overrides Function Clone() As Object
        Dim t As New clsSeite
        ' MemberwiseClone is shallow, so the object list, background colour, background picture and
        ' palette are cloned separately below. The instance created by New is discarded.
        t = MyBase.MemberwiseClone()
        t.TEObjekte = CType(myTEObjekte.Clone, TE_QUAREZO.clsTEObjektliste)
        ' The cloned list must point to the new page, not to the original one.
        t.TEObjekte.Parent = t
        With t
            .XMLHintergrund = CType(myBackcolor.Clone, ZalleRex.clsColorlight)
            .myHintergrundbild = CType(myHintergrundbild, clsDALRETROBild).Clone
            .myPalette = CType(myPalette.Clone, ZalleRex.clsPalette)
        End With
        ' Marks the copy as new so it is not treated as the stored original page.
        t.Status = ZalleRex.GlobalKonstsVars.eStatus.isnew
        Return (t)
    End Function

    ''' <summary>
    ''' Results are combined with Or, so any Warnung or Fehler flag returned by the base check, a
    ''' status control, the backlight target or a button stays set in the final value. Log entries
    ''' go to aktlog unless noted.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As ZalleRex.clsLog) As ZalleRex.GlobalKonstsVars.eValidateResult
        Dim aktErgebnis As ZalleRex.GlobalKonstsVars.eValidateResult = ZalleRex.GlobalKonstsVars.eValidateResult.OK

        aktErgebnis = MyBase.validate(aktlog)


        Dim AnzahlMengenbereiche As Int32 = 0
        Dim statusbezeichnungen As New ArrayList

        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        For Each aktStatus As clsDALRETROStatusanzeige In myTEObjekte
            aktStatus.Parent = Me

            ' The first status control with a given Bezeichnung is accepted; every later one with
            ' the same name logs M_1068 together with its position.
            If statusbezeichnungen.Contains(aktStatus.Bezeichnung) Then
                aktlog.log("(Pos." & aktStatus.Begrenzung.XPos & "," & aktStatus.Begrenzung.YPos & ")", "M_1068", clsLog.eLogEintragsTyp.Fehler, aktStatus)
            Else
                statusbezeichnungen.Add(aktStatus.Bezeichnung)
            End If

            ' Counts areas across all status controls. For example, three controls with 4 areas
            ' each give 12, which is then compared against MAXSTATUSCONTROLS.
            AnzahlMengenbereiche += aktStatus.Bereiche.Count

            aktErgebnis = aktErgebnis Or aktStatus.validate(aktlog)
        Next

        ' Only a warning: more than 15 entries in the list yields M_1059.
        If myTEObjekte.Count > 15 Then
            aktlog.log("M_1059", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Me)
            aktErgebnis = aktErgebnis Or eValidateResult.Warnung
        End If


        ' Too many status areas in total is logged as error M_1136, quoting the limit and the
        ' current count.
        If AnzahlMengenbereiche > clsQUAREZO.MAXSTATUSCONTROLS Then
            myLog.log(clsQUAREZO.MAXSTATUSCONTROLS & "(akt:" & AnzahlMengenbereiche.ToString & ")", "M_1136", ZalleRex.clsLog.eLogEintragsTyp.Fehler, Me)
        End If

        myBacklightZielintern.Parent = Me
        aktErgebnis = aktErgebnis Or myBacklightZielintern.validate(aktlog)

        ' For example, a TerminalID of 1 fails whenever STARTSEITENMAKROS is greater than 1, while
        ' -1 passes.
        If myTerminalID > 0 And myTerminalID < clsQUAREZO.STARTSEITENMAKROS Then
            aktlog.log("TerminalID must be higher then " & clsQUAREZO.STARTSEITENMAKROS & vbCrLf & "Use '-1' to apply automatic ID", clsLog.eLogEintragsTyp.Fehler, Me)
            aktErgebnis = aktErgebnis Or eValidateResult.Fehler
        End If
        Dim hatQuittung As Boolean = False
        Dim hatNonQuittung As Boolean = False

        ' Scans the buttons to find which feedback styles occur: Transparent sets hatNonQuittung
        ' and grafiktasten sets hatQuittung. An object that cannot be cast is skipped, and any
        ' other error is shown to the user before the scan moves on.
        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        For Each aktiveButton In myTEObjekte

            aktiveButton.parent = Me
            Try
                aktErgebnis = aktErgebnis Or aktiveButton.validate(aktlog)
                With DirectCast(aktiveButton, clsDALRETROTouchbutton)
                    With .Buttondarstellung
                        ' Stat, Stat2, LCN7Fkt gar nicht betrachten und Hidden entspricht KeinQuit ausdrücklich
                        Select Case .Darstellung
                            Case eTouchButtonDarstellung.Transparent, eTouchButtonDarstellung.Transparent
                                hatNonQuittung = True
                            Case eTouchButtonDarstellung.grafiktasten
                                hatQuittung = True
                            Case Else
                                'Im design kommt das nicht vor.
                        End Select
                    End With
                End With
            Catch exinvcast As InvalidCastException
                Continue For
            Catch ex As Exception
                Info.ShowFehler(ex)
            End Try
        Next

        ' Graphic buttons combined with acoustic or acoustic-optical feedback give warning M_1078.
        ' Transparent buttons combined with no or optical feedback give M_1079. A page holding
        ' both kinds of button can get both warnings.
        If hatQuittung Then
            Select Case myTastenquittung
                Case eTastenquittung.akustisch, eTastenquittung.akustisch_optisch
                    aktlog.log("M_1078", clsLog.eLogEintragsTyp.Warnung, Me)
                    aktErgebnis = aktErgebnis Or eValidateResult.Warnung
                Case Else
            End Select

        End If
        If hatNonQuittung Then
            Select Case myTastenquittung
                Case eTastenquittung.ohne, eTastenquittung.optisch
                    aktlog.log("M_1079", clsLog.eLogEintragsTyp.Warnung, Me)
                    aktErgebnis = aktErgebnis Or eValidateResult.Warnung
                Case Else
            End Select

        End If

        ' check Backlightsaver Seitenindex
        aktErgebnis = aktErgebnis Or ZalleRex.Divers.CheckWert(myBacklightsaver, 0, maxBacklightSaver, "BacklightSaver", eValidateResult.Warnung, aktlog, Me, True)

        Return (aktErgebnis)
    End Function

    ''' <summary>
    ''' Builds the page string in a fixed order: header and background colour index, background
    ''' picture, key feedback and touch times, device start sequences, pre-macro, all objects, SMS
    ''' entries, backlight saver, Extron requests, post-macro, device end sequences and footer. The
    ''' result is stored in the parent's Terminalmakros under Objektid and also returned.
    ''' </summary>
    Public Function toGALDEVIKMacro(ByRef Objektid As Integer, ByRef Geraet As Object) As String Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro

        Dim aktString As String = ""
        ' Must run before Paletteindex(myBackcolor) below; otherwise the index would come from a
        ' stale palette.
        CreateSeitenPalette()
        SMSControls = New ArrayList
        aktString &= ESC & "#S0;"
        aktString &= ESC & "PE0;"
        aktString &= ESC & "G#," & myPalette.Paletteindex(myBackcolor) & ";"

        ' Seite löschen
        aktString &= ESC & "PD;" & ESC & "Gc"

        myHintergrundbildPreview = Nothing
        ' Hintergrundbild

        If Not DirectCast(myHintergrundbild, clsDALRETROBild).Dateiname = "" Then

            ' The background picture is sized to the full display of the parent hardware before it
            ' is converted.
            With DirectCast(myHintergrundbild, clsDALRETROBild).Begrenzung
                .Displaysize = myParent.Hardware.Display
                .Breite = myParent.hardware.display.width
                .Hoehe = myParent.hardware.display.height
            End With
            aktString &= myHintergrundbild.toGALDEVIKMacro(0, myParent)
        End If


        ' Seite zeichnen
        aktString &= ESC & "VD"

        aktString &= ESC & "PH" & myTastenquittung & ";"
        aktString &= ESC & "PL" & myTouchzeitLang & "," & myTouchzeitRepeat & ";"

        ' Vor allem vor sich hin seitenmakro laufen lassen
        With DirectCast(Geraet, TE_QUAREZO.clsQUAREZO)
            ' Every device may add its own page-start text ahead of the page's objects.
            .Devices.Filter = clsDevicelist.eDevicetype.alle
            For Each aktDevice As clsDevice In DirectCast(Geraet, TE_QUAREZO.clsQUAREZO).Devices

                aktString &= aktDevice.CreatePageStartSequence("")
            Next
        End With

        'Preseitenmakro
        If myPreSeitenmakro >= 0 Then
            ' Finds the user macro by its TerminalID as a string. If it is found, a call is
            ' emitted and its used counter goes up; if not, nothing is emitted.
            Dim tempMakro As clsTerminalElement = CType(myParent.UserMakros, clsTerminalElementList).Find(CStr(myPreSeitenmakro), clsTerminalElementList.eFindMode.TerminalID)
            If Not tempMakro Is Nothing Then

                aktString &= ESC & "SCM" & tempMakro.TerminalID & ";"
                tempMakro.used += 1
            End If
        End If

        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        For Each aktObj As clsTEObjekt In myTEObjekte
            ' Static objects whose TerminalID is below STARTCONTROLMAKROS are reset to -1 before
            ' conversion.
            If aktObj.TerminalID < clsQUAREZO.STARTCONTROLMAKROS Then aktObj.TerminalID = -1
        Next
        If myBuslastoptimieren Then Statusanfragenbereinigen(myLog)

        ' Starts at 0 and is passed by reference to each object's conversion in turn.
        Dim aktObjektID As Integer = 0
        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle
        For Each aktObjekt In myTEObjekte
            Application.DoEvents()
            ' Errors are logged per object and the loop continues, so one failing object does not
            ' stop the rest of the page.
            Try
                aktObjekt.parent = Me

                aktString &= aktObjekt.toGALDEVIKMacro(aktObjektID, myParent)

            Catch mi As System.MissingMemberException
                myLog.log(mi.ToString, clsLog.eLogEintragsTyp.Fehler, aktObjekt)
                myLog.log(myTEObjekte.Filter.ToString, clsLog.eLogEintragsTyp.Fehler, aktObjekt)
            Catch ex As Exception
                myLog.log(ex.ToString, clsLog.eLogEintragsTyp.Fehler, aktObjekt)
            End Try

        Next


        Dim j As Int32
        For j = 0 To SMSControls.Count - 1
            aktString &= ESC & "G#0,15;" & ESC & "GP0,0;"
            aktString &= SMSControls(j)
        Next j


        ' Runs only for a positive backlight saver. The first Select resolves the target ID: the
        ' start page's or the user page's TerminalID, while VorherigeSeite emits its sequence with
        ' 1005 directly. The second Select handles every other target. It stores idint in
        ' MTCOVAR_ZIELBACKLIGHTSAVER and picks macro 1003 when the target is another page with a
        ' positive ID, otherwise STARTBACKLIGHMAKROS.
        If myBacklightsaver > 0 Then

            Dim idint As Int32 = -1
            Select Case myBacklightZielintern.ZielseiteIntern
                Case eDALRETROSeitenziele.Startseite : idint = Parent.Seitenliste.TerminalIDOf(Parent.startseite)
                Case eDALRETROSeitenziele.VorherigeSeite : aktString &= ESC & "#S" & myBacklightsaver & "," & 1005 & ";"
                Case eDALRETROSeitenziele.User
                    idint = Parent.Seitenliste.TerminalIDOf(myBacklightZielseite)
            End Select


            Select Case myBacklightZielintern.ZielseiteIntern
                Case eDALRETROSeitenziele.VorherigeSeite
                Case Else
                    aktString &= ESC & "v!" & clsQUAREZO.MTCOVAR_ZIELBACKLIGHTSAVER & "," & idint & ";"

                    ' For example, page "Home" targeting page "Menu" with ID 7 uses 1003.
                    ' Targeting "Home" itself, or a page whose ID resolves to -1, falls back to
                    ' STARTBACKLIGHMAKROS.
                    If Not (myBacklightZielseite = myBezeichnung) And idint > 0 Then
                        aktString &= ESC & "#S" & myBacklightsaver & "," & 1003 & ";"
                    Else
                        aktString &= ESC & "#S" & myBacklightsaver & "," & clsQUAREZO.STARTBACKLIGHMAKROS & ";"
                    End If

            End Select

        End If
        ' The device filter is limited to Extron devices for this loop and restored afterwards.
        ' Each request string is converted from its decimal view and wrapped on both sides by a
        ' delimiter that CreateTrennzeichen derives from that string.
        Dim aktGeraet As TE_QUAREZO.clsQUAREZO = DirectCast(GetToplevelParent(""), TE_QUAREZO.clsQUAREZO)
        With aktGeraet
            Dim vorfilter As clsDevicelist.eDevicetype = .Devices.Filter
            .Devices.Filter = ZalleRex.clsDevicelist.eDevicetype.EXTRON

            Dim reqstring As String = ""
            Dim trennZ As String = "*"
            For Each aktDev As clsDeviceBaseExtron In .Devices
                reqstring = ZalleRex.Divers.ConvertFromDecimalview(aktDev.Requeststring)
                trennZ = ZalleRex.Divers.CreateTrennzeichen(reqstring)
                aktString &= ESC & aktDev.ComSettings.Port.ToString & "O" & trennZ & reqstring & trennZ

            Next

            .Devices.Filter = vorfilter
        End With

        ' Same lookup and used counting as the pre-page macro, but emitted after the objects and
        ' device requests.
        If myPostSeitenmakro >= 0 Then

            Dim tempMakro As clsTerminalElement = CType(myParent.UserMakros, clsTerminalElementList).Find(CStr(myPostSeitenmakro), clsTerminalElementList.eFindMode.TerminalID)
            If Not tempMakro Is Nothing Then

                aktString &= ESC & "SCM" & tempMakro.TerminalID & ";"
                tempMakro.used += 1

            End If
        End If


        ' Vor allem am Ende wieder freigeben

        With DirectCast(Geraet, TE_QUAREZO.clsQUAREZO)

            ' Every device may add page-end text after the page content.
            .Devices.Filter = ZalleRex.clsDevicelist.eDevicetype.alle
            For Each aktDevice As clsDevice In DirectCast(Geraet, TE_QUAREZO.clsQUAREZO).Devices

                aktString &= aktDevice.CreatePageEndSequence("")
            Next
        End With


        aktString &= ESC & "PE1;"
        ' Betrieb nehmen

        Dim myMakro As New ZalleRex.clsTerminalElement(myBezeichnung, aktString)

        ' The finished string becomes a terminal macro with the caller's Objektid as its
        ' TerminalID.
        myMakro.TerminalID = Objektid
        myParent.Terminalmakros.add(myMakro)

        ' A changed page flags the device for reload and is saved.
        If myStatus = eStatus.ischanged Then
            aktGeraet.Reloadnecessary = True
            Save()
        End If
        Return (aktString)

    End Function


    ''' <summary>
    ''' Feeds every colour source of the page into one octree quantizer sized from the hardware's
    ''' colour count and bit depth. The sources are the pressed and normal previews of graphic
    ''' buttons, the previews of static objects, the text areas of status controls and the
    ''' background file. ReduceColors is turned off while each preview is taken, so the quantizer
    ''' sees the original colours, and turned back on afterwards.
    ''' </summary>
    Private Sub CreateSeitenPalette()
        Dim aktQuant As New ImageManipulation.OctreeQuantizer(myParent.Hardware.Farbanzahl, myParent.Hardware.maxColorBits)

        'Knöpfe preview ersetzen
        Me.myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        Dim b As Bitmap
        For Each akttasteobj In myTEObjekte
            Dim akttaste As clsDALRETROTouchButtonStyle
            ' Any error on a button is ignored, so that button simply adds no colours.
            Try
                akttasteobj.Parent = Me
                Select Case CType(akttasteobj.Buttondarstellung.darstellung, eTouchButtonDarstellung)
                    Case eTouchButtonDarstellung.grafiktasten

                        akttaste = CType(akttasteobj.Buttondarstellung, clsDALRETROTouchButtonStyle)
                        akttasteobj.ReduceColors = False
                        aktQuant.Quantize(akttaste.Preview(DirectCast(akttasteobj, clsGrafikObjekt).Begrenzung.Bounds.Size, "dummy", clsDALRETROBaseTouchbuttonStyle.eButtonState.pressed))
                        aktQuant.Quantize(akttaste.Preview(DirectCast(akttasteobj, clsGrafikObjekt).Begrenzung.Bounds.Size, "dummy", clsDALRETROBaseTouchbuttonStyle.eButtonState.normal))
                        akttasteobj.ReduceColors = True

                End Select
            Catch ex As Exception
            End Try

        Next

        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        For Each aktObj As clsGrafikObjekt In myTEObjekte

            aktObj.Parent = Me
            ' Only MissingMemberException is ignored here, for objects that offer no quantizable
            ' preview.
            Try
                aktObj.ReduceColors = False
                aktQuant.Quantize(aktObj.Preview)
                aktObj.ReduceColors = True
            Catch mi As System.MissingMemberException

                'kann halt nicht quantisiert werden
            End Try

        Next

        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        For Each aktSTA As clsDALRETROStatusanzeige In myTEObjekte
            aktSTA.Parent = Me
            Try

                aktSTA.ReduceColors = False
                For Each aktTextbereich As clsLCNStatusbereich In aktSTA.Bereiche
                    ' Only status areas shown as text contribute colours.
                    If aktTextbereich.Anzeigeart = eSTAAnzeigeart.Text Then aktQuant.Quantize(aktTextbereich.Preview)
                Next
                aktSTA.ReduceColors = True
            Catch mi As System.MissingMemberException
                'kann halt nicht quantisiert werden
            End Try
        Next

        ' Hintergrundbild aufbauen
        Dim aktPfad As String
        If Not DirectCast(myHintergrundbild, clsDALRETROBild).Dateiname = "" Then
            ' For example, basispfad "D:\Projekt" and file "bg.bmp" give
            ' "D:\Projekt\Dateien\bg.bmp". A missing or unreadable file is ignored.
            aktPfad = myParent.basispfad & "\Dateien\" & myHintergrundbild.Dateiname
            Try

                b = New System.Drawing.Bitmap(aktPfad)
                aktQuant.Quantize(b)
            Catch ex As Exception
            End Try

        End If
        b = Nothing

        NormalizePalette(aktQuant.GetPalette)
        myHintergrundbildPreview = Nothing

    End Sub

    ''' <summary>
    ''' Clears myPalette and copies the quantizer colours in their order. It then pads with black up
    ''' to 255 entries and appends the transparent colour last. For example, 40 colours give 40 +
    ''' 215 black + transparent = 256 entries, with transparent at index 255.
    ''' </summary>
    Private Function NormalizePalette(ByVal aktPalette As ArrayList) As clsPalette
        ' Colors

        Dim tempcolor As Color
        Dim abgeschlossen As Boolean = False
        myPalette.Clear()
        tempcolor = Palette(0)
        ' An error while copying stops the copy, and the padding below still fills the palette.
        Try
            For Each aktfarbe In aktPalette
                tempcolor = aktfarbe
                ' A transparent colour among the input is only reported to the debug output and is
                ' still copied.
                If tempcolor.ToArgb = Farbe_transparent.ToArgb Then
                    Debug.WriteLine("Transparent gefunden :" & aktPalette.IndexOf(tempcolor))
                End If
                If Not abgeschlossen Then myPalette.Add(tempcolor)
            Next
        Catch ex As Exception

        End Try

        ' If 255 or more colours were copied, no black is added and transparent still follows
        ' them.
        While myPalette.Count < 255
            myPalette.Add(Color.Black)
        End While
        myPalette.Add(Farbe_transparent)

        Return myPalette
    End Function
#End Region


End Class
