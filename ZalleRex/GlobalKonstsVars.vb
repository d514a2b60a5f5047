Imports System.Reflection
Imports System.Text
Imports LizenzDialog

''' <summary>
''' Programmweite Aufzählungen, Konstanten und Variablen.
''' </summary>
Public Module GlobalKonstsVars

#Region "Aufzählungen"
    ''' <summary>Prüfergebnis; Ergebnisse mehrerer Prüfungen werden mit Or zusammengefasst.</summary>
    <Flags()> Public Enum eValidateResult
        ''' <summary>
        ''' OK is zero, so it is the result only when no bit is set, and And with OK always gives
        ''' zero, so test it with = OK. Combining Warnung Or Bearbeitet gives 5, which still carries
        ''' the Warnung bit.
        ''' </summary>
        OK = 0
        Warnung = 1
        Fehler = 2
        Bearbeitet = 4
    End Enum

    ''' <summary>
    ''' The page designer sets ischanged after each edit, move or delete, and asks to save on
    ''' closing only in that state.
    ''' </summary>
    Public Enum eStatus
        issaved
        ischanged
        isnew
        loading
    End Enum

    ''' <summary>Benutzerstufen, gleiche Werte wie BE_Attribute.UserLevelAttribute.eUserLevel.</summary>
    Public Enum eUserLevel
        user = 0
        advanced = 1
        admin = 2
    End Enum

    Public Enum eObjektListTyp
        Multimedia
        Bilder
        Icon
        DALRETROSeiten
        Buttons
        Projekt
        Controls
        Gruppen
        Container
        FONT
        vorlagentemplates
        Animgrafiken
        Scrollbargrafiken
        Timergrafik
    End Enum

    Public Enum eSTAAnzeigeart
        Nicht_Angezeigt
        Text
        Zahl
        Analog
        Digital
        Zeit
        Bargraph
        Bild
        Symbol
        Textauswahltabelle
        LCNVar
        Temperatur
        Liner
        Punkt
        Zustand
        Statusanzeige_Seitenwechsel
    End Enum

    Public Enum eTouchButtonDarstellung
        einfache_Raster
        einfachesRaster_mini
        einfaches_Bloecke
        grafiktasten
        Transparent
    End Enum

    ''' <summary>Ja has the value of True, so a Boolean converts to it.</summary>
    Public Enum eJaNein
        ''' <summary>
        ''' Nein matches False as 0, so converting either member back to Boolean returns the value
        ''' it came from.
        ''' </summary>
        Nein = 0
        Ja = -1
    End Enum

    Public Enum eSTBTastenereignis
        ohne
        eKurz
        eLang
        eLos
    End Enum

    Public Enum eDALRETROSeitenziele
        User
        Startseite
        VorherigeSeite
        Timersetup
        neueSeiteOeffnen
        TabletopSeite
        TabletopKlappe
        SeitenTab
        Backlight
        Reset
        Quit
        Benutzenreinstellung
        UserMenüStart
    End Enum

    ''' <summary>Listentypen; die ersten Werte stimmen mit eDALRETROVorlagentyp überein.</summary>
    Public Enum eTerminalElementListType
        ''' <summary>
        ''' Strings through FONTS share the values 0 to 4 with stepnamen through staab2, so
        ''' renumbering either enum changes what a cast between them yields. For example, MMACROS
        ''' (3) corresponds to staab1.
        ''' </summary>
        Strings = 0
        BITMAPS = 1
        Timers = 2
        MMACROS = 3
        FONTS = 4
        Snippet = 5
        cTerminalMedia = 6
        cTerminalSounds = 7
    End Enum

    ''' <summary>Template lists of a device (index of clsDALRETROGeraet.Vorlagen), by the files they
    ''' hold: navigation bars, pages, timer buttons, status displays, touch buttons.</summary>
    Public Enum eDALRETROVorlagentyp
        stepnamen = 0
        bitmaps = 1
        Timername = 2
        staab1 = 3
        staab2 = 4
    End Enum

    Public Enum eDALRETROQuelleButtonDarstellung
        Seitenstil
        individuell
    End Enum

    Public Enum eDALRETROQuelleSeitenDarstellung
        Geraetestil
        individuell
    End Enum

    Public Enum eDatenQuelle
        geerbt
        individuell
    End Enum

    Public Enum eAddFormMode
        asDockwindow
        asDocumentWindow
        NewForm
        modal
        addincontainer
    End Enum

    Public Enum eKommandoZiel
        direkt
        ausVariable
    End Enum

    Public Enum eReplacemode
        forFilename
        Pfadname
    End Enum

    Public Enum eCheckwertVergleich
        kleiner
        kleinergleich
        größergleich
        größer
    End Enum

    Public Enum eSymbolischeBeschriftung
        Seitenbeschriftung
        Seitenname
        Geraetename
    End Enum

    Public Enum eSpeicherort
        lokalesVerzeichnis
        StartupPfad
        freieWahl
    End Enum

    ''' <summary>Schnittstellen; der Name eines Ports dient als Portname.</summary>
    Public Enum eComPorts
        from_Geraet
        ComAuto
        ''' <summary>
        ''' Because the member name is the port string, COM1 to COM4 must keep these exact
        ''' spellings. ToString of COM3 gives "COM3".
        ''' </summary>
        COM1
        COM2
        COM3
        COM4
    End Enum

    Public Enum eListChangeEvent
        add
        remove
    End Enum

    Public Enum eStATempSkala
        Celsius
        Fahrenheit
    End Enum
