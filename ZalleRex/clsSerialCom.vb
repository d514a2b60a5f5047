' Wraps one SerialPort used for short command and reply exchanges with a connected device. Open
' chooses the port and starts a poll timer. SendByte, Sendtext and ReceiveText each open the port
' on demand, reset the shared ComResult field, and return it classified as an eComResult. The two
' Get...Parameter functions combine these calls: they drain pending input, send an Esc-prefixed
' command and collect the reply. DataReceived reaches callers both from the port's own event and
' from the poll, and it carries no data, so handlers must read through Com themselves.
Imports System.IO.Ports
Imports System.Windows.Forms
Imports ZalleRex.GlobalKonstsVars

Public Class clsSerialCom

#Region "Variables and distance events"
    Public Event DataReceived()

    ''' <summary>
    ''' Its Elapsed handler only sets bTimeout and stops itself.
    ''' </summary>
    Private WithEvents myTimeout As New System.Timers.Timer
    Private bTimeout As Boolean = False


    ''' <summary>
    ''' Sendtext sends strings longer than this in pieces of this many characters.
    ''' </summary>
    Private Const iMaxSendLen As Int32 = 1000
    ''' <summary>
    ''' Default ReadTimeout in milliseconds, set by the constructor and used as the default for the
    ''' optional timeout parameters.
    ''' </summary>
    Private Const DefaultTimeoutMS As Int32 = 500

    Private WithEvents mySerial As New SerialPort
    ' Mono's SerialPort never raises DataReceived: while the port is open, this poll raises it for
    ' bytes waiting to be read.
    Private WithEvents myDataPoll As New System.Timers.Timer(50) With {.AutoReset = False}
    ''' <summary>
    ''' Port name that Open uses when it gets no name.
    ''' </summary>
    Public Port As String = "Com1"
    ''' <summary>
    ''' Shared by SendByte, Sendtext and ReceiveText: each sets it to OK on entry and returns its
    ''' final value.
    ''' </summary>
    Private ComResult As eComResult = eComResult.OK
    Public Enum eComResult
        OK
        Fehler
        TimeOut
        unkown
        NACK
        ComNotExisting
        ComInUse
    End Enum
#End Region

    ''' <summary>
    ''' Sets fixed line settings only; the port name is assigned later, by Open.
    ''' </summary>
    Public Sub New()
        With mySerial

            .Handshake = Handshake.None
            .BaudRate = 19200
            .Parity = Parity.None
            .StopBits = StopBits.One
            .Close()
            .ReadTimeout = DefaultTimeoutMS
        End With
    End Sub


    ''' <summary>
    ''' Because mySerial is declared WithEvents, assigning a new port here moves the DataReceived
    ''' handler to that port.
    ''' </summary>
    Public Property Com() As IO.Ports.SerialPort
        Get
            Com = mySerial
        End Get
        Set(ByVal Value As IO.Ports.SerialPort)
            mySerial = Value
        End Set
    End Property

    ''' <summary>
    ''' Any open port is closed first, so a call can switch ports: Open("COM3") uses COM3 and Open()
    ''' uses Port. The poll starts only after the port has opened.
    ''' </summary>
    Public Function Open(Optional ByVal aktPort As String = "") As eComResult
        Try


            With mySerial
                If .IsOpen Then
                    .Close()
                End If
                If (aktPort = "") Then
                    .PortName = Port
                Else
                    .PortName = aktPort
                End If

                .WriteTimeout = 3000
                .DtrEnable = False
                .Open()
                myDataPoll.Start()
            End With

            Open = eComResult.OK
        Catch ex1 As System.UnauthorizedAccessException
            Open = eComResult.ComInUse
        Catch ex As Exception
            ' Failures other than access denied are classified by message text, so both English
            ' and German wording is checked, and Mono's for a missing port file. Any other message
            ' yields Fehler.
            If (InStr(ex.Message, "exist") <> 0) Or (InStr(ex.Message, "No such file") <> 0) Then
                Open = eComResult.ComNotExisting
                Exit Function
            End If
            If (InStr(ex.Message, "vorhanden") <> 0) Then
                Open = eComResult.ComNotExisting
                Exit Function
            End If

            If (InStr(ex.Message, "in use") <> 0) Then
                Open = eComResult.ComInUse
                Exit Function
            End If
            If (InStr(ex.Message, "verwendet") <> 0) Then
                Open = eComResult.ComInUse
                Exit Function
            End If
            'unerwarteter ex
            Open = eComResult.Fehler

        End Try
    End Function

    Public Sub Close()
        If mySerial.IsOpen Then
            mySerial.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the port if needed and writes the whole array. The result is always OK, and write
    ''' exceptions reach the caller because nothing here catches them.
    ''' </summary>
    Public Function SendByte(ByRef Bytearray() As Byte) As eComResult
        With mySerial
            If Not .IsOpen Then
                .Open()
                myDataPoll.Start()
            End If
            .Write(Bytearray, 0, Bytearray.Length)

        End With
        Return eComResult.OK
    End Function

    ''' <summary>
    ''' Each character becomes one byte through Asc. When ExpectedResponse is given, one character
    ''' is read and written back into the caller's sSendString, so only a one-character
    ''' ExpectedResponse can give OK. A TimeoutException during the write or read gives TimeOut, and
    ''' other exceptions reach the caller.
    ''' </summary>
    Public Function SendByte(ByRef sSendString As String, Optional ByVal ExpectedResponse As String = "", Optional ByVal TimeoutMS As Int32 = DefaultTimeoutMS) As eComResult

        Dim bsend(sSendString.Length) As Byte
        ComResult = eComResult.OK
        For i As Integer = 0 To sSendString.Length - 1
            bsend(i) = Asc(sSendString(i))
        Next
        Try
            With mySerial
                If Not .IsOpen Then
                    .ReadTimeout = TimeoutMS
                    .Open()
                    myDataPoll.Start()
                    ' Stale bytes are dropped only right after opening, so the later read sees the
                    ' device's answer.
                    .DiscardInBuffer()
                    .DiscardOutBuffer()
                End If

                .ReadTimeout = TimeoutMS
                ' Writes sSendString.Length bytes, one per character.
                .Write(bsend, 0, sSendString.Length)
                ' Lets the UI process pending messages before the blocking ReadChar.
                Application.DoEvents()
                ' Without an expected response nothing is read and ComResult stays OK.
                If (ExpectedResponse <> "") Then
                    ' ReadChar blocks until a character arrives or ReadTimeout passes, and a
                    ' timeout ends in the TimeoutException handler.
                    sSendString = Chr(.ReadChar)
                    Select Case sSendString
                        Case ExpectedResponse
                            ComResult = eComResult.OK
                        ' Character code 21 is classified as NACK.
                        Case Chr(21)
                            ComResult = eComResult.NACK
                        Case ""
                            ComResult = eComResult.TimeOut
                        Case Else
                            ComResult = eComResult.unkown
                    End Select
                End If
            End With
        Catch ex As TimeoutException
            ComResult = eComResult.TimeOut
        End Try

        Return ComResult
    End Function

    ''' <summary>
    ''' Writes through SerialPort.Write(String), so characters are encoded by the port's Encoding.
    ''' When a response is expected, sSendString returns "" on a match, "NACK", "keine Reaktion", or
    ''' "unknown " followed by the received text. Timeouts give TimeOut. Other exceptions give
    ''' Fehler and are shown only to admin users.
    ''' </summary>
    Public Function Sendtext(ByRef sSendString As String, Optional ByVal ExpectedResponse As String = "", Optional ByVal TimeoutMS As Int32 = DefaultTimeoutMS) As eComResult
        Dim ResponseString As String = ""
        ComResult = eComResult.OK
        Try
            With mySerial
                If Not .IsOpen Then
                    .Open()
                    myDataPoll.Start()
                End If
                ResponseString = ""

                ' Each leading piece goes through a recursive call that expects no reply. For
                ' example, 2500 characters are sent as two recursive 1000-character writes, and
                ' then the last 500 are written below. Only that last write waits for a response,
                ' and the caller's ByRef string is shortened along the way.
                While Len(sSendString) > iMaxSendLen
                    ResponseString = Sendtext(Left(sSendString, iMaxSendLen), "", DefaultTimeoutMS).ToString()
                    sSendString = Mid(sSendString, iMaxSendLen + 1)
                End While

                .Write(sSendString)
                If (ExpectedResponse <> "") Then
                    .ReadTimeout = TimeoutMS
                    sSendString = Chr(.ReadChar)
                    Select Case sSendString
                        Case ExpectedResponse
                            ComResult = eComResult.OK
                            ResponseString = ""
                        Case Chr(21)
                            ComResult = eComResult.NACK
                            ResponseString = "NACK"
                        Case ""
                            ComResult = eComResult.TimeOut
                            ResponseString = "keine Reaktion"
                        Case Else
                            ComResult = eComResult.unkown
                            ' ReadExisting appends whatever else is already buffered behind the
                            ' unexpected character.
                            ResponseString = "unknown " & sSendString & .ReadExisting
                    End Select
                    sSendString = ResponseString
                End If

            End With

        Catch ex As TimeoutException
            ComResult = eComResult.TimeOut
            ResponseString = "keine Reaktion"
        Catch ex As Exception
            ComResult = eComResult.Fehler
            If aktUserlevel = eUserLevel.admin Then Info.ShowFehler(ex)
        End Try
        Return ComResult
    End Function

    ''' <summary>
    ''' Appends to sReceiveText without clearing it, so callers pass an empty string. Each byte
    ''' becomes a Char through Chr, and the terminator is not stored. With an empty sEndezeichen,
    ''' reading stops only at the first gap longer than RcvTimeout, so the result is then TimeOut
    ''' even when data arrived.
    ''' </summary>
    Public Function ReceiveText(ByRef sReceiveText As String, ByVal sEndezeichen As String, Optional ByVal RcvTimeout As Int32 = DefaultTimeoutMS) As eComResult
        'Öffnen
        'receive
        Dim TestString(-1) As Char
        ComResult = eComResult.OK
        Dim Temp As Char
        With mySerial
            Try


                If Not .IsOpen Then .Open() : myDataPoll.Start()


                .ReadTimeout = RcvTimeout
                Do
                    Application.DoEvents()

                    Try
                        Temp = Chr(.ReadByte)
                        If (sEndezeichen <> "") Then
                            ' Comparing the Char with the String matches only a one-character
                            ' terminator.
                            If Temp = sEndezeichen Then Exit Do
                        End If
                        sReceiveText = sReceiveText & Temp
                    Catch ex As TimeoutException
                        ' Temp holds the last character received before the silence, so a reply
                        ' ending in code 21 gives NACK.
                        If Temp = Chr(21) Then
                            ComResult = eComResult.NACK
                        Else
                            ComResult = eComResult.TimeOut
                        End If
                        Exit Do
                    End Try
                Loop


            Catch ex As Exception
                ComResult = eComResult.Fehler
                If aktUserlevel = eUserLevel.admin Then Info.ShowFehler(ex)
            End Try
        End With
        Return ComResult
    End Function

    ''' <summary>
    ''' Reading until 500 ms of silence drains old input first. If the reply contains the
    ''' Esc-prefixed command, the text from InStr's position plus laenge minus 1 is returned. For
    ''' example, command "AB" with reply Esc+"AB123" gives InStr 1 and Substring(2), which is
    ''' "B123". Without that echo, the Esc-prefixed command itself is returned, and a failed send
    ''' returns "".
    ''' </summary>
    Function GetGALDEVIKParameter(ByVal sBefehl As String) As String
        Dim laenge As Integer = Len(sBefehl)
        sBefehl = vbEsc & sBefehl

        Dim sResponse As String = ""
        'Puffer löschen
        Me.ReceiveText(sResponse, "", DefaultTimeoutMS)


        sResponse = ""
        If (Sendtext(sBefehl, "", DefaultTimeoutMS) = eComResult.OK) Then
            Me.ReceiveText(sResponse, "", 100)
            If InStr(sResponse, sBefehl) > 0 Then
                sBefehl = sResponse.Substring(InStr(sResponse, sBefehl) + laenge - 1)

            End If
            Return sBefehl
        End If
        Return sResponse
    End Function

    ''' <summary>
    ''' Like GetGALDEVIKParameter, but waits for 1 s of silence and drops the last two characters, so
    ''' "ABCDE" gives "ABC". Replies of two characters or fewer come back unchanged.
    ''' </summary>
    Function GetRCParameter(ByVal sBefehl As String) As String
        Dim laenge As Integer = Len(sBefehl)
        sBefehl = vbEsc & sBefehl

        Dim sResponse As String = ""
        'Puffer löschen
        Me.ReceiveText(sResponse, "", DefaultTimeoutMS)


        sResponse = ""
        If (Sendtext(sBefehl, "", DefaultTimeoutMS) = eComResult.OK) Then
            ' The reply is used as read and is not searched for an echo of the command.
            Me.ReceiveText(sResponse, "", 1000)
            If sResponse.Length > 2 Then
                sResponse = sResponse.Remove(sResponse.Length - 2)
            End If

        End If
        Return sResponse
    End Function

    Private Sub myTimeout_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles myTimeout.Elapsed
        bTimeout = True
        myTimeout.Stop()
    End Sub
    ''' <summary>
    ''' AutoReset is False, so the handler restarts the timer itself. The poll therefore stops once
    ''' the port is closed or an exception is caught, until Open or a send method starts it again.
    ''' While bytes stay unread, the event fires about every 50 ms.
    ''' </summary>
    Private Sub myDataPoll_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles myDataPoll.Elapsed
        Try
            If Not mySerial.IsOpen Then Exit Sub
            If mySerial.BytesToRead > 0 Then RaiseEvent DataReceived()
            myDataPoll.Start()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mySerial_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles mySerial.DataReceived
        RaiseEvent DataReceived()
    End Sub
End Class
