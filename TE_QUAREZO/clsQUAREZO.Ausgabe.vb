' Generates a terminal project's output folder and, separately, locates the terminal on a serial
' port. CreateAusgabe loads every page, gives each a terminal ID, and turns the pages into macros.
' It then adds the fixed backlight, clock, autostart and user macros and writes startup.ini,
' timers and IR commands. It copies the referenced macro, bitmap, string and font files and
' finally runs Cleanup. The element lists it fills (myTerminalMakros, myTerminalBitmaps,
' myTerminalStrings, myUsedTerminalRasterFonts, Navigationsziele) are shared state: the page
' generation fills them and the later copy, cleanup and warning steps read them. FindTerminal
' stores the firmware version that CreateAusgabe later raises the project minimum to, and Transmit
' picks memory card or serial upload.
Option Strict Off
Option Explicit On

Imports ZalleRex
Imports ZalleRex.Tools
Imports ZalleRex.GlobalKonstsVars
Imports WELRONEX.MetaDraw
Imports System.IO.Ports
Imports System.Xml.Serialization


Partial Public Class clsQUAREZO
    Inherits clsDALRETROGeraet

#Region "Variablendefinitionen"
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Runs in fixed phases: load pages, renumber pages, create pages, then write files. Fixed
    ''' macros and the autostart macro need the page IDs, so they are built only after renumbering.
    ''' Returns False only through the licence exit; a cancelled run still returns True.
    ''' </summary>
    Public Overrides Function CreateAusgabe() As Boolean
        Dim ctlI As ctlProgressinfo
        Dim ctlL As ctlProgressinfo
        Dim L As clsSeite
        Dim ID As Integer
        Dim ItemList As ArrayList
        Dim noStartScreen As Boolean = False
        Dim se As clsTerminalElement


        ' A new log object is created for every generation, and each page later receives this same
        ' log through L.myLog.
        myLog = New clsLog(Basispfad & "\Log.txt", myBezeichnung)
        ' Unlicensed use is limited to the project named "Beispielprojekt MITSE" or to at most
        ' three page-list entries; any other case shows M_1016 and leaves with the default return
        ' value False.
        If Not Lizenz.LizenzOK AndAlso Not myBezeichnung = "Beispielprojekt MITSE" And mySeitenliste.Count > 3 Then
            Info.ShowInfo("M_1016")
            myLog.log("M_1016", Me)
            Exit Function
        Else
            ' The project minimum is only ever raised here, never lowered, and the project is
            ' saved at once so the new minimum persists.
            If myMinFirmwareVersion < myaktFirmwareversion Then
                myMinFirmwareVersion = myaktFirmwareversion
                Save()
            End If
            ' These collections and attribute objects are rebuilt on every run, so nothing carries
            ' over from an earlier generation.
            Buttonbezeichnungen = New ArrayList()
            UsedButtonstyles = New ArrayList()
            GALDEVIKRasterfontAttribute = New clsGALDEVIKRasterfontAttribute(Me)
            GALDEVIKColorAttribute = New clsGALDEVIKColorAttribute
            ' Projektausgabeverzeichnis anlegen
            If System.IO.Directory.Exists(Projektausgabepfad) Then DeleteDir(Projektausgabepfad, True)

            ' Any existing output folder was deleted just before, so the new one starts empty and
            ' no files from a previous run survive.
            System.IO.Directory.CreateDirectory(Projektausgabepfad)
            ' Temppfad anlegen
            If System.IO.Directory.Exists(Basispfad & "\Temp") Then DeleteDir(Basispfad & "\Temp", True)

            System.IO.Directory.CreateDirectory(Basispfad & "\Temp")

            DeletePagePreviews()
            myLog.log("Start Generierung <" & myBezeichnung & ">", Nothing)
            myLog.log("TE Version : " & Application.ProductVersion & " / " & Lizenz.UserName, Nothing)

            ' Each list assigns IDs from its own nextTerminalID counter. Strings start at
            ' STARTSEITENSTRINGS, fonts at 10 and makros at STARTCONTROLMAKROS, so the ID ranges
            ' of different element kinds stay apart.
            myTerminalStrings = New clsTerminalElementList(eTerminalElementListType.Strings)
            myTerminalStrings.nextTerminalID = STARTSEITENSTRINGS ' IDs ab 1100
            myUsedTerminalRasterFonts = New clsTerminalElementList(eTerminalElementListType.FONTS)
            myUsedTerminalRasterFonts.nextTerminalID = 10 ' IDs für UserRasterfonts ab 10, 0,4,9 sind fix
            myTerminalBitmaps = New clsTerminalElementList(eTerminalElementListType.BITMAPS)
            myTerminalMedia = New clsTerminalElementList(eTerminalElementListType.cTerminalMedia)
            myTerminalSounds = New clsTerminalElementList(eTerminalElementListType.cTerminalSounds)
            myTerminalMakros = New clsTerminalElementList(eTerminalElementListType.MMACROS)
            myTerminalMakros.nextTerminalID = STARTCONTROLMAKROS ' Ids für Mainscreens ab 2000
            ' Navigationsziele starts empty and is checked against the page list after generation
            ' to warn about pages that nothing navigates to.
            Navigationsziele = New clsTerminalElementList((eTerminalElementListType.Strings))

            ' In mode all, every user macro is marked used so that all of them are copied. In
            ' usedOnly, the counters are cleared so only references made during page generation
            ' count. Any other mode leaves the counters as they are.
            Select Case DirectCast(myTransmitOptions, clsTransmitOptions).UsermakroMode
                Case clsTransmitOptions.eUserMakroMode.all
                    For Each se In CType(myUserMakros, ArrayList)
                        se.used = 1
                    Next
                Case clsTransmitOptions.eUserMakroMode.usedOnly
                    myUserMakros.ClearUseCounter()
            End Select

            ' Layout stays suspended through page generation and is resumed only after the last
            ' page is created.
            mySeitenliste.SuspendLayout()
            ' ctlI counts the four phases; ctlL is re-created per phase and counts single pages.
            ctlI = Info.GetProgressinfo("Load Pages", 4, False)
            ctlL = Info.GetProgressinfo("", mySeitenliste.Count, False)

            ' make sure all Pages are loaded
            ItemList = New ArrayList()

            For Each se In CType(mySeitenliste, ArrayList)
                Application.DoEvents()
                If Info.ProgressCanceled Then Exit For
                ' Entries whose text starts with "<" are not loaded as pages, and the warning loop
                ' at the end skips them the same way.
                Select Case se.Text.Substring(0, 1)
                    Case "<"
                    Case Else
                        ctlL.Inc(se.Text)
                        ' Each page is read from its file with a fresh MetaDraw, and the loaded
                        ' page objects, not the list entries, are used from here on.
                        L = LoadSeitefromFile(se.Text, New MetaDraw())
                        ItemList.Add(L)
                        Application.DoEvents()
                End Select
            Next
            Info.ProgressStop(ctlL)

            ctlI.Inc("Renumber Pages")
            ctlL = Info.GetProgressinfo("", mySeitenliste.Count, False)

            If noStartScreen Then
                Reloadnecessary = True
                ID = 1101 ' Start-ID für normale Seiten

                For Each L In ItemList
                    ctlL.Inc(L.bezeichnung)
                    L.TerminalID = ID
                    mySeitenliste.Item(L.Bezeichnung).TerminalID = ID
                    ID = ID + 1
                Next
            Else
                ' The first pass finds the highest ID already in use, with 1101 as the floor. For
                ' example, pages holding 1105 and 0 give ID 1105, then 1106 for the page with 0.
                ' If every page holds 0, the first new ID is 1102.
                ID = 1101 ' Start-ID für normale Seiten
                ' Scan Liste, deviceIDs die größer sind
                For Each L In ItemList
                    ' The list entry is synchronised with the ID stored in the page file, so
                    ' TerminalIDof later returns the same number.
                    mySeitenliste.Item(L.Bezeichnung).TerminalID = L.TerminalID
                    If L.TerminalID > ID Then
                        ID = L.TerminalID
                    Else
                        Dim tid As Integer = L.TerminalID
                    End If
                Next
                ID = ID + 1

                ' Pages without an ID (0 or negative) receive the next free number. They are saved
                ' to their file at once, so the number stays stable for later runs, and open page
                ' forms are marked for reload.
                For Each L In ItemList
                    If L.TerminalID <= 0 Then
                        ctlL.Inc(L.bezeichnung)
                        L.TerminalID = ID
                        L.Parent = Me
                        L.Status = eStatus.ischanged
                        L.Save()
                        mySeitenliste.Item(L.Bezeichnung).TerminalID = ID
                        Reloadnecessary = True
                        ID = ID + 1
                    Else
                        Dim tid = L.TerminalID
                    End If
                Next
            End If
            ' Fixed macros take their IDs from constants rather than from the list counter, and
            ' they are added before any page macro.
            CreateBacklightmakros()
            CreateUhrStellmakro()
            Geraeteflags = 0
            ctlI.Inc("Create Pages")
            For Each L In ItemList
                Application.DoEvents()
                If Info.ProgressCanceled Then Exit For
                ' The font and colour attribute state is reset so every page's macro starts from
                ' the same state, whatever the previous page left behind.
                GALDEVIKRasterfontAttribute.Reset()
                GALDEVIKColorAttribute.Reset()
                ctlL.Inc(L.bezeichnung)
                L.myLog = myLog
                ' The filter is set to all groups so that both the logged object count and the
                ' conversion cover every object of the page.
                L.TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.alle

                myLog.log("Generierung Seite " & L.bezeichnung & " /ID: " & L.TerminalID.ToString & " /Objekte: " & L.TEObjekte.Count.ToString, Me)

                Application.DoEvents()
                ' Validation writes to the shared log before the page is converted under its own
                ' terminal ID.
                L.validate(myLog)
                L.toGALDEVIKMacro(L.TerminalID, Me)
            Next

            mySeitenliste.Resumelayout()
            Info.ProgressStop(ctlL)
            ' When the run was cancelled, nothing below is written; the stylesheet copy and the
            ' page-form reload further down still happen.
            If Not Info.ProgressCanceled Then
                ctlI.Inc("Write Files")
                myLog.log("Erstellen Startup/Autostart", Me)
                CreateConfigFile()
                ' The autostart macro looks up the start page's terminal ID, so it relies on the
                ' renumbering done above.
                CreateAutostartMakro()
                myLog.log("Generierung Timer", Me)
                myDALRETROTimers.Parent = Me
                myDALRETROTimers.validate(myLog)
                myDALRETROTimers.SaveTimersettings(Projektausgabepfad, Me, eJaNein.Nein)
                ' Only the first IRTrans device's commands are saved, and the device filter is
                ' left on IRTrans afterwards.
                myDeviceliste.Filter = clsDevicelist.eDevicetype.IRTrans
                If myDeviceliste.Count > 0 Then
                    myDeviceliste.FilteredItem(0).SaveIRBefehle(Projektausgabepfad, Me)
                End If

                ' die Makrofiles kopieren, natürlich nur die benötigten
                myLog.log("Kopieren Makrofiles", Me)
                If Not System.IO.Directory.Exists(Projektausgabepfad & "\Macro") Then
                    System.IO.Directory.CreateDirectory(Projektausgabepfad & "\Macro")
                End If
                ' Macro 1000 erzeugen
                Dim w As New System.IO.StreamWriter(Projektausgabepfad & "\Macro\M1000.mac")
                ' M1000.mac is always written with a fixed two-line notice asking for a firmware
                ' update; each text ends with Chr(4).
                With w
                    .Write(ESC & "G#0,4;" & ESC & "GC" & ESC & "GZ1,1;" & ESC & "GP0,150;" & ESC & "GT" & "Firmware aktualisieren (min. V071027)" & Chr(4))
                    .Write(ESC & "GP0,100;" & ESC & "GT" & "update Firmware to V071027 at least" & Chr(4))
                    .Flush()
                    .Close()
                End With
                ' User macros are appended last, so they are collected together with the fixed and
                ' page macros in one pass.
                For Each se In CType(myUserMakros, ArrayList)
                    myTerminalMakros.Add(se)
                Next
                CollectFiles(myTerminalMakros, Basispfad, Projektausgabepfad, myLog)

                ' die Bitmaps kopieren, natürlich nur die benötigten
                myLog.log("Kopieren Bitmaps", Me)
                CollectFiles(myTerminalBitmaps, Basispfad, Projektausgabepfad, myLog)
                ' die Strings kopieren
                myLog.log("Kopieren Strings", Me)
                CollectFiles(myTerminalStrings, Basispfad, Projektausgabepfad, myLog)
                ' die Rasterfonts kopieren
                myLog.log("Kopieren Fonts", Me)
                ' Fonts 0, 4 and 9 are fixed on the terminal, so they are removed before copying.
                ' Their removal also keeps them out of the UserFonts handling in Cleanup.
                myUsedTerminalRasterFonts.Remove("Font0")
                myUsedTerminalRasterFonts.Remove("Font4")
                myUsedTerminalRasterFonts.Remove("Font9")
                CollectFiles(myUsedTerminalRasterFonts, Basispfad, Projektausgabepfad, myLog)

                myLog.log("Kopieren Storage.dat", Me)
                If Not System.IO.Directory.Exists(Projektausgabepfad & "\backup") Then
                    System.IO.Directory.CreateDirectory(Projektausgabepfad & "\backup")
                End If
                ' The copy overwrites any storage.dat already present in the backup folder.
                System.IO.File.Copy(KonfigLokal.HardwarePfad & "\storage.dat", Projektausgabepfad & "\backup\storage.dat", True)
                ' Every loaded page that no navigation target names gets warning M_1045.
                For Each se In CType(mySeitenliste, ArrayList)
                    If Left(se.Text, 1) = "<" Then Continue For
                    If Navigationsziele.Contains(se.Text) Then Continue For
                    myLog.log(se.Text, "M_1045", clsLog.eLogEintragsTyp.Warnung, Me)
                Next

                ' Cleanup must run before the font list is cleared, because CleanUpRasterfonts
                ' iterates myUsedTerminalRasterFonts.
                Cleanup()
                UsedButtonstyles = Nothing
                myUsedTerminalRasterFonts = Nothing
                myTerminalMakros.toDebugList(Projektausgabepfad)
                myTerminalBitmaps.toDebugList(Projektausgabepfad)
                myTerminalStrings.toDebugList(Projektausgabepfad)

                myLog.log("M_1102", Me)
            Else
                myLog.log("Generierung abgebrochen", Me)
            End If

            ' copy the current Logstylesheet
            Dim stS As String = KonfigLokal.Anwendungsverzeichnis & "LogStylesheet.xsl"
            ' The source path is joined without a separator, so Anwendungsverzeichnis has to end
            ' with one. The stylesheet lands next to Log.txt in Basispfad.
            Dim stD As String = Basispfad & "\LogStylesheet.xsl"
            System.IO.File.Copy(stS, stD, True)

            ItemList = Nothing
            Buttonbezeichnungen = Nothing
            Info.ProgressStop(ctlI)
            ' Open page forms are reloaded only when IDs were assigned in this run and this device
            ' is the currently active one.
            If Reloadnecessary Then
                If Not aktGeraet Is Nothing Then
                    If aktGeraet.Bezeichnung = myBezeichnung Then
                        frmMain.ReloadAllPageforms()
                    End If
                End If
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' Button styles and raster fonts are always cleaned up; pictures are removed only when create
    ''' options exist and request cleanup.
    ''' </summary>
    Public Overrides Sub Cleanup()

        ' nicht verwendete Buttonstyles löschen 
        CleanUpButtonstyles()
        CleanUpRasterfonts()

        If (Not myCreateOptions Is Nothing) AndAlso (CType(myCreateOptions, clsBaseCreateOptions).bereinigen) Then
            ' nicht verwendete Bilder löschen 
            CleanUpBilder()
        End If

    End Sub
    ''' <summary>
    ''' Copies each used font's .fnt file from the font subdirectory into Basispfad\UserFonts,
    ''' creating the folder first. It then deletes subdirectories of UserFonts whose name is not a
    ''' used font; files lying directly in UserFonts are not checked.
    ''' </summary>
    Protected Sub CleanUpRasterfonts()

        If Not System.IO.Directory.Exists(Basispfad & "\UserFonts") Then System.IO.Directory.CreateDirectory(Basispfad & "\UserFonts")
        Dim sFile As String = ""
        Dim di As System.IO.DirectoryInfo
        Dim Start As Divers.SubDirEintrag = SubDirs(eObjektListTyp.FONT)
        Dim FontDir As String = Start.SubDir
        Dim se As clsTerminalElement
        For Each se In CType(myUsedTerminalRasterFonts, ArrayList)
            sFile = se.Text & ".fnt"
            ' A used font without a file in the font directory is skipped without a log entry.
            If IO.File.Exists(IO.Path.Combine(FontDir, sFile)) Then
                IO.File.Copy(IO.Path.Combine(FontDir, sFile), Basispfad & "\UserFonts\" & sFile, True)
            End If
        Next
        di = New IO.DirectoryInfo(Basispfad & "\UserFonts")
        Dim d1 As IO.DirectoryInfo
        For Each d1 In di.GetDirectories
            If Not myUsedTerminalRasterFonts.Contains(d1.Name) Then DeleteDir(d1.FullName, True)
        Next
    End Sub

    ''' <summary>
    ''' The macros a page's backlight saver runs (ESC #S seconds,macro; in clsSeite): the light goes
    ''' off, and 1003 then calls the page stored in MTCOVAR_ZIELBACKLIGHTSAVER, 1005 the previous page.
    ''' </summary>
    Private Sub CreateBacklightmakros()
        AddFixedMakro(STARTBACKLIGHMAKROS, "Backlight", ESC & "!L0;")
        AddFixedMakro(STARTBACKLIGHMAKROS + 2, "Backlight Zielseite", ESC & "!L0;" & ESC & "SCM" & MTCOVAR_ZIELBACKLIGHTSAVER & "v;")
        AddFixedMakro(STARTBACKLIGHMAKROS + 4, "Backlight vorherige Seite", ESC & "!L0;" & ESC & "SCM" & MTCOVAR_LETZTESEITE & "v;")
    End Sub

    ''' <summary>
    ''' The clock setting screen the page target Timersetup calls, built like a timer's own setting
    ''' macro (clsDALRETROTimer) with number 0, which no timer takes.
    ''' </summary>
    Private Sub CreateUhrStellmakro()
        AddFixedMakro(UHRSETUPMAKRONR, "Uhr stellen", ESC & "#S0;" & ESC & "PE0;" & ESC & "PD;" & ESC & "Gc" & ESC & "VD" & ESC & "!L16;" & _
            ESC & "#S" & TIMEOUTTIMEREINSTELLUNG & ",1;" & ESC & "CA0;")
    End Sub

    ''' <summary>
    ''' The startup macro (STARTUPMACRO in startup.ini): every device's project start sequence, then
    ''' the start page.
    ''' </summary>
    Private Sub CreateAutostartMakro()
        ' All devices are included, since the filter is set to alle, and it is left on alle
        ' afterwards. The start page call is appended last, after every device's start sequence.
        Dim Makro As String = ""
        myDeviceliste.Filter = clsDevicelist.eDevicetype.alle
        For Each aktDevice As clsDevice In myDeviceliste
            Makro &= aktDevice.CreateProjectStartSequence("")
        Next
        Makro &= ESC & "SCM" & mySeitenliste.TerminalIDof(Startseite) & ";"
        AddFixedMakro(AUTOSTARTMAKRO, "Autostart", Makro)
    End Sub

    ''' <summary>
    ''' The given ID is set directly instead of being drawn from nextTerminalID, so callers must
    ''' pick numbers outside the counter's range. This only works after myTerminalMakros has been
    ''' created in CreateAusgabe.
    ''' </summary>
    Private Sub AddFixedMakro(ByVal TerminalID As Integer, ByVal Name As String, ByVal Makro As String)
        Dim aktMakro As New clsTerminalElement(Name, Makro)
        aktMakro.TerminalID = TerminalID
        myTerminalMakros.Add(aktMakro)
    End Sub

    ''' <summary>
    ''' Writes startup.ini, overwriting any earlier one, with a header, optional flags and one
    ''' parser line per device type present. For each parser type only the first device is used.
    ''' Every serial device gets a COM line, and the device filter is reset to alle at the end.
    ''' </summary>
    Private Sub CreateConfigFile()
        Dim w As System.IO.StreamWriter
        Dim x As clsDeviceSerial
        Dim s As String

        w = New System.IO.StreamWriter(Projektausgabepfad & "\startup.ini")
        With w
            .WriteLine(Application.ProductName & " : " & Application.ProductVersion.ToString)
            If DirectCast(myCreateOptions, clsCreateOptions).UseGroupedDirs Then
                .WriteLine("GROUPED_DIRS = 1")
            End If
            myDeviceliste.Filter = clsDevicelist.eDevicetype.LCNKonverter
            If Not myDeviceliste.Count = 0 Then
                .WriteLine("USERPARSER = LCN")
            End If
            myDeviceliste.Filter = clsDevicelist.eDevicetype.EXTRON
            If Not myDeviceliste.Count = 0 Then
                ' Parser keys carry the device's port without spaces, so a port value of 2 gives
                ' "USERPARSER2=ExtronSIS".
                .WriteLine("USERPARSER" & CType(myDeviceliste.FilteredItem(0), clsDeviceSerial).ComSettings.Port & "=" & "ExtronSIS")
                s = CType(myDeviceliste.FilteredItem(0), clsDeviceExtron).Requeststring
                ' The request string is kept in decimal view; it is converted back and then
                ' written as hex.
                s = Divers.ConvertFromDecimalview(s)
                s = Divers.ConvertToHex(s)
                .WriteLine("EXTRONREQ=" & s)
            End If
            myDeviceliste.Filter = clsDevicelist.eDevicetype.IRTrans
            If Not myDeviceliste.Count = 0 Then
                .WriteLine("USERPARSER" & CType(myDeviceliste.FilteredItem(0), clsDeviceSerial).ComSettings.Port & "=" & "IRTrans")
            End If
            myDeviceliste.Filter = clsDevicelist.eDevicetype.SMS_MC35
            If Not myDeviceliste.Count = 0 Then
                .WriteLine("USERPARSER" & CType(myDeviceliste.FilteredItem(0), clsDeviceSerial).ComSettings.Port & "=" & "SMS")
            End If
            .WriteLine("STARTUPMACRO = " & AUTOSTARTMAKRO)
            .WriteLine("RESET_ON_CF_CHANGE=1")
            .WriteLine("TIMERDATA_ON_CF=1")
            myDeviceliste.Filter = clsDevicelist.eDevicetype.Serialdevice
            For Each x In myDeviceliste
                .WriteLine("COM" & x.ComSettings.Port.ToString & "=" & x.ComSettings.ToString)
            Next
            .Flush()
            .Close()
        End With
        myDeviceliste.Filter = clsDevicelist.eDevicetype.alle
    End Sub
#End Region


#Region "Methoden"
    ''' <summary>
    ''' Probes each candidate port with every combination of 5 baud rates, 3 parities and 3
    ''' handshakes, 45 per port, always with 8 data bits and 1 stop bit. A combination counts as
    ''' found when the "?V" query returns text longer than one character starting with "V". That
    ''' text becomes myaktFirmwareversion.
    ''' </summary>
    Public Function FindTerminal(Optional ByVal ComPort As String = "") As Boolean
        Dim myBaudRates As New ArrayList
        Dim myHandshakes As ArrayList
        Dim myParities As ArrayList
        Dim myPorts As New SortedList()
        myHandshakes = New ArrayList()
        myParities = New ArrayList()
        ' The order of adding sets the probe order, so 19200 is tried first.
        myBaudRates.Add(19200)
        myBaudRates.Add(115200)
        myBaudRates.Add(57600)
        myBaudRates.Add(9600)
        myBaudRates.Add(38400)
        myHandshakes.Add(Handshake.RequestToSend)
        myHandshakes.Add(Handshake.XOnXOff)
        myHandshakes.Add(Handshake.None)
        myParities.Add(Parity.None)
        myParities.Add(Parity.Even)
        myParities.Add(Parity.Odd)

        ' An explicit port is the only candidate. Otherwise the system port names containing "com"
        ' (any case) are used, plus existing files named like the eComPorts entries. The
        ' SortedList orders them by name, so "COM10" is tried before "COM2".
        If ComPort <> "" Then
            myPorts.Add(ComPort, ComPort)
        Else
            For Each ComPort In SerialPort.GetPortNames
                If ComPort.ToLower.Contains("com") Then myPorts.Add(ComPort, ComPort)
            Next
            ' Mono lists only /dev/tty* here: a port named like the options' COM ports is a file.
            For Each ComPort In [Enum].GetNames(GetType(eComPorts))
                If IO.File.Exists(ComPort) AndAlso Not myPorts.ContainsKey(ComPort) Then myPorts.Add(ComPort, ComPort)
            Next
        End If

        Dim BaudRate As Integer
        Dim ParityValue As Parity
        Dim HandshakeValue As Handshake
        Dim Antwort As String
        Dim ctlI As ctlProgressinfo
        Dim ctlP As ctlProgressinfo
        Dim retOK As Boolean = False

        Info.ProgressInit("Find System", True)
        ctlI = Info.GetProgressinfo("", myPorts.Count + 1, False)
        ctlP = Info.GetProgressinfo("", myBaudRates.Count * myHandshakes.Count * myParities.Count + 1, False)

        Dim PortName As String
        Dim BaudRate1 As Integer
        ' The current port name and baud rate are saved so that a failed search can restore them.
        PortName = SerialCom.Com.PortName
        BaudRate1 = SerialCom.Com.BaudRate
        Dim resOK As clsSerialCom.eComResult = clsSerialCom.eComResult.OK

        For Each ComPort In myPorts.GetValueList
            ctlI.Inc("Com :" & ComPort.ToString)
            resOK = clsSerialCom.eComResult.OK
            ctlP.Reset()
            For Each BaudRate In myBaudRates
                For Each ParityValue In myParities
                    For Each HandshakeValue In myHandshakes
                        ctlP.Inc("Baudrate :" & BaudRate.ToString & "/" & "8" & "/" & ParityValue.ToString & "/1/" & HandshakeValue.ToString)
                        With SerialCom.Com
                            .Close()
                            .Handshake = HandshakeValue
                            .Parity = ParityValue
                            .BaudRate = BaudRate
                            .DtrEnable = False
                        End With
                        ' If opening fails, an error is shown and the handshake loop ends; the
                        ' parity loop still goes on, and the baud loop then ends. A port that
                        ' never opens is therefore tried once per parity at the first baud rate
                        ' before the next port.
                        resOK = SerialCom.Open(ComPort)
                        Select Case resOK
                            Case clsSerialCom.eComResult.OK
                                Application.DoEvents()
                                Antwort = "?V"
                                Antwort = SerialCom.GetGALDEVIKParameter(Antwort)
                                If Len(Antwort) > 1 AndAlso Antwort.Substring(0, 1) = "V" Then
                                    myaktFirmwareversion = Antwort
                                    retOK = True
                                    ' This leaves only the handshake loop; the retOK checks after
                                    ' each loop carry the exit out to the port loop.
                                    Exit For
                                Else
                                    ' Closing after a wrong or empty answer keeps the port free
                                    ' for the next combination.
                                    SerialCom.Close()
                                End If
                            Case Else
                                Info.ShowInfo("Error opening " & ComPort)
                        End Select
                        If retOK Or Info.ProgressCanceled Then Exit For
                        If resOK <> clsSerialCom.eComResult.OK Then Exit For
                    Next
                    If retOK Or Info.ProgressCanceled Then Exit For
                Next
                If retOK Or Info.ProgressCanceled Then Exit For
                If resOK <> clsSerialCom.eComResult.OK Then Exit For
            Next
            If retOK Or Info.ProgressCanceled Then Exit For
        Next
        Info.ProgressStop(ctlP)
        Info.ProgressStop(ctlI)
        Info.ProgressEnd("")
        ' On success the port is closed, but baud rate, parity and handshake stay at the values
        ' that answered.
        If retOK Then
            SerialCom.Com.Close()
            Return True
        Else
            ' Only port name and baud rate are restored; parity, handshake and DtrEnable keep the
            ' last values tried.
            With SerialCom.Com
                .Close()
                .PortName = PortName
                .BaudRate = BaudRate1
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only the memory card method goes through the base class; every other method is sent
    ''' serially.
    ''' </summary>
    Public Overrides Function Transmit(ByRef Ziel As Object) As Boolean
        Dim Methode As clsTransmitOptions.eTransmitMethode = CType(myTransmitOptions, clsTransmitOptions).Methode
        Select Case Methode
            Case clsTransmitOptions.eTransmitMethode.Speicherkarte
                Return MyBase.Transmit(Ziel)
            Case Else ' alles andere geht ab hier über die serielle Schnittstelle
                Return TransmitSeriell(Ziel)
        End Select
    End Function
#End Region

End Class
