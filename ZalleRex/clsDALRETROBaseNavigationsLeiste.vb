' Implements a navigation bar graphic object that keeps an ordered list of target page names and
' holds one navigation button per page. Assigning Seitenliste triggers Fillbuttonliste. The base
' version of that method does nothing, so buttons are only rebuilt where a subclass overrides it,
' typically by calling the protected overload with a concrete button type. SetButtonpositionen
' then sizes the buttons and places them inside the bar's bounds. Save renames the buttons and
' copies their style. toXMLDoc writes the bar as a "Nav" node. Buttondarstellung reads the
' parent's style or the bar's own style, depending on NavLeistedarstellung.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization

Public Class clsDALRETROBaseNavigationsLeiste
    Inherits clsGrafikObjekt

#Region "Declarations"
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLageNavLeiste
        vertikal
        horizontal
    End Enum
    ''' <summary>
    ''' SetButtonpositionen branches on this value to choose between a row layout (horizontal) and a
    ''' bottom-up column layout (vertikal).
    ''' </summary>
    Protected Friend myAusrichtung As eLageNavLeiste = eLageNavLeiste.horizontal
    ''' <summary>
    ''' Both constructors create this list, so Count can be read in validate and SetButtonpositionen
    ''' unless the Seitenliste setter later stores Nothing here.
    ''' </summary>
    Protected Friend mySeitenliste As ArrayList
    ''' <summary>
    ''' Declared as Object, so Count, the indexer, Add and the button members are resolved at run
    ''' time. Its runtime type is also reused to create the replacement list in Fillbuttonliste.
    ''' </summary>
    Protected Friend myButtonliste As Object
    Protected Friend myButtonDarstellung As Object
    Private myButtonstyle As String
    ''' <summary>
    ''' The setter of aktiveSeite turns an empty string into this marker, so that path never stores
    ''' an empty value.
    ''' </summary>
    Protected Friend myaktiveSeite As String = AKTIVESEITEAUTO
    Protected Friend Const AKTIVESEITEAUTO As String = "(auto)"
    ''' <summary>
    ''' The gap between neighbouring buttons, in the same units as Begrenzung. It is subtracted once
    ''' per gap when the button size is computed.
    ''' </summary>
    Protected Friend myButtonAbstand As Integer = 20
    Protected Friend myQuelleButtondarstellung As eDALRETROQuelleButtonDarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil
    ''' <summary>
    ''' This is a lower limit on the computed button width and height. When there are many pages in
    ''' a small bar, buttons stay at least this size and can then extend past the bar's bounds.
    ''' </summary>
    Protected Const MinButtonWidth As Integer = 5
    Protected Const MinButtonHeight As Integer = 5
#End Region

