' Holds the editable settings of one terminal page and the graphic objects placed on it, such as
' backlight timeout and target page, touch timings, colours and palette, display source and
' command type. It draws everything onto the shared MDraw canvas and writes the page to disk.
' Source and command type are either the page's own or taken from a parent page, depending on
' myQuelleDevice. AddObject clones or adopts objects into myTEObjekte and places them through
' nextObjektSize and NextObjektBounds. Save writes a .pgx file and a .jpg snapshot. Most members
' reach the device through GetToplevelParent, so the page must already sit in a device tree, and
' loops over myTEObjekte depend on its Filter, which several methods set before iterating.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Xml.Serialization
Imports BE_Attribute
Imports GlobalKonstsVars

''' <summary>
''' Basisklasse für alle DALRETRO-Seiten
''' </summary>
''' <remarks>
''' veraltete Eigenschaften / Methoden in regions altesZeug bzw. obsolet klassifiziert
''' </remarks>
<Serializable(), TypeConverter(GetType(clsTC_Custom)), VersionAttribute(1.1)> _
Partial Public Class clsDALRETROBaseSeite
    Inherits clsTEObjekt

    ''' <summary>
    ''' Creates the backlight target, background colour, empty palette, page user palette and size
    ''' cache, so that the Zielseite setter, Hintergrundfarbe, Palette and nextObjektSize find
    ''' objects to work on; the display source, command type, object list and background picture are
    ''' not created here.
    ''' </summary>
    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        myBacklightZielintern = New clsDALRETROSeitenwechsel
        myBackcolor = New clsColorlight
        myPalette = New clsPalette
        myUserpalette = New ArrayList
        nextSizes = New Generic.Dictionary(Of String, Size)
    End Sub

#Region "Deklarationen / Properties allgemein"

#Region "altes zeug"

    Protected Friend myBacklightsaver As Integer
    ''' <summary>
    ''' Also serves as the cut-off in KGVofIntervallzeiten: the loop stops once the combined
    ''' interval exceeds this value.
    ''' </summary>
    Protected Friend Const maxBacklightSaver As Integer = 3600
    ''' <summary>
    ''' Backlight target page name; the Zielseite getter falls back to the page's own name when this
    ''' is empty.
    ''' </summary>
    Protected Friend myBacklightZielseite As String
    Protected Friend myBacklightZielintern As clsDALRETROSeitenwechsel

    Protected Friend myBackcolor As clsColorlight

    ''' <summary>
    ''' Typed Object, so members such as Dateiname, Begrenzung and CopyDependingFiles are reached
    ''' late-bound; HintergrundbildPreview and UpdateLook cast it to clsDALRETROBaseBild and
    ''' clsGrafikObjekt.
    ''' </summary>
    Protected Friend myHintergrundbild As Object 'clsDALRETROBaseBild
    <Editor(GetType(clsEnumEditor), GetType(UITypeEditor)), TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eTastenquittung
        ohne
        akustisch
        optisch
        akustisch_optisch
    End Enum
    Protected Friend myTastenquittung As eTastenquittung
    ''' <summary>
    ''' Drawing canvas shared with every object added in AddObject; UpdateLook and the snapshot in
    ''' Save do nothing while it is Nothing, and it is not written to XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public MDraw As WELRONEX.MetaDraw.MetaDraw
    Protected Friend myBuslastoptimieren As GlobalKonstsVars.eJaNein

#End Region

    Protected Friend myPalette As clsPalette
    ''' <summary>
    ''' The list's Filter decides which objects a For Each over it yields, so methods set Filter
    ''' before enumerating.
    ''' </summary>
    Protected Friend myTEObjekte As clsTEBaseObjektliste