#End Region

#Region "Konstanten"
    ''' <summary>
    ''' Chr(27) is the ASCII escape control character, held as a one-character string.
    ''' </summary>
    Public Const vbEsc As String = Chr(27)
#End Region

#Region "Variablen"
    Public KonfigLokal As clsKonfigLokal
    Public Info As clsInfo
    Public Lizenz As frmLizenzDialog
    Public frmMain As clsfrmMain
    Public frmAllgemein As clsfrmAllgemein
    Public frmEigenschaften As clsfrmEigenschaften
    ''' <summary>
    ''' The page designer checks this for Nothing before showing quick info, so it may stay unset.
    ''' </summary>
    Public frmQuickInfo As clsfrmQuickInfo
    Public frmVorlagen As clsfrmObjekte
    Public frmAdmin As clsfrmAdmin
    Public frmAdvanced As WeifenLuo.WinFormsUI.Docking.DockContent
    ''' <summary>
    ''' Each session starts at the lowest level, user (0), until code raises it.
    ''' </summary>
    Public aktUserlevel As eUserLevel = eUserLevel.user
    Public aktGeraet As clsGeraet
    Public aktProjekt As clsProjekt
    Public aktHardwareAssembly As [Assembly]
    Public OEMURL As String = ""
    Public AutobackupTimer As System.Threading.Timer
    Public Farbe_transparent As Color = Color.Transparent
    Public Localizers As New ArrayList
    ''' <summary>
    ''' On copy, the page designer clears this list and refills it with clones. On paste it inserts
    ''' from it, so one copy can be pasted repeatedly.
    ''' </summary>
    Public TEClipboard As clsTEBaseObjektliste
    Public Geraeteliste As clsTerminalElementList
#End Region

    ''' <summary>
    ''' Wandelt Text in den OEM-Zeichensatz des Terminals (Codepage 850); jedes Zeichen von
    ''' Ziel trägt den Code eines Bytes.
    ''' </summary>
    Public Sub CharToOem(ByVal Quelle As String, ByRef Ziel As String)
        ' Code page 850 is single-byte, so each character of Quelle yields one byte. Characters
        ' the code page lacks go through the encoding's replacement fallback.
        Dim oem As Byte() = Encoding.GetEncoding(850).GetBytes(Quelle)
        Dim sb As New StringBuilder(oem.Length)
        For Each b As Byte In oem
            ' ChrW keeps the byte value as the character code, so byte 200 becomes U+00C8. Ziel
            ' therefore holds the raw bytes, not readable text.
            sb.Append(ChrW(b))
        Next
        ' Ziel is ByRef, so the result replaces the caller's variable, and its old content is
        ' never read.
        Ziel = sb.ToString
    End Sub

End Module
