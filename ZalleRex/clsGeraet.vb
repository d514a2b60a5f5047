' Holds a device document: its pages, its device list, firmware versions and file locations, and
' saves, closes and backs it up. The device list feeds several views: AvailableDevices is read
' from the hardware folder, and BefehlsartList and DatenQuellenList are cached lists built from
' the assigned devices. Hardware picks the system device. Code that reads the whole device list
' first sets its filter to alle and then restores the caller's filter, so every caller keeps the
' filter it set. Most load, transmit and output methods are empty overridable hooks that derived
' device classes fill in, so the base class only supplies the shared bookkeeping.
Option Explicit On
Imports System.IO
Imports BE_Attribute
Imports WeifenLuo.WinFormsUI.Docking

<Serializable(), System.ComponentModel.TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
Public Class clsGeraet
  Inherits clsTEObjekt
#Region "Deklarationen und Propertys"

#Region "Member"
  Protected myLayoutfile As String = ""
  ''' <summary>
  ''' Date of the last transfer, exposed through LastTransmit.
  ''' </summary>
  Protected myLastTransmit As Date
  ''' <summary>
  ''' Lowest firmware the stored pages need. The setter only lets non-admin users raise it.
  ''' </summary>
  Protected myMinFirmwareVersion As String  'für Syntax-check der Seiten, die auf Geräten gespeichtert werden
  Protected myaktFirmwareversion As String = ""
#End Region

#Region "Dokumentenverwaltung"
  <Xml.Serialization.XmlIgnore()> Public Vorlagenpfad As String
  Public ProjektAusgabeverzeichnis As String = "Project"
  Public NextObjektnummer As Integer
  <Xml.Serialization.XmlIgnore()> Public aktUserform As Object
  ''' <summary>
  ''' Stylesheet name that Save writes with the document. CreateNew saves with an empty name
  ''' instead.
  ''' </summary>
  Protected myDocStylesheetname As String = "notdefined.xsl"
  <Xml.Serialization.XmlIgnore()> Public allowBackup As Boolean = True
  ''' <summary>
  ''' Set to a fresh list of installed font family names by each FillFontliste call. Until then it
  ''' stays Nothing.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> Public Fontliste As ArrayList
  <Xml.Serialization.XmlIgnore()> Public RasterFontliste As ArrayList
  ' #################################################################################
  '  Schalter für die Geräteflags
  ' #################################################################################
  <Flags()> _
  Public Enum eGeraeteFlags As Integer
    ''' <summary>
    ''' A flags enum, so values combine by Or. For example, SMSused Or IRused is 3, and zero means
    ''' no option is set.
    ''' </summary>
    nothingused = 0
    SMSused = 1
    IRused = 2
    DEBUGused = 4
    Videoused = 8
  End Enum
  <Xml.Serialization.XmlIgnore()> Public Geraeteflags As eGeraeteFlags = eGeraeteFlags.nothingused
#End Region ' Dokumentenverwaltung

#Region "Seitenverwaltung"
  ''' <summary>
  ''' Rebuilt on every read of SeitenlisteBasis, so its stored contents are not kept between reads.
  ''' </summary>
  Protected Friend mySeitenlisteBasis As New clsHierarchicalElementlist

  Protected Friend WithEvents mySeitenliste As clsTerminalElementList
  ''' <summary>
  ''' Defaults for the number of status areas and of control command targets, both editable through
  ''' their properties.
  ''' </summary>
  Protected Friend myMaxStatusbereiche As Integer = 2
  Protected Friend myMaxSteuerbefehlziele As Integer = 3
#End Region