#Region "altes Zeug"

    Protected Friend mySeitendarstellung As eDALRETROQuelleSeitenDarstellung
    ''' <summary>
    ''' Late-bound: the Buttondarstellung getter sets its Parent, and Update sets Darstellung and
    ''' ButtonStyle on it.
    ''' </summary>
    Protected Friend myButtondarstellung As Object 'eTouchButtonDarstellung 'definiert zeitweise das Aussehen der Standardtasten
    ''' <summary>
    ''' Holds colours as ARGB integers; Save refills it from palette entries 40 to 47, and the
    ''' Palette getter appends it after the first 40 entries.
    ''' </summary>
    Protected Friend myUserpalette As ArrayList
    ''' <summary>
    ''' Cascading insertion point for new objects; NextObjektBounds moves it 20 pixels down and
    ''' right on each call.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public nextObjektPosition As Point
    'Prototypentasten
    Protected Friend myTouchzeitLang As Integer
    Protected Friend myTouchzeitRepeat As Integer
    ''' <summary>
    ''' Offset by which a copy pasted onto its own source page is moved.
    ''' </summary>
    Protected Friend myInsertOffset As Integer
    ''' <summary>
    ''' Remembered object sizes per category key ("buttons", "status", "text", "Sonstige"), filled
    ''' and read through nextObjektSize.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public nextSizes As Generic.Dictionary(Of String, Size)
    <System.Xml.Serialization.XmlIgnore()> Public PageGraphics As Graphics
    Protected Friend mySymbolischeTransparenz As GlobalKonstsVars.eJaNein
    Protected Friend myGeraet As clsDALRETROGeraet
#End Region

    ''' <summary>
    ''' Chooses whether the page uses its own display source and command type (individuell) or those
    ''' of its parent page (Parent).
    ''' </summary>
    Public Enum eQuelleDevice
        individuell = 0
        Parent = 1
    End Enum

    Protected Friend myAnzeigequelle As clsQuelle
    Protected Friend myBefehlsart As clsBefehlsart
    Protected Friend myQuelleDevice As eQuelleDevice
    ''' <summary>
    ''' When True, assigning Anzeigequelle outside loading derives a matching LCN command type
    ''' through SyncBefehlsart.
    ''' </summary>
    Protected Friend mySyncBefehlsart As Boolean
    Protected Friend myBeschriftung As String
    ''' <summary>
    ''' Cached preview; the Palette setter clears it so the next read renders it again with the new
    ''' colours.
    ''' </summary>
    Protected Friend myHintergrundbildPreview As Drawing.Bitmap
    Protected Friend myGridWidth As Integer
    Protected Friend myGridHeight As Integer

#End Region

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property HintergrundbildPreview() As Drawing.Bitmap
        Get
            ' Renders the background once at the full display size of the top-level device and
            ' keeps the result; this needs the top-level parent to be a clsGeraet and the
            ' background object to be a clsDALRETROBaseBild.
            If myHintergrundbildPreview Is Nothing Then
                With CType(GetToplevelParent(), clsGeraet)
                    myHintergrundbildPreview = CType(myHintergrundbild, clsDALRETROBaseBild).Preview(New Size(.Hardware.Display.Width, .Hardware.Display.Height))
                End With
            End If
            Return myHintergrundbildPreview

        End Get
    End Property

    <System.ComponentModel.Category("Allgemein"), Browsable(False)> _
    Public Overridable Property Beschriftung() As String
        Get
            ' An empty label takes the current Bezeichnung and stores it, so a later rename of the
            ' page does not change an already-read label.
            If myBeschriftung = "" Then myBeschriftung = myBezeichnung
            Return myBeschriftung
        End Get
        Set(ByVal Value As String)
            myBeschriftung = Value
        End Set
    End Property
    <System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(UITypeEditor)), Browsable(False), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), DropDownSourceCollection("AnzeigeQuelleList"), ContextdependingAttribute()> _
    Public Overridable Property Anzeigequelle() As clsQuelle
        Get
            ' In individuell mode the own source is returned after its Parent is set to this page
            ' on every read. In Parent mode the call is forwarded only when the parent's runtime
            ' type name is exactly "clsSeite"; any other parent type yields the own source, and no
            ' parent yields Nothing.
            Select Case myQuelleDevice
                Case eQuelleDevice.individuell
                    myAnzeigequelle.Parent = Me
                    Return myAnzeigequelle
                Case eQuelleDevice.Parent
                    If Not myParent Is Nothing Then
                        If myParent.GetType.Name = "clsSeite" Then
                            Return CType(myParent, clsDALRETROBaseSeite).Anzeigequelle
                        Else
                            Return myAnzeigequelle
                        End If
                    Else
                        Return Nothing
                    End If
                Case Else
                    MsgBox("QuelleAnzeigequelle nicht implementiert in clsDALRETROBaseseite.Anzeigequelle.get")
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As clsQuelle)
            myAnzeigequelle = Value
            ' While the page is loading, the sync is skipped, so that restoring the source from a
            ' file does not replace the stored command type.
            If Not myStatus = eStatus.loading Then SyncBefehlsart()
        End Set
    End Property

    <System.ComponentModel.Browsable(False), XmlIgnore()> _
    Public ReadOnly Property AnzeigeQuelleList() As ArrayList
        Get
            ' Any exception, for example a top-level parent that is not a clsGeraet, is swallowed,
            ' and the dropdown then gets Nothing.
            Dim dummyList As ArrayList = Nothing
            Try
                dummyList = CType(GetToplevelParent(), clsGeraet).DatenQuellenList
            Catch ex As Exception
            End Try
            Return dummyList
        End Get
    End Property


    <System.ComponentModel.Browsable(False), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), ContextdependingAttribute(), DropDownSourceCollection("BefehlsartList"), _
    System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(UITypeEditor)), _
    System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
    Public Overridable Property Befehlsart() As clsBefehlsart
        Get
            ' A missing command type defaults to a clone of the first entry of the device's list,
            ' which requires that list to exist and to hold at least one entry.
            If myBefehlsart Is Nothing Then myBefehlsart = CType(BefehlsartList(0).clone, clsBefehlsart)
            ' Same resolution as Anzeigequelle: own value, the parent page's value when the
            ' parent's type name is "clsSeite", or Nothing without a parent.
            Select Case myQuelleDevice
                Case eQuelleDevice.individuell
                    myBefehlsart.Parent = Me
                    Return myBefehlsart
                Case eQuelleDevice.Parent
                    If Not myParent Is Nothing Then
                        If myParent.GetType.Name = "clsSeite" Then
                            Return CType(myParent, clsDALRETROBaseSeite).Befehlsart
                        Else
                            Return myBefehlsart
                        End If
                    Else
                        Return Nothing
                    End If
                Case Else
                    MsgBox("QuelleAnzeigequelle nicht implementiert in clsDALRETROBaseseite.Anzeigequelle.get")
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As clsBefehlsart)
            myBefehlsart = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property BefehlsartList() As ArrayList
        Get
            ' Exceptions are swallowed here too; the Befehlsart getter indexes the result, so
            ' Nothing or an empty list reaches it unchanged.
            Dim dummyList As ArrayList = Nothing
            Try
                dummyList = CType(GetToplevelParent(), clsGeraet).BefehlsartList
            Catch ex As Exception
            End Try
            Return dummyList
        End Get
    End Property

    Public ReadOnly Property Geraet() As clsDALRETROGeraet
        Get
            ' The device is looked up once and cached, so moving the page under another device
            ' later is not reflected here.
            If myGeraet Is Nothing Then myGeraet = CType(GetToplevelParent(), clsDALRETROGeraet)
            Return myGeraet
        End Get
    End Property
    Public Overrides Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal Value As String)
            Dim oldValue As String = myBezeichnung
            ' An empty name is refused with message M_1024 and the old name kept. Other names have
            ' special characters replaced, because Save uses the name as the .pgx file name.
            If Value = "" Then
                Info.ShowInfo("M_1024")
            Else
                myBezeichnung = Divers.ReplaceSonderzeichen(Value, eReplacemode.forFilename)
            End If
        End Set
    End Property

    <Description("Abschaltung der Hintergrundbeleuchtung, in Sekunden"), System.ComponentModel.Category("Displaybeleuchtung")> Public Property Backlightsaver() As Integer
        Get
            Return myBacklightsaver
        End Get
        Set(ByVal Value As Integer)
            myBacklightsaver = Value
        End Set
    End Property

    <Description("Nach Einschaltung Sprung zur welcher Seite?"), System.ComponentModel.Category("Displaybeleuchtung"), BE_Attribute.DropDownSourceCollection("SeitenlisteBacklight", False, False), _
    System.ComponentModel.TypeConverter(GetType(clsTC_DropDown))> _
    Public Overridable Property Zielseite() As String
        Get
            If myBacklightZielseite = "" Then myBacklightZielseite = myBezeichnung
            Return myBacklightZielseite
        End Get
        Set(ByVal Value As String)
            myBacklightZielseite = Value
            ' Mirrors the name into the internal page-change object created in the constructor,
            ' keeping both in step.
            myBacklightZielintern.Zielseite = myBacklightZielseite
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Seitenliste() As clsTerminalElementList
        Get
            Return CType(myParent.Seitenliste, clsTerminalElementList)
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property SeitenlisteBacklight() As clsHierarchicalElementlist
        Get
            ' Builds the dropdown list anew on each read: a bracketed localized Startseite entry,
            ' a bracketed Reset entry for admin users only, then every page name of the parent's
            ' base list. The setter ignores its value.
            Dim myListe As New clsHierarchicalElementlist
            Dim ziele As New clsTC_Enum(GetType(eDALRETROSeitenziele))
            Dim zielname As String
            myListe.Add("<" & ziele.ToLocalString(eDALRETROSeitenziele.Startseite, True) & ">")

            If aktUserlevel = eUserLevel.admin Then myListe.Add("<" & ziele.ToLocalString(eDALRETROSeitenziele.Reset, True) & ">")
            For Each zielname In CType(myParent.SeitenlisteBasis, clsHierarchicalElementlist)
                myListe.Add(zielname.ToString)
            Next
            Return myListe
        End Get
        Set(ByVal Value As clsHierarchicalElementlist)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property SeitenlisteBasis() As clsHierarchicalElementlist
        Get
            ' Read straight from the parent; the setter ignores its value.
            Return CType(myParent.SeitenlisteBasis, clsHierarchicalElementlist)
        End Get
        Set(ByVal Value As clsHierarchicalElementlist)
        End Set
    End Property


    <System.ComponentModel.Category("Touchfläche"), Description("Art der Rückmeldung eines Tastendrucks")> _
    Public Overridable Property Tastenquittung() As eTastenquittung
        Get
            Return myTastenquittung
        End Get
        Set(ByVal Value As eTastenquittung)
            myTastenquittung = Value
        End Set
    End Property

    <System.ComponentModel.Category("Touchfläche"), Description("Zeit für Erkennung eines langen Tastendrucks in Millisekunden")> _
    Public Overridable Property TouchzeitLang() As Integer
        Get
            Return myTouchzeitLang
        End Get
        Set(ByVal Value As Integer)
            myTouchzeitLang = Value
        End Set
    End Property
    <Description("Zeitintervall für Tastenwiederholung in Millisekunden"), System.ComponentModel.Category("Touchfläche")> _
    Public Overridable Property TouchzeitRepeat() As Integer
        Get
            Return myTouchzeitRepeat
        End Get
        Set(ByVal Value As Integer)
            myTouchzeitRepeat = Value
        End Set
    End Property

    ''' <summary>
    ''' Not serialized itself; the colour is persisted through XMLHintergrund, which exposes the
    ''' same clsColorlight object.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.TypeConverter(GetType(clsTC_Color)), _
    Editor(GetType(clsColorEditor), GetType(UITypeEditor)), _
    AllowTransparent(False), System.ComponentModel.Description("Hintergrundfarbe")> _
    Public Overridable Property Hintergrundfarbe() As Color
        Get
            Return myBackcolor.toColor
        End Get
        Set(ByVal Value As Color)
            myBackcolor.fromColor(Value)
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property XMLHintergrund() As clsColorlight
        Get
            Return myBackcolor
        End Get
        Set(ByVal Value As clsColorlight)
            myBackcolor = Value
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.advanced)> _
    Public Property SymbolischeTransparenz() As eJaNein
        Get
            Return mySymbolischeTransparenz
        End Get
        Set(ByVal Value As eJaNein)
            mySymbolischeTransparenz = Value
        End Set
    End Property
    Public Overridable Property Buslastoptimieren() As eJaNein
        Get
            Return myBuslastoptimieren
        End Get
        Set(ByVal Value As eJaNein)
            myBuslastoptimieren = Value
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property Palette() As clsPalette
        Get
            Dim myColornum As Long
            Dim index As Integer

            ' An empty palette is built from the device's default palette plus the device user
            ' colours, then trimmed or padded with white to 40 entries. The page user colours are
            ' appended and the result is trimmed or padded to 48. Example: 32 defaults plus 5
            ' device colours give 37, padded to 40; 8 page colours then give 48.
            If myPalette.Count = 0 Then
                myPalette = Geraet.Hardware.CreateDefaultPalette
                For Each myColornum In Geraet.UserPalette
                    myPalette.Add(Color.FromArgb(myColornum))
                Next
                With myPalette
                    Do While .Count > 40
                        .RemoveAt(40)
                    Loop
                    Do While .Count < 40
                        .Add(Color.White)
                    Loop
                End With
                For Each myColornum In myUserpalette
                    myPalette.Add(Color.FromArgb(myColornum))
                Next
                With myPalette
                    Do While .Count > 48
                        .RemoveAt(48)
                    Loop
                    Do While .Count < 48
                        .Add(Color.White)
                    Loop
                End With
            Else
                ' An existing palette gets the device user colours written from index 32 onward,
                ' so device colour i lands at 32+i; e.g. 8 colours fill 32 to 39. This needs the
                ' palette to hold at least 32 plus that many entries.
                For index = 0 To Geraet.UserPalette.Count - 1
                    myPalette(index + 32) = Color.FromArgb(CType(Geraet.UserPalette(index), Integer))
                Next
            End If
            myPalette.Parent = Me
            Return myPalette
        End Get
        Set(ByVal Value As clsPalette)
            myPalette = Value
            ' Dropping the cached preview makes HintergrundbildPreview render again with the new
            ' colours.
            myHintergrundbildPreview = Nothing
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Public Overridable Property UserPalette() As ArrayList
        Get
            Return myUserpalette
        End Get
        Set(ByVal Value As ArrayList)
            myUserpalette = Value
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overridable Property Seitendarstellung() As eDALRETROQuelleSeitenDarstellung
        Get
            Return mySeitendarstellung
        End Get
        Set(ByVal Value As eDALRETROQuelleSeitenDarstellung)
            mySeitendarstellung = Value
            ' Rebuilding the visible property list makes Buttondarstellung appear or disappear
            ' with the chosen page style.
            Me.FillVisiblePropsListe()
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property Buttondarstellung() As Object
        Get
            ' In device style the parent's button look is used; otherwise the page's own object is
            ' returned with its Parent set to this page.
            If mySeitendarstellung = eDALRETROQuelleSeitenDarstellung.Geraetestil Then
                Return myParent.Buttondarstellung
            Else
                myButtondarstellung.Parent = Me
                Return myButtondarstellung
            End If
        End Get
        Set(ByVal Value As Object)
            myButtondarstellung = Value
        End Set
    End Property

