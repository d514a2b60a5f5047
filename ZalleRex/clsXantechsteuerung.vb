''' <summary>
''' Steuerbefehle zur Konstruktion des Xantech-Befehles gemäß Beckhoff-Anleitung, Seite 5
''' </summary>
Public Class clsXantechsteuerung
    Inherits clsKommando

    ''' <summary>
    ''' Backing numbers for the input, zone and variable. The dropdown properties store only these
    ''' numbers, and the command builders write them as decimal text. With the defaults, zone 1,
    ''' input 1 and variable 5 go into the command.
    ''' </summary>
    Private myEingangNr As Integer = 1
    Private myZoneNr As Integer = 1
    Private myVariableNr As Integer = 5
    ''' <summary>
    ''' Free user command text. CreateBefehl and CreateBefehlGALDEVIK pass it through
    ''' Divers.ConvertFromDecimalview before hex conversion or framing.
    ''' </summary>
    Private myUserbefehl As String = ""
    ''' <summary>
    ''' The command builders send this only in direktsetzen mode, and validate checks it against
    ''' 0..38 only in that mode.
    ''' </summary>
    Private myVolumewert As Integer = 0
    ''' <summary>
    ''' The default button 3 sits at the lower bound of the 3..40 range checked by validate. The
    ''' default keypad 0 is inside that method's 0..3 range.
    ''' </summary>
    Private myKeypadbutton As Integer = 3
    Private myKeypad As Integer = 0
    ''' <summary>
    ''' The getter builds a new element carrying only the text looked up by myEingangNr. The setter
    ''' keeps only value.Data, so no element is stored. Because of XmlIgnore, EingangNr carries the
    ''' value through serialization instead.
    ''' </summary>
    <BE_Attribute.DropDownSourceCollectionAttribute("Eingangsliste")> _
    <BE_Attribute.PropertyOrder("B1")> _
    <System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.Contextdepending()> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Eingang() As clsTerminalElement
        Get
            Dim myData As New clsTerminalElement
            Dim myText As String
            If Me.Eingangsliste IsNot Nothing Then
                ' FindFromData searches by the number as text, so input 3 is looked up as "3".
                ' Eingangsliste returns an empty list instead of throwing when the device cannot
                ' be read.
                myText = Me.Eingangsliste.FindFromData(myEingangNr.ToString).Text
            Else
                myText = "Sourcelist not found"
            End If
            myData.Text = myText
            Return myData
        End Get
        Set(ByVal value As clsTerminalElement)
            ' Data is converted implicitly to Integer. Only this number is kept, and the getter
            ' rebuilds the displayed text from it on every read.
            myEingangNr = value.Data
        End Set
    End Property
    ''' <summary>
    ''' This is hidden in the grid but not XmlIgnore. It is therefore the member through which the
    ''' input number is saved and restored.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property EingangNr() As Integer
        Get
            Return myEingangNr
        End Get
        Set(ByVal value As Integer)
            myEingangNr = value
        End Set
    End Property

    ''' <summary>
    ''' Shown only for the User kind, as FillVisiblePropsListe decides.
    ''' </summary>
    <BE_Attribute.PropertyOrder("B6")> _
    <BE_Attribute.Contextdepending()> _
    Public Property Steuerbefehl() As String
        Get
            Return myUserbefehl
        End Get
        Set(ByVal value As String)
            myUserbefehl = value
        End Set
    End Property

    ''' <summary>
    ''' The keypad number placed after "MK" in the KeypadButton command.
    ''' </summary>
    <BE_Attribute.Contextdepending()> _
    <BE_Attribute.PropertyOrder("K1")> _
    Public Property Keypad() As Integer
        Get
            Return myKeypad
        End Get
        Set(ByVal value As Integer)
            myKeypad = value
        End Set
    End Property

    ''' <summary>
    ''' The button number placed after "X" in the KeypadButton command. For example, keypad 1 with
    ''' button 5 gives "MK1X5".
    ''' </summary>
    <BE_Attribute.Contextdepending()> _
    <BE_Attribute.PropertyOrder("K2")> _
    Public Property KeypadButton() As Integer
        Get
            Return myKeypadbutton
        End Get
        Set(ByVal value As Integer)
            myKeypadbutton = value
        End Set
    End Property


    ''' <summary>
    ''' Exposed as text but backed by the integer myVolumewert, with VB converting in both
    ''' directions. For example, setting "20" stores 20 and reading returns "20".
    ''' </summary>
    <BE_Attribute.Contextdepending()> _
    <BE_Attribute.PropertyOrder("C2")> _
    Public Property Volume() As String
        Get
            Return myVolumewert
        End Get
        Set(ByVal value As String)
            myVolumewert = value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as Eingang: the dropdown shows the name from Zonenliste for myZoneNr, and the
    ''' setter stores only the element's Data.
    ''' </summary>
    <BE_Attribute.PropertyOrder("B2")> _
    <BE_Attribute.DropDownSourceCollection("Zonenliste")> _
    <System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <BE_Attribute.Contextdepending()> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Zone() As clsTerminalElement
        Get
            Dim myData As New clsTerminalElement
            Dim myText As String
            If Me.Zonenliste IsNot Nothing Then
                ' Looks up zone 2 as "2" in the zone list of the parent device.
                myText = Me.Zonenliste.FindFromData(myZoneNr.ToString).Text
            Else
                myText = "Sourcelist not found"
            End If
            myData.Text = myText
            Return myData
        End Get
        Set(ByVal value As clsTerminalElement)
            ' Only the number is kept; ZoneNr is the serialized counterpart.
            myZoneNr = value.Data
        End Set
    End Property
    ''' <summary>
    ''' The serialized carrier of the zone number, since Zone is XmlIgnore.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ZoneNr() As Integer
        Get
            Return myZoneNr
        End Get
        Set(ByVal value As Integer)
            myZoneNr = value
        End Set
    End Property

    ''' <summary>
    '''TerminalElement für Quelle resp. Ziel der Xantechschaltung 
    ''' </summary>
    <System.ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.Xml.Serialization.XmlIgnore()> _
    <BE_Attribute.DropDownSourceCollection("Variablenliste")> _
    <BE_Attribute.PropertyOrder("B3")> _
    <BE_Attribute.Contextdepending()> _
    Public Property Variable() As clsTerminalElement
        Get
            ' Looks the name up in the variable list of the top-level device rather than in a list
            ' of the parent device.
            Dim myData As New clsTerminalElement
            Dim myText As String
            If Me.Variablenliste IsNot Nothing Then
                myText = Me.Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                myText = "Sourcelist not found"
            End If
            myData.Text = myText
            Return myData
        End Get
        Set(ByVal value As clsTerminalElement)
            ' Stores the variable number that later appears in "V:5=…", "{5}" or ESC "v%5,…".
            myVariableNr = value.Data
        End Set
    End Property

    ''' <summary>
    ''' The serialized carrier of the variable number, since Variable is XmlIgnore.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property VariableNr() As Integer
        Get
            Return myVariableNr
        End Get
        Set(ByVal value As Integer)
            myVariableNr = value
        End Set
    End Property

    ''' <summary>
    ''' Abspeicherung des Kommandotypes 
    ''' </summary>
    Private myKommando As eXantechKommando = eXantechKommando.Zielsetzen
    ''' <summary>
    ''' Selects the command kind that every builder switches on. The setter rebuilds the visible
    ''' list, and RefreshProperties.All makes the grid re-read all properties, so the matching
    ''' fields appear at once.
    ''' </summary>
    <BE_Attribute.PropertyOrder("A1")> _
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property Kommando() As eXantechKommando
        Get
            Return myKommando
        End Get
        Set(ByVal value As eXantechKommando)
            myKommando = value
            Me.FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Abspeicherung des Kommandotypes Volume gemäß Datenblatt Seite 6
    ''' </summary>
    Private myKommandoVolume As eXantechKommandoVolume = eXantechKommandoVolume.direktsetzen
    'Gibt an, wohin auf das Select-Kommando die globale Shaltung geht
    Private myKommandoziel As eXantechKommandoZiel = eXantechKommandoZiel.direkt

    ''' <summary>
    ''' For the Volume kind, this chooses whether the command addresses the zone number directly or
    ''' a zone held in a variable. Changing it rebuilds the visible list.
    ''' </summary>
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <BE_Attribute.PropertyOrder("A2")> _
    <BE_Attribute.Contextdepending()> _
    Public Property KommandoZiel() As eXantechKommandoZiel
        Get
            Return myKommandoziel
        End Get
        Set(ByVal value As eXantechKommandoZiel)
            myKommandoziel = value
            Me.FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Chooses direct set, step up, step down or mute. Only direktsetzen makes the Volume field
    ''' visible and sends a value.
    ''' </summary>
    <BE_Attribute.PropertyOrder("C1")> _
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <BE_Attribute.Contextdepending()> _
    Public Property KommandoVolume() As eXantechKommandoVolume
        Get
            Return myKommandoVolume
        End Get
        Set(ByVal value As eXantechKommandoVolume)
            myKommandoVolume = value
            Me.FillVisiblePropsListe()
        End Set
    End Property
    ''' <summary>
    ''' Default power action; CreateBefehl maps aus, ein and toggle to "PR0", "PR1" and "PT".
    ''' </summary>
    Private myKommandoPower As eXantechKommandoPower = eXantechKommandoPower.ein
    ''' <summary>
    ''' The setter also rebuilds the visible list and refreshes the grid.
    ''' </summary>
    <BE_Attribute.PropertyOrder("C^2")> _
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <BE_Attribute.Contextdepending()> _
    Public Property KommandoPower() As eXantechKommandoPower
        Get
            Return myKommandoPower
        End Get
        Set(ByVal value As eXantechKommandoPower)
            myKommandoPower = value
            Me.FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Command kinds stored in myKommando. clsTC_Enum also converts them to the localized names
    ''' used in toXMLDoc.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechKommando As Integer
        Quellemerken = 0
        Zielsetzen = 1
        ZielsetzenausVar = 2
        User = 3
        Volume = 4
        Zielmerken = 5
        Power = 6
        KeypadButton = 7
    End Enum
    ''' <summary>
    ''' Volume modes matched in FillVisibleVolumePropsliste, the two command builders and toXMLDoc.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechKommandoVolume
        direktsetzen = 0
        increment = 1
        decrement = 2
        mute = 3
    End Enum
    ''' <summary>
    ''' Target mode for Volume. With direkt the zone number goes into the command; with ausVariable
    ''' a variable reference takes its place.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechKommandoZiel
        direkt = 0
        ausVariable = 1
    End Enum
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechsignalart
        Audio = 0
        Video = 1
        VideoAudio = 2
    End Enum
    ''' <summary>
    ''' Power actions selected in CreateBefehl.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eXantechKommandoPower
        aus = 0
        ein = 1
        toggle = 2
    End Enum


    ''' <summary>
    ''' Calling FillVisiblePropsListe here makes the initial grid match the default kind Zielsetzen,
    ''' showing Eingang and Zone.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        FillVisiblePropsListe()
    End Sub
    ''' <summary>
    ''' Rebuilds the names of the properties to show from myKommando, and for Volume also from the
    ''' volume and target modes. It runs from the constructor and from each kind setter. For
    ''' example, Volume with direktsetzen and direkt yields Zone, KommandoZiel, KommandoVolume,
    ''' Volume, Ausgang.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()
        Dim myArrayList = Me.myVisibleProps
        ' Clearing first keeps entries from the previous kind out of the list.
        myArrayList.Clear()
        Select Case myKommando
            Case eXantechKommando.Zielsetzen
                myArrayList.Add("Eingang")
                myArrayList.Add("Zone")
            Case eXantechKommando.Quellemerken
                myArrayList.Add("Eingang")
                myArrayList.Add("Variable")
            Case eXantechKommando.Zielmerken
                myArrayList.Add("Zone")
                myArrayList.Add("Variable")
            Case eXantechKommando.ZielsetzenausVar
                myArrayList.Add("Zone")
                myArrayList.Add("Variable")
            Case eXantechKommando.User
                myArrayList.Add("Steuerbefehl")
            Case eXantechKommando.Volume
                myArrayList.Add("Zone")
                myArrayList.Add("KommandoZiel")
                myArrayList.Add("KommandoVolume")
                ' Both helpers edit this same list, so they must run after the Add calls.
                ' FillVisibleKommandozielPropsliste runs last and shows or hides Variable
                ' according to the target mode.
                FillVisibleVolumePropsliste()
                FillVisibleKommandozielPropsliste()
            Case eXantechKommando.Power
                myArrayList.Add("Zone")
                myArrayList.Add("KommandoPower")
            Case eXantechKommando.KeypadButton
                myArrayList.Add("Zone")
                myArrayList.Add("Keypad")
                myArrayList.Add("KeypadButton")
        End Select
        ' This only drops the local reference; the rebuilt list stays in myVisibleProps.
        myArrayList = Nothing
    End Sub

    ''' <summary>
    ''' Methode, welche die Properties ein- oder ausblendet.
    ''' Die Property "Volume" nur zeigen, wenn die diese auch setzbar ist.
    ''' </summary>
    Private Sub FillVisibleVolumePropsliste()
        ' Adds Volume only for direktsetzen. In every other mode Remove runs on a list the caller
        ' has just rebuilt without Volume, so the ArrayList is left unchanged.
        Dim myArrayList = Me.myVisibleProps
        Select Case myKommandoVolume
            Case eXantechKommandoVolume.direktsetzen
                myArrayList.Add("Volume")
            Case eXantechKommandoVolume.decrement
                myArrayList.Remove("Volume")
            Case eXantechKommandoVolume.increment
                myArrayList.Remove("Volume")
            Case Else
                myArrayList.Remove("Volume")
        End Select
        myArrayList = Nothing
    End Sub

    ''' <summary>
    ''' Methode, welche die Properties ein- oder ausblendet.
    ''' Nur mit der Auswahl "direktes Setzen" die Property Ausgang einblenden.  "aus Variablen Auslesen" kann nur eine Variable sein.
    ''' </summary>
    Private Sub FillVisibleKommandozielPropsliste()
        ' With direkt this adds Ausgang and takes Variable out. With ausVariable it adds Variable,
        ' so the final Volume list is Zone, KommandoZiel, KommandoVolume, then Volume if
        ' direktsetzen, then Variable.
        Dim myArrayList = Me.myVisibleProps
        Select Case myKommandoziel
            Case eXantechKommandoZiel.direkt
                myArrayList.Add("Ausgang")
                myArrayList.Remove("Variable")
            Case eXantechKommandoZiel.ausVariable
                myArrayList.Remove("Ausgang")
                myArrayList.Add("Variable")
        End Select
        myArrayList = Nothing
    End Sub

    ''' <summary>
    ''' Builds the ESC-framed form of the command. Port 1 is framed with ESC "!E", port 2 with ESC
    ''' "2O" and port 3 with ESC "3O". For any other port no Case matches and the unframed text
    ''' stays, which for Zielsetzen is still "". Here, as in CreateBefehl, the zone comes before SS,
    ''' e.g. input 3 and zone 2 give "!2SS3+".
    ''' </summary>
    Public Overrides Function CreateBefehlGALDEVIK() As String
        ' Kinds that assign nothing below return this empty string.
        Dim myText As String = ""
        Select Case myKommando
            Case eXantechKommando.Quellemerken
                ' Variable and input are joined behind ESC "v!" and closed with ";". For example,
                ' variable 5 and input 3 give ESC "v!5,3;".
                myText = vbEsc & "v!" & myVariableNr & "," & myEingangNr.ToString & ";"
            Case eXantechKommando.Zielmerken
                myText = vbEsc & "v!" & myVariableNr & "," & myZoneNr.ToString & ";"
            Case eXantechKommando.Zielsetzen
                ' myText is still "" at this point, so both the separator and the framed text
                ' depend only on the zone and input command.
                Dim myAppendStr As String = "!" & myZoneNr.ToString & "SS" & myEingangNr.ToString & "+"
                Dim trennzeichen As String = Divers.CreateTrennzeichen(myText & myAppendStr)
                ' The parent device must be a clsDeviceSerial; any other type makes CType throw.
                Select Case CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                    Case 1 To 1
                        myText = vbEsc & "!E" & trennzeichen & myText & myAppendStr & trennzeichen
                    Case 2 To 2
                        myText = vbEsc & "2O" & trennzeichen & myText & myAppendStr & trennzeichen
                    Case 3 To 3
                        myText = vbEsc & "3O" & trennzeichen & myText & myAppendStr & trennzeichen
                End Select
            Case eXantechKommando.ZielsetzenausVar
                ' Unlike Zielsetzen, the zone number here follows SS, and "%ld" stands in the
                ' input position. For example, zone 2 gives "!%ldSS2+".
                Dim myAppendStr As String = "!%ld" & "SS" & myZoneNr.ToString & "+"
                Dim trennzeichen As String = Divers.CreateTrennzeichen(myText & myAppendStr)
                ' The frame is ESC "v%", then the variable, a comma, the port and a comma, then
                ' the separated command. For example, variable 5 on port 2 gives ESC "v%5,2,"
                ' followed by separator, "!%ldSS2+" and separator.
                myText = vbEsc & "v%" & myVariableNr & "," & CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString
                myText = myText & "," & trennzeichen & myAppendStr & trennzeichen
            Case eXantechKommando.User
                ' The separator is computed from the converted user text, not from the raw
                ' Steuerbefehl.
                myText = Divers.ConvertFromDecimalview(myUserbefehl)
                Dim trennzeichen As String = Divers.CreateTrennzeichen(myText)
                Select Case CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                    Case 1 To 1
                        myText = vbEsc & "!E" & trennzeichen & myText & trennzeichen
                    Case 2 To 2
                        myText = vbEsc & "2O" & trennzeichen & myText & trennzeichen
                    Case 3 To 3
                        myText = vbEsc & "3O" & trennzeichen & myText & trennzeichen
                End Select
            Case eXantechKommando.Volume
                ' Kommando-Teil VOL+ erzeugen
                Select Case myKommandoVolume
                    Case eXantechKommandoVolume.decrement
                        myText = "!" & myZoneNr.ToString & "VD+"
                    Case eXantechKommandoVolume.increment
                        myText = "!" & myZoneNr.ToString & "VI+"
                    Case eXantechKommandoVolume.direktsetzen
                        myText = "!" & myZoneNr.ToString & "VO" & myVolumewert.ToString & "+"
                    Case eXantechKommandoVolume.mute
                        ' As in CreateBefehl, the mute part carries no volume value, e.g.
                        ' zone 2 gives "!2MT+".
                        myText = "!" & myZoneNr.ToString & "MT+"
                End Select
                ' The volume part built above already contains "!" and the zone, e.g. "!2VI+".
                ' With ausVariable it is prefixed with "%ld" and wrapped as in ZielsetzenausVar.
                Select Case myKommandoziel
                    Case eXantechKommandoZiel.ausVariable
                        Dim myappend As String = "%ld" & myText
                        Dim trennzeichen As String = Divers.CreateTrennzeichen(myappend)
                        myText = vbEsc & "v%" & myVariableNr & "," & CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString
                        myText = myText & "," & trennzeichen & myappend & trennzeichen
                    Case eXantechKommandoZiel.direkt
                        ' The "!" command already holds the zone number, e.g. zone 2 with
                        ' volume 20 gives "!2VO20+" before framing. The separator is computed
                        ' from this text.
                        Dim trennzeichen As String = Divers.CreateTrennzeichen(myText)
                        ' 1 weg. In GALDEVIK sind die Einheiten von 0-2 indexiert
                        ' In Xantech von 1-3 dagegen. 
                        Select Case CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                            Case 1 To 1
                                myText = vbEsc & "!E" & trennzeichen & myText & trennzeichen
                            Case 2 To 2
                                myText = vbEsc & "2O" & trennzeichen & myText & trennzeichen
                            Case 3 To 3
                                myText = vbEsc & "3O" & trennzeichen & myText & trennzeichen
                        End Select
                End Select
            Case Else
                ' Power and KeypadButton have no branch in this method either, so they also reach
                ' this message and return the empty string.
                GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsXantechsteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select
        MsgBox("!!!! Xantech-Befehler für DALRETRO006 noch nicht implementiert")
        Return myText
    End Function

    ''' <summary>
    ''' Admin-level query text for the current settings, built like CreateBefehl but with "?"
    ''' queries. For example, Power for zone 2 on port 1 gives "1:" followed by ConvertToHex of
    ''' "?2PR+". Quellemerken, Zielmerken, User and KeypadButton return "".
    ''' </summary>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> _
    Public ReadOnly Property Requeststring() As String
        Get

            Dim myText As String = ""
            Dim strused As String
            Select Case myKommando
                Case eXantechKommando.Quellemerken
                    Exit Select
                Case eXantechKommando.Zielmerken
                    Exit Select
                Case eXantechKommando.Zielsetzen
                    ' Both switching kinds produce the same query "?zSS+", because only the zone
                    ' enters it. For example, zone 2 gives "?2SS+".
                    myText = "?" & myZoneNr.ToString & "SS+"
                    myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
                Case eXantechKommando.ZielsetzenausVar
                    myText = "?" & myZoneNr.ToString & "SS+"
                    myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
                Case eXantechKommando.User
                    Exit Select
                Case eXantechKommando.Volume
                    ' Kommando-Teil VOL+ erzeugen
                    myText = "VO+"
                    Select Case myKommandoziel
                        Case eXantechKommandoZiel.ausVariable
                            ' The variable in braces takes the place of the zone, e.g. "?{5}VO+".
                            ' As in CreateBefehl, a text holding such a {variable} is prefixed
                            ' with port and "#", and all others with port and ":".
                            strused = "?{" & CStr(myVariableNr) & "}" & myText
                            myText = strused
                            myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & "#" & Divers.ConvertToHex(myText, ",")
                        Case eXantechKommandoZiel.direkt
                            ' The zone goes between "?" and the part, e.g. zone 2 gives "?2VO+".
                            myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex("?" & myZoneNr.ToString & myText, ",")
                    End Select
                Case eXantechKommando.Power
                    myText = "?" & myZoneNr.ToString & "PR+"
                    myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
                Case eXantechKommando.KeypadButton
                    myText = ""
                Case Else
                    GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsXantechsteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
            End Select
            Return myText
        End Get
    End Property
    ''' <summary>
    '''   Funktion, welche den entsprechenden Befehl ausgibt
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        ' Produces the text for the current kind. The two memory kinds give a plain "V:"
        ' assignment; every other kind gives the port, ":" or "#", then ConvertToHex of the
        ' command with "," as separator. For example, Zielsetzen with zone 2, input 3 on port 1
        ' gives "1:" plus the hex form of "!2SS3+".
        Dim myText As String = ""
        Select Case myKommando
            Case eXantechKommando.Quellemerken
                ' No port or hex here. For example, variable 5 and input 3 give "V:5=3";
                ' Zielmerken fills in the zone number instead.
                myText = "V:" + CStr(myVariableNr) + "=" + myEingangNr.ToString
            Case eXantechKommando.Zielmerken
                myText = "V:" + CStr(myVariableNr) + "=" + myZoneNr.ToString
            Case eXantechKommando.Zielsetzen
                myText = "!" & myZoneNr.ToString & "SS" & myEingangNr.ToString & "+"
                myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
            Case eXantechKommando.ZielsetzenausVar
                ' The variable in braces replaces the input number, e.g. zone 2 and variable 5
                ' give "!2SS{5}+". This is why "#" is used instead of ":".
                Dim myAppendText As String = "!" & myZoneNr.ToString & "SS{" & myVariableNr & "}" & "+"
                myText = myAppendText
                myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & "#" & Divers.ConvertToHex(myText, ",")
            Case eXantechKommando.User
                myText = Divers.ConvertFromDecimalview(myUserbefehl)
                myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
            Case eXantechKommando.Volume
                ' Kommando-Teil VOL+ erzeugen
                Select Case myKommandoVolume
                    Case eXantechKommandoVolume.decrement
                        myText = "VD+"
                    Case eXantechKommandoVolume.increment
                        myText = "VI+"
                    Case eXantechKommandoVolume.direktsetzen
                        myText = "VO" & myVolumewert.ToString & "+"
                    Case eXantechKommandoVolume.mute
                        myText = "MT+"
                End Select

                Select Case myKommandoziel
                    Case eXantechKommandoZiel.ausVariable
                        ' The variable reference stands where the zone number would be, and the
                        ' zone is not used. For example, variable 5 with increment gives
                        ' "!{5}VI+".
                        Dim myAppendText As String = "!{" & CStr(myVariableNr) & "}" & myText
                        myText = myAppendText
                        myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & "#" & Divers.ConvertToHex(myText, ",")
                    Case eXantechKommandoZiel.direkt
                        ' For example, zone 2 with volume 20 gives "!2VO20+" before hex
                        ' conversion.
                        myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex("!" & myZoneNr.ToString & myText, ",")
                End Select
            Case eXantechKommando.Power
                Select Case myKommandoPower
                    Case eXantechKommandoPower.aus
                        ' For example, zone 2 gives "!2PR0+" for off, "!2PR1+" for on and "!2PT+"
                        ' for toggle.
                        myText = "!" & myZoneNr.ToString & "PR0+"
                    Case eXantechKommandoPower.ein
                        myText = "!" & myZoneNr.ToString & "PR1+"
                    Case eXantechKommandoPower.toggle
                        myText = "!" & myZoneNr.ToString & "PT+"
                End Select
                myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
            Case eXantechKommando.KeypadButton
                ' For example, zone 2, keypad 1 and button 5 give "!2MK1X5+".
                myText = "!" & myZoneNr.ToString & "MK" & myKeypad.ToString & "X" & myKeypadbutton.ToString & "+"
                myText = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString & ":" & Divers.ConvertToHex(myText, ",")
            Case Else
                ' Every defined kind has a branch above, so only an integer outside the enum's
                ' values reaches this message and returns "".
                GlobalKonstsVars.Info.ShowInfo(myKommando.GetType.Name, "Kommando unbekannt in clsXantechsteuerung.Createbefehl", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select
        Return myText
    End Function

    ''' <summary>
    ''' Results are combined with Or, so each failed check adds its Warnung to the result while ok
    ''' is kept otherwise. Kinds other than Volume and KeypadButton always return ok. CheckWert
    ''' receives aktlog and Me to record the finding.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim myresult As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Select Case Me.myKommando
            Case eXantechKommando.Volume
                ' Volume must lie in 0..38 in direktsetzen mode, the only mode that sends the
                ' value.
                If myKommandoVolume = eXantechKommandoVolume.direktsetzen Then
                    myresult = myresult Or Divers.CheckWert(myVolumewert, 0, 38, "Volume", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
                End If
            Case eXantechKommando.KeypadButton
                ' Keypad must lie in 0..3 and the button in 3..40. Both checks run, so two
                ' violations are both logged.
                myresult = myresult Or Divers.CheckWert(myKeypad, 0, 3, "Keypad", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
                myresult = myresult Or Divers.CheckWert(myKeypadbutton, 3, 40, "KeypadButton", GlobalKonstsVars.eValidateResult.Warnung, aktlog, Me, True)
            Case Else
        End Select
        Return myresult
    End Function
    ''' <summary>
    ''' KOnvertiert nur Daten in das xml-Format
    ''' </summary>
    ''' <param name="XMLDoc">Das Xml-Dokument, in dem die Daten einzubinden sind</param>
    ''' <param name="Knoten">Der Knoten, in den die Informationen eingebaut werden sollen</param>
    ''' <returns>Der Knoten, in den die Informationen eingebaut werden</returns>
    ''' <remarks>
    ''' Erstellungsdatum:27.06.2007
    ''' </remarks>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' The new element is only created, not inserted into XMLDoc. The caller gets it through
        ' the ByRef parameter and the return value.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Dim myconverter As New clsTC_Enum(GetType(eXantechKommando))
        ' The text starts with the base description and the localized kind name; the branches
        ' below append the kind-specific details.
        Dim myresult As String = MyBase.myBezeichnung & ": " & myconverter.ToLocalString(Me.myKommando, False)
        Select Case myKommando
            Case eXantechKommando.Quellemerken
                ' These use the display properties, so the text shows looked-up names, or
                ' "Sourcelist not found" when a list is missing.
                myresult = myresult & " / " & Me.Eingang.Text & "->" & Variable.Text
            Case eXantechKommando.Zielmerken
                myresult = myresult & " / " & Me.Zone.Text & "->" & Variable.Text
            Case eXantechKommando.Zielsetzen
                myresult = myresult & " / " & Me.Eingang.Text & "->" & Me.Zone.Text
            Case eXantechKommando.ZielsetzenausVar
                myresult = myresult & " / " & Me.Variable.Text & "->" & Me.Zone.Text
            Case eXantechKommando.Volume
                Dim myenumconverter As New clsTC_Enum(GetType(eXantechKommandoVolume))
                Select Case myKommandoVolume
                    ' For mute, and for the target mode, nothing is appended, so the text ends
                    ' with the kind name.
                    Case eXantechKommandoVolume.decrement, eXantechKommandoVolume.increment
                        myresult = myresult & " / " & myenumconverter.ToLocalString(myKommandoVolume, False)
                    Case eXantechKommandoVolume.direktsetzen
                        myresult = myresult & " -> " & myVolumewert.ToString
                End Select
            Case eXantechKommando.Power
                Dim myenumconverter As New clsTC_Enum(GetType(eXantechKommandoPower))
                myresult = myresult & " / " & myenumconverter.ToLocalString(myKommandoPower, False)
            Case eXantechKommando.KeypadButton
                myresult = myresult & " / " & Me.Zone.Text & " ,Keypad" & myKeypad.ToString & ", Button " & myKeypadbutton.ToString
            Case eXantechKommando.User
                myresult = myresult & " / " & myUserbefehl
        End Select
        ' Setting InnerText replaces any previous content of the node with this one text.
        Knoten.InnerText = myresult


        Return Knoten
    End Function

    ''' <summary>
    ''' Reads the input list from the parent device cast to clsDeviceBaseXantech. Any exception,
    ''' such as a missing parent or another device type, yields a new empty list.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Try
                Return CType(Me.Parent.Device, clsDeviceBaseXantech).Eingangsliste

            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Zonenliste() As clsSimpleTerminalelementList
        Get
            Try
                ' The implicit conversion throws for a device of another type; the Catch then
                ' returns an empty list.
                Dim myXantechDevice As clsDeviceBaseXantech = Me.Parent.Device
                Return myXantechDevice.Zonenliste
            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            ' Reaches the top-level clsGeraet and its Hardware outside the Try. Only the read of
            ' VariablenListe falls back to an empty list on an exception.
            Dim myGeraet As clsGeraet = CType(Me.GetToplevelParent(""), clsGeraet)
            Dim myDevLogik As clsDeviceBaseSystem = myGeraet.Hardware
            Try
                Return myDevLogik.VariablenListe

            Catch ex As Exception
                Return New clsSimpleTerminalelementList
            End Try
        End Get
    End Property
End Class
