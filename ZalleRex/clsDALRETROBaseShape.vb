Imports WELRONEX.MetaDraw
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml.Serialization
Imports BE_Attribute

''' <summary>
''' Basis-Klasse für alle Grafikobjekte
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsDALRETROBaseShape
    Inherits clsGrafikObjekt

#Region "Member-Deklaration"
    ' allgemeine eigenschaften
    Protected friend myForecolor As clsColorlight
    Protected Friend myFramecolor As clsColorlight

    'spezielle für diese klasse
    Protected Friend myShapeTyp As eShapeTypen
    ''' <summary>
    ''' Default line runs from (10,10) to (100,100) until coordinates are read from MetaDraw.
    ''' </summary>
    Protected Friend myStartpunkt As New clsTEPoint(10, 10)
    Protected Friend myEndpunkt As New clsTEPoint(100, 100)


    Protected Friend myRahmen As Integer
#End Region

    ''' <summary>
    ''' das Begrenzungsobjekt ist bei Strich und Poly Eigenschaft des Punkteobjekts,
    ''' das myt den Koordinaten beschrieben wird. 
    ''' Arbeitet mit den relativen, umzurechnenden Punktekoordinaten.
    ''' </summary>
    ''' <value>as clsObjektBegrenzung</value>
    ''' <returns>CLs>objektBegrenzung</returns>
    ''' <remarks></remarks>
    <ContextdependingAttribute()> _
    Public Overrides Property Begrenzung() As clsObjektBegrenzung
        Get
            Return myBegrenzung
        End Get
        Set(ByVal Value As clsObjektBegrenzung)
            ' Setting the bounds also re-reads the start and end points from the MetaDraw element.
            ' The getter returns the stored object directly.
            MyBase.Begrenzung = Value
            SetStartEndpunktLinie()
        End Set
    End Property


    ''' <summary>Referenz auf das zum Objekt DC-Element gehörende oder als Flaggschiff
    ''' für das Bild dienende MetaDraw-Element auf dem TouchEditor-Formular</summary>
    ''' <remarks></remarks>
    <XmlIgnore()> _
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Public Overrides Property MDraw() As WELRONEX.MetaDraw.MetaDraw
        Get
            Return myMDraw
        End Get
        Set(ByVal value As WELRONEX.MetaDraw.MetaDraw)
            myMDraw = value
        End Set
    End Property


