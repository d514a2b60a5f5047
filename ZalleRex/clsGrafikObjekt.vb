' Base graphic object of a page: it keeps its position and size in a clsObjektBegrenzung, along
' with editing flags and a link to a MetaDraw store plus the ID of its picture there. Save
' refreshes the picture through UpdateLook, which selects myMDrawID in MDraw and falls back to
' CreateNewGraphics, and then saves the parent. Setting Parent copies the display size of the
' top-level container or device into the bounds. toXML writes the object as a Static element for
' the device passed in, and Preview, Editor and StartSimpleEditor are overridable hooks.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml.Serialization
Imports WELRONEX.MetaDraw
Imports BE_Attribute
Imports BE_Attribute.UserLevelAttribute
Imports WELRONEX.MetaDraw.PictureSource
Imports Interfaces

Imports GlobalKonstsVars


<Serializable()> _
Public Class clsGrafikObjekt
    Inherits clsTEObjekt
    Implements Interfaces.IBEConvertToGTMCEXML

    Protected Friend mySize As Size
    Protected Friend myObjektraster As Size
    Protected Friend myPosition As Point
    ''' <summary>
    ''' Created in the constructor, so Move, toXML and Preview can use it without a null check
    ''' unless a caller later assigns Nothing through Begrenzung.
    ''' </summary>
    Protected Friend myBegrenzung As clsObjektBegrenzung
    Protected Friend mySichtbarkeit As eSichtbarkeit
    Protected Friend myEbene As eEbenen
    Protected Friend myresizeable As Boolean
    Protected Friend mymoveable As Boolean
    Protected Friend mydeletable As Boolean

    Protected Friend myMDraw As MetaDraw
    ''' <summary>
    ''' Index of this object's picture inside myMDraw; UpdateLook selects it and CreateNewGraphics
    ''' replaces it with the index of a newly loaded picture.
    ''' </summary>
    Protected Friend myMDrawID As Long

    Protected Friend myPreview As Bitmap
    Protected Friend myPalettequantizer As ImageManipulation.PaletteQuantizer

    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        ' The bounds exist from construction on; Parent later fills in their Displaysize.
        myBegrenzung = New clsObjektBegrenzung
    End Sub

    ''' <summary>
    ''' These XmlIgnore fields are left out when the object is written with XmlSerializer, so they
    ''' keep their defaults after loading.
    ''' </summary>
    <XmlIgnore()> Public ReduceColors As Boolean
    <XmlIgnore()> Public SymbolischeTransparenz As Boolean
    <XmlIgnore()> Public PreviewCreatemode As ePreviewCreatemode
    <XmlIgnore()> Public FileEndungDefault As String

    Public Const maxRahmen As Integer = 5

    Public Enum ePreviewCreatemode
        Designer
        Device
    End Enum

#Region "Properties"
    <XmlIgnore()> _
    <System.ComponentModel.Category("Allgemein")> _
    <UserLevel(eUserLevel.admin)> _
    <System.ComponentModel.Description("Darstellungsebene")> _
    Public Property Ebene() As eEbenen
        Get
            Return myEbene
        End Get
        Set(ByVal Value As eEbenen)
            myEbene = Value
        End Set
    End Property

    <XmlIgnore()> _
    <UserLevel(eUserLevel.admin)> _
    Public Overridable Property MDraw() As MetaDraw
        Get
            Return myMDraw
        End Get
        Set(ByVal value As MetaDraw)
            myMDraw = value
        End Set
    End Property

    <XmlIgnore()> _
    <System.ComponentModel.Category("Allgemein")> _
    <System.ComponentModel.Description("ObjektID innerhalb der Seite")> _
    <UserLevel(eUserLevel.admin)> _
    Public Property MDrawID() As Long
        Get
            Return myMDrawID
        End Get
        Set(ByVal Value As Long)
            myMDrawID = Value
        End Set
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <UserLevel(eUserLevel.admin)> _
    <System.ComponentModel.Description("gibt an ob ein Objekt in der Größe änderbar ist")> _
    Public Overridable Property resizeable() As Boolean
        Get
            Return myresizeable
        End Get
        Set(ByVal Value As Boolean)
            myresizeable = Value
        End Set
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <UserLevel(eUserLevel.admin)> _
    <System.ComponentModel.Description("gibt an ob ein Objekt löschbar ist")> _
    Public Overridable Property deletable() As Boolean
        Get
            Return mydeletable
        End Get
        Set(ByVal Value As Boolean)
            mydeletable = Value
        End Set
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <System.ComponentModel.Description("Äussere Begrenzung des Objekts")> _
    Public Overridable Property Begrenzung() As clsObjektBegrenzung
        Get
            Return myBegrenzung
        End Get
        Set(ByVal Value As clsObjektBegrenzung)
            myBegrenzung = Value
        End Set
    End Property

    <System.ComponentModel.Category("Allgemein")> _
    <UserLevel(eUserLevel.admin)> _
    <System.ComponentModel.Description("gibt an ob ein Objekt verschiebbar ist")> _
    Public Overridable Property moveable() As Boolean
        Get
            Return mymoveable
        End Get
        Set(ByVal Value As Boolean)
            mymoveable = Value
        End Set
    End Property


    <UserLevel(eUserLevel.admin)> _
    Public ReadOnly Property Objektraster() As Size
        Get
            Return myObjektraster
        End Get
    End Property


