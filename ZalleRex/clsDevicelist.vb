Imports System.ComponentModel
''' <summary>
''' Description of clsDeviceList. delegiere alle Funktionen von ArrayList mit Filterfunkionalität, muss die Klasse erweitert werden.
''' Muß auch ITypeDescriptor implementieren, weill ansonsten die Collection des Typs ClsdeviceNET_Collection nur generisch angezeigt wird und keine Kategorie und keine Control korrekt angezeigt werden. 
''' wahrscheinlich weil die Proeprty parent nur im Basisobjekt eingefügt wird, in der Abgeleiteten Klasse aber nicht.
''' Das deligieren funkioniert über Interfaces und MemberwiseClone. Da in ArrayList alle Menmberfunktionen Virtual sind reicht das aus. Wird die Klasse abgeleitet sind die Methoden der Listenklasse automatisch überschrieben.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
<System.ComponentModel.Editor(GetType(clsDevicelistEditor), GetType(System.Drawing.Design.UITypeEditor))> _
<ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class clsDevicelist
    Inherits ArrayList
    Implements ComponentModel.ICustomTypeDescriptor
    Implements Interfaces.iBEvalidateable
    'speichert den aktuell eingestellten Dateityp als Enum
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eDevicetype
        ''' <summary>
        ''' alle turns filtering off. Values count up from 0 in declaration order, and only Debug is
        ''' fixed at 99, so inserting a member renumbers the ones after it.
        ''' </summary>
        alle
        System
        Serialdevice
        LCNKonverter
        IRTrans
        StandardCom
        SMS_MC35
        EXTRON
        Touch
        MonitorNational
        Netzwerk
        Xantech
        Niles
        Debug = 99
    End Enum
    Private myFilter As eDevicetype = eDevicetype.alle
    Public Parent As Object

    Private mylocalizer As clsLocalizer = GetLocalizer(Me.GetType.Namespace)
    ''GetComponentName, GetClassName, GetAttributes, GetEditor, GetConverter, GetEvents, GetProperties, GetPropertyOwner, låsst alle Eigenschaften anzeigen.
    ''IFiltereditor dort wird Devicetyp geprüft
    Public Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        ' All members pass True for noCustomTypeDesc, so TypeDescriptor reads the class metadata
        ' directly instead of calling back into this descriptor, which would recurse.
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal Editorbasetype As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, Editorbasetype, True)
    End Function

    Public Function GetEvents(ByVal att() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, att, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    ''' <summary>
    ''' Each entry yielded by the filtered enumerator becomes one grid row. Of the list's own
    ''' properties, only Filter is added, and only for users above Standardanwender, so Count,
    ''' Capacity and similar never appear.
    ''' </summary>
    Public Function GetProperties(ByVal att() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim aktPDC As New PropertyDescriptorCollection(Nothing)
        Dim i As Integer
        Dim _instanz As Object
        Dim akt As PropertyDescriptor
        Dim PropColl As System.ComponentModel.PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, att, True)
        For Each _instanz In Me
            akt = New clsPD_CollElement(_instanz)
            aktPDC.Add(akt)
        Next
        For i = 0 To PropColl.Count - 1
            akt = PropColl(i)
            If aktUserlevel > GlobalKonstsVars.eUserLevel.user Then
                If akt.Name = "Filter" Then aktPDC.Add(akt)
            End If
        Next
        Return aktPDC
    End Function

    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Return GetProperties(Nothing)
    End Function

    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
    ''' <summary>
    ''' Indexed Property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>hier muß immer eine deviceliste auf die Ansichten bezogen werden. Wird ansonsten beim verschieben eines Devices die Devicliste in den Editper geladen
    ''' und dann durch OK überschrieben, sind deie Devices ansonstex entelnt. DEre Index stimmt dann nicht mehr</remarks>
    Default Public Overrides Property Item(ByVal index As Integer) As Object
        Get
            ' Every read copies the list's Parent into the element through late binding, so each
            ' non-Nothing element must have a writable Parent member. This indexer ignores Filter.
            If Not MyBase.Item(index) Is Nothing Then
                'hier einmal parent setzen.
                MyBase.Item(index).Parent = Parent
            End If
            Return MyBase.Item(index)
        End Get
        Set(ByVal Value As Object)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' fungiert als standard Enumerator, der bei der standartproperty item als SUCHE drüber geht.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FilteredItem(ByVal index As Integer) As Object
        Get
            ' Walks the filtered enumerator index+1 steps, so index 0 is the first matching entry
            ' and the cost grows linearly. An index at or beyond the filtered count, or a negative
            ' one, leaves Current reading outside the list, so it throws.
            Dim ms As IEnumerator = Me.GetEnumerator
            ms.Reset()
            Do Until index < 0
                ms.MoveNext()
                index -= 1
            Loop
            ' Current already reads through the overridden Item, which has set Parent.
            ms.Current.parent = Parent 'Kommt das hier vor? wenn ja, ist noch ne falsche Referenz im Speicher
            Return ms.Current
        End Get
    End Property

    ''' <summary>
    ''' setzt den Filtertyp. kommt eigentlichvon Filtereditor dort wird devicetype geprüft
    ''' </summary>
    ''' <value></value>
    ''' <returns>eDevicetype</returns>
    ''' <remarks></remarks>
    <ComponentModel.RefreshPropertiesAttribute(ComponentModel.RefreshProperties.All)> _
    Public Property Filter() As eDevicetype
        Get
            Return myFilter
        End Get
        Set(ByVal Value As eDevicetype)
            ' Only stores the value. RefreshProperties.All makes the grid re-query GetProperties,
            ' so the rows follow the new filter.
            myFilter = Value
        End Set
    End Property

    Public Overrides Function GetEnumerator() As System.Collections.IEnumerator
        ' The enumerator keeps the filter value in effect when it is created, so a later Filter
        ' change does not affect it.
        Return New clsTEObjektEnumerator(myFilter, Me)
    End Function
    ''' <summary>
    ''' override ist benötigt da auch in basis arrayklasse gesucht werden kann. Count wird sonst über MyBase.Count konkret in Eigenschaft aufgerufen
    ''' bei UDPManager.StopConnections wäre das sonst problematisch
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Overrides ReadOnly Property Count() As Integer
        Get
            ' Count reports only the entries matching Filter, while Item and MyBase index all
            ' entries. With three entries of which one matches, Count is 1 but Item(0) to Item(2)
            ' all stay valid. Loops over the real entries must therefore use
            ' MyBase.ToArray.Length, never Count.
            Dim aktAnzahl As Integer = 0
            Dim i As Integer
            Dim aktdevice As Object
            Select Case myFilter
                Case eDevicetype.alle
                    aktAnzahl = MyBase.ToArray.Length
                    'es werden hier ensprechende geräte hinzugefügt.
                Case eDevicetype.Serialdevice 'spezielle Behandlung für Serielle Devices
                    For i = 0 To MyBase.ToArray.Length - 1
                        Try
                            ' Serialdevice is matched by a successful cast, not by Devicetyp.
                            ' Subclasses of clsDeviceSerial count whatever their Devicetyp is, and
                            ' a Nothing entry casts without error and is counted too.
                            aktdevice = CType(Item(i), clsDeviceSerial)
                            aktdevice = Nothing
                            aktAnzahl += 1
                        Catch e As InvalidCastException
                        End Try
                    Next
                Case Else
                    For i = 0 To MyBase.ToArray.Length - 1
                        If Not Item(i) Is Nothing Then
                            If CType(Item(i), clsDevice).Devicetyp = myFilter Then aktAnzahl += 1
                        End If
                    Next
            End Select
            Return aktAnzahl
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return mylocalizer.localize(Me.GetType.FullName)
    End Function

    ''' <summary>
    ''' MemberwiseClone is a shallow copy: the clone keeps the same Parent, Filter and device
    ''' objects.
    ''' </summary>
    Public Overrides Function Clone() As Object
        ' The copy holds its entries in storage of its own: a MemberwiseClone shares the list's array, so
        ' an entry removed from the copy (in an editor that is then cancelled) went missing in the original.
        Dim Kopie As New clsDevicelist With {.Parent = Parent, .Filter = myFilter}
        Kopie.AddRange(MyBase.ToArray)
        Return Kopie
    End Function
    ''' <summary>
    ''' Filter is reset to alle so every entry is validated, and it stays at alle afterwards.
    ''' Results are combined with Or, so a Warnung or Fehler from any device remains in the result.
    ''' Every entry must be a clsDevice.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim akt As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim msenum As IEnumerator
        Dim akdevice As clsDevice
        myFilter = eDevicetype.alle
        msenum = Me.GetEnumerator
        '...............................................................
        'Seperat einbauen, um die devices weiterzugeben
        '...............................................................
        Do While msenum.MoveNext
            akdevice = msenum.Current
            akt = akt Or akdevice.validate(aktlog)
        Loop
        Return akt
    End Function
    Public Overrides Sub Sort()
        ' Sorts all entries regardless of Filter, so the elements must be comparable with the
        ' default comparer.
        MyBase.Sort()
    End Sub

    ''' <summary>
    ''' Walks the list by index and has no version check. Adding or removing entries during For Each
    ''' does not throw; the following entries shift instead.
    ''' </summary>
    Public Class clsTEObjektEnumerator
        Implements IEnumerator
        Private myFilter As eDevicetype
        Dim aktIndex As Integer = -1
        Dim myListe As ArrayList
        ''' <summary>
        ''' Konstruktor filtert auf einen bestimmten Devicetyp.
        ''' </summary>
        ''' <param name="aktfilter"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal aktfilter As eDevicetype, ByVal aktListe As ArrayList)
            myFilter = aktfilter
            myListe = aktListe
        End Sub

        ''' <summary>
        ''' Before the first MoveNext, aktIndex is -1, so reading Current throws.
        ''' </summary>
        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return myListe(aktIndex)
            End Get
        End Property

        ''' <summary>
        ''' The length comes from ToArray because Count is filtered. After the end, each further
        ''' call keeps raising aktIndex until Reset.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            aktIndex += 1
            If aktIndex >= myListe.ToArray.Length Then Return False
            Select Case myFilter
                Case eDevicetype.alle
                Case eDevicetype.Serialdevice
                    Do While aktIndex < myListe.ToArray.Length
                        'spezielle Behandlung für SerDevice, das kein serielles device aufgeht weitersuchen
                        Try
                            Dim aktdevice As clsDeviceSerial
                            ' Under Option Strict Off, this assignment throws InvalidCastException
                            ' for other types, and the catch moves on to the next entry.
                            aktdevice = myListe(aktIndex)
                            aktdevice = Nothing
                            Exit Do
                        Catch e As InvalidCastException
                            aktIndex += 1
                        End Try
                    Loop
                Case Else
                    Do While aktIndex < myListe.ToArray.Length
                        'sonstige in normale Liste übernehmen.
                        If Not myListe(aktIndex) Is Nothing AndAlso myFilter = CType(myListe(aktIndex), clsDevice).Devicetyp Then
                            Exit Do
                        Else
                            aktIndex += 1
                        End If
                    Loop
            End Select
            If aktIndex >= myListe.ToArray.Length Then Return False
            Return True
        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            aktIndex = -1
        End Sub
    End Class
End Class
