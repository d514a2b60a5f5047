' Models a media area on a screen page that shows a video, an audio file, a web address or an IP
' camera image, and builds its design-time picture, its device XML and its validation messages.
' The media type chosen through Medientyp drives every other member: FillVisiblePropsListe picks
' which properties the grid shows, Preview picks the caption, toXML picks the Source attribute and
' Text content, and validate picks the checks. For IP cameras, toXML also writes a per-camera HTML
' file built from a template in the application folder. UpdateLook calls Preview and hands the
' bitmap to the drawing object held by the base class.
Imports WELRONEX.MetaDraw
Imports System.Drawing.Drawing2D
Imports ImageManipulation
Imports System.ComponentModel.TypeConverter
Imports System.ComponentModel
Imports ZalleRex.Interfaces
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports BE_Attribute

''' <summary>
''' Fields are Protected Friend, so derived controls and code in the same assembly can set them
''' without going through the property setters and their side effects.
''' </summary>
Public Class clsDALRETROBaseMediacontrol
    Inherits clsGrafikObjekt
    'Komponenten:
    '  1. Medientyp 
    '  2. URL, falls Internet mit Link         -- slStringBefehl
    '  3. Mediendatei, falls TerminalMedia     -- slTerminalKommando "Sound"
    '  4. Hintergrundfarbe (und ggf. Anhängig Farbe bei Terminalmedia
    '  5. Formatzeile (Schriftart, Schriftfarbe, Anordnung, Anzeigenamen um Internet- sowie um Mediendateinamen zu zeigen)
    '  6. Rahmenbreite (Typ: Integer, 0..20)
    '  7. Integriertes Medium
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverterAttribute(GetType(clsTC_Enum))> _
    Public Enum eMediacontroltyp
        Video = 0
        Audio = 1
        Internet = 2
        ''' <summary>
        ''' The values are not consecutive, so code must compare against the named members rather
        ''' than count through the enum.
        ''' </summary>
        IPCam = 4
    End Enum
    Public Enum eIPCamModell
        Mobotix
        Axis
        Sonstige = 99
    End Enum
    Protected Friend myMedientyp As eMediacontroltyp = eMediacontroltyp.Video 'video ist default

    '   2. URL, falls Internet mit Link         -- slStringBefehl
    Protected Friend myURL As String = "http://www.media-vendor.example/dalretro015c.html" 'default-URl

    '   3. Mediendatei, falls TerminalMedia     -- slTerminalKommando "Sound"
    Protected Friend myMediendatei As String = "" 'default Mediendatei

    '   4. Hintergrundfarbe (und ggf. Anhängig Farbe bei Terminalmedia
    Protected Friend myFarbe As New clsFormatFarbeText

    '   5. Formatzeile (Schriftart, Schriftfarbe, Anordnung, Anzeigenamen um Internet- sowie um Mediendateinamen zu zeigen)
    '   bereits vorhanden siehe oben

    Protected Friend myCamIP As String = "192.168.0.1"

    ''' <summary>
    ''' Filled by SetCamURL from myCamModell; the parameterless constructor does not call it, so
    ''' there the field stays empty until CamModell is set.
    ''' </summary>
    Protected Friend myCamURL As String = ""

    Protected Friend myCamModell As eIPCamModell = eIPCamModell.Mobotix

    '   6. Rahmenbreite (Typ: Integer, 0..20)
    Protected Friend myFormattext As New clsFormatText(clsFormatText.eSubTextformat.full)
    Protected Friend myBeschriftung As String

    ''' <summary>
    ''' The setter stores any integer; Preview draws a border only when this is above zero.
    ''' </summary>
    Protected Friend myRahmen As Integer = 0
    Public Sub New()
        MyBase.New(GetType(clsDALRETROBaseMediacontrol).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.MediaControl
    End Sub
    Public Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.MediaControl
        ' Derives myCamURL from the default Mobotix model, giving "record/current.jpg".
        SetCamURL()

    End Sub
    ''' <summary>
    ''' Fills the list of property names the editor shows for the current media type; the names must
    ''' match the public property names below. Switching to Video also clears myMediendatei, so an
    ''' audio file chosen earlier is dropped.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myMedientyp
                Case Is = eMediacontroltyp.Audio
                    .Add("Mediendatei")
                Case Is = eMediacontroltyp.Internet
                    .Add("URL")
                Case Is = eMediacontroltyp.Video 'video has no options
                    myMediendatei = ""
                Case Is = eMediacontroltyp.IPCam
                    .Add("CamIP")
                    .Add("CamURL")
                    .Add("CamModell")
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Copies the audio file from the source folder to the destination folder, overwriting an
    ''' existing copy. A missing source is logged as E_1003, and an IOException during the copy is
    ''' shown rather than thrown.
    ''' </summary>
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)
        'Dateien 
        If myMediendatei <> "" Then
            Dim src As String = SrcPfad & "\" & myMediendatei
            Dim Dest As String = DestPfad & "\" & myMediendatei
            If System.IO.File.Exists(src) Then
                Try
                    System.IO.File.Copy(src, Dest, True)
                Catch e As System.IO.IOException
                    GlobalKonstsVars.Info.ShowFehler(e)
                End Try
            Else
                myLog.log(myMediendatei, "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' ID is only written, not incremented. IPCam is exported with Source "Internet" like a web
    ''' link, because its Text points to a generated HTML page.
    ''' </summary>
    Public Overrides Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode
        Dim XMLDoc As XmlDocument = aktKnoten.OwnerDocument
        Dim Knoten As XmlNode
        Dim kn As XmlNode
        'kopfdaten (Pos, Action,Namerecord)
        Knoten = XMLDoc.CreateElement("MediaControl")
        AddAttribute2XMLNode(Knoten, "ID", ID)
        Select Case myMedientyp
            Case Is = eMediacontroltyp.Audio
                AddAttribute2XMLNode(Knoten, "Source", "Media")
            Case Is = eMediacontroltyp.Internet
                AddAttribute2XMLNode(Knoten, "Source", "Internet")
            Case Is = eMediacontroltyp.Video
                AddAttribute2XMLNode(Knoten, "Source", "Video")
            Case Is = eMediacontroltyp.IPCam
                AddAttribute2XMLNode(Knoten, "Source", "Internet")

        End Select
        'Position im Knoten anlegen
        kn = XMLDoc.CreateElement("Bounds")
        AddAttribute2XMLNode(kn, "T", myBegrenzung.Bounds.Top)
        AddAttribute2XMLNode(kn, "L", myBegrenzung.Bounds.Left)
        AddAttribute2XMLNode(kn, "W", myBegrenzung.Bounds.Width)
        AddAttribute2XMLNode(kn, "H", myBegrenzung.Bounds.Height)
        Knoten.AppendChild(kn)

        kn = XMLDoc.CreateElement("Text")
        Select Case myMedientyp
            Case Is = eMediacontroltyp.Audio
                'Beschriftung
                kn.InnerText = myMediendatei
                'anmelden der Dateien:
                Dim aktElement As New clsTerminalElement(myMediendatei, "")
                ' Overwrites the file name set just above with whatever TerminalSounds.Add
                ' returns. Geraet is an Object here, so this call is late bound and resolved at
                ' run time.
                kn.InnerText = Geraet.TerminalSounds.Add(aktElement)

            Case Is = eMediacontroltyp.Internet
                kn.InnerText = myURL
            Case Is = eMediacontroltyp.Video
                kn.InnerText = "(video)"
            Case Is = eMediacontroltyp.IPCam
                ' The file name is built from the camera address, so two cameras with the same
                ' CamIP share one HTML file and the later export overwrites it.
                kn.InnerText = "file:///Storage Card/Project/HTML/IPCam_" & myCamIP.ToString & ".htm"


                'cam parameters anpassen, datei erneut schreiben - Aktuell: Reference to HTML-File
                Dim tp As String = GlobalKonstsVars.KonfigLokal.Anwendungsverzeichnis & "\IPCam_template.htm"

                Dim srRd As New System.IO.StreamReader(tp)

                ' Replaces every <CAM_IP> and <CAM_URL> placeholder in the template. A missing
                ' template file makes the StreamReader constructor throw out of toXML.
                Dim HTMLSource As String = srRd.ReadToEnd.Replace("<CAM_IP>", myCamIP)
                HTMLSource = HTMLSource.Replace("<CAM_URL>", myCamURL)
                'dann in den Zielpfad schreiben
                srRd.Close()
                'datei schreiben Zielpfad: .\[Media]\HTML\................
                Dim zielpfad As String = CType(Geraet, clsDALRETROGeraet).Projektausgabepfad & "\HTML"

                If Not Directory.Exists(zielpfad) Then
                    Directory.CreateDirectory(zielpfad)
                End If

                Dim sw As New StreamWriter(zielpfad & "\IPCam_" & myCamIP.ToString & ".htm")
                'HTML - Datei schreiben:

                sw.Write(HTMLSource)
                sw.Flush()
                sw.Close()
                srRd = Nothing : sw = Nothing
        End Select
        Knoten.AppendChild(kn)
        'Rahmenbreite
        kn = XMLDoc.CreateElement("FrameWidth")
        kn.InnerText = myRahmen.ToString
        Knoten.AppendChild(kn)

        'color newstate
        kn = XMLDoc.CreateElement("Colors")
        AddAttribute2XMLNode(kn, "State", "normal")
        ' The Colors element is handed to myFarbe.toXML, and the node it returns is what gets
        ' attached to Knoten.
        Knoten.AppendChild(myFarbe.toXML(kn, 0, Geraet))
        Return Knoten

    End Function
    ''' <summary>
    ''' Works only when a drawing object exists. It renders the preview at the bounds' size,
    ''' optionally reduces it to the parent's palette, loads it, and places it at the bounds'
    ''' top-left using the bitmap's own size. It then stores the object's current id in MDrawID.
    ''' </summary>
    Public Overrides Sub UpdateLook()
        Dim pic As Bitmap = Nothing
        Dim FrameRect As New System.Drawing.Rectangle(0, 0, myBegrenzung.Breite, myBegrenzung.Hoehe)
        'Metadrawobjekt zum Bild leeren und neu Updaten wenn verfügbar:
        If Not myMDraw Is Nothing Then
            With myMDraw
                MyBase.UpdateLook()

                'Bild Updaten
                pic = Preview(FrameRect.Size)
                If ReduceColors Then
                    myPalettequantizer = New PaletteQuantizer(myParent.Palette)
                    pic = CType(myPalettequantizer, Quantizer).Quantize(pic)
                    myPalettequantizer = Nothing
                End If
                .LoadPicture(pic, PictureSource.Picture, PictureType.Bitmap) 'BILD
                .ObjSetBounds(New System.Drawing.Rectangle(myBegrenzung.Bounds.Left, myBegrenzung.Bounds.Top, pic.Width, pic.Height), WELRONEX.MetaDraw.CoordType.Pixels)
                MDrawID = CInt(.Current)
            End With
        End If
        ' The bitmap is disposed after LoadPicture, and also when no drawing object exists and pic
        ' is still Nothing, which the check allows.
        If pic IsNot Nothing Then pic.Dispose()

    End Sub
    ''' <summary>
    ''' The Previewsize argument is not used; the bitmap always takes its width and height from
    ''' myBegrenzung.
    ''' </summary>
    Public Overrides Function Preview(ByVal Previewsize As System.Drawing.Size) As System.Drawing.Bitmap
        Dim FrameRect As New System.Drawing.Rectangle(0, 0, myBegrenzung.Breite, myBegrenzung.Hoehe)


        'Kopie erstellen, Hintergrund vorzeichnen
        Dim bm As New Bitmap(FrameRect.Width, FrameRect.Height)
        Dim g As Graphics = Graphics.FromImage(bm)

        'Schönere Farbflächen
        If myFarbe.Hintergrund.ToArgb = Color.Transparent.ToArgb Then
            'die stufige transparente Fläche
            Dim br As New System.Drawing.SolidBrush(Farbe_transparent)
            g.FillRectangle(br, FrameRect)
            Dim b As New HatchBrush(HatchStyle.BackwardDiagonal, Color.LightBlue, Color.Transparent)
            g.FillRectangle(b, FrameRect)
        Else
            Dim br As New System.Drawing.SolidBrush(myFarbe.Hintergrund)
            g.FillRectangle(br, FrameRect)
        End If

        If myRahmen > 0 Then
            ' The pen is centred on the rectangle's edge, so about half of it falls outside the
            ' bitmap. For example, Rahmen 3 gives a 6-pixel pen, of which roughly 3 pixels are
            ' visible.
            g.DrawRectangle(New Pen(myFarbe.Rahmen, 2 * myRahmen), FrameRect)
        End If

        'Beschriftung erstellen:
        Select Case myMedientyp
            Case Is = eMediacontroltyp.Audio 'bei audio nur Inhalt
                'Beschriftung
                myBeschriftung = System.IO.Path.GetFileName(myMediendatei)
            Case Is = eMediacontroltyp.Internet
                'Beschriftung
                myBeschriftung = myURL
            Case Is = eMediacontroltyp.Video 'bei video immer Video
                myBeschriftung = "Video"
            Case Is = eMediacontroltyp.IPCam
                myBeschriftung = "IP-Cam @ " & myCamIP

        End Select
        ' The caption is stored in myBeschriftung before drawing, so it always reflects the last
        ' preview.
        myFormattext.updateLook(g, myBeschriftung, myFarbe.Text, myRahmen)

        Return bm

    End Function

    ''' <summary>
    ''' Maps the camera model to a relative image path. Every call overwrites any CamURL typed by
    ''' hand, so setting CamModell after CamURL discards the custom value.
    ''' </summary>
    Private Sub SetCamURL()
        Select Case myCamModell
            Case Is = eIPCamModell.Axis
                myCamURL = "axis-cgi/jpg/image.cgi?"
            Case Is = eIPCamModell.Mobotix
                myCamURL = "record/current.jpg"
            Case eIPCamModell.Sonstige
                myCamURL = "image.jpg"
        End Select
    End Sub
    ''' <summary>
    ''' RefreshProperties.All makes the grid reload after the type changes, so the new
    ''' visible-property list from FillVisiblePropsListe takes effect at once.
    ''' </summary>
    <PropertyOrderAttribute("A"), RefreshPropertiesAttribute(RefreshProperties.All)> _
    Public Property Medientyp() As eMediacontroltyp
        Get
            Return myMedientyp
        End Get
        Set(ByVal value As eMediacontroltyp)
            myMedientyp = value
            FillVisiblePropsListe()

        End Set
    End Property
    <PropertyOrderAttribute("B1"), ContextdependingAttribute()> _
    Public Property URL() As String
        Get
            Return myURL
        End Get
        Set(ByVal value As String)
            myURL = value
        End Set
    End Property
    <PropertyOrderAttribute("B11"), ContextdependingAttribute()> _
    Public Property CamURL() As String
        Get
            Return myCamURL
        End Get
        Set(ByVal value As String)
            myCamURL = value
        End Set
    End Property
    <PropertyOrderAttribute("B0"), ContextdependingAttribute()> _
    Public Property CamModell() As eIPCamModell
        Get
            Return myCamModell
        End Get
        Set(ByVal value As eIPCamModell)
            myCamModell = value

            SetCamURL()
        End Set
    End Property
    <PropertyOrderAttribute("B33"), ContextdependingAttribute()> _
    Public Property CamIP() As String
        Get
            Return myCamIP
        End Get
        Set(ByVal value As String)
            myCamIP = value
        End Set
    End Property
    <PropertyOrderAttribute("B2"), ContextdependingAttribute(), ObjektlistTypAttribute(GlobalKonstsVars.eObjektListTyp.Multimedia), System.ComponentModel.Editor(GetType(ZalleRex.clsObjektauswahleditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Mediendatei() As String
        Get
            Return myMediendatei
        End Get
        Set(ByVal value As String)
            ' Only the file name is kept. For example, a chosen path ending in \sounds\clip.wav is
            ' stored as clip.wav, and validate then looks for it in the project's Dateien folder.
            myMediendatei = System.IO.Path.GetFileName(value)
        End Set
    End Property
    <Category("Format"), Description("Farbe für den Button im Normalzustand")> _
    Public Property ButtonFarbe() As clsFormatFarbeText
        Get
            Return myFarbe
        End Get
        Set(ByVal value As clsFormatFarbeText)
            myFarbe = value
        End Set
    End Property
    <Category("Format")> _
    Public Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal value As Integer)
            myRahmen = value
        End Set
    End Property
    ''' <summary>
    ''' Starts from the base result and ORs in each finding, so warnings and errors combine as
    ''' flags. Internet adds no checks of its own.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim result As eValidateResult = MyBase.validate(aktlog)
        'Mediendatei
        Select Case myMedientyp

            Case Is = eMediacontroltyp.Audio
                If myMediendatei = "" Then
                    aktlog.log("M_1067", clsLog.eLogEintragsTyp.Fehler, Me)
                    result = result Or eValidateResult.Fehler
                Else
                    Dim Mediendatei As String = GetToplevelParent().basispfad & "\Dateien\" & myMediendatei
                    If File.Exists(Mediendatei) Then
                        Dim aktfile As New FileInfo(Mediendatei)
                        ' The limit is in bytes: 5,000,001 bytes fails, while exactly 5,000,000
                        ' passes.
                        If aktfile.Length > 5000000 Then 'Filesize < 5 mB
                            aktlog.log("5 MB", "M_1061", clsLog.eLogEintragsTyp.Fehler, Me)
                            result = result Or eValidateResult.Fehler
                        End If
                    Else
                        aktlog.log(Mediendatei, "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
                        result = result Or eValidateResult.Fehler
                    End If
                End If

            Case Is = eMediacontroltyp.Video
                'Video wird in crScreen auf die größe der Videoecke angepasst!
                result = result Or CheckWert(myBegrenzung.Breite, 0, 640, "Breite", eValidateResult.Warnung, aktlog, myBegrenzung, True)
                result = result Or CheckWert(myBegrenzung.Hoehe, 0, 480, "Hoehe", eValidateResult.Warnung, aktlog, myBegrenzung, True)
            Case eMediacontroltyp.IPCam
                Try
                    ' Only parseability matters: an address that fails IPAddress.Parse is logged
                    ' as a warning, and the parsed value is discarded.
                    Dim testIP As System.Net.IPAddress = System.Net.IPAddress.Parse(myCamIP)
                Catch fe As FormatException
                    aktlog.log(myCamIP, "IP not valid : {0}", clsLog.eLogEintragsTyp.Warnung, Me)
                    result = result Or eValidateResult.Warnung
                End Try
        End Select
        Return result
    End Function
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim Neuknoten As XmlNode
        ' GetType returns the runtime type even through MyClass, so a derived control's name forms
        ' the localization keys.
        Dim Bezeichnung As String = MyClass.GetType.Name

        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Nav")
        'Name (Control.name)
        Neuknoten = XMLDoc.CreateElement("Bezeichnung")
        AddAttribute2XMLNode(Neuknoten, "local", myLocalizer.localize(Bezeichnung & ".Bezeichnung", ""))
        Neuknoten.InnerText = myBezeichnung
        Knoten.AppendChild(Neuknoten)
        'Medientyp
        Neuknoten = XMLDoc.CreateElement("Medientyp")
        Dim mtc As clsTC_Enum = CType(TypeDescriptor.GetConverter(GetType(eMediacontroltyp)), clsTC_Enum)
        AddAttribute2XMLNode(Neuknoten, "local", myLocalizer.localize(Bezeichnung & ".Medientyp", ""))
        ' For example, an audio control with clip.wav gives the localized name of Audio followed
        ' by " / clip.wav". Video ends with " / " because its file name is cleared.
        Neuknoten.InnerText = mtc.ToLocalString(myMedientyp, False) & " / " & myMediendatei
        Knoten.AppendChild(Neuknoten)
        Return Knoten
    End Function
End Class
