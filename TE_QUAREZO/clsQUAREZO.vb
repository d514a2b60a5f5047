' Sets up a terminal device inside a larger project framework and loads its project into the
' editor. The constructor fixes the layout and stylesheet file names and the firmware version,
' builds the template path, and creates the timer, button style, option and user macro objects
' before registering the subdirectories. Load creates the forms, makes sure the output folders
' exist, loads both layouts, builds the template lists, calls Init to fill the Seitenliste, style
' and font lists and load the device strings, then opens myStartseite and defers to the base Load.
' Load and Layoutladen call the delegates that InitDelegaten assigns, so InitDelegaten has to run
' first. Several getters reassign a parent back-reference on every read, so an object handed in
' through a setter points back to this instance once it is read.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Drawing.Design
Imports ZalleRex
Imports ZalleRex.Divers
Imports ZalleRex.GlobalKonstsVars
Imports WeifenLuo.WinFormsUI.Docking
Imports ZalleRex.BE_Attribute

<XmlInclude(GetType(clsDeviceLCNKonverter)), XmlInclude(GetType(clsDeviceIRTrans)), XmlInclude(GetType(clsDeviceSystem)), XmlInclude(GetType(clsDeviceExtron)), XmlInclude(GetType(clsDeviceSMSMC35)), XmlInclude(GetType(clsDeviceMonitorNational)), XmlInclude(GetType(ZalleRex.clsDeviceSerial)), TypeConverter(GetType(ZalleRex.clsTC_Custom)), BE_Attribute.Version(1.2F)> _
Partial Public Class clsQUAREZO
    Inherits ZalleRex.clsDALRETROGeraet

#Region "Konstanten"
    Public Const STARTSEITENMAKROS As Integer = 1100
    ''' <summary>
    ''' The constructor uses this value as nextTerminalID of the user macro list, so the first user
    ''' macro gets terminal ID 5000.
    ''' </summary>
    Public Const STARTUSERMAKROS As Integer = 5000
    Public Const STARTCONTROLMAKROS As Integer = 2000
    Public Const STARTSEITENSTRINGS As Integer = 1100
    Public Const STARTUSERSTRINGS As Integer = 2000
    Public Const STARTTIMERTRINGS As Integer = 1000

    Public Const AUTOSTARTMAKRO As Integer = 1000
    Public Const STARTBACKLIGHMAKROS As Integer = 1001
    Public Const UHRSETUPMAKRONR As Integer = 1010
    Public Const COLORSTRINGOFFSET As Integer = 10000

    Public Const TIMEOUTTIMEREINSTELLUNG As Integer = 30
#End Region

#Region "Constants"
    Public Const MTCOVAR_LETZTESEITE As Integer = 1
    Public Const MTCOVAR_ZIELBACKLIGHTSAVER As Integer = 2

    Public Const MTCOVAR_USERSTART As Integer = 5

    Public Const MTCOVAR_BRIGHTNESS As Integer = 100

    Public Const MAXSTATUSCONTROLS As Integer = 64

