Imports BE_Attribute

''' <summary>
''' Monitorsteuerung für National Monitore
''' </summary>
''' <history>
''' 16.05.2013 vom Mitsubishi geklont
''' </history>
Public Class clsMonitorsteuerungNational
    Inherits clsKommando


    <ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    <ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eKommando
        ''' <summary>
        ''' User is numbered 3, not 2; the code here switches only on the names, so the gap has no
        ''' effect on the commands built.
        ''' </summary>
        Eingangmerken = 0
        Eingangsetzen = 1
        User = 3
    End Enum


    ''' <summary>
    ''' Defaults: input 1, variable 5, and "set input directly" as the starting command.
    ''' </summary>
    Private myEingangNr As Integer = 1
    Private myVariableNr As Integer = 5
    Private myUserbefehl As String = ""
    Private myKommando As eKommando = eKommando.Eingangsetzen
    Private myKommandoziel As eKommandoZiel = eKommandoZiel.direkt

    ''' <summary>
    ''' Fills the visible-property list right away, so the property grid shows the fields for the
    ''' default command.
    ''' </summary>
    Public Sub New()
        Me.FillVisiblePropsListe()
    End Sub

    ''' <summary>
    ''' Gewünschter Eingang des Monitors des zugehörigen Objekts
    ''' </summary>
    ''' <history>
    ''' 04.12.2009 Code aus früherer clsMonitor übertragen
    ''' </history>
    <Xml.Serialization.XmlIgnore()> _
    <PropertyOrder("B1")> _
           <BE_Attribute.Contextdepending()> _
           <ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
           DropDownSourceCollection("Eingangsliste")> _
    Public Property Eingang() As clsTerminalElement
        Get
            Dim term As New clsTerminalElement
            If (Not Me.Eingangsliste Is Nothing) Then
                ' The input is looked up by its number as text. Only the number is stored, and the
                ' display text is rebuilt from the list on every read.
                term.Text = Me.Eingangsliste.FindFromData(myEingangNr.ToString).Text
            Else
                term.Text = "Sourcelist not found"
            End If

            Return term
        End Get
        Set(ByVal value As clsTerminalElement)
            ' Keeps only Data, converted implicitly to Integer. The text of the passed element is
            ' discarded.
            myEingangNr = value.Data
        End Set
    End Property
    ''' <summary>
    ''' Eingangs- bzw. Kanalnummer des Monitors des zugehörigen Objekts
    ''' </summary>
    ''' <history>
    ''' 09.04.2009 Code aus früherer clsMonitor übertragen
    ''' </history>
    <ComponentModel.Browsable(False)> _
    Public Property EingangNr() As Integer
        Get
            Return myEingangNr
        End Get
        Set(ByVal Value As Integer)
            myEingangNr = Value
        End Set
    End Property
    ''' <summary>
    ''' User-Befehl für den Monitor
    ''' </summary>
    ''' <history>
    ''' 06.01.2010 Code aus früherer clsMonitor übertragen
    ''' </history>
    <PropertyOrder("B6")> _
           <BE_Attribute.Contextdepending()> _
    Public Property Steuerbefehl() As String
        Get
            Return myUserbefehl
        End Get
        Set(ByVal Value As String)
            myUserbefehl = Value
        End Set
    End Property
    ''' <summary>
    ''' Variablenliste, die dem Variablen-Terminalelement in der Editform als Quelle dient
    ''' </summary>
    ''' <history>
    ''' 10.02.2010 Code aus früherer clsMonitor übertragen
    ''' </history>
    <DropDownSourceCollection("Variablenliste")> _
    <Xml.Serialization.XmlIgnore()> _
    <ComponentModel.Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    PropertyOrder("B3")> _
    <BE_Attribute.Contextdepending()> _
    Public Property Variable() As clsTerminalElement
        Get
            Dim term As New clsTerminalElement
            If (Not Me.Variablenliste Is Nothing) Then
                term.Text = Me.Variablenliste.FindFromData(myVariableNr.ToString).Text
            Else
                term.Text = "Sourcelist not found"
            End If
            Return term
        End Get
        Set(ByVal value As clsTerminalElement)
            myVariableNr = value.Data
        End Set
    End Property
    ''' <summary>
    ''' Variablennr. auf der die Kommandoausführung basiert
    ''' </summary>
    ''' <history>
    ''' 04.12.2009 Created
    ''' </history>
    <ComponentModel.Browsable(False)> _
           Public Property VariableNr() As Integer
        Get
            Return myVariableNr
        End Get
        Set(ByVal value As Integer)
            myVariableNr = value
        End Set
    End Property
    ''' <summary>
    ''' Monitorkommando aus Enumeration
    ''' </summary>
    ''' <history>
    ''' 04.12.2009 Get-Teil aus 'Eingangsetzen' übertragen
    ''' </history>
    <PropertyOrder("A1"), _
     ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property Kommando() As eKommando
        Get
            Return myKommando
        End Get
        Set(ByVal Value As eKommando)
            myKommando = Value
            ' The visible fields depend on the command, so the list is rebuilt.
            ' RefreshProperties.All makes the grid re-read it.
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Zielsystem der Befehlsübertragung
    ''' </summary>
    ''' <history>
    ''' 16.05.2013 Created
    ''' </history>
    <PropertyOrder("A2"), _
    ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All), _
    BE_Attribute.Contextdepending()> _
    Public Overloads Property KommandoZiel() As eKommandoZiel
        Get
            Return myKommandoziel
        End Get
        Set(ByVal value As eKommandoZiel)
            myKommandoziel = value
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Terminalelement-Liste der Eingänge, die dem Eingang-Terminalelement in der Editform als Quelle dient
    ''' </summary>
    <ComponentModel.Browsable(False), _
    Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Eingangsliste() As clsSimpleTerminalelementList
        Get
            Dim Liste As clsSimpleTerminalelementList
            Dim mydev As clsDeviceBaseMonitorNational

            Try
                ' Any failure here, such as no parent or a device of another type, yields an empty
                ' list instead of an exception.
                mydev = Me.Parent.Device
                Liste = mydev.Eingangsliste
            Catch ex As Exception
                Liste = New clsSimpleTerminalelementList
            End Try

            Return Liste
        End Get
    End Property
    ''' <summary>
    ''' Terminalelement-Liste der Variablen, die dem Variablen-Terminalelement in der Editform als Quelle dient
    ''' </summary>
    ''' <history>
    ''' 10.02.2010 Created
    ''' </history>
    <ComponentModel.Browsable(False), _
    Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property Variablenliste() As clsSimpleTerminalelementList
        Get
            Dim Liste As clsSimpleTerminalelementList
            Dim myGeraet As clsGeraet
            Dim myDevLogik As clsDeviceBaseSystem

            ' Only the list access below is inside the Try. These two lines run unguarded.
            myGeraet = Me.GetToplevelParent("")
            myDevLogik = myGeraet.Hardware

            Try
                Liste = myDevLogik.VariablenListe
            Catch ex As Exception
                Liste = New clsSimpleTerminalelementList
            End Try

            Return Liste
        End Get
    End Property
    ''' <summary>
    ''' erzeugt eine Liste von zum ausgewählten Kommando gehörigen Properties
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()

        Dim aktVisibleProps As ArrayList = Me.myVisibleProps

        ' Works in place on the shared myVisibleProps list. Clearing first removes fields left
        ' over from the previous command.
        aktVisibleProps.Clear()
        ' die zum Kommando gehörenden Properties ermitteln
        Select Case Me.Kommando
            Case eKommando.Eingangsetzen
                aktVisibleProps.Add("KommandoZiel")
                Select Case Me.KommandoZiel
                    Case eKommandoZiel.direkt
                        aktVisibleProps.Add("Eingang")
                    Case eKommandoZiel.ausVariable
                        aktVisibleProps.Add("Variable")
                End Select
            Case eKommando.Eingangmerken
                aktVisibleProps.Add("Eingang")
                ' Remembering an input always writes into a variable, so the target is forced to
                ' ausVariable. The field is set directly, because the property setter would call
                ' this method again.
                Me.myKommandoziel = eKommandoZiel.ausVariable
                aktVisibleProps.Add("Variable")
            Case eKommando.User
                aktVisibleProps.Add("Steuerbefehl")
        End Select

        ' This drops only the local reference. The filled list stays in myVisibleProps.
        aktVisibleProps = Nothing

    End Sub
    ''' <summary>
    ''' erzeugt den Steuerbefehl mit Steuerzeichen
    ''' </summary>
    ''' <history>
    ''' 09.04.2009 Vom Kanalkommando geklont
    ''' 10.02.2010 Kommando Eingangmerken ist nun tatsächlich implementiert
    ''' </history>
    Public Overrides Function CreateBefehlGALDEVIK() As String
        ' baut aus projektierten Infos zum Kommando den eigentlichen Text-Befehl zusammen
        Dim retstr As String = ""
        Dim Wert As String
        Dim T As String, Ts As String, Te As String
        Dim port As Integer

        Select Case Me.myKommando
            Case eKommando.Eingangmerken
                retstr = CType(Me.Parent.device, clsDeviceBaseMonitorNational).GetSteuercode(myEingangNr)
                retstr = Divers.ConvertFromDecimalview(retstr)
                ' The delimiter is derived from the converted code itself and placed on both sides
                ' of it.
                T = Divers.CreateTrennzeichen(retstr)
                ' For variable 5 and delimiter T around code C this gives ESC "v$5,TCT".
                retstr = vbEsc & "v$" & myVariableNr & "," & T & retstr & T
            Case eKommando.Eingangsetzen
                Select Case Me.KommandoZiel
                    Case eKommandoZiel.direkt
                        retstr = CType(Me.Parent.device, clsDeviceBaseMonitorNational).GetSteuercode(myEingangNr)
                        retstr = Divers.ConvertFromDecimalview(retstr)
                        T = Divers.CreateTrennzeichen(retstr)
                        port = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                        ' Only ports 1 to 3 wrap the code. Any other port leaves retstr as the
                        ' bare converted code, without ESC or delimiters.
                        Select Case port
                            Case 1 : retstr = vbEsc & "1O" & T & retstr & T
                            Case 2 : retstr = vbEsc & "2O" & T & retstr & T
                            Case 3 : retstr = vbEsc & "3O" & T & retstr & T
                        End Select
                    Case eKommandoZiel.ausVariable
                        Ts = ""
                        Te = "*"
                        ' The variable number and the serial port are joined. With Ts empty the
                        ' tail is "**", so variable 5 on port 2 gives ESC "v%5,2,**".
                        Wert = vbEsc & "v%" & myVariableNr & "," & CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port.ToString
                        retstr = Wert & "," & Te & Ts & Te
                End Select
            Case eKommando.User
                ' The user command is converted from decimal view first, then wrapped exactly like
                ' a direct input switch.
                retstr = Divers.ConvertFromDecimalview(myUserbefehl)
                T = Divers.CreateTrennzeichen(retstr)
                port = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                Select Case port
                    Case 1 : retstr = vbEsc & "1O" & T & retstr & T
                    Case 2 : retstr = vbEsc & "2O" & T & retstr & T
                    Case 3 : retstr = vbEsc & "3O" & T & retstr & T
                End Select
        End Select

        Return retstr

    End Function
    ''' <summary>
    ''' erzeugt den Steuerbefehl mit Kurzzeichen
    ''' </summary>
    ''' <history>
    ''' 09.04.2009 Vom Kanalkommando geklont
    ''' 10.02.2010 Kommando Eingangmerken ist nun tatsächlich implementiert
    ''' </history>
    Public Overrides Function CreateBefehl() As String
        Dim text As String = ""
        Dim Key As String
        Dim port As Integer

        Select Case Me.Kommando
            Case eKommando.Eingangmerken
                ' This is a readable form only, for example "V:5=1" for variable 5 and input 1.
                text = "V:" & myVariableNr & "=" & myEingangNr.ToString
            Case eKommando.Eingangsetzen
                Select Case Me.KommandoZiel
                    Case eKommandoZiel.direkt
                        text = CType(Me.Parent.device, clsDeviceBaseMonitorNational).GetSteuercode(myEingangNr)
                        text = Divers.ConvertFromDecimalview(text)
                        port = CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port
                        ' A colon marks a direct code, so port 2 gives "2:" followed by the
                        ' comma-separated hex of the code.
                        text = port.ToString & ":" & Divers.ConvertToHex(text, ",")
                    Case eKommandoZiel.ausVariable
                        ' A hash instead of a colon marks a variable source. The braced variable
                        ' number, such as "{5}", is what gets hex-converted.
                        Key = "{" & myVariableNr & "}"
                        text = Key
                        port = (CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port)
                        text = port.ToString & "#" & Divers.ConvertToHex(text, ",")
                End Select
            Case eKommando.User
                port = (CType(Me.Parent.device, clsDeviceSerial).ComSettings.Port)
                ' The user command is converted from decimal view first, as in CreateBefehlGALDEVIK.
                text = port.ToString & ":" & Divers.ConvertToHex(Divers.ConvertFromDecimalview(myUserbefehl), ",")
        End Select

        Return text
    End Function
    ''' <summary>
    ''' Validierung der Kommando-Daten
    ''' </summary>
    ''' <history>
    ''' 19.04.2010 Rückgabetyp von Boolean auf eValidateResult angepasst
    ''' </history>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        ' No checks are made, so this always reports ok.
        Return eValidateResult.ok
    End Function

    ''' <summary>
    ''' Enwickeln und Einhängen des Erscheinungsbild des Objekts im übergebenen XML-Dokument.
    ''' </summary>
    ''' <param name="XMLDoc">XML-Dokument, an das der Knoten angehängt werden soll</param>
    ''' <param name="Knoten">übergeordneter Knoten, der direkt erweitert werden soll. Kann Nothing sein, dann wird der Knoten erzeugt.</param>
    ''' <returns>XMLNode des erzeugten Knotens</returns>
    ''' <history>
    ''' 19.05.2010 Created
    ''' </history>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten is ByRef, so a node created here also reaches the caller. It is not appended to
        ' XMLDoc here.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Dim tce As New clsTC_Enum(GetType(eKommando))
        Dim Knotentext As String = Me.myBezeichnung & ": " & tce.ToLocalString(Me.myKommando, False)
        Select Case myKommando
            Case eKommando.Eingangmerken
                ' These go through the Eingang and Variable getters, so the texts come from the
                ' current source lists.
                Knotentext &= " / " & Eingang.Text & "->" & Variable.Text
            Case eKommando.Eingangsetzen
                Knotentext &= " / " & Eingang.Text
            Case eKommando.User
                Knotentext &= " / " & Me.myUserbefehl
        End Select
        Knoten.InnerText = Knotentext

        Return Knoten
    End Function

End Class
