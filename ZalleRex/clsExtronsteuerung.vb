' Turns one configured switcher command into the text a controller sends, and controls which of
' its settings the property grid shows. The Kommando selector calls FillVisiblePropsListe on every
' change, and so do KommandoZiel and KommandoVolume for volume commands, keeping the visible list
' in step with the current command. Input, output and variable numbers are stored as integers. The
' drop-down properties turn those numbers into display text through lists taken from the parent's
' device or from the top-level device. CreateBefehlGALDEVIK, CreateBefehl and toXMLDoc all read
' the same fields, and the two Create functions also read the serial port number of the parent's
' device.
Option Explicit On 

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports BE_Attribute
Imports Interfaces

''' <summary>
''' Command object for serial-port matrix switchers. Produces two command forms from the same
''' settings: CreateBefehlGALDEVIK and CreateBefehl.
''' </summary>
Public Class clsExtronsteuerung
    Inherits clsKommando

    ''' <summary>
    ''' Selects which command is built. All six members have their own branch in
    ''' FillVisiblePropsListe, in both Create functions and in toXMLDoc.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), _
        GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eExtronKommando
        Quellemerken
        Zielsetzen
        ZielsetzenausVar
        User
        Volume
        Zielmerken
    End Enum

    ''' <summary>
    ''' Chooses the suffix appended after the input*output routing text in both Create functions:
    ''' Audio gives "$", VideoAudio gives "!", and Video gives a percent sign.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), _
        GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eExtronsignalart
        Audio
        Video
        VideoAudio
    End Enum

    ''' <summary>
    ''' Used only by the Volume command. direktsetzen sends the absolute level from Volume, while
    ''' increment and decrement send a fixed step text and hide the Volume field.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), _
       GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eExtronKommandoVolume
        direktsetzen
        increment
        decrement
    End Enum

    ''' <summary>
    ''' Used only by the Volume command. direkt puts the output number in front of the volume text,
    ''' while ausVariable references myVariableNr instead.
    ''' </summary>
    <TypeConverter(GetType(clsTC_Enum)), Editor(GetType(clsEnumEditor), _
        GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eExtronKommandoZiel
        direkt
        ausVariable
    End Enum

    ''' <summary>
    ''' Numbers behind the Eingang, Ausgang and Variable drop-downs. The commands and XML
    ''' persistence work with these integers, not with the display elements. myVariableNr starts at
    ''' 5.
    ''' </summary>
    Private myEingangNr As Integer = 1
    Private myAusgangNr As Integer = 1
    Private myVariableNr As Integer = 5
    ''' <summary>
    ''' Raw user command text. Both Create functions pass it through Divers.ConvertFromDecimalview
    ''' before using it.
    ''' </summary>
    Private myUserbefehl As String = ""
    ''' <summary>
    ''' Absolute level, read only when myKommandoVolume is direktsetzen.
    ''' </summary>
    Private myVolumewert As Integer = 0

    ''' <summary>
    ''' With these defaults and the number defaults above, a new instance is an audio-and-video
    ''' route from input 1 to output 1.
    ''' </summary>
    Private myKommando As eExtronKommando = eExtronKommando.Zielsetzen
    Private mySignalart As eExtronsignalart = eExtronsignalart.VideoAudio
    Private myKommandoVolume As eExtronKommandoVolume = eExtronKommandoVolume.direktsetzen
    Private myKommandoziel As eExtronKommandoZiel = eExtronKommandoZiel.direkt

    ''' <summary>
    ''' Builds the visible list at construction, so the grid shows the Zielsetzen fields before any
    ''' setter has run.
    ''' </summary>
    Public Sub New()
        FillVisiblePropsListe()
    End Sub

    ''' <summary>
    ''' Display wrapper for myEingangNr. The getter builds a fresh element whose Text is looked up
    ''' in the input list by the number as text; for example, 3 looks up Data "3". The setter reads
    ''' the number back from the chosen element's Data, so Data must hold integer text or CInt
    ''' throws. XmlIgnore keeps this property out of serialization, and EingangNr carries the value
    ''' instead.
    ''' </summary>
    <PropertyOrder("B1"), _
    Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
            XmlIgnore(), _
            DropDownSourceCollection("Eingangsliste"), _
            Contextdepending()> _
    Public Property Eingang() As clsTerminalElement
        Get
            Dim neu As New clsTerminalElement
            ' Eingangsliste returns an empty list on any error, so this branch is taken only when
            ' the device's own list is Nothing.
            If Not Eingangsliste Is Nothing Then
                neu.Text = Eingangsliste.FindFromData(myEingangNr.ToString).Text
            Else
                neu.Text = "Sourcelist not found"
            End If
            Return neu
        End Get
        Set(ByVal value As clsTerminalElement)
            myEingangNr = CInt(value.Data)
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the grid but still serialized, because it is the form of the input number that
    ''' is not marked XmlIgnore.
    ''' </summary>
    <Browsable(False)> _
    Public Property EingangNr() As Integer
        Get
            Return myEingangNr
        End Get
        Set(ByVal value As Integer)
            myEingangNr = value
        End Set
    End Property
    <Contextdepending(), PropertyOrder("B6")> _
    Public Property Steuerbefehl() As String
        Get
            Return myUserbefehl
        End Get
        Set(ByVal value As String)
            myUserbefehl = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the integer level as text in the grid. The setter uses CInt, so non-numeric text
    ''' throws and fractional text is rounded.
    ''' </summary>
    <Contextdepending(), PropertyOrder("C2")> _
    Public Property Volume() As String
        Get
            Return CStr(myVolumewert)
        End Get
        Set(ByVal value As String)
            myVolumewert = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Eingang, applied to myAusgangNr and the device's output list.
    ''' </summary>
    <PropertyOrder("B2"), _
Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    XmlIgnore(), _
    DropDownSourceCollection("Ausgangsliste"), _
    Contextdepending()> _
    Public Property Ausgang() As clsTerminalElement
        Get
            Dim neu As New clsTerminalElement
            If Not Ausgangsliste Is Nothing Then
                neu.Text = Ausgangsliste.FindFromData(myAusgangNr.ToString).Text
            Else
                neu.Text = "Sourcelist not found"
            End If
            Return neu
        End Get
        Set(ByVal value As clsTerminalElement)
            myAusgangNr = CInt(value.Data)
        End Set
    End Property

    ''' <summary>
    ''' Serialized carrier of the output number, hidden from the grid.
    ''' </summary>
    <Browsable(False)> _
    Public Property AusgangNr() As Integer
        Get
            Return myAusgangNr
        End Get
        Set(ByVal value As Integer)
            myAusgangNr = value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Eingang, applied to myVariableNr and the variable list of the top-level
    ''' device.
    ''' </summary>
    <PropertyOrder("B3"), _
    Contextdepending(), XmlIgnore(), _
    DropDownSourceCollection("Variablenliste"), _
    Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
           Public Property Variable() As clsTerminalElement
        Get
            Dim neu As New clsTerminalElement
            If Not Variablenliste Is Nothing Then
                neu.Text = Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                neu.Text = "Sourcelist not found"
            End If
            Return neu
        End Get
        Set(ByVal value As clsTerminalElement)
            myVariableNr = CInt(value.Data)
        End Set
    End Property
    ''' <summary>
    ''' Serialized carrier of the variable number, hidden from the grid.
    ''' </summary>
    <Browsable(False)> _
Public Property VariableNr() As Integer
        Get
            Return myVariableNr
        End Get
        Set(ByVal value As Integer)
            myVariableNr = value
        End Set
    End Property

    <Contextdepending(), PropertyOrder("B5")> _
    Public Property Signalart() As eExtronsignalart
        Get
            Return mySignalart
        End Get
        Set(ByVal value As eExtronsignalart)
            mySignalart = value
        End Set
    End Property

    ''' <summary>
    ''' Changing the command rebuilds the visible list. RefreshProperties.All makes the grid re-read
    ''' every property, so fields appear or vanish immediately.
    ''' </summary>
    <PropertyOrder("A1"), RefreshProperties(RefreshProperties.All)> _
    Public Property Kommando() As eExtronKommando
        Get
            Return myKommando
        End Get
        Set(ByVal value As eExtronKommando)
            myKommando = value
            FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the visible list, because this choice decides whether Ausgang or Variable is shown
    ''' for volume commands.
    ''' </summary>
    <PropertyOrder("A2"), Contextdepending(), RefreshProperties(RefreshProperties.All)> _
    Public Property KommandoZiel() As eExtronKommandoZiel
        Get
            Return myKommandoziel
        End Get
        Set(ByVal value As eExtronKommandoZiel)
            myKommandoziel = value
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the visible list, because direktsetzen shows the Volume field and the step commands
    ''' hide it.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All), Contextdepending(), PropertyOrder("C1")> _
    Public Property KommandoVolume() As eExtronKommandoVolume
        Get
            Return myKommandoVolume
        End Get
        Set(ByVal value As eExtronKommandoVolume)
            myKommandoVolume = value
            FillVisiblePropsListe()
        End Set
    End Property


    ''' <summary>
    ''' Casts Parent.Device to the device type that owns the input list. Any failure is caught,
    ''' including a Nothing parent or a device of another type, and an empty list is returned
    ''' instead.
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Try
                Dim Device As clsDeviceBaseExtron = CType(Parent.Device, clsDeviceBaseExtron)
                Return Device.Eingangsliste
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Uses the same fallback as Eingangsliste, for the output list.
    ''' </summary>
    <XmlIgnore(), Browsable(False)> _
    Public ReadOnly Property Ausgangsliste() As clsSimpleTerminalelementList
        Get
            Try
                Dim Device As clsDeviceBaseExtron = CType(Parent.Device, clsDeviceBaseExtron)
                Return Device.Ausgangsliste
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads the list from the hardware of the parent found by GetToplevelParent. Assigning to the
    ''' property name inside its own getter sets the return value. Only the VariablenListe read is
    ''' inside the Try, and when that read fails an empty list is returned.
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            Dim gerät As clsGeraet = CType(GetToplevelParent(""), clsGeraet)
            Dim hardware As clsDeviceBaseSystem = gerät.Hardware
            Try
                Variablenliste = hardware.VariablenListe
            Catch ex As Exception
                Variablenliste = New clsSimpleTerminalelementList
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Clears myVisibleProps and refills it with names of Contextdepending properties needed by the
    ''' current command. For example, Zielsetzen gives Eingang, Ausgang and Signalart. Volume with
    ''' direktsetzen and direkt gives KommandoZiel, KommandoVolume, Volume and Ausgang.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myKommando
                Case eExtronKommando.Zielsetzen
                    .Add("Eingang")
                    .Add("Ausgang")
                    .Add("Signalart")
                Case eExtronKommando.Quellemerken
                    .Add("Eingang")
                    .Add("Variable")
                Case eExtronKommando.Zielmerken
                    .Add("Ausgang")
                    .Add("Variable")
                Case eExtronKommando.ZielsetzenausVar
                    .Add("Ausgang")
                    .Add("Variable")
                    .Add("Signalart")
                Case eExtronKommando.User
                    .Add("Steuerbefehl")
                Case eExtronKommando.Volume
                    .Add("KommandoZiel")
                    .Add("KommandoVolume")
                    ' Both helpers append to the list that was just filled, so they must run after
                    ' the Clear above.
                    FillVisibleVolumePropsliste()
                    FillVisibleKommandozielPropsliste()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Adds Volume only for direktsetzen; for the step commands it calls Remove instead.
    ''' </summary>
    Private Sub FillVisibleVolumePropsliste()
        With myVisibleProps
            Select Case myKommandoVolume
                Case eExtronKommandoVolume.direktsetzen
                    .Add("Volume")
                Case eExtronKommandoVolume.increment, eExtronKommandoVolume.decrement
                    .Remove("Volume")
            End Select

        End With
    End Sub
    ''' <summary>
    ''' Shows Ausgang for direkt and Variable for ausVariable, removing the other one.
    ''' </summary>
    Private Sub FillVisibleKommandozielPropsliste()
        With myVisibleProps
            Select Case myKommandoziel
                Case eExtronKommandoZiel.direkt
                    .Add("Ausgang")
                    .Remove("Variable")
                Case eExtronKommandoZiel.ausVariable
                    .Remove("Ausgang")
                    .Add("Variable")
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Builds the escape-prefixed form. Routing, user and direct volume payloads are bracketed on
    ''' both sides by the text CreateTrennzeichen computes from them, and get a prefix chosen by the
    ''' parent's COM port number. Commands based on a variable instead write the variable number and
    ''' the port number into the text.
    ''' </summary>
    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim aktBefehl As String = ""
        Select Case myKommando
            Case eExtronKommando.Quellemerken
                ' Example: variable 5 and input 3 give ESC + "v!5,3;". No bracketing text or port
                ' is involved.
                aktBefehl = vbEsc + "v!" + CStr(myVariableNr) + "," + myEingangNr.ToString + ";"
            Case eExtronKommando.Zielmerken
                aktBefehl = vbEsc + "v!" + CStr(myVariableNr) + "," + myAusgangNr.ToString + ";"
            Case eExtronKommando.Zielsetzen
                ' Example: input 3, output 2 and VideoAudio build "3*2!" before wrapping.
                aktBefehl = myEingangNr.ToString + "*" + myAusgangNr.ToString
                Select Case mySignalart
                    Case eExtronsignalart.Audio
                        aktBefehl += "$"
                    Case eExtronsignalart.Video
                        aktBefehl += "%"
                    Case eExtronsignalart.VideoAudio
                        aktBefehl += "!"
                End Select

                Dim Trennzeichen1 As String = CreateTrennzeichen(aktBefehl)
                ' Port 1 uses "!E", and ports 2 and 3 use "2O" and "3O". With any other port
                ' number the payload is returned without prefix or bracketing.
                Select Case CType(Parent.device, clsDeviceSerial).ComSettings.Port
                    Case 1
                        aktBefehl = vbEsc + "!E" + Trennzeichen1 + aktBefehl + Trennzeichen1
                    Case 2
                        aktBefehl = vbEsc + "2O" + Trennzeichen1 + aktBefehl + Trennzeichen1
                    Case 3
                        aktBefehl = vbEsc + "3O" + Trennzeichen1 + aktBefehl + Trennzeichen1
                End Select

            Case eExtronKommando.ZielsetzenausVar
                ' Example: output 2 with VideoAudio gives "%ld*2!". With variable 5 on port 1 the
                ' result is ESC + "v%5,1," followed by that payload, bracketed on both sides. Here
                ' the port is written into the text instead of choosing a prefix.
                Dim Extronbefehl As String = "%ld" + "*" + myAusgangNr.ToString
                Select Case mySignalart
                    Case eExtronsignalart.Audio
                        Extronbefehl += "$"
                    Case eExtronsignalart.Video
                        Extronbefehl += "%%"
                    Case eExtronsignalart.VideoAudio
                        Extronbefehl += "!"
                End Select
                Dim Trennzeichen1 As String = CreateTrennzeichen(aktBefehl + Extronbefehl)
                aktBefehl = vbEsc + "v%" + CStr(myVariableNr) + "," + CStr(CType(Parent.device, clsDeviceSerial).ComSettings.Port)
                aktBefehl = aktBefehl + "," + Trennzeichen1 + Extronbefehl + Trennzeichen1
            Case eExtronKommando.User
                ' The user text is converted first, so the bracketing text is computed from the
                ' converted text, which is what gets wrapped.
                aktBefehl = Divers.ConvertFromDecimalview(myUserbefehl)
                Dim Trennzeichen1 As String = CreateTrennzeichen(aktBefehl)
                Select Case CType(Parent.device, clsDeviceSerial).ComSettings.Port
                    Case 1
                        aktBefehl = vbEsc + "!E" + Trennzeichen1 + aktBefehl + Trennzeichen1
                    Case 2
                        aktBefehl = vbEsc + "2O" + Trennzeichen1 + aktBefehl + Trennzeichen1
                    Case 3
                        aktBefehl = vbEsc + "3O" + Trennzeichen1 + aktBefehl + Trennzeichen1
                End Select
            Case eExtronKommando.Volume

                ' Volume text is "-V", "+V", or "*" followed by the level and "V". For example,
                ' level 40 gives "*40V".
                Select Case myKommandoVolume
                    Case eExtronKommandoVolume.decrement
                        aktBefehl = "-V"
                    Case eExtronKommandoVolume.increment
                        aktBefehl = "+V"
                    Case eExtronKommandoVolume.direktsetzen
                        aktBefehl = "*" + myVolumewert.ToString + "V"
                End Select

                Select Case myKommandoziel
                    Case eExtronKommandoZiel.ausVariable
                        ' Example: variable 5, port 2 and increment give ESC + "v%5,2," followed
                        ' by "%ld+V", bracketed on both sides.
                        Dim strVariablenbefehl As String = "%ld" + aktBefehl
                        Dim Trennzeichen As String = CreateTrennzeichen(strVariablenbefehl)
                        aktBefehl = vbEsc + "v%" + CStr(myVariableNr) + "," + CStr(CType(Parent.device, clsDeviceSerial).ComSettings.Port)
                        aktBefehl = aktBefehl + "," + Trennzeichen + strVariablenbefehl + Trennzeichen
                    Case eExtronKommandoZiel.direkt
                        ' The direct target puts the output number in front, so output 2 and level
                        ' 40 give "2*40V". That text then gets the same port wrapping as routing.
                        aktBefehl = myAusgangNr.ToString + aktBefehl
                        Dim Trennzeichen As String = CreateTrennzeichen(aktBefehl)
                        Select Case CType(Parent.device, clsDeviceSerial).ComSettings.Port
                            Case 1
                                aktBefehl = vbEsc + "!E" + Trennzeichen + aktBefehl + Trennzeichen
                            Case 2
                                aktBefehl = vbEsc + "2O" + Trennzeichen + aktBefehl + Trennzeichen
                            Case 3
                                aktBefehl = vbEsc + "3O" + Trennzeichen + aktBefehl + Trennzeichen
                        End Select
                End Select
            Case Else
                ' Reached only for a value outside the six enum members. An error is shown and the
                ' empty string is returned.
                Info.ShowInfo(CType(myKommando, System.Enum).GetType.Name, "Kommando unbekannt in clsExtronsteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select
        Return aktBefehl
    End Function


    ''' <summary>
    ''' Builds the plain form. Direct commands start with the port number and ':', and commands that
    ''' reference a variable in braces start with the port number and '#'. The port prefix is
    ''' followed by the text passed through ConvertToHex with a comma argument. The two store
    ''' commands return their text unconverted and without a port. An unknown value behaves as in
    ''' CreateBefehlGALDEVIK.
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim aktBefehl As String = ""
        Dim ExtronBefehl As String
        Select Case myKommando
            Case eExtronKommando.Quellemerken
                ' Example: variable 5 and input 3 give "V:5=3".
                aktBefehl = "V:" + CStr(myVariableNr) + "=" + myEingangNr.ToString
            Case eExtronKommando.Zielmerken
                aktBefehl = "V:" + CStr(myVariableNr) + "=" + myAusgangNr.ToString
            Case eExtronKommando.Zielsetzen
                aktBefehl = myEingangNr.ToString + "*" + myAusgangNr.ToString

                Select Case mySignalart
                    Case eExtronsignalart.Audio
                        aktBefehl += "$"
                    Case eExtronsignalart.Video
                        aktBefehl += "%"
                    Case eExtronsignalart.VideoAudio
                        aktBefehl += "!"
                End Select
                ' Example: input 3, output 2 and VideoAudio on port 1 give "1:" followed by
                ' ConvertToHex of "3*2!".
                aktBefehl = CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString + ":" + ConvertToHex(aktBefehl, ",")
            Case eExtronKommando.ZielsetzenausVar
                ' Example: variable 5, output 2 and Audio give "{5}*2$", which is sent after the
                ' port number and '#'.
                ExtronBefehl = "{" + CStr(myVariableNr) + "}" + "*" + myAusgangNr.ToString
                Select Case mySignalart
                    Case eExtronsignalart.Audio
                        ExtronBefehl += "$"
                    Case eExtronsignalart.Video
                        ExtronBefehl += "%"
                    Case eExtronsignalart.VideoAudio
                        ExtronBefehl += "!"
                End Select
                aktBefehl = ExtronBefehl
                aktBefehl = CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString + "#" + ConvertToHex(aktBefehl, ",")

            Case eExtronKommando.User
                aktBefehl = Divers.ConvertFromDecimalview(myUserbefehl)
                aktBefehl = CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString + ":" + ConvertToHex(aktBefehl, ",")

            Case eExtronKommando.Volume

                Select Case myKommandoVolume
                    Case eExtronKommandoVolume.decrement
                        aktBefehl = "-V"
                    Case eExtronKommandoVolume.increment
                        aktBefehl = "+V"
                    Case eExtronKommandoVolume.direktsetzen
                        aktBefehl = "*" + myVolumewert.ToString + "V"
                End Select

                Select Case myKommandoziel
                    Case eExtronKommandoZiel.ausVariable
                        ' Example: variable 5 with decrement gives "{5}-V", converted after the
                        ' port number and '#'.
                        ExtronBefehl = "{" + CStr(myVariableNr) + "}" + aktBefehl
                        aktBefehl = ExtronBefehl
                        aktBefehl = CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString + "#" + ConvertToHex(aktBefehl, ",")
                    Case eExtronKommandoZiel.direkt
                        ' Example: output 2 with level 40 converts "2*40V", placed after the port
                        ' number and ':'.
                        aktBefehl = CType(Parent.device, clsDeviceSerial).ComSettings.Port.ToString + ":" + ConvertToHex(myAusgangNr.ToString + aktBefehl, ",")
                End Select
            Case Else
                Info.ShowInfo(CType(myKommando, System.Enum).GetType.Name, "Kommando unbekannt in clsExtronsteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select

        Return aktBefehl
    End Function

    ''' <summary>
    ''' Performs no checks, so every setting is reported as valid.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        Return eValidateResult.ok
    End Function
    ''' <summary>
    ''' Writes a one-line readable summary into the node's text rather than into child elements. A
    ''' Nothing node is replaced by a new Kommando element, and because Knoten is ByRef the caller
    ''' receives it. For Zielsetzen the text is myBezeichnung, ": ", the localized command name, " /
    ''' ", the input text, "-&gt;" and the output text.
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Dim TC As New clsTC_Enum(GetType(eExtronKommando))
        Dim aktOutput As String = myBezeichnung + ": " + TC.ToLocalString(CType(myKommando, System.Enum), False)
        Select Case myKommando
            Case eExtronKommando.Quellemerken
                aktOutput = aktOutput + " / " + Eingang.Text + "->" + Variable.Text
            Case eExtronKommando.Zielmerken
                aktOutput = aktOutput + " / " + Ausgang.Text + "->" + Variable.Text
            Case eExtronKommando.Zielsetzen
                aktOutput = aktOutput + " / " + Eingang.Text + "->" + Ausgang.Text
            Case eExtronKommando.ZielsetzenausVar
                aktOutput = aktOutput + " / " + Variable.Text + "->" + Ausgang.Text
            Case eExtronKommando.Volume
                ' The converter is replaced by one for the volume enum, so the step command's name
                ' is localized too. direktsetzen shows the number instead.
                TC = New clsTC_Enum(GetType(eExtronKommandoVolume))
                Select Case myKommandoVolume
                    Case eExtronKommandoVolume.direktsetzen
                        aktOutput = aktOutput + " -> " + myVolumewert.ToString
                    Case eExtronKommandoVolume.increment, eExtronKommandoVolume.decrement
                        aktOutput = aktOutput + " / " + TC.ToLocalString(CType(myKommandoVolume, System.Enum), False)
                End Select


            Case eExtronKommando.User
                ' The user command is shown as entered, before ConvertFromDecimalview.
                aktOutput = aktOutput + " / " + myUserbefehl
        End Select
        Knoten.InnerText = aktOutput
        Return Knoten
    End Function

End Class
