' Holds the editor-side state of one terminal device project: page and button counters, grid
' settings, the start page, lists of terminal strings, fonts, bitmaps, media and sounds, button
' styles and a colour palette. Init fills the page, style and font lists and then loads the device
' strings from the base path. Transmit checks the licence, opens a log, finds a target folder
' through FindUpdateLaufwerk when none is given and copies the project output there. Cleanup
' mirrors the used button styles into the project and can delete unreferenced files.
' RenamePagenames rewrites a page name across every page file.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports BE_Attribute
<Serializable(), TypeConverter(GetType(clsTC_Custom))> Public Class clsDALRETROGeraet
    Inherits clsGeraet
    Protected Friend mynextSeitenNummer As Integer = 1
    Protected Friend mynextButtonNummer As Integer = 1
    Protected Friend myGitterraster As Integer = 5
    Protected Friend myanGitterausrichten As eJaNein = eJaNein.ja
    Protected Friend myStartseite As String = "Start"
    Protected Friend myTerminalStrings As clsTerminalElementList
    Protected Friend myTerminalFonts As clsTerminalElementList
    Protected Friend myTerminalBitmaps As clsTerminalElementList
    Protected Friend myTerminalMedia As clsTerminalElementList
    Protected Friend myTerminalSounds As clsTerminalElementList
    ''' <summary>
    ''' Fields marked XmlIgnore are not written by XmlSerializer, so after loading they hold only
    ''' their initializers or Nothing until code such as Init fills them again.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public UsedButtonstyles As ArrayList
    <Xml.Serialization.XmlIgnore()> Public Navigationsziele As clsTerminalElementList = New clsTerminalElementList
    <Xml.Serialization.XmlIgnore()> Public Buttonbezeichnungen As ArrayList
    <Xml.Serialization.XmlIgnore()> Public aktSeite As clsDALRETROBaseSeite
    ''' <summary>
    ''' Declares six slots, indices 0 through 5, each Nothing until assigned.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Vorlagen(5) As clsTerminalElementList
    <Xml.Serialization.XmlIgnore()> Public GeraeteStrings As clsTerminalElementList
    Protected Friend myStyles As ArrayList
    Protected Friend myButtondarstellung As Object
    ''' <summary>
    ''' Folder name looked for on each candidate drive by FindUpdateLaufwerk, and appended to a
    ''' folder picked by hand when that folder is not on drive C.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public ProjektUpdateVerzeichnis As String = "DALRETRO-Update"
    ''' <summary>
    ''' When not empty, a found update folder only counts if this file exists inside it; when empty,
    ''' the folder existing is enough.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public ProjektUpdateSuchfile As String = ""
    ''' <summary>
    ''' Stored colours, read back through Color.FromArgb, which the Palette getter merges into the
    ''' palette.
    ''' </summary>
    Protected Friend myUserpalette As New ArrayList
    Protected Friend myPalette As New clsPalette

    <Browsable(False), Category("Editor")> _
    Public Property NextSeitenNummer() As Integer
        Get
            ' The getter increments before returning, so every read uses up a number: starting
            ' from 1, the first read yields 2 and the next 3.
            Me.mynextSeitenNummer += 1
            Return Me.mynextSeitenNummer
        End Get
        Set(ByVal value As Integer)
            ' The value set is treated as the last number handed out; the next read returns value
            ' + 1.
            Me.mynextSeitenNummer = value
        End Set
    End Property

    <Browsable(False), Category("Editor")> _
    Public Property NextButtonNummer() As Integer
        Get
            ' Same scheme as NextSeitenNummer: each read advances the counter before returning it.
            Me.mynextButtonNummer += 1
            Return Me.mynextButtonNummer
        End Get
        Set(ByVal value As Integer)
            Me.mynextButtonNummer = value
        End Set
    End Property

    <Category("Editor"), Description("Hilfsgitter zur Objektausrichtung verwenden")> _
    Public Property anGitterausrichten() As eJaNein
        Get
            Return Me.myanGitterausrichten
        End Get
        Set(ByVal value As eJaNein)
            Me.myanGitterausrichten = value
        End Set
    End Property

    <Category("Editor"), Description("Gitterraster in Pixel des Zieldisplays")> _
    Public Property Gitterraster() As Integer
        Get
            Return Me.myGitterraster
        End Get
        Set(ByVal value As Integer)
            Me.myGitterraster = value
        End Set
    End Property

    ''' <summary>
    ''' Seite welche beim Start des Terminal angezeigt wird
    ''' </summary>
    <Description("Seite welche beim Start des Terminal angezeigt wird")> _
    <DropDownSourceCollection("SeitenlisteBasis", True, False), TypeConverter(GetType(clsTC_DropDown))> _
    Public Overridable Property Startseite() As String
        Get
            Return Me.myStartseite
        End Get
        Set(ByVal value As String)
            Me.myStartseite = value
        End Set
    End Property

    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property TerminalStrings() As clsTerminalElementList
        Get
            Return Me.myTerminalStrings
        End Get
    End Property

    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property UsedTerminalFonts() As clsTerminalElementList
        Get
            Return Me.myTerminalFonts
        End Get
    End Property

    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property TerminalBitmaps() As clsTerminalElementList
        Get
            Return Me.myTerminalBitmaps
        End Get
    End Property

    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property TerminalMedia() As clsTerminalElementList
        Get
            Return Me.myTerminalMedia
        End Get
    End Property

    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property TerminalSounds() As clsTerminalElementList
        Get
            Return Me.myTerminalSounds
        End Get
    End Property
    ''' <summary>
    ''' Overridable; this class always returns Nothing and discards whatever is assigned.
    ''' </summary>
    <XmlIgnore()> Public Overridable Property Timer() As clsDALRETROBaseTimerList
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsDALRETROBaseTimerList)
        End Set
    End Property

    ''' <summary>
    ''' Overridable; like Timer, this class returns Nothing and ignores assignments.
    ''' </summary>
    <XmlIgnore()> Public Overridable Property ShortTimer() As clsDALRETROBaseShortTimerList
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsDALRETROBaseShortTimerList)
        End Set
    End Property
    <XmlIgnore(), Browsable(False)> _
    Public Property Buttondarstellung() As Object
        Get
            ' Parent is set on every read by late binding, so the field must hold an object with a
            ' settable Parent member before the first read.
            With Me.myButtondarstellung
                .Parent = Me
            End With
            Return Me.myButtondarstellung
        End Get
        Set(ByVal Value As Object)
            Me.myButtondarstellung = Value
        End Set
    End Property
    <XmlIgnore(), UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property Styles() As ArrayList
        Get
            Return Me.myStyles
        End Get
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin), XmlIgnore()> _
    Public Property Palette() As clsPalette
        Get
            Dim wert As Long
            Dim i As Integer
            ' An empty palette is built fresh: the default palette from Hardware, which must be a
            ' clsDeviceBaseDALRETROSystem for the cast, then the user colours, then trimmed or
            ' padded with white to exactly 40 entries. If the default held 32 colours and there
            ' were 3 user colours, the 35 entries get 5 whites; 43 entries lose index 40 three
            ' times.
            If Me.myPalette.Count = 0 Then
                'die ersten 40 Farben eintragen
                Me.myPalette = DirectCast(Me.Hardware, clsDeviceBaseDALRETROSystem).CreateDefaultPalette
                'userdefinierte Farben anhängen
                For Each wert In Me.myUserpalette
                    Me.myPalette.Add(Color.FromArgb(wert))
                Next
                With Me.myPalette
                    '40 Farben (einschließlich Init-weiß) abgleichen (==> Turboeditor User oder Editor admin)
                    Do While .Count > 40
                        .RemoveAt(40)
                    Loop
                    Do While .Count < 40
                        .Add(Color.White)
                    Loop
                End With
            Else
                ' A filled palette gets user colour i written at slot 32 + i, so the palette must
                ' already have at least 32 + UserPalette.Count entries.
                For i = 0 To Me.myUserpalette.Count - 1
                    Me.myPalette.Item(i + 32) = Color.FromArgb(Me.myUserpalette.Item(i))
                Next
            End If
            ' Parent is reset on each read, whichever branch produced the palette.
            Me.myPalette.Parent = Me
            Return Me.myPalette
        End Get
        Set(ByVal Value As clsPalette)
            Me.myPalette = Value
        End Set
    End Property
    <UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Public Property UserPalette() As ArrayList
        Get
            Return Me.myUserpalette
        End Get
        Set(ByVal Value As ArrayList)
            Me.myUserpalette = Value
        End Set
    End Property
    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
    End Sub
    Public Overrides Sub Init()
        ' The page list is filled first, then the styles and fonts, and then the device strings
        ' are loaded from Basispfad\Strings.xml.
        Me.Fillseitenliste()
        Me.FillStyleListe()
        Me.FillFontliste()
        Me.GeraeteStrings = DirectCast(LoadObjectfromFile(GetType(clsTerminalElementList), Me.Basispfad & "\" & GlobalKonstsVars.eTerminalElementListType.Strings.ToString & ".xml"), clsTerminalElementList)
        ' If nothing could be loaded, an empty Strings list is used instead, so GeraeteStrings is
        ' never Nothing after Init.
        If Me.GeraeteStrings Is Nothing Then
            Me.GeraeteStrings = New clsTerminalElementList(GlobalKonstsVars.eTerminalElementListType.Strings)
        End If
        ' The path is set on both branches, so the Save in Close writes back into the project's
        ' base path.
        Me.GeraeteStrings.DateiPfad = Me.Basispfad
    End Sub
    ''' <summary>
    ''' Each subfolder name under DatenBasisPfad\Styles becomes one style entry. A missing Styles
    ''' folder leaves the list empty without a message; any other error shows a message box and
    ''' keeps the names added so far.
    ''' </summary>
    Protected Sub FillStyleListe()
        Dim d As IO.DirectoryInfo
        Me.myStyles = New ArrayList
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(KonfigLokal.DatenBasisPfad & "\Styles")
        Try
            For Each d In di.GetDirectories
                Me.myStyles.Add(d.Name)
            Next
        Catch ex1 As System.IO.DirectoryNotFoundException
        Catch ex As Exception
            MsgBox("Cannot list files in " & KonfigLokal.DatenBasisPfad & "\Styles")
        End Try
    End Sub
    ''' <summary>
    ''' The first drive in GetLogicalDrives order that holds the update folder, and the search file
    ''' if one is set, wins. Otherwise a folder browser is shown, and cancelling it gives an empty
    ''' SelectedPath, so the result is "".
    ''' </summary>
    Public Function FindUpdateLaufwerk() As String
        Dim Laufwerke As String()
        Dim aktLaufwerk As String
        Dim Pfad As String
        Dim dlg As FolderBrowserDialog
        Dim ausgabepfad As String = ""
        'und Default-Ausgabepfad suchen
        Laufwerke = System.Environment.GetLogicalDrives
        For Each aktLaufwerk In Laufwerke
            ' Drive roots are compared as strings: "B:\" sorts after "B" and "Q:\" before "R", so
            ' drives B through Q are searched, while A and R onward are skipped.
            If aktLaufwerk > "B" And aktLaufwerk < "R" Then
                Pfad = IO.Path.Combine(aktLaufwerk, ProjektUpdateVerzeichnis)
                If IO.Directory.Exists(Pfad) Then
                    If Me.ProjektUpdateSuchfile <> "" Then
                        If IO.File.Exists(IO.Path.Combine(Pfad, Me.ProjektUpdateSuchfile)) Then
                            'alles OK - Update-Default vorhanden
                            Debug.WriteLine("found :" & Pfad)
                            ausgabepfad = Pfad
                            Exit For
                        End If
                    Else
                        Debug.WriteLine("found :" & Pfad)
                        ausgabepfad = Pfad
                        Exit For
                    End If
                End If
            End If
        Next
        If ausgabepfad = "" Then
            dlg = New FolderBrowserDialog

            With dlg

                'Gestalten Sie ein dialogfeld.

                .Description = "Updatelaufwerk wählen"

                .RootFolder = Environment.SpecialFolder.Desktop

                .ShowDialog()

                .ShowNewFolderButton = True

                ausgabepfad = .SelectedPath

                If ausgabepfad <> "" Then
                    ' A folder on drive C gets TE3_Projectoutput appended and any other drive gets
                    ' the update folder name; for example E:\Stick becomes
                    ' E:\Stick\DALRETRO-Update.
                    If UCase(Left(IO.Directory.GetDirectoryRoot(ausgabepfad), 1)) = "C" Then
                        ausgabepfad = IO.Path.Combine(.SelectedPath, "TE3_Projectoutput")
                    Else
                        ausgabepfad = IO.Path.Combine(.SelectedPath, Me.ProjektUpdateVerzeichnis)
                    End If
                End If

                .Dispose()
            End With
            dlg = Nothing
        End If
        Return ausgabepfad
    End Function

    ''' <param name="Ziel">Transmittziel in Laufwerken resp. Verzeichnis</param>
    ''' <returns>True wenn Transmit OK</returns>
    Public Overrides Function Transmit(ByRef Ziel As Object) As Boolean
        Dim Transmitpfad As String
        Dim ok As Boolean
        Dim Kopierliste As ArrayList
        If Not GlobalKonstsVars.Lizenz.LizenzOK Then
            Call GlobalKonstsVars.Info.ShowInfo("M_1016")
            Return False
        End If
        ' The log is created on the first transmit only, and its first entry is the application
        ' version.
        If Me.myLog Is Nothing Then
            Me.myLog = New clsLog(Me.Basispfad & "\Log.txt", Me.myBezeichnung)
            Me.myLog.log("TE Version : " & Application.ProductVersion())
        End If
        Me.myLog.log("M_1094", Me)
        If Ziel Is Nothing Then
            Ziel = Me.FindUpdateLaufwerk
        End If
        ' Ziel is an Object, so this compares its string value; an empty string from
        ' FindUpdateLaufwerk ends the transmit with a log entry.
        If Ziel = "" Then
            Me.myLog.log("M_1096", Me)
            Return False
        End If
        Me.myLog.log(Ziel, "M_1097", clsLog.eLogEintragsTyp.Info, Me)

        ' The drive or folder is passed through the overridable GetTransmitPfad before use, and
        ' the mapped path is handed back through Ziel.
        Transmitpfad = Me.GetTransmitPfad(CType(Ziel, String))
        Ziel = Transmitpfad

        ' An existing target folder is removed through DeleteToRecycleBin before the copy, so the
        ' target contains only the new output.
        If System.IO.Directory.Exists(Transmitpfad) Then
            GlobalKonstsVars.Info.Progressinfo(Transmitpfad, "M_1098")
            Me.myLog.log(Transmitpfad, "M_1098", clsLog.eLogEintragsTyp.Info, Me)
            Call DeleteToRecycleBin(Transmitpfad, False)
            GlobalKonstsVars.Info.Progressinfo("Transmit...")
        End If
        Try
            System.IO.Directory.CreateDirectory(Transmitpfad)
            Kopierliste = New ArrayList
            ' The extension in Kopierliste is passed to CopyDir so that user settings in the
            ' target are not overwritten.
            If Me.myTransmitOptions.KeepUsersettings Then Kopierliste.Add(".tmr")    'Usersettings dürfen nicht überschrieben werden
            ok = CopyDir(Projektausgabepfad, Transmitpfad, Kopierliste, True, True, Nothing)
            ' The last transmit time and the Save happen only after a successful copy. Only
            ' DirectoryNotFoundException is caught here; any other exception reaches the caller.
            If ok Then
                Me.myLastTransmit = Now
                Me.Save()
                Me.myLog.log("M_1087", Me)
            End If
            Transmit = ok
        Catch ex As System.IO.DirectoryNotFoundException
            Me.myLog.log(Transmitpfad, "M_1037", clsLog.eLogEintragsTyp.Fehler, Me)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Empty body, so it returns False, the default Boolean.
    ''' </summary>
    Public Overridable Function NeueSeitevonVorlage(ByVal SeitenDatei As String) As Boolean

    End Function

    ''' <summary>
    ''' Maps the chosen drive or folder to the transmit path; here it is returned unchanged.
    ''' </summary>
    Public Overridable Function GetTransmitPfad(ByVal Ziellaufwerk As String) As String
        Return Ziellaufwerk
    End Function
    Public Overrides Sub Fillseitenliste()
        Dim replayMd As New WELRONEX.MetaDraw.MetaDraw
        ' The list is built from Basispfad\Seiten, and then the fixed navigation targets are added
        ' as localized names in angle brackets.
        Me.mySeitenliste = New clsTerminalElementList(Me.Basispfad & "\Seiten", eDALRETROVorlagentyp.bitmaps)
        With Me.mySeitenliste
            Dim SeitenzielString As String
            .SuspendLayout()
            Dim DALRETRO_Lang As New clsTC_Enum(GetType(eDALRETROSeitenziele))
            'werksdefinierte Seitenziele
            SeitenzielString = DALRETRO_Lang.ToLocalString(eDALRETROSeitenziele.Startseite, True)
            .Add("<" & SeitenzielString & ">")
            SeitenzielString = DALRETRO_Lang.ToLocalString(eDALRETROSeitenziele.Timersetup, True)
            .Add("<" & SeitenzielString & ">")
            SeitenzielString = DALRETRO_Lang.ToLocalString(eDALRETROSeitenziele.VorherigeSeite, True)
            .Add("<" & SeitenzielString & ">")
            ' The Quit target is offered only to admin users.
            If aktUserlevel = eUserLevel.admin Then
                SeitenzielString = DALRETRO_Lang.ToLocalString(eDALRETROSeitenziele.Quit, True)
                .Add("<" & SeitenzielString & ">")
            End If
            .Resumelayout()
        End With
    End Sub

    Public Overrides Sub AddObject(ByVal Objektdatei As String)
        ' Requires aktUserform to be set; the object file is added to the form being edited.
        Me.aktUserform.AddObjectFromFile(Objektdatei)
    End Sub
    Public Overrides Function CreateNew(ByVal Bezeichnung As String, ByVal Speicherort As String) As Boolean
        Dim ok As Boolean
        Dim Startquelle As String
        ok = MyBase.CreateNew(Bezeichnung, Speicherort)
        If ok Then
            ' Runs only after the base creation succeeded, and creates the page and template
            ' folders if they are missing.
            If Not System.IO.Directory.Exists(Me.Basispfad & "\Seiten") Then
                System.IO.Directory.CreateDirectory(Me.Basispfad & "\Seiten")
            End If
            If Not System.IO.Directory.Exists(Me.Vorlagenpfad) Then
                System.IO.Directory.CreateDirectory(Me.Vorlagenpfad)
            End If
            Startquelle = Me.Vorlagenpfad & "\Start.pgx"

            ' Start.pgx must exist in the template folder, or File.Copy throws; an existing start
            ' page in the project is overwritten.
            System.IO.File.Copy(Startquelle, Me.Basispfad & "\Seiten\Start.pgx", True)
            Return True
        Else
            Return False
        End If
    End Function
    Public Overrides Sub SetNewBezeichnung()
    End Sub
    Public Overrides Function Clone() As Object
        Return Nothing
    End Function
    Public Function LoadSeitefromFile(ByVal SeitenDatei As String, ByRef MDRaw As WELRONEX.MetaDraw.MetaDraw) As Object
        Return Nothing
    End Function

    Public Sub RenamePagenames(ByVal oldName As String, ByVal newName As String)
        GlobalKonstsVars.Info.ProgressInit("M_1083", False)
        Dim Seitendokument As New System.Xml.XmlDocument
        Dim elem As System.Xml.XmlElement
        Dim Progress As ctlProgressinfo

        Dim dateinamen As String
        ' The start page name is updated and saved before the files are rewritten, so the device
        ' stays in step with the renamed pages.
        If Me.myStartseite = oldName Then
            Me.myStartseite = newName
            Me.Save()
        End If

        ' Refilled here so that its Count can size the progress display.
        Call Me.Fillseitenliste()
        'alle .pgx-Files öffnen - Pagenamen anpassen
        Progress = GlobalKonstsVars.Info.GetProgressinfo("", Me.mySeitenliste.Count, False)
        For Each dateinamen In System.IO.Directory.GetFiles(Me.Basispfad & "\Seiten", "*.pgx")
            Progress.Inc(System.IO.Path.GetFileNameWithoutExtension(dateinamen))
            ' One XmlDocument is reused, and each Load replaces its content with the next page
            ' file.
            Seitendokument.Load(dateinamen)
            'getriggerte Seiten
            For Each elem In Seitendokument.GetElementsByTagName("Zielseite")
                ' Only whole-text matches are renamed: renaming Start leaves Start2 alone.
                If elem.InnerText = oldName Then elem.InnerText = newName
            Next
            'Seitenliste
            For Each elem In Seitendokument.GetElementsByTagName("Seitenliste")
                For Each subelem As System.Xml.XmlElement In elem.ChildNodes
                    If subelem.InnerText = oldName Then subelem.InnerText = newName
                Next
            Next
            'Beschriftungen
            For Each elem In Seitendokument.GetElementsByTagName("Beschriftung")
                If elem.InnerText = oldName Then elem.InnerText = newName
            Next
            ' Every page file is saved, including files where nothing was replaced.
            Seitendokument.Save(dateinamen)
        Next
        'die eventuell offenen Seiten modifizieren
        Call GlobalKonstsVars.frmMain.ReloadAllPageforms()
        GlobalKonstsVars.Info.ProgressEnd("")
    End Sub
    Protected Sub DeletePagePreviews()
        Dim PathPages As New IO.DirectoryInfo(IO.Path.Combine(Me.Basispfad, "Seiten"))
        For Each file In PathPages.GetFiles("*.jpg")
            ' A preview is deleted only when no page of the same base name exists: Menu.jpg stays
            ' while Menu.pgx exists. Attributes are cleared first so read-only files can be
            ' deleted.
            If Not IO.File.Exists(IO.Path.ChangeExtension(file.FullName, ".pgx")) Then
                IO.File.SetAttributes(file.FullName, IO.FileAttributes.Normal)
                IO.File.Delete(file.FullName)
            End If
        Next
    End Sub
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
    End Sub
    Public Shared Sub Import(ByVal aktGeraeteverzeichnis As String)
        ' Styles bundled with an imported device are merged into the shared Styles folder, and the
        ' UsedStyles folder is created if missing.
        If Not System.IO.Directory.Exists(aktGeraeteverzeichnis & "\UsedStyles") Then
            System.IO.Directory.CreateDirectory(aktGeraeteverzeichnis & "\UsedStyles")
        End If
        Call CopyDir(IO.Path.Combine(aktGeraeteverzeichnis, "UsedStyles"), _
            IO.Path.Combine(KonfigLokal.DatenBasisPfad, "Styles"), Nothing, True, False, Nothing)
        ' The device file still names the folder it was exported from: it is the one in this folder now.
        Dim Datei As String = IO.Directory.GetFiles(aktGeraeteverzeichnis, "*.mod")(0)
        ' Only the first .mod file found is used, and an IndexOutOfRangeException is raised if
        ' there is none.
        Dim Geraet As clsGeraet = LoadObjectfromFile(Datei, "")
        Geraet.Dateiname = aktGeraeteverzeichnis & "\" & IO.Path.GetFileName(Datei)
        ' Marking the device as changed makes the Save write it under its new file name.
        Geraet.Status = eStatus.ischanged
        Geraet.Save()
        GlobalKonstsVars.Info.ProgressEnd("")
    End Sub
    Public Overrides Function Close(Optional ByVal askSaving As Boolean = True) As Boolean
        ' Device strings are saved before the base Close runs, whatever that Close then returns.
        If Not Me.GeraeteStrings Is Nothing Then Me.GeraeteStrings.Save()
        If Not Me.mySeitenliste Is Nothing Then
            'testen, ob die seitendaten noch gebraucht werden
        End If

        Return MyBase.Close(askSaving)
    End Function

    Public Overrides Sub Cleanup()
        ' The base cleanup runs first, then the button styles are mirrored; pictures are deleted
        ' only when the create options ask for it.
        MyBase.Cleanup()
        Call Me.CleanUpButtonstyles()
        If Not Me.myCreateOptions Is Nothing Then
            If DirectCast(Me.myCreateOptions, clsBaseCreateOptions).bereinigen Then
                Call Me.CleanUpBilder()
            End If
        End If
    End Sub

    Protected Sub CleanUpButtonstyles()
        If Not System.IO.Directory.Exists(Me.Basispfad & "\UsedStyles") Then
            System.IO.Directory.CreateDirectory(Me.Basispfad & "\UsedStyles")
        End If
        Dim Data As System.IO.DirectoryInfo
        Dim exclusions As ArrayList = New ArrayList
        exclusions.Add("Thumbs.db".ToLower)
        exclusions.Add(".svn")
        Dim stylename As String
        ' UsedButtonstyles must be filled before this runs. Each used style is copied from the
        ' shared Styles folder into the project, leaving out Thumbs.db and .svn.
        For Each stylename In Me.UsedButtonstyles
            If System.IO.Directory.Exists(KonfigLokal.DatenBasisPfad & "\Styles\" & stylename) Then
                CopyDir(KonfigLokal.DatenBasisPfad & "\Styles\" & stylename, _
                  Me.Basispfad & "\UsedStyles\" & stylename, exclusions, True, True, Nothing)
            End If
        Next
        'jetzt die überflüssigen löschen
        Data = New System.IO.DirectoryInfo(Me.Basispfad & "\UsedStyles")

        For Each element As System.IO.DirectoryInfo In Data.GetDirectories
            ' Contains compares whole names and is case-sensitive, so a folder named blue is
            ' deleted when only Blue is listed.
            If Not Me.UsedButtonstyles.Contains(element.Name) Then
                DeleteDir(element.FullName, False)
            End If
        Next
    End Sub
    Protected Sub CleanUpBilder()
        If Not System.IO.Directory.Exists(Me.Basispfad & "\Dateien") Then Exit Sub
        Dim bildverzeichnis As New System.IO.DirectoryInfo(Me.Basispfad & "\Dateien")
        Dim Progress As ctlProgressinfo
        Dim fi As System.IO.FileInfo
        Dim bf As clsTerminalElement
        Dim IgnoreDateien As ArrayList

        ' The progress total is the file count in Dateien, since every file, ignored ones
        ' included, is counted once.
        Progress = GlobalKonstsVars.Info.GetProgressinfo("", bildverzeichnis.GetFiles.Length, False)
        Dim inUse As Boolean = False

        IgnoreDateien = New ArrayList
        IgnoreDateien.Add("Thumbs.db".ToLower)
        For Each fi In bildverzeichnis.GetFiles
            inUse = False
            Progress.Inc("check File " & fi.Name)
            ' Thumbs.db is skipped whatever its case, since both sides are lower-cased.
            If Not IgnoreDateien.Contains(fi.Name.ToLower) Then
                'Prüfen ob das gerade verdaute Bild noch benutzt wird
                For Each bf In Me.myTerminalBitmaps
                    ' A file counts as used when its name without extension appears anywhere in a
                    ' bitmap element's Text; logo.png is kept if any Text contains logo, even as
                    ' part of a longer name.
                    If InStr(bf.Text, IO.Path.GetFileNameWithoutExtension(fi.Name)) > 0 Then
                        inUse = True
                        Exit For
                    End If
                Next
                If Not inUse Then
                    System.Diagnostics.Debug.WriteLine("Deleting " & fi.Name)
                    System.IO.File.Delete(fi.FullName)
                End If
            End If
        Next
        GlobalKonstsVars.Info.ProgressStop(Progress, False)
    End Sub
End Class
