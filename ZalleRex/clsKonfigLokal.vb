' Keeps the local, per-installation settings. All persisted values live in the nested
' clsKonfigProps object, and the outer properties read and write its fields, some with checks or
' side effects. The constructor sets the file description, extension and program folder and then
' loads. When nothing could be loaded, fresh defaults are used, and users above the advanced level
' get the edit dialog, which saves when it closes. DatenBasisPfad resolves the data root from the
' storage choice, and the project, template, firmware, font and system paths append a subfolder to
' it. init replaces four of those subfolder names with localized ones; paths read before init use
' the built-in names.
Imports System.Drawing.Design

Public Class clsKonfigLokal
    Inherits clsKonfig

    ''' <summary>
    ''' The only object that Save writes and Load replaces; public fields of the outer class, such
    ''' as aktLayoutfile, are not part of the saved data.
    ''' </summary>
    Private KonfigProps As New clsKonfigProps
    Public aktLayoutfile As String = "Mainlayout.xml"
    Private myVisibleProps As New ArrayList

    <System.ComponentModel.Browsable(False)> _
    Public Property lastProjekt() As String
        Get
            Return KonfigProps.lastProjekt
        End Get
        Set(ByVal Value As String)
            KonfigProps.lastProjekt = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property FensterPos() As Rectangle
        Get
            Return KonfigProps.MainFensterPos
        End Get
        Set(ByVal Value As Rectangle)
            KonfigProps.MainFensterPos = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property FensterZustand() As FormWindowState
        Get
            Return KonfigProps.MainFensterZustand
        End Get
        Set(ByVal Value As FormWindowState)
            KonfigProps.MainFensterZustand = Value
        End Set
    End Property

    <System.ComponentModel.Description("bevorzugter Drucker, Eintrag löschen um Windows-Standarddrucker zu verwenden"), _
    System.ComponentModel.Category("Drucker"), _
    System.ComponentModel.Editor(GetType(clsPrinterEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Drucker() As String
        Get
            Return KonfigProps.Drucker
        End Get
        Set(ByVal Value As String)
            ' An empty entry is stored as the marker "(standard)" rather than as an empty string,
            ' so the getter returns that marker afterwards.
            If Value = "" Then
                KonfigProps.Drucker = "(standard)"
            Else
                KonfigProps.Drucker = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Dauer, nach der eine Hinweismeldung automatisch geschlossen wird in Sekunden"), _
       System.ComponentModel.Category("Sonstiges"), _
       BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
       Public Property Meldungsdauer() As Integer
        Get
            Return KonfigProps.Meldungsdauer
        End Get
        Set(ByVal Value As Integer)
            KonfigProps.Meldungsdauer = Value
        End Set
    End Property

    <System.ComponentModel.Description("Intervallzeit für automatisches Backup. 0=aus"), _
    System.ComponentModel.Category("Sonstiges")> _
    Public Property AutosaveIntervall() As Integer
        Get
            Return KonfigProps.Autosaveintervall
        End Get
        Set(ByVal Value As Integer)
            ' CheckWert limits the value to 0..60; when it returns False the old interval is kept,
            ' so 90 is ignored while 0 and 60 are stored.
            If CheckWert(Value, 0, 60, "Autosaveintervall") Then
                KonfigProps.Autosaveintervall = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Sprachkürzel : de,en,fr etc"), _
        BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
        Public Property lastSprache() As String
        Get
            Return KonfigProps.lastSprache
        End Get
        Set(ByVal Value As String)
            KonfigProps.lastSprache = Value
        End Set
    End Property
    '##############################################
    <System.ComponentModel.Description("legt den Speicherort für Projekte ung Vorlagen fest "), _
        BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), _
        BE_Attribute.PropertyOrderAttribute("S0"), _
        System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
        Public Property Speicherort() As GlobalKonstsVars.eSpeicherort
        Get
            Return KonfigProps.Speicherort
        End Get
        Set(ByVal Value As GlobalKonstsVars.eSpeicherort)
            ' The new choice is stored at once, and DatenBasisPfad already resolves with it, but
            ' the notice asks for a restart; it is skipped when no Info object exists yet.
            KonfigProps.Speicherort = Value
            If Not (GlobalKonstsVars.Info Is Nothing) Then
                GlobalKonstsVars.Info.ShowInfo("Neustart des Programms erforderlich !")
            End If
        End Set
    End Property
    '##############################################
    <System.ComponentModel.Description("legt den Pfad/Laufwerk fest, unterhalb dessen die Daten liegen"), _
    BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), _
    BE_Attribute.PropertyOrderAttribute("S1"), _
    System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property DatenBasisPfad() As String
        Get
            Dim myOutstring As String
            myOutstring = KonfigProps.DatenBasispfad
            ' The fallback to the program folder only matters for the free-choice case below,
            ' because the other two cases overwrite the value.
            If myOutstring = "" Then myOutstring = Application.StartupPath
            Select Case KonfigProps.Speicherort
                Case GlobalKonstsVars.eSpeicherort.lokalesVerzeichnis
                    ' Personal is the user's documents folder; the product name is added as a
                    ' subfolder.
                    myOutstring = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                    myOutstring = IO.Path.Combine(myOutstring, Application.ProductName)
                Case GlobalKonstsVars.eSpeicherort.StartupPfad
                    myOutstring = Application.StartupPath & "\Userdaten"
                Case Else
                    ' Setting the process current directory makes GetFullPath resolve a relative
                    ' stored path against the program folder, e.g. ..\Daten with program folder
                    ' C:\App\bin gives C:\App\Daten; the changed current directory stays in effect
                    ' afterwards.
                    IO.Directory.SetCurrentDirectory(Application.StartupPath)
                    myOutstring = System.IO.Path.GetFullPath(myOutstring)
            End Select
            Return myOutstring
        End Get
        Set(ByVal Value As String)
            ' Drops one trailing backslash so the paths that append "\" plus a subfolder get a
            ' single separator, e.g. D:\Daten\ becomes D:\Daten; an empty value is stored
            ' unchanged.
            If Right(Value, 1) = "\" Then Value = Left(Value, Len(Value) - 1)
            KonfigProps.DatenBasispfad = Value
        End Set
    End Property
    <System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Objekt-Vorlagen, unterteilt nach Hardware, liegen"), _
                          BE_Attribute.PropertyOrderAttribute("S2"), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
    Public ReadOnly Property ProjektBasisPfad() As String
        Get
            ' E.g. data root D:\Daten gives D:\Daten\Projekte, or the localized folder name once
            ' init has run.
            Return Me.DatenBasisPfad & "\" & myProjektTeilpfad
        End Get
    End Property
    '##############################################
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), _
    System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Objekt-Vorlagen, unterteilt nach Hardware, liegen"), _
              BE_Attribute.PropertyOrderAttribute("S3")> _
      Public ReadOnly Property VorlagenBasisPfad() As String
        Get
            Return Me.DatenBasisPfad & "\" & myVorlagenTeilpfad
        End Get
    End Property

    '##############################################
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), _
    BE_Attribute.PropertyOrderAttribute("S4"), _
    System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Objekt-Vorlagen, unterteilt nach Hardware, liegen")> _
      Public ReadOnly Property FirmwareBasisPfad() As String
        Get
            Return Me.DatenBasisPfad & "\" & myFirmwareTeilpfad
        End Get
    End Property

    '##############################################
    <System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Objekt-Vorlagen, unterteilt nach Hardware, liegen"), _
            BE_Attribute.PropertyOrderAttribute("S5"), _
            BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
        Public ReadOnly Property FontBasisPfad() As String
        Get
            Return Me.DatenBasisPfad & "\" & myFontTeilpfad
        End Get
    End Property
    '##############################################
    <BE_Attribute.PropertyOrderAttribute("S6"), _
            BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced), _
            System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Hardwaremodule liegen")> _
        Public ReadOnly Property HardwarePfad() As String
        Get
            ' Built from the program folder, not from the data root, so the storage choice has no
            ' effect here.
            Return myAnwendungsverzeichnis & "\" & myHardwareTeilpfad
        End Get
    End Property
    '##############################################
    <BE_Attribute.PropertyOrderAttribute("S7"), _
             System.ComponentModel.Description("legt den Pfad/Laufwerk fest, in dem die Systemdaten liegen"), _
             BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
            Public ReadOnly Property SystemBasisPfad() As String
        Get
            Return Me.DatenBasisPfad & "\" & mySystemTeilpfad
        End Get
    End Property
    '##############################################
    ReadOnly Property Anwendungsverzeichnis() As String
        Get
            ' Ends with a backslash, as set in the constructor.
            Return myAnwendungsverzeichnis
        End Get
    End Property
    '##############################################
    Property Expertenmodus() As GlobalKonstsVars.eJaNein
        Get
            Return KonfigProps.Expertenmodus
        End Get
        Set(ByVal Value As GlobalKonstsVars.eJaNein)
            KonfigProps.Expertenmodus = Value
            ' Turning expert mode on raises the level to at least advanced and leaves admin as it
            ' is; turning it off drops every level except admin to user, e.g. user becomes
            ' advanced and then user again, while admin stays admin.
            If Value = GlobalKonstsVars.eJaNein.ja Then
                If aktUserlevel < BE_Attribute.UserLevelAttribute.eUserLevel.advanced Then _
                    aktUserlevel = GlobalKonstsVars.eUserLevel.advanced
            Else
                If aktUserlevel <> GlobalKonstsVars.eUserLevel.admin Then _
                    aktUserlevel = GlobalKonstsVars.eUserLevel.user
            End If
        End Set
    End Property
    Property ComPort() As GlobalKonstsVars.eComPorts
        Get
            Return KonfigProps.ComPort
        End Get
        Set(ByVal Value As GlobalKonstsVars.eComPorts)
            KonfigProps.ComPort = Value
        End Set
    End Property


    '***********************************************************************
    <System.ComponentModel.Browsable(False), _
           BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
       Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property

    '***********************************************************************
    <BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public Property markUsedLanguageEntry() As Boolean
        Get
            Return KonfigProps.markUsedLanguageEntry
        End Get
        Set(ByVal Value As Boolean)
            KonfigProps.markUsedLanguageEntry = Value
        End Set
    End Property

    '##############################################
    Public Sub New(ByVal Konfigfilename As String)
        ' The base class is constructed first; the file description, program folder and extension
        ' are set before Load() is called.
        MyBase.New(Konfigfilename)
        DateiBezeichnung = "Einstellungen"
        myAnwendungsverzeichnis = System.Windows.Forms.Application.StartupPath & "\"
        DateiEndung = ".cfg"
        Load()
    End Sub

    Public Sub Load()
        ' The loaded object replaces the current one; whether loading worked is read from
        ' initialised afterwards.
        KonfigProps = LoadfromFile(GetType(clsKonfigProps))

        If initialised = False Then
            ' Nothing usable was loaded, so a new props object with default field values is used.
            KonfigProps = New clsKonfigProps
            ' Only users above the advanced level get the dialog right away; edit() also saves, so
            ' the fresh defaults are written out at once.
            If aktUserlevel > BE_Attribute.UserLevelAttribute.eUserLevel.advanced Then
                Me.edit()
            End If
        End If
    End Sub
    Public Sub Save()
        ' Writes only the clsKonfigProps object.
        SavetoFile(KonfigProps, True)
    End Sub

    '####################################################################
    Public Sub init()
        Try
            ' The exception is swallowed, so a failure leaves the names that were not yet assigned
            ' at their built-in values; the hardware and system subfolders are not localized here.
            mylocalizer = Divers.GetLocalizer(Me.GetType.Namespace)
            myVorlagenTeilpfad = mylocalizer.localize("Vorlagen", "Vorlagen")
            myProjektTeilpfad = mylocalizer.localize("Projekte", "Projekte")
            myFirmwareTeilpfad = mylocalizer.localize("Firmware", "Firmware")
            myFontTeilpfad = mylocalizer.localize("Fonts", "Fonts")
        Catch ex As Exception

        End Try
    End Sub

    '###########################
    Public Sub dispose()
        ' Disposing persists the current settings.
        Save()
    End Sub

    Public Sub edit()
        With Me
            ' The flag is reset before the form opens; ShowDialog blocks until the form closes,
            ' and Save follows however it was closed.
            PropertyChanged = False
            .createEditform()
            .frmedit.Text = "lokale Einstellungen"
            .frmedit.ShowDialog()
        End With
        Save()
    End Sub
    Public Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Only free choice exposes the path and language entries; every other storage choice
            ' leaves the list empty.
            Select Case KonfigProps.Speicherort
                Case GlobalKonstsVars.eSpeicherort.freieWahl
                    .Add("ProjektBasisPfad")
                    .Add("DatenBasispfad")
                    .Add("lastSprache")
            End Select
        End With
    End Sub

    <Serializable()> _
    Public Class clsKonfigProps
        Public lastProjekt, lastSprache, Drucker, DatenBasispfad As String
        Public Speicherort As GlobalKonstsVars.eSpeicherort
        Public Meldungsdauer As Integer
        Public MainFensterPos As Drawing.Rectangle
        Public MainFensterZustand As System.Windows.Forms.FormWindowState
        Public Autosaveintervall As Integer
        Public Expertenmodus As GlobalKonstsVars.eJaNein
        Public markUsedLanguageEntry As Boolean
        Public ComPort As GlobalKonstsVars.eComPorts
    End Class
    ''' <summary>
    ''' Subfolder names appended to the data root; init may replace the first four.
    ''' </summary>
    Private myVorlagenTeilpfad As String = "Vorlagen"
    Private myProjektTeilpfad As String = "Projekte"
    Private myFirmwareTeilpfad As String = "Firmware"
    Private myFontTeilpfad As String = "Fonts"
    Private myHardwareTeilpfad As String = "Hardware"
    Private mySystemTeilpfad As String = "System"
    Private myAnwendungsverzeichnis As String
    ''' <summary>
    ''' Kept outside clsKonfigProps, so Save does not write it.
    ''' </summary>
    Public lastUsedCom As Int32 = 1

End Class