#Region "weitere Eigenschaften"
    ''' <summary>
    ''' Typ des Grafikobjekts Linie/Polygon..., Art der Füllung
    ''' </summary>
    ''' <value>eShapeTypen</value>
    ''' <returns>eShapeTypen</returns>
    ''' <remarks></remarks>
    <RefreshProperties(RefreshProperties.All)> _
    Public Property ShapeTyp() As eShapeTypen
        Get
            Return myShapeTyp
        End Get
        Set(ByVal Value As eShapeTypen)
            myShapeTyp = Value
            ' Changing the type changes which properties are visible, and RefreshProperties.All
            ' makes the grid reload them.
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <Description("Objekttyp")> _
    <Category("Allgemein")> _
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.user)> _
    Public Overrides ReadOnly Property Objekttyp() As String
        Get
            Dim myConv As New clsTC_Enum(GetType(eShapeTypen))
            Return myConv.ToLocalString(myShapeTyp, True)
        End Get
    End Property

    <TypeConverter(GetType(clsTC_Color))> _
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <Category("Format")> _
    <XmlIgnore()> <ContextdependingAttribute()> _
    Public Overridable Property Linienfarbe() As Color
        Get
            ' Linienfarbe and Vordergrund both read and write myForecolor, so they are one colour:
            ' it is shown as Linienfarbe for lines and as Vordergrund otherwise. The Color
            ' properties are XmlIgnore and are stored through XMLVordergrund and XMLRahmenfarbe.
            Return myForecolor.toColor
        End Get
        Set(ByVal Value As Color)
            myForecolor.fromColor(Value)
        End Set
    End Property
    <ContextdependingAttribute()> _
    Public Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal value As Integer)
            myRahmen = value
        End Set
    End Property

    <TypeConverter(GetType(clsTC_Color))> _
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <Category("Format")> _
    <XmlIgnore()> <ContextdependingAttribute()> _
    Public Overridable Property Rahmenfarbe() As Color
        Get
            Return myFramecolor.toColor
        End Get
        Set(ByVal Value As Color)

            myFramecolor.fromColor(Value)
        End Set
    End Property

    <Browsable(False)> _
    Public Overridable Property XMLRahmenfarbe() As clsColorlight
        Get
            Return myFramecolor
        End Get
        Set(ByVal Value As clsColorlight)
            myFramecolor = Value
        End Set
    End Property

    <XmlIgnore()> _
    <TypeConverter(GetType(clsTC_Color))> _
    <Editor(GetType(clsColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <Category("Format")> <ContextdependingAttribute()> _
    Public Overridable Property Vordergrund() As Color
        Get
            Return myForecolor.toColor
        End Get
        Set(ByVal Value As Color)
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

    ''' <summary>
    ''' Startpunkt, entspricht dem Punkt oben links beim Rechteck,...
    ''' </summary>
    ''' <value>ClsTEPoint</value>
    ''' <returns>ClsTEPoint</returns>
    ''' <remarks></remarks>
    <ContextdependingAttribute()> <PropertyOrder("P1")> _
    Public Property Startpunkt() As clsTEPoint
        Get
            ' Returns the stored point, not a copy, so changing it changes the shape.
            Return myStartpunkt
        End Get
        Set(ByVal Value As clsTEPoint)
            myStartpunkt = Value
        End Set
    End Property

    ''' <summary>
    ''' Endpunkt, entspricht dem Punkt unten rechts beim Rechteck,...
    ''' </summary>
    ''' <value>ClsTEPoint</value>
    ''' <returns>ClsTEPoint</returns>
    ''' <remarks></remarks>
    <PropertyOrder("P2")> <ContextdependingAttribute()> _
    Public Property Endpunkt() As clsTEPoint
        Get
            Return myEndpunkt
        End Get
        Set(ByVal Value As clsTEPoint)
            myEndpunkt = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid and effectively read-only, because the setter discards the value.
    ''' </summary>
    <Browsable(False)> _
    Public Overrides Property Beschreibung() As String
        Get
            Return myBeschreibung
        End Get
        Set(ByVal value As String)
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

    ''' <summary>
    ''' Values are implicitly 0 to 4 and are passed straight to MetaDraw AddObject as the object
    ''' type, so reordering or inserting members changes what gets created.
    ''' </summary>
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eShapeTypen
        Line
        Rectangle
        FilledRectangle
        Ellipse
        FilledEllipse
    End Enum

#End Region

    Sub New()
        MyBase.New(GetType(clsDALRETROBaseShape).FullName)
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        myForecolor = New clsColorlight(Color.Blue)
        myFramecolor = New clsColorlight(Color.Blue)
        ' Only the parameterless constructor sets the ".grp" file extension; the Typname
        ' constructor keeps the base default.
        Me.FileEndungDefault = ".grp"
        Me.myEbene = clsTEObjekt.eEbenen.Hintergrund

        myRahmen = 0
    End Sub


    Sub New(ByVal Typname As String)
        MyBase.new(Typname)
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        myForecolor = New clsColorlight(Color.Blue)
        myFramecolor = New clsColorlight(Color.Blue)
        Me.myEbene = clsTEObjekt.eEbenen.Hintergrund

        myRahmen = 0
    End Sub

    ''' <summary>
    ''' Lines move their two points, while every other type moves its bounds instead, so a line's
    ''' bounds are not shifted here.
    ''' </summary>
    Public Overrides Sub Move(ByVal deltaX As Integer, ByVal DeltaY As Integer)
        Select Case myShapeTyp
            Case eShapeTypen.Line
                myStartpunkt.X += deltaX
                myStartpunkt.Y += DeltaY
                myEndpunkt.X += deltaX
                myEndpunkt.Y += DeltaY
            Case Else
                myBegrenzung.XPos += deltaX
                myBegrenzung.YPos += DeltaY
        End Select
    End Sub

    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myShapeTyp
                Case eShapeTypen.Line
                    .Add("Linienfarbe")
                    .Add("Startpunkt")
                    .Add("Endpunkt")
                Case Else
                    .Add("Vordergrund")
                    .Add("Begrenzung")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Clamps both points into 0..PicWidth and 0..PicHeight. With PicWidth 200, X 250 becomes 200
    ''' and X -5 becomes 0. Requires myMDraw to be set.
    ''' </summary>
    Private Sub CheckLineBounds()
        With myStartpunkt
            ' check punkt1
            If .X > myMDraw.PicWidth Then
                .x = myMDraw.PicWidth
            End If
            If .X < 0 Then
                .x = 0
            End If

            If .Y > myMDraw.PicHeight Then
                .y = myMDraw.PicHeight
            End If
            If .Y < 0 Then
                .y = 0
            End If
        End With
        With myEndpunkt
            ' check punkt2
            If .X > myMDraw.PicWidth Then
                .x = myMDraw.PicWidth
            End If
            If .X < 0 Then
                .x = 0
            End If
            If .Y > myMDraw.PicHeight Then
                .y = myMDraw.PicHeight
            End If
            If .Y < 0 Then
                .y = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' wenn Objekt aus DB-File kommt, dann ist die Parametrierung der Linien SO:
    ''' obere linke ecke: Array1 rechte ecke: Array2. Array mit x/y
    ''' 
    ''' 11.08.08 sorgt im LineObjekt dafür, dass der dort startpunkt der links/oben ist.
    ''' der Endpunkt ist dann eben der untere Punkt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetStartEndpunktLinie()
        Dim Punktanzahl As Integer
        Dim shapetop As Point
        Dim shapebottom As Point
        If Not Me.MDraw Is Nothing Then
            With myMDraw
                ' Any exception is swallowed, leaving whatever points were already assigned.
                Try
                    Punktanzahl = .ObjGetParams(0, 0, CoordType.Pixels)

                    ' Only acts when the first parameter of the current MetaDraw element is 2.
                    ' Points are read in device pixels.
                    If Punktanzahl = 2 Then
                        shapetop = .ObjGetParams(0, 1, CoordType.Pixels)(0)
                        shapebottom = .ObjGetParams(1, 1, CoordType.Pixels)(0)

                        ' Orders the points so the start is the left one. When X is equal,
                        ' MetaDraw's order is kept.
                        If shapetop.X > shapebottom.X Then
                            myStartpunkt = New clsTEPoint(shapebottom)
                            myEndpunkt = New clsTEPoint(shapetop)
                        Else
                            myStartpunkt = New clsTEPoint(shapetop)
                            myEndpunkt = New clsTEPoint(shapebottom)
                        End If
                        ' Bounds gegen Bildgrösse checken
                        CheckLineBounds()

                        ' Flips Y against the picture height after clamping, so results stay
                        ' within 0..PicHeight. With PicHeight 300, Y 50 becomes 250.
                        myStartpunkt.Y = myMDraw.PicHeight - myStartpunkt.Y
                        myEndpunkt.Y = myMDraw.PicHeight - myEndpunkt.Y
                    End If

                Catch ex As Exception

                End Try


            End With
        End If
    End Sub

    ''' <summary>
    '''Generiert ein neues Grafikobjekt, fügt es in den MetaDraw-Grafik-DC ein
    ''' setzt die parameter für neue objekte, übergibt die bounds an Basisobjekt
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CreateNewGraphics()
        With myMDraw
            ' Adds the element at the object's bounds and records MetaDraw's current element as
            ' this object's ID. myMDraw must be set, or this throws.
            .AddObject(myShapeTyp, myBegrenzung.Bounds)
            myMDrawID = .Current
        End With
    End Sub

	Public Overrides Sub SetNewBezeichnung()
	End Sub

    Public Overrides Function Clone() As Object

        Dim clonedObj As Object = MyBase.clone
        With clonedObj
            ' Gives the copy its own colour and point objects, so editing the copy does not
            ' change the original.
            .XMLVordergrund = myForecolor.Clone
            .XMLRahmenfarbe = myFramecolor.Clone
            .Startpunkt = New clsTEPoint(myStartpunkt.X, myStartpunkt.Y)
            .Endpunkt = New clsTEPoint(myEndpunkt.X, myEndpunkt.Y)
        End With
        Return clonedObj

    End Function

End Class