#Region "Initialisierungen"
    ''' <summary>
    ''' Both constructors set the same object group, layer, file extension and empty page list. This
    ''' one passes the caller's type name to the base instead of this class's name.
    ''' </summary>
    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton

        myEbene = clsTEObjekt.eEbenen.Steuerung
        FileEndungDefault = ".nav"

        mySeitenliste = New ArrayList
    End Sub
    Public Sub New()
        MyBase.New(GetType(clsDALRETROBaseNavigationsLeiste).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.Touchbutton

        myEbene = clsTEObjekt.eEbenen.Steuerung
        FileEndungDefault = ".nav"

        mySeitenliste = New ArrayList
    End Sub
#End Region

#Region "Look"

    ''' <summary>
    ''' Only individuell mode exposes Buttondarstellung as a visible property; Seitenstil leaves the
    ''' list empty. The NavLeistedarstellung setter calls this so the editor refreshes.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myQuelleButtondarstellung
                Case eDALRETROQuelleButtonDarstellung.individuell
                    .Add("Buttondarstellung")
                Case eDALRETROQuelleButtonDarstellung.Seitenstil
            End Select
        End With
    End Sub
#End Region

#Region "Verhalten"
    Public Overridable Sub Fillbuttonliste()

    End Sub

    ''' <summary>
    ''' Builds a new list that follows the order of Seitenliste. For each page, every existing
    ''' button with that target is kept and renamed, and a new button is created if none matches.
    ''' Buttons whose page is gone are dropped. Example: pages A,B with existing buttons B,C give a
    ''' new A, then the old B; C is removed.
    ''' </summary>
    Protected Friend Sub Fillbuttonliste(ByVal Buttontyp As Type)
        ' The runtime type of the current list needs a parameterless constructor, and
        ' myButtonliste must already be set.
        Dim myNewButtonliste As Object = Activator.CreateInstance(myButtonliste.GetType())

        Dim buttonNeu As Object
        Dim Found As Boolean
        Dim Zielseite As String
        Found = False
        Zielseite = ""
        For i As Integer = 0 To mySeitenliste.Count - 1
            Found = False
            Zielseite = CStr(mySeitenliste.Item(i))
            For k As Integer = 0 To myButtonliste.Count - 1
                If myButtonliste(k).zielseite = Zielseite Then
                    myButtonliste(k).Bezeichnung = Me.myBezeichnung & "_" & myButtonliste(k).Zielseite
                    myNewButtonliste.Add(myButtonliste(k))
                    Found = True
                End If
            Next
            If Not Found Then
                ' Buttontyp must implement iBENavigationsbutton and derive from
                ' clsDALRETROBaseTouchbutton, or the casts below fail.
                buttonNeu = Activator.CreateInstance(Buttontyp)
                With CType(buttonNeu, Interfaces.iBENavigationsbutton)
                    .Zielseite = Zielseite
                End With
                With CType(buttonNeu, clsDALRETROBaseTouchbutton)
                    .Beschriftung = Zielseite
                    .Bezeichnung = Me.myBezeichnung & "_" & Zielseite
                    ' New buttons start by taking their look from the page style rather than their
                    ' own.
                    .QuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil
                End With
                myNewButtonliste.Add(buttonNeu)
            End If
        Next
        ' The list is swapped only at the end, so the loop above reads the old list throughout.
        myButtonliste = myNewButtonliste
    End Sub

    Public Overrides Sub UpdateLook()
        Dim bounds As New Rectangle(0, 0, Me.myBegrenzung.Breite, Me.myBegrenzung.Hoehe)
        Dim hbmp As Bitmap = Nothing

        ' Without a MetaDraw object nothing is drawn. Otherwise the base update runs first, then
        ' the bar's preview at its own size is loaded as a transparent picture.
        If myMDraw IsNot Nothing Then
            With myMDraw
                MyBase.UpdateLook()
                hbmp = Me.Preview(bounds.Size)
                .LoadPicture(hbmp, WELRONEX.MetaDraw.PictureSource.Picture)
                .BackColor = Farbe_transparent
                .BackStyle = WELRONEX.MetaDraw.BackStyle.Transparent
                .ObjSetBounds(Me.myBegrenzung.Bounds)
                MDrawID = .Current
            End With
        End If
        ' The preview bitmap is disposed after LoadPicture has received it.
        If hbmp IsNot Nothing Then hbmp.Dispose()
    End Sub

    Private Function CreatePreview(ByVal Zustand As clsDALRETROBaseTouchbutton.eButtonState) As Bitmap
        Dim bounds As New Rectangle(New Point(0, 0), Me.myBegrenzung.Bounds.Size)
        Return Me.Preview(bounds.Size)
    End Function
#End Region

#Region "Buttonliste"
    <Editor(GetType(clsStringSelector), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.DropDownSourceCollectionAttribute("SeitenlisteBasis", False, True)> _
    Public Property Seitenliste() As ArrayList
        Get
            Return mySeitenliste
        End Get
        Set(ByVal Value As ArrayList)
            mySeitenliste = Value
            ' Changing the pages rebuilds the buttons at once. Positions are not recalculated
            ' until SetButtonpositionen is called.
            Fillbuttonliste()
        End Set
    End Property

    <Xml.Serialization.XmlIgnoreAttribute()> _
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property Buttonliste() As clsTEBaseObjektliste
        Get
            ' The cast fails if the stored list is not a clsTEBaseObjektliste.
            Return CType(myButtonliste, clsTEBaseObjektliste)
        End Get
        Set(ByVal Value As clsTEBaseObjektliste)
            myButtonliste = Value
        End Set
    End Property

    <XmlIgnore()> _
    <Browsable(False)> _
    Public ReadOnly Property Palette() As clsPalette
        Get
            ' Reads the palette through myParent, so a parent must be assigned.
            Palette = CType(myParent.Palette, clsPalette)
        End Get
    End Property
#End Region

#Region "Verwaltung"
    <Category("Format")> _
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <BE_Attribute.PropertyOrderAttribute("A")> _
    Public Property NavLeistedarstellung() As eDALRETROQuelleButtonDarstellung
        Get
            Return myQuelleButtondarstellung
        End Get
        Set(ByVal Value As eDALRETROQuelleButtonDarstellung)
            myQuelleButtondarstellung = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Buttondarstellung() As Object
        Get
            ' In Seitenstil mode the parent's style is returned. Otherwise the bar's own style
            ' gets this bar as its Parent first. The setter always stores into the bar's own
            ' field, whatever the mode.
            If myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil Then
                Return myParent.Buttondarstellung
            Else
                myButtonDarstellung.Parent = Me
                Return myButtonDarstellung
            End If
        End Get
        Set(ByVal Value As Object)
            myButtonDarstellung = Value
        End Set
    End Property

    <Category("Format")> _
    <BE_Attribute.PropertyOrderAttribute("D")> _
    Public Property Buttonabstand() As Integer
        Get
            Return myButtonAbstand
        End Get
        Set(ByVal Value As Integer)
            myButtonAbstand = Value
        End Set
    End Property

    <Category("Format")> _
    <BE_Attribute.PropertyOrderAttribute("C")> _
    Public Property Ausrichtung() As eLageNavLeiste
        Get
            Return myAusrichtung
        End Get
        Set(ByVal Value As eLageNavLeiste)
            myAusrichtung = Value
        End Set
    End Property

    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.DropDownSourceCollectionAttribute("Seitenliste", False, True)> _
    Public Property aktiveSeite() As String
        Get
            Return myaktiveSeite
        End Get
        Set(ByVal Value As String)
            If Value = "" Then
                myaktiveSeite = AKTIVESEITEAUTO
            Else
                myaktiveSeite = Value
            End If
        End Set
    End Property

    <XmlIgnore()> _
    <Browsable(False)> _
    Public ReadOnly Property SeitenlisteBasis() As ArrayList
        'liefert alle Seiten des zugeordneten Terminals zurück
        'diese sind alle Buttons, die keine Untermenüeinträge beginnend mit <--- --- --- sind.
        Get
            ' Returns Nothing when there is no parent. Returns an empty list when the parent has
            ' no page list.
            If myParent IsNot Nothing Then
                Dim neusl As New ArrayList
                If myParent.Seitenliste IsNot Nothing Then
                    For Each c As clsTerminalElement In myParent.Seitenliste
                        If Left(c.Text, 1) <> "<" Then
                            neusl.Add(c.Text)
                        End If
                    Next
                End If
                Return neusl
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Aktionen"

    ''' <summary>
    ''' Horizontal example: width 500, four pages, gap 20 gives (500-60)/4 = 110, so X offsets are
    ''' 0, 130, 260 and 390. Vertical buttons are stacked from the bottom up. Example: height 300,
    ''' three pages, gap 20 gives a height of 87 after CInt rounding, with Y offsets 213, 106 and
    ''' -1.
    ''' </summary>
    Public Sub SetButtonpositionen()
        Dim aktButton As clsDALRETROBaseTouchbutton = New clsDALRETROBaseTouchbutton
        Dim buttonHoehe As Integer = 0
        Dim buttonBreite As Integer = 0
        ' With no pages, width and height stay 0, and every button in the list is set to that
        ' size.
        If mySeitenliste.Count > 0 Then
            Select Case myAusrichtung
                Case eLageNavLeiste.horizontal
                    buttonBreite = CInt((CDbl(Me.myBegrenzung.Breite - ((mySeitenliste.Count - 1) * myButtonAbstand))) / mySeitenliste.Count)
                    If buttonBreite < MinButtonWidth Then buttonBreite = MinButtonWidth
                    buttonHoehe = Me.myBegrenzung.Hoehe

                Case eLageNavLeiste.vertikal
                    buttonHoehe = CInt((CDbl(Me.myBegrenzung.Hoehe - ((mySeitenliste.Count - 1) * myButtonAbstand))) / mySeitenliste.Count)
                    If buttonHoehe < MinButtonHeight Then buttonHoehe = MinButtonHeight
                    buttonBreite = Me.myBegrenzung.Breite
                Case Else
                    MsgBox("nicht implementierter Zustand in clsDALRETRONavLeiste.toXML")
            End Select
        End If

        ' The index comes from the button list, not the page list, so the layout follows button
        ' order.
        For i As Integer = 0 To myButtonliste.Count - 1
            aktButton = CType(myButtonliste(i), clsDALRETROBaseTouchbutton)
            With aktButton
                .Begrenzung.Breite = buttonBreite
                .Begrenzung.Hoehe = buttonHoehe

                Select Case myAusrichtung
                    Case eLageNavLeiste.horizontal
                        .Begrenzung.YPos = Me.myBegrenzung.YPos
                        .Begrenzung.XPos = Me.myBegrenzung.XPos + i * (buttonBreite + myButtonAbstand)
                    Case eLageNavLeiste.vertikal
                        ' Begrenzung.Hoehe here is the buttonHoehe just assigned above. Index 0
                        ' sits at the bottom edge of the bar.
                        .Begrenzung.YPos = Me.myBegrenzung.YPos + Me.myBegrenzung.Hoehe - buttonHoehe - i * (.Begrenzung.Hoehe + myButtonAbstand)
                        .Begrenzung.XPos = Me.myBegrenzung.XPos
                End Select
            End With

        Next
    End Sub
#End Region

    ''' <summary>
    ''' Before the base save, each button is renamed to the bar name plus "_" plus its target. In
    ''' individuell mode each button also gets its own Clone of the bar's style instead of a shared
    ''' instance.
    ''' </summary>
    Public Overrides Function Save() As Boolean
        For Each iwert As Object In myButtonliste
            iwert.Bezeichnung = Me.myBezeichnung & "_" & iwert.Zielseite
            If myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.individuell Then
                iwert.Buttondarstellung = myButtonDarstellung.Clone
            End If
        Next
        Return MyBase.Save()
    End Function

#Region "Prüfung"
    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        validate = eValidateResult.ok
        ' An empty page list is logged and reported as a warning; otherwise the result stays ok.
        If mySeitenliste.Count = 0 Then
            aktlog.log("M_1084", clsLog.eLogEintragsTyp.Warnung, Me)
            Return eValidateResult.Warnung
        End If
    End Function
#End Region

#Region "Transport"
    ''' <summary>
    ''' Creates a "Nav" element if none is passed in. It appends Bezeichnung, Beschreibung, a fixed
    ''' Beschriftung "NavGroup" and Zielseite, each with a localized "local" attribute.
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As Xml.XmlDocument, ByRef Knoten As Xml.XmlNode) As Xml.XmlNode
        Dim classname As String = Me.GetType().Name
        Dim aktButton As Interfaces.iBENavigationsbutton

        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Nav")

        Dim ChildNode As Xml.XmlNode
        ChildNode = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(classname & ".Bezeichnung", ""))
        ChildNode.InnerText = myBezeichnung
        Knoten.AppendChild(ChildNode)

        ChildNode = XMLDoc.CreateElement("Beschreibung")
        AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize("Beschreibung", ""))
        ChildNode.InnerText = myBeschreibung
        Knoten.AppendChild(ChildNode)

        ChildNode = XMLDoc.CreateElement("Beschriftung")
        AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(classname & ".Beschriftung", ""))
        ChildNode.InnerText = "NavGroup"
        Knoten.AppendChild(ChildNode)

        ChildNode = XMLDoc.CreateElement("Zielseite")
        AddAttribute2XMLNode(ChildNode, "local", myLocalizer.localize(classname & ".Zielseite", ""))
        ' Joins the targets with commas in button order, so buttons for A, B, C give "A,B,C". Each
        ' element must implement iBENavigationsbutton, or the loop variable conversion fails.
        For Each aktButton In myButtonliste
            If ChildNode.InnerText.Length > 0 Then ChildNode.InnerText = ChildNode.InnerText & ","
            ChildNode.InnerText = ChildNode.InnerText & aktButton.Zielseite
        Next
        Knoten.AppendChild(ChildNode)

        Return Knoten
    End Function
#End Region
End Class