#End Region

    Public Overridable ReadOnly Property Editor() As clsfrmBaseEditor
        Get
            ' Each read builds a new editor instance, so callers should keep the returned object
            ' rather than read the property twice.
            Return New clsfrmDefaultEditor
        End Get
    End Property

    Public Overrides Function Save() As Boolean
        ' Only unsaved objects do work: the picture is refreshed before the parent is saved, and
        ' the status is set afterwards, so calling Save again does nothing until the status
        ' changes.
        If Not myStatus = GlobalKonstsVars.eStatus.issaved Then
            Call UpdateLook()
            If Not myParent Is Nothing Then
                myParent.save()
            End If
            myStatus = GlobalKonstsVars.eStatus.issaved
        End If
        ' The result is True on both paths; failures inside UpdateLook or the parent's save
        ' surface as exceptions, not as False.
        Return True
    End Function

#Region "XML-Spooling"
    Public Overridable Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML

        Dim myxmlnode As System.Xml.XmlNode
        Dim mynewxmlnode As System.Xml.XmlNode
        Dim myTerminalbitmap As clsTerminalBitmap
        Dim doc As System.Xml.XmlDocument

        ' aktKnoten is used only for its owner document; the new element is returned, not
        ' appended, so the caller must attach it.
        doc = aktKnoten.OwnerDocument

        myxmlnode = doc.CreateElement("Static")
        AddAttribute2XMLNode(myxmlnode, "ID", CStr(ID))

        mynewxmlnode = doc.CreateElement("File")
        mynewxmlnode.InnerText = myDateiname
        myxmlnode.AppendChild(mynewxmlnode)

        mynewxmlnode = doc.CreateElement("Location")
        AddAttribute2XMLNode(mynewxmlnode, "X", CStr(myBegrenzung.XPos))
        ' X comes from XPos but Y from Bounds.Top, so the two coordinates are read through
        ' different members of the bounds.
        AddAttribute2XMLNode(mynewxmlnode, "Y", CStr(myBegrenzung.Bounds.Top))
        myxmlnode.AppendChild(mynewxmlnode)

        ' für alte Versionen der Terminalsoftware muss das bmp jetzt separat angeführt werden.

        ' The build metadata after "+" (as in "1.0.0+abc123") is no part of the version.
        If New Version(Application.ProductVersion.Split("+"c)(0)) < New Version("3.2.63") Then
            ' With an empty file name no bitmap entry is added, even for older terminal versions.
            ' For example, a ProductVersion of "3.2.60+abc" becomes 3.2.60, which is below 3.2.63,
            ' so BitmapID and BitmapTransparencyKey are written when myDateiname is set.
            If myDateiname <> "" Then
                mynewxmlnode = doc.CreateElement("BitmapID")
                myTerminalbitmap = New clsTerminalBitmap(myDateiname, myBegrenzung.Bounds.Size, clsTerminalBitmap.eBildTyp.Jpeg, GlobalKonstsVars.Farbe_transparent)
                ' Geraet is late-bound, so it must expose a Terminalbitmaps member with an Add
                ' method at run time; the value that Add returns becomes the BitmapID text.
                mynewxmlnode.InnerText = Geraet.Terminalbitmaps.Add(myTerminalbitmap)
                myxmlnode.AppendChild(mynewxmlnode)

                mynewxmlnode = doc.CreateElement("BitmapTransparencyKey")
                myxmlnode.AppendChild(New clsColorlight(GlobalKonstsVars.Farbe_transparent).toXML(mynewxmlnode, 0, Geraet))
            End If
        End If
        toXML = myxmlnode

    End Function