#Region "Objektmanagement"
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> _
    Public Property TEObjekte() As clsTEBaseObjektliste
        Get
            Return myTEObjekte
        End Get
        Set(ByVal Value As clsTEBaseObjektliste)
            myTEObjekte = Value
        End Set
    End Property

    <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
    Public Property GridWidth() As Integer
        Get
            Return myGridWidth
        End Get
        Set(ByVal value As Integer)
            myGridWidth = value
        End Set
    End Property
    <UserLevel(UserLevelAttribute.eUserLevel.advanced)> _
    Public Property GridHeight() As Integer
        Get
            Return myGridHeight
        End Get
        Set(ByVal value As Integer)
            myGridHeight = value
        End Set
    End Property

    Private Sub SyncBefehlsart()
        ' Acts only when syncing is on and the resolved source is an LCN source. It then creates a
        ' module-targeted LCN command type with the same module and segment and assigns it through
        ' the Befehlsart setter; other source types leave the command type as it is.
        If mySyncBefehlsart Then
            Dim aktQuelle As clsQuelle = Anzeigequelle
            If Not aktQuelle Is Nothing Then
                If TypeOf aktQuelle Is clsQuelleLCN Then
                    Dim neueBefehlsart As New clsBefehlsartLCN
                    With neueBefehlsart
                        .LCNZiel = clsBefehlsartLCN.eBefehlsartLCNZiel.Modul
                        .Modul = CType(aktQuelle, clsQuelleLCN).Modul
                        .Segment = CType(aktQuelle, clsQuelleLCN).Segment
                    End With
                    Befehlsart = neueBefehlsart
                End If
            End If
        End If
        'Wenn Anzeigequelle = LCNquelle dann
    End Sub
