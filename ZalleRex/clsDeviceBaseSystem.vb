Imports System.ComponentModel

''' <summary>
''' clsSystem stellt eine Basisklasse für die Steuerung von Systemen (Beamer, Pro, Plasma ...) dar.
''' Hierzu können
''' lizenziert werden. Es können hier auch Presets und deren Bedienoberflächen definiert werden (ControlPages)
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsDeviceBaseSystem
    Inherits clsDevice
    ''' <summary>
    ''' Anzahl der erlaubten seriellen Schnittstellen (für die Lizensierung)
    ''' Wird ausschliesslich für die Erstellung einer Key-Datei verwendet, nicht mehr
    ''' zur Laufzeit einer Anwendung!
    ''' Sollte nicht im Projekt gespeichert sein/werden.
    ''' Daher wird die Property als XmlIgnore gekennzeichnet, um die Serialisierung zu verhindern
    ''' </summary>
    ''' <remarks></remarks>
    <System.Xml.Serialization.XmlIgnore()> _
    Public MaxSerialDevices As Integer = 1

    ''' <summary>
    ''' Liste der global gültigen Variablen. Diese werden in der Variablen-Liste fixe Variablen gesetzt
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend myVariablenListe As New clsSimpleTerminalelementList()

    Public Sub New()
        Devicetyp = clsDevicelist.eDevicetype.System
    End Sub

    ''' <summary>
    ''' Stays 0 x 0 until Display is set; the summary below says only ControlPage containers need
    ''' it.
    ''' </summary>
    Protected Friend myDisplay As Size

    ''' <summary>
    ''' Hidden from the property grid and excluded from XML serialization, so the variable list is
    ''' not written out with the project as XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore(), Browsable(False)> _
    Public Property VariablenListe() As clsSimpleTerminalelementList
        Get
            Return myVariablenListe
        End Get
        Set(ByVal Value As clsSimpleTerminalelementList)
            myVariablenListe = Value
        End Set
    End Property

    ''' <summary>
    ''' Auflösung des Display.
    ''' Wird in der ControlPage Container verwendet. Muss nicht gesetzt werden, wenn nur in DEFAULT- bzw. PCServer-Pages
    ''' gearbeitet wird.
    ''' Wird als Member serialisiert
    ''' </summary>
    ''' <remarks></remarks>
    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), _
    Description("Auflösung des Display")> Public Property Display() As Size
        Get
            Return myDisplay
        End Get
        Set(ByVal Value As Size)
            myDisplay = Value
        End Set
    End Property


    ''' <summary>
    ''' Liefert eine neue Paletten-Instanz des Systems
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable Function CreateDefaultPalette() As clsPalette
        ' Each call returns a new instance, so callers never share a palette; subclasses override
        ' this to supply their own palette type.
        Return New clsPalette()
    End Function

End Class