#End Region


    ''' <summary>
    ''' XmlIgnore keeps these fields out of the XML written for the device, so they never come back
    ''' on deserialization.
    ''' </summary>
    <XmlIgnore()> Public GALDEVIKRasterfontAttribute As clsQUAREZO.clsGALDEVIKRasterfontAttribute
    <XmlIgnore()> Public GALDEVIKColorAttribute As clsQUAREZO.clsGALDEVIKColorAttribute
    <XmlIgnore()> Public Reloadnecessary As Boolean = False

    ''' <summary>
    ''' Shadows hides the base property rather than overriding it, so a call through a base-typed
    ''' reference still reaches MyBase.Hardware. CType throws InvalidCastException if the base holds
    ''' some other device type, for example one of the XmlInclude types that does not derive from
    ''' clsDeviceSystem.
    ''' </summary>
    <XmlIgnore(), BE_Attribute.UserLevel((BE_Attribute.UserLevelAttribute.eUserLevel.admin))> Public Shadows ReadOnly Property Hardware() As clsDeviceSystem
        Get
            Return CType(MyBase.Hardware, clsDeviceSystem)
        End Get
    End Property

    Private myDALRETROTimers As clsDALRETROTimerList
    ''' <summary>
    ''' Passes straight through to the base. Browsable(False) only hides it from the property grid.
    ''' </summary>
    <Browsable(False)> Public Overrides Property ShortTimer() As clsDALRETROBaseShortTimerList
        Get
            Return MyBase.ShortTimer
        End Get
        Set(ByVal Value As clsDALRETROBaseShortTimerList)
            MyBase.ShortTimer = Value
        End Set
    End Property

    Public Property Buttondarstellung() As clsDALRETROTouchButtonStyle
        Get
            ' Parent is set on every read rather than in the setter, so a style assigned from
            ' outside or by deserialization still gets its back-reference before use.
            myButtondarstellung.Parent = Me
            Return myButtondarstellung
        End Get
        Set(ByVal Value As clsDALRETROTouchButtonStyle)
            myButtondarstellung = Value
        End Set
    End Property


    Public Sub New()
        MyBase.New(GetType(clsQUAREZO).FullName)

        myLayoutfile = "QUAREZO.layout"
        myDocStylesheetname = "QUAREZO_MITSE_DOC.xsl"
        myaktFirmwareversion = "V080402"
        myMinFirmwareVersion = myaktFirmwareversion

        ' Vorlagenpfad must be set before SetSubDirs runs at the end of the constructor, because
        ' four of the subdirectory entries are built from it.
        Vorlagenpfad = GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad & "\" & Objekttyp

        myDALRETROTimers = New clsDALRETROTimerList(Me)

        SerialCom = New clsSerialCom

        myButtondarstellung = New clsDALRETROTouchButtonStyle

        myTransmitOptions = New clsTransmitOptions
        myCreateOptions = New clsCreateOptions

        myUserMakros = New clsTerminalElementList
        myUserMakros.EntryType = GlobalKonstsVars.eTerminalElementListType.MMACROS
        ' The counter starts at STARTUSERMAKROS, so user macro IDs begin at 5000.
        myUserMakros.nextTerminalID = STARTUSERMAKROS

        ProjektUpdateVerzeichnis = ""
        ProjektUpdateSuchfile = "startup.ini"
        ' Called last because it reads Vorlagenpfad, which is assigned above.
        SetSubDirs()
    End Sub

    Protected Overrides Sub SetSubDirs()
        ' The base entries are registered first and this class then adds its own object-list
        ' types.
        MyBase.SetSubDirs()

        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.Bilder, New ZalleRex.Divers.SubDirEintrag("Bilder", True))
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.Icon, New ZalleRex.Divers.SubDirEintrag("Icons", True))

        ' Templates, animation, scrollbar and timer graphics all resolve to the same template
        ' folder.
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.vorlagentemplates, New ZalleRex.Divers.SubDirEintrag(Vorlagenpfad, True))
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.Animgrafiken, New ZalleRex.Divers.SubDirEintrag(Vorlagenpfad, True))
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.Scrollbargrafiken, New ZalleRex.Divers.SubDirEintrag(Vorlagenpfad, True))
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.Timergrafik, New ZalleRex.Divers.SubDirEintrag(Vorlagenpfad, True))

        ' Fonts come from the configured font base path plus myObjekttyp instead of the template
        ' folder, and they take False where the others take True.
        SubDirs.Add(ZalleRex.GlobalKonstsVars.eObjektListTyp.FONT, New ZalleRex.Divers.SubDirEintrag(KonfigLokal.FontBasisPfad & "\" & myObjekttyp, False))
    End Sub

    Private myUsedTerminalRasterFonts As clsTerminalElementList
    <Browsable(False), XmlIgnore()> Public ReadOnly Property UsedTerminalRasterFonts() As clsTerminalElementList
        Get
            Return myUsedTerminalRasterFonts
        End Get
    End Property

    Private myTerminalMakros As clsTerminalElementList
    <Browsable(False), XmlIgnore()> Public ReadOnly Property TerminalMakros() As clsTerminalElementList
        Get
            Return myTerminalMakros
        End Get
    End Property

    Private myUserMakros As clsTerminalElementList
    <Editor(GetType(clsGALDEVIKMakroEditor), GetType(UITypeEditor))> Public Property UserMakros() As clsTerminalElementList
        Get
            Return myUserMakros
        End Get
        Set(ByVal Value As clsTerminalElementList)
            myUserMakros = Value
            ' Whatever list is assigned is forced to the macro entry type. Assigning Nothing
            ' throws NullReferenceException on this line.
            myUserMakros.EntryType = GlobalKonstsVars.eTerminalElementListType.MMACROS
        End Set
    End Property

    Public Property Timer() As clsDALRETROTimerList
        'zweite Möglichkeit ohne TypeConverter 
        Get
            ' Same pattern as Buttondarstellung: the back-reference is refreshed on each read.
            myDALRETROTimers.Parent = Me
            Return myDALRETROTimers
        End Get
        Set(ByVal Value As clsDALRETROTimerList)
            myDALRETROTimers = Value
        End Set
    End Property

    <BE_Attribute.UserLevel((BE_Attribute.UserLevelAttribute.eUserLevel.admin))> Public Shadows Property CreateOptions() As clsCreateOptions
        Get
            ' Shadows replaces the base member for callers typed as clsQUAREZO. The getter also
            ' sets parent so a replaced options object points back here.
            myCreateOptions.parent = Me
            Return myCreateOptions
        End Get
        Set(ByVal value As clsCreateOptions)
            myCreateOptions = value
        End Set
    End Property

    <BE_Attribute.UserLevel((BE_Attribute.UserLevelAttribute.eUserLevel.admin))> Public Shadows Property TransmitOptions() As clsTransmitOptions
        Get
            Return CType(myTransmitOptions, clsTransmitOptions)
        End Get
        Set(ByVal value As clsTransmitOptions)
            myTransmitOptions = value
        End Set
    End Property

#Region "Dateioperationen"
    Public Overrides Function Load() As Boolean
        ShowStatusinfo(1, "Objekte instanzieren.....")
        ' Set first so that code reached during loading through aktGeraet sees this device.
        aktGeraet = Me

        frmSeiten = New clsfrmSeiten
        frmQuickInfo = New clsfrmQuickInfo
        ' The quick info form is initialised with the documentation stylesheet from the hardware
        ' folder.
        frmQuickInfo.Init(KonfigLokal.HardwarePfad & "\" & myDocStylesheetname)
        frmVorlagen = New clsfrmObjekte
        frmVorlagen.SetObjektlistTyp(eObjektListTyp.Buttons)

        ShowStatusinfo(1, "Pfade prüfen.....")

        If Not IO.Directory.Exists(Projektausgabepfad) Then
            IO.Directory.CreateDirectory(Projektausgabepfad)
        End If

        ' The Seiten and Dateien folders are created because the Seitenliste is read from Seiten
        ' and new pages copy their files into Dateien.
        If Not IO.Directory.Exists(Basispfad & "\Seiten") Then
            IO.Directory.CreateDirectory(Basispfad & "\Seiten")
        End If

        If Not IO.Directory.Exists(Basispfad & "\Dateien") Then
            IO.Directory.CreateDirectory(Basispfad & "\Dateien")
        End If

        ShowStatusinfo(1, "Projektlayout laden.....")
        ProgLayoutladen(System.IO.Path.Combine(KonfigLokal.SystemBasisPfad, myLayoutfile))
        ' frmQuickInfo has to exist by now, because the Layoutladen override adds it to the main
        ' window.
        Layoutladen(KonfigLokal.HardwarePfad & "\" & myLayoutfile)

        ShowStatusinfo(1, "Vorlagenlisten erstellen.....")
        ' One template list per template type, each read from Vorlagenpfad.
        Vorlagen(eDALRETROVorlagentyp.bitmaps) = New clsTerminalElementList(Vorlagenpfad, eDALRETROVorlagentyp.bitmaps)
        Vorlagen(eDALRETROVorlagentyp.stepnamen) = New clsTerminalElementList(Vorlagenpfad, eDALRETROVorlagentyp.stepnamen)
        Vorlagen(eDALRETROVorlagentyp.staab2) = New clsTerminalElementList(Vorlagenpfad, eDALRETROVorlagentyp.staab2)
        Vorlagen(eDALRETROVorlagentyp.staab1) = New clsTerminalElementList(Vorlagenpfad, eDALRETROVorlagentyp.staab1)
        Vorlagen(eDALRETROVorlagentyp.Timername) = New clsTerminalElementList(Vorlagenpfad, eDALRETROVorlagentyp.Timername)


        ' Init rebuilds mySeitenliste, so it must run before the page form is filled from it.
        Me.Init()

        ShowStatusinfo(1, "Seitenliste veröffentlichen.....")

        If Not frmSeiten Is Nothing Then
            frmSeiten.FillSeitenListe(Me)
        End If

        ShowStatusinfo(1, "Startseite laden.....")
        Seiteladen(myStartseite)

        frmSeiten.Select()

        ShowStatusinfo(1, myBezeichnung)

        ' Each Load starts with an empty clipboard.
        TEClipboard = New clsTEObjektliste


        Return MyBase.Load()


    End Function
    ''' <summary>
    ''' Does not read aktLayoutfile. Above the user level an advanced form is shown modally, and the
    ''' quick info form is always docked into the container.
    ''' </summary>
    Public Overrides Sub Layoutladen(ByVal aktLayoutfile As String)
        If aktUserlevel > eUserLevel.user Then
            frmAdvanced = New clsfrmAdvanced
            AddForm2Main(frmAdvanced, eAddFormMode.modal)
        End If

        AddForm2Main(frmQuickInfo, eAddFormMode.addincontainer)

    End Sub

    ''' <summary>
    ''' Retform starts as Nothing, so the Select always runs. Only the clsfrmSeiten name returns a
    ''' form, namely frmSeiten from Load. The clsfrmAdvanced name, the clsfrmSeite name and any
    ''' other name give Nothing.
    ''' </summary>
    Public Overrides Function GetGeraeteforms(ByVal classname As String) As DockContent
        Dim Retform As DockContent = Nothing
        If Retform Is Nothing Then
            Select Case classname
                Case GetType(clsfrmSeiten).FullName
                    Retform = frmSeiten
                Case GetType(clsfrmAdvanced).FullName
                Case GetType(clsfrmSeite).FullName
                    Retform = Nothing
            End Select
        End If
        Return Retform
    End Function

    Public Overrides Sub Init()
        Fillseitenliste()
        FillStyleListe()
        FillFontliste()

        ' The file name comes from the enum name, giving Basispfad\Strings.xml. When loading
        ' yields Nothing, an empty strings list is created instead.
        GeraeteStrings = CType(LoadObjectfromFile(GetType(clsTerminalElementList), Me.Basispfad & "\" & eTerminalElementListType.Strings.ToString & ".xml"), clsTerminalElementList)

        If GeraeteStrings Is Nothing Then
            GeraeteStrings = New clsTerminalElementList(eTerminalElementListType.Strings)
        End If

        ' DateiPfad is set whichever way the list was obtained.
        GeraeteStrings.DateiPfad = Me.Basispfad
    End Sub

    Public Overrides Function NeueSeitevonVorlage(ByVal SeitenDatei As String) As Boolean
        ' The page form is built from the template file SeitenDatei for this device.
        aktUserform = New clsfrmSeite(SeitenDatei, Me)

        aktUserform.mySeite.SetNewBezeichnung()
        ' The file name is taken from the newly generated Bezeichnung, so the page does not keep
        ' the template's name.
        aktUserform.mySeite.Dateiname = aktUserform.mySeite.Bezeichnung
        aktUserform.mySeite.status = eStatus.isnew
        aktUserform.mySeite.TerminalID = -1 'wçrde bedeuten dass die Seite bei der Abarbeitung übersprungen wird

        ' Dependent files are copied from the template folder into the project's Dateien folder,
        ' which Load creates.
        aktUserform.mySeite.copydependingfiles(Vorlagenpfad, Basispfad & "\Dateien")

        aktUserform.mySeite.renameObjects()
        ' The page is renamed and saved before its form is shown. The method always reports True.
        aktUserform.mySeite.Save()

        AddForm2Main(aktUserform, eAddFormMode.modal)

        aktUserform.mySeite.UpdateLook()
        ShowObjektProps(aktUserform.mySeite, True)

        Return True
    End Function

    Public Overrides Sub Fillseitenliste()
        Dim SeitenzielString As String

        Dim dummy As New WELRONEX.MetaDraw.MetaDraw
        Dim dummyseite As New clsSeite

        Dim ensum As ZalleRex.clsTC_Enum

        ' Every call replaces mySeitenliste with a fresh list read from Basispfad\Seiten, which
        ' drops the previous entries.
        mySeitenliste = New clsTerminalElementList(Me.Basispfad & "\Seiten", eDALRETROVorlagentyp.bitmaps)

        With mySeitenliste
            .SuspendLayout()

            ensum = New clsTC_Enum(GetType(eDALRETROSeitenziele))

            SeitenzielString = ensum.ToLocalString(eDALRETROSeitenziele.Startseite, True)
            ' Each special target is added as its localized enum text in angle brackets, for
            ' example "<" & text & ">" for Startseite.
            .Add("<" & SeitenzielString & ">")

            SeitenzielString = ensum.ToLocalString(eDALRETROSeitenziele.Backlight, True)
            .Add("<" & SeitenzielString & ">")

            SeitenzielString = ensum.ToLocalString(eDALRETROSeitenziele.UserMenüStart, True)
            .Add("<" & SeitenzielString & ">")
            ' Both statements after Then belong to the single-line If, so the fourth target is
            ' added only above the advanced user level. That gives three special entries normally
            ' and four for higher levels.
            If aktUserlevel > eUserLevel.advanced Then SeitenzielString = ensum.ToLocalString(eDALRETROSeitenziele.Benutzenreinstellung, True) : .Add("<" & SeitenzielString & ">")

            .Resumelayout()
        End With
    End Sub

    Public Overrides Sub AddObject(ByVal Objektdatei As String)
        ' Needs aktUserform to be set, for example by opening a page, or it throws
        ' NullReferenceException.
        aktUserform.AddObjectFromFile(Objektdatei)
    End Sub

    Public Overrides Sub InitDelegaten(ByVal Delegaten As Object)
        Try
            ' Delegaten is indexed late-bound in a fixed order 0 to 4. If the array is too short,
            ' the exception is reported via Info.ShowFehler and the delegates assigned before the
            ' failing index remain set.
            ShowStatusinfo = Delegaten(0)
            AddForm2Main = Delegaten(1)
            ProgLayoutladen = Delegaten(2)

            RemoveForm = Delegaten(3)
            ActivateForm = Delegaten(4)

        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
    End Sub


#End Region


End Class
