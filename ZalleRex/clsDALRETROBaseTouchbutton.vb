' A serializable touch button graphic object that draws its caption as a bitmap through a button
' style object (Buttondarstellung). The style comes either from the parent, which is the page
' style, or from a copy held by the button itself. UpdateLook renders the normal-state image, may
' save it to the device's temp folder, may reduce it to the parent palette, and loads it into the
' MetaDraw drawing. Validate merges base, style and name-uniqueness results, using a name list
' held by the top-level parent. Changing the style source rebuilds the visible property list.
Option Explicit On

Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ZalleRex.divers
Imports WELRONEX.MetaDraw
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports BE_Attribute
Imports ZalleRex.GlobalKonstsVars

<Serializable()> _
<VersionAttribute(1.1)> _
<DefaultPropertyAttribute("Beschriftung")> _
Public Class clsDALRETROBaseTouchbutton
    Inherits clsGrafikObjekt

    ''' <summary>
    ''' Caption text, which starts as the "(Text)" placeholder; the Bezeichnung setter replaces it
    ''' only while the placeholder is still in place.
    ''' </summary>
    Protected Friend myBeschriftung As String
    ''' <summary>
    ''' Seitenstil makes the Buttondarstellung getter read the parent's style on every access;
    ''' individuell makes it use myButtondarstellung.
    ''' </summary>
    Protected Friend myQuelleButtondarstellung As eDALRETROQuelleButtonDarstellung
    ''' <summary>
    ''' Only read when the source is individuell, and filled lazily with a clone of the parent's
    ''' style.
    ''' </summary>
    Protected Friend myButtondarstellung As Object
    Protected Friend myIsActive As eJaNein
    Private Const DefaultButtonBeschriftung As String = "(Text)"

    ''' <summary>
    ''' Passes its own full type name to the base class. Both constructors set the same defaults:
    ''' placeholder caption, page style, inactive, touchbutton group, control layer and ".stb"
    ''' extension.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(clsDALRETROBaseTouchbutton).FullName)
        Me.myBeschriftung = DefaultButtonBeschriftung
        Me.myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil
        Me.myIsActive = eJaNein.nein
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        Me.myEbene = clsTEObjekt.eEbenen.Steuerung
        Me.FileEndungDefault = ".stb"

    End Sub

    ''' <summary>
    ''' Lets derived types pass their own type name; keep these defaults in step with the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        Me.myBeschriftung = DefaultButtonBeschriftung
        Me.myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil
        Me.myIsActive = eJaNein.nein
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        Me.myEbene = clsTEObjekt.eEbenen.Steuerung
        Me.FileEndungDefault = ".stb"
    End Sub

    Public Overrides Function ToString() As String
        Return Me.myBezeichnung

    End Function


    ''' <summary>
    ''' Renders with an explicit size, text, state and representation, and keeps the result in
    ''' myPreview. With page style the button needs a parent, or there is no style to render with.
    ''' </summary>
    Public Overloads Function Preview(ByVal Previewsize As Size, _
                                 ByVal Text As String, _
                                 ByVal State As eButtonState, _
                                 ByVal Darstellung As eTouchButtonDarstellung _
                                 ) As Bitmap

        Me.myPreview = Me.Buttondarstellung.Preview(Previewsize, Text, State, Darstellung)
        Return Me.myPreview

    End Function

    ''' <summary>
    ''' Uses the current bounds size and caption in the normal state; unlike the overload, the
    ''' result is not stored in myPreview.
    ''' </summary>
    Public Overrides Function Preview() As Bitmap
        Return CType(Buttondarstellung.Preview(myBegrenzung.Bounds.Size, _
                           Me.myBeschriftung, _
                           eButtonState.normal), Bitmap)
    End Function

    ''' <summary>
    ''' statt jedesmal den Button sofort zu speichern, wird als Filename die Bezeichnung des Buttons plus "_q" in das temp-verzeichnis gespeichert 
    ''' </summary>
    Public Overrides Sub UpdateLook()
        ' The rendered bitmap belongs to this method and is disposed at the end, after MetaDraw
        ' has loaded it.
        Dim normalPreview As Bitmap = Nothing
        ' The size is captured before the base UpdateLook runs, so it can be restored afterwards.
        Dim rect As Rectangle = New Rectangle(0, 0, Me.myBegrenzung.Breite, Me.myBegrenzung.Hoehe)
        Dim ParentGeraet As clsGeraet
        Dim aktMDraw As WELRONEX.MetaDraw.MetaDraw

        'allow pixelgenaues Arbeiten
        If Not Me.myMDraw Is Nothing Then
            aktMDraw = Me.myMDraw

            MyBase.UpdateLook()
            normalPreview = CType(Buttondarstellung.Preview(rect.Size, _
                                                     Me.myBeschriftung, _
                                                     eButtonState.normal), Bitmap)

            ' Only for user levels above 4, the preview is written to Basispfad\temp\ under the
            ' name converted by ReplaceSonderzeichen plus "_q.png". The folder is created on
            ' demand, and the top-level parent must be a clsGeraet for the cast to succeed.
            If aktUserlevel > 4 Then
                ParentGeraet = CType(Me.GetToplevelParent(""), clsGeraet)

                If Not Directory.Exists(ParentGeraet.Basispfad & "\temp\") Then _
                    Directory.CreateDirectory(ParentGeraet.Basispfad & "\temp\")
                normalPreview.Save(ParentGeraet.Basispfad & "\temp\" & _
                                    ReplaceSonderzeichen(Me.myBezeichnung, eReplacemode.forFilename) & "_q.png", _
                                    System.Drawing.Imaging.ImageFormat.Png)

            End If


            ' Restores the width and height captured before the base call.
            Me.myBegrenzung.Hoehe = rect.Height
            Me.myBegrenzung.Breite = rect.Width

            'allow Quantizing 
            If Me.ReduceColors Then
                ' The quantizer is built from the parent palette for this call only and cleared
                ' afterwards. The unquantized bitmap is disposed only when Quantize returned a
                ' different object, so the bitmap still in use is never disposed.
                Me.myPalettequantizer = New ImageManipulation.PaletteQuantizer( _
                                        CType(Me.myParent.Palette, System.Collections.ArrayList))

                Dim quantizedPreview As Bitmap = CType(Me.myPalettequantizer.Quantize(normalPreview), Bitmap)
                If Not quantizedPreview Is normalPreview Then normalPreview.Dispose()
                normalPreview = quantizedPreview

                Me.myPalettequantizer = Nothing
            End If


            ' The position comes from Begrenzung, but the size comes from the rendered bitmap; the
            ' current MetaDraw element is stored in MDrawID.
            aktMDraw.LoadPicture(normalPreview, PictureSource.Picture)

            aktMDraw.ObjSetBounds(New Rectangle( _
                                    myBegrenzung.Bounds.Left, myBegrenzung.Bounds.Top, _
                                    normalPreview.Width, normalPreview.Height _
                                    ), CoordType.Pixels)
            Me.MDrawID = CInt(aktMDraw.Current)
            aktMDraw = Nothing
        End If

        ' normalPreview is only set when myMDraw existed, so without a drawing nothing is rendered
        ' or disposed.
        If Not normalPreview Is Nothing Then normalPreview.Dispose()

    End Sub


    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so Begrenzung is copied separately. The style is
    ''' copied only when individual; page-style clones keep reading the parent's style. The clone is
    ''' marked as saved.
    ''' </summary>
    Public Overrides Function Clone() As Object

        Dim aktclass As New Object

        aktclass = MyBase.MemberwiseClone

        With aktclass
            .Begrenzung = myBegrenzung.Clone

            If myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.individuell Then _
                        .Buttondarstellung = Buttondarstellung.Clone
        End With

        aktclass.Status = eStatus.issaved

        Return aktclass


    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        Dim evr As eValidateResult = eValidateResult.ok
        Dim aktliste As ArrayList

        evr = MyBase.validate(aktlog)

        ' Results are flags combined with Or, so warnings from the base, the style and the name
        ' check accumulate.
        evr = evr Or eValidateResult.ok Or Me.Buttondarstellung.validate(aktlog)


        'Buttonbezeichnung muss eindeutig sein
        aktliste = CType(GetToplevelParent("").Buttonbezeichnungen, ArrayList)

        'ist Buttonliste schon vorhanden? 
        If Not aktliste Is Nothing Then
            ' The list held by the top-level parent fills up as buttons validate. The first button
            ' with a name adds it, and each later button with the same Bezeichnung logs warning
            ' M_1068 with its position. When the list is Nothing, the check is skipped.
            If aktliste.Contains(myBezeichnung) Then

                aktlog.log("(Pos." & _
                            Me.myBegrenzung.XPos & "," & Me.myBegrenzung.YPos & ")", _
                            "M_1068", clsLog.eLogEintragsTyp.Warnung, Me)

                'Status auf Warnung setzen
                evr = evr Or eValidateResult.Warnung

            Else
                aktliste.Add(Me.myBezeichnung)
            End If
        End If

        Return evr

    End Function


    ''' <summary>
    ''' Update sämtlicher Objekt-spezifischen Properties im myvisibleProps-Array
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        ' Rebuilt from scratch, so Buttondarstellung is listed only while the style source is
        ' individuell.
        Me.myVisibleProps.Clear()

        With Me.myVisibleProps
            If Me.myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.individuell Then
                .Add("Buttondarstellung")
            End If
        End With
    End Sub

