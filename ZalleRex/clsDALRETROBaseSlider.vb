' Stores touch-slider settings (number of ranges and orientation) on top of clsGrafikObjekt and
' draws the slider by loading a preview bitmap into the attached MetaDraw element. UpdateLook
' calls the base update, takes the preview, restores the stored size, loads the bitmap and sizes
' the element to it. Clone gives the copy its own Begrenzung and marks it saved.
Imports System.ComponentModel
Imports BE_Attribute
''' <summary>klasse beinhaltet die eigenschaften für einen touch-slider
''' sollte auch als basisklasse für andere slider-Typen verwendet werden können
''' </summary>
''' <remarks></remarks>
<Serializable()> _
<VersionAttribute(1.0)> _
Public Class clsDALRETROBaseSlider
    Inherits clsGrafikObjekt

    ''' <summary>
    ''' Default of five ranges; the setter accepts any integer without a range check.
    ''' </summary>
    Protected Friend myAnzahlBereiche As Integer = 5
    Protected Friend myLage As eLageSlider = eLageSlider.horizontal


    ''' <summary>
    ''' Both constructors place the slider in the Touchbutton group on the Steuerung layer.
    ''' </summary>
    Sub New()
        MyBase.New(GetType(clsDALRETROBaseSlider).FullName)
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        Me.myEbene = eEbenen.Steuerung
    End Sub


    Sub New(ByVal Typname As String)
        MyBase.new(Typname)
        Me.ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton
        Me.myEbene = eEbenen.Steuerung
    End Sub

    Public Overrides Function ToString() As String
        Return myBezeichnung
    End Function

    Public Overrides Sub UpdateLook()
        Dim myBoundsreal As Rectangle
        Dim Vorschau As System.Drawing.Bitmap = Nothing
        ' Width and height are captured before MyBase.UpdateLook and Preview run and written back
        ' afterwards, so whatever those calls do to Begrenzung's size does not remain.
        myBoundsreal = New Rectangle(0, 0, myBegrenzung.Breite, myBegrenzung.Hoehe)
        If Not myMDraw Is Nothing Then
            With myMDraw
                MyBase.UpdateLook()
                Vorschau = Me.Preview
                myBegrenzung.Hoehe = myBoundsreal.Height
                myBegrenzung.Breite = myBoundsreal.Width
                .LoadPicture(Vorschau, WELRONEX.MetaDraw.PictureSource.Picture)
                ' The element keeps Begrenzung's top-left corner but takes the bitmap's pixel
                ' size; with Begrenzung at (10,20) and a 180x40 preview, the element bounds become
                ' (10,20,180,40).
                .ObjSetBounds(New Rectangle(myBegrenzung.Bounds.Left, myBegrenzung.Bounds.Top, Vorschau.Width, Vorschau.Height), WELRONEX.MetaDraw.CoordType.Pixels)
                ' Records the element MetaDraw now reports as current as this slider's ID.
                Me.MDrawID = .Current
            End With
        End If
        ' With no MetaDraw attached, nothing is drawn and Vorschau stays Nothing.
        If Vorschau IsNot Nothing Then
            Vorschau.Dispose()
        End If
    End Sub

    Public Overrides Function Clone() As Object
        Dim newObjekt As Object = New Object
        ' MemberwiseClone makes a shallow copy that shares every reference field with the
        ' original; only Begrenzung is replaced with its own clone.
        newObjekt = MemberwiseClone()
        newObjekt.Begrenzung = myBegrenzung.Clone()
        newObjekt.Status = GlobalKonstsVars.eStatus.issaved

        Return newObjekt
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Return MyBase.validate(aktlog)
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        ' Leaves the visible-property list empty for this type.
        myVisibleProps.Clear()
        With myVisibleProps
        End With
    End Sub

    Public Property AnzahlBereiche() As Integer
        Get
            Return myAnzahlBereiche
        End Get
        Set(ByVal Value As Integer)
            myAnzahlBereiche = value
        End Set
    End Property

    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLageSlider
        horizontal = 0
        vertikal = 1
    End Enum

    Public Property Lage() As eLageSlider
        Get
            Return myLage
        End Get
        Set(ByVal Value As eLageSlider)
            myLage = Value
        End Set
    End Property
End Class
