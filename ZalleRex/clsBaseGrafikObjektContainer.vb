' Defines a serializable graphic container whose child graphic objects live in TEObjekte, and
' which gets its device, source lists and page lists by walking up its parent chain. AddObject
' places clones or single objects into the list, and NextObjektBounds cascades new objects across
' the device display using a size remembered per object group. The Anzeigequelle, Befehlsart and
' Buttondarstellung getters either return the container's own value or defer to the parent,
' depending on myQuelleDevice and myQuelleDarstellung. FillVisiblePropsListe exposes the matching
' property names. Save, CopyDependingFiles, toXMLDoc, RenameObjects and FitToRaster each walk the
' children, setting Me as parent first where needed.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports ZalleRex.GlobalKonstsVars
Imports BE_Attribute


<Serializable(), TypeConverter(GetType(clsTC_Custom)), VersionAttribute(1)>Public Class clsBaseGrafikObjektContainer
    Inherits clsGrafikObjekt

    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
    End Sub
    Protected Friend myBackcolor As clsColorlight
    Protected Friend myHintergrundbild As Object
    Protected Friend myPalette As clsPalette
    Protected Friend myTEObjekte As clsTEBaseObjektliste
    Protected Friend myQuelleDarstellung As eDatenQuelle
    Protected Friend myButtondarstellung As Object

    Protected Friend myUserpalette As ArrayList

    ''' <summary>
    ''' Top-left corner used for the next inserted object; NextObjektBounds moves it 20 units
    ''' diagonally after each use.
    ''' </summary>
    <XmlIgnore()> Public nextObjektPosition As Point
    Protected Friend myInsertOffset As Integer = 0

    ''' <summary>
    ''' Remembered size per object group ("buttons", "status", "text", "Sonstige"). It has no
    ''' initializer here and must be assigned before nextObjektSize is used.
    ''' </summary>
    <XmlIgnore()> Public nextSizes As Dictionary(Of String, Size)


    Protected Friend mySymbolischeTransparenz As eJaNein
    Protected Friend myGeraet As clsDALRETROGeraet
    Protected Friend myBeschriftung As String
    Protected Friend myHintergrundbildPreview As Bitmap

    Protected Friend myGridWidth As Integer
    Protected Friend myGridHeight As Integer
    Protected Friend myanGitterausrichten As eJaNein

    Private mycolor As Color 'Diese Property darf nicht gelöscht werden. Sie wird als Bugfix für die Verwendung von myBackcolor benoetigt.

#Region "Properties ohne Funktion"
    Protected Friend myAnzeigequelle As clsQuelle
    Protected Friend myBefehlsart As clsBefehlsart
