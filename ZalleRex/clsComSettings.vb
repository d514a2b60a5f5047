' Holds serial port parameters and renders them as a compact settings string through ToString,
' which the Settings property also returns. Defaults are port 1, 19200 baud, RTS handshake, no
' parity and one stop bit; the three-argument constructor replaces only port, baud rate and
' handshake. All fields are strings, integers or enums, so the shallow Clone yields an independent
' copy.
Imports System.ComponentModel
Imports System.IO.Ports
Imports BE_Attribute

<System.ComponentModel.TypeConverter(GetType(ZalleRex.clsTC_Custom))> Public Class clsComSettings
    Implements System.ICloneable

    Private myBaudrate As String = "19200"
    Private myPort As Integer = 1
    Private myHandshake As System.IO.Ports.Handshake = System.IO.Ports.Handshake.RequestToSend
    Private myParity As System.IO.Ports.Parity = System.IO.Ports.Parity.None
    Private myStopBits As eStopbits = eStopbits.eins

    Sub New(ByVal aktPort As Integer, ByVal aktBaudrate As String, ByVal aktHandshake As System.IO.Ports.Handshake)
        myPort = aktPort
        myBaudrate = aktBaudrate
        myHandshake = aktHandshake
    End Sub


    Sub New()
    End Sub

    ''' <summary>
    ''' Values equal the actual stop-bit counts, written as "1" or "2" by ToString.
    ''' </summary>
    Public Enum eStopbits
        eins = 1
        zwei = 2
    End Enum

    ''' <summary>
    ''' Baudrate itself is a string; its drop-down uses Baudrateliste, which offers 57600 but not
    ''' 2400 or 4800.
    ''' </summary>
    Public Enum eBaudrate
        B2400 = 2400
        B4800 = 4800
        B9600 = 9600
        B19200 = 19200
        B38400 = 38400
        B115200 = 115200
    End Enum


    ''' <summary>
    ''' Pattern is baud,parity,8,stopbits,handshake with data bits always 8, so the defaults give
    ''' "19200,n,8,1,R". Mark or Space parity, an unknown stop-bit value or another handshake such
    ''' as RequestToSendXOnXOff calls Info.ShowInfo with an error type and drops that part, e.g.
    ''' "19200,n,8,1" without handshake.
    ''' </summary>
    Overrides Function ToString() As String
        Dim _Settings As String = ""

        _Settings = myBaudrate & ","

        Select Case myParity
            Case System.IO.Ports.Parity.Even
                _Settings &= "e,8"
            Case System.IO.Ports.Parity.None
                _Settings &= "n,8"
            Case System.IO.Ports.Parity.Odd
                _Settings &= "o,8"
            Case Else    'System.IO.Ports.Parity.Mark, System.IO.Ports.Parity.Space
                Info.ShowInfo(myPort, "M_1125", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select

        Select Case myStopBits
            Case eStopbits.eins
                _Settings &= ",1"
            Case eStopbits.zwei
                _Settings &= ",2"
            Case Else
                Info.ShowInfo(myStopBits, "M_1135", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select

        Select Case myHandshake
            Case System.IO.Ports.Handshake.RequestToSend
                _Settings &= ",R"
            Case System.IO.Ports.Handshake.None
                _Settings &= ",N"
            Case System.IO.Ports.Handshake.XOnXOff
                _Settings &= ",X"
            Case Else
                Info.ShowInfo(myPort, "M_1107", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Fehler)
        End Select

        Return _Settings
    End Function

    ''' <summary>
    ''' Free text, passed unchanged into ToString; the attribute names Baudrateliste as the source
    ''' of the drop-down choices.
    ''' </summary>
    <DropDownSourceCollectionAttribute("Baudrateliste"), Editor(GetType(clsDropDownEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Baudrate() As String
        Get
            Return myBaudrate
        End Get
        Set(ByVal value As String)
            myBaudrate = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new list on each read; XmlIgnore keeps it out of serialized output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore, Browsable(False)> _
    Public ReadOnly Property Baudrateliste() As ArrayList
        Get
            Dim Result As New ArrayList
            Result.Add("9600")
            Result.Add("19200")
            Result.Add("38400")
            Result.Add("57600")
            Result.Add("115200")
            Return Result
        End Get
    End Property

    Property Port() As Integer
        Get
            Return myPort
        End Get
        Set(ByVal value As Integer)
            myPort = value
        End Set
    End Property

    ''' <summary>
    ''' Computed from ToString on each read and hidden from the grid.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property Settings() As String
        Get
            Return ToString()
        End Get
    End Property

    Property Handshake() As System.IO.Ports.Handshake
        Get
            Return myHandshake
        End Get
        Set(ByVal value As System.IO.Ports.Handshake)
            myHandshake = value
        End Set
    End Property

    Property Parity() As System.IO.Ports.Parity
        Get
            Return myParity
        End Get
        Set(ByVal value As System.IO.Ports.Parity)
            myParity = value
        End Set
    End Property


    Property Stopbits() As eStopbits
        Get
            Return myStopBits
        End Get
        Set(ByVal value As eStopbits)
            myStopBits = value
        End Set
    End Property

    Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

End Class