#Region "Property Subs/Functions"

    <DescriptionAttribute("Bezeichnung")> _
    <CategoryAttribute("Allgemein")> _
    Public Overrides Property Bezeichnung() As String
        Get
            Return Me.myBezeichnung
        End Get
        Set(ByVal Value As String)
            myBezeichnung = Value
            ' For example, a new button named "Start" gets the caption "Start". After that the
            ' caption no longer equals the placeholder, so later renames leave it unchanged.
            If Me.myBeschriftung = DefaultButtonBeschriftung Then _
                        Me.myBeschriftung = Me.myBezeichnung
        End Set
    End Property

    <DropDownSourceCollection("Geraetestrings", False, False)> _
    <CategoryAttribute("Beschriftung")> _
    <EditorAttribute(GetType(clsStringlistEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Beschriftung() As String
        Get
            Return Me.myBeschriftung
        End Get
        Set(ByVal Value As String)
            myBeschriftung = Value
        End Set
    End Property

    <BrowsableAttribute(False)> _
    <XmlIgnore()> _
    Public ReadOnly Property Geraetestrings() As ArrayList
        Get
            ' Device strings from the parent's parent, used as the drop-down source of
            ' Beschriftung.
            Return myParent.parent.GeraeteStrings
        End Get
    End Property

    <XmlIgnore()> _
    Public Property Buttondarstellung() As Object

        Get
            ' With page style, every read returns the parent's shared style object and sets its
            ' parent to this button, so that object points to whichever button read it last.
            ' Without a parent, the getter returns Nothing.
            If Me.myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil Then
                If Not Me.myParent Is Nothing Then
                    Buttondarstellung = Me.myParent.buttondarstellung
                    Buttondarstellung.parent = Me
                    Return Buttondarstellung
                Else
                    Return Nothing
                End If
            Else
                ' With individual style, the first read clones the parent's style, so later edits
                ' do not affect the page style.
                If Me.myButtondarstellung Is Nothing AndAlso Not Me.myParent Is Nothing Then _
                    Me.myButtondarstellung = Me.myParent.buttondarstellung.Clone
                myButtondarstellung.Parent = Me
                Return Me.myButtondarstellung
            End If

        End Get

        Set(ByVal Value As Object)
            Me.myButtondarstellung = Value
        End Set
    End Property

    ''' <summary>
    ''' noch nicht gültig, getrennte Funktion in LookupTable für Button-Level 
    ''' </summary>
    <UserLevel(UserLevelAttribute.eUserLevel.admin)> _
    Public Property isActive() As eJaNein
        Get
            Return Me.myIsActive
        End Get
        Set(ByVal Value As eJaNein)
            Me.myIsActive = Value
        End Set
    End Property

    ''' <summary>
    ''' gibt an, ob der Button die eigene Buttondarstellung verwendet oder Seitenstil
    ''' </summary>
    <CategoryAttribute("Format")> _
    <RefreshPropertiesAttribute(RefreshProperties.All)> _
    Public Property QuelleButtondarstellung() As eDALRETROQuelleButtonDarstellung
        Get
            Return Me.myQuelleButtondarstellung
        End Get
        Set(ByVal Value As eDALRETROQuelleButtonDarstellung)
            Me.myQuelleButtondarstellung = Value
            ' Refreshes the visible properties so the property grid, which refreshes all
            ' properties, shows or hides Buttondarstellung.
            Me.FillVisiblePropsListe()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' States passed to Preview; UpdateLook and the parameterless Preview render only normal.
    ''' </summary>
    Public Enum eButtonState
        normal = 1
        pressed = 2
        active = 3
    End Enum

End Class
