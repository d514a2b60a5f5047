' Models one range of a status display: its lower and upper bounds, the display mode, number and
' time formatting, text and bargraph colours, an image, a text and an attached action collection.
' Setting the display mode or its list calls FillVisiblePropsListe, so the property grid shows the
' members that fit the new state. Several getters reach through myParent or the top-level parent,
' so those members need the range to be attached first. Ranges sort by lower bound through
' CompareTo. toXMLDoc writes a summary node, and CopyDependingFiles copies the image into an
' export folder.
Imports ZalleRex.BE_Attribute
Imports ZalleRex.GlobalKonstsVars

<Serializable(), System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
Public Class clsLCNBaseStatusbereich
    Inherits ZalleRex.clsGrafikObjekt
    'Mit diesem Class Modul werden zu definierten Bereichen Farben Maße und Bilder zugeordnet
    'die einzelnen Bereiche werden in der Bereichscollection eingetragen
    Public Sub New(ByVal Typname As String)
        ' Only hands the type name to the base class; unlike the parameterless constructor, it
        ' does not fill the visible-property list.
        MyBase.New(Typname)
    End Sub

    Public Sub New()
        ' Uses this class's full type name as the type name, then builds the visible-property list
        ' for the default display mode.
        MyBase.New(GetType(clsLCNBaseStatusbereich).FullName)
        FillVisiblePropsListe()
    End Sub

    Protected Friend myAnzeigeArt As eSTAAnzeigeart = eSTAAnzeigeart.Zahl
    Protected Friend myAnzeigeArtlist As New ArrayList
    Protected Friend myNachkommastellen As Integer = 0
    ''' <summary>
    ''' Defaults give a new range 5 digits and 0 decimal places.
    ''' </summary>
    Protected Friend myAnzeigestellen As Integer = 5
    Protected Friend myVorschau As String
    Protected Friend myFormatstring As String
    ''' <summary>
    ''' Has no initializer, so it starts at the enum's first member, Zeit (0).
    ''' </summary>
    Protected Friend myZeitformat As eZeitformat
    Protected Friend myRahmen As Integer = 0
    Protected Friend myFarbeText As New clsFormatFarbeText
    Protected Friend myFarbeBargraph As New clsFormatFarbeBargraph
    Protected Friend myFormatImage As New clsFormatImage
    Protected Friend myLageBargraph As estaLageBargraph = estaLageBargraph.horizontal
    Protected Friend myMin As Integer = 0
    Protected Friend myMax As Integer = 100
    Protected Friend myText As String = "(text)"
    Protected Friend myBild As String = ""
    ''' <summary>
    ''' Both bounds start at 0, so a new range covers 0..0 and compares equal to any other range
    ''' whose lower bound is 0.
    ''' </summary>
    Protected Friend myUntergrenze As Single = 0
    Protected Friend myObergrenze As Single = 0
    Protected Friend shortdesc As String = ""
    ''' <summary>
    ''' Starts as Nothing, so Aktion returns Nothing until a collection is assigned.
    ''' </summary>
    Protected Friend myAktion As clsDALRETROSteuerbefehlCollection
    'Minimaler und maximaler Sollwert
    Protected Friend myMinUntergrenze As Object = -100
    Protected Friend myMaxObergrenze As Object = 9999
    'Maskierung
    Protected Friend myMaskiert As eJaNein = eJaNein.nein


    ''' <summary>
    ''' Anzeigeart wie im Formularzentrum (Modus ..)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DropDownSourceCollection("AnzeigeArtList"), PropertyOrder("A0")> _
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <System.ComponentModel.Category("Anzeige als"), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Anzeigeart() As eSTAAnzeigeart
        Get
            Return myAnzeigeArt
        End Get
        Set(ByVal Value As eSTAAnzeigeart)
            ' The visible-property list is rebuilt after the new mode is stored;
            ' RefreshProperties.All then makes the grid redraw every entry.
            myAnzeigeArt = Value
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Liste der Anzeige Modi (Anzeigeart)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Property AnzeigeArtList() As ArrayList
        Get
            Return myAnzeigeArtlist
        End Get
        Set(ByVal Value As ArrayList)
            ' Stores the caller's list reference itself, then rebuilds the visible-property list.
            myAnzeigeArtlist = Value
            FillVisiblePropsListe()
        End Set
    End Property


    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Overrides Property Bezeichnung() As String
        Get
            ' The name is always derived from the display mode, and the setter discards its input,
            ' so assigning a name has no effect. For mode Zahl it reads "Zahl".
            Return myAnzeigeArt.ToString
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public Overrides Property Beschreibung() As String
        Get
            ' Returns the base-class field; the setter ignores writes, so the description can only
            ' change through that field.
            Return myBeschreibung
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Untergrenze des Bereiches in Prozent. Max=0, Min=100
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), PropertyOrder("A1")> _
    <BE_Attribute.Contextdepending(), System.ComponentModel.Category("Bereich")> _
    Public Overridable Property Untergrenze() As Single
        Get
            ' No check ties this to Obergrenze, so a lower bound above the upper bound is accepted
            ' as given.
            Return myUntergrenze
        End Get
        Set(ByVal Value As Single)
            myUntergrenze = Value
        End Set
    End Property

    ''' <summary>
    ''' Obergrenze des Bereiches in Prozent. Max=0, Min=100
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), PropertyOrder("A2")> _
    <System.ComponentModel.Category("Bereich"), BE_Attribute.Contextdepending()> _
    Public Overridable Property Obergrenze() As Single
        Get
            Return myObergrenze
        End Get
        Set(ByVal Value As Single)
            myObergrenze = Value
        End Set
    End Property

    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property MinUntergrenze() As Object
        Get
            ' With a parent, takes the display source's input minimum and tries to scale it. If
            ' scaling throws, the unscaled minimum is kept; the Try covers only the scaling call.
            If Not myParent Is Nothing Then
                myMinUntergrenze = myParent.Anzeigequelle.Inputmin
                Try
                    myMinUntergrenze = myParent.Anzeigequelle.Beispielwertskaliert(myMinUntergrenze)
                Catch ex As Exception
                End Try
            End If
            Return myMinUntergrenze
        End Get
    End Property

    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property MaxObergrenze() As Object
        Get
            ' Mirrors MinUntergrenze, using the input maximum. Without a parent it returns the
            ' last cached value, initially 9999.
            If Not myParent Is Nothing Then
                myMaxObergrenze = myParent.Anzeigequelle.InputMax
                Try
                    myMaxObergrenze = myParent.Anzeigequelle.Beispielwertskaliert(myMaxObergrenze)
                Catch ex As Exception
                End Try
            End If
            Return myMaxObergrenze
        End Get
    End Property

    ''' <summary>
    ''' Legt die Anzahl der Anzuzeigenden Nachkommastellen fest
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <PropertyOrder("B"), BE_Attribute.Contextdepending()> _
    <System.ComponentModel.Category("Darstellung"), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overridable Property Nachkommastellen() As Integer
        Get
            Return myNachkommastellen
        End Get
        Set(ByVal Value As Integer)
            ' Any integer is stored without a range check.
            myNachkommastellen = Value
        End Set
    End Property

    ''' <summary>
    ''' Legt die Anzahl der anzuzeigenden Stellen fest
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <PropertyOrder("A"), BE_Attribute.Contextdepending(), System.ComponentModel.Category("Darstellung"), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overridable Property Anzeigestellen() As Integer
        Get
            Return myAnzeigestellen
        End Get
        Set(ByVal Value As Integer)
            myAnzeigestellen = Value
        End Set
    End Property

    <PropertyOrder("E1"), BE_Attribute.Contextdepending(), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal Value As Integer)
            myRahmen = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending(), System.ComponentModel.Category("Darstellung"), System.ComponentModel.TypeConverter(GetType(clsTC_Custom))> _
    Public Property Bildformat() As clsFormatImage
        Get
            ' Parent is set on every read. An object assigned through the setter, which does not
            ' link it, is therefore tied to this range the next time it is read.
            myFormatImage.Parent = Me
            Return myFormatImage
        End Get
        Set(ByVal Value As clsFormatImage)
            myFormatImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Bestimmt die Schriftfarbe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.Contextdepending(), System.ComponentModel.TypeConverter(GetType(clsTC_Custom)), System.ComponentModel.Category("Darstellung")> _
    Public Overridable Property Farbe() As clsFormatFarbeText
        Get
            ' Same re-linking on each read as for Bildformat.
            myFarbeText.Parent = Me
            Return myFarbeText
        End Get
        Set(ByVal Value As clsFormatFarbeText)
            myFarbeText = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending(), System.ComponentModel.TypeConverter(GetType(clsTC_Custom)), System.ComponentModel.Category("Darstellung")> _
    Public Property FarbeBargraph() As clsFormatFarbeBargraph
        Get
            ' Same re-linking on each read as for Bildformat.
            myFarbeBargraph.Parent = Me
            Return myFarbeBargraph
        End Get
        Set(ByVal Value As clsFormatFarbeBargraph)
            myFarbeBargraph = Value
        End Set
    End Property

    ''' <summary>
    ''' Minimum des Bargraphen in %
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.Contextdepending(), System.ComponentModel.Category("Darstellung"), PropertyOrder("M1")> _
    Public Property Min() As Integer
        Get
            ' Min and Max are stored independently; nothing enforces Min <= Max.
            Return myMin
        End Get
        Set(ByVal Value As Integer)
            myMin = Value
        End Set
    End Property

    ''' <summary>
    ''' Maximum des Bargraphen in %
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.Contextdepending(), System.ComponentModel.Category("Darstellung"), PropertyOrder("M2")> _
    Public Property Max() As Integer
        Get
            Return myMax
        End Get
        Set(ByVal Value As Integer)
            myMax = Value
        End Set
    End Property

    ''' <summary>
    ''' Lage des Bargraphen (Vertikal, Horizontal)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.Contextdepending(), System.ComponentModel.TypeConverter(GetType(clsTC_Custom)), System.ComponentModel.Category("Darstellung")> _
    Public Overridable Property LageBargraph() As estaLageBargraph
        Get
            ' The field defaults to horizontal, even though vertikal carries the enum value 0.
            Return myLageBargraph
        End Get
        Set(ByVal Value As estaLageBargraph)
            myLageBargraph = Value
        End Set
    End Property

    <PropertyOrder("E2"), System.ComponentModel.Category("Darstellung"), System.Xml.Serialization.XmlIgnore()> _
    Public Property Beispielwertskaliert() As Object
        Get
            ' The value lives on the parent, so every range under the same parent reads and writes
            ' one shared value. A range without a parent fails here.
            Return myParent.Beispielwertskaliert
        End Get
        Set(ByVal Value As Object)
            myParent.Beispielwertskaliert = Value
        End Set
    End Property

    ''' <summary>
    ''' Formatierung des Zeitstempels (Datum und Zeit)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <PropertyOrder("F1"), BE_Attribute.Contextdepending()> _
    <System.ComponentModel.Category("Darstellung")> _
    Public Overridable Property Zeitformat() As eZeitformat
        Get
            ' No check is made against the display mode; the value is stored even when the mode
            ' shows no time.
            Return myZeitformat
        End Get
        Set(ByVal Value As eZeitformat)
            myZeitformat = Value
        End Set
    End Property

    ''' <summary>
    ''' Bild/Symbol zur Anzeige
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <BE_Attribute.Contextdepending(), PropertyOrder("S1"), System.ComponentModel.Description("legt das anzuzeigende Symbol/Bild fest"), System.ComponentModel.Editor(GetType(clsObjektauswahleditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Category("Darstellung")> _
    Public Property Bild() As String
        Get
            Return myBild
        End Get
        Set(ByVal Value As String)
            ' Only the file name is kept; for example, "bilder\lampe.png" is stored as
            ' "lampe.png". CopyDependingFiles later searches for the file by this bare name.
            myBild = System.IO.Path.GetFileName(Value)
        End Set
    End Property

    ''' <summary>
    ''' Text zur Anzeige
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DropDownSourceCollection("Geraetestrings", False, False), BE_Attribute.Contextdepending()> _
    <PropertyOrder("T1"), System.ComponentModel.Editor(GetType(clsStringlistEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Category("Darstellung")> _
    Public Overridable Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal Value As String)
            myText = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Geraetestrings() As clsTerminalElementList
        Get
            ' Resolves through the topmost parent, so the range must sit in a complete parent
            ' chain for the drop-down to fill.
            Return GetToplevelParent("").Geraetestrings
        End Get
    End Property

    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable ReadOnly Property Formatstring() As String
        Get
            ' Returns an empty string at this level; derived classes can override it to supply a
            ' real format.
            Return ""
        End Get
    End Property

    <System.ComponentModel.Category("Darstellung"), PropertyOrder("G"), BE_Attribute.Contextdepending(), System.Xml.Serialization.XmlIgnore()> _
    Public Overridable ReadOnly Property Vorschau() As String
        Get
            ' Always returns the fixed text n.a. here; derived classes can override it with a real
            ' preview.
            Return "n.a."
        End Get
    End Property

    <BE_Attribute.Contextdepending(), System.ComponentModel.Category("Aktion")> _
    Public Property Aktion() As clsDALRETROSteuerbefehlCollection
        Get
            Return myAktion
        End Get
        Set(ByVal Value As clsDALRETROSteuerbefehlCollection)
            ' The value must not be Nothing, because Parent is set on it directly. Each assignment
            ' links the collection to this range and sets its key event to a short press.
            myAktion = Value
            myAktion.Parent = Me
            myAktion.Tastenereignis = eSTBTastenereignis.eKurz
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eZeitformat
        ''' <summary>
        ''' Zeit is 0 and therefore the default for a field of this type that has no initializer.
        ''' </summary>
        Zeit
        Datum_kurz
        Datum_lang
        Datum_WTag
        Datum_Zeit
        Zeit_Datum
    End Enum

    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum estaLageBargraph
        ''' <summary>
        ''' The explicit values make vertikal (0) the enum default.
        ''' </summary>
        horizontal = 8
        vertikal = 0
    End Enum

    ''' <summary>
    ''' Kopiert alle Ressourcen von pfad1 nach pfad2
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
        Dim filename1, filename2 As String
        ' Does nothing when no image is set. Otherwise it searches the whole template base folder
        ' tree for the stored file name and copies the first match into DestPfad, overwriting any
        ' existing file there.
        If myBild <> "" Then
            Dim Vzp As New System.IO.DirectoryInfo(KonfigLokal.VorlagenBasisPfad)
            Dim tmpFis() As System.IO.FileInfo
            ' The bare file name is used as the search pattern. If several subfolders hold a file
            ' with that name, only the first returned entry is used.
            tmpFis = Vzp.GetFiles(myBild, IO.SearchOption.AllDirectories)
            If tmpFis.Length > 0 Then
                filename1 = tmpFis(0).FullName
                ' The target path is built by string concatenation with a backslash, so DestPfad
                ' should not end in a separator.
                filename2 = DestPfad & "\" & myBild
                If System.IO.File.Exists(filename1) Then
                    Try
                        ' An IOException is reported and the export continues. Other exceptions,
                        ' such as missing access rights, still propagate.
                        System.IO.File.Copy(filename1, filename2, True)
                    Catch ex As System.IO.IOException
                        GlobalKonstsVars.Info.ShowFehler(ex)
                    End Try
                End If
            End If
        End If
    End Sub

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten is ByRef, so when the caller passes Nothing it receives the newly created
        ' "Bereich" element.
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Bereich")
        Dim tmpElement As System.Xml.XmlNode
        tmpElement = XMLDoc.CreateElement("Anzeige")
        ' Stores the localized label of the element as its "local" attribute.
        AddAttribute2XMLNode(tmpElement, "local", myLocalizer.localize("Anzeige"))
        Dim mytl As New clsTC_Enum(GetType(eSTAAnzeigeart))
        ' Builds the text from the bounds and the localized mode name; for example, bounds 0 and
        ' 50 with mode Zahl give "0..50: " followed by the localized mode name. Single.ToString
        ' follows the current culture, so 12.5 may appear as "12,5".
        tmpElement.InnerText = myUntergrenze.ToString & ".." & myObergrenze.ToString & ": " & mytl.ToLocalString(myAnzeigeArt)
        Knoten.AppendChild(tmpElement)
        tmpElement = XMLDoc.CreateElement("Aktion")
        AddAttribute2XMLNode(tmpElement, "local", myLocalizer.localize("Aktion"))
        ' The field starts as Nothing; without an assigned Aktion the element is written without
        ' action content.
        If Not myAktion Is Nothing Then myAktion.toXMLDoc(XMLDoc, tmpElement)
        ' The Aktion element is appended even when it stays empty.
        Knoten.AppendChild(tmpElement)
        Return Knoten
    End Function

    ''' <summary>
    ''' standard compareTo wird für Sort benötigt
    ''' </summary>
    Public Overrides Function CompareTo(ByVal obj As Object) As Integer
        ' Compares only the lower bounds. For example, 0..30 sorts before 30..60, and two ranges
        ' starting at 20 compare as 0 whatever their upper bounds. obj must be a
        ' clsLCNBaseStatusbereich, or CType throws.
        If myUntergrenze < CType(obj, clsLCNBaseStatusbereich).Untergrenze Then
            Return -1
        ElseIf myUntergrenze > CType(obj, clsLCNBaseStatusbereich).Untergrenze Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