#End Region


    Public Overridable Sub UpdateLook()

        ' Allgemein sollen einmal erstellte Grafiken nicht verändert werden. Daher im Allgemeinen nur
        ' neue Grafiken erzeugen.

        If Not (myMDraw Is Nothing) Then
            With myMDraw
                Try
                    ' Assigning the stored ID selects that picture; the object reads Current back
                    ' afterwards and treats a value below 10 as a reason to load a new picture.
                    .Current = myMDrawID
                    If .Current < 10 Then CreateNewGraphics()
                Catch ex As NullReferenceException
                    CreateNewGraphics()
                Catch ex As Runtime.InteropServices.SEHException
                    CreateNewGraphics()
                End Try
            End With
        End If

    End Sub

    Public Overrides Function Clone() As Object
        Dim myClone As New Object
        ' MemberwiseClone copies fields shallowly, so the bounds and VisibleProps are cloned below
        ' to keep the copy's geometry independent; MDraw, the preview bitmap and the other
        ' references stay shared with the original.
        myClone = Me.MemberwiseClone()

        With myClone
            .Begrenzung = Me.myBegrenzung.Clone()
            .VisibleProps = Me.myVisibleProps.Clone
        End With

        ' The copy starts as saved, so its first Save does not refresh its picture or save its
        ' parent.
        myClone.Status = GlobalKonstsVars.eStatus.issaved

        Return myClone
    End Function

    Public Overridable Sub Move(ByVal deltaX As Integer, ByVal DeltaY As Integer)

        ' Negative deltas move left or up; for example, XPos 100 with deltaX -20 gives 80.
        myBegrenzung.XPos += deltaX
        myBegrenzung.YPos += DeltaY

    End Sub

    Public Overridable Sub CreateNewGraphics()
        ' notfound.bmp must exist in the application directory or reading it throws. It is read
        ' through File, which follows the backslash path on Mono too. MDraw must not be Nothing here.
        Dim newBitmap As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(KonfigLokal.Anwendungsverzeichnis & "notfound.bmp")))
        With Me.MDraw
            .LoadPicture(newBitmap, Picture)
            ' The new picture's index is kept, so the next UpdateLook selects it instead of
            ' creating yet another one.
            myMDrawID = .Current
        End With

    End Sub

#Region "Overrides"
    <System.ComponentModel.Browsable(False)> _
    <XmlIgnore()> _
    Public Overrides Property Parent() As Object
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            myParent = Value
            ' Die Darstellungsgrenzen werden bis nach ganz oben vererbt.

            Dim ParentSeite = GetToplevelParent("clsGrafikObjektContainer")
            If ParentSeite Is Nothing AndAlso TypeOf GetToplevelParent() Is clsGeraet Then ParentSeite = GetToplevelParent()
            If Not ParentSeite Is Nothing Then
                ' Only a type whose direct base class is clsBaseGrafikObjektContainer takes its
                ' Breite and Hoehe; any other parent found supplies hardware.display, which must
                ' then exist on it at run time.
                If ParentSeite.GetType.BaseType Is GetType(clsBaseGrafikObjektContainer) Then
                    myBegrenzung.Displaysize = New Size(ParentSeite.Begrenzung.Breite, ParentSeite.Begrenzung.Hoehe)
                ElseIf Not ParentSeite Is Nothing Then
                    myBegrenzung.Displaysize = ParentSeite.hardware.display
                End If
            End If

        End Set
    End Property

#End Region

    Public Overridable Function Preview() As Bitmap
        ' The parameterless overload previews at the object's current bounds size.
        Return Me.Preview(myBegrenzung.Bounds.Size)
    End Function

    Public Overridable Function Preview(ByVal Previewsize As Size) As Bitmap
        ' The base class returns a 1×1 bitmap whatever size is asked for; derived classes override
        ' this to draw real content.
        Return New Bitmap(1, 1)
    End Function

    Public Overridable Sub StartSimpleEditor()
    End Sub

End Class