#End Region
#Region "Quellen und Befehlsarten"
    Public Enum eQuelleDevice
        individuell
        Parent
    End Enum
    ''' <summary>
    ''' Selects whether Anzeigequelle and Befehlsart come from this container or from the parent
    ''' page. The getters test it against the raw values 0 and 1.
    ''' </summary>
    Protected Friend myQuelleDevice As eDatenQuelle

    ''' <summary>
    ''' Gate for SyncBefehlsart; while False, setting Anzeigequelle leaves Befehlsart untouched.
    ''' </summary>
    Protected Friend mySyncBefehlsart As Boolean

#End Region

#Region "Grafikobjekt-Methoden"
    <Browsable(False)>Public Overrides ReadOnly Property Editor() As clsfrmBaseEditor
        Get
            ' A new editor instance is created on every read.
            Editor = New clsfrmGrafikContainerEditor
        End Get
    End Property
#End Region


#Region "Properties"
    <Browsable(False)> Public ReadOnly Property HintergrundbildPreview() As Bitmap
        Get
            ' The preview is built lazily from the background image and cached until
            ' Hintergrundbild is set again.
            If myHintergrundbildPreview Is Nothing AndAlso Not myHintergrundbild Is Nothing Then myHintergrundbildPreview = CType(myHintergrundbild, clsDALRETROBaseBild).Preview
            Return myHintergrundbildPreview
        End Get
    End Property

    <Category("Allgemein")> Public Overridable Property Beschriftung() As String
        Get
            ' An empty caption is replaced by the current Bezeichnung and stored, so a later
            ' rename does not change an already read caption.
            If myBeschriftung = "" Then myBeschriftung = myBezeichnung
            Return myBeschriftung
        End Get
        Set(ByVal value As String)
            myBeschriftung = value
        End Set
    End Property
    <Browsable(False)> Public ReadOnly Property Geraet() As clsDALRETROGeraet
        Get
            ' Resolved once from the top of the parent chain and then cached in myGeraet. The cast
            ' requires that top object to be a clsDALRETROGeraet.
            If myGeraet Is Nothing Then
                myGeraet = CType(GetToplevelParent(), clsDALRETROGeraet)
            End If
            Return myGeraet
        End Get
    End Property

    Public Overrides Property Bezeichnung() As String
        Get
            Return myBezeichnung
        End Get
        Set(ByVal Value As String)
            Dim altwert As String = myBezeichnung
            ' An empty name is refused with message M_1024 and the old name stays. Other names are
            ' stored after special characters are replaced for file-name use.
            If Value = "" Then
                Info.ShowInfo("M_1024")
            Else
                myBezeichnung = Divers.ReplaceSonderzeichen(Value, eReplacemode.forFilename)
            End If
        End Set
    End Property
    <XmlIgnore(), Browsable(False)> Public ReadOnly Property Seitenliste() As clsTerminalElementList
        Get
            Return myParent.Seitenliste
        End Get
    End Property
    <XmlIgnore()> Public Overridable Property SeitenlisteBasis() As clsHierarchicalElementlist
        Get
            Return myParent.SeitenlisteBasis
        End Get
        Set(ByVal Value As clsHierarchicalElementlist)
            'nur zum Hierarchischen Listbox ergaenzen
        End Set
    End Property

    <Description("Hintergrundfarbe"), Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(clsTC_Color)), XmlIgnore(), AllowTransparent(False)> Public Overridable Property Hintergrundfarbe() As Color
        Get
            ' The Color is only a view of myBackcolor, which must not be Nothing. Serialization
            ' goes through XMLHintergrund, because this property is XmlIgnore.
            Return myBackcolor.toColor
        End Get
        Set(ByVal value As Color)
            myBackcolor.fromColor(value)
        End Set
    End Property
    <Browsable(False)> Public Property XMLHintergrund() As clsColorlight
        Get
            Return myBackcolor
        End Get
        Set(ByVal value As clsColorlight)
            myBackcolor = value
        End Set
    End Property

    <XmlIgnore()> Public Property Hintergrundbild() As Object
        Get
            Return myHintergrundbild
        End Get
        Set(ByVal value As Object)
            myHintergrundbild = value
            myHintergrundbildPreview = Nothing
            ' The value is cast to clsDALRETROBaseBild and marked as not using the page background.
            If Not myHintergrundbild Is Nothing Then CType(myHintergrundbild, clsDALRETROBaseBild).UseSeitenhintergrund = False
        End Set
    End Property
    <RefreshProperties(RefreshProperties.All)> Overridable Property Darstellung() As eDatenQuelle
        Get
            Return myQuelleDarstellung
        End Get
        Set(ByVal Value As eDatenQuelle)
            ' Changing the source mode rebuilds the list of visible properties;
            ' RefreshProperties.All makes the property grid reload them.
            myQuelleDarstellung = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <XmlIgnore()> Public Overridable Property Buttondarstellung() As Object
        Get
            ' In inherited mode the value comes recursively from the parent, or Nothing without a
            ' parent. Otherwise the own object is returned after its Parent is set late-bound, so
            ' myButtondarstellung must be assigned.
            If myQuelleDarstellung = eDatenQuelle.geerbt Then
                If Not myParent Is Nothing Then
                    Return myParent.Buttondarstellung
                Else : Return Nothing
                End If
            Else
                myButtondarstellung.Parent = Me
                Return myButtondarstellung
            End If
        End Get
        Set(ByVal Value As Object)
            myButtondarstellung = Value
        End Set
    End Property


    '**Die Objekte einer Gruppe (z.B. Seite, Container) werden in einer Objektliste gehalten.
    <UserLevel(UserLevelAttribute.eUserLevel.admin), XmlIgnore()> Public Property TEObjekte() As clsTEBaseObjektliste
        Get
            Return myTEObjekte
        End Get
        Set(ByVal Value As clsTEBaseObjektliste)
            myTEObjekte = Value
        End Set
    End Property

    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property GridWidth() As Integer
        Get
            Return myGridWidth
        End Get
        Set(ByVal value As Integer)
            myGridWidth = value
        End Set
    End Property

    <DefaultValue(10), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> Public Property GridHeight() As Integer
        Get
            Return myGridHeight
        End Get
        Set(ByVal value As Integer)
            myGridHeight = value
        End Set
    End Property

    <Description("Hilfsgitter zur Objektausrichtung verwenden"), Category("Editor")> Property anGitterausrichten() As eJaNein
        Get
            Return myanGitterausrichten
        End Get
        Set(ByVal Value As eJaNein)
            myanGitterausrichten = Value
        End Set
    End Property

#Region "Properties ohne Funktion"
    <DropDownSourceCollectionAttribute("AnzeigeQuelleList"), ContextdependingAttribute(), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), RefreshProperties(RefreshProperties.All), Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> Overridable Property Anzeigequelle() As clsQuelle
        Get
            ' With value 1 the own source is returned with Me as parent. With value 0 and a parent
            ' whose type name is exactly "clsSeite", the page's source is returned, and for other
            ' parents the own one.
            Select Case myQuelleDevice
                Case 1 'eQuelleDevice.Parent
                    myAnzeigequelle.Parent = Me
                    Return myAnzeigequelle
                Case 0 'eQuelleDevice.individuell
                    If Not myParent Is Nothing Then
                        If myParent.GetType.Name = "clsSeite" Then Return CType(myParent, clsDALRETROBaseSeite).Anzeigequelle
                        Return myAnzeigequelle
                    Else : Return Nothing
                    End If
                Case Else
                    MsgBox("QuelleAnzeigequelle nicht implementiert in clsDALRETROBaseseite.Anzeigequelle.get")
                    Return Nothing
            End Select


        End Get
        Set(ByVal Value As clsQuelle)
            myAnzeigequelle = Value
            ' The sync is skipped while loading, so a deserialized Befehlsart is not overwritten
            ' by a derived one.
            If myStatus <> eStatus.loading Then Me.SyncBefehlsart()
        End Set
    End Property
    <XmlIgnore(), Browsable(False)> Public ReadOnly Property AnzeigeQuelleList() As ArrayList
        Get
            Dim allQuellen As ArrayList = Nothing
            Try
                ' Any failure, such as no top-level parent or one that is not a clsGeraet, is
                ' swallowed and Nothing is returned. This gives the drop-down editor no entries.
                allQuellen = CType(GetToplevelParent, clsGeraet).DatenQuellenList

            Catch ex As Exception

            End Try
            Return allQuellen
        End Get
    End Property
    <ContextdependingAttribute(), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), RefreshProperties(RefreshProperties.All), Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), DropDownSourceCollectionAttribute("BefehlsartList"), TypeConverter(GetType(clsTC_Custom))> Overridable Property Befehlsart() As clsBefehlsart
        Get
            ' On first access the first entry of the device's command list is cloned; that list
            ' must not be empty. Without a list (no device above) myBefehlsart stays Nothing.
            If myBefehlsart Is Nothing AndAlso BefehlsartList IsNot Nothing Then myBefehlsart = BefehlsartList.Item(0).clone

            Select Case myQuelleDevice
                Case 1 'eQuelleDevice.Parent
                    If myBefehlsart IsNot Nothing Then myBefehlsart.Parent = Me
                    Return myBefehlsart
                Case 0 'eQuelleDevice.individuell
                    If Not myParent Is Nothing Then
                        If myParent.GetType.Name = "clsSeite" Then Return CType(myParent, clsDALRETROBaseSeite).Befehlsart
                        Return myBefehlsart
                    Else : Return Nothing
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
    <XmlIgnore(), Browsable(False)> Public ReadOnly Property BefehlsartList() As ArrayList
        Get
            Dim allBefehlsarten As ArrayList = Nothing
            Try
                ' Same lookup and swallowed failure as AnzeigeQuelleList, returning Nothing when
                ' no device is found.
                allBefehlsarten = CType(GetToplevelParent, clsGeraet).BefehlsartList

            Catch ex As Exception

            End Try
            Return allBefehlsarten
        End Get
    End Property
#End Region

    Public Overrides Sub FillVisiblePropsListe()
        ' Rebuilds myVisibleProps from scratch. It names only the extra properties that apply in
        ' individual mode: Buttondarstellung for the display, and Anzeigequelle plus Befehlsart
        ' for the device source.
        Dim VPListe As ArrayList = myVisibleProps
        VPListe.Clear()
        Select Case myQuelleDarstellung
            Case eDatenQuelle.geerbt
            Case eDatenQuelle.individuell
                VPListe.Add("Buttondarstellung")
        End Select
        Select Case myQuelleDevice
            Case eDatenQuelle.individuell
                VPListe.Add("Anzeigequelle")
                VPListe.Add("Befehlsart")
        End Select
        VPListe = Nothing
    End Sub

    <XmlIgnore(), Browsable(False)> Default Public Property nextObjektSize(ByVal aktobjekt As Object) As Size
        Get
            ' Objects are grouped by their lower-cased type name. The tests run in order and the
            ' last match wins: a name like "clsStatusText" contains "status" and "text" and lands
            ' in "text". An unknown group yields Size(0,0), which callers treat as "no size
            ' remembered".
            Dim Objektgruppe As String = "Sonstige"
            Dim aktSize As Size = New Size(0, 0)
            If aktobjekt.GetType.Name.ToLower.Contains("button") Then Objektgruppe = "buttons"
            If aktobjekt.GetType.Name.ToLower.Contains("status") Then Objektgruppe = "status"
            If aktobjekt.GetType.Name.ToLower.Contains("text") Then Objektgruppe = "text"
            If nextSizes.ContainsKey(Objektgruppe) Then aktSize = nextSizes.Item(Objektgruppe)
            Return aktSize
        End Get
        Set(ByVal value As Size)
            Dim Objektgruppe As String = "Sonstige"
            If aktobjekt.GetType.Name.ToLower.Contains("button") Then Objektgruppe = "buttons"
            If aktobjekt.GetType.Name.ToLower.Contains("status") Then Objektgruppe = "status"
            If aktobjekt.GetType.Name.ToLower.Contains("text") Then Objektgruppe = "text"
            ' The setter adds the group on first use and overwrites it afterwards.
            If nextSizes.ContainsKey(Objektgruppe) Then
                nextSizes.Item(Objektgruppe) = value
            Else
                nextSizes.Add(Objektgruppe, value)
            End If
        End Set
    End Property

    Public Function NextObjektBounds(ByVal aktbounds As Rectangle, ByVal aktobjekt As Object) As Rectangle

        ' A zero size means nothing is remembered for this object's group yet. The object's
        ' current size is then stored and used for this and later objects of that group.
        Dim aktSize As Size = nextObjektSize(aktobjekt)
        If aktSize.Equals(New Size(0, 0)) Then
            nextObjektSize(aktobjekt) = aktbounds.Size
            aktSize = aktbounds.Size
        End If
        Dim newbounds As Rectangle = New Rectangle(nextObjektPosition.X, nextObjektPosition.Y, aktSize.Width, aktSize.Height)

        ' Each axis advances by 20 and wraps back to 20 if the object would overrun the display.
        ' Example: position (250,50), size 80x40, display 320x240 gives bounds (250,50,80,40);
        ' newX 270+80=350>320 becomes 20, newY becomes 70.
        Dim newX As Integer = nextObjektPosition.X + 20
        If newX + aktSize.Width > Geraet.Hardware.Display.Width Then newX = 20
        nextObjektPosition.X = newX

        Dim newY As Integer = nextObjektPosition.Y + 20
        If newY + aktSize.Height > Geraet.Hardware.Display.Height Then newY = 20
        nextObjektPosition.Y = newY

        Return newbounds
    End Function

    Public Overloads Function AddObject(ByVal newObjektList As Object, ByVal newPosition As Point) As Boolean
        Dim tmpObjekt As Object = Nothing
        myStatus = eStatus.ischanged
        ' A list (exact type clsTEBaseObjektliste or a type named clsTEObjektliste) is inserted as
        ' clones. Any other object is inserted itself.
        If newObjektList.GetType Is GetType(clsTEBaseObjektliste) Or newObjektList.GetType.Name = "clsTEObjektliste" Then
            Dim gruppierMDrawIDs As New ArrayList

            For Each newObjekt As Object In newObjektList
                newObjekt.parent = Me
                tmpObjekt = newObjekt.clone
                With tmpObjekt
                    tmpObjekt.parent = Me
                    tmpObjekt.mdraw = MDraw
                    tmpObjekt.mdrawid = -1
                    tmpObjekt.SetNewBezeichnung()



                    ' The Tag holds the name of the container the source was last inserted into
                    ' (set a few lines below). When pasting again into the same container, the
                    ' group size is reset, the clone is shifted by myInsertOffset, and the source
                    ' takes the clone's bounds so a further paste starts from there.
                    If tmpObjekt.Tag = myBezeichnung Then
                        Me(newObjekt) = New Size(0, 0)
                        tmpObjekt.Move(myInsertOffset, myInsertOffset)

                        newObjekt.begrenzung.bounds = tmpObjekt.begrenzung.bounds
                    End If
                    newObjekt.Tag = myBezeichnung
                    ' Files the object depends on are copied from the device's template path into
                    ' the device's "Dateien" folder.
                    tmpObjekt.copyDependingfiles(Geraet.Vorlagenpfad, Geraet.Basispfad & "\Dateien")

                End With
                Try
                    tmpObjekt.updatelook()
                    ' The drawing ID current after updatelook is collected, so that every inserted
                    ' clone can be selected together after the loop.
                    gruppierMDrawIDs.Add(MDraw.Current)
                    ' In a TE_DALRETRO_CE.clsSeite the clones go to the front of the object list. Other
                    ' containers append them.
                    Select Case Me.GetType().FullName
                        Case "TE_DALRETRO_CE.clsSeite"
                            TEObjekte.Insert(0, tmpObjekt)
                        Case Else
                            TEObjekte.Add(tmpObjekt)
                    End Select

                Catch ex As Exception
                    ' A failure stops at once with False. Clones added in earlier iterations stay
                    ' in the list.
                    Return False
                End Try
            Next
            For Each gruppierID As Integer In gruppierMDrawIDs
                MDraw.Current = gruppierID
                MDraw.ObjSelected = True
            Next
            ' Only the last clone's properties are shown.
            Divers.ShowObjektProps(tmpObjekt, False)
            Return True
        Else
            ' A single object is not cloned; it is reparented, renamed and appended as is.
            tmpObjekt = newObjektList
            With tmpObjekt
                tmpObjekt.parent = Me
                tmpObjekt.mdraw = MDraw
                tmpObjekt.mdrawid = -1
                tmpObjekt.SetNewBezeichnung()
                If tmpObjekt.Tag = myBezeichnung Then
                    ' An object already tagged with this container gets cascaded bounds from
                    ' NextObjektBounds instead of its own position.
                    tmpObjekt.begrenzung.bounds = Me.NextObjektBounds(tmpObjekt.begrenzung.bounds, tmpObjekt)
                End If
                tmpObjekt.copyDependingfiles(Geraet.Vorlagenpfad, Geraet.Basispfad & "\Dateien")
            End With
            Try
                tmpObjekt.updatelook()
                TEObjekte.Add(tmpObjekt)
                Divers.ShowObjektProps(tmpObjekt, False)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function
    Public Overloads Function AddObject(ByVal newObjektList As Object) As Boolean
        ' Inserts at the current cascade position.
        Return AddObject(newObjektList, nextObjektPosition)

    End Function

    Protected Friend Sub SyncBefehlsart()
        If mySyncBefehlsart Then
            Dim aktAnzeigeQuelle As clsQuelle = Me.Anzeigequelle
            If Not aktAnzeigeQuelle Is Nothing Then
                ' Only an LCN source is synchronized. It produces a new LCN command type aimed at
                ' the source's module and segment, assigned through the Befehlsart setter.
                If TypeOf aktAnzeigeQuelle Is clsQuelleLCN Then
                    Dim myLCNBefehlsart As New clsBefehlsartLCN
                    With myLCNBefehlsart
                        .LCNZiel = clsBefehlsartLCN.eBefehlsartLCNZiel.Modul
                        .Modul = CType(aktAnzeigeQuelle, clsQuelleLCN).Modul
                        .Segment = CType(aktAnzeigeQuelle, clsQuelleLCN).Segment
                    End With
                    Me.Befehlsart = myLCNBefehlsart
                End If
            End If
        End If
    End Sub
    Public Overrides Sub SetNewBezeichnung()
        ' The name combines the object type with the device's next page number and is made
        ' file-name safe. This needs a device at the top of the parent chain.
        myBezeichnung = Divers.ReplaceSonderzeichen(myObjekttyp & "_" & Geraet.NextSeitenNummer, eReplacemode.forFilename)
    End Sub
    Public Function NextObjektnummer() As Integer
        Return Geraet.NextButtonNummer
    End Function


#End Region

#Region "Metadraw"
    Public Overrides Sub UpdateLook()
        ' Nothing is drawn without a MetaDraw instance. Otherwise the base drawing runs first,
        ' then the designer-mode preview is loaded as a bitmap picture and given the logical
        ' bounds. The resulting current drawing ID is kept in myMDrawID.
        If Not myMDraw Is Nothing Then
            With myMDraw
                MyBase.UpdateLook()
                PreviewCreatemode = ePreviewCreatemode.Designer
                myMDraw.LoadPicture(Me.Preview(), WELRONEX.MetaDraw.PictureSource.Picture, WELRONEX.MetaDraw.PictureType.Bitmap)
                .ObjSetBounds(myBegrenzung.Bounds, WELRONEX.MetaDraw.CoordType.Logic)
                myMDrawID = .Current
                .BackColor = Farbe_transparent
                .BackStyle = WELRONEX.MetaDraw.BackStyle.Opaque
            End With
        End If
    End Sub

    ''' <summary>
    ''' Empty hook that Save calls before marking the container saved; derived types can override
    ''' it.
    ''' </summary>
    Public Overridable Overloads Sub UpdateLookEx()
    End Sub

#End Region

#Region "Grunddaten"
    Public Overloads Overrides Function Save() As Boolean
        ' Only unsaved containers do work. They save up the parent chain and then mark themselves
        ' saved; the result is True in every case.
        If myStatus <> GlobalKonstsVars.eStatus.issaved Then
            UpdateLookEx()
            If Not myParent Is Nothing Then myParent.save()
            myStatus = GlobalKonstsVars.eStatus.issaved
        End If
        Return True
    End Function
#End Region

#Region "allgemein"


    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
        ' The filter is set to all groups so that enumeration covers every child.
        TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle
        Try

            For Each aktObjekt As clsGrafikObjekt In myTEObjekte
                aktObjekt.Parent = Me
                aktObjekt.CopyDependingFiles(SrcPfad, DestPfad)
            Next

        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
        If Not myHintergrundbild Is Nothing Then myHintergrundbild.CopyDependingFiles(SrcPfad, DestPfad)
    End Sub
#End Region

#Region "Vererbung"
#End Region


    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten is passed ByRef, so the caller's variable receives the new "Container" element.
        ' Each fixed field becomes a child element with a localized "local" attribute, followed by
        ' one node per child object.
        Knoten = XMLDoc.CreateElement("Container")

        Dim myNode As System.Xml.XmlNode = XMLDoc.CreateElement("Bezeichnung")
        Call Divers.AddAttribute2XMLNode(myNode, "local", myLocalizer.localize("Bezeichnung", ""))
        myNode.InnerText = myBezeichnung
        Knoten.AppendChild(myNode)

        myNode = XMLDoc.CreateElement("Beschreibung")
        Call Divers.AddAttribute2XMLNode(myNode, "local", myLocalizer.localize("Beschreibung", ""))
        myNode.InnerText = myBeschreibung
        Knoten.AppendChild(myNode)

        myNode = XMLDoc.CreateElement("TerminalID")
        Call Divers.AddAttribute2XMLNode(myNode, "local", myLocalizer.localize("TerminalID", ""))
        myNode.InnerText = CStr(myTerminalID)
        Knoten.AppendChild(myNode)

        For Each aktTEObjekt As clsGrafikObjekt In myTEObjekte
            aktTEObjekt.Parent = Me
            Knoten.AppendChild(aktTEObjekt.toXMLDoc(XMLDoc, Nothing))
        Next aktTEObjekt
        Return Knoten
    End Function

    ''' <summary>
    ''' Every child gets Me as parent before renaming, since SetNewBezeichnung reaches the device
    ''' through the parent chain.
    ''' </summary>
    Public Sub RenameObjects()
        For Each aktTEObjekt As clsGrafikObjekt In myTEObjekte
            aktTEObjekt.Parent = Me
            aktTEObjekt.SetNewBezeichnung()
        Next aktTEObjekt
    End Sub
    Public Sub FitToRaster(ByVal Raster As Size)
        For Each aktTEObjekt As clsGrafikObjekt In myTEObjekte
            ' A child whose own raster exceeds 1 in either dimension snaps to that raster. A child
            ' with raster 1x1 or smaller snaps to the given one. Example: Objektraster 5x1 uses
            ' 5x1, and 1x1 uses Raster.
            If (aktTEObjekt.Objektraster.Height > 1) Or (aktTEObjekt.Objektraster.Width > 1) Then
                aktTEObjekt.Begrenzung.FitToRaster(aktTEObjekt.Objektraster)
            Else : aktTEObjekt.Begrenzung.FitToRaster(Raster)
            End If
        Next aktTEObjekt
    End Sub

    Public Overrides Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean
        Dim toVersion As Single = Version
        ' The loop lifts myVersion to Version in a single pass; Quelle is not read.
        While myVersion < toVersion
            If myVersion < toVersion Then myVersion = toVersion
        End While

    End Function

End Class
