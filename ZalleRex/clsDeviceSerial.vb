' Adds a serial-port device that acts as its own component, site and menu-command service, so a
' designer host can ask it for its verbs. A host reads Site, calls GetService for
' IMenuCommandService and gets the object back, then reads Verbs. For a plain clsDeviceSerial that
' collection holds one "Kommandos" verb, which opens the serial command editor. The port settings
' in myComSettings are shared state: they feed Objekttyp, Befehlsart and toXML, and Clone copies
' them separately.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Public Class clsDeviceSerial
    Inherits clsDevice
    Implements ComponentModel.ISite
    Implements System.ComponentModel.IComponent
    Implements System.ComponentModel.Design.IMenuCommandService

    Implements Interfaces.IBEConvertToGTMCEXML
    Implements Interfaces.IBEConvertToGALDEVIKMacro

    ''' <summary>
    ''' Verb list returned by Verbs; only the constructor fills it, and only for an object whose
    ''' runtime type is exactly clsDeviceSerial.
    ''' </summary>
    Protected Friend myverbs As New ComponentModel.Design.DesignerVerbCollection
    ''' <summary>
    ''' Port from these settings is read by Objekttyp, Befehlsart and toXML, so replacing the
    ''' settings changes all three results.
    ''' </summary>
    Protected Friend myComSettings As clsComSettings 'Eigenschften Parity, Stopbit und Baudrate