#End Region

#Region "Programmschnittstelle"
    Overridable Function Preview() As Drawing.Bitmap
        ' Defaults the preview to the device display size.
        Return Preview(Geraet.Hardware.Display)
    End Function
    Overridable Function Preview(ByVal Previewsize As Size) As Bitmap
        ' The base page returns a blank bitmap of the requested size.
        Dim dummy As New Bitmap(Previewsize.Width, Previewsize.Height)
        Return dummy
    End Function
#End Region

    Public Overrides Sub FillVisiblePropsListe()
        ' The list is cleared first, so only individuell pages expose Buttondarstellung; device
        ' style adds nothing.
        With Me.myVisibleProps
            .Clear()
            Select Case mySeitendarstellung
                Case eDALRETROQuelleSeitenDarstellung.Geraetestil
                Case eDALRETROQuelleSeitenDarstellung.individuell
                    .Add("Buttondarstellung")
            End Select
        End With
    End Sub

    <System.Xml.Serialization.XmlIgnore, System.ComponentModel.Browsable(False)> _
    Default Public Property [nextObjektSize](ByVal aktobjekt As Object) As System.Drawing.Size
        Get
            ' Classifies the object by its lower-cased type name, testing "button", "status" and
            ' "text" in that order with later matches winning, so a name containing "status" and
            ' "text" maps to "text". An unknown category yields Size(0,0).
            Dim name As String = "Sonstige"
            Dim dummysize As New Size(0, 0)
            If aktobjekt.GetType.Name.ToLower.Contains("button") Then name = "buttons"
            If aktobjekt.GetType.Name.ToLower.Contains("status") Then name = "status"
            If aktobjekt.GetType.Name.ToLower.Contains("text") Then name = "text"
            If nextSizes.ContainsKey(name) Then dummysize = nextSizes(name)
            Return dummysize
        End Get
        Set(ByVal value As System.Drawing.Size)
            ' Same classification as the getter; stores the size, adding the key on first use and
            ' overwriting it afterwards.
            Dim name As String = "Sonstige"
            If aktobjekt.GetType.Name.ToLower.Contains("button") Then name = "buttons"
            If aktobjekt.GetType.Name.ToLower.Contains("status") Then name = "status"
            If aktobjekt.GetType.Name.ToLower.Contains("text") Then name = "text"
            If nextSizes.ContainsKey(name) Then
                nextSizes(name) = value
            Else
                nextSizes.Add(name, value)
            End If
        End Set
    End Property

    Public Function NextObjektBounds(ByVal aktbounds As Rectangle, ByVal aktobjekt As Object) As Rectangle
        ' The first object of a category (remembered size 0,0) seeds the size with its own bounds.
        ' The rectangle is placed at the current insertion point, which then moves 20 pixels per
        ' axis and wraps to 20 when the next object would leave the display. Example: display
        ' 320x240, point (280,100), size 60x40: returns (280,100,60,40); X becomes 300, and
        ' 300+60>320 wraps it to 20; Y becomes 120 since 160 ≤ 240.
        Dim actsize As Size = Me.nextObjektSize(aktobjekt)
        Dim returnrect As Rectangle
        Dim newX As Integer
        Dim newY As Integer
        If actsize.Equals(New Size(0, 0)) Then
            Me.nextObjektSize(aktobjekt) = aktbounds.Size
            actsize = aktbounds.Size
        End If
        returnrect = New Rectangle(Me.nextObjektPosition.X, Me.nextObjektPosition.Y, actsize.Width, actsize.Height)
        newX = Me.nextObjektPosition.X + 20
        If newX + actsize.Width > Me.Geraet.Hardware.Display.Width Then newX = 20
        Me.nextObjektPosition.X = newX
        newY = Me.nextObjektPosition.Y + 20
        If newY + actsize.Height > Me.Geraet.Hardware.Display.Height Then newY = 20
        Me.nextObjektPosition.Y = newY
        Return returnrect
    End Function
    Function AddObject(ByVal newObjektList As Object, ByVal newPosition As Point) As Boolean
        Dim newObjekt As Object = Nothing
        ' The page is marked changed before anything is added. A clsTEBaseObjektliste, or a type
        ' named "clsTEObjektliste", is cloned item by item; any other argument is added as the
        ' object itself.
        myStatus = eStatus.ischanged
        If newObjektList.GetType Is GetType(clsTEBaseObjektliste) Or newObjektList.GetType.Name = "clsTEObjektliste" Then
            Dim lasthandle As New ArrayList
            For Each newObj As Object In CType(newObjektList, clsTEBaseObjektliste)
                Try
                    ' The source gets this page as parent before cloning. The clone gets the page
                    ' and the canvas, and MDrawID is reset to -1 before renaming.
                    newObj.parent = Me
                    newObjekt = newObj.clone
                    With CType(newObjekt, clsGrafikObjekt)
                        .Parent = Me
                        .MDraw = MDraw
                        .MDrawID = -1               'damit in SetNewBezeichnung auch die korrekte Bezeichnung vergeben wird
                        .SetNewBezeichnung()
                        ' A Tag equal to this page's name marks a source already pasted here (it
                        ' is stamped further below). The copy is shifted by myInsertOffset and its
                        ' bounds written back to the source, so repeated pastes of the same source
                        ' cascade; the category size is reset as well.
                        If .Tag = Me.myBezeichnung Then
                            Me.nextObjektSize(newObj) = New Size(0, 0)
                            .Move(Me.myInsertOffset, Me.myInsertOffset)
                            CType(newObj, clsGrafikObjekt).begrenzung.bounds = CType(newObjekt, clsGrafikObjekt).begrenzung.bounds
                        End If
                    End With
                    ' Stamps the source with this page's name so a later paste of it is recognised
                    ' as a same-page copy.
                    newObj.Tag = myBezeichnung
                    With CType(newObjekt, clsGrafikObjekt)
                        ' Copies files the object refers to from the device's template path into
                        ' the project's Dateien folder.
                        .CopyDependingFiles(Me.Geraet.Vorlagenpfad, Geraet.Basispfad & "\Dateien")
                    End With
                    Try
                        newObjekt.updatelook()
                        ' Records the canvas handle that is current after drawing, so all new
                        ' objects can be selected together after the loop.
                        lasthandle.Add(MDraw.Current)
                        ' Pages whose full type name is exactly TE_DALRETRO_CE.clsSeite put new
                        ' objects at the front of the list; all others append them.
                        If Me.GetType.FullName = "TE_DALRETRO_CE.clsSeite" _
                                                    Then
                            TEObjekte.Insert(0, newObjekt)
                        Else
                            TEObjekte.Add(newObjekt)
                        End If
                    Catch ex As Exception
                        ' A failure while drawing or adding ends the whole call with False;
                        ' objects added before stay on the page. Exceptions earlier in the item
                        ' are shown and the loop moves on to the next item.
                        Return False
                    End Try

                Catch ex As Exception
                    Info.ShowFehler(ex)
                End Try
            Next
            For Each hdl As Integer In lasthandle
                MDraw.Current = hdl
                MDraw.ObjSelected = True
            Next
            ' Shows the properties of the last cloned object.
            ShowObjektProps(newObjekt, False)

            Return True
        Else
            ' A single object is handled late-bound. It gets its position from NextObjektBounds
            ' only when its Tag equals this page's name, and its simple editor is started before
            ' it is drawn and added.
            newObjekt = newObjektList
            With newObjekt
                .parent = Me
                .mdraw = Me.MDraw
                .mdrawid = -1
                .SetNewBezeichnung()
                If .Tag = myBezeichnung Then
                    .begrenzung.bounds = NextObjektBounds(.begrenzung.bounds, newObjektList)
                End If
                .copyDependingfiles(Me.Geraet.Vorlagenpfad, Me.Geraet.Basispfad & "\Dateien")
                .StartSimpleEditor()
            End With
            Try
                newObjekt.updatelook()
                TEObjekte.Add(newObjekt)
                ShowObjektProps(newObjekt, False)
                Return True
            Catch ex As Exception
                Return False
            End Try

        End If


    End Function
    Function AddObject(ByVal newObjektList As Object) As Boolean
        ' Places at the current cascading insertion point.
        Return Me.AddObject(newObjektList, Me.nextObjektPosition)
    End Function
    Public Overrides Sub SetNewBezeichnung()
        ' Builds the name from the object type, an underscore and the device's next page number,
        ' with special characters replaced for file use.
        Me.myBezeichnung = Divers.ReplaceSonderzeichen(Me.myObjekttyp & "_" & CType(Me.Geraet.NextSeitenNummer, String), eReplacemode.forFilename)
    End Sub
    Function NextObjektnummer() As Integer
        Return Geraet.NextButtonNummer
    End Function
    Overrides Function Save() As Boolean
        ' The page file is <name>.pgx under the device's Seiten folder.
        Dim savebez As String = Me.myBezeichnung & ".pgx"

        ' Filter is reset to all objects so serialization writes every object.
        myTEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle
        'Übertragen der Objektpalette
        If Not Me.MDraw Is Nothing Then
            Dim loops As Integer
            ' With a canvas present, the page user colours are refilled from palette entries 40 to
            ' 47, matching the layout the Palette getter builds; if the palette has fewer than 48
            ' entries the list stays empty.
            myUserpalette.Clear()
            If Me.Palette.Count > 47 Then
                For loops = 40 To 47
                    myUserpalette.Add(Me.Palette(loops).ToArgb)
                Next

            End If
        End If

        Select Case Me.Status
            Case eStatus.loading
            Case eStatus.isnew
                ' A new page asks with message M_1014 before overwriting an existing file of the
                ' same name, and returns False on No.
                If IO.File.Exists(Geraet.Basispfad & "\Seiten\" & savebez) Then
                    If Info.ask(Me.myBezeichnung, "M_1014", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return False
                End If

                SaveObjecttoFile(Me, Geraet.Basispfad & "\Seiten\" & savebez, "Projekt", ".xml", "")
                ' Passes the previous file's base name and the new name to SetBezeichnung.
                SetBezeichnung(IO.Path.GetFileNameWithoutExtension(myDateiname), Me.myBezeichnung)

            Case eStatus.loading, eStatus.issaved, eStatus.ischanged
                ' A renamed page asks before overwriting. On No the name is restored from the old
                ' file name and False returned; otherwise the old file is deleted and the page
                ' written under the new name. An unchanged name is simply overwritten.
                If myDateiname <> savebez Then
                    If IO.File.Exists(Geraet.Basispfad & "\Seiten\" & savebez) Then
                        If Info.ask(Me.myBezeichnung, "M_1014", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            Me.myBezeichnung = IO.Path.GetFileNameWithoutExtension(myDateiname)
                            Return False
                        End If
                    End If
                    If IO.File.Exists(Geraet.Basispfad & "\Seiten\" & myDateiname) Then
                        IO.File.Delete(Geraet.Basispfad & "\Seiten\" & myDateiname)
                    End If
                    SaveObjecttoFile(Me, Geraet.Basispfad & "\Seiten\" & savebez, "Projekt", ".xml", "")
                    SetBezeichnung(IO.Path.GetFileNameWithoutExtension(myDateiname), Me.myBezeichnung)
                Else
                    SaveObjecttoFile(Me, Geraet.Basispfad & "\Seiten\" & savebez, "Projekt", ".xml", "")
                End If
        End Select
        Select Case myStatus
            ' Only new or changed pages record the file name, redraw without their objects, export
            ' a .jpg snapshot beside the .pgx, run the base Save and become saved.
            Case eStatus.isnew, eStatus.ischanged
                myDateiname = savebez
                Me.UpdateLook(False)
                If Not MDraw Is Nothing Then
                    savebez = Replace(savebez, ".pgx", ".jpg")
                    ' Or-ing keeps the export flags already set on the canvas.
                    MDraw.ExportOptions = MDraw.ExportOptions Or CType(512, WELRONEX.MetaDraw.ExportFlags)
                    MDraw.SavePicture(Geraet.Basispfad & "\Seiten\" & savebez, CType(0, WELRONEX.MetaDraw.PictureSource), CType(14, WELRONEX.MetaDraw.PictureType))
                End If

                MyBase.Save()
                myStatus = eStatus.issaved
        End Select
        Return True


    End Function

#Region "Look"

    Overridable Sub UpdateLook(Optional ByVal allObjects As Boolean = True)
        ' Nothing happens without a canvas. Redraw is suspended while the background colour, the
        ' objects (when allObjects) and the background picture change, and it is switched back on
        ' at the end.
        If Not Me.MDraw Is Nothing Then
            With MDraw
                .Redraw = False
                .PicBackColor = Me.myBackcolor.toColor
                If allObjects = True Then Me.UpdateLookEx()
                ' An empty file name clears the background picture, ignoring any exception from
                ' that.
                If myHintergrundbild.Dateiname = "" Then
                    Try
                        .BackPicture = Nothing
                    Catch ex As Exception

                    End Try

                Else
                    ' The background file is copied into the project's Dateien folder if missing
                    ' and its stored name cut to the bare file name, so it resolves inside the
                    ' project. It is sized to the full display before its preview is loaded.
                    Dim filename As String = IO.Path.GetFileName(Me.myHintergrundbild.Dateiname)
                    If Not IO.File.Exists(Me.myParent.basispfad & "\Dateien\" & filename) Then Divers.CopyProjektfile(Me.myHintergrundbild.Dateiname, Me.myParent.basispfad)
                    Me.myHintergrundbild.Dateiname = filename
                    With Me.myHintergrundbild.Begrenzung
                        .Displaysize = Geraet.Hardware.Display
                        .Breite = Me.Geraet.Hardware.Display.Width
                        .Hoehe = Me.Geraet.Hardware.Display.Height
                    End With

                    .LoadPicture(CType(Me.myHintergrundbild, clsGrafikObjekt).Preview, CType(4, WELRONEX.MetaDraw.PictureSource))
                End If
                .Redraw = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' Hook for derived pages to update their objects, called from UpdateLook when allObjects is
    ''' True.
    ''' </summary>
    Protected Overridable Sub UpdateLookEx()
        'Leer, wird durch abgeleitete Klasse ausgefüllt


    End Sub

#End Region

#Region "saveverbesserung/ TE_DALRETRO spezifische Eigenschaften"
    Public Sub Statusanfragenbereinigen(ByVal aktlog As clsLog)
        Dim myrequestString As String
        'bei LCN / Pixel / clsGeraet haben manche Quellen den gleichen Anzeigetext, diese aber unterschiedliche Requestreplays

        TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        ' Both loops enumerate the same list object, so with the StatusControl filter each pair of
        ' distinct status controls is compared. For a shared non-empty request string, the second
        ' control loses AutoUpdate if the first has it. When both poll with an interval above 0,
        ' the longer interval is set to 0, or on a tie the second; every change is logged.
        For Each refBTN As clsDALRETROBaseStatusanzeige In TEObjekte
            refBTN.Parent = Me
            myrequestString = refBTN.AnzeigeQuelle.RequestString
            For Each compBTN As clsDALRETROBaseStatusanzeige In myTEObjekte
                compBTN.Parent = Me
                If Not refBTN Is compBTN Then
                    If myrequestString <> "" Then
                        If myrequestString = compBTN.AnzeigeQuelle.RequestString Then
                            If refBTN.AutoUpdate Then
                                If compBTN.AutoUpdate Then
                                    compBTN.AutoUpdate = False
                                    aktlog.log("Autoupdate entfernt für " & compBTN.Bezeichnung & "/" & compBTN.AnzeigeQuelle.ToString, clsLog.eLogEintragsTyp.Info, compBTN)
                                End If

                            End If
                            If refBTN.AnzeigeQuelle.Intervall > 0 And compBTN.AnzeigeQuelle.Intervall > 0 Then
                                If refBTN.AnzeigeQuelle.Intervall > compBTN.AnzeigeQuelle.Intervall Then
                                    refBTN.AnzeigeQuelle.Intervall = 0
                                    aktlog.log("Intervallanfrage entfernt für " & refBTN.Bezeichnung & "/" & refBTN.AnzeigeQuelle.ToString, clsLog.eLogEintragsTyp.Info, refBTN)
                                Else
                                    compBTN.AnzeigeQuelle.Intervall = 0
                                    aktlog.log("Intervallanfrage entfernt für " & compBTN.Bezeichnung & "/" & compBTN.AnzeigeQuelle.ToString, clsLog.eLogEintragsTyp.Info, compBTN)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub
    Public Function KGVofIntervallzeiten() As Integer
        Dim result As Long = 1
        'Integer als result wäre besser, die fehlende Fehlerbehandlung ist hier der Grund, dass Integer nicht zulässig ist (max 2Hoch31)
        TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        ' Least common multiple of the positive polling intervals of LCN sources, built as
        ' result*interval/GGT. Example: intervals 4 and 6 give 1*4/1 = 4, then 4*6/GGT(4,6) = 24/2
        ' = 12. Once the value passes maxBacklightSaver the loop stops and that value is returned.
        For Each refBTN As clsDALRETROBaseStatusanzeige In myTEObjekte
            If refBTN.AnzeigeQuelle.GetType.FullName = GetType(clsQuelleLCN).FullName Then
                If refBTN.AnzeigeQuelle.Intervall > 0 Then
                    result = (result * refBTN.AnzeigeQuelle.Intervall) / GGT(result, CType(refBTN.AnzeigeQuelle.Intervall, Integer))
                End If
            End If
            If result > maxBacklightSaver Then Exit For
        Next
        Return result

    End Function
    Private Function GGT(ByVal a As Integer, ByVal b As Integer) As Integer
        ' Euklidischen Algorithmus anwenden
        Dim remainder As Integer

        ' Repeats until the remainder is 0; for b ≤ 0 a comes back unchanged. Example: (4,6) gives
        ' (6,4), then (4,2), then (2,0), and returns 2.
        Do While b > 0
            remainder = a Mod b
            a = b
            b = remainder
        Loop
        'rückgabewert
        Return a
    End Function
#End Region
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
        ' An error in any object is shown and ends the object loop at that point; the background's
        ' files are copied regardless.
        TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle
        Try
            For Each refBTN As clsGrafikObjekt In myTEObjekte
                refBTN.Parent = Me
                refBTN.CopyDependingFiles(SrcPfad, DestPfad)
            Next
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
        myHintergrundbild.CopyDependingFiles(SrcPfad, DestPfad)
    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        'Kopfdaten erzeugen
        Dim subknoten As System.Xml.XmlNode

        ' The incoming node is replaced through ByRef with a new "Seite" element holding
        ' Bezeichnung, Beschreibung and TerminalID, each carrying a localized "local" attribute.
        ' Then one child per object comes from the object's own toXMLDoc; the list's Filter is not
        ' reset here, so the current filter decides which objects are written.
        Knoten = XMLDoc.CreateElement("Seite")

        subknoten = XMLDoc.CreateElement("Bezeichnung")
        Divers.AddAttribute2XMLNode(subknoten, "local", Me.myLocalizer.localize("Bezeichnung", ""))
        subknoten.InnerText = myBezeichnung
        Knoten.AppendChild(subknoten)

        subknoten = XMLDoc.CreateElement("Beschreibung")
        Divers.AddAttribute2XMLNode(subknoten, "local", Me.myLocalizer.localize("Beschreibung", ""))

        subknoten.InnerText = myBeschreibung
        Knoten.AppendChild(subknoten)

        subknoten = XMLDoc.CreateElement("TerminalID")
        Divers.AddAttribute2XMLNode(subknoten, "local", Me.myLocalizer.localize("TerminalID", ""))
        subknoten.InnerText = CStr(myTerminalID)
        Knoten.AppendChild(subknoten)

        ' Einzelobjekte erzeugen
        Dim newKnoten As System.Xml.XmlNode
        For Each refBTN As clsGrafikObjekt In myTEObjekte
            refBTN.Parent = Me
            newKnoten = Nothing
            Knoten.AppendChild(refBTN.toXMLDoc(XMLDoc, newKnoten))
        Next
        Return Knoten

    End Function
    ''' <summary>
    ''' benennt alle Objekte auf der Seite neu
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub RenameObjects()
        ' Parent is set before each rename so that the object's naming can reach this page and its
        ' device.
        For Each refobj As clsGrafikObjekt In Me.myTEObjekte
            refobj.Parent = Me
            refobj.SetNewBezeichnung()
        Next

    End Sub
    ''' <summary>
    ''' auf Rasterung übertragen
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub FitToRaster(ByVal Raster As Size)
        'Angabe des Rasters
        For Each myObjekt As clsGrafikObjekt In Me.myTEObjekte
            ' An object's own raster wins when either of its dimensions exceeds 1; otherwise the
            ' page raster passed in is used.
            If myObjekt.Objektraster.Height > 1 Or myObjekt.Objektraster.Width > 1 Then
                myObjekt.begrenzung.FitToRaster(myObjekt.Objektraster)

            Else
                myObjekt.begrenzung.FitToRaster(Raster)
            End If
        Next
    End Sub




#Region "Update"

    Overrides Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean
        ' Upgrades loaded data step by step up to the class version. Data at 1.0 or below switches
        ' the button look to grafiktasten, takes ButtonStyle from the PageStyle element if
        ' present, becomes 1.1 and is marked changed. Any other older version jumps straight to
        ' the class version, which ends the loop.
        Dim xversion As Single = Me.Version
        Do While Me.myVersion < xversion
            If Me.myVersion <= 1.0 Then
                Dim el As System.Xml.XmlElement = Quelle.SelectSingleNode("PageStyle")
                If Not myButtondarstellung Is Nothing Then
                    myButtondarstellung.Darstellung = eTouchButtonDarstellung.grafiktasten
                    If Not el Is Nothing Then myButtondarstellung.ButtonStyle = el.InnerText
                End If
                Me.myVersion = 1.1
                myStatus = eStatus.ischanged
            Else
                If myVersion < xversion Then
                    myVersion = xversion
                End If
            End If
        Loop

    End Function
#End Region

End Class