#Region "Devices"
  Protected Friend myDeviceliste As New clsDevicelist
  <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
  Public Overridable ReadOnly Property Seitenliste() As clsTerminalElementList
    Get
      Return mySeitenliste
    End Get
  End Property
  ''' <summary>
  ''' Lazily loaded by AvailableDevices. It stays Nothing until the first read.
  ''' </summary>
  Protected Friend myavailableDeviceListe As ArrayList
  ''' <summary>
  ''' Caches built on first read by BefehlsartList and DatenQuellenList. The Devices setter resets
  ''' both to Nothing, so they are rebuilt for the new list.
  ''' </summary>
  Protected Friend myBefehlsartListe As ArrayList
  Protected Friend myDatenQuellenListe As ArrayList
  Protected Friend myTransmitOptions As Object
  Protected Friend myCreateOptions As Object
  ''' <summary>
  ''' Keyed by object list type. The base SetSubDirs adds nothing, so it stays empty unless a
  ''' derived class fills it.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> Public SubDirs As New Dictionary(Of eObjektListTyp, Divers.SubDirEintrag)
  <Xml.Serialization.XmlIgnore()> Public VorlagentypDefault As eObjektListTyp = eObjektListTyp.Icon

#End Region

#Region "Property"
  ''' <inheritdoc />
  <ComponentModel.Description("Dateiname des Objektes "), _
  UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
  Public Overrides Property Dateiname() As String
    Get
      Return myDateiname
    End Get
    Set(ByVal value As String)
      ' The bare field is set here. The code below replaces the display name with the name of the
      ' folder that contains the file, or with "(neu)" if the path has no backslash.
      myDateiname = value
      myBezeichnung = "(neu)"

      Dim pos As Integer = InStrRev(myDateiname, "\")
      If pos > 0 Then
        ' Mixes 1-based InStrRev with 0-based Substring, so the cut falls just after the
        ' backslash. For "C:\Proj\Anlage1\Terminal.mod", Left gives "C:\Proj\Anlage1", InStrRev
        ' returns 8, and Substring(8) gives "Anlage1". With a single backslash, as in
        ' "Proj\x.mod", the name becomes "Proj".
        myBezeichnung = Left(myDateiname, pos - 1)
        pos = InStrRev(myBezeichnung, "\")
        If pos > 0 Then myBezeichnung = myBezeichnung.Substring(pos)
      End If
    End Set
  End Property

  ''' <inheritdoc />
  <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Overrides Property Bezeichnung() As String
    Get
      Return myBezeichnung
    End Get
    Set(ByVal value As String)
      myBezeichnung = value
    End Set
  End Property

  <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin + 1, BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
  Overridable Property MaxStatusbereiche() As Integer
    Get
      Return myMaxStatusbereiche
    End Get
    Set(ByVal Value As Integer)
      myMaxStatusbereiche = Value
    End Set
  End Property

  <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin + 1, BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
  Overridable Property MaxSteuerbefehlziele() As Integer
    Get
      Return myMaxSteuerbefehlziele
    End Get
    Set(ByVal Value As Integer)
      myMaxSteuerbefehlziele = Value
    End Set
  End Property

  ''' <summary>
  ''' EIgenschaft zur Speicherung der minimalen Firmware 
  ''' für syntaxcheck der Seiten, die auf dem Terminal gespeichert sind
  ''' </summary>
  ''' <remarks></remarks>
  <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
  Property MinFirmwareVersion() As String
    Get
      Return myMinFirmwareVersion
    End Get
    Set(ByVal Value As String)
      ' Below admin level the value can only rise. This is a VB string comparison, so "2.1"
      ' replaces "2.0" but "1.5" does not. A Nothing field compares as empty, so any non-empty
      ' first value is taken. Admins may set any value.
      If aktUserlevel < eUserLevel.admin Then
        If Value > myMinFirmwareVersion Then myMinFirmwareVersion = Value
      Else
        myMinFirmwareVersion = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Firmwareversion zur Speicherung der geladenen Firmwareversion 
  ''' des terminals oder bei der Konfiguration zur Auswahl der DOckableObjekte, die exportiert werden sollen
  ''' </summary>
  ''' <remarks></remarks>
  <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), xml.serialization.xmlignore()> _
  Property AktFirmwareVersion() As String
    Get
      Return myaktFirmwareversion
    End Get
    Set(ByVal Value As String)
      myaktFirmwareversion = Value
    End Set
  End Property

  <System.ComponentModel.Description("Datum der letzten Übertragung"), UserLevel(eUserLevel.user, eUserLevel.advanced)> _
   Public Property LastTransmit() As Date
    Get
      Return myLastTransmit
    End Get
    Set(ByVal Value As Date)
      myLastTransmit = Value
    End Set
  End Property

  <UserLevel(eUserLevel.admin)> _
    Overridable Property SeitenlisteBasis() As clsHierarchicalElementlist
    Get
      ' Parent is set on every access, so a list assigned or deserialized without a parent is
      ' linked before use. It lists the device's pages: the page list without its built-in
      ' targets in angle brackets.
      mySeitenlisteBasis.Parent = Me
      ' The stored contents are cleared first, so repeated reads never pile up duplicate entries.
      mySeitenlisteBasis.Clear()
      If mySeitenliste IsNot Nothing Then
        For Each seite As clsTerminalElement In mySeitenliste
          ' Only the first character is tested. Any page text starting with "<" is left out, and
          ' all other pages are copied in list order.
          If Left(seite.Text, 1) <> "<" Then mySeitenlisteBasis.Add(seite.Text)
        Next
      End If
      Return mySeitenlisteBasis
    End Get
    Set(ByVal value As clsHierarchicalElementlist)
      mySeitenlisteBasis = value
      ' A list assigned here is linked to this device at once, not only on the next read.
      mySeitenlisteBasis.Parent = Me
    End Set
  End Property

  <DropDownSourceCollection("AvailableDevicesList")> _
  Overridable Property Devices() As clsDevicelist
    Get

      ' Parent is re-linked on every read, so a list that was deserialized or assigned later still
      ' points back to this device.
      myDeviceliste.Parent = Me
      Return myDeviceliste
    End Get
    Set(ByVal Value As clsDevicelist)
      myDeviceliste = Value

      ' Clearing both caches makes BefehlsartList and DatenQuellenList rebuild from the new device
      ' list on their next read.
      myBefehlsartliste = Nothing
      myDatenQuellenListe = Nothing
    End Set
  End Property
  ''' <summary>Zur Speicherung der Geräteliste, die dazugehörigen Treiber, Hardwarelisten etc. befinden sich in Hardware 
  ''' PfadKonfigLokal.HardwarePfad
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>von Terminal oder Modul ableiten</remarks>
  <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
  Overridable ReadOnly Property AvailableDevices() As ArrayList
    Get
      'Leeres Datenobjekt, wenn nicht vorhanden
      If myavailableDeviceListe Is Nothing Then

        ' Loads the file named after the object variant with ".dev" from the local hardware path,
        ' for example "<HardwarePfad>\<variant>.dev".
        myavailableDeviceListe = CType(LoadObjectfromFile(KonfigLokal.HardwarePfad & "\" & myObjektvariante & ".dev", Me.GetType.Namespace), ArrayList)
        If myavailableDeviceListe Is Nothing Then
          ' A missing or unreadable file shows notice E_1011 once. The empty list stored next
          ' keeps later reads from loading or warning again.
          Info.ShowInfo(myObjektvariante, "E_1011", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
          myavailableDeviceListe = New ArrayList
        End If
      End If
      Return myavailableDeviceListe
    End Get
  End Property

  <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
  Public ReadOnly Property BefehlsartList() As ArrayList
    Get
      If myBefehlsartliste Is Nothing Then
        myBefehlsartliste = New ArrayList
        'Modul oder System lesen
        Dim alterFilter As clsDevicelist.eDevicetype = myDeviceliste.Filter

        ' Widened to alle so that devices hidden by the current filter also add their command
        ' types. The Sort call stays in effect after the filter is restored.
        myDeviceliste.Filter = clsDevicelist.eDevicetype.alle
        myDeviceliste.Sort()

        For Each aktdevice As clsDevice In myDeviceliste
          ' Devices without a command type are skipped, so the list can be shorter than the device
          ' count.
          If Not aktdevice.Befehlsart Is Nothing Then
            myBefehlsartliste.Add(aktdevice.Befehlsart)
          End If
        Next
        myDeviceliste.Filter = alterFilter
      End If

      Return myBefehlsartliste
    End Get
  End Property

  <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
  Public ReadOnly Property DatenQuellenList() As ArrayList
    Get
      If myDatenQuellenListe Is Nothing Then
        myDatenQuellenListe = New ArrayList
        'Modul oder System lesen
        Dim alterFilter As clsDevicelist.eDevicetype = myDeviceliste.Filter

        ' Same pattern as BefehlsartList: widen the filter, sort, collect each non-Nothing data
        ' source, then restore the caller's filter.
        myDeviceliste.Filter = clsDevicelist.eDevicetype.alle
        myDeviceliste.Sort()

        For Each aktdevice As clsDevice In myDeviceliste
          If Not aktdevice.Datenquelle Is Nothing Then
            myDatenQuellenListe.Add(aktdevice.Datenquelle)
          End If
        Next
        myDeviceliste.Filter = alterFilter
      End If

      Return myDatenQuellenListe
    End Get
  End Property

  ''' <summary>
  ''' Gibt die Systembasis zurück
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <Xml.Serialization.XmlIgnore()> _
  Public ReadOnly Property Hardware() As clsDeviceBaseSystem
    Get
      Dim aktfilter As clsDevicelist.eDevicetype = myDeviceliste.Filter


      Dim _sys As Object = Nothing
      ' Narrows to system devices, takes the first filtered item if the list reports any, and
      ' returns Nothing otherwise. The previous filter is put back before returning.
      myDeviceliste.Filter = clsDevicelist.eDevicetype.system
      With myDeviceliste
        If .Count > 0 Then
          _sys = myDeviceliste.FilteredItem(0)
        End If
      End With
      myDeviceliste.Filter = aktfilter
      Return CType(_sys, clsDeviceBaseSystem)
    End Get
  End Property

  ''' <summary>
  ''' Das Objektattribut TransmitOptions wird vom speziellen Toolkit gefüllt und kann
  ''' z. B. für eine eingeschränkte Übertragung genutzt werden
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <Xml.Serialization.XmlIgnore()> _
  Public Property TransmitOptions() As Object
    Get
      Return myTransmitOptions
    End Get
    Set(ByVal value As Object)
      myTransmitOptions = value
    End Set
  End Property

  ''' <summary>
  ''' Das Objektattribut CreateOptions wird vom speziellen Toolkit gefüllt und kann
  ''' z. B. für eine eingeschränkte Erstellung von Teilobjektinhalten genutzt werden
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <Xml.Serialization.XmlIgnore()> _
  Public Property CreateOptions() As Object
    Get
      Return myCreateOptions
    End Get
    Set(ByVal value As Object)
      myCreateOptions = value
    End Set
  End Property
  <ComponentModel.Description("Basispfad für untergeordnete Elemente"), UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property Projektausgabepfad() As String
    Get
      ' Combines the base path with the output folder name, "Project" by default.
      Return Path.Combine(Basispfad, ProjektAusgabeverzeichnis)

    End Get
  End Property

#End Region

  Public Sub New(ByVal Typname As String)
    MyBase.New(Typname)
    ' The display name starts as the object type until a file name or a new name replaces it.
    myBezeichnung = Objekttyp
  End Sub

  Public Sub New()
    ' The parameterless form uses this class's full type name as the type name.
    MyBase.New(GetType(ZalleRex.clsGeraet).FullName)
    myBezeichnung = Objekttyp
  End Sub

#Region "Überschreibbare Methoden"
  ''' <summary>
  ''' Empty hook; derived devices load their layout here.
  ''' </summary>
  Public Overridable Sub Layoutladen(ByVal aktLayoutfile As String)
  End Sub 'Layoutladen

  Protected Overridable Sub SetSubDirs()
  End Sub

  'Ermöglicht das Vorhalten von mehreren Formen für ein Objektdocument

  Public Overridable Function GetGeraeteforms(ByVal classname As String) As DockContent
    ' Returns Nothing in the base class, so callers must handle a device that offers no form.
    Return Nothing
  End Function
#End Region

#Region "Methoden"
  ''' <summary>
  ''' Speichert das neue Objekt
  ''' </summary>
  ''' <param name="newBezeichnung"></param>
  ''' <param name="Speicherort"></param>
  ''' <returns></returns>
  ''' <remarks>Muss für abgeleitete Objekte überschrieben werden</remarks>
  Overrides Function CreateNew(ByVal newBezeichnung As String, ByVal Speicherort As String) As Boolean
    Dim myProjektpfad As String
    Dim result As Boolean
    'Neue Objektbezeichnung ableiten

    If newBezeichnung = "" Then
      ' With no name given, the user is asked for one. The suggested default is the variant plus
      ' today's short date, with "/" turned into "-" so it can be used as a folder name.
      ' Cancelling returns False.
      Dim NewObject As New clsfrmneuesObjekt
      Dim newTEObjekt As clsTEObjekt
      newTEObjekt = NewObject.GetNewBaseObject(myObjektvariante, myObjektvariante & "_" & Now.ToShortDateString.Replace("/", "-"))
      If newTEObjekt Is Nothing Then Return False
      Bezeichnung = newTEObjekt.Bezeichnung
      myBeschreibung = newTEObjekt.Beschreibung
      newTEObjekt = Nothing
      NewObject = Nothing
    Else
      ' A given name is cleaned for use as a file name before it becomes the folder name.
      myBezeichnung = ReplaceSonderzeichen(newBezeichnung, eReplacemode.forFilename)
    End If


    ''''''Neues Projektverzeichnis ableiten - auch auf der Basisebene hier 
    myProjektpfad = Speicherort & "\" & Bezeichnung
    If Directory.Exists(myProjektpfad) Then
      ' An existing folder needs confirmation through M_1014. Answering No stops without changes.
      ' With Yes, CreateDirectory leaves the existing folder in place.
      If Info.ask(Bezeichnung, "M_1014", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return False
    End If
    Directory.CreateDirectory(myProjektpfad)


    ' The field is set directly, bypassing the Dateiname setter, so the name chosen above is not
    ' replaced by the folder name. The file is "<Speicherort>\<name>\<variant>.mod".
    myDateiname = myProjektpfad & "\" & myObjektvariante & ".mod"

    ' The first save writes no stylesheet name. Later calls to Save write myDocStylesheetname.
    result = SaveObjecttoFile(Me, myDateiname, ".mod", ".xml", "")
    If result Then
      Return True
    Else
      Return False
    End If
  End Function

  Public Function GetNextObjektnummer(ByVal Objekttyp As String) As String
    ' The argument is not used: one counter serves all types. The field is public and not marked
    ' XmlIgnore, and the Integer result converts to a String, so a counter at 0 returns "1".
    NextObjektnummer += 1
    Return NextObjektnummer
  End Function

  ''' <summary>
  ''' Base hook with no body, so it returns False, the default Boolean.
  ''' </summary>
  Public Overridable Function Load() As Boolean

  End Function

  Public Overridable Function Seiteladen(ByVal SeitenDatei As String) As Boolean

  End Function

  Public Overridable Function Close(Optional ByVal askSaving As Boolean = True) As Boolean
    ' Answering No to M_1126 marks the document as saved, which discards the changes. Otherwise a
    ' changed document is saved and Close returns Save's result.
    If askSaving And myStatus = eStatus.ischanged Then _
    If Info.ask(myBezeichnung, "M_1126", MsgBoxStyle.YesNo) = MsgBoxResult.No Then myStatus = eStatus.issaved
    If myStatus = eStatus.ischanged Then
      Return Save()
    Else
      Return True
    End If
  End Function

  Public Overridable Sub Cleanup()
  End Sub


  ''' <inheritdoc />
  Public Overrides Function Save() As Boolean
    Dim result As Boolean = True
    Dim AktDevicefilter As clsDevicelist.eDevicetype

    ' An unchanged document is not written again and reports True.
    If Not myStatus = eStatus.issaved Then
      AktDevicefilter = myDeviceliste.Filter
      ' The document is written while the device list filter is alle, and the caller's filter is
      ' restored right afterwards.
      myDeviceliste.Filter = clsDevicelist.eDevicetype.alle
      result = SaveObjecttoFile(Me, myDateiname, ".mod", ".xml", myDocStylesheetname)
      myDeviceliste.Filter = AktDevicefilter
      ' The status only becomes saved when writing succeeds, so a failed save leaves the document
      ' marked as changed.
      If result Then Status = eStatus.issaved
    End If
    Return result
  End Function

  Public Overridable Sub FillFontliste()
    Fontliste = New ArrayList
    Dim fam As FontFamily
    For Each fam In FontFamily.Families
      Fontliste.Add(fam.Name)
    Next
  End Sub

  Public Overridable Sub Init()
  End Sub

  ''' <summary>
  ''' These base hooks do nothing. The Boolean functions return False unless a derived class
  ''' overrides them.
  ''' </summary>
  Public Overridable Function CreateAusgabe() As Boolean
  End Function


  Public Overridable Sub InitDelegaten(ByVal Delegaten As Object)
  End Sub

  Public Overridable Sub AddObject(ByVal Objektdatei As String)
  End Sub

  Public Overridable Sub Fillseitenliste()
  End Sub

  Public Overridable Function Transmit(ByRef Ziel As Object) As Boolean
  End Function
  Public Overridable Function UpdateFirmware(ByRef Ziel As Object) As Boolean
  End Function

  Public Overridable Function Backup(ByRef Ziel As String, ByVal ZielisFullPath As Boolean) As Boolean
    Dim MyFastZip As New ICSharpCode.SharpZipLib.Zip.FastZip
    Dim myExtension As String = ".teb"
    Dim SourcePath As String = Basispfad
    Dim myFilename As String
    Dim myFilter As String

    myFilename = ""
    If Ziel = "" Then
      ' With no target given, the backup goes to a Backup folder under the base path. The file
      ' name is the display name plus year, two-digit month and two-digit day, for example month 3
      ' gives "03", with extension ".teb".
      Ziel = SourcePath & "\Backup\"

      myFilename = System.IO.Path.Combine(Ziel, myBezeichnung & "_" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & myExtension)
    Else
      If ZielisFullPath Then
        ' With ZielisFullPath, Ziel is used unchanged as the archive file name.
        myFilename = Ziel
      Else
        myFilename = System.IO.Path.Combine(Ziel, myBezeichnung & "_" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & myExtension)
      End If
    End If

    ' Ziel is ByRef, so the caller gets back the archive path actually used.
    Ziel = myFilename
    If Not Directory.Exists(Path.GetDirectoryName(Ziel)) Then Directory.CreateDirectory(Path.GetDirectoryName(Ziel))
    ' Sets the code page that SharpZipLib uses for entry names. This is a global setting, so it
    ' also affects other zip calls in the process.
    ICSharpCode.SharpZipLib.Zip.ZipStrings.CodePage = 850

    ' An existing archive of the same name is deleted first, so a second backup on the same day
    ' replaces the first.
    If File.Exists(myFilename) Then File.Delete(myFilename)

    ' In the FastZip filter syntax, entries are separated by semicolons and a leading "-"
    ' excludes. Names matching backup$ or temp$ are left out.
    myFilter = "-(backup$);-(temp$)" 'Weggelassene Dateien

    ' Zips the whole base path recursively, including subfolders.
    MyFastZip.CreateZip(myFilename, SourcePath, True, "", myFilter)
    ' The backup is logged as M_1103 only when a log is attached.
    If Not myLog Is Nothing Then
      myLog.log(myFilename, "M_1103", 0, Nothing)
      Return True
    Else
      Return True
    End If

  End Function


#End Region 'Methoden
#End Region

End Class