#Region "Interface" 'Interface Funktionen -> Enthalten hier kein Inhalt
    ''' <summary>
    ''' site prperty für ISite Interface. Component prperty für ISite interface.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks> Achtung public, da sonst ISite isplmentierung fehlt.
    ''' Manchmal wenn Wizard fehlt. doppelclicken hilft
    ''' sowie namespace einbinden.</remarks>
    Public ReadOnly Property Component() As System.ComponentModel.IComponent Implements System.ComponentModel.ISite.Component
        Get
            ' The object serves as both ISite and IComponent, so the site's component is itself.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Container() As System.ComponentModel.IContainer Implements System.ComponentModel.ISite.Container
        Get
            ' A new empty container is built on each read, so no two reads return the same
            ' instance.
            Return New System.ComponentModel.Container()
        End Get
    End Property

    Public ReadOnly Property DesignMode() As Boolean Implements System.ComponentModel.ISite.DesignMode
        Get
            Return False
        End Get
    End Property

    Public Property Name() As String Implements System.ComponentModel.ISite.Name
        Get
            ' The site name is the base ToString text; the setter below ignores the assigned
            ' value.
            Return MyBase.ToString
        End Get
        Set(ByVal Value As String)
            Return
        End Set
    End Property
    ''' <summary>
    ''' fuer ISite interface wird wahrscheinlich benötigt wenn ein User control kein ISite implementiert.
    ''' </summary>
    ''' <param name="serviceType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetService(ByVal serviceType As System.Type) As Object Implements System.ComponentModel.ISite.GetService
        ' Only IMenuCommandService is answered, with this object, which makes Verbs reachable
        ' through the site; every other type gets Nothing.
        If serviceType Is GetType(IMenuCommandService) Then Return Me
        Return Nothing
    End Function

    Public Event Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Implements System.ComponentModel.IComponent.Disposed

    ''' <summary>
    ''' Returns itself as its own site; assigned sites are discarded, and XmlIgnore keeps this
    ''' self-reference out of XML serialization.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property Site() As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site
        Get
            Return Me
        End Get
        Set(ByVal Value As System.ComponentModel.ISite)
            Return 'return muss aufgerufen sein um kein unreached code error zu haben
        End Set
    End Property
    'IComponent
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Nothing to dispose; notify all the users that may be holding
        ' a reference to this Component.
        ' Raise the disposed event.
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub 'Dispose
    'IMenuCommandService
    Public Sub AddCommand(ByVal command As ComponentModel.Design.MenuCommand) Implements System.ComponentModel.Design.IMenuCommandService.AddCommand
    End Sub

    Public Sub AddVerb(ByVal verb As ComponentModel.Design.DesignerVerb) Implements System.ComponentModel.Design.IMenuCommandService.AddVerb

    End Sub

    Public Function FindCommand(ByVal commandID As ComponentModel.Design.CommandID) As ComponentModel.Design.MenuCommand Implements System.ComponentModel.Design.IMenuCommandService.FindCommand
        Return Nothing
    End Function

    Public Function GlobalInvoke(ByVal commandID As ComponentModel.Design.CommandID) As Boolean Implements System.ComponentModel.Design.IMenuCommandService.GlobalInvoke

    End Function

    Public Sub RemoveCommand(ByVal command As ComponentModel.Design.MenuCommand) Implements System.ComponentModel.Design.IMenuCommandService.RemoveCommand

    End Sub

    Public Sub RemoveVerb(ByVal verb As ComponentModel.Design.DesignerVerb) Implements System.ComponentModel.Design.IMenuCommandService.RemoveVerb

    End Sub

    Public Sub ShowContextMenu(ByVal menuID As ComponentModel.Design.CommandID, ByVal x As Integer, ByVal y As Integer) Implements System.ComponentModel.Design.IMenuCommandService.ShowContextMenu

    End Sub

    ''' <summary>
    ''' XmlIgnore keeps the verb collection out of XML serialization.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public ReadOnly Property Verbs() As ComponentModel.Design.DesignerVerbCollection Implements System.ComponentModel.Design.IMenuCommandService.Verbs
        Get
            Return myverbs
        End Get
    End Property
#End Region
    Sub New()
        Dim aktVerb As ComponentModel.Design.DesignerVerb
        Dim aktlclz As clsLocalizer
        Dim ausdruck As String
        myBefehlsart = New clsBefehlsartSeriell
        myDatenquelle = Nothing
        AllowMultiple = True 'mehrere zulassen.
        ' Default settings use 19200 baud and no handshake.
        myComSettings = New clsComSettings(1, "19200", IO.Ports.Handshake.None)
        Devicetyp = clsDevicelist.eDevicetype.StandardCom
        ' Each new device starts with these two serial command entries already in its command
        ' list.
        With myKommandoliste
            .Add(New clsLCNfreierBefehl)
            .Add(New clsDALRETROSendSerKommando)
        End With
        ' The exact name test keeps derived device classes from getting the verb, even though they
        ' run this constructor too.
        If Me.GetType.Name = "clsDeviceSerial" Then
            'hier nur für clsDeviceSerial, nicht die abgeleiteten
            aktlclz = GetLocalizer(Me.GetType.Namespace)
            ausdruck = aktlclz.localize("Kommandos")
            ' The verb caption is localized by the namespace's localizer, and clicking the verb
            ' calls ShowSerKommandoEditor.
            aktVerb = New ComponentModel.Design.DesignerVerb(ausdruck, New EventHandler(AddressOf ShowSerKommandoEditor))
            aktVerb.Enabled = True
            aktVerb.Checked = True
            myverbs.Add(aktVerb)
        End If
    End Sub
    ''' <summary>
    ''' Opens the command editor in serial mode with full editing rather than pick-only, starting
    ''' with no command passed in.
    ''' </summary>
    Public Sub ShowSerKommandoEditor(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim akteditor As New clsfrmSerKommando
        akteditor.Kommandotyp = clsfrmSerKommando.eKommandotyp.seriell
        akteditor.Auswahlonly = False
        akteditor.Edit(Nothing)
    End Sub
    ''' <summary>für Serialdevice objekttyp Zusatz mit Com + Portnummer</summary>
    ''' <value>string</value>
    ''' <returns>string</returns>
    ''' <remarks>BE_Object muss überschrieben werden</remarks>
    Public Overrides ReadOnly Property Objekttyp() As String
        Get
            ' For example, Devicetyp StandardCom with port 3 gives "StandardCom Com3".
            Return Me.Devicetyp.ToString & " Com" & myComSettings.Port.ToString
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property Befehlsart() As clsBefehlsart
        Get
            If Not myBefehlsart Is Nothing Then
                ' The current port is pushed into the command type on every read, so it follows
                ' any later change to ComSettings; the cast requires myBefehlsart to be a
                ' clsBefehlsartSeriell.
                CType(myBefehlsart, clsBefehlsartSeriell).ComPort = myComSettings.Port
            End If
            Return myBefehlsart
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Overrides ReadOnly Property Datenquelle() As clsQuelle
        Get
            Return myDatenquelle
        End Get
    End Property
    ''' <summary>
    ''' RefreshProperties.All makes a property grid re-read every property after a change, so values
    ''' built from the port, such as Objekttyp, show the new port.
    ''' </summary>
    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overridable Property ComSettings() As clsComSettings
        Get
            Return myComSettings
        End Get
        Set(ByVal Value As clsComSettings)
            myComSettings = Value
        End Set
    End Property
    Public Overridable Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        ' The element is named after the port, e.g. "Com3", and is created in the node's owner
        ' document but not appended; the caller inserts the returned element.
        Dim aktKElement As System.Xml.XmlElement = aktKnoten.OwnerDocument.CreateElement("Com" & myComSettings.Port)
        aktKElement.InnerText = myComSettings.ToString
        Return aktKElement
    End Function
    Public Overridable Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        'überschrieben in abgeleiteten Klassen
        'denn für clsDev und clsn8000 marantz gibbts ein Macro für selektiertes Objekt und allgemein für Gerät
        'bei diesem grundsätzlich nur selektiertes Objekt als Seriell
        Return ""
    End Function
    ''' <summary>
    ''' MemberwiseClone shares reference fields, so the settings are cloned separately; the copy's
    ''' port can then change without touching the original. myverbs and myBefehlsart stay shared
    ''' between the two objects.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim akt As Object = MemberwiseClone()
        CType(akt, clsDeviceSerial).ComSettings = myComSettings.Clone
        Return akt
    End Function
End Class
