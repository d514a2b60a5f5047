' Models one configurable command, derived from clsKommando, that is edited in a property grid and
' turned into command strings for the parent's serial device. The user picks a command kind in
' Kommando, and each setter marked RefreshProperties rebuilds myVisibleProps through
' FillVisiblePropsListe, which decides which of the other properties apply. Input, zone and
' variable are stored as numbers. The drop-down properties Eingang, Zone and Variable turn those
' numbers into display text through lists taken from the parent device or the top-level clsGeraet.
' CreateBefehl and CreateBefehlGALDEVIK build the send strings from the stored numbers and the
' device's COM port, Requeststring builds a matching request, validate range-checks the volume and
' toXMLDoc writes a one-line summary.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports ZalleRex.BE_Attribute

Public Class clsNilessteuerung
    Inherits clsKommando

    ''' <summary>
    ''' The numeric input, zone and variable selections are the state that is actually kept and used
    ''' in command strings; the matching clsTerminalElement properties are XmlIgnore views computed
    ''' from them.
    ''' </summary>
    Private myEingangNr As Integer = 1
    Private myZoneNr As Integer = 1
    Private myVariableNr As Integer = 5
    Private myUserbefehl As String = ""
    Private myVolumewert As Integer = 0
    Private myKeypadbutton As Integer = 3
    Private myKeypad As Integer = 0
    ''' <summary>
    ''' Zielsetzen is the default, so a new instance starts with Eingang and Zone as its visible
    ''' properties.
    ''' </summary>
    Private myKommando As eNilesKommando = eNilesKommando.Zielsetzen
    ''' <summary>
    ''' The default is decrement, so Volume stays hidden until mute is chosen.
    ''' </summary>
    Private myKommandoVolume As eNilesKommandoVolume = eNilesKommandoVolume.decrement
    Private myKommandoPower As eNilesKommandoPower = eNilesKommandoPower.aus
    Private myKommandoziel As eNilesKommandoZiel = eNilesKommandoZiel.direkt

    Public Sub New()
        ' Builds the visible-property list for the default command before any setter has run.
        FillVisiblePropsListe()
    End Sub

    <PropertyOrderAttribute("B1"), _
    Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    XmlIgnore(), _
    DropDownSourceCollection("Eingangsliste"), _
    Contextdepending()> _
    Public Property Eingang() As clsTerminalElement
        Get
            Dim result As New clsTerminalElement
            ' Eingangsliste catches a failed device cast and returns an empty list, so the
            ' fallback text appears only when the device itself hands back Nothing.
            If Not Eingangsliste Is Nothing Then
                ' The lookup key is the stored number as text; input 1 is looked up with "1".
                result.Text = Eingangsliste.FindFromData(myEingangNr.ToString).Text
            Else
                result.Text = "Sourcelist not found"
            End If

            Return result
        End Get
        Set(ByVal Value As clsTerminalElement)
            ' Only the element's Data is kept. The display text is rebuilt from the list on every
            ' read.
            myEingangNr = Value.Data
        End Set
    End Property


    <Browsable(False)> _
    Public Property EingangNr() As Integer
        Get
            Return myEingangNr
        End Get
        Set(ByVal Value As Integer)
            myEingangNr = Value
        End Set
    End Property

    <PropertyOrderAttribute("B6"), _
    Contextdepending()> _
    Public Property Steuerbefehl() As String
        Get
            Return myUserbefehl
        End Get
        Set(ByVal Value As String)
            myUserbefehl = Value
        End Set
    End Property

    <PropertyOrderAttribute("K1"), _
    Contextdepending()> _
    Public Property Keypad() As Integer
        Get
            Return myKeypad
        End Get
        Set(ByVal Value As Integer)
            myKeypad = Value
        End Set
    End Property

    <PropertyOrderAttribute("K2"), _
    Contextdepending()> _
    Public Property KeypadButton() As Integer
        Get
            Return myKeypadbutton
        End Get
        Set(ByVal Value As Integer)
            myKeypadbutton = Value
        End Set
    End Property

    <Contextdepending(), _
    PropertyOrderAttribute("C2")> _
    Public Property Volume() As String
        Get
            ' The volume is held as an integer and shown as text. The setter uses CInt, so a
            ' non-numeric entry throws instead of being stored.
            Return CStr(myVolumewert)
        End Get
        Set(ByVal Value As String)
            myVolumewert = CInt(Value)
        End Set
    End Property

    <Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    PropertyOrderAttribute("B2"), _
    DropDownSourceCollection("Zonenliste"), _
    Contextdepending(), _
    XmlIgnore()> _
    Public Property Zone() As clsTerminalElement
        Get
            Dim result As New clsTerminalElement
            If Not Zonenliste Is Nothing Then
                ' The zone number as text is the key into the device's zone list; zone 3 looks up
                ' "3".
                result.Text = Zonenliste.FindFromData(myZoneNr.ToString).Text
            Else
                result.Text = "Sourcelist not found"
            End If

            Return result
        End Get
        Set(ByVal Value As clsTerminalElement)
            myZoneNr = Value.Data
        End Set
    End Property


    <Browsable(False)> _
    Public Property ZoneNr() As Integer
        Get
            Return myZoneNr
        End Get
        Set(ByVal Value As Integer)
            myZoneNr = Value
        End Set
    End Property

    <PropertyOrderAttribute("B3"), _
    Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Contextdepending(), _
    DropDownSourceCollection("Variablenliste"), _
    XmlIgnore()> _
     Public Property Variable() As clsTerminalElement
        Get
            Dim result As New clsTerminalElement
            If Not Variablenliste Is Nothing Then
                ' Variable names come from the top-level device's hardware (see Variablenliste),
                ' not from the parent device like inputs and zones.
                result.Text = Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                result.Text = "Sourcelist not found"
            End If

            Return result
        End Get
        Set(ByVal Value As clsTerminalElement)
            myVariableNr = Value.Data
        End Set
    End Property


    <Browsable(False)> _
    Public Property VariableNr() As Integer
        Get
            Return myVariableNr
        End Get
        Set(ByVal Value As Integer)
            myVariableNr = Value
        End Set
    End Property

    <PropertyOrderAttribute("A1"), _
   RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
   Public Property Kommando() As eNilesKommando
        Get
            Return myKommando
        End Get
        Set(ByVal Value As eNilesKommando)
            myKommando = Value
            ' RefreshProperties.All makes the property grid re-read every property after this
            ' change, so the rebuilt visible list takes effect at once.
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <PropertyOrderAttribute("A2"), _
     Contextdepending(), _
     RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property KommandoZiel() As eNilesKommandoZiel
        Get
            Return myKommandoziel
        End Get
        Set(ByVal Value As eNilesKommandoZiel)
            myKommandoziel = Value
            ' The choice between a direct zone and a variable decides whether Zone or Variable is
            ' shown under the Volume command.
            FillVisiblePropsListe()
        End Set
    End Property

    <PropertyOrderAttribute("C1"), _
     Contextdepending(), _
     RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property KommandoVolume() As eNilesKommandoVolume
        Get
            Return myKommandoVolume
        End Get
        Set(ByVal Value As eNilesKommandoVolume)
            myKommandoVolume = Value
            ' Switching between increment or decrement and mute adds or drops the Volume property.
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <PropertyOrderAttribute("C^2"), _
    Contextdepending(), _
    RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property KommandoPower() As eNilesKommandoPower
        Get
            Return myKommandoPower
        End Get
        Set(ByVal Value As eNilesKommandoPower)
            myKommandoPower = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <Browsable(False), _
    XmlIgnore()> _
    Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Try
                ' The parent's device must be a clsDeviceBaseNiles. A failed cast or a missing
                ' parent lands in the Catch and yields an empty list.
                Dim mydev As clsDeviceBaseNiles = CType(Parent.Device, clsDeviceBaseNiles)


                Return mydev.Eingangsliste
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property

    <Browsable(False), _
    XmlIgnore()> _
    Public ReadOnly Property Zonenliste() As clsSimpleTerminalelementList
        Get
            Dim mydev As clsDeviceBaseNiles
            Try
                ' Same cast as in Eingangsliste, with the same empty-list fallback when it fails.
                mydev = CType(Parent.Device, clsDeviceBaseNiles)

                Return mydev.Zonenliste
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property

    <Browsable(False), _
    XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            ' Only the read of VariablenListe is inside the Try. Errors while finding the
            ' top-level parent or reading its Hardware reach the caller.
            Dim mygeraet As clsGeraet = CType(Me.GetToplevelParent(""), clsGeraet)
            Dim mydev As clsDeviceBaseSystem = mygeraet.Hardware
            Try
                Return mydev.VariablenListe
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property


    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            ' The list is rebuilt from scratch on each call, so the names added below are exactly
            ' the properties that apply to the current command.
            .Clear()
            Select Case myKommando
                Case eNilesKommando.Zielsetzen
                    ' Routing a source to a target needs both the input and the zone.
                    .Add("Eingang")
                    .Add("Zone")
                Case eNilesKommando.Quellemerken
                    .Add("Eingang")
                    .Add("Variable")
                Case eNilesKommando.Zielmerken
                    .Add("Zone")
                    .Add("Variable")
                Case eNilesKommando.ZielsetzenausVar
                    .Add("Zone")
                    .Add("Variable")
                Case eNilesKommando.User
                    .Add("Steuerbefehl")
                Case eNilesKommando.Volume
                    ' For Volume the two helpers below add the rest: Volume only for mute, and
                    ' either Zone or Variable depending on KommandoZiel.
                    .Add("KommandoZiel")
                    .Add("KommandoVolume")
                    FillVisibleVolumePropsliste()
                    ' Passing "Zone" makes it the property shown when KommandoZiel is direkt.
                    FillVisibleKommandozielPropsliste("Zone")
                Case eNilesKommando.Power
                    .Add("Zone")
                    .Add("KommandoPower")
            End Select
        End With

    End Sub

    Private Sub FillVisibleVolumePropsliste()
        With myVisibleProps
            Select Case myKommandoVolume
                ' Increment and decrement carry no level, so only mute makes the Volume field
                ' visible.
                Case eNilesKommandoVolume.increment, eNilesKommandoVolume.decrement
                    .Remove("Volume")
                Case Else
                    .Add("Volume")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' specialProperty is the property that stands for a direct target; it and Variable are swapped
    ''' so that only one of them is visible.
    ''' </summary>
    Private Sub FillVisibleKommandozielPropsliste(ByVal specialProperty As String)
        With myVisibleProps
            Select Case myKommandoziel
                Case eNilesKommandoZiel.direkt
                    .Add(specialProperty)
                    .Remove("Variable")
                Case eNilesKommandoZiel.ausVariable
                    .Remove(specialProperty)
                    .Add("Variable")
            End Select
        End With
    End Sub

    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eNilesKommando
        Quellemerken = 0
        Zielsetzen = 1
        ZielsetzenausVar = 2
        User = 3
        Volume = 4
        Zielmerken = 5
        Power = 6
    End Enum


    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eNilesKommandoVolume
        ''' <summary>
        ''' Numbering starts at 1, so decrement is 2 and mute is 3.
        ''' </summary>
        increment = 1
        decrement
        mute
    End Enum

    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eNilesKommandoZiel
        ''' <summary>
        ''' direkt is 0 and is the default; ausVariable is 1.
        ''' </summary>
        direkt
        ausVariable
    End Enum

    <TypeConverter(GetType(clsTC_Enum)), _
    Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eNilesKommandoPower
        ''' <summary>
        ''' Only one power action exists, so the Power branches in the builders have a single case.
        ''' </summary>
        aus = 0
    End Enum


    Public Overrides Function CreateBefehlGALDEVIK() As String
        Dim result As String = ""

        Select Case myKommando
            Case eNilesKommando.Quellemerken
                ' The variable number and the input number are joined after an escape character,
                ' for example ESC "v!5,1;" with the default fields.
                result = vbEsc & "v!" & myVariableNr & "," & myEingangNr.ToString & ";"

            Case eNilesKommando.Zielmerken
                result = vbEsc & "v!" & myVariableNr & "," & myZoneNr.ToString & ";"
            Case eNilesKommando.Zielsetzen
                ' With input 2 and zone 3 the core is "!2SS3+". CreateTrennzeichen is given that
                ' core and returns the delimiter placed on both sides of it.
                result = "!" & myEingangNr.ToString & "SS" & myZoneNr.ToString & "+"
                Dim trennz As String = CreateTrennzeichen(result)
                ' The port number minus one selects the prefix: port 1 gives "!E", port 2 gives
                ' "2O" and port 3 gives "3O". Any other port leaves the bare core without escape
                ' or delimiters.
                Select Case CType(parent.device, clsDeviceSerial).ComSettings.Port - 1
                    Case 0
                        result = vbEsc & "!E" & trennz & result & trennz
                    Case 1
                        result = vbEsc & "2O" & trennz & result & trennz
                    Case 2
                        result = vbEsc & "3O" & trennz & result & trennz
                End Select

            Case eNilesKommando.ZielsetzenausVar
                ' The text "%ld" is sent literally in the core; only the zone number is filled in
                ' here.
                Dim z1 As String = "!%ld" & "SS" & myZoneNr.ToString & "+"
                ' result is still empty at this point, so the delimiter depends only on z1.
                Dim trennz As String = CreateTrennzeichen(result & z1)
                ' With variable 5 on port 1 this gives ESC "v%5,1," followed by the delimited
                ' core.
                result = vbEsc & "v%" & myVariableNr & "," & CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString
                result = result & "," & trennz & z1 & trennz
            Case eNilesKommando.User
                ' The user's text is converted by ConvertFromDecimalview first and is then wrapped
                ' by port exactly like Zielsetzen.
                result = ConvertFromDecimalview(myUserbefehl)
                Dim trennz As String = CreateTrennzeichen(result)
                Select Case CType(parent.device, clsDeviceSerial).ComSettings.Port - 1
                    Case 0
                        result = vbEsc & "!E" & trennz & result & trennz
                    Case 1
                        result = vbEsc & "2O" & trennz & result & trennz
                    Case 2
                        result = vbEsc & "3O" & trennz & result & trennz
                End Select
            Case eNilesKommando.Volume
                Select Case myKommandoVolume
                    Case eNilesKommandoVolume.decrement
                        ' Zone 2 gives "!2VD+" for decrement and "!2VI+" for increment; mute
                        ' appends the volume value, for example "!2MT20+".
                        result = "!" & myZoneNr.ToString & "VD+"
                    Case eNilesKommandoVolume.increment
                        result = "!" & myZoneNr.ToString & "VI+"
                    Case eNilesKommandoVolume.mute
                        result = "!" & myZoneNr.ToString & "MT" & myVolumewert.ToString & "+"
                End Select

                Select Case myKommandoziel
                    Case eNilesKommandoZiel.ausVariable
                        ' For a variable target the volume core is placed after "%ld" and wrapped
                        ' in the same ESC "v%" frame as ZielsetzenausVar.
                        Dim z1 As String = "%ld" & result
                        Dim trennz As String = CreateTrennzeichen(z1)
                        result = vbEsc & "v%" & myVariableNr & "," & CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString
                        result = result & "," & trennz & z1 & trennz

                    Case eNilesKommandoZiel.direkt
                        ' The zone number is put in front of the core, which already contains it.
                        ' Zone 2 with decrement becomes "2!2VD+" before the port wrapping.
                        result = myZoneNr.ToString & result
                        Dim trennz As String = CreateTrennzeichen(result)
                        Select Case CType(parent.device, clsDeviceSerial).ComSettings.Port - 1
                            Case 0
                                result = vbEsc & "!E" & trennz & result & trennz
                            Case 1
                                result = vbEsc & "2O" & trennz & result & trennz
                            Case 2
                                result = vbEsc & "3O" & trennz & result & trennz
                        End Select
                End Select

            Case Else
                ' An unhandled command shows an error through the global info object and leaves
                ' result empty.
                GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsNilessteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select
        MsgBox("!!!! Niles-Befehle für DALRETRO006 noch nicht implementiert")

        Return result
    End Function


    ''' <summary>
    ''' The UserLevel attribute restricts this property to the admin level.
    ''' </summary>
    <UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property Requeststring() As String
        Get
            Dim result As String = ""
            ' Quellemerken, Zielmerken and User have empty branches and return "".
            Select Case myKommando
                Case eNilesKommando.Quellemerken
                Case eNilesKommando.Zielmerken
                Case eNilesKommando.Zielsetzen
                    result = "znc,5" & vbCr
                    ' The fixed request text is hex-converted with comma separators and prefixed
                    ' with the port and ":", for example "1:" followed by the hex on port 1.
                    result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
                Case eNilesKommando.ZielsetzenausVar
                    result = "znc,5" & vbCr
                    result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
                Case eNilesKommando.User
                Case eNilesKommando.Volume
                    result = "znc,5" & vbCr
                    result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
                Case eNilesKommando.Power
                    result = "znc,5" & vbCr
                    result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
                Case Else
                    GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsNilessteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
            End Select
            Return result
        End Get
    End Property


    Public Overrides Function CreateBefehl() As String
        Dim result As String = ""
        Select Case myKommando
            Case eNilesKommando.Quellemerken
                ' Variable assignments are plain text: variable 5 and input 1 give "V:5=1".
                result = "V:" & myVariableNr & "=" & myEingangNr.ToString
            Case eNilesKommando.Zielmerken
                result = "V:" & myVariableNr & "=" & myZoneNr.ToString
            Case eNilesKommando.Zielsetzen
                Dim r As String = "znc,4," & myZoneNr.ToString & vbCr
                result = r
                ' Zone 2 and input 3 give "znc,4,2" CR "zsc,2,3" CR. That text is hex-converted
                ' and prefixed with the port and ":".
                result = result & "zsc," & myZoneNr.ToString & "," & myEingangNr.ToString & vbCr
                result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
            Case eNilesKommando.ZielsetzenausVar
                Dim r As String = "znc,4," & myZoneNr.ToString & vbCr
                ' The variable number goes in braces in place of the input number, for example
                ' "zsc,2,{5}".
                Dim d As String = "zsc," & myZoneNr.ToString & "," & "{" & myVariableNr & "}" & vbCr

                result = r
                result = result & d
                ' This branch joins port and hex with "#" instead of ":", and so does the
                ' ausVariable volume branch.
                result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & "#" & ConvertToHex(result, ",")
            Case eNilesKommando.User
                ' The same "znc,4," line with the zone comes first, so User commands use the
                ' current zone even though Zone is not among their visible properties.
                Dim r As String = "znc,4," & myZoneNr & vbCr
                result = r & ConvertFromDecimalview(myUserbefehl)
                result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
            Case eNilesKommando.Volume
                Select Case myKommandoziel
                    Case eNilesKommandoZiel.ausVariable
                        ' The braced variable number takes the place of the zone number in both
                        ' lines, for example "{5}".
                        Dim zi As String = "{" & myVariableNr & "}"
                        Dim r As String = "znc,4," & zi & vbCr
                        Select Case myKommandoVolume
                            Case eNilesKommandoVolume.decrement
                                ' decrement, increment and mute map to the codes 13, 12 and 11
                                ' after the target.
                                result = "zsc," & zi & ",13" & vbCr
                            Case eNilesKommandoVolume.increment
                                result = "zsc," & zi & ",12" & vbCr
                            Case eNilesKommandoVolume.mute
                                result = "zsc," & zi & ",11" & vbCr
                        End Select
                        result = r & result
                        result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & "#" & ConvertToHex(result, ",")

                    Case eNilesKommandoZiel.direkt
                        Dim r As String = "znc,4," & myZoneNr & vbCr
                        Select Case myKommandoVolume
                            Case eNilesKommandoVolume.decrement
                                result = "zsc," & myZoneNr & ",13" & vbCr
                            Case eNilesKommandoVolume.increment
                                result = "zsc," & myZoneNr & ",12" & vbCr
                            Case eNilesKommandoVolume.mute
                                result = "zsc," & myZoneNr & ",11" & vbCr
                        End Select
                        ' The "znc,4," line is put first, so zone 2 with increment gives "znc,4,2"
                        ' CR "zsc,2,12" CR before hex conversion.
                        result = r & result
                        result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
                End Select

            Case eNilesKommando.Power
                Dim r As String = "znc,4," & myZoneNr & vbCr
                Select Case myKommandoPower
                    Case eNilesKommandoPower.aus
                        ' Zone 1 gives "znc,4,1" CR "zsc,1,10" CR after the prefix line is joined
                        ' in front below.
                        result = "zsc," & myZoneNr & ",10" & vbCr
                End Select

                result = r & result
                result = CType(parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & ConvertToHex(result, ",")
            Case Else
                GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsNilessteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select

        Return result
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim myres As eValidateResult

        ' ok is the starting value, and each check's result is combined into it with Or, so a
        ' warning from CheckWert stays in the returned value.
        myres = eValidateResult.ok

        Select Case myKommando
            Case eNilesKommando.Volume
                ' Only the Volume command is checked; the volume must lie between 1 and 38,
                ' otherwise a warning is logged for this object.
                myres = myres Or CheckWert(myVolumewert, 1, 38, "Volume", eValidateResult.Warnung, aktlog, Me, True)
        End Select

        Return myres

    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim r As String
        ' A type converter for the command enum turns the selected value into its localized
        ' display text.
        Dim mytc As New clsTC_Enum(GetType(clsNilessteuerung.eNilesKommando))

        If Knoten Is Nothing Then
            ' Knoten is ByRef, so a node created here is also handed back in the caller's
            ' variable.
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        ' With a name and Zielsetzen the text becomes, for example, "name: <command> / <input
        ' text>-><zone text>", built from the drop-down getters.
        r = myBezeichnung & ": " & mytc.ToLocalString(myKommando, False)

        Select Case myKommando

            Case eNilesKommando.Zielsetzen
                r = r & " / " & Eingang.Text & "->" & Zone.Text
            Case eNilesKommando.Quellemerken
                r = r & " / " & Eingang.Text & "->" & Variable.Text
            Case eNilesKommando.Zielmerken
                r = r & " / " & Zone.Text & "->" & Variable.Text
            Case eNilesKommando.ZielsetzenausVar
                r = r & " / " & Variable.Text & "->" & Zone.Text
            Case eNilesKommando.Volume
                ' A converter for the volume enum replaces the command converter so that the
                ' volume action is also shown in localized form.
                mytc = New clsTC_Enum(GetType(clsNilessteuerung.eNilesKommandoVolume))
                Select Case myKommandoVolume
                    Case eNilesKommandoVolume.decrement, eNilesKommandoVolume.increment, eNilesKommandoVolume.mute
                        r = r & " / " & mytc.ToLocalString(myKommandoVolume, False)
                End Select

            Case eNilesKommando.Power
                mytc = New clsTC_Enum(GetType(clsNilessteuerung.eNilesKommandoPower))
                r = r & " / " & mytc.ToLocalString(myKommandoPower, False)

            Case eNilesKommando.User
                r = r & " / " & myUserbefehl
        End Select

        ' The whole summary is stored as the node's inner text; no child nodes or attributes are
        ' written.
        Knoten.InnerText = r

        Return Knoten
    End Function
End Class
